''' <summary>
''' Checks the product tree: loading the data file under a root node, the due-date warning at start,
''' saving on close, and the context menu and property dialog that change products. Goods and Doc
''' build the XML the tests write with NewDataFolder, and GridTests reuses them. Menu-driven tests
''' first right-click the node the command should act on, answer any dialog from a RunWithDialogs
''' handler, then compare node, XmlElement and saved file.
''' </summary>
Public Class TreeTests

    Private Const PAGE As String = "<Page GCPurl=""http://shop.example/a"" GCPprice=""100"" GCPQuantity=""1"" GCPpostage=""0"" GCPFee=""0"" GCPPoint=""0"" GCPSetQuantity=""1"" GCPCardFlag=""0"" GCPShopName=""A"" GCPNote="""" GCPQueryWord="""" GCPCategory=""0"" GCPMinPrice="""" />"

    Friend Shared Function Goods(ByVal strName As String, ByVal strWarning As String, ByVal dtFrom As Date, Optional ByVal strPages As String = "") As String
        ' FromDate is written as yyyy/MM/dd and DaySpan is fixed at 30, the figure the warning
        ' tests count from.
        Return String.Format("<Goods Name=""{0}"" UseWarning=""{1}"" FromDate=""{2:yyyy/MM/dd}"" DaySpan=""30"" Memo="""">{3}</Goods>", strName, strWarning, dtFrom, strPages)
    End Function

    Public Shared Function Doc(ByVal ParamArray strGoods As String()) As String
        Return "<?xml version=""1.0"" encoding=""UTF-8""?><DOC>" & String.Join("", strGoods) & "</DOC>"
    End Function

    Private Shared Function Names(ByVal frm As frmDrareRix) As String()
        Return frm.tvGoods.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    <Fact>
    Public Sub StartLoadsProductsAndSelectsTheFirst()
        NewDataFolder(Doc(Goods("Coffee", "False", Today, PAGE), Goods("Tea", "False", Today)))
        Using frm As frmDrareRix = OpenForm()
            ' Products hang under a single root node, so product n is Nodes(0).Nodes(n).
            Assert.Equal("商品", frm.tvGoods.Nodes(0).Text)
            Assert.Equal({"Coffee", "Tea"}, Names(frm))
            Assert.Same(frm.tvGoods.Nodes(0).Nodes(0), frm.tvGoods.SelectedNode)
            Assert.Equal(1, frm.dgvGoods.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub StartWithoutDataShowsThePlaceholder()
        NewDataFolder()
        Using frm As frmDrareRix = OpenForm()
            ' With no data file, a single placeholder product is created.
            Assert.Equal({"新しい商品名"}, Names(frm))
            Assert.Same(frm.tvGoods.Nodes(0).Nodes(0), frm.tvGoods.SelectedNode)
        End Using
    End Sub

    <Fact>
    Public Sub ProductPastItsDateIsRedAndWarned()
        ' With a 30-day span, Old started 30 days ago and is due, New at 29 days is not, and Off
        ' at 90 days is past but has its warning off.
        NewDataFolder(Doc(Goods("Old", "True", Today.AddDays(-30)), Goods("New", "True", Today.AddDays(-29)), Goods("Off", "False", Today.AddDays(-90))))
        Dim frm As frmDrareRix = Nothing
        ' OpenForm runs inside RunWithDialogs because the warning box opens during start-up; frm
        ' is assigned in the lambda.
        Dim lstTexts As List(Of String) = RunWithDialogs(Sub() frm = OpenForm(), Reply(DialogResult.OK))
        Using frm
            Assert.Equal({"購入期限が来た商品があります。(赤いフォルダ)"}, lstTexts)
            Dim tvNodes As TreeNodeCollection = frm.tvGoods.Nodes(0).Nodes
            ' Only the due product gets image indices 2 and 3; the other two must not.
            Assert.Equal({2, 3}, {tvNodes(0).ImageIndex, tvNodes(0).SelectedImageIndex})
            Assert.NotEqual(2, tvNodes(1).ImageIndex)
            Assert.NotEqual(2, tvNodes(2).ImageIndex)
        End Using
    End Sub

    <Fact>
    Public Sub NothingDueGivesNoWarning()
        NewDataFolder(Doc(Goods("New", "True", Today)))
        Dim frm As frmDrareRix = Nothing
        Assert.Empty(RunWithDialogs(Sub() frm = OpenForm()))
        frm.Dispose()
    End Sub

    <Fact>
    Public Sub ClosingSavesAndANewWindowReadsItBack()
        Dim strFolder As String = NewDataFolder(Doc(Goods("Coffee", "False", Today)))
        Using frm As frmDrareRix = OpenForm()
            frm.tsmiTreeAdd.PerformClick()
            ' Closing through the menu writes the data file, including the product just added.
            frm.tsmiMainFormClose.PerformClick()
            Pump()
            Assert.False(frm.Visible)
        End Using
        ' The file is read after the form is disposed, showing the save happened on close.
        Assert.Contains("新しい商品名", IO.File.ReadAllText(IO.Path.Combine(strFolder, "DrareRix.xml")))
        Using frm As frmDrareRix = OpenForm()
            Assert.Equal({"Coffee", "新しい商品名"}, Names(frm))
        End Using
    End Sub

    <Fact>
    Public Sub PropertyDialogWritesTheProductAndRecolours()
        Dim strFolder As String = NewDataFolder(Doc(Goods("Coffee", "False", Today)))
        Using frm As frmDrareRix = OpenForm()
            Dim tvNode As TreeNode = frm.tvGoods.Nodes(0).Nodes(0)
            RightClickNode(frm, tvNode)
            Dim bLetterRefused, bDigitRefused As Boolean
            RunWithDialogs(Sub() frm.tsmiTreeProperty.PerformClick(),
                Sub(dlg)
                    Dim frmProp As frmProperty = DirectCast(dlg, frmProperty)
                    Assert.Equal("Coffee", frmProp.txbGoodsName.Text)
                    ' Warning on, start 40 days back and a 30-day span make the product due, which
                    ' the image indices checked below show.
                    frmProp.ckbxUseWarnig.Checked = True
                    frmProp.dtpFrom.Value = Today.AddDays(-40)
                    bLetterRefused = KeyRefused(frmProp.rtxbDaySpan, "a"c)
                    ' Digits and backspace (character 8) must pass; either being handled counts as
                    ' refused.
                    bDigitRefused = KeyRefused(frmProp.rtxbDaySpan, "7"c) OrElse KeyRefused(frmProp.rtxbDaySpan, ChrW(8))
                    frmProp.rtxbDaySpan.Text = "30"
                    frmProp.txbMemo.Text = "every month"
                    ' Pressing OK inside the handler closes the modal dialog and writes the values
                    ' to the node's element.
                    frmProp.OK_Button.PerformClick()
                End Sub)
            Assert.True(bLetterRefused)
            Assert.False(bDigitRefused)
            Dim xmlElm As XmlElement = DirectCast(tvNode.Tag, XmlElement)
            Assert.Equal({"True", Format(Today.AddDays(-40), "yyyy/MM/dd"), "30", "every month"},
                         {xmlElm.GetAttribute("UseWarning"), xmlElm.GetAttribute("FromDate"), xmlElm.GetAttribute("DaySpan"), xmlElm.GetAttribute("Memo")})
            Assert.Equal({2, 3}, {tvNode.ImageIndex, tvNode.SelectedImageIndex})
        End Using
    End Sub

    <Fact>
    Public Sub EmptyDaySpanCountsAsNoDaysHereAndAtTheNextStart()
        NewDataFolder(Doc(Goods("Coffee", "False", Today)))
        Using frm As frmDrareRix = OpenForm()
            RightClickNode(frm, frm.tvGoods.Nodes(0).Nodes(0))
            RunWithDialogs(Sub() frm.tsmiTreeProperty.PerformClick(),
                Sub(dlg)
                    Dim frmProp As frmProperty = DirectCast(dlg, frmProperty)
                    frmProp.ckbxUseWarnig.Checked = True
                    ' An empty span counts as zero days, so a start date of today is already due.
                    frmProp.rtxbDaySpan.Text = ""
                    frmProp.OK_Button.PerformClick()
                End Sub)
            Assert.Equal(2, frm.tvGoods.Nodes(0).Nodes(0).ImageIndex)
            ' Closing saves the empty span; the next start must read it the same way and warn.
            frm.Close()
        End Using
        Dim frmNext As frmDrareRix = Nothing
        Assert.Equal({"購入期限が来た商品があります。(赤いフォルダ)"}, RunWithDialogs(Sub() frmNext = OpenForm(), Reply(DialogResult.OK)))
        frmNext.Dispose()
    End Sub

    <Fact>
    Public Sub FailedSaveSaysSoAndKeepsTheWindowOpen()
        Dim strFolder As String = NewDataFolder()
        ' A directory with the data file's name makes the save fail.
        IO.Directory.CreateDirectory(IO.Path.Combine(strFolder, "DrareRix.xml"))
        Using frm As frmDrareRix = OpenForm()
            Assert.Equal({"データの保存に失敗しました。"}, RunWithDialogs(Sub() frm.Close(), Reply(DialogResult.OK)))
            ' After the failed save, the close is cancelled and the window stays.
            Assert.True(frm.Visible)
            IO.Directory.Delete(IO.Path.Combine(strFolder, "DrareRix.xml"))
        End Using
    End Sub

    <Fact>
    Public Sub UnreadableDataFileStillCloses()
        ' The XML is cut off inside the first Goods tag, so reading it fails.
        NewDataFolder("<?xml version=""1.0"" encoding=""UTF-8""?><DOC><Goods Name=""Coffee""")
        Dim frm As frmDrareRix = Nothing
        Assert.Equal({"データの読み込みに失敗しました。"}, RunWithDialogs(Sub() frm = OpenForm(), Reply(DialogResult.OK)))
        Using frm
            ' After a failed read, closing raises no message box and the form closes.
            Assert.Empty(RunWithDialogs(Sub() frm.Close()))
            Assert.False(frm.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub TreeMenuAddsDeletesAndCopies()
        NewDataFolder(Doc(Goods("Coffee", "False", Today), Goods("Tea", "False", Today)))
        Using frm As frmDrareRix = OpenForm()
            Dim xmlElmRoot As XmlElement = DirectCast(DirectCast(frm.tvGoods.Nodes(0).Nodes(0).Tag, XmlElement).ParentNode, XmlElement)
            RightClickNode(frm, frm.tvGoods.Nodes(0))
            ' Delete is disabled for the root node.
            Assert.False(frm.tsmiTreeDel.Enabled)
            frm.tsmiTreeAdd.PerformClick()
            Assert.Equal("新しい商品名", frm.tvGoods.SelectedNode.Text)
            ' A new product starts with its label in edit mode; EndEdit(True) cancels the edit and
            ' keeps the placeholder name.
            Assert.True(frm.tvGoods.SelectedNode.IsEditing)
            frm.tvGoods.SelectedNode.EndEdit(True)
            Assert.Equal({"Coffee", "Tea", "新しい商品名"}, xmlElmRoot.ChildNodes.Cast(Of XmlElement).Select(Function(x) x.GetAttribute("Name")).ToArray())

            RightClickNode(frm, frm.tvGoods.Nodes(0).Nodes(1))
            frm.tsmiTreeTextCopy.PerformClick()
            Assert.Equal("Tea", Clipboard.GetText())

            RightClickNode(frm, frm.tvGoods.Nodes(0).Nodes(1))
            ' Delete asks first; one message box is met, and Cancel keeps all three products.
            Assert.Equal(1, RunWithDialogs(Sub() frm.tsmiTreeDel.PerformClick(), Reply(DialogResult.Cancel)).Count)
            Assert.Equal(3, xmlElmRoot.ChildNodes.Count)
            RightClickNode(frm, frm.tvGoods.Nodes(0).Nodes(1))
            RunWithDialogs(Sub() frm.tsmiTreeDel.PerformClick(), Reply(DialogResult.OK))
            Assert.Equal({"Coffee", "新しい商品名"}, Names(frm))
            ' OK removes Tea from both the tree and the data, keeping the others' order.
            Assert.Equal({"Coffee", "新しい商品名"}, xmlElmRoot.ChildNodes.Cast(Of XmlElement).Select(Function(x) x.GetAttribute("Name")).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub RenameWritesTheNameAndRefusesEmptyAndRoot()
        NewDataFolder(Doc(Goods("Coffee", "False", Today)))
        Using frm As frmDrareRix = OpenForm()
            Dim tvNode As TreeNode = frm.tvGoods.Nodes(0).Nodes(0)
            Dim xmlElm As XmlElement = DirectCast(tvNode.Tag, XmlElement)
            Rename(frm, tvNode, "Espresso")
            Assert.Equal({"Espresso", "Espresso"}, {tvNode.Text, xmlElm.GetAttribute("Name")})
            Rename(frm, tvNode, "")
            ' An empty label is refused: text and Name keep the previous value.
            Assert.Equal({"Espresso", "Espresso"}, {tvNode.Text, xmlElm.GetAttribute("Name")})
            frm.tvGoods.Nodes(0).BeginEdit()
            ' The root label cannot be edited at all.
            Assert.False(frm.tvGoods.Nodes(0).IsEditing)
        End Using
    End Sub

    ''' <summary>
    ''' Edits the node's label in the tree's own edit box, as the user does.
    ''' </summary>
    Private Shared Sub Rename(ByVal frm As frmDrareRix, ByVal tvNode As TreeNode, ByVal strLabel As String)
        tvNode.BeginEdit()
        ' edit_text_box is the TreeView's private label editor; setting its text mimics typing.
        DirectCast(GetPrivate(frm.tvGoods, "edit_text_box"), TextBox).Text = strLabel
        ' False commits the edit, unlike EndEdit(True), which cancels it.
        tvNode.EndEdit(False)
        Pump()
    End Sub

    Private Shared Function KeyRefused(ByVal txb As TextBox, ByVal ch As Char) As Boolean
        Dim e As New KeyPressEventArgs(ch)
        CallPrivate(txb, "OnKeyPress", e)
        ' Handled set by the text box's key-press handling means the key was refused.
        Return e.Handled
    End Function

End Class
