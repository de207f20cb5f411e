''' <summary>
''' Keeps dtpFrom and rtxbDaySpan enabled only while ckbxUseWarnig is checked, applying the same
''' rule once on load and again on every change of that check box, so the two copies of the rule
''' must be kept identical. The OK and Cancel buttons set the matching DialogResult before closing,
''' which lets the code that opened the form tell which button was pressed.
''' </summary>
Public Class frmProperty

    Private Sub frmProperty_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.ckbxUseWarnig.Checked Then
            Me.dtpFrom.Enabled = True
            Me.rtxbDaySpan.Enabled = True
        Else
            Me.dtpFrom.Enabled = False
            Me.rtxbDaySpan.Enabled = False
        End If
    End Sub


    Private Sub ckbxUseWarnig_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbxUseWarnig.CheckedChanged
        If Me.ckbxUseWarnig.Checked Then
            Me.dtpFrom.Enabled = True
            Me.rtxbDaySpan.Enabled = True
        Else
            Me.dtpFrom.Enabled = False
            Me.rtxbDaySpan.Enabled = False
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
