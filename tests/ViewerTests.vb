Imports talviLor.My

Public Class ViewerTests
    ''' <summary>
    ''' With 拡大 ticked, the photo of the view is drawn in frmViewer at the chosen zoom and follows
    ''' a new zoom; unticked, the window is hidden and kept for the next time.
    ''' </summary>
    <Fact>
    Public Sub ViewerShowsThePhotoAtTheZoomAndHides()
        FreshDatabase()
        Dim strJpg As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "talviLor_viewer.jpg")
        Using bmp As New Bitmap(160, 120)
            bmp.Save(strJpg, Imaging.ImageFormat.Jpeg)
        End Using
        ' The main window shows the photo view. Its first-start import dialog, and any message box,
        ' is closed.
        AnswerDialogs(Sub()
                          MyProject.Forms.frmPhotoMDI.Show()
                          Application.DoEvents()
                      End Sub)
        Dim view As frmPhotoView = MyProject.Forms.frmPhotoView
        Dim viewer As frmViewer = MyProject.Forms.frmViewer
        Try
            ' What selecting the photo in frmClass and drawing it in the view leave there.
            view.lblFileJPG.Text = strJpg
            view.lblKey.Text = "talviLor_viewer.jpg_" & New IO.FileInfo(strJpg).Length
            view.CmbZoom.Text = "2.0"
            view.ChkViewer.Checked = True
            Assert.True(viewer.Visible)
            Assert.NotNull(viewer.objPic.Image)
            Assert.Equal(view.objPic.Width * 2, viewer.objPic.Width)
            Assert.Equal(viewer.lblHeader.Height, viewer.objPic.Top)

            view.CmbZoom.Text = "3.0"
            Assert.Equal(view.objPic.Width * 3, viewer.objPic.Width)
            Assert.Equal("3.0", viewer.CmbZoom.Text)

            view.ChkViewer.Checked = False
            Assert.False(viewer.Visible)
            Assert.Same(viewer, MyProject.Forms.frmViewer)
        Finally
            MyProject.Forms.frmPhotoMDI.Close()
            viewer.Close()
            pbolLoadFormViewer = False
        End Try
    End Sub
End Class
