Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' basJPGInfo and basMedia through the screens that call them: the import (frmImport) and the
''' photo view, on photos made by MakeJpeg, with or without EXIF. (The export's upright copy is
''' tested in AlbumExportTests.)
''' </summary>
Public Class JpgInfoTests
    Implements IDisposable

    Private ReadOnly mstrDir As String = NewFolder()

    Public Sub New()
        FreshDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Directory.Delete(mstrDir, True)
    End Sub

    ''' <summary>The stored row, read back by the program's own reader.</summary>
    Private Function StoredRow(strFile As String) As pInftJPGinf
        Dim inf As pInftJPGinf = Nothing
        Dim strKey As String = Path.GetFileName(strFile) & "_" & New FileInfo(strFile).Length
        Assert.Equal(eRetCode.ok, pOLEDBGetTJPGINFO(strKey, inf))
        Return inf
    End Function

    <Fact>
    Public Sub ImportReadsDateMakerModelAndPosition()
        Dim strFile As String = MakeJpeg(Path.Combine(mstrDir, "exif.jpg"), #2021/07/04 12:34:56#, True)

        ImportFolder(mstrDir)

        Dim inf As pInftJPGinf = StoredRow(strFile)
        Assert.Equal(New Date(2021, 7, 4, 12, 34, 56), inf.infJPG.datPhoto)
        Assert.Equal("TestMaker", inf.infJPG.strMakerName)
        Assert.Equal("TestModel", inf.infJPG.strDeviceName)
        Assert.Equal(35.675, inf.infJPG.dblIdo, 6)
        Assert.Equal(139.755, inf.infJPG.dblKeido, 6)
        Assert.Equal("35.675", inf.infJPG.strIdoDB)
    End Sub

    <Fact>
    Public Sub ImportTakesAPhotoWithoutExif()
        Dim strFile As String = MakeJpeg(Path.Combine(mstrDir, "plain.jpg"), New Date(2019, 3, 2, 8, 9, 10, 500))

        ImportFolder(mstrDir)

        ' With no EXIF date the file's time stands in, to the whole second.
        Dim inf As pInftJPGinf = StoredRow(strFile)
        Assert.Equal(New Date(2019, 3, 2, 8, 9, 10), inf.infJPG.datPhoto)
        Assert.Equal("", inf.infJPG.strMakerName)
        Assert.Equal(0.0, inf.infJPG.dblIdo)
    End Sub

    <Fact>
    Public Sub MonochromeShowsGreyPixels()
        Dim strFile As String = MakeJpeg(Path.Combine(mstrDir, "plain.jpg"), #2021/07/04 12:34:56#)
        ImportFolder(mstrDir)
        ' The program's own instance, the one frmPhotoView means inside it.
        Dim frmView As frmPhotoView = talviLor.My.MyProject.Forms.frmPhotoView
        frmView.Show()
        ' The path as the list gives it, joined from the row (with \).
        frmView.lblFileJPG.Text = StoredRow(strFile).infJPG.infF.FullName
        frmView.pDrawPhotoView(False, True)

        frmView.CmbColor.Text = "白黒"

        ' The red half, below the caption: red turns to its grey, 0.299 of full.
        Dim bmp As Bitmap = CType(frmView.objPicChange.Image, Bitmap)
        Dim col As Color = bmp.GetPixel(bmp.Width \ 2, bmp.Height \ 3)
        Assert.InRange(CInt(col.R), 60, 95)
        Assert.Equal(col.R, col.G)
        Assert.Equal(col.R, col.B)
    End Sub

End Class
