' Main window of a price-comparison tool that keeps goods and their shop pages in one XmlDocument,
' loaded from DrareRix.xml in the application folder on load and saved back when the form closes.
' tvGoods shows one node per Goods element under a fixed root, and each goods node carries its
' element in Tag. Selecting a node rebuilds dgvGoods from a fresh DataTable: a summary of all
' goods for the root, or one row per Page element for a goods node. Pages arrive as text links
' dropped or pasted from the wbGCP search page and are parsed by AddGoodsElement into Page
' elements; grid edits are written back to those elements, found by URL. Several handlers stand in
' for grid and tree events that Mono does not raise, and other controls capture a camera picture
' into Spoofing.png and open fixed sites in an inner browser or through the launcher.
Imports System.Xml

Public Class frmDrareRix
    '-------------------------
    '変数
    '-------------------------
    '
    Private m_tvNodeHighLight As TreeNode
    'ドラッグ中のノードの色保持用
    Private m_colorPrevTvNodeHighLight As New Color
    'XML
    Private m_xmlDocGoods As XmlDocument
    ''' <summary>
    ''' Root element of m_xmlDocGoods; its children are the Goods elements, and each goods node
    ''' under tvGoods.Nodes(0) holds one of them in its Tag. LoadTreeGoods and the recovery after a
    ''' failed load both replace it, so this field, not an earlier copy, is the current root.
    ''' </summary>
    Private m_xmlElmRoot As XmlElement
    'フォーム
    Private m_frmMessage As frmMessage
    ''' <summary>
    ''' Set by the MouseDown handlers of tbcBrowsers, dgvGoods and tvGoods when the right button
    ''' goes down, and cleared by the matching MouseUp, which shows its context menu only when the
    ''' flag was set. One flag serves all three controls.
    ''' </summary>
    Private m_bIsMouseDownRight As Boolean = False
    ''' <summary>
    ''' The tree node under the pointer at the last right-click. The tree menu's commands act on
    ''' this node, which need not be the selected node, and tsmiTreeDel_Click sets it back to
    ''' Nothing.
    ''' </summary>
    Private m_tvNodeFocus As TreeNode = Nothing

    '-------------------------
    '開発中で追加した定数･変数...
    '-------------------------

    '有効なフォルダが有るかフラグ
    Private m_bExpiredGoods As Boolean = False

    'キー押されているかフラグ
    Private m_bShift As Boolean = False

    '-------------------------------------------------------------------------------
    '機能      :コンストラクタ
    '
    '-------------------------------------------------------------------------------
    Public Sub New()
        '
        'この呼び出しはデザイナに必要です。
        '-------------------------------------------------------------------------------
        InitializeComponent()

    End Sub

#Region "フォームイベント"
    '-------------------------------------------------------------------------------
    '機能      :フォームクロースイベント（保存）
    '
    '-------------------------------------------------------------------------------
    Private Sub frmDrareRix_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        ' The path is built the same way as in LoadTree; if the two differ, edits are saved to a
        ' file that the next start does not read.
        Dim strAppPath As String = CommonFunctionCass.GetAppPath(AppConstClass.APP_NAME)
        Dim strXmlFile As String = strAppPath & "\" & "DrareRix.xml"

        ' When saving fails, e.Cancel keeps the form open, so the in-memory document survives and
        ' the user can try closing again.
        Try
            Me.m_xmlDocGoods.Save(strXmlFile)
        Catch ex As Exception
            MsgBox("データの保存に失敗しました。", MsgBoxStyle.Critical, "エラー")
            e.Cancel = True
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :フォームロードイベント
    '
    '-------------------------------------------------------------------------------
    Private Sub DrareRix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'XML　インスタンス生成
        Me.m_xmlDocGoods = New XmlDocument

        'XMLの新規作成とルートエレメントを取得
        Me.m_xmlElmRoot = XmlFunc.NewXml(Me.m_xmlDocGoods)

        'GCPウェブページへ移動
        Me.wbGCP.Navigate(AppConstClass.GCP_URL)

        'データグリッドビューの設定をロード

        '行の自動リサイズを設定
        Me.dgvGoods.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        '新しい行操作を非表示
        Me.dgvGoods.AllowUserToAddRows = False

        'BindingSourceの生成
        Dim ds As DataSet = New DataSet
        ' The grid starts bound to an empty table with the root columns, so it has columns before
        ' any node is selected. tvGoods_AfterSelect replaces this DataSet with a new one on each
        ' selection.
        Dim dt As DataTable = New DataTable
        ds.Tables.Add(dt)

        'ルート用のデータテーブル形式設定
        FormatDatatableRoot(dt)

        'データソースの指定
        Me.dgvGoods.DataSource = ds
        ' Other handlers reach the shown table through CType(DataSource, DataSet).Tables(0), so
        ' the grid has to stay bound to a DataSet whose first table is the one on screen.
        Me.dgvGoods.DataMember = dt.TableName

        'ツリーにデータローディング
        LoadTree()

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :フォームロードイベント　商品が期限切れの場合ダイアログ
    '
    '-------------------------------------------------------------------------------
    Private Sub frmDrareRix_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown

        ' Shown runs after Load, and so after LoadTreeGoods has checked every goods; the message
        ' therefore covers the whole file. Nothing in the form clears m_bExpiredGoods, and this is
        ' its only reader.
        tvGoods.Focus()

        '商品が期限切れの場合ダイアログ
        If m_bExpiredGoods = True Then
            MsgBox("購入期限が来た商品があります。(赤いフォルダ)", MsgBoxStyle.Information, "安く買うもん！")
        End If

    End Sub
#End Region

#Region "データグリッドビュー"
    '***************************************************************************
    '
    '***************************************************************************

    '-------------------------------------------------------------------------------
    '機能      :ルート用のデータグリッドビュー形式設定
    '
    '-------------------------------------------------------------------------------
    Private Sub FormatDatatableRoot(ByVal dt As DataTable)

        ' Root view columns: goods name and page count, filled by LoadToDatatableRoot.
        ' tvGoods_AfterSelect sizes them by the positions dgvIndex.ROOT_GOODS_NAME and
        ' dgvIndex.ROOT_PAGE_NUM.
        dt.Columns.Add("商品名", Type.GetType("System.String"))
        dt.Columns.Add("ページ数", Type.GetType("System.Int64"))

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :商品用のデータグリッドビュー形式設定
    '
    '-------------------------------------------------------------------------------
    Private Sub FormatDatatableGoods(ByVal dt As DataTable)

        ' Goods view columns. LoadToRowGoods fills them by name, while tvGoods_AfterSelect, the
        ' validation and value-change handlers and dgvGoods_RowsAdded reach grid columns through
        ' dgvIndex positions, so the order here and those positions have to agree. The Int64
        ' columns convert the text of the XML attributes they receive, so those attributes must
        ' hold whole numbers.
        dt.Columns.Add("比較", Type.GetType("System.Boolean"))
        dt.Columns.Add("単価", Type.GetType("System.Int64"))
        dt.Columns.Add("数量", Type.GetType("System.Int64"))
        dt.Columns.Add("送料", Type.GetType("System.Int64"))
        dt.Columns.Add("代引料", Type.GetType("System.Int64"))
        dt.Columns.Add("ﾎﾟｲﾝﾄ", Type.GetType("System.Int64"))
        dt.Columns.Add("合計", Type.GetType("System.Int64"))
        dt.Columns.Add("内数", Type.GetType("System.Int64"))
        dt.Columns.Add("１個当", Type.GetType("System.Int64"))
        dt.Columns.Add("カード", Type.GetType("System.Boolean"))
        dt.Columns.Add("備考", Type.GetType("System.String"))
        dt.Columns.Add("ショップ名", Type.GetType("System.String"))
        dt.Columns.Add("URL", Type.GetType("System.String"))
        ' The last three columns carry the search conditions stored on each Page. They are hidden
        ' in the grid and read back by dgvGoods_MouseUp, which needs a non-empty Category, and by
        ' tsmiLvReplay_Click.
        dt.Columns.Add("QueryWord", Type.GetType("System.String"))
        dt.Columns.Add("Category", Type.GetType("System.String"))
        dt.Columns.Add("MinPrice", Type.GetType("System.String"))

    End Sub
#End Region

#Region "ツリービュー"
    '***************************************************************************
    '
    '***************************************************************************

    '-------------------------------------------------------------------------------
    '機能      :データのロード(TreeView)　
    '
    '-------------------------------------------------------------------------------
    Private Sub LoadTree()

        'XMLドキュメントオブジェクトのロード
        Dim strAppPath As String = CommonFunctionCass.GetAppPath(AppConstClass.APP_NAME)
        ' Same path as in frmDrareRix_FormClosing, so the file read here is the one saved on
        ' close.
        Dim strXmlFile As String = strAppPath & "\" & "DrareRix.xml"

        'ルートノードの追加
        Dim tvNodeRoot As TreeNode
        ' The root node holds no Tag and is always Nodes(0) of the tree. Handlers tell it apart
        ' from goods nodes by Parent Is Nothing.
        tvNodeRoot = Me.tvGoods.Nodes.Add("商品")

        'ローカルにXMLがある場合
        If System.IO.File.Exists(strXmlFile) = True Then
            'データをXMLファイルから読み込む
            If LoadTreeGoods(strXmlFile) = False Then
                ' On a failed read the method stops here: the tree keeps only the root, unexpanded
                ' and with nothing selected, while LoadTreeGoods has already set up an empty
                ' document for saving.
                Return
            End If
        End If

        '商品が1つも無い場合、素のノードを追加
        If tvNodeRoot.Nodes.Count = 0 Then
            ' With no goods in the file, or no file at all, one default goods is added, so
            ' Nodes(0) of the root exists when it is selected below.
            AddNewGoods(tvNodeRoot)
        End If

        'ノードを展開
        tvNodeRoot.Expand()

        'ノードを選択
        Me.tvGoods.SelectedNode = tvNodeRoot.Nodes(0)

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :データのロード(TreeView)　
    '
    '-------------------------------------------------------------------------------
    Private Function LoadTreeGoods(ByVal strFileName As String) As Boolean

        '外部エンティティを解決しない
        Me.m_xmlDocGoods.XmlResolver = Nothing

        ' Any parse or I/O error from Load ends in the Catch below.
        Try
            'IOエラーの場合も同じエラー処理へ
            Me.m_xmlDocGoods.Load(strFileName)
        Catch ex As Exception
            MsgBox("データの読み込みに失敗しました。", MsgBoxStyle.Critical, "エラー")
            ' A failed load leaves the document without its root. It is made new again, so that
            ' it can be saved.
            Me.m_xmlDocGoods.RemoveAll()
            Me.m_xmlElmRoot = XmlFunc.NewXml(Me.m_xmlDocGoods)
            Return False
        End Try

        'ルート要素オブジェクトのロード
        Me.m_xmlElmRoot = Me.m_xmlDocGoods.DocumentElement

        ' Each child of the root is taken as a Goods element, and nodes are added in document
        ' order, so the tree lists goods in file order.
        For Each xmlElmGoods As XmlElement In Me.m_xmlElmRoot.ChildNodes

            'ノード名
            Dim strGoodsName As String = xmlElmGoods.GetAttribute("Name")

            '「購入期限が来た商品があります。」警告フラグ
            Dim strWarning As String = xmlElmGoods.GetAttribute("UseWarning")
            ' Expiry is checked only when UseWarning is exactly "True", the text
            ' tsmiTreeProperty_Click writes; any other value leaves the folder with the tree's
            ' default image.
            Dim bExpiredGoods As Boolean = False
            '商品毎の期限が来た判定
            If strWarning = "True" Then
                ' A product expires once FromDate plus DaySpan days is today or earlier. For
                ' example, a FromDate ten days ago with a DaySpan of 10 gives today, and that
                ' already counts as expired because the test is "<=". An empty DaySpan counts as 0.
                Dim dtFromDay As DateTime = CDate(xmlElmGoods.GetAttribute("FromDate"))
                Dim dtDayWarning As DateTime
                ' Val reads only the leading number, so a DaySpan of "14 days" counts as 14.
                Dim intDaySpan As Integer = CInt(Val(xmlElmGoods.GetAttribute("DaySpan")))
                Dim timeDaySpan As New TimeSpan(intDaySpan, 0, 0, 0)
                dtDayWarning = dtFromDay.Add(timeDaySpan)

                If dtDayWarning <= Today Then
                    bExpiredGoods = True
                End If

            End If

            '子ノード追加
            Dim tvNodeGoods As TreeNode
            ' Nodes(0) is the root that LoadTree has just added, so this method can only run after
            ' that root exists.
            tvNodeGoods = Me.tvGoods.Nodes(0).Nodes.Add(strGoodsName)
            'ノードイメージ設定
            If bExpiredGoods = True Then
                '全体フラグ
                Me.m_bExpiredGoods = True
                'フォルダ毎
                tvNodeGoods.ImageIndex = 2
                ' Indices 2 and 3 are the expired pair of images; tsmiTreeProperty_Click uses the
                ' same pair for expiry and 0 and 1 for the normal pair.
                tvNodeGoods.SelectedImageIndex = 3
            End If

            'ノードに対してエレメントをタグに設定
            tvNodeGoods.Tag = xmlElmGoods

            ' Page elements from older files can lack the attributes added later; each missing one
            ' is created with a default, so the grid and the edit handlers find every attribute
            ' they read or write.
            For Each xmlElm As XmlElement In xmlElmGoods

                ' dgvGoods_CellValueChanged writes Attributes("GCPPoint").Value directly, which
                ' needs the attribute to exist.
                If Not xmlElm.HasAttribute("GCPPoint") Then
                    Dim xmlAttr As XmlAttribute
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPPoint")
                    xmlAttr.Value = "0"
                    xmlElm.Attributes.Append(xmlAttr)
                End If
                If Not xmlElm.HasAttribute("GCPQueryWord") Then
                    Dim xmlAttr As XmlAttribute
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPQueryWord")
                    xmlAttr.Value = ""
                    xmlElm.Attributes.Append(xmlAttr)
                End If
                ' A backfilled category is "0", unlike the empty value AddGoodsElement stores when
                ' no search page is open. "0" is not empty, so dgvGoods_MouseUp enables Replay for
                ' such a page.
                If Not xmlElm.HasAttribute("GCPCategory") Then
                    Dim xmlAttr As XmlAttribute
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPCategory")
                    xmlAttr.Value = "0"
                    xmlElm.Attributes.Append(xmlAttr)
                End If
                If Not xmlElm.HasAttribute("GCPMinPrice") Then
                    Dim xmlAttr As XmlAttribute
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPMinPrice")
                    xmlAttr.Value = ""
                    xmlElm.Attributes.Append(xmlAttr)
                End If

            Next

        Next

        ' True also when the root has no children; LoadTree then adds a default goods.
        Return True

    End Function
    '-------------------------------------------------------------------------------
    '機能      :新規商品登録(TreeView)　
    '
    '-------------------------------------------------------------------------------
    Private Function AddNewGoods(ByVal tvNodeParent As TreeNode) As TreeNode

        ' The same text becomes the node label and the Name attribute, so tree and XML agree from
        ' the start.
        Dim strNewGoodsName As String = "新しい商品名"
        Dim tvNodeNewGoods As TreeNode
        Dim xmlElmNewGoods As XmlElement
        Dim xmlAttr As XmlAttribute

        'ノードの追加
        tvNodeNewGoods = tvNodeParent.Nodes.Add(strNewGoodsName)

        '商品要素の生成と追加
        xmlElmNewGoods = Me.m_xmlDocGoods.CreateElement("Goods")

        '属性追加
        '商品名
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("Name")
        xmlAttr.Value = strNewGoodsName
        xmlElmNewGoods.Attributes.Append(xmlAttr)
        '警告フラグ
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("UseWarning")
        ' UseWarning starts as "False", so a new goods is not shown as expired until the property
        ' dialog turns the warning on.
        xmlAttr.Value = "False"
        xmlElmNewGoods.Attributes.Append(xmlAttr)
        '警告開始日
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("FromDate")
        ' FromDate uses the "yyyy/MM/dd" layout that tsmiTreeProperty_Click also writes;
        ' LoadTreeGoods and the property dialog read it back with CDate.
        xmlAttr.Value = Format(Today, "yyyy/MM/dd")
        xmlElmNewGoods.Attributes.Append(xmlAttr)
        '警告開始からの日数
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("DaySpan")
        ' The number 30 is stored as the text "30", the default span in days.
        xmlAttr.Value = 30
        xmlElmNewGoods.Attributes.Append(xmlAttr)
        'メモ
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("Memo")
        xmlAttr.Value = ""
        xmlElmNewGoods.Attributes.Append(xmlAttr)

        '要素をアペンド
        Me.m_xmlElmRoot.AppendChild(xmlElmNewGoods)

        'ノードのタグ設定
        tvNodeNewGoods.Tag = xmlElmNewGoods

        ' Node and element are both appended last, and the node's Tag points at the element; every
        ' later edit of this goods reaches the XML through that Tag.
        Return tvNodeNewGoods

    End Function

    '-------------------------------------------------------------------------------
    '機能      :商品名のテキスト編集　編集開始　（ルートノードはアウト）
    '
    '-------------------------------------------------------------------------------
    Private Sub tvGoods_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvGoods.BeforeLabelEdit

        'ルートノードの場合、編集キャンセル
        If e.Node.Parent Is Nothing Then
            ' The root has no Tag, so a new root label would have no element to be stored in.
            e.CancelEdit = True
            Return

        End If

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :商品名のテキスト編集　編集終了
    '
    '-------------------------------------------------------------------------------
    Private Sub tvGoods_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvGoods.AfterLabelEdit

        If e.Label Is Nothing Then
            ' Label is Nothing when the edit ends without new text; the node keeps its text and
            ' the XML is not touched.
            Return
        Else
            '空の場合、編集キャンセル
            If e.Label.Length = 0 Then
                ' Cancelling an empty label puts the old text back, so neither the node nor the
                ' Name attribute becomes blank.
                e.CancelEdit = True
                Return
            End If

        End If

        '新規ノード名をタグを通してXMLドキュメントに反映
        Dim xmlAttr As XmlAttribute
        ' BeforeLabelEdit keeps the root out, so this node is a goods node whose Tag holds its
        ' Goods element.
        Dim xmlElm As XmlElement = e.Node.Tag

        'タグはあるもの
        xmlAttr = xmlElm.Attributes("Name")
        ' Only the Name attribute changes; the root summary shows the new name the next time the
        ' root is selected, as LoadToDatatableRoot reads Name.
        xmlAttr.Value = e.Label

    End Sub
#End Region

#Region "ドラッグドロップ-Th一覧(DataGridView)"
    '***************************************************************************
    '
    '***************************************************************************

    Private Sub dgvGoods_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvGoods.DragEnter

        ' A drop on the grid adds a page to the selected node, so it is refused while the root,
        ' which has no element, is selected. Link is the effect the tree handlers also use.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            Dim tvNodeSelected As TreeNode = Me.tvGoods.SelectedNode
            If tvNodeSelected.Parent Is Nothing Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Link
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub dgvGoods_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvGoods.DragOver

        ' The root stays refused here as in DragEnter.
        If e.Data.GetDataPresent(DataFormats.Text) AndAlso Me.tvGoods.SelectedNode.Parent IsNot Nothing Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :ドラッグドロップ-TH一覧(DataGridView)　
    '
    '-------------------------------------------------------------------------------
    Private Sub dgvGoods_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles dgvGoods.DragDrop

        ' The dropped text is the link, handled like the pasted text in tsmiLvPaste_Click.
        Dim strGoodsLink As String = CType(e.Data.GetData(DataFormats.Text), String)
        Dim tvNodeTarget As TreeNode = Me.tvGoods.SelectedNode
        ' AddGoodsElement has already appended the Page to the XML when it returns; the row added
        ' below only shows it.
        Dim xmlElmGoods As XmlElement = AddGoodsElement(tvNodeTarget, strGoodsLink)
        'データがセットできないなどの場合は追加処理を行わない
        If xmlElmGoods Is Nothing Then
            ' None reports to the drag source that nothing was taken; AddGoodsElement has added
            ' nothing to the XML.
            e.Effect = DragDropEffects.None
            Return
        End If

        '選択行を追加
        Dim dt As DataTable
        ' Tables(0) is the table of the current selection, since tvGoods_AfterSelect binds a new
        ' one-table DataSet each time.
        dt = CType(Me.dgvGoods.DataSource, DataSet).Tables(0)
        ' The row is appended at the end of the table. AllowUserToAddRows stays False, so the grid
        ' has no placeholder row after it and Rows.Count − 1 in the call below is the new row's
        ' index.
        Me.LoadToRowGoods(xmlElmGoods, dt)
        ' Coloured here as well: Mono's grid raises no RowsAdded for a bound row.
        dgvGoods_RowsAdded(Me.dgvGoods, New DataGridViewRowsAddedEventArgs(Me.dgvGoods.Rows.Count - 1, 1))

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :ドラッグドロップ-ツリー(TreeView)　
    '
    '-------------------------------------------------------------------------------
    Private Sub tvGoods_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvGoods.DragEnter

        ' The tree accepts any text on entry; which node may take it is decided by position in
        ' tvGoods_DragOver.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub tvGoods_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvGoods.DragOver

        ' The effect is chosen first; the position check below can still set it back to None.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If

        'マウスポインタのある場所のノードを選択する
        Dim tvNode As TreeNode = Nothing
        If e.Effect <> DragDropEffects.None Then
            ' e.X and e.Y are screen coordinates, so they are converted to tree coordinates before
            ' GetNodeAt.
            tvNode = Me.tvGoods.GetNodeAt(Me.tvGoods.PointToClient(New Point(e.X, e.Y)))
            ' Only goods nodes are highlighted and accepted; over the root or empty space the drop
            ' is refused.
            If tvNode IsNot Nothing AndAlso tvNode.Parent IsNot Nothing Then
                'ドラッグしているデータを受け入れるよう設定されているか、
                '任意のユーザー定義型が指定された形式であるかを調べる
                '特定の状態にあるときは、選択する前に overwrite
                If Me.m_tvNodeHighLight IsNot Nothing Then
                    ' The old highlight is restored before the new colour is saved. When the
                    ' pointer stays on the same node, its colour is first put back and then saved,
                    ' so the saved colour is its own and not Aqua.
                    Me.m_tvNodeHighLight.BackColor = Me.m_colorPrevTvNodeHighLight
                End If
                Me.m_colorPrevTvNodeHighLight = tvNode.BackColor
                tvNode.BackColor = Color.Aqua
                Me.m_tvNodeHighLight = tvNode
            Else
                'TreeView範囲外にマウスカーソルが有る場合処理せず。
                '特定の状態にあるときは、選択する前に overwrite
                If Me.m_tvNodeHighLight IsNot Nothing Then
                    Me.m_tvNodeHighLight.BackColor = Me.m_colorPrevTvNodeHighLight
                End If
                ' Moving off all goods nodes clears the highlight, so a later move starts with
                ' nothing to restore.
                Me.m_tvNodeHighLight = Nothing
                e.Effect = DragDropEffects.None

            End If
        End If

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :ドラッグドロップ-ツリー(TreeView)　
    '
    '-------------------------------------------------------------------------------
    Private Sub tvGoods_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvGoods.DragDrop

        'ドロップターゲットのリセット
        If Me.m_tvNodeHighLight IsNot Nothing Then
            ' The highlight colour is put back before anything else, because the method can return
            ' early below.
            Me.m_tvNodeHighLight.BackColor = Me.m_colorPrevTvNodeHighLight
        End If

        'ドラッグしているデータを受け入れるよう設定されているか、
        '任意のユーザー定義型が指定された形式であるかを調べる
        If e.Data.GetDataPresent(DataFormats.Text) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
            Return
        End If

        'マウスポインタの重なる位置のTreeNodeを取得する
        Dim tvNodeTarget As TreeNode = Me.tvGoods.GetNodeAt(Me.tvGoods.PointToClient(New Point(e.X, e.Y)))
        ' The target is the node under the pointer, not the selected node, so a page can be added
        ' to a goods other than the one shown in the grid.
        If tvNodeTarget Is Nothing Then
            e.Effect = DragDropEffects.None
            Return
        End If

        'ドロップターゲット商品にデータ追加
        Dim strGoodsLink As String = CType(e.Data.GetData(DataFormats.Text), String)
        ' tvGoods_DragOver refuses the root and empty space, so a drop reaches here only over a
        ' goods node whose Tag holds its Goods element.
        Dim xmlElmGoods As XmlElement = AddGoodsElement(tvNodeTarget, strGoodsLink)

        'データがセットできないなどの場合は追加処理を行わない
        If xmlElmGoods Is Nothing Then
            e.Effect = DragDropEffects.None
            Return
        Else
            '選択中の商品の場合
            If tvNodeTarget Is Me.tvGoods.SelectedNode Then
                '選択行を追加
                Dim dt As DataTable
                ' Only the selected goods has its pages in the grid; a page dropped on another
                ' goods stays in the XML and shows when that node is selected, since
                ' tvGoods_AfterSelect rebuilds the table from the XML.
                dt = CType(Me.dgvGoods.DataSource, DataSet).Tables(0)
                Me.LoadToRowGoods(xmlElmGoods, dt)
                ' Coloured here as well: Mono's grid raises no RowsAdded for a bound row.
                dgvGoods_RowsAdded(Me.dgvGoods, New DataGridViewRowsAddedEventArgs(Me.dgvGoods.Rows.Count - 1, 1))

            End If
        End If
    End Sub


    ''' <summary>
    ''' Parses a dropped or pasted link into a new Page element and appends it to the target's Goods
    ''' element. It returns that element, or Nothing when the link is not of the expected form or
    ''' its page URL is already there; callers add a grid row only for a non-Nothing result.
    ''' </summary>
    Private Function AddGoodsElement(ByVal tvNodeTarget As TreeNode, ByVal strGoodsLink As String) As XmlElement

        'URLからクエリストリング読み込みのためパース
        'サービスから提供されたURLをパースする。
        '1:GCPからの表示を示すGCP、2:ページURL、3:ページの値段、4:送料状況、5:カード利用が可能かどうか、6:ショップ名、 
        Dim strParseArray As String() = strGoodsLink.Split(New [Char]() {"?"c})

        '大きくパースするので、２つの要素の配列にわかれる筈とする
        '安く買うもんでしか使わない予定のためチェックしておく。
        If strParseArray.Length <> 2 Then
            ' Splitting on "?" must give exactly two parts: "a?b" gives 2 and is parsed, while
            ' text with no "?" gives 1 and "a?b?c" gives 3, and both are refused.
            Return Nothing
        End If

        ' The part before "?" must equal the fixed notice address exactly, scheme and case
        ' included; links from any other page are refused.
        If strParseArray(0) <> "http://www.pricecheck.example/GCPNotice.htm" Then
            '安く買うもんでしか使わない予定のためチェックしておく。
            Return Nothing
        End If

        ' With two parts, this is index 1, the query string.
        Dim strGCPHtmlQuery As String = strParseArray(strParseArray.Length - 1)

        'クエリ毎にパース
        Dim strQueryArray As String() = strGCPHtmlQuery.Split(New [Char]() {"&"c})

        '新規Page要素生成
        Dim xmlElmPage As XmlElement
        Dim xmlAttr As XmlAttribute
        ' The element is created detached and appended to the goods only at the end, after the
        ' duplicate check, so a refused link leaves the XML unchanged.
        xmlElmPage = Me.m_xmlDocGoods.CreateElement("Page")

        Dim strGCPurl As String = ""

        For Each strQuery As String In strQueryArray

            'クエリパラメータの文字列パース
            Dim strQueryParamArray As String() = strQuery.Split(New [Char]() {"="c})
            ' Each pair is split on "="; the key picks the attribute, and keys other than u, pr,
            ' po, c and s are ignored. A key missing from the link leaves its attribute out of the
            ' Page.
            Select Case strQueryParamArray(0)
                Case "u"
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPurl")
                    'URLはサーバー側で「=」文字を「*」に変換している為、その反対処理を行う。
                    strGCPurl = strQueryParamArray(1).Replace("*", "=")
                    'Base64でエンコードされているので、デコードする
                    Dim bytes As Byte() = System.Convert.FromBase64String(strGCPurl)
                    '実URLへ
                    strGCPurl = System.Text.Encoding.UTF8.GetString(bytes)

                    'Xml属性に登録
                    xmlAttr.Value = strGCPurl
                    xmlElmPage.Attributes.Append(xmlAttr)
                Case "pr"
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPprice")
                    ' The price is stored as sent; LoadToRowGoods puts it into an Int64 column, so
                    ' it must be whole-number text.
                    xmlAttr.Value = strQueryParamArray(1)
                    xmlElmPage.Attributes.Append(xmlAttr)
                Case "po"
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPpostageFlag")
                    xmlAttr.Value = strQueryParamArray(1)
                    xmlElmPage.Attributes.Append(xmlAttr)
                Case "c"
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPCardFlag")
                    ' LoadToRowGoods shows the card column ticked only for the value "1".
                    xmlAttr.Value = strQueryParamArray(1)
                    xmlElmPage.Attributes.Append(xmlAttr)
                Case "s"
                    xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPShopName")
                    xmlAttr.Value = strQueryParamArray(1)
                    xmlElmPage.Attributes.Append(xmlAttr)
            End Select

        Next

        '個別項目..
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPQuantity")
        ' Fields the link does not carry get defaults, assigned as numbers and stored as text:
        ' quantity 1, postage 0, fee 0, points 1, set quantity 1 and an empty note. With a price
        ' of 1000 these give a total of 1000 × 1 + 0 + 0 − 1 = 999, and 999 per unit.
        xmlAttr.Value = 1
        xmlElmPage.Attributes.Append(xmlAttr)
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPpostage")
        xmlAttr.Value = 0
        xmlElmPage.Attributes.Append(xmlAttr)
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPFee")
        xmlAttr.Value = 0
        xmlElmPage.Attributes.Append(xmlAttr)
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPPoint")
        xmlAttr.Value = 1
        xmlElmPage.Attributes.Append(xmlAttr)
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPSetQuantity")
        xmlAttr.Value = 1
        xmlElmPage.Attributes.Append(xmlAttr)
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPNote")
        xmlAttr.Value = ""
        xmlElmPage.Attributes.Append(xmlAttr)
        'HTML の　ID が QueryWord　と　Category 　と MinPriceの　Input　から取得する。
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPQueryWord")
        ' The search conditions are read from the hidden inputs of the first form on the search
        ' page. They are stored on the Page so that Replay can put them back later. When wbGCP
        ' does not show the search page, they are stored empty.
        xmlAttr.Value = If(SearchFormInput("txbQueryWordH")?.GetAttribute("value"), "")
        xmlElmPage.Attributes.Append(xmlAttr)
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPCategory")
        xmlAttr.Value = If(SearchFormInput("txbCategoryH")?.GetAttribute("value"), "")
        xmlElmPage.Attributes.Append(xmlAttr)
        xmlAttr = Me.m_xmlDocGoods.CreateAttribute("GCPMinPrice")
        xmlAttr.Value = If(SearchFormInput("txbMinPriceH")?.GetAttribute("value"), "")
        xmlElmPage.Attributes.Append(xmlAttr)

        'ターゲット商品(Product)要素を取得
        Dim xmlTargeElm As XmlElement = tvNodeTarget.Tag

        '==
        'XMLデータへの要素追加
        '==
        'すでに同URLのライン項目が入っているかどうかチェック　※Product　要素にある Page　要素はGCPurl属性を持つ
        strGCPurl = xmlElmPage.GetAttribute("GCPurl")
        ' Pages are matched by GCPurl, so a link whose URL the goods already has is refused. A
        ' link without a u parameter has an empty GCPurl and matches an earlier page that also
        ' lacks one.
        Dim bAlreadyRegister As Boolean = False
        For Each xmlElm As XmlElement In xmlTargeElm.ChildNodes

            If strGCPurl = xmlElm.GetAttribute("GCPurl") Then
                bAlreadyRegister = True
                Exit For
            End If

        Next

        'すでに入っていた場合
        If bAlreadyRegister = True Then
            MsgBox("登録済みです。", MsgBoxStyle.Critical, "エラー")
            Return Nothing
        End If

        'アペンド
        xmlTargeElm.AppendChild(xmlElmPage)

        ' Appended last, so the goods lists its pages in arrival order, the order the grid shows.
        Return xmlElmPage

    End Function

    ''' <summary>
    ''' The input with this id in the first form of the page in wbGCP, or Nothing when that page
    ''' has no such form or input (the browser has left the search page, or it did not load).
    ''' </summary>
    Private Function SearchFormInput(ByVal strId As String) As HtmlElement

        ' Document is Nothing before any page has loaded, and a page with no form has no inputs to
        ' read.
        If Me.wbGCP.Document Is Nothing OrElse Me.wbGCP.Document.Forms.Count = 0 Then
            Return Nothing
        End If
        Return Me.wbGCP.Document.Forms(0).All(strId)

    End Function
