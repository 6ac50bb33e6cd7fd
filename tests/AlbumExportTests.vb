Imports System.Collections.Generic
Imports System.IO
Imports talviLor.My

''' <summary>The HTML album and the captioned JPEG export, on photos imported by the program.</summary>
Public Class AlbumExportTests

    Private Shared mstrPhotos As String

    ''' <summary>
    ''' Selects the 年月 tree's 2020/05 in the main window, opens 写真出力 and adds the month's two
    ''' photos to its list.
    ''' </summary>
    Private Shared Function ListTheMonthForExport(m As frmPhotoMDI) As frmPutJPG
        Dim c As frmClass = MyProject.Forms.frmClass
        c.TxtClick.Text = "2020" & vbTab & "/05 (002)"
        Assert.Equal("", AnswerDialogs(Sub() c.pLoadList(False), DialogResult.OK))
        m.CmdPutJPG.PerformClick()
        ListTheMonthForExport = MyProject.Forms.frmPutJPG
        ListTheMonthForExport.CmdGetFilesAll.PerformClick()
        Assert.Equal(2, ListTheMonthForExport.LstFile.Items.Count)
    End Function

    ''' <summary>
    ''' ListTheMonthForExport; with the output folder strOut and the options choose sets, writes the
    ''' copies, its question answered with answer; closes it and the main window. Returns the
    ''' message texts.
    ''' </summary>
    Private Shared Function ExportTheMonth(m As frmPhotoMDI, strOut As String, answer As DialogResult,
                                           Optional choose As Action(Of frmPutJPG) = Nothing) As String
        Try
            Dim p As frmPutJPG = ListTheMonthForExport(m)
            p.TxtPath.Text = strOut
            If choose IsNot Nothing Then choose(p)
            ExportTheMonth = AnswerDialogs(Sub() p.CmdPut.PerformClick(), Function(f, s) If(s.Contains("よろしいですか"), answer, DialogResult.OK))
            p.CmdClose.PerformClick()
        Finally
            m.Close()
        End Try
    End Function

    ''' <summary>
    ''' On a fresh database, makes two 800x600 photos without red in a new folder, shot on
    ''' 2020/05/02 10:20 and, with a position and the camera held upright (EXIF), on 2020/05/20
    ''' 08:00, imports them and opens the main window on them. mstrPhotos is the folder. With
    ''' bolInOsaka the first one has EXIF too, taken upright in Osaka.
    ''' </summary>
    Private Shared Function ImportTwoPhotosAndStart(Optional bolInOsaka As Boolean = False) As frmPhotoMDI
        FreshDatabase()
        mstrPhotos = NewFolder()
        MakeJpeg(Path.Combine(mstrPhotos, "IMG_0001.JPG"), #2020/05/02 10:20:30#, bolInOsaka,
                 If(bolInOsaka, {34, 1, 41, 1, 1067, 100, 135, 1, 31, 1, 1200, 100}, Nothing), Color.SkyBlue)
        MakeJpeg(Path.Combine(mstrPhotos, "IMG_0002.JPG"), #2020/05/20 08:00:00#, True, colUpper:=Color.SkyBlue)
        ImportFolder(mstrPhotos)
        Dim intCount As Integer
        pOLEDBGetTJPINFO2PhotoCount(intCount)
        Assert.Equal(2, intCount)

        ' The start's desktop-shortcut question is answered No.
        Dim m As frmPhotoMDI = MyProject.Forms.frmPhotoMDI
        AnswerDialogs(Sub()
                    m.Show()
                    Application.DoEvents()
                End Sub, DialogResult.No)
        Return m
    End Function

    ''' <summary>
    ''' ツール → Html with each grouping of strSelects in turn, its questions answered Yes, so the
    ''' album is opened; after each, check (if given) is run with the grouping, since the next album
    ''' replaces the folder's pages. Closes the main window.
    ''' </summary>
    Private Shared Sub MakeHtmlAlbums(m As frmPhotoMDI, check As Action(Of String), ParamArray strSelects() As String)
        Try
            For Each strSelect As String In strSelects
                Assert.Equal("Htmlを出力します. / htmlを開きますか?",
                             AnswerDialogs(Sub() m.objMenuToolsHtml.PerformClick(),
                                           DialogResult.Yes,
                                           Sub(f)
                                               Dim h As frmHtml = CType(f, frmHtml)
                                               h.CmbBunrui.Text = strSelect
                                               h.CmdPutHtml.PerformClick()
                                               h.CmdClose.PerformClick()
                                           End Sub))
                Assert.True(m.Enabled)
                If check IsNot Nothing Then check(strSelect)
            Next
        Finally
            m.Close()
        End Try
    End Sub

    ''' <summary>
    ''' ツール → Html: the 年月一覧 album of the two photos is written beside the settings: the
    ''' index, the year list, the year's page with its one month and the month's page with both
    ''' photos and their shooting dates; a shortcut to the album is left on the desktop. Then the
    ''' 施設店舗一覧 album, both photos at the shop 旅行の店: its 東京都 page leads to the shop's page
    ''' with the photo taken there. Then the 分類一覧 album of the 分類 国内/旅行, whose "/" no file
    ''' name holds. Every page, frame and photo each album links to exists.
    ''' </summary>
    <Fact>
    Public Sub HtmlAlbumsOfTheYearMonthAndShopLists()
        Dim m As frmPhotoMDI = ImportTwoPhotosAndStart()
        Query("UPDATE T_JPGINFO SET 施設店舗名 = ?, 分類名 = ?", "旅行の店", "国内/旅行")
        File.Delete(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "写真一覧html.lnk"))
        Dim strOut As String = Path.Combine(pGetPath2AppDataRoamingGalratecAppExeRoute(), "html")
        Dim sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")
        Dim strPhoto As Func(Of String, String) = Function(x) New Uri(Path.Combine(mstrPhotos, x)).AbsoluteUri
        MakeHtmlAlbums(m, Sub(strSelect)
                              For Each strPage As String In Directory.GetFiles(strOut, "*.html")
                                  For Each l As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(File.ReadAllText(strPage, sjis), "(?:href|src)=""([^""]*)""")
                                      Dim strLink As String = l.Groups(1).Value
                                      Assert.True(File.Exists(If(strLink.StartsWith("file:"), New Uri(strLink).LocalPath, Path.Combine(strOut, strLink))), strPage & " → " & strLink)
                                  Next
                              Next
                              If strSelect = "分類一覧" Then Exit Sub
                              If strSelect = "施設店舗一覧" Then
                                  Assert.Contains("<a href=""東京都-旅行の店.html"" target=""frameLefDownMonth"">", File.ReadAllText(Path.Combine(strOut, "東京都.html"), sjis))
                                  Dim strShop As String = File.ReadAllText(Path.Combine(strOut, "東京都-旅行の店.html"), sjis)
                                  Assert.Contains("<img src=""" & strPhoto("IMG_0002.JPG") & """", strShop)
                                  Assert.DoesNotContain("IMG_0001.JPG", strShop)
                                  Exit Sub
                              End If
                              Assert.Equal(eRetCode.ok, pChk_ShortcutMyApp("写真一覧html"))
                              Dim strIndex As String = File.ReadAllText(Path.Combine(strOut, "index_年月一覧.html"), sjis)
                              Assert.Contains("<frame src=""pageleftTop_年月一覧.html"" name=""frameLefTop""", strIndex)
                              ' The photo frame's first page closes its style before the body that shows the hint.
                              Assert.Contains("</style>" & Environment.NewLine & "<body>", File.ReadAllText(Path.Combine(strOut, "pagerightDown_年月一覧.html"), sjis))
                              ' The year list links to the year's page, the year's page to its month.
                              Assert.Contains("<a href=""2020.html"" target=""frameLefDown"">&nbsp;2020&nbsp;</a>",
                                              File.ReadAllText(Path.Combine(strOut, "pageleftTop_年月一覧.html"), sjis))
                              Dim strYear As String = File.ReadAllText(Path.Combine(strOut, "2020.html"), sjis)
                              Assert.Contains("<a href=""2020-05.html"" target=""frameLefDownMonth"">&nbsp;05月&nbsp;</a>", strYear)
                              Assert.Single(strYear.Split({"<a href="}, StringSplitOptions.None).Skip(1))
                              Dim strMonth As String = File.ReadAllText(Path.Combine(strOut, "2020-05.html"), sjis)
                              Assert.Contains("<img src=""" & strPhoto("IMG_0001.JPG") & """ width=""80""></a><br>" & Environment.NewLine & "2020/05/02 10:20<br>", strMonth)
                              Assert.Contains("<img src=""" & strPhoto("IMG_0002.JPG") & """ width=""80""></a><br>" & Environment.NewLine & "2020/05/20 08:00<br>", strMonth)
                          End Sub, "年月一覧", "施設店舗一覧", "分類一覧")
    End Sub

    ''' <summary>
    ''' 分類一覧 album, both photos in the 分類 旅行 with a comment and IMG_0002 moved to 2020/06:
    ''' each month link of the year's page points at a written page that shows that month's photo
    ''' alone, with its shooting date and comment. The desktop's opener gets the album's index with
    ''' / separators.
    ''' </summary>
    <Fact>
    Public Sub HtmlAlbumOfTheClassListWritesItsMonthPages()
        Dim m As frmPhotoMDI = ImportTwoPhotosAndStart()
        Query("UPDATE T_JPGINFO SET 分類名 = ?, コメント = ?", "旅行", "海辺にて")
        Query("UPDATE T_JPGINFO SET 撮影日 = ?, 撮影日DB = ? WHERE ファイル名 = ?", #2020/06/20 08:00:00#, #2020/06/20 08:00:00#, "IMG_0002.JPG")
        Dim strOut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Galratec", "talviLor", "html")
        Assert.Equal(Path.Combine(strOut, "index_分類一覧.html"), Opened(Sub() MakeHtmlAlbums(m, Nothing, "分類一覧")))
        Dim sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift-JIS")
        Dim strYear As String = File.ReadAllText(Path.Combine(strOut, "旅行-2020.html"), sjis)
        For Each p In {("05", "IMG_0001.JPG", "2020/05/02 10:20", "IMG_0002.JPG"), ("06", "IMG_0002.JPG", "2020/06/20 08:00", "IMG_0001.JPG")}
            Assert.Contains("<a href=""旅行-2020-" & p.Item1 & ".html"" target=""frameLefDownMonth"">", strYear)
            Dim strMonth As String = File.ReadAllText(Path.Combine(strOut, "旅行-2020-" & p.Item1 & ".html"), sjis)
            Assert.Contains("<img src=""" & New Uri(Path.Combine(mstrPhotos, p.Item2)).AbsoluteUri & """", strMonth)
            Assert.Single(strMonth.Split({"<img "}, StringSplitOptions.None).Skip(1))
            Assert.DoesNotContain(p.Item4, strMonth)
            Assert.Contains(p.Item3, strMonth)
            Assert.Contains("海辺にて", strMonth)
        Next
    End Sub

    ''' <summary>
    ''' 文字の出力設定 (red, 大, no address), then 写真出力 of the month's two photos, shrunk to 400,
    ''' the map output on for the one with a position: each is written as 撮影日時 + ファイル名 with
    ''' its date in red at the top left and the shooting time, the one taken upright turned
    ''' upright; the one with a position gets its map.
    ''' </summary>
    <Fact>
    Public Sub ExportWritesCaptionedShrunkCopies()
        Dim m As frmPhotoMDI = ImportTwoPhotosAndStart()
        AnswerDialogs(Sub() m.CmdOutPut.PerformClick(), DialogResult.OK,
                      Sub(f)
                          Dim o As frmOutPut = CType(f, frmOutPut)
                          o.lblFontFolor.ForeColor = Color.Red
                          o.CmbFontSize.Text = frmOutPut.FONT_SIZE_03
                          o.ChkAddress.Checked = False
                          o.CmdClose.PerformClick()
                      End Sub)
        Dim strOut As String = NewFolder()
        Dim strMsg As String = ExportTheMonth(m, strOut, DialogResult.Yes,
                                              Sub(p)
                                                  Assert.True(p.ChkPutMap.Checked)
                                                  p.ChkGood.Checked = False
                                                  p.ChkOutPut.Checked = True
                                                  p.ChkCurtailment.Checked = True
                                                  p.rad400.Checked = True
                                              End Sub)
        Assert.Equal("ファイルを出力します." & vbCrLf & "よろしいですか / 終了しました." & vbCrLf & "出力先フォルダを開きます.", strMsg)

        Assert.Equal({"20200502_1020_IMG_0001.jpg", "20200520_0800_IMG_0002.jpg", "20200520_0800_IMG_0002_map.jpg"},
                     Directory.GetFiles(strOut).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x))
        Dim strFile As String = Path.Combine(strOut, "20200502_1020_IMG_0001.jpg")
        Assert.Equal(#2020/05/02 10:20:30#, File.GetLastWriteTime(strFile))
        Using b As New Bitmap(strFile)
            Assert.Equal(New Size(400, 300), b.Size)
            Dim IsRed = Function(x As Integer, y As Integer) b.GetPixel(x, y).R > 180 AndAlso b.GetPixel(x, y).G < 90
            Dim intTop As Integer = 0
            Dim intRest As Integer = 0
            For x As Integer = 0 To 399
                For y As Integer = 0 To 299
                    If IsRed(x, y) Then
                        If y < 40 AndAlso x < 250 Then intTop += 1 Else intRest += 1
                    End If
                Next
            Next
            Assert.True(intTop > 100, "red caption pixels: " & intTop)
            Assert.Equal(0, intRest)
        End Using
        Using b As New Bitmap(Path.Combine(strOut, "20200520_0800_IMG_0002.jpg"))
            Assert.Equal(New Size(300, 400), b.Size)
        End Using
    End Sub

    ''' <summary>
    ''' 写真出力 with 地図出力 (on by default) of two photos far apart: each gets its own map beside
    ''' its copy, a JPEG dated with the photo's date.
    ''' </summary>
    <Fact>
    Public Sub ExportWritesAMapForEachPlace()
        Dim m As frmPhotoMDI = ImportTwoPhotosAndStart(True)
        Dim strOut As String = NewFolder()
        ExportTheMonth(m, strOut, DialogResult.Yes)
        For Each strName As String In {"20200502_1020_IMG_0001", "20200520_0800_IMG_0002"}
            Dim strMap As String = Path.Combine(strOut, strName & "_map.jpg")
            Assert.Equal(File.GetLastWriteTime(Path.Combine(strOut, strName & ".jpg")), File.GetLastWriteTime(strMap))
            Using b As New Bitmap(strMap)
                Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, b.RawFormat.Guid)
            End Using
        Next
    End Sub

    ''' <summary>
    ''' The photos' own folder (its name has capitals) is refused as the output folder, and nothing
    ''' is written into it.
    ''' </summary>
    <Fact>
    Public Sub ExportIntoThePhotosFolderIsRefused()
        Dim m As frmPhotoMDI = ImportTwoPhotosAndStart()
        Assert.Equal("出力先フォルダは、入力画像ファイルのフォルダと同じです." & vbCrLf & "出力先フォルダを変更してください.",
                     ExportTheMonth(m, mstrPhotos, DialogResult.No))
        Assert.Equal(2, Directory.GetFiles(mstrPhotos).Length)
    End Sub

    ''' <summary>
    ''' With 「いいね」のみ, only the liked photo of the two is written, with its map, and the question
    ''' says so.
    ''' </summary>
    <Fact>
    Public Sub ExportOfTheLikedOnly()
        Dim m As frmPhotoMDI = ImportTwoPhotosAndStart()
        Query("UPDATE T_JPGINFO SET いいねフラグ = 1 WHERE ファイル名 = 'IMG_0002.JPG'")
        Dim strOut As String = NewFolder()
        Dim strMsg As String = ExportTheMonth(m, strOut, DialogResult.Yes, Sub(p) p.ChkGood.Checked = True)
        Assert.StartsWith("ファイルを出力します." & vbCrLf & "「いいね」のみ出力となっています.", strMsg)
        Assert.Equal({"20200520_0800_IMG_0002.jpg", "20200520_0800_IMG_0002_map.jpg"}, Directory.GetFiles(strOut).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x))
    End Sub

    ''' <summary>
    ''' 写真出力's ファイル削除 asks, then empties the output folder; the photos' own folder is refused
    ''' and keeps its files.
    ''' </summary>
    <Fact>
    Public Sub DeleteFilesEmptiesTheOutputFolderButNotThePhotos()
        Dim m As frmPhotoMDI = ImportTwoPhotosAndStart()
        Try
            m.CmdPutJPG.PerformClick()
            Dim p As frmPutJPG = MyProject.Forms.frmPutJPG
            p.TxtPath.Text = NewFolder()
            File.WriteAllText(Path.Combine(p.TxtPath.Text, "old.jpg"), "")
            Assert.Equal("出力先フォルダのファイルを削除します.", AnswerDialogs(Sub() p.CmdDeleteFile.PerformClick(), DialogResult.Yes))
            Assert.Empty(Directory.GetFiles(p.TxtPath.Text))
            p.TxtPath.Text = mstrPhotos
            Assert.Equal("出力先フォルダは、入力画像ファイルのフォルダと同じです." & vbCrLf & "出力先フォルダを変更してください.",
                         AnswerDialogs(Sub() p.CmdDeleteFile.PerformClick(), DialogResult.Yes))
            Assert.Equal(2, Directory.GetFiles(mstrPhotos).Length)
            p.CmdClose.PerformClick()
        Finally
            m.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 写真出力's saved lists (S_PHOTEFRAME): 保存 without a name is refused; the month's two photos
    ''' saved as 旅行リスト are found by 検索 after 新規 has cleared the list, reloaded by a
    ''' double-click on the name, and deleted.
    ''' </summary>
    <Fact>
    Public Sub ExportListIsSavedFoundReloadedAndDeleted()
        Dim m As frmPhotoMDI = ImportTwoPhotosAndStart()
        Try
            Dim p As frmPutJPG = ListTheMonthForExport(m)
            Dim strItems() As String = p.LstFile.Items.Cast(Of String).ToArray()
            Assert.Equal("作成リスト名が未設定です.", AnswerDialogs(Sub() p.CmdSave.PerformClick()))
            p.TxtName.Text = "旅行リスト"
            Assert.Equal("", AnswerDialogs(Sub() p.CmdSave.PerformClick()))
            AnswerDialogs(Sub() p.CmdAddNew.PerformClick(), DialogResult.Yes)
            Assert.Empty(p.LstFile.Items)
            p.CmdFind.PerformClick()
            Assert.Equal({"旅行リスト"}, p.LstFind.Items.Cast(Of String))
            DoubleClick(p.LstFind)
            Assert.Equal("旅行リスト", p.TxtName.Text)
            Assert.Equal(strItems, p.LstFile.Items.Cast(Of String))
            p.CmdFind.PerformClick()
            Assert.Equal("登録済みのリストを削除します." & vbCrLf & " 名称:旅行リスト" & vbCrLf & "よろしいですか?",
                         AnswerDialogs(Sub() p.CmdDelete.PerformClick(), DialogResult.Yes))
            Assert.Empty(p.LstFind.Items)
            Assert.Empty(Query("SELECT 出力名 FROM S_PHOTEFRAME"))
            p.CmdClose.PerformClick()
        Finally
            m.Close()
        End Try
    End Sub
End Class
