Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' basJPGInfo and basMedia through the screens that call them: the import (frmImport), the
''' photo view and the export (frmPutJPG), on photos made by MakeJpeg, with or without EXIF.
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
    Public Sub ExportCutsTheUprightCopyTo400()
        Dim strFile As String = MakeJpeg(Path.Combine(mstrDir, "exif.jpg"), #2021/07/04 12:34:56#, True)
        ImportFolder(mstrDir)
        Dim strOut As String = Directory.CreateDirectory(Path.Combine(mstrDir, "out")).FullName

        ' The export is opened from the photo view, which it draws each photo in.
        talviLor.My.MyProject.Forms.frmPhotoView.Show()
        Dim frm As New frmPutJPG
        frm.Show()
        frm.TxtPath.Text = strOut
        frm.ChkPutMap.Checked = False
        frm.ChkCurtailment.Checked = True
        frm.rad400.Checked = True
        ' The list holds date, key and the path as the program joins it from the row (with \).
        Dim inf As pInftJPGinf = StoredRow(strFile)
        frm.LstFile.Items.Add("2021/07/04 12:34" & vbTab & inf.strKey & vbTab & inf.infJPG.infF.FullName)
        ' Last of all the program opens the output folder with the desktop's file manager;
        ' where there is none, Process.Start throws after the copies are written.
        AnswerDialogs(Sub()
                          Try
                              frm.CmdPut.PerformClick()
                          Catch ex As System.ComponentModel.Win32Exception
                          End Try
                      End Sub, DialogResult.Yes)

        ' The 800x600 photo taken upright is turned, and its long side cut to 400.
        Using bmp As New Bitmap(Directory.GetFiles(strOut, "*.jpg").Single())
            Assert.Equal(New Size(300, 400), bmp.Size)
        End Using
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