#End Region

    '-------------------------------------------------------------------------------
    '機能      :フォーカス喪失・取得（色を薄く）
    '
    '-------------------------------------------------------------------------------
    Private Sub tvGoods_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvGoods.LostFocus

        'NULL
        If Me.tvGoods.SelectedNode IsNot Nothing Then
            ' While the tree has no focus, the selected node keeps a silver background, so the
            ' goods whose pages the grid shows stays marked.
            Me.tvGoods.SelectedNode.BackColor = Color.Silver
            Me.tvGoods.SelectedNode.ForeColor = Me.tvGoods.ForeColor
        End If

    End Sub

    Private Sub tvGoods_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvGoods.GotFocus

        'NULL
        If Me.tvGoods.SelectedNode IsNot Nothing Then
            ' With focus back, the tree's own selection highlight takes over, so the node returns
            ' to the tree's background.
            Me.tvGoods.SelectedNode.BackColor = tvGoods.BackColor
            Me.tvGoods.SelectedNode.ForeColor = Me.tvGoods.ForeColor
        End If

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :関連付け対象ウィンドウから外れた場合（選択カーソルを消す）
    '
    '-------------------------------------------------------------------------------
    Private Sub tvGoods_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvGoods.DragLeave
        'ドロップターゲットのリセット
        If Me.m_tvNodeHighLight IsNot Nothing Then
            ' Leaving the tree during a drag restores the highlighted node's colour and forgets
            ' it, so the next DragOver starts clean.
            Me.m_tvNodeHighLight.BackColor = Me.m_colorPrevTvNodeHighLight
        End If
        Me.m_tvNodeHighLight = Nothing

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :項目選択イベント
    '
    '-------------------------------------------------------------------------------
    Private Sub tvGoods_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvGoods.AfterSelect

        'BindingSourceの生成
        Dim ds As DataSet = New DataSet
        ' A new DataSet and table are built on every selection. Grid edits reach the XML at once
        ' through dgvGoods_CellValueChanged, so dropping the previous table loses nothing.
        Dim dt As DataTable = New DataTable
        ds.Tables.Add(dt)

        'ノードのアイテムの属性によってデータグリッドビューをセットする
        If e.Node.Parent Is Nothing Then

            'ルート用のデータテーブル形式設定
            FormatDatatableRoot(dt)
            '指定ノードから配下のノードを集約してデータテーブルを作る
            LoadToDatatableRoot(dt)

        Else

            '商品テーブル用のデータテーブル形式設定
            FormatDatatableGoods(dt)
            '指定ノードから配下のノードを集約してデータテーブルを作る
            LoadToDatatableGoods(e.Node, dt)

        End If

        'データソースの指定
        Me.dgvGoods.DataSource = ds
        Me.dgvGoods.DataMember = dt.TableName
        ' Mono's DataGridView raises no RowsAdded for bound rows, so they are coloured here.
        For Each dgvRow As DataGridViewRow In Me.dgvGoods.Rows
            ' Where the grid does raise RowsAdded, the same cells are just coloured twice with the
            ' same colour.
            dgvGoods_RowsAdded(Me.dgvGoods, New DataGridViewRowsAddedEventArgs(dgvRow.Index, 1))
        Next

        Dim nColumnIndex As Integer

        '幅などの再設定...
        If e.Node.Parent Is Nothing Then

            ' Root view: the columns are sized and the whole grid is read-only, since its rows are
            ' a summary derived from the XML with nowhere to store edits.
            nColumnIndex = dgvIndex.ROOT_GOODS_NAME
            dgvGoods.Columns(nColumnIndex).Width = 250
            nColumnIndex = dgvIndex.ROOT_PAGE_NUM
            dgvGoods.Columns(nColumnIndex).Width = 80
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvGoods.AllowUserToDeleteRows = False
            dgvGoods.AllowUserToAddRows = False

            dgvGoods.ReadOnly = True

        Else
            '商品用の設定
            nColumnIndex = dgvIndex.GOODS_COMPAIR
            dgvGoods.Columns(nColumnIndex).Width = 40
            ' Goods view: the compare column exists in the table but stays hidden.
            dgvGoods.Columns(nColumnIndex).Visible = False

            nColumnIndex = dgvIndex.GOODS_PRICE
            dgvGoods.Columns(nColumnIndex).Width = 60
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            nColumnIndex = dgvIndex.GOODS_QUANTITY
            dgvGoods.Columns(nColumnIndex).Width = 50
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            nColumnIndex = dgvIndex.GOODS_POSTAGE
            dgvGoods.Columns(nColumnIndex).Width = 50
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            nColumnIndex = dgvIndex.GOODS_FEE
            dgvGoods.Columns(nColumnIndex).Width = 50
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            nColumnIndex = dgvIndex.GOODS_POINT
            dgvGoods.Columns(nColumnIndex).Width = 50
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            nColumnIndex = dgvIndex.GOODS_TOTAL_PRICE
            dgvGoods.Columns(nColumnIndex).Width = 60
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The total is derived in LoadToRowGoods and dgvGoods_CellValueChanged, so the user
            ' cannot edit it; the per-unit price below is set the same way.
            dgvGoods.Columns(nColumnIndex).ReadOnly = True

            nColumnIndex = dgvIndex.GOODS_INNER_QUANTITY
            dgvGoods.Columns(nColumnIndex).Width = 50
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            nColumnIndex = dgvIndex.GOODS_PER_PRICE
            dgvGoods.Columns(nColumnIndex).Width = 50
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgvGoods.Columns(nColumnIndex).ReadOnly = True

            nColumnIndex = dgvIndex.GOODS_CARD
            dgvGoods.Columns(nColumnIndex).Width = 50
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False

            nColumnIndex = dgvIndex.GOODS_NOTE
            dgvGoods.Columns(nColumnIndex).Width = 150
            dgvGoods.Columns(nColumnIndex).DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False

            nColumnIndex = dgvIndex.GOODS_SHOP_NAME
            dgvGoods.Columns(nColumnIndex).Width = 80
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            ' The shop name comes from the link and is not written back by
            ' dgvGoods_CellValueChanged, so it is read-only.
            dgvGoods.Columns(nColumnIndex).ReadOnly = True

            nColumnIndex = dgvIndex.GOODS_URL
            dgvGoods.Columns(nColumnIndex).Width = 100
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).ReadOnly = True
            ' The hidden URL column is the key that dgvGoods_CellValueChanged and
            ' dgvGoods_UserDeletingRow use to find a row's Page element, and the page that a
            ' row-header double-click opens.
            dgvGoods.Columns(nColumnIndex).Visible = False

            nColumnIndex = dgvIndex.GOODS_QUERY_WORD
            dgvGoods.Columns(nColumnIndex).Width = 100
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).ReadOnly = True
            ' Query word, category and minimum price stay hidden; dgvGoods_MouseUp and
            ' tsmiLvReplay_Click read them from the row.
            dgvGoods.Columns(nColumnIndex).Visible = False

            nColumnIndex = dgvIndex.GOODS_CATEGORY
            dgvGoods.Columns(nColumnIndex).Width = 100
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).ReadOnly = True
            dgvGoods.Columns(nColumnIndex).Visible = False

            nColumnIndex = dgvIndex.GOODS_MIN_PRICE
            dgvGoods.Columns(nColumnIndex).Width = 100
            dgvGoods.Columns(nColumnIndex).HeaderCell.Style.WrapMode = DataGridViewTriState.False
            dgvGoods.Columns(nColumnIndex).ReadOnly = True
            dgvGoods.Columns(nColumnIndex).Visible = False

            ' Deleting rows is allowed only in the goods view, where dgvGoods_KeyDown and
            ' dgvGoods_UserDeletingRow remove the matching Page from the XML.
            dgvGoods.AllowUserToDeleteRows = True
            dgvGoods.AllowUserToAddRows = False

            dgvGoods.ReadOnly = False

        End If



    End Sub

    '-------------------------------------------------------------------------------
    '機能      :データのロード(DataTable　商品ノード)　
    '
    '-------------------------------------------------------------------------------
    Private Sub LoadToDatatableGoods(ByVal tvNode As TreeNode, ByVal dt As DataTable)

        Dim xmlElmGoods As XmlElement
        'ノードのエレメントを内部タグから取得
        xmlElmGoods = tvNode.Tag

        ' One row per Page child, in document order, so the grid order follows the file.
        For Each xmlElm As XmlElement In xmlElmGoods.ChildNodes

            LoadToRowGoods(xmlElm, dt)

        Next

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :データのロード(DataTable　ルートノード)　
    '
    '-------------------------------------------------------------------------------
    Private Sub LoadToDatatableRoot(ByVal dt As DataTable)

        Dim dr As DataRow

        ' One row per Goods element: its name and how many child elements it has.
        For Each xmlElmGoods As XmlElement In m_xmlElmRoot.ChildNodes

            dr = dt.NewRow

            Dim strGoodsName As String = xmlElmGoods.GetAttribute("Name")
            dr("商品名") = strGoodsName

            ' ChildNodes.Count counts the Page children, so a goods with three pages shows 3.
            dr("ページ数") = xmlElmGoods.ChildNodes.Count

            '追加
            dt.Rows.Add(dr)

        Next

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :データのロード(DataRow:Page)　
    '
    '-------------------------------------------------------------------------------
    Private Sub LoadToRowGoods(ByVal xmlElm As XmlElement, ByVal dt As DataTable)

        Dim dr As DataRow

        ' Each Int64 cell converts the attribute text on assignment. The total is price × quantity
        ' + postage + fee − points, and the per-unit price is the total divided by the set
        ' quantity: price 1200, quantity 2, postage 500, fee 0 and points 100 give 2800, and 1400
        ' for a set of 2. The division can give a fraction, which the Int64 column does not keep.
        dr = dt.NewRow

        '単価
        dr("単価") = xmlElm.GetAttribute("GCPprice")
        '数量
        dr("数量") = xmlElm.GetAttribute("GCPQuantity")
        '送料
        dr("送料") = xmlElm.GetAttribute("GCPpostage")
        '代引料
        dr("代引料") = xmlElm.GetAttribute("GCPFee")
        'ﾎﾟｲﾝﾄ
        dr("ﾎﾟｲﾝﾄ") = xmlElm.GetAttribute("GCPPoint")
        '合計
        dr("合計") = dr("単価") * dr("数量") + dr("送料") + dr("代引料") - dr("ﾎﾟｲﾝﾄ")
        '内数
        dr("内数") = xmlElm.GetAttribute("GCPSetQuantity")
        '1個当
        dr("１個当") = dr("合計") / dr("内数")
        'カード比較
        Dim strGCPCardFlag As String
        strGCPCardFlag = xmlElm.GetAttribute("GCPCardFlag")
        ' Only "1" ticks the card column; "0", any other text and a missing attribute all leave it
        ' unticked.
        If strGCPCardFlag = "1" Then
            dr("カード") = True
        Else
            dr("カード") = False
        End If
        '備考
        dr("備考") = xmlElm.GetAttribute("GCPNote")
        'ショップ名
        dr("ショップ名") = xmlElm.GetAttribute("GCPShopName")
        'URL
        dr("URL") = xmlElm.GetAttribute("GCPurl")

        'ポイント
        dr("ﾎﾟｲﾝﾄ") = 0
        ' Points are set again here so a page without GCPPoint shows 0; LoadTreeGoods backfills
        ' the attribute for pages read from the file.
        If xmlElm.HasAttribute("GCPPoint") = True Then
            dr("ﾎﾟｲﾝﾄ") = xmlElm.GetAttribute("GCPPoint")
        End If
        ' Missing search conditions give empty cells; an empty Category keeps Replay disabled in
        ' dgvGoods_MouseUp.
        dr("QueryWord") = ""
        If xmlElm.HasAttribute("GCPQueryWord") = True Then
            dr("QueryWord") = xmlElm.GetAttribute("GCPQueryWord")
        End If
        dr("Category") = ""
        If xmlElm.HasAttribute("GCPCategory") = True Then
            dr("Category") = xmlElm.GetAttribute("GCPCategory")
        End If
        dr("MinPrice") = ""
        If xmlElm.HasAttribute("GCPMinPrice") = True Then
            dr("MinPrice") = xmlElm.GetAttribute("GCPMinPrice")
        End If

        '追加
        dt.Rows.Add(dr)

    End Sub

