''' <summary>
''' カメラ画像の表示とキャプチャ。キャプチャした画像は g_bmp に入れて OK で閉じる。
''' </summary>
Public Class frmCamera

    'キャプチャした画像
    Public g_bmp As Bitmap

    Private m_camera As New Camera

    Private Sub frmCamera_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Shows a frame at once so the box is not blank until the first timer tick.
        ShowFrame()
        Me.tmrFrame.Start()

    End Sub

    '-------------------------------------------------------------------------------
    '機能      :カメラから届いた画像を表示
    '
    '-------------------------------------------------------------------------------
    Private Sub ShowFrame()

        Dim bmpFrame As Bitmap = Me.m_camera.GrabFrame()
        ' With no frame the picture box keeps showing the last frame it had.
        If bmpFrame Is Nothing Then
            Return
        End If
        ' The old image is disposed only after the box points at the new one, so the box never
        ' paints a disposed image.
        Dim imgOld As Image = Me.pbxCamera.Image
        Me.pbxCamera.Image = bmpFrame
        If imgOld IsNot Nothing Then
            imgOld.Dispose()
        End If

    End Sub

    Private Sub tmrFrame_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFrame.Tick
        ShowFrame()
    End Sub

    Private Sub btnCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCapture.Click

        ' Stopped first so no tick can replace and dispose the image while it is being copied.
        Me.tmrFrame.Stop()
        '表示中の画像を保持
        If Me.pbxCamera.Image IsNot Nothing Then
            ' A copy, so g_bmp stays valid after the box's own image is disposed; if no frame was
            ' ever shown it stays Nothing even though OK is returned.
            Me.g_bmp = New Bitmap(Me.pbxCamera.Image)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.tmrFrame.Stop()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

End Class
