''' <summary>
''' Checks how the goods grid shows and edits a product's pages, read from a small data file written
''' before each form opens. Selecting the root lists products; otherwise the first product, selected
''' at start, fills the grid with its pages. EditCell types through the grid's own editor so
''' validation and write-back run as for a user, and Page reads the XmlElement behind a row so each
''' test can compare grid and data.
''' </summary>
Public Class GridTests

    ''' <summary>
    ''' Coffee's first page; its figures give the worked totals below, and it already carries the
    ''' three search attributes.
    ''' </summary>
    Private Const PAGE_1 As String = "<Page GCPurl=""http://shop.example/1"" GCPprice=""1200"" GCPQuantity=""2"" GCPpostage=""500"" GCPFee=""300"" GCPPoint=""12"" GCPSetQuantity=""4"" GCPCardFlag=""1"" GCPShopName=""Shop1"" GCPNote="""" GCPQueryWord=""beans"" GCPCategory=""2"" GCPMinPrice=""900"" />"
    ''' <summary>
    ''' Lacks GCPQueryWord, GCPCategory and GCPMinPrice, so loading must add them.
    ''' </summary>
    Private Const PAGE_2 As String = "<Page GCPurl=""http://shop.example/2"" GCPprice=""1000"" GCPQuantity=""1"" GCPpostage=""0"" GCPFee=""0"" GCPPoint=""0"" GCPSetQuantity=""1"" GCPCardFlag=""0"" GCPShopName=""Shop2"" GCPNote="""" />"
    Private Shared ReadOnly DATA As String = TreeTests.Doc(
        TreeTests.Goods("Coffee", "False", #1/1/2020#, PAGE_1 & PAGE_2),
        TreeTests.Goods("Tea", "False", #1/1/2020#))

    Private Shared Function Page(ByVal frm As frmDrareRix, ByVal nIndex As Integer) As XmlElement
        ' Child nIndex of the first product's element; tests use the same index as the grid row
        ' that shows it.
        Return DirectCast(DirectCast(frm.tvGoods.Nodes(0).Nodes(0).Tag, XmlElement).ChildNodes(nIndex), XmlElement)
    End Function

    ''' <summary>
    ''' Types a value into a cell and leaves it, as the user does; returns the row's error text.
    ''' </summary>
    Private Shared Function EditCell(ByVal frm As frmDrareRix, ByVal nColumn As Integer, ByVal strValue As String) As String
        frm.dgvGoods.CurrentCell = frm.dgvGoods(nColumn, 0)
        frm.dgvGoods.BeginEdit(True)
        frm.dgvGoods.EditingControl.Text = strValue
        ' Marks the cell changed so EndEdit commits and validates the new text instead of treating
        ' the edit as unchanged.
        frm.dgvGoods.NotifyCurrentCellDirty(True)
        frm.dgvGoods.EndEdit()
        ' Validation leaves its message on the row, so an empty string means the value was
        ' accepted.
        Return frm.dgvGoods.Rows(0).ErrorText
    End Function

    <Fact>
    Public Sub RootShowsEachProductWithItsPageCount()
        NewDataFolder(DATA)
        Using frm As frmDrareRix = OpenForm()
            frm.tvGoods.SelectedNode = frm.tvGoods.Nodes(0)
            ' The expected page counts are 2L and 0L, so the cell values must be Long, not
            ' Integer.
            Dim rows As Object()() = frm.dgvGoods.Rows.Cast(Of DataGridViewRow).Select(Function(r) {r.Cells(dgvIndex.ROOT_GOODS_NAME).Value, r.Cells(dgvIndex.ROOT_PAGE_NUM).Value}).ToArray()
            Assert.Equal({New Object() {"Coffee", 2L}, New Object() {"Tea", 0L}}, rows)
            Assert.True(frm.dgvGoods.ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub PagesShowTotalAndUnitPriceInPink()
        NewDataFolder(DATA)
        Using frm As frmDrareRix = OpenForm()
            Dim row As DataGridViewRow = frm.dgvGoods.Rows(0)
            ' With PAGE_1, 1200 × 2 + 500 postage + 300 fee − 12 points = 3188, and 3188 ÷ 4 set
            ' quantity = 797; the expected values agree with that reckoning.
            Assert.Equal({3188L, 797L}, {row.Cells(dgvIndex.GOODS_TOTAL_PRICE).Value, row.Cells(dgvIndex.GOODS_PER_PRICE).Value})
            Assert.Equal(True, row.Cells(dgvIndex.GOODS_CARD).Value)
            Assert.Equal(Color.Pink, row.Cells(dgvIndex.GOODS_TOTAL_PRICE).Style.BackColor)
            Assert.Equal(Color.Pink, row.Cells(dgvIndex.GOODS_PER_PRICE).Style.BackColor)
            Assert.True(frm.dgvGoods.Columns(dgvIndex.GOODS_TOTAL_PRICE).ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub EditedPriceIsWrittenAndTheTotalFollows()
        NewDataFolder(DATA)
        Using frm As frmDrareRix = OpenForm()
            Assert.Equal("", EditCell(frm, dgvIndex.GOODS_PRICE, "1500"))
            Assert.Equal("1500", Page(frm, 0).GetAttribute("GCPprice"))
            ' Price 1500 gives 3000 + 500 + 300 − 12 = 3788 and 3788 ÷ 4 = 947, so both computed
            ' cells are refreshed from the edited price.
            Assert.Equal({3788L, 947L}, {frm.dgvGoods(dgvIndex.GOODS_TOTAL_PRICE, 0).Value, frm.dgvGoods(dgvIndex.GOODS_PER_PRICE, 0).Value})
            EditCell(frm, dgvIndex.GOODS_NOTE, "cheap")
            Assert.Equal("cheap", Page(frm, 0).GetAttribute("GCPNote"))
        End Using
    End Sub

    <Fact>
    Public Sub NonNumberAndZeroQuantityAreRefused()
        NewDataFolder(DATA)
        Using frm As frmDrareRix = OpenForm()
            Assert.Equal("1以上の数値を入力します。", EditCell(frm, dgvIndex.GOODS_QUANTITY, "0"))
            ' Drops the refused text so the next EditCell starts from the stored value.
            frm.dgvGoods.CancelEdit()
            Assert.Equal("数値を入力します。", EditCell(frm, dgvIndex.GOODS_POSTAGE, "abc"))
            frm.dgvGoods.CancelEdit()
            ' Both refused edits must leave the page attributes as loaded.
            Assert.Equal({"500", "2"}, {Page(frm, 0).GetAttribute("GCPpostage"), Page(frm, 0).GetAttribute("GCPQuantity")})
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAsksThenTheGridShowsTheProductsPages()
        ' The third page copies PAGE_2 with its address ending in /3, giving rows /1, /2 and /3.
        NewDataFolder(TreeTests.Doc(TreeTests.Goods("Coffee", "False", #1/1/2020#, PAGE_1 & PAGE_2 & PAGE_2.Replace("/2""", "/3"""))))
        Using frm As frmDrareRix = OpenForm()
            Dim strUrls As Func(Of String()) = Function() frm.dgvGoods.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(dgvIndex.GOODS_URL).Value)).ToArray()
            Dim pressDelete As Action =
                Sub()
                    ' The middle row is selected by its header, then Delete is pressed on the grid.
                    Dim args As New MouseEventArgs(MouseButtons.Left, 1, 5, frm.dgvGoods.GetRowDisplayRectangle(1, False).Y + 5, 0)
                    CallPrivate(frm.dgvGoods, "OnMouseDown", args)
                    CallPrivate(frm.dgvGoods, "OnMouseUp", args)
                    CallPrivate(frm.dgvGoods, "OnKeyDown", New KeyEventArgs(Keys.Delete))
                End Sub
            Assert.Equal({"削除してもよろしいですか"}, RunWithDialogs(pressDelete, Reply(DialogResult.Cancel)))
            ' Cancel on the confirmation must leave all three pages in the data.
            Assert.Equal(3, DirectCast(frm.tvGoods.SelectedNode.Tag, XmlElement).ChildNodes.Count)
            RunWithDialogs(pressDelete, Reply(DialogResult.OK))
            Dim xmlElmGoods As XmlElement = DirectCast(frm.tvGoods.SelectedNode.Tag, XmlElement)
            Assert.Equal({"http://shop.example/1", "http://shop.example/3"}, xmlElmGoods.ChildNodes.Cast(Of XmlElement).Select(Function(x) x.GetAttribute("GCPurl")).ToArray())
            ' Grid and data both lose only the middle page and keep the others' order.
            Assert.Equal({"http://shop.example/1", "http://shop.example/3"}, strUrls())

            WaitLoaded(frm.wbGCP)
            Clipboard.SetText(BrowserTests.NoticeLink("http://shop.example/4"))
            frm.tsmiLvPaste.PerformClick()
            ' The pasted address is appended as a new last row.
            Assert.Equal({"http://shop.example/1", "http://shop.example/3", "http://shop.example/4"}, strUrls())
        End Using
    End Sub

    <Fact>
    Public Sub OlderPagesGetTheSearchAttributes()
        NewDataFolder(DATA)
        Using frm As frmDrareRix = OpenForm()
            Dim xmlElm As XmlElement = Page(frm, 1)
            Assert.Equal({"", "0", ""}, {xmlElm.GetAttribute("GCPQueryWord"), xmlElm.GetAttribute("GCPCategory"), xmlElm.GetAttribute("GCPMinPrice")})
            Assert.False(xmlElm.HasAttribute("QueryWord"))
            ' The category cell shows the added default as the string "0".
            Assert.Equal("0", frm.dgvGoods(dgvIndex.GOODS_CATEGORY, 1).Value)
        End Using
    End Sub

End Class