#Region "データグリッドビュー-編集イベント"
    '***************************************************************************
    '
    '***************************************************************************

    '-------------------------------------------------------------------------------
    '機能      :現在のセルに対して、現在クリックされたセル以外のすべての選択を解除する。
    '
    '-------------------------------------------------------------------------------
    Private Sub dgvGoods_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvGoods.CellMouseDown

        ' A right-click selects only the clicked row, so the context menu's Replay reads that row
        ' as SelectedRows(0). Header clicks have a row index of −1 and are left alone.
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            Me.dgvGoods.ClearSelection()
            Me.dgvGoods.Rows(e.RowIndex).Selected = True
        End If

    End Sub


    Private Sub dgvGoods_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvGoods.CellValidating

        ' The new-row placeholder is skipped; AllowUserToAddRows stays False, so every row is
        ' checked.
        If e.RowIndex <> dgvGoods.NewRowIndex Then
            ' Only cells the user has actually changed are validated. Reloaded values pass through
            ' unchecked. Mono never sets IsCurrentCellDirty and raises this event only when an edit
            ' is committed, so a cell in edit mode counts as changed.
            If Me.dgvGoods.IsCurrentCellDirty OrElse Me.dgvGoods.IsCurrentCellInEditMode Then

                ' The six editable number columns must hold numeric text; cancelling keeps the
                ' user in the cell and shows the row's error text until a valid value is entered.
                If e.ColumnIndex = dgvIndex.GOODS_PRICE OrElse e.ColumnIndex = dgvIndex.GOODS_QUANTITY OrElse e.ColumnIndex = dgvIndex.GOODS_POSTAGE OrElse e.ColumnIndex = dgvIndex.GOODS_FEE OrElse e.ColumnIndex = dgvIndex.GOODS_POINT OrElse e.ColumnIndex = dgvIndex.GOODS_INNER_QUANTITY Then

                    If Not IsNumeric(e.FormattedValue) Then
                        Me.dgvGoods.Rows(e.RowIndex).ErrorText = "数値を入力します。"
                        e.Cancel = True
                        Return
                    End If
                End If


                ' Quantity multiplies the price and the set quantity divides the total, so both
                ' must be at least 1; this keeps 0 out of the per-unit division.
                If e.ColumnIndex = dgvIndex.GOODS_QUANTITY OrElse e.ColumnIndex = dgvIndex.GOODS_INNER_QUANTITY Then
                    If e.FormattedValue <= 0 Then
                        Me.dgvGoods.Rows(e.RowIndex).ErrorText = "1以上の数値を入力します。"
                        e.Cancel = True
                        Return

                    End If
                End If
            End If
        End If

    End Sub

    Private Sub dgvGoods_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvGoods.CellValidated

        ' CellValidated follows only a validation that was not cancelled, so the row's error text
        ' is cleared once the value passes.
        Me.dgvGoods.Rows(e.RowIndex).ErrorText = Nothing

    End Sub

    Private Sub dgvGoods_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvGoods.DataError

        ' Mono's DataGridView parses the typed text before CellValidating, so a non-number ends
        ' here and gets the same row error text.
        Me.dgvGoods.Rows(e.RowIndex).ErrorText = "数値を入力します。"

    End Sub

    Private Sub dgvGoods_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvGoods.CellValueChanged

        ' The two derived columns are excluded because this handler writes them below and each
        ' write raises CellValueChanged again; without the test it would call itself over and
        ' over. After the edited value is stored in its Page attribute, total and per-unit price
        ' are recomputed from the row with DBNull counted as 0: price 980, quantity 3, postage
        ' 600, fee 300 and points 40 give 3800, and 950 for a set of 4.
        If (e.ColumnIndex <> dgvIndex.GOODS_TOTAL_PRICE) AndAlso (e.ColumnIndex <> dgvIndex.GOODS_PER_PRICE) Then

            ' The grid shows pages only while a goods node is selected, and the root view is
            ' read-only, so the selected node's Tag is a Goods element here.
            Dim xmlElmGoods As XmlElement = Me.tvGoods.SelectedNode.Tag
            ' The row's URL is the key for its Page, because AddGoodsElement refuses a URL that
            ' the goods already has.
            Dim strUrl As String = Me.dgvGoods(dgvIndex.GOODS_URL, e.RowIndex).Value

            Dim xmlElmPage As XmlElement
            '検索
            xmlElmPage = SearchXmlNode(xmlElmGoods, strUrl)

            'タグはあるもの
            Select Case e.ColumnIndex
                Case dgvIndex.GOODS_PRICE
                    ' The cell value is stored as its text; the other numeric columns below are
                    ' written the same way.
                    xmlElmPage.Attributes("GCPprice").Value = Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value

                Case dgvIndex.GOODS_QUANTITY
                    xmlElmPage.Attributes("GCPQuantity").Value = Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value

                Case dgvIndex.GOODS_POSTAGE
                    xmlElmPage.Attributes("GCPpostage").Value = Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value

                Case dgvIndex.GOODS_FEE
                    xmlElmPage.Attributes("GCPFee").Value = Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value

                Case dgvIndex.GOODS_POINT
                    xmlElmPage.Attributes("GCPPoint").Value = Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value

                Case dgvIndex.GOODS_INNER_QUANTITY
                    xmlElmPage.Attributes("GCPSetQuantity").Value = Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value

                Case dgvIndex.GOODS_CARD
                    ' Ticked is stored as "1" and unticked as "0", the values LoadToRowGoods
                    ' reads.
                    If Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value = True Then
                        xmlElmPage.Attributes("GCPCardFlag").Value = "1"
                    Else
                        xmlElmPage.Attributes("GCPCardFlag").Value = "0"
                    End If

                Case dgvIndex.GOODS_NOTE
                    ' An emptied note cell holds DBNull and is stored as an empty string.
                    If IsDBNull(Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value) Then
                        xmlElmPage.Attributes("GCPNote").Value = ""
                    Else
                        xmlElmPage.Attributes("GCPNote").Value = Me.dgvGoods(e.ColumnIndex, e.RowIndex).Value
                    End If
            End Select

            '合計
            Me.dgvGoods(dgvIndex.GOODS_TOTAL_PRICE, e.RowIndex).Value = IIf(IsDBNull(Me.dgvGoods(dgvIndex.GOODS_PRICE, e.RowIndex).Value), 0, Me.dgvGoods(dgvIndex.GOODS_PRICE, e.RowIndex).Value) _
                * IIf(IsDBNull(Me.dgvGoods(dgvIndex.GOODS_QUANTITY, e.RowIndex).Value), 0, Me.dgvGoods(dgvIndex.GOODS_QUANTITY, e.RowIndex).Value) _
                + IIf(IsDBNull(Me.dgvGoods(dgvIndex.GOODS_POSTAGE, e.RowIndex).Value), 0, Me.dgvGoods(dgvIndex.GOODS_POSTAGE, e.RowIndex).Value) _
                + IIf(IsDBNull(Me.dgvGoods(dgvIndex.GOODS_FEE, e.RowIndex).Value), 0, Me.dgvGoods(dgvIndex.GOODS_FEE, e.RowIndex).Value) _
                - IIf(IsDBNull(Me.dgvGoods(dgvIndex.GOODS_POINT, e.RowIndex).Value), 0, Me.dgvGoods(dgvIndex.GOODS_POINT, e.RowIndex).Value)

            '１個あたり値段
            Me.dgvGoods(dgvIndex.GOODS_PER_PRICE, e.RowIndex).Value = Me.dgvGoods(dgvIndex.GOODS_TOTAL_PRICE, e.RowIndex).Value / Me.dgvGoods(dgvIndex.GOODS_INNER_QUANTITY, e.RowIndex).Value

        End If

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :ターゲットURLのノードを検索
    '
    '-------------------------------------------------------------------------------
    Private Function SearchXmlNode(ByVal xmlElmParent As XmlElement, ByVal strUrl As String) As XmlElement

        ' Returns the first child whose GCPurl equals the URL, or Nothing when none does.
        For Each xmlElm As XmlElement In xmlElmParent.ChildNodes

            If strUrl = xmlElm.GetAttribute("GCPurl") Then
                Return xmlElm
            End If

        Next

        Return Nothing

    End Function

    '-------------------------------------------------------------------------------
    '機能      :商品ページ表示　ヘッダーダブルクリック
    '
    '-------------------------------------------------------------------------------
    Private Sub dgvGoods_RowHeaderMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvGoods.RowHeaderMouseDoubleClick

        'URL
        Dim strURL As String = Me.dgvGoods.Rows(e.RowIndex).Cells(dgvIndex.GOODS_URL).Value

        'http/https のページのみ開く
        Dim uriPage As Uri = Nothing
        ' Cell text that is not an absolute URI, or whose scheme is neither http nor https, such
        ' as a file path, is not handed to the launcher.
        If Not Uri.TryCreate(strURL, UriKind.Absolute, uriPage) OrElse (uriPage.Scheme <> Uri.UriSchemeHttp AndAlso uriPage.Scheme <> Uri.UriSchemeHttps) Then
            Return
        End If

        CommonFunctionCass.LaunchProgram(strURL, "")

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :商品ページ表示　ダブルクリック
    '
    '-------------------------------------------------------------------------------
    Private Sub dgvGoods_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvGoods.MouseDoubleClick

        ' Mono's DataGridView raises no RowHeaderMouseDoubleClick, so on Mono a double-click on a
        ' row header is handed on from here.
        Dim hti As DataGridView.HitTestInfo = Me.dgvGoods.HitTest(e.X, e.Y)
        ' Forwarding happens only on Mono: other runtimes raise RowHeaderMouseDoubleClick
        ' themselves, and forwarding there too would open the page twice.
        If hti.Type = DataGridViewHitTestType.RowHeader AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
            dgvGoods_RowHeaderMouseDoubleClick(Me.dgvGoods, New DataGridViewCellMouseEventArgs(-1, hti.RowIndex, e.X, e.Y, e))
        End If

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :行追加完了
    '
    '-------------------------------------------------------------------------------
    Private Sub dgvGoods_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvGoods.RowsAdded

        ' The root view has only two columns, so the goods column positions below would not exist
        ' there; its rows are left uncoloured.
        If Me.tvGoods.SelectedNode.Parent Is Nothing Then
            Return
        End If

        Dim nColumnIndex As Integer

        nColumnIndex = dgvIndex.GOODS_TOTAL_PRICE
        ' Pink marks the cells that tvGoods_AfterSelect makes read-only: total, per-unit price,
        ' shop name and URL.
        Me.dgvGoods.Rows(e.RowIndex).Cells(nColumnIndex).Style.BackColor = Color.Pink
        nColumnIndex = dgvIndex.GOODS_PER_PRICE
        Me.dgvGoods.Rows(e.RowIndex).Cells(nColumnIndex).Style.BackColor = Color.Pink
        nColumnIndex = dgvIndex.GOODS_SHOP_NAME
        Me.dgvGoods.Rows(e.RowIndex).Cells(nColumnIndex).Style.BackColor = Color.Pink
        nColumnIndex = dgvIndex.GOODS_URL
        Me.dgvGoods.Rows(e.RowIndex).Cells(nColumnIndex).Style.BackColor = Color.Pink

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :削除キー
    '
    '-------------------------------------------------------------------------------
    Private Sub dgvGoods_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvGoods.KeyDown

        ' Mono's DataGridView removes the selected rows on Delete without raising UserDeletingRow,
        ' so each row is put to dgvGoods_UserDeletingRow here first, and the grid's own deletion
        ' then finds no selection. The row leaves the bound table: Mono's Rows.Remove keeps it there.
        If e.KeyCode <> Keys.Delete OrElse Not Me.dgvGoods.AllowUserToDeleteRows Then
            Return
        End If

        ' Each selected row is confirmed on its own, so deleting two rows asks twice, and a row
        ' whose question is cancelled stays in both grid and XML.
        For Each dgvRow As DataGridViewRow In Me.dgvGoods.SelectedRows
            Dim eRow As New DataGridViewRowCancelEventArgs(dgvRow)
            dgvGoods_UserDeletingRow(Me.dgvGoods, eRow)
            If eRow.Cancel = False Then
                CType(dgvRow.DataBoundItem, DataRowView).Delete()
            End If
        Next
        Me.dgvGoods.ClearSelection()
        e.Handled = True

    End Sub
    '--------------------------------------------------------------------------------
    '機能      :削除処理
    '
    '-------------------------------------------------------------------------------
    Private Sub dgvGoods_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvGoods.UserDeletingRow

        ' Cancel keeps the row and its Page; the grid drops the row only when this handler lets it
        ' through.
        If MsgBox("削除してもよろしいですか", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "質問") = MsgBoxResult.Cancel Then
            e.Cancel = True
            Return
        End If

        Dim strKey As String

        Dim tp As TabPage
        Dim xmlElmGoods, xmlElmPage As XmlElement

        'Cancelがされていない場合、
        '削除対象の行に対する対象URL
        strKey = e.Row.Cells(dgvIndex.GOODS_URL).Value

        ' Browser tabs are matched by their Tag against the row's URL.
        For Each tp In Me.tbcBrowsers.TabPages

            If tp.Tag = strKey Then
                If MsgBox("削除しようとしているデータの内部ブラウザが開いています" + vbCrLf + "ブラウザを閉じますか？", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "質問") = MsgBoxResult.Ok Then
                    ' The loop ends right after a removal, so at most one tab is closed and the
                    ' collection is not enumerated after it has changed. If the user keeps a tab
                    ' open, the search goes on and may ask again for another tab with the same
                    ' URL.
                    Me.tbcBrowsers.TabPages.Remove(tp)
                    tp.Dispose()
                    Exit For
                End If

            End If
        Next tp


        'ターゲットノードのエレメントを内部タグから取得
        Dim tvNode As TreeNode
        ' The selected node is the goods shown in the grid; deleting is allowed only in the goods
        ' view, so it has a Goods element in its Tag.
        tvNode = Me.tvGoods.SelectedNode
        ' The Page is found by the row's URL and removed from that goods; the row itself leaves
        ' the grid after this handler returns or, for the Delete key, in dgvGoods_KeyDown.
        xmlElmGoods = tvNode.Tag

        'XML削除
        xmlElmPage = SearchXmlNode(xmlElmGoods, strKey)
        'URLに該当するXMLノードをRemove
        xmlElmGoods.RemoveChild(xmlElmPage)

    End Sub

