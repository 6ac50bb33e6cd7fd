Imports talviLor.My

Public Class ViewerTests
    ''' <summary>
    ''' With 拡大 ticked, the photo selected in the list is drawn in frmViewer at the chosen zoom and
    ''' follows a new zoom; unticked, the window is hidden and kept for the next time.
    ''' </summary>
    <Fact>
    Public Sub ViewerShowsThePhotoAtTheZoomAndHides()
        FreshDatabase()
        ImportPhotos(#5/2/2020 10:20:00 AM#)
        Dim view As frmPhotoView = MyProject.Forms.frmPhotoView
        Dim viewer As frmViewer = MyProject.Forms.frmViewer
        Try
            ' The photo is selected in the list window and shown in the photo view.
            ListFirstMonth()
            Assert.EndsWith("IMG_0001.jpg", view.lblFileJPG.Text)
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
            CloseList()
            viewer.Close()
            pbolLoadFormViewer = False
        End Try
    End Sub
End Class
