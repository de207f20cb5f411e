Public Class BrowserTests

    Private Const SHOP_URL As String = "http://shop.example/item?id=42&x=1"

    ''' <summary>
    ''' A notice link as the search site hands it out: u is the shop URL in Base64 with '=' sent as '*'.
    ''' </summary>
    Friend Shared Function NoticeLink(ByVal strShopUrl As String) As String
        ' Worked example: SHOP_URL is 34 bytes, which is 11 groups of 3 with 1 byte over, so the
        ' Base64 text is 48 characters ending in two '=' that become "**".
        Dim strU As String = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(strShopUrl)).Replace("=", "*")
        ' pr and s come back as GCPprice and GCPShopName; the host matters, since the same link on
        ' another host is ignored.
        Return "http://www.pricecheck.example/GCPNotice.htm?u=" & strU & "&pr=1980&po=1&c=1&s=BeanShop"
    End Function

    ''' <summary>
    ''' Opens the window and runs a search on the search page, as the user does before taking a link.
    ''' </summary>
    Private Shared Function OpenWithSearch() As frmDrareRix
        NewDataFolder(TreeTests.Doc(TreeTests.Goods("Coffee", "False", #1/1/2020#)))
        Dim frm As frmDrareRix = OpenForm()
        WaitLoaded(frm.wbGCP)
        frm.wbGCP.Navigate(AppConstClass.GCP_URL & "?txbQueryWord=coffee&dlMainCategory=2&txbMinPrice=900")
        WaitLoaded(frm.wbGCP)
        Return frm
    End Function

    Private Shared Function Pages(ByVal frm As frmDrareRix) As XmlElement()
        ' Pages are the child elements of the XmlElement kept in the Tag of the first node under
        ' the root, in document order.
        Return DirectCast(frm.tvGoods.Nodes(0).Nodes(0).Tag, XmlElement).ChildNodes.Cast(Of XmlElement).ToArray()
    End Function

    <Fact>
    Public Sub StatusShowsLoadingThenDone()
        NewDataFolder()
        Dim frm As New frmDrareRix
        Dim lstTexts As New List(Of String)
        AddHandler frm.tsslMessage.TextChanged, Sub() lstTexts.Add(frm.tsslMessage.Text)
        Using frm
            OpenForm(frm)
            WaitLoaded(frm.wbGCP)
            ' Exactly two text changes are expected, in this order, so any extra intermediate
            ' message fails the test.
            Assert.Equal({"処理中です...暫くお待ちください。", "完了"}, lstTexts)
            Assert.Equal(AppConstClass.GCP_URL, frm.wbGCP.Url.ToString())
            Assert.Equal("商品検索", frm.wbGCP.DocumentTitle)
        End Using
    End Sub

    <Fact>
    Public Sub PastedNoticeLinkBecomesAPage()
        Using frm As frmDrareRix = OpenWithSearch()
            Clipboard.SetText(NoticeLink(SHOP_URL))
            frm.tsmiLvPaste.PerformClick()
            Dim xmlElm As XmlElement = Pages(frm).Single()
            Assert.Equal({SHOP_URL, "1980", "1", "BeanShop", "coffee", "2", "900"},
                         {"GCPurl", "GCPprice", "GCPCardFlag", "GCPShopName", "GCPQueryWord", "GCPCategory", "GCPMinPrice"}.Select(Function(a) xmlElm.GetAttribute(a)).ToArray())
            Dim row As DataGridViewRow = frm.dgvGoods.Rows.Cast(Of DataGridViewRow).Single()
            ' The total is expected to be the notice price less 1 (1980 - 1 = 1979), and the
            ' per-unit price the same 1979.
            Assert.Equal({1980L - 1L, 1979L}, {row.Cells(dgvIndex.GOODS_TOTAL_PRICE).Value, row.Cells(dgvIndex.GOODS_PER_PRICE).Value})
            Assert.Equal(Color.Pink, row.Cells(dgvIndex.GOODS_TOTAL_PRICE).Style.BackColor)

            ' Pasting the identical link again must raise one message box, answered OK, and add
            ' nothing.
            Assert.Equal({"登録済みです。"}, RunWithDialogs(Sub() frm.tsmiLvPaste.PerformClick(), Reply(DialogResult.OK)))
            Clipboard.SetText(NoticeLink(SHOP_URL).Replace("www.pricecheck.example", "www.other.example"))
            ' The same link on another host adds nothing and raises no dialog at all.
            Assert.Empty(RunWithDialogs(Sub() frm.tsmiLvPaste.PerformClick()))
            Assert.Single(Pages(frm))
            Assert.Equal(1, frm.dgvGoods.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub LinkDroppedOnTheGridOrAProductBecomesAPage()
        Using frm As frmDrareRix = OpenWithSearch()
            Dim data As New DataObject(DataFormats.Text, NoticeLink(SHOP_URL))
            ' OnDragDrop is called directly rather than by a real drag; its X and Y are screen
            ' coordinates, which the tree drop below computes with PointToScreen.
            CallPrivate(frm.dgvGoods, "OnDragDrop", New DragEventArgs(data, 0, 10, 10, DragDropEffects.Link, DragDropEffects.Link))
            Assert.Equal(SHOP_URL, Pages(frm).Single().GetAttribute("GCPurl"))
            Assert.Equal(SHOP_URL, frm.dgvGoods(dgvIndex.GOODS_URL, 0).Value)

            Dim tvNode As TreeNode = frm.tvGoods.Nodes(0).Nodes(0)
            ' Offset 2 pixels inside the node's bounds so the point falls on the product node and
            ' not on the root.
            Dim pt As Point = frm.tvGoods.PointToScreen(New Point(tvNode.Bounds.X + 2, tvNode.Bounds.Y + 2))
            data = New DataObject(DataFormats.Text, NoticeLink(SHOP_URL & "&y=2"))
            CallPrivate(frm.tvGoods, "OnDragDrop", New DragEventArgs(data, 0, pt.X, pt.Y, DragDropEffects.Link, DragDropEffects.Link))
            ' The second drop is appended after the first, so the pages keep drop order.
            Assert.Equal({SHOP_URL, SHOP_URL & "&y=2"}, Pages(frm).Select(Function(x) x.GetAttribute("GCPurl")).ToArray())
            Assert.Equal(2, frm.dgvGoods.Rows.Count)

            ' With the root selected, the grid refuses the drag while it moves over it.
            frm.tvGoods.SelectedNode = frm.tvGoods.Nodes(0)
            ' Effect starts as None with Link allowed; with the root selected the grid must leave
            ' it at None through both enter and over.
            Dim eDrag As New DragEventArgs(data, 0, 10, 10, DragDropEffects.Link, DragDropEffects.None)
            CallPrivate(frm.dgvGoods, "OnDragEnter", eDrag)
            CallPrivate(frm.dgvGoods, "OnDragOver", eDrag)
            Assert.Equal(DragDropEffects.None, eDrag.Effect)
        End Using
    End Sub

    <Fact>
    Public Sub AwayFromTheSearchPageLinksAreAddedWithoutConditionsAndReplayDoesNothing()
        Using frm As frmDrareRix = OpenWithSearch()
            Clipboard.SetText(NoticeLink(SHOP_URL))
            frm.tsmiLvPaste.PerformClick()
            ' Leaving the search page for the shop address means the next paste has no search
            ' conditions to record.
            frm.wbGCP.Navigate(SHOP_URL)
            WaitLoaded(frm.wbGCP)

            frm.dgvGoods.Rows(0).Selected = True
            RightClick(frm.dgvGoods, 10, 10)
            ' Replay here must add nothing, which the row count of 2 after the second paste
            ' checks.
            frm.tsmiLvReplay.PerformClick()

            Clipboard.SetText(NoticeLink(SHOP_URL & "&y=2"))
            frm.tsmiLvPaste.PerformClick()
            Dim xmlElm As XmlElement = Pages(frm)(1)
            Assert.Equal({SHOP_URL & "&y=2", "", "", ""}, {"GCPurl", "GCPQueryWord", "GCPCategory", "GCPMinPrice"}.Select(Function(a) xmlElm.GetAttribute(a)).ToArray())
            Assert.Equal(2, frm.dgvGoods.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ReplayPutsTheConditionsBackIntoTheSearchForm()
        Using frm As frmDrareRix = OpenWithSearch()
            Clipboard.SetText(NoticeLink(SHOP_URL))
            frm.tsmiLvPaste.PerformClick()
            ' The bare search address leaves the form empty, so the values read below can only
            ' come from replay.
            frm.wbGCP.Navigate(AppConstClass.GCP_URL)
            WaitLoaded(frm.wbGCP)

            frm.dgvGoods.Rows(0).Selected = True
            RightClick(frm.dgvGoods, 10, 10)
            Assert.True(frm.tsmiLvReplay.Enabled)
            frm.tsmiLvReplay.PerformClick()
            Dim form As HtmlElement = frm.wbGCP.Document.Forms(0)
            ' The category is read as selectedIndex, so the stored "2" must select the third
            ' option.
            Assert.Equal({"coffee", "2", "900"}, {form.All("txbQueryWord").GetAttribute("value"), form.All("dlMainCategory").GetAttribute("selectedIndex"), form.All("txbMinPrice").GetAttribute("value")})

            ' With the category cell emptied, the context menu disables replay.
            frm.dgvGoods(dgvIndex.GOODS_CATEGORY, 0).Value = ""
            RightClick(frm.dgvGoods, 10, 10)
            Assert.False(frm.tsmiLvReplay.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TabMenuReloadsTheSearchPageAndClosesOtherTabs()
        Using frm As frmDrareRix = OpenWithSearch()
            RightClick(frm.tbcBrowsers, 10, 5)
            Assert.Equal({True, False}, {frm.tsmiBrowserReload.Enabled, frm.tsmiBrowserDel.Enabled})
            frm.tsmiBrowserReload.PerformClick()
            WaitLoaded(frm.wbGCP)
            Assert.Equal(AppConstClass.GCP_URL, frm.wbGCP.Url.ToString())
            ' Reload goes to the bare search address, so the hidden word input is empty rather
            ' than coffee.
            Assert.Equal("", frm.wbGCP.Document.Forms(0).All("txbQueryWordH").GetAttribute("value"))

            frm.tbcBrowsers.SelectedTab = frm.tpFacebook
            RightClick(frm.tbcBrowsers, 10, 5)
            ' On the Facebook tab, reload is disabled and delete is enabled, and delete closes
            ' that tab.
            Assert.Equal({False, True}, {frm.tsmiBrowserReload.Enabled, frm.tsmiBrowserDel.Enabled})
            frm.tsmiBrowserDel.PerformClick()
            Assert.Equal({"検索"}, frm.tbcBrowsers.TabPages.Cast(Of TabPage).Select(Function(t) t.Text).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ShowOpensTheCheckedPageInTheTab()
        NewDataFolder()
        Using frm As frmDrareRix = OpenForm()
            frm.tbcBrowsers.SelectedTab = frm.tpFacebook
            frm.btnBrwsLaunch.PerformClick()
            ' Launching with no page option checked must leave the tab without an address even
            ' after messages are pumped.
            Pump(300)
            Assert.Null(frm.wbFacebook.Url)
            frm.rbtnFBKH.Checked = True
            frm.btnBrwsLaunch.PerformClick()
            WaitLoaded(frm.wbFacebook)
            Assert.Equal("http://www.social-page.example/knowhow", frm.wbFacebook.Url.ToString())
            Assert.Equal("http://www.social-page.example/knowhow", frm.wbFacebook.DocumentTitle)
        End Using
    End Sub

End Class