#End Region

#Region "WEBブラウザ"
    '***************************************************************************
    '
    '***************************************************************************
    Private Sub wbGCP_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbGCP.Navigating

        ' The status text shows while the search browser loads; wbGCP_Navigated replaces it.
        Me.tsslMessage.Text = "処理中です...暫くお待ちください。"

    End Sub

    Private Sub wbGCP_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles wbGCP.Navigated

        Me.tsslMessage.Text = "完了"

    End Sub

#End Region

#Region "WEBブラウザのタブコントロール"
    '***************************************************************************
    '
    '***************************************************************************
    Private Sub tbcBrowsers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbcBrowsers.MouseDown

        ' Records whether this press was a right-click; tbcBrowsers_MouseUp shows the menu only
        ' then.
        If e.Button = MouseButtons.Right Then
            m_bIsMouseDownRight = True
        Else
            m_bIsMouseDownRight = False
        End If

    End Sub

    Private Sub tbcBrowsers_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbcBrowsers.MouseUp

        ' The flag is consumed here, so each right press opens at most one menu.
        If m_bIsMouseDownRight = False Then
            Return
        Else
            m_bIsMouseDownRight = False
        End If

        If e.Button = MouseButtons.Right Then

            ' The tab titled "検索" is the search page: it can be reloaded but not closed, while
            ' every other tab can be closed but not reloaded.
            If Me.tbcBrowsers.SelectedTab.Text = "検索" Then

                Me.tsmiBrowserDel.Enabled = False
                Me.tsmiBrowserDelAll.Enabled = False
                Me.tsmiBrowserReload.Enabled = True
            Else
                Me.tsmiBrowserDel.Enabled = True
                Me.tsmiBrowserDelAll.Enabled = True
                Me.tsmiBrowserReload.Enabled = False
            End If
            'メニュー表示
            Me.cmsBrowser.Show(Me.tbcBrowsers, New Point(e.X, e.Y))
        End If

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :ブラウザメニュー「閉じる」
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiBrowserDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBrowserDel.Click

        ' A closed tab is disposed with its browser.
        Dim tp As TabPage = Me.tbcBrowsers.SelectedTab
        ' The close item is disabled on the search tab, so this removes one of the other tabs and
        ' disposes it.
        Me.tbcBrowsers.TabPages.RemoveAt(Me.tbcBrowsers.SelectedIndex)
        tp.Dispose()

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :ブラウザメニュー「全てを閉じる」
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiBrowserDelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBrowserDelAll.Click

        ' Count is read once at the start, so the loop runs Count − 1 times and always removes
        ' index 1. Every tab after the first is closed. For example, with 4 tabs, index 1 is
        ' removed 3 times and only the search tab remains.
        ' Each closed tab is disposed with its browser.
        For n As Integer = 1 To Me.tbcBrowsers.TabPages.Count - 1
            Dim tp As TabPage = Me.tbcBrowsers.TabPages(1)
            Me.tbcBrowsers.TabPages.RemoveAt(1)
            tp.Dispose()
        Next

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :ブラウザメニュー「再表示」
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiBrowserReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBrowserReload.Click

        ' Reload returns the search browser to its start address rather than refreshing the
        ' current page.
        wbGCP.Navigate(AppConstClass.GCP_URL)

    End Sub
