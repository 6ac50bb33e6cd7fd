Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' basJPGInfo and basMedia through the screens that call them: the import (frmImport), the
''' photo view and the export (frmPutJPG). The JPEGs are made here: an 800x600 picture, with or
''' without an EXIF block (date, maker, model, GPS and orientation 6, the camera held upright).
''' </summary>
Public Class JpgInfoTests
    Implements IDisposable

    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath(), "talviLor_jpg_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        FreshDatabase()
        Directory.CreateDirectory(mstrDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
        Directory.Delete(mstrDir, True)
    End Sub

    ''' <summary>
    ''' Writes an 800x600 JPEG, red above and blue below. With bolExif it carries the EXIF of a
    ''' camera held upright: 2021/07/04 12:34:56, TestMaker TestModel, N 35°40'30" E 139°45'18"
    ''' (or intGps: the six numerator/denominator pairs of latitude and longitude).
    ''' </summary>
    Friend Function MakeJpeg(strName As String, bolExif As Boolean, Optional intGps() As Integer = Nothing) As String
        Dim strFile As String = Path.Combine(mstrDir, strName)
        Dim ms As New MemoryStream()
        Using bmp As New Bitmap(800, 600), gra As Graphics = Graphics.FromImage(bmp)
            gra.Clear(Color.Red)
            gra.FillRectangle(Brushes.Blue, 0, 300, 800, 300)
            bmp.Save(ms, ImageFormat.Jpeg)
        End Using
        Dim bytJpeg() As Byte = ms.ToArray()
        If Not bolExif Then
            File.WriteAllBytes(strFile, bytJpeg)
            Return strFile
        End If

        ' A little-endian TIFF block: IFD0 at 8 (Make, Model, Orientation, Exif and GPS
        ' pointers), its strings at 74 and 84, the Exif IFD at 94 with the date at 112, the GPS
        ' IFD at 132 with the latitude at 186 and the longitude at 210.
        Dim tiff As New MemoryStream()
        Dim w As New BinaryWriter(tiff)
        Dim entry = Sub(intTag As Integer, intType As Integer, intCount As Integer, intValue As Integer)
                        w.Write(CUShort(intTag)) : w.Write(CUShort(intType)) : w.Write(intCount) : w.Write(intValue)
                    End Sub
        w.Write(New Byte() {AscW("I"c), AscW("I"c)}) : w.Write(CUShort(42)) : w.Write(8)
        w.Write(CUShort(5))
        entry(&H10F, 2, 10, 74) : entry(&H110, 2, 10, 84) : entry(&H112, 3, 1, 6)
        entry(&H8769, 4, 1, 94) : entry(&H8825, 4, 1, 132)
        w.Write(0)
        w.Write(Text.Encoding.ASCII.GetBytes("TestMaker" & vbNullChar & "TestModel" & vbNullChar))
        w.Write(CUShort(1)) : entry(&H9003, 2, 20, 112) : w.Write(0)
        w.Write(Text.Encoding.ASCII.GetBytes("2021:07:04 12:34:56" & vbNullChar))
        w.Write(CUShort(4))
        entry(1, 2, 2, AscW("N"c)) : entry(2, 5, 3, 186) : entry(3, 2, 2, AscW("E"c)) : entry(4, 5, 3, 210)
        w.Write(0)
        For Each intPart As Integer In If(intGps, New Integer() {35, 1, 40, 1, 3000, 100, 139, 1, 45, 1, 1800, 100})
            w.Write(intPart)
        Next
        w.Flush()

        Dim bytApp1() As Byte = Text.Encoding.ASCII.GetBytes("Exif" & vbNullChar & vbNullChar).Concat(tiff.ToArray()).ToArray()
        Dim intLen As Integer = bytApp1.Length + 2
        ' The APP1 segment goes right after the JPEG's start marker.
        File.WriteAllBytes(strFile, bytJpeg.Take(2).Concat(New Byte() {&HFF, &HE1, CByte(intLen \ 256), CByte(intLen Mod 256)}) _
                           .Concat(bytApp1).Concat(bytJpeg.Skip(2)).ToArray())
        Return strFile
    End Function

    ''' <summary>
    ''' The import as the user runs it: the folder checked in the list, 検索 pressed; its address
    ''' lookups go to the geocoding stand-in.
    ''' </summary>
    Friend Sub ImportFolder()
        Dim frm As New frmImport
        frm.Show()
        frm.LstFolder.Items.Add(mstrDir, True)
        Using New GeoStandIn
            AnswerDialogs(Sub() frm.CmdSerch.PerformClick(), DialogResult.Yes)
        End Using
        frm.Close()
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
        Dim strFile As String = MakeJpeg("exif.jpg", True)

        ImportFolder()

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
        Dim strFile As String = MakeJpeg("plain.jpg", False)
        File.SetLastWriteTime(strFile, New Date(2019, 3, 2, 8, 9, 10, 500))

        ImportFolder()

        ' With no EXIF date the file's time stands in, to the whole second.
        Dim inf As pInftJPGinf = StoredRow(strFile)
        Assert.Equal(New Date(2019, 3, 2, 8, 9, 10), inf.infJPG.datPhoto)
        Assert.Equal("", inf.infJPG.strMakerName)
        Assert.Equal(0.0, inf.infJPG.dblIdo)
    End Sub

    <Fact>
    Public Sub ExportCutsTheUprightCopyTo400()
        Dim strFile As String = MakeJpeg("exif.jpg", True)
        ImportFolder()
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
        Dim strFile As String = MakeJpeg("plain.jpg", False)
        ImportFolder()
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
