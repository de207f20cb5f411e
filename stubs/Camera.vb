' STAND-IN: the web camera. The real device can't be had on this machine, so this class stands in
' for it: each frame is read from the image file named by the environment variable
' DRARERIX_CAMERA_IMAGE (re-read for every frame, so a changing file is seen as it changes).
' With the variable unset or the file missing the camera delivers no frame (Nothing).

''' <summary>
''' カメラの代用品（画像ファイルからフレームを取得）
''' </summary>
Public Class Camera

    Public Shared CAMERA_IMAGE_VARIABLE As String = "DRARERIX_CAMERA_IMAGE"

    ''' <summary>
    ''' 現在のフレームを取得します。フレームがない場合は Nothing
    ''' </summary>
    Public Function GrabFrame() As Bitmap

        Dim strImageFile As String = Environment.GetEnvironmentVariable(CAMERA_IMAGE_VARIABLE)
        If String.IsNullOrEmpty(strImageFile) OrElse Not System.IO.File.Exists(strImageFile) Then
            Return Nothing
        End If

        'ファイルをロックしないようにメモリ上で読み込む
        Using ms As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(strImageFile))
            Using img As Image = Image.FromStream(ms)
                Return New Bitmap(img)
            End Using
        End Using

    End Function

End Class
