''' <summary>
''' バージョン情報。表示する値は My.Application.Info（アセンブリ属性）から取る。
''' </summary>
Public NotInheritable Class frmAboutBox

    ''' <summary>
    ''' Every text is filled at load from the assembly attributes, so changing an attribute changes
    ''' this box without touching the designer.
    ''' </summary>
    Private Sub frmAboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'フォームのタイトル
        Me.Text = String.Format("{0} のバージョン情報", My.Application.Info.Title)
        Me.LabelTitle.Text = My.Application.Info.Title
        Me.LabelVersion.Text = String.Format("バージョン {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description

    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
