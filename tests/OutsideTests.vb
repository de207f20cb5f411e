''' <summary>
''' Checks the commands that hand work to outside programs, each found through an environment
''' variable or PATH, which either writes the arguments it got to a log file or shows up as a
''' process. A test points the log variable at a file beside the data folder and runs the command
''' through RunWithDialogs to prove no message box appears. ReadLog then polls the file, since the
''' other process writes it in its own time.
''' </summary>
Public Class OutsideTests

    ''' <summary>
    ''' Waits until the stand-in's log file holds nLines lines, and returns them.
    ''' </summary>
    Private Shared Function ReadLog(ByVal strLog As String, ByVal nLines As Integer) As String()
        WaitUntil(Function() IO.File.Exists(strLog) AndAlso IO.File.ReadAllLines(strLog).Length >= nLines, 10000)
        ' If the wait times out with no file, an empty array is returned so the assertion fails on
        ' content rather than throwing.
        Return If(IO.File.Exists(strLog), IO.File.ReadAllLines(strLog), New String() {})
    End Function

    Private Shared Function BrowserLog(ByVal strFolder As String) As String
        ' The log sits in the fresh temporary home beside the data folder, so each test starts
        ' without one.
        Dim strLog As String = IO.Path.Combine(strFolder, "..", "browser.log")
        Environment.SetEnvironmentVariable("DRARERIX_BROWSER_LOG", strLog)
        Return strLog
    End Function

    <Fact>
    Public Sub BackupOpensTheDataFolderInTheExplorerStandIn()
        Dim strFolder As String = NewDataFolder(TreeTests.Doc())
        Dim strLog As String = IO.Path.Combine(strFolder, "..", "explorer.log")
        Environment.SetEnvironmentVariable("DRARERIX_EXPLORER_LOG", strLog)
        Using frm As frmDrareRix = OpenForm()
            Assert.Empty(RunWithDialogs(Sub() frm.tsmiFileBackup.PerformClick()))
            ' The backup command must pass the data folder and the data file name, one per log
            ' line.
            Assert.Equal({strFolder, "DrareRix.xml"}, ReadLog(strLog, 2))
        End Using
    End Sub

    <Fact>
    Public Sub CalcOpensTheCalculatorFoundOnThePath()
        NewDataFolder()
        ' Mono names a process by its full path.
        Dim xcalcs As Func(Of IEnumerable(Of Diagnostics.Process)) =
            Function() Diagnostics.Process.GetProcesses().Where(Function(p) IO.Path.GetFileName(p.ProcessName) = "xcalc")
        Using frm As frmDrareRix = OpenForm()
            ' Ids of xcalc processes already running are excluded, so only one started by this
            ' click counts.
            Dim setBefore As New HashSet(Of Integer)(xcalcs().Select(Function(p) p.Id))
            Assert.Empty(RunWithDialogs(Sub() frm.tsmiMainCalc.PerformClick()))
            Dim lstNew As New List(Of Diagnostics.Process)
            WaitUntil(Function()
                          lstNew = xcalcs().Where(Function(p) Not setBefore.Contains(p.Id)).ToList()
                          Return lstNew.Count > 0
                      End Function, 5000)
            ' New processes are killed before the assertion, so a failing count still leaves none
            ' running.
            lstNew.ForEach(Sub(p) p.Kill())
            Assert.Single(lstNew)
        End Using
    End Sub

    <Fact>
    Public Sub RowHeaderDoubleClickOpensOnlyWebAddressesInTheBrowser()
        Dim strLog As String = BrowserLog(NewDataFolder(TreeTests.Doc(TreeTests.Goods("Coffee", "False", #1/1/2020#,
            "<Page GCPurl=""ftp://shop.example/a"" GCPprice=""1"" GCPQuantity=""1"" GCPpostage=""0"" GCPFee=""0"" GCPPoint=""0"" GCPSetQuantity=""1"" />" &
            "<Page GCPurl=""http://shop.example/b?x=1&amp;y=2"" GCPprice=""1"" GCPQuantity=""1"" GCPpostage=""0"" GCPFee=""0"" GCPPoint=""0"" GCPSetQuantity=""1"" />"))))
        Using frm As frmDrareRix = OpenForm()
            ' A double-click on a row header, as the grid receives it from X.
            Dim doubleClick As Func(Of Integer, Action) =
                Function(nRow) Sub() CallPrivate(frm.dgvGoods, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, frm.dgvGoods.GetRowDisplayRectangle(nRow, False).Y + 5, 0))
            ' Row 0 holds an ftp address, which must not be passed to the browser.
            Assert.Empty(RunWithDialogs(doubleClick(0)))
            Assert.Empty(RunWithDialogs(doubleClick(1)))
            ' Reading one line proves the ftp row wrote nothing; the XML entity &amp; arrives as a
            ' plain &.
            Assert.Equal({"http://shop.example/b?x=1&y=2"}, ReadLog(strLog, 1))
        End Using
    End Sub

    <Fact>
    Public Sub ShiftShowAndTheValnoTorLinkOpenInTheBrowser()
        Dim strLog As String = BrowserLog(NewDataFolder())
        Using frm As frmDrareRix = OpenForm()
            frm.tbcBrowsers.SelectedTab = frm.tpFacebook
            frm.rbtnFBKB.Checked = True
            ' Shift held while launching sends the page to the outside browser instead of
            ' wbFacebook, whose Url stays Nothing.
            CallPrivate(frm.tbcBrowsers, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey Or Keys.Shift))
            Assert.Empty(RunWithDialogs(Sub() frm.btnBrwsLaunch.PerformClick()))
            Assert.Equal({"http://www.pricecheck.example/fbkb.aspx"}, ReadLog(strLog, 1))
            Assert.Null(frm.wbFacebook.Url)

            Dim args As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
            Assert.Empty(RunWithDialogs(Sub()
                                            CallPrivate(frm.llblValnoTor, "OnMouseDown", args)
                                            CallPrivate(frm.llblValnoTor, "OnMouseUp", args)
                                        End Sub))
            ' The link label's address is the second log line, after the launch above.
            Assert.Equal("http://www.pricecheck.example/SoftLab.aspx", ReadLog(strLog, 2).Last())
        End Using
    End Sub

End Class