#End Region

#Region "リスト一覧マウスアップ(DataGridView)"
    '***************************************************************************
    '
    '***************************************************************************
    Private Sub dgvGoods_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvGoods.MouseDown

        ' Same right-press flag as the other MouseDown handlers, consumed by dgvGoods_MouseUp.
        If e.Button = MouseButtons.Right Then
            m_bIsMouseDownRight = True
        Else
            m_bIsMouseDownRight = False
        End If

    End Sub

    '-------------------------------------------------------------------------------
    '機能      : リスト一覧マウスアップ
    '
    '-------------------------------------------------------------------------------
    Private Sub dgvGoods_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgvGoods.MouseUp

        '右クリックマウスダウンからの起動ではない場合、処理せず。
        If m_bIsMouseDownRight = False Then
            Return
        Else
            m_bIsMouseDownRight = False
        End If

        ' No menu in the root view, so every item of cmsLv acts on a goods whose Tag holds its
        ' Goods element.
        If Me.tvGoods.SelectedNode.Parent Is Nothing Then
            Return
        End If

        If Me.dgvGoods.SelectedRows.Count = 0 Then
            Me.tsmiLvReplay.Enabled = False
        Else
            Dim dgvRow As DataGridViewRow = Me.dgvGoods.SelectedRows(0)
            Dim nColumnIndex As Integer

            nColumnIndex = dgvIndex.GOODS_CATEGORY
            ' Replay needs a stored category. Pages added while no search page was open have an
            ' empty one and cannot be replayed; pages that LoadTreeGoods backfilled have "0" and
            ' can.
            If dgvRow.Cells(nColumnIndex).Value = "" Then
                Me.tsmiLvReplay.Enabled = False
            Else
                Me.tsmiLvReplay.Enabled = True
            End If
        End If
        Me.cmsLv.Show(Me.dgvGoods, New Point(e.X, e.Y))

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :Th一覧　貼り付け
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiLvPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiLvPaste.Click

        Dim tvNodeTarget As TreeNode = Me.tvGoods.SelectedNode
        ' Clipboard text goes through the same parsing as a drop; text that is not a notice link
        ' makes AddGoodsElement return Nothing and nothing is added.
        Dim strGoodsLink As String = System.Windows.Forms.Clipboard.GetText()
        Dim xmlElmGoods As XmlElement = AddGoodsElement(tvNodeTarget, strGoodsLink)

        'データがセットできないなどの場合は追加処理を行わない
        If xmlElmGoods Is Nothing Then
            Return
        End If

        '選択行を追加
        Dim dt As DataTable
        dt = CType(Me.dgvGoods.DataSource, DataSet).Tables(0)
        Me.LoadToRowGoods(xmlElmGoods, dt)
        ' Coloured here as well: Mono's grid raises no RowsAdded for a bound row.
        dgvGoods_RowsAdded(Me.dgvGoods, New DataGridViewRowsAddedEventArgs(Me.dgvGoods.Rows.Count - 1, 1))

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :Th一覧　リプレイ
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiLvReplay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiLvReplay.Click

        ' The menu enables Replay only with a selected row, which dgvGoods_CellMouseDown makes the
        ' right-clicked one.
        Dim dgvRow As DataGridViewRow = Me.dgvGoods.SelectedRows(0)
        '0:QueryWord,1:CategoryIndex,2:MinPrice
        Dim nColumnIndex As Integer

        nColumnIndex = dgvIndex.GOODS_QUERY_WORD
        ' Values go into the visible inputs. The category is applied as the selectedIndex of the
        ' drop-down. A page without these inputs gets nothing.
        SearchFormInput("txbQueryWord")?.SetAttribute("value", dgvRow.Cells(nColumnIndex).Value)

        nColumnIndex = dgvIndex.GOODS_CATEGORY
        SearchFormInput("dlMainCategory")?.SetAttribute("selectedIndex", dgvRow.Cells(nColumnIndex).Value)

        nColumnIndex = dgvIndex.GOODS_MIN_PRICE
        SearchFormInput("txbMinPrice")?.SetAttribute("value", dgvRow.Cells(nColumnIndex).Value)

    End Sub

