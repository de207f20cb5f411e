<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDrareRix
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDrareRix))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsmiMainFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMainFormClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMainTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMainCalc = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMainHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiMainAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.wbGCP = New System.Windows.Forms.WebBrowser()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tbcBrowsers = New System.Windows.Forms.TabControl()
        Me.tpQuery = New System.Windows.Forms.TabPage()
        Me.tpFacebook = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.llblValnoTor = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbtnFBKH = New System.Windows.Forms.RadioButton()
        Me.rbtnFBKB = New System.Windows.Forms.RadioButton()
        Me.rbtnImageSearch = New System.Windows.Forms.RadioButton()
        Me.rbtnSpoofinginfo = New System.Windows.Forms.RadioButton()
        Me.btnBrwsLaunch = New System.Windows.Forms.Button()
        Me.wbFacebook = New System.Windows.Forms.WebBrowser()
        Me.pbxPerson = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnCaptrue = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.tvGoods = New System.Windows.Forms.TreeView()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.dgvGoods = New System.Windows.Forms.DataGridView()
        Me.cmsBrowser = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiBrowserReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBrowserDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiBrowserDelAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiTreeAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTreeDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTreeTextCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiTreeProperty = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmsLv = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiLvPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiLvReplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiFileBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tbcBrowsers.SuspendLayout()
        Me.tpQuery.SuspendLayout()
        Me.tpFacebook.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.pbxPerson, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.dgvGoods, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsBrowser.SuspendLayout()
        Me.cmsTree.SuspendLayout()
        Me.cmsLv.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiMainFile, Me.tsmiMainTool, Me.tsmiMainHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(934, 26)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'tsmiMainFile
        '
        Me.tsmiMainFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFileBackup, Me.tsmiMainFormClose})
        Me.tsmiMainFile.Name = "tsmiMainFile"
        Me.tsmiMainFile.Size = New System.Drawing.Size(68, 22)
        Me.tsmiMainFile.Text = "ファイル"
        '
        'tsmiMainFormClose
        '
        Me.tsmiMainFormClose.Name = "tsmiMainFormClose"
        Me.tsmiMainFormClose.Size = New System.Drawing.Size(152, 22)
        Me.tsmiMainFormClose.Text = "終了"
        '
        'tsmiMainTool
        '
        Me.tsmiMainTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiMainCalc})
        Me.tsmiMainTool.Name = "tsmiMainTool"
        Me.tsmiMainTool.Size = New System.Drawing.Size(56, 22)
        Me.tsmiMainTool.Text = "ツール"
        '
        'tsmiMainCalc
        '
        Me.tsmiMainCalc.Name = "tsmiMainCalc"
        Me.tsmiMainCalc.Size = New System.Drawing.Size(100, 22)
        Me.tsmiMainCalc.Text = "電卓"
        '
        'tsmiMainHelp
        '
        Me.tsmiMainHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiMainAbout})
        Me.tsmiMainHelp.Name = "tsmiMainHelp"
        Me.tsmiMainHelp.Size = New System.Drawing.Size(56, 22)
        Me.tsmiMainHelp.Text = "ヘルプ"
        '
        'tsmiMainAbout
        '
        Me.tsmiMainAbout.Name = "tsmiMainAbout"
        Me.tsmiMainAbout.Size = New System.Drawing.Size(110, 22)
        Me.tsmiMainAbout.Text = "About"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 690)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(934, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslMessage
        '
        Me.tsslMessage.Name = "tsslMessage"
        Me.tsslMessage.Size = New System.Drawing.Size(0, 17)
        '
        'wbGCP
        '
        Me.wbGCP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbGCP.Location = New System.Drawing.Point(3, 3)
        Me.wbGCP.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbGCP.Name = "wbGCP"
        Me.wbGCP.Size = New System.Drawing.Size(920, 488)
        Me.wbGCP.TabIndex = 2
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 26)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tbcBrowsers)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(934, 664)
        Me.SplitContainer1.SplitterDistance = 520
        Me.SplitContainer1.TabIndex = 4
        '
        'tbcBrowsers
        '
        Me.tbcBrowsers.Controls.Add(Me.tpQuery)
        Me.tbcBrowsers.Controls.Add(Me.tpFacebook)
        Me.tbcBrowsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcBrowsers.Location = New System.Drawing.Point(0, 0)
        Me.tbcBrowsers.Name = "tbcBrowsers"
        Me.tbcBrowsers.SelectedIndex = 0
        Me.tbcBrowsers.Size = New System.Drawing.Size(934, 520)
        Me.tbcBrowsers.TabIndex = 3
        '
        'tpQuery
        '
        Me.tpQuery.Controls.Add(Me.wbGCP)
        Me.tpQuery.Location = New System.Drawing.Point(4, 22)
        Me.tpQuery.Name = "tpQuery"
        Me.tpQuery.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQuery.Size = New System.Drawing.Size(926, 494)
        Me.tpQuery.TabIndex = 0
        Me.tpQuery.Text = "検索"
        Me.tpQuery.UseVisualStyleBackColor = True
        '
        'tpFacebook
        '
        Me.tpFacebook.Controls.Add(Me.Label1)
        Me.tpFacebook.Controls.Add(Me.llblValnoTor)
        Me.tpFacebook.Controls.Add(Me.GroupBox1)
        Me.tpFacebook.Controls.Add(Me.btnBrwsLaunch)
        Me.tpFacebook.Controls.Add(Me.wbFacebook)
        Me.tpFacebook.Controls.Add(Me.pbxPerson)
        Me.tpFacebook.Controls.Add(Me.PictureBox1)
        Me.tpFacebook.Controls.Add(Me.btnCaptrue)
        Me.tpFacebook.Location = New System.Drawing.Point(4, 22)
        Me.tpFacebook.Name = "tpFacebook"
        Me.tpFacebook.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFacebook.Size = New System.Drawing.Size(926, 494)
        Me.tpFacebook.TabIndex = 1
        Me.tpFacebook.Text = "facebook"
        Me.tpFacebook.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 413)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 12)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "ヘルプはこちら"
        '
        'llblValnoTor
        '
        Me.llblValnoTor.AutoSize = True
        Me.llblValnoTor.Location = New System.Drawing.Point(83, 413)
        Me.llblValnoTor.Name = "llblValnoTor"
        Me.llblValnoTor.Size = New System.Drawing.Size(67, 12)
        Me.llblValnoTor.TabIndex = 7
        Me.llblValnoTor.TabStop = True
        Me.llblValnoTor.Text = "ValnoTor"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbtnFBKH)
        Me.GroupBox1.Controls.Add(Me.rbtnFBKB)
        Me.GroupBox1.Controls.Add(Me.rbtnImageSearch)
        Me.GroupBox1.Controls.Add(Me.rbtnSpoofinginfo)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 236)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(162, 117)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "表示ページ"
        '
        'rbtnFBKH
        '
        Me.rbtnFBKH.AutoSize = True
        Me.rbtnFBKH.Location = New System.Drawing.Point(7, 64)
        Me.rbtnFBKH.Name = "rbtnFBKH"
        Me.rbtnFBKH.Size = New System.Drawing.Size(120, 16)
        Me.rbtnFBKH.TabIndex = 3
        Me.rbtnFBKH.TabStop = True
        Me.rbtnFBKH.Text = "Facebookノウハウ集"
        Me.rbtnFBKH.UseVisualStyleBackColor = True
        '
        'rbtnFBKB
        '
        Me.rbtnFBKB.AutoSize = True
        Me.rbtnFBKB.Location = New System.Drawing.Point(7, 86)
        Me.rbtnFBKB.Name = "rbtnFBKB"
        Me.rbtnFBKB.Size = New System.Drawing.Size(124, 16)
        Me.rbtnFBKB.TabIndex = 2
        Me.rbtnFBKB.TabStop = True
        Me.rbtnFBKB.Text = "FacebookノウハウDB"
        Me.rbtnFBKB.UseVisualStyleBackColor = True
        '
        'rbtnImageSearch
        '
        Me.rbtnImageSearch.AutoSize = True
        Me.rbtnImageSearch.Location = New System.Drawing.Point(7, 18)
        Me.rbtnImageSearch.Name = "rbtnImageSearch"
        Me.rbtnImageSearch.Size = New System.Drawing.Size(104, 16)
        Me.rbtnImageSearch.TabIndex = 1
        Me.rbtnImageSearch.TabStop = True
        Me.rbtnImageSearch.Text = "google画像検索"
        Me.rbtnImageSearch.UseVisualStyleBackColor = True
        '
        'rbtnSpoofinginfo
        '
        Me.rbtnSpoofinginfo.AutoSize = True
        Me.rbtnSpoofinginfo.Location = New System.Drawing.Point(7, 42)
        Me.rbtnSpoofinginfo.Name = "rbtnSpoofinginfo"
        Me.rbtnSpoofinginfo.Size = New System.Drawing.Size(139, 16)
        Me.rbtnSpoofinginfo.TabIndex = 0
        Me.rbtnSpoofinginfo.TabStop = True
        Me.rbtnSpoofinginfo.Text = "偽アカウント写真情報館"
        Me.rbtnSpoofinginfo.UseVisualStyleBackColor = True
        '
        'btnBrwsLaunch
        '
        Me.btnBrwsLaunch.Location = New System.Drawing.Point(46, 359)
        Me.btnBrwsLaunch.Name = "btnBrwsLaunch"
        Me.btnBrwsLaunch.Size = New System.Drawing.Size(89, 23)
        Me.btnBrwsLaunch.TabIndex = 5
        Me.btnBrwsLaunch.Text = "表示"
        Me.ToolTip1.SetToolTip(Me.btnBrwsLaunch, "Shiftキーを押してクリックすると外部起動")
        Me.btnBrwsLaunch.UseVisualStyleBackColor = True
        '
        'wbFacebook
        '
        Me.wbFacebook.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.wbFacebook.Location = New System.Drawing.Point(176, 7)
        Me.wbFacebook.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbFacebook.Name = "wbFacebook"
        Me.wbFacebook.Size = New System.Drawing.Size(744, 481)
        Me.wbFacebook.TabIndex = 4
        '
        'pbxPerson
        '
        Me.pbxPerson.Location = New System.Drawing.Point(9, 7)
        Me.pbxPerson.Name = "pbxPerson"
        Me.pbxPerson.Size = New System.Drawing.Size(160, 160)
        Me.pbxPerson.TabIndex = 1
        Me.pbxPerson.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PictureBox1.Location = New System.Drawing.Point(8, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(162, 162)
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = False
        '
        'btnCaptrue
        '
        Me.btnCaptrue.Location = New System.Drawing.Point(46, 183)
        Me.btnCaptrue.Name = "btnCaptrue"
        Me.btnCaptrue.Size = New System.Drawing.Size(89, 23)
        Me.btnCaptrue.TabIndex = 2
        Me.btnCaptrue.Text = "キャプチャ開始"
        Me.btnCaptrue.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.tvGoods)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgvGoods)
        Me.SplitContainer2.Size = New System.Drawing.Size(934, 140)
        Me.SplitContainer2.SplitterDistance = 310
        Me.SplitContainer2.TabIndex = 0
        '
        'tvGoods
        '
        Me.tvGoods.AllowDrop = True
        Me.tvGoods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvGoods.ImageIndex = 0
        Me.tvGoods.ImageList = Me.TreeNodeImageList
        Me.tvGoods.LabelEdit = True
        Me.tvGoods.Location = New System.Drawing.Point(0, 0)
        Me.tvGoods.Name = "tvGoods"
        Me.tvGoods.SelectedImageIndex = 1
        Me.tvGoods.ShowLines = False
        Me.tvGoods.Size = New System.Drawing.Size(310, 140)
        Me.tvGoods.TabIndex = 1
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(1, "OpenFolder")
        Me.TreeNodeImageList.Images.SetKeyName(2, "CloseFolderRed")
        Me.TreeNodeImageList.Images.SetKeyName(3, "OpenFolderRed")
        '
        'dgvGoods
        '
        Me.dgvGoods.AllowDrop = True
        Me.dgvGoods.AllowUserToAddRows = False
        Me.dgvGoods.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGoods.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvGoods.Location = New System.Drawing.Point(0, 0)
        Me.dgvGoods.Name = "dgvGoods"
        Me.dgvGoods.RowTemplate.Height = 21
        Me.dgvGoods.Size = New System.Drawing.Size(620, 140)
        Me.dgvGoods.TabIndex = 1
        '
        'cmsBrowser
        '
        Me.cmsBrowser.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiBrowserReload, Me.tsmiBrowserDel, Me.tsmiBrowserDelAll})
        Me.cmsBrowser.Name = "cmsBrowser"
        Me.cmsBrowser.Size = New System.Drawing.Size(137, 70)
        '
        'tsmiBrowserReload
        '
        Me.tsmiBrowserReload.Name = "tsmiBrowserReload"
        Me.tsmiBrowserReload.Size = New System.Drawing.Size(136, 22)
        Me.tsmiBrowserReload.Text = "再表示"
        '
        'tsmiBrowserDel
        '
        Me.tsmiBrowserDel.Name = "tsmiBrowserDel"
        Me.tsmiBrowserDel.Size = New System.Drawing.Size(136, 22)
        Me.tsmiBrowserDel.Text = "閉じる"
        '
        'tsmiBrowserDelAll
        '
        Me.tsmiBrowserDelAll.Name = "tsmiBrowserDelAll"
        Me.tsmiBrowserDelAll.Size = New System.Drawing.Size(136, 22)
        Me.tsmiBrowserDelAll.Text = "全て閉じる"
        '
        'cmsTree
        '
        Me.cmsTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiTreeAdd, Me.tsmiTreeDel, Me.tsmiTreeTextCopy, Me.tsmiTreeProperty})
        Me.cmsTree.Name = "cmsTree"
        Me.cmsTree.Size = New System.Drawing.Size(173, 92)
        '
        'tsmiTreeAdd
        '
        Me.tsmiTreeAdd.Name = "tsmiTreeAdd"
        Me.tsmiTreeAdd.Size = New System.Drawing.Size(172, 22)
        Me.tsmiTreeAdd.Text = "商品追加"
        '
        'tsmiTreeDel
        '
        Me.tsmiTreeDel.Name = "tsmiTreeDel"
        Me.tsmiTreeDel.Size = New System.Drawing.Size(172, 22)
        Me.tsmiTreeDel.Text = "商品削除"
        '
        'tsmiTreeTextCopy
        '
        Me.tsmiTreeTextCopy.Name = "tsmiTreeTextCopy"
        Me.tsmiTreeTextCopy.Size = New System.Drawing.Size(172, 22)
        Me.tsmiTreeTextCopy.Text = "テキストをコピー"
        '
        'tsmiTreeProperty
        '
        Me.tsmiTreeProperty.Name = "tsmiTreeProperty"
        Me.tsmiTreeProperty.Size = New System.Drawing.Size(172, 22)
        Me.tsmiTreeProperty.Text = "プロパティ"
        '
        'cmsLv
        '
        Me.cmsLv.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiLvPaste, Me.tsmiLvReplay})
        Me.cmsLv.Name = "cmsLv"
        Me.cmsLv.Size = New System.Drawing.Size(153, 70)
        '
        'tsmiLvPaste
        '
        Me.tsmiLvPaste.Name = "tsmiLvPaste"
        Me.tsmiLvPaste.Size = New System.Drawing.Size(152, 22)
        Me.tsmiLvPaste.Text = "貼り付け"
        '
        'tsmiLvReplay
        '
        Me.tsmiLvReplay.Name = "tsmiLvReplay"
        Me.tsmiLvReplay.Size = New System.Drawing.Size(152, 22)
        Me.tsmiLvReplay.Text = "リプレイ"
        '
        'tsmiFileBackup
        '
        Me.tsmiFileBackup.Name = "tsmiFileBackup"
        Me.tsmiFileBackup.Size = New System.Drawing.Size(152, 22)
        Me.tsmiFileBackup.Text = "バックアップ"
        '
        'frmDrareRix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 712)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmDrareRix"
        Me.Text = "安く買うもん！"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.tbcBrowsers.ResumeLayout(False)
        Me.tpQuery.ResumeLayout(False)
        Me.tpFacebook.ResumeLayout(False)
        Me.tpFacebook.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pbxPerson, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.dgvGoods, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsBrowser.ResumeLayout(False)
        Me.cmsTree.ResumeLayout(False)
        Me.cmsLv.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents wbGCP As System.Windows.Forms.WebBrowser
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvGoods As System.Windows.Forms.TreeView
    Friend WithEvents dgvGoods As System.Windows.Forms.DataGridView
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents tbcBrowsers As System.Windows.Forms.TabControl
    Friend WithEvents tpQuery As System.Windows.Forms.TabPage
    Friend WithEvents tsslMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmsBrowser As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiBrowserDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiTreeAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTreeDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTreeProperty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainFormClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainCalc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTreeTextCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBrowserReload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBrowserDelAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiMainAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tpFacebook As System.Windows.Forms.TabPage
    Friend WithEvents pbxPerson As System.Windows.Forms.PictureBox
    Friend WithEvents btnCaptrue As System.Windows.Forms.Button
    Friend WithEvents btnBrwsLaunch As System.Windows.Forms.Button
    Friend WithEvents wbFacebook As System.Windows.Forms.WebBrowser
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnFBKB As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImageSearch As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnSpoofinginfo As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents rbtnFBKH As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents llblValnoTor As System.Windows.Forms.LinkLabel
    Friend WithEvents cmsLv As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiLvPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiLvReplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiFileBackup As System.Windows.Forms.ToolStripMenuItem

End Class
