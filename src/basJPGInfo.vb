Option Explicit On

Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports MetadataExtractor
Imports MetadataExtractor.Formats.Exif

''' <summary>
''' JPEGファイルのEXIF情報の取得と、出力用のコピーの作成
''' </summary>
Module basJPGInfo

    ''' <summary>
    ''' JPEGファイルの情報
    ''' </summary>
    Public Structure pinfJPG
        Dim infF As basFile.pinfFile        ' ファイル情報(FullName,Name,Size)
        Dim datPhoto As Date                ' 撮影日時
        Dim strMakerName As String          ' メーカー名
        Dim strDeviceName As String         ' カメラ機種
        Dim dblIdo As Double                ' 緯度(無い場合0)
        Dim dblKeido As Double              ' 経度(無い場合0)
        Dim strIdo As String                ' 緯度(度分秒)
        Dim strKeido As String              ' 経度(度分秒)
        Dim strIdoDB As String              ' 緯度(DBの緯度文字列)
        Dim strKeidoDB As String            ' 経度(DBの経度文字列)
        Dim URLgoogle As String             ' GoogleマップのURL
        ''' <summary>
        ''' The photo as a new bitmap, already turned upright for a portrait shot. The caller
        ''' disposes it.
        ''' </summary>
        Dim objBmp As Image
        Dim intWidth As Integer             ' 幅(ファイルの画素数、回転前)
        Dim intHeight As Integer            ' 高さ(ファイルの画素数、回転前)
        Dim bolTate As Boolean              ' 縦の写真
        Dim bolInSert As Boolean            ' 追加対象
        Dim bolSetComment As Boolean
        Dim strComment As String
    End Structure

    Private Const mEXIF_ORIENTATION As Integer = &H112

    ''' <summary>
    ''' Fills every EXIF field, the file details and a new upright bitmap of the photo. Returns
    ''' failed when the file cannot be read as an image. The third argument is not used.
    ''' </summary>
    Public Function pJPGGetInfoALL(ByVal strFile As String, ByRef rInf As pinfJPG, ByVal bol As Boolean) As eRetCode
        pJPGGetInfoALL = eRetCode.failed
        Dim objBmp As Image = Nothing
        Try
            rInf.infF = pGetFileInfo(strFile, False, False)
            If rInf.infF.retCode = eRetCode.failed Then Exit Function

            Dim lstDir As IReadOnlyList(Of MetadataExtractor.Directory) = ImageMetadataReader.ReadMetadata(strFile)
            rInf.datPhoto = GetPhotoDate(lstDir, strFile)

            Dim dirIfd0 As ExifIfd0Directory = lstDir.OfType(Of ExifIfd0Directory)().FirstOrDefault()
            Dim intOrientation As Integer = 1
            rInf.strMakerName = ""
            rInf.strDeviceName = ""
            If dirIfd0 IsNot Nothing Then
                ' Trim(Nothing) gives "", so a missing tag leaves an empty name.
                rInf.strMakerName = Trim(dirIfd0.GetString(ExifDirectoryBase.TagMake))
                rInf.strDeviceName = Trim(dirIfd0.GetString(ExifDirectoryBase.TagModel))
                ' The orientation is read here, not by pGetExifInfo: under Mono an image read
                ' from a stream has no EXIF items.
                dirIfd0.TryGetInt32(ExifDirectoryBase.TagOrientation, intOrientation)
            End If
            rInf.bolTate = OrientationIsTate(intOrientation)

            Dim dirGps As GpsDirectory = lstDir.OfType(Of GpsDirectory)().FirstOrDefault()
            Dim geo As GeoLocation
            If dirGps IsNot Nothing AndAlso dirGps.TryGetGeoLocation(geo) Then
                ' Rounded to six places by pSeido, as looked-up positions are, so that the number
                ' survives the SQL text that M_GEOINFO is written and joined with.
                rInf.dblIdo = pSeido(geo.Latitude)
                rInf.dblKeido = pSeido(geo.Longitude)
                rInf.strIdo = GeoLocation.DecimalToDegreesMinutesSecondsString(geo.Latitude)
                rInf.strKeido = GeoLocation.DecimalToDegreesMinutesSecondsString(geo.Longitude)
                ' The database text is the plain decimal, as pOLEDBUpdateTJPGINFOIdoKeido writes it.
                rInf.strIdoDB = geo.Latitude.ToString(CultureInfo.InvariantCulture)
                rInf.strKeidoDB = geo.Longitude.ToString(CultureInfo.InvariantCulture)
                rInf.URLgoogle = pGetURLgoogleMap(rInf.dblIdo, rInf.dblKeido)
            Else
                rInf.dblIdo = 0
                rInf.dblKeido = 0
                rInf.strIdo = ""
                rInf.strKeido = ""
                rInf.strIdoDB = ""
                rInf.strKeidoDB = ""
                rInf.URLgoogle = ""
            End If

            objBmp = ReadImage(strFile)
            rInf.intWidth = objBmp.Width
            rInf.intHeight = objBmp.Height
            If rInf.bolTate Then objBmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
            rInf.objBmp = objBmp
            pJPGGetInfoALL = eRetCode.ok
        Catch ex As Exception
            If objBmp IsNot Nothing Then objBmp.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads only the shooting date, without decoding the picture. The rule is the same as in
    ''' pJPGGetInfoALL, so the import's duplicate check compares like with like.
    ''' </summary>
    Public Function pJPGGetPhotoDate(ByVal strFile As String, ByRef rInf As pinfJPG) As eRetCode
        pJPGGetPhotoDate = eRetCode.failed
        Try
            rInf.datPhoto = GetPhotoDate(ImageMetadataReader.ReadMetadata(strFile), strFile)
            pJPGGetPhotoDate = eRetCode.ok
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' The original shooting time, else the digitized time, else the camera's file time. A photo
    ''' with none of them takes the file's last write time, cut to whole seconds as EXIF times are.
    ''' </summary>
    Private Function GetPhotoDate(ByVal lstDir As IReadOnlyList(Of MetadataExtractor.Directory), ByVal strFile As String) As Date
        Dim dat As Date
        For Each dirSub As ExifSubIfdDirectory In lstDir.OfType(Of ExifSubIfdDirectory)()
            If dirSub.TryGetDateTime(ExifDirectoryBase.TagDateTimeOriginal, dat) Then Return dat
            If dirSub.TryGetDateTime(ExifDirectoryBase.TagDateTimeDigitized, dat) Then Return dat
        Next
        For Each dirIfd0 As ExifIfd0Directory In lstDir.OfType(Of ExifIfd0Directory)()
            If dirIfd0.TryGetDateTime(ExifDirectoryBase.TagDateTime, dat) Then Return dat
        Next
        dat = File.GetLastWriteTime(strFile)
        Return New Date(dat.Year, dat.Month, dat.Day, dat.Hour, dat.Minute, dat.Second)
    End Function

    ''' <summary>
    ''' Sets bolTate from the EXIF orientation of an image loaded from its file; the callers then
    ''' turn the picture 90 degrees clockwise.
    ''' </summary>
    Public Sub pGetExifInfo(ByVal bmp As Image, ByRef rInf As pinfJPG)
        rInf.bolTate = False
        If Array.IndexOf(bmp.PropertyIdList, mEXIF_ORIENTATION) < 0 Then Exit Sub
        Dim bytValue() As Byte = bmp.GetPropertyItem(mEXIF_ORIENTATION).Value
        ' The value is 1 to 8, so whichever byte order the two bytes are in, one of them is 0.
        rInf.bolTate = OrientationIsTate(bytValue(0) Or bytValue(1))
    End Sub

    ''' <summary>
    ''' EXIF orientations 5 to 8 mean the camera was held upright.
    ''' </summary>
    Private Function OrientationIsTate(ByVal intOrientation As Integer) As Boolean
        Return intOrientation >= 5 AndAlso intOrientation <= 8
    End Function

    ''' <summary>
    ''' Writes the export copy of strSrc to strDst as pDrawPhotoViewChnage draws it on the screen:
    ''' brightness, then the turn (intRotation -90 or 90, else 90 clockwise for a portrait), then
    ''' 白黒 or セピア, then the caption at 10,10. The eighth argument is not used.
    ''' </summary>
    Public Function pJPGCopyInfo(ByVal strSrc As String, ByVal strDst As String, ByVal strText As String,
                                 ByVal intFontSize As Integer, ByVal intBrightness As Integer,
                                 ByVal intTate As Integer, ByVal colText As Color, ByVal bol As Boolean,
                                 ByVal intRotation As Integer, ByVal strColor As String) As eRetCode
        pJPGCopyInfo = eRetCode.failed
        Dim img As Image = Nothing
        Dim imgNew As Image
        Try
            img = ReadImage(strSrc)
            If intBrightness <> 0 Then
                imgNew = pJPGBrightness(CType(img, Bitmap), intBrightness)
                img.Dispose()
                img = imgNew
            End If

            Select Case intRotation
                Case -90
                    img.RotateFlip(RotateFlipType.Rotate270FlipNone)
                Case 90
                    img.RotateFlip(RotateFlipType.Rotate90FlipNone)
                Case Else
                    If intTate = 1 Then img.RotateFlip(RotateFlipType.Rotate90FlipNone)
            End Select

            imgNew = Nothing
            Select Case strColor
                Case "白黒"
                    imgNew = pCreateGrayscaleImage(img)
                Case "セピア"
                    imgNew = pCreateSepiatoneImage(img)
            End Select
            If imgNew IsNot Nothing Then
                img.Dispose()
                img = imgNew
            End If

            If pIn2String(strText, False, "").Length <> 0 AndAlso intFontSize > 0 Then
                ' As on the screen, a brightened photo gets the caption at 75%.
                Dim sngSize As Single = intFontSize
                If intBrightness <> 0 Then sngSize *= 0.75F
                DrawMoji(img, strText, sngSize, colText)
            End If

            WriteJpeg(img, strDst)
            pJPGCopyInfo = eRetCode.ok
        Catch ex As Exception
        Finally
            If img IsNot Nothing Then img.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Writes strSrc to strDst with its longer side cut down to intPx pixels (200, 400 or 600). A
    ''' smaller photo keeps its size. The export copy is already upright, so bolTate and bol are
    ''' not used.
    ''' </summary>
    Public Function pJPGCurtailment(ByVal strSrc As String, ByVal strDst As String, ByVal intPx As Integer,
                                    ByVal bolTate As Boolean, ByVal bol As Boolean,
                                    ByVal mode As Drawing2D.InterpolationMode) As eRetCode
        pJPGCurtailment = eRetCode.failed
        Try
            Using imgSrc As Bitmap = ReadImage(strSrc)
                Dim dblRate As Double = Math.Min(1.0, intPx / Math.Max(imgSrc.Width, imgSrc.Height))
                Dim intW As Integer = Math.Max(1, CInt(imgSrc.Width * dblRate))
                Dim intH As Integer = Math.Max(1, CInt(imgSrc.Height * dblRate))
                Using imgDst As New Bitmap(intW, intH), gra As Graphics = Graphics.FromImage(imgDst)
                    gra.InterpolationMode = mode
                    gra.DrawImage(imgSrc, 0, 0, intW, intH)
                    WriteJpeg(imgDst, strDst)
                End Using
            End Using
            pJPGCurtailment = eRetCode.ok
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Draws strText at 10,10 onto the JPEG strFile and saves it over the same file. The fifth
    ''' argument is not used.
    ''' </summary>
    Public Function pJPGSetMoji(ByVal strFile As String, ByVal strText As String, ByVal intSize As Integer,
                                ByVal colText As Color, ByVal bol As Boolean) As eRetCode
        pJPGSetMoji = eRetCode.failed
        Dim img As Image = Nothing
        Try
            img = ReadImage(strFile)
            DrawMoji(img, strText, intSize, colText)
            WriteJpeg(img, strFile)
            pJPGSetMoji = eRetCode.ok
        Catch ex As Exception
        Finally
            If img IsNot Nothing Then img.Dispose()
        End Try
    End Function

    ''' <summary>Draws strText at 10,10 on img, as the photo view draws its caption.</summary>
    Private Sub DrawMoji(ByVal img As Image, ByVal strText As String, ByVal sngSize As Single, ByVal colText As Color)
        Using gra As Graphics = Graphics.FromImage(img),
              drawFont As New Font("ＭＳ Ｐゴシック", sngSize),
              drawBrush As New SolidBrush(colText)
            gra.DrawString(strText, drawFont, drawBrush, 10, 10)
        End Using
    End Sub

    ''' <summary>
    ''' The picture of a file as a new bitmap; the file is not kept open, so it can be written
    ''' over or moved. Files go through a FileStream because System.Drawing opens a path natively,
    ''' where MONO_IOMAP does not turn the program's \ separators into /.
    ''' </summary>
    Private Function ReadImage(ByVal strFile As String) As Bitmap
        Using objFS As New FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Using objSrc As Image = Image.FromStream(objFS)
                Return New Bitmap(objSrc)
            End Using
        End Using
    End Function

    Private Sub WriteJpeg(ByVal img As Image, ByVal strFile As String)
        Using objFS As New FileStream(strFile, FileMode.Create, FileAccess.Write)
            img.Save(objFS, ImageFormat.Jpeg)
        End Using
    End Sub

End Module