#End Region

#Region "ツリー マウスアップ (TreeView)"
    '***************************************************************************
    '
    '***************************************************************************
    Private Sub tvGoods_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvGoods.MouseDown

        ' Right-press flag for tvGoods_MouseUp, shared with the other controls.
        If e.Button = MouseButtons.Right Then
            m_bIsMouseDownRight = True
        Else
            m_bIsMouseDownRight = False
        End If

    End Sub

    '-------------------------------------------------------------------------------
    '機能      : ツリー マウスアップ
    '
    '-------------------------------------------------------------------------------
    Private Sub tvGoods_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvGoods.MouseUp

        '右クリックマウスダウンからの起動ではない場合、処理せず。
        If m_bIsMouseDownRight = False Then
            Return
        Else
            m_bIsMouseDownRight = False
        End If

        '対象フォーカスのノードを取得
        Me.m_tvNodeFocus = Me.tvGoods.GetNodeAt(e.X, e.Y)

        '取得できない場合はメニュー表示せず
        If Me.m_tvNodeFocus Is Nothing Then
            ' No node under the pointer means no menu, and m_tvNodeFocus is then Nothing.
            Return
        Else
            ' On the root only Add is offered; on a goods node Delete, Copy text and Properties
            ' are, since they need the node's Goods element.
            If Me.m_tvNodeFocus.Parent Is Nothing Then
                Me.tsmiTreeAdd.Enabled = True
                Me.tsmiTreeDel.Enabled = False
                Me.tsmiTreeTextCopy.Enabled = False
                Me.tsmiTreeProperty.Enabled = False

            Else

                Me.tsmiTreeAdd.Enabled = False
                Me.tsmiTreeDel.Enabled = True
                Me.tsmiTreeTextCopy.Enabled = True
                Me.tsmiTreeProperty.Enabled = True

            End If
            ' The node stays Aqua while the menu is open; cmsTree_Closed restores the tree's
            ' colours.
            Me.m_tvNodeFocus.BackColor = Color.Aqua
            Me.m_tvNodeFocus.ForeColor = Me.tvGoods.ForeColor

            'メニュー表示
            Me.cmsTree.Show(Me.tvGoods, New Point(e.X, e.Y))

        End If
    End Sub

    '-------------------------------------------------------------------------------
    '機能      : ツリー閉じた後
    '
    '-------------------------------------------------------------------------------
    Private Sub cmsTree_Closed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs) Handles cmsTree.Closed

        ' Restores the colours set in tvGoods_MouseUp when the tree menu closes.
        Me.m_tvNodeFocus.BackColor = Me.tvGoods.BackColor
        Me.m_tvNodeFocus.ForeColor = Me.tvGoods.ForeColor

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :新規商品登録(TreeView)　
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiTreeAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiTreeAdd.Click

        ' New goods always go under the root. Selecting the node rebuilds the grid as an empty
        ' page list, and BeginEdit lets the user name it, with tvGoods_AfterLabelEdit storing the
        ' name.
        Dim tvNodeNewGoods As TreeNode = AddNewGoods(tvGoods.Nodes(0))
        tvGoods.SelectedNode = tvNodeNewGoods

        '追加したあと編集開始
        tvNodeNewGoods.BeginEdit()

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :削除（ツリー）
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiTreeDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiTreeDel.Click

        ' Cancel leaves both the goods and its pages untouched.
        If MsgBox("商品を削除すると、その商品に割りついている情報が全て失われます。" + vbCrLf + "よろしいですか？", MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "質問") = MsgBoxResult.Cancel Then
            Return
        End If
        'XMLから削除
        Dim xmlElmGoods As XmlElement = Me.m_tvNodeFocus.Tag
        ' The element is removed from the XML root and the node from the tree, so the two stay in
        ' step; the pages inside go with the element.
        Me.m_xmlElmRoot.RemoveChild(xmlElmGoods)

        'ツリーから削除
        ' Removed from its own parent: Mono's tvGoods.Nodes.Remove ignores a node below the top level.
        Me.m_tvNodeFocus.Remove()
        Me.m_tvNodeFocus = Nothing

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :テキストコピー
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiTreeTextCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTreeTextCopy.Click

        ' Copies the label of the right-clicked node, which LoadTreeGoods and
        ' tvGoods_AfterLabelEdit keep equal to its Name attribute.
        Clipboard.SetText(Me.m_tvNodeFocus.Text)

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :プロパティ
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiTreeProperty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiTreeProperty.Click

        ' The dialog is filled from the right-clicked goods' attributes and written back only on
        ' OK; Cancel leaves the XML and the icon as they were.
        Dim frmProp As New frmProperty

        Dim xmlElmGoods As XmlElement = Me.m_tvNodeFocus.Tag
        frmProp.txbGoodsName.Text = xmlElmGoods.GetAttribute("Name")
        Dim strWarning As String = xmlElmGoods.GetAttribute("UseWarning")
        If strWarning = "True" Then
            frmProp.ckbxUseWarnig.Checked = True
            frmProp.dtpFrom.Value = CDate(xmlElmGoods.GetAttribute("FromDate"))
        Else
            frmProp.ckbxUseWarnig.Checked = False
            ' With the warning off the date shows today, so pressing OK stores today as FromDate.
            frmProp.dtpFrom.Value = Today
        End If
        ' DaySpan is shown and stored as raw text; readers turn it into days with Val.
        frmProp.rtxbDaySpan.Text = xmlElmGoods.GetAttribute("DaySpan")
        frmProp.txbMemo.Text = xmlElmGoods.GetAttribute("Memo")

        Dim dr As DialogResult
        dr = frmProp.ShowDialog(Me)
        If dr = Windows.Forms.DialogResult.OK Then

            Dim xmlAttr As XmlAttribute
            '「購入期限が来た商品があります。」警告フラグ
            xmlAttr = xmlElmGoods.Attributes("UseWarning")
            If frmProp.ckbxUseWarnig.Checked = True Then
                xmlAttr.Value = "True"
            Else
                xmlAttr.Value = "False"
            End If
            '警告開始日
            xmlAttr = xmlElmGoods.Attributes("FromDate")
            xmlAttr.Value = Format(frmProp.dtpFrom.Value, "yyyy/MM/dd")
            '警告開始からの日数
            xmlAttr = xmlElmGoods.Attributes("DaySpan")
            xmlAttr.Value = frmProp.rtxbDaySpan.Text
            'メモ
            xmlAttr = xmlElmGoods.Attributes("Memo")
            xmlAttr.Value = frmProp.txbMemo.Text

            '商品の期限が来た場合、色設定を行う。
            If frmProp.ckbxUseWarnig.Checked = True Then
                Dim dtFromDay As DateTime = frmProp.dtpFrom.Value
                ' Only this node's icon is recalculated. The overall expiry flag is left as it is.
                ' A FromDate 40 days ago with a DaySpan of 30 shows the red folder. An empty day
                ' span counts as 0, as LoadTreeGoods reads it.
                Dim timeDaySpan As New TimeSpan(CInt(Val(frmProp.rtxbDaySpan.Text)), 0, 0, 0)
                If dtFromDay.Add(timeDaySpan) <= Today Then
                    Me.m_tvNodeFocus.ImageIndex = 2
                    Me.m_tvNodeFocus.SelectedImageIndex = 3
                Else
                    ' Not expired, so the node goes back to the normal image pair 0 and 1.
                    Me.m_tvNodeFocus.ImageIndex = 0
                    Me.m_tvNodeFocus.SelectedImageIndex = 1
                End If
            Else
                Me.m_tvNodeFocus.ImageIndex = 0
                Me.m_tvNodeFocus.SelectedImageIndex = 1
            End If
        End If

        ' The dialog is disposed after its values have been read.
        frmProp.Dispose()

    End Sub


