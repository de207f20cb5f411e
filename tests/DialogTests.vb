''' <summary>
''' Drives the main form's About and capture commands through RunWithDialogs, each handler reading
''' or pressing the modal dialog it receives; the test then checks what the main form shows, saves
''' and copies.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub AboutShowsTheAssemblyInformation()
        NewDataFolder()
        Using frm As frmDrareRix = OpenForm()
            Dim strShown As String() = Nothing
            RunWithDialogs(Sub() frm.tsmiMainAbout.PerformClick(),
                Sub(dlg)
                    Dim frmAbout As frmAboutBox = DirectCast(dlg, frmAboutBox)
                    ' Captured inside the handler because the modal dialog closes on OK; the array
                    ' is checked only after RunWithDialogs returns.
                    strShown = {frmAbout.LabelTitle.Text, frmAbout.LabelVersion.Text, frmAbout.LabelCopyright.Text, frmAbout.LabelCompanyName.Text, frmAbout.TextBoxDescription.Text}
                    frmAbout.OKButton.PerformClick()
                End Sub)
            Assert.Equal({"DrareRix", "バージョン 1.0.0.0", "Copyright © DrareRix", "DrareRix", "ショップの価格を比較して安く買うための商品管理ツール"}, strShown)
            Assert.Empty(Application.OpenForms.OfType(Of frmAboutBox))
        End Using
    End Sub

    <Fact>
    Public Sub CaptureShowsAndSavesTheCameraPicture()
        Dim strFolder As String = NewDataFolder()
        ' Placed in the temporary home beside the DrareRix folder and handed to the camera dialog
        ' through the environment variable set below.
        Dim strImage As String = IO.Path.Combine(strFolder, "..", "camera.png")
        Using bmp As New Bitmap(8, 6)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Red)
            End Using
            bmp.Save(strImage, Imaging.ImageFormat.Png)
        End Using
        Environment.SetEnvironmentVariable(Camera.CAMERA_IMAGE_VARIABLE, strImage)
        Using frm As frmDrareRix = OpenForm()
            frm.tbcBrowsers.SelectedTab = frm.tpFacebook
            Dim bHidden As Boolean
            RunWithDialogs(Sub() frm.btnCaptrue.PerformClick(),
                Sub(dlg)
                    ' Read while the camera dialog is open: the main form must be hidden then and
                    ' shown again once it closes.
                    bHidden = Not frm.Visible
                    DirectCast(dlg, frmCamera).btnCapture.PerformClick()
                End Sub)
            Assert.True(bHidden)
            Assert.True(frm.Visible)
            ' (4, 3) lies inside the 8×6 red picture, so a red pixel there shows the captured
            ' image reached pbxPerson.
            Assert.Equal(Color.Red.ToArgb(), DirectCast(frm.pbxPerson.Image, Bitmap).GetPixel(4, 3).ToArgb())
            Using bmpSaved As New Bitmap(IO.Path.Combine(strFolder, "Spoofing.png"))
                Assert.Equal(New Size(8, 6), bmpSaved.Size)
            End Using
            Assert.Equal(CommonFunctionCass.GetAppPath(AppConstClass.APP_NAME), Clipboard.GetText())
        End Using
    End Sub

End Class
