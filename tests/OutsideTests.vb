Public Class OutsideTests

    <Fact>
    Public Sub J14_BackupOpensTheDataFolderInTheExplorerStandIn()
        Dim strFolder As String = NewDataFolder(TreeTests.Doc())
        Dim strLog As String = IO.Path.Combine(strFolder, "..", "explorer.log")
        Environment.SetEnvironmentVariable("DRARERIX_EXPLORER_LOG", strLog)
        Using frm As frmDrareRix = OpenForm()
            Assert.Empty(RunWithDialogs(Sub() frm.tsmiFileBackup.PerformClick()))
            Dim swatch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            Do Until IO.File.Exists(strLog) OrElse swatch.ElapsedMilliseconds > 10000
                Pump(50)
            Loop
            Assert.Equal({strFolder, "DrareRix.xml"}, IO.File.ReadAllLines(strLog))
        End Using
    End Sub

    <Fact>
    Public Sub J8_RowHeaderDoubleClickHandsOnlyWebAddressesToTheShell()
        NewDataFolder(TreeTests.Doc("<Goods Name=""Coffee"" UseWarning=""False"" FromDate=""2020/01/01"" DaySpan=""30"" Memo="""">" &
            "<Page GCPurl=""ftp://shop.example/a"" GCPprice=""1"" GCPQuantity=""1"" GCPpostage=""0"" GCPFee=""0"" GCPPoint=""0"" GCPSetQuantity=""1"" />" &
            "<Page GCPurl=""http://shop.example/b"" GCPprice=""1"" GCPQuantity=""1"" GCPpostage=""0"" GCPFee=""0"" GCPPoint=""0"" GCPSetQuantity=""1"" /></Goods>"))
        Using frm As frmDrareRix = OpenForm()
            Dim doubleClick As Func(Of Integer, Action) =
                Function(nRow) Sub() CallPrivate(frm.dgvGoods, "OnRowHeaderMouseDoubleClick", New DataGridViewCellMouseEventArgs(-1, nRow, 5, 5, New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)))
            Assert.Empty(RunWithDialogs(doubleClick(0)))
            ' Mono cannot hand an address to a browser, so the shell's refusal shows that it was asked.
            Assert.Single(RunWithDialogs(doubleClick(1), Reply(DialogResult.OK)))
        End Using
    End Sub

End Class