#End Region

#Region "メニューバー"
    '***************************************************************************
    '
    '***************************************************************************

    '-------------------------------------------------------------------------------
    '機能      :バックアップフォルダをオープン　　メニュー
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiFileBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiFileBackup.Click

        Dim strAppPath As String = CommonFunctionCass.GetAppPath(AppConstClass.APP_NAME)
        ' "/e," opens Explorer on the folder that holds DrareRix.xml and Spoofing.png.
        CommonFunctionCass.LaunchProgram("explorer.exe", "/e, " & strAppPath)

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :フォームを閉じる　メニュー
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiFormClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiMainFormClose.Click

        'フォームを閉じる。
        Me.Close()

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :電卓起動メニュー
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiMainCalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiMainCalc.Click

        Dim strSystemPath As String
        Dim strCalcPath As String

        ' calc.exe is looked up in the system folder, not on the search path.
        ' Where there is no system folder (Mono), the bare name is looked up on the search path.
        strSystemPath = Environment.GetFolderPath(Environment.SpecialFolder.System)
        strCalcPath = IO.Path.Combine(strSystemPath, "calc.exe")
        CommonFunctionCass.LaunchProgram(strCalcPath, "")

    End Sub
    '-------------------------------------------------------------------------------
    '機能      :About　ヘルプ
    '
    '-------------------------------------------------------------------------------
    Private Sub tsmiMainAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiMainAbout.Click

        Dim frmAbout As New frmAboutBox

        ' The About box is modal and disposed once closed.
        frmAbout.ShowDialog(Me)
        frmAbout.Dispose()

    End Sub

#End Region

#Region "Facebookページランチャー"
    '***************************************************************************
    '
    '***************************************************************************
    '-------------------------------------------------------------------------------
    '機能      :カメラキャプチャ開始ボタン
    '
    '-------------------------------------------------------------------------------
    Private Sub btnCaptrue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCaptrue.Click

        '自分自身を消す
        Me.Visible = False

        'カメラフォーム
        Dim frm As New frmCamera
        ' The main window is hidden while the camera dialog is open and shown again whatever its
        ' result.
        If frm.ShowDialog() = DialogResult.OK Then

            '画像をピクチャボックスにセット
            Me.pbxPerson.Image = frm.g_bmp

            ' Only on OK is the captured image shown and saved; the result of SaveImage is not
            ' checked here.
            SaveImage()

        End If
        frm.Dispose()

        '自分自身を戻す
        Me.Visible = True

    End Sub
    ' 本人キャプチャ画像「Spoofing.png」ファイルを作成する
    Public Function SaveImage() As Boolean

        ' Writes the picture box image to Spoofing.png in the application folder and copies that
        ' folder's path to the clipboard; returns False when the save fails.
        Dim strAppPath As String
        Dim strPersonFile As String

        'アプリケーションパス
        strAppPath = CommonFunctionCass.GetAppPath(AppConstClass.APP_NAME)
        'Spoofing.png（本人キャプチャ）
        strPersonFile = strAppPath & "\" & "Spoofing.png"
        '既存のファイルが有る場合削除
        If System.IO.File.Exists(strPersonFile) = True Then
            ' The old file is deleted before the save, so a failed save leaves no file behind.
            System.IO.File.Delete(strPersonFile)
        End If

        ' A copy of the image is saved, so the file is written from a bitmap this method owns and
        ' disposes.
        Try
            'Bitmap生成
            Using bitmap As New Bitmap(pbxPerson.Image)
                '画像ファイル保存（Png）（本人キャプチャ保存）
                ' Saved through a stream, which reads the backslash path as other file access does
                ' (MONO_IOMAP); Mono's Bitmap.Save to a file name does not.
                Using fs As New System.IO.FileStream(strPersonFile, System.IO.FileMode.Create)
                    bitmap.Save(fs, System.Drawing.Imaging.ImageFormat.Png)
                End Using
            End Using
        Catch ex As Exception
            ' A failed save copies no path and returns False.
            Return False
        End Try

        ' クリップボードに画像格納フォルダのパス設定        
        Clipboard.SetText(strAppPath)

        ' The folder path reaches the clipboard only after a successful save.
        Return True

    End Function


    '-------------------------------------------------------------------------------
    '機能      :ブラウザランチボタン
    '
    '-------------------------------------------------------------------------------
    Private Sub btnBrwsLaunch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrwsLaunch.Click

        Dim strLaunch As String = ""
        ' Select Case True takes the first checked button in this order; with none checked the
        ' address stays empty and nothing opens.
        Select Case True
            Case rbtnImageSearch.Checked
                strLaunch = "http://images.google.co.jp/"
            Case rbtnSpoofinginfo.Checked
                strLaunch = "http://www.social-page.example/infopage"
            Case rbtnFBKH.Checked
                strLaunch = "http://www.social-page.example/knowhow"
            Case rbtnFBKB.Checked
                strLaunch = "http://www.pricecheck.example/fbkb.aspx"
        End Select

        If strLaunch = "" Then
            Return
        End If

        'シフト押しているか
        If m_bShift Then
            ' With Shift held, the address opens through the launcher instead of the inner
            ' browser, and the flag is reset so the next click uses the inner browser unless Shift
            ' is pressed again.
            CommonFunctionCass.LaunchProgram(strLaunch, "")
            m_bShift = False
            Return
        End If

        '通常の起動はブラウザで表示
        Me.wbFacebook.Navigate(strLaunch)

    End Sub

    Private Sub tbcBrowsers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbcBrowsers.KeyDown

        ' m_bShift is set only by key events of tbcBrowsers, so Shift counts only if it went down
        ' while that control had focus.
        If e.KeyCode = Keys.ShiftKey Then
            m_bShift = True
        End If

    End Sub

    Private Sub tbcBrowsers_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbcBrowsers.KeyUp

        ' Releasing any key clears the flag.
        m_bShift = False

    End Sub


    Private Sub wbFacebook_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbFacebook.Navigating

        ' Same status text as for the search browser, replaced when navigation ends.
        Me.tsslMessage.Text = "処理中です...暫くお待ちください。"

    End Sub

    Private Sub wbFacebook_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles wbFacebook.Navigated

        Me.tsslMessage.Text = "完了"

    End Sub
#End Region

    '-------------------------------------------------------------------------------
    '機能      :サイト起動
    '
    '-------------------------------------------------------------------------------
    Private Sub llblValnoTor_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llblValnoTor.LinkClicked
        ' Opens the fixed site through the launcher.
        CommonFunctionCass.LaunchProgram("http://www.pricecheck.example/SoftLab.aspx", "")
    End Sub

    '-------------------------------------------------------------------------------
    '機能      :プログラムランチャー
    '
    '-------------------------------------------------------------------------------
    Public Shared Sub LaunchProgram(ByVal strProgramPath As String, ByVal strArguments As String)
        ' Starts a program or opens an address; a start failure shows its message in a box instead
        ' of propagating, so callers carry on.
        Dim processinfo As New System.Diagnostics.ProcessStartInfo()
        processinfo.FileName = strProgramPath
        processinfo.Arguments = strArguments

        Try
            System.Diagnostics.Process.Start(processinfo)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "プログラム実行エラー")
        End Try

    End Sub
End Class
