Imports System.Collections.Generic
Imports System.IO

''' <summary>
''' The editing jobs, each through the program's own forms as the menus join them: the dust box,
''' the bulk photo editor, the shooting date, titles, address maintenance, bookmarks, and the
''' photo view's slideshow and brightness.
''' </summary>
Public Class EditJobsTests

    ''' <summary>The file key the program gives a photo: its name, "_" and its size.</summary>
    Private Shared Function Key(strDir As String, intNo As Integer) As String
        Dim fi As New FileInfo(Path.Combine(strDir, "IMG_" & intNo.ToString("0000") & ".jpg"))
        Return fi.Name & "_" & fi.Length
    End Function

    ''' <summary>Selects one photo of the list, as a click on it does.</summary>
    Private Shared Sub SelectPhoto(intIndex As Integer)
        Forms.frmClass.LstFile.ClearSelected()
        Forms.frmClass.LstFile.SelectedIndex = intIndex
    End Sub

    ''' <summary>Double-clicks a cell of a grid.</summary>
    Private Shared Sub DoubleClickCell(grid As DataGridView, intCol As Integer, intRow As Integer)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(grid, {New DataGridViewCellEventArgs(intCol, intRow)})
    End Sub

    ''' <summary>Clicks a control that is not a button (a label).</summary>
    Private Shared Sub Click(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>A photo's ごみ箱フラグ and ファイル削除フラグ, e.g. "10" for a binned photo.</summary>
    Private Shared Function Flags(strKey As String) As String
        Dim r = Query("SELECT ごみ箱フラグ, ファイル削除フラグ FROM T_JPGINFO WHERE ファイルキー = ?", strKey)(0)
        Return r("ごみ箱フラグ").ToString & r("ファイル削除フラグ").ToString
    End Function

    ''' <summary>
    ''' The bin: the list window's bin button and the photo view's take photos out of the list;
    ''' ごみ箱の整理 lists them, brings one back and deletes the other's file.
    ''' </summary>
    <Fact>
    Public Sub DustBoxBinsPhotosAndBringsThemBackOrDeletesThem()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/04/01 10:00#, #2021/04/02 10:00#, #2021/04/03 10:00#)
        Try
            Dim strKey2 As String = Key(strDir, 2)
            ' The first photo is liked and turned sepia; it keeps both through the bin.
            Assert.Equal(eRetCode.ok, pOLEDBUpdateTJPGINFOGood(Key(strDir, 1), 1))
            Assert.Equal(eRetCode.ok, pOLEDBUpdateTJPGINFOColor(Key(strDir, 1), "セピア"))
            ListFirstMonth()
            Assert.Equal(3, Forms.frmClass.LstFile.Items.Count)
            Assert.Equal(Key(strDir, 1), Forms.frmPhotoView.lblKey.Text)
            Forms.frmClass.cmdDustBox.PerformClick()
            Assert.Equal(pMSG_DUSTBOX_OUT, Forms.frmPhotoView.CmdDustBox.Text)
            SelectPhoto(1)
            Assert.Equal(pMSG_DUSTBOX_IN, Forms.frmPhotoView.CmdDustBox.Text)
            Forms.frmPhotoView.CmdDustBox.PerformClick()
            Assert.Equal("10", Flags(Key(strDir, 1)))
            Assert.Equal("10", Flags(strKey2))
            Forms.frmClass.CmdRefreshFileList.PerformClick()
            Assert.Equal(1, Forms.frmClass.LstFile.Items.Count)

            Forms.frmPhotoMDI.objMenuToolsEditPhotoDustBox.PerformClick()
            Dim frm As frmEditDustBox = Forms.frmEditDustBox
            Assert.True(frm.Visible)
            Assert.Equal("ごみ箱の整理", frm.Text)
            Assert.Equal("", AnswerDialogs(Sub() frm.CmdDustBoxFind.PerformClick(), DialogResult.OK))
            Assert.Equal(2, frm.objGrid.RowCount)
            Assert.Equal(Key(strDir, 1), frm.objGrid(3, 0).Value)
            Assert.Equal({"○", ""}, frm.objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) pIn2String(r.Cells(6).Value)))
            ' Double-clicking the first row's ごみ箱 mark takes it off; 戻す brings that photo back.
            DoubleClickCell(frm.objGrid, 2, 0)
            Assert.Equal("変更", frm.objGrid(1, 0).Value)
            frm.CmdSave.PerformClick()
            Assert.Equal("00", Flags(Key(strDir, 1)))
            Dim row = Query("SELECT いいねフラグ, 色変換 FROM T_JPGINFO WHERE ファイルキー = ?", Key(strDir, 1))(0)
            Assert.Equal("1 セピア", row("いいねフラグ").ToString & " " & row("色変換").ToString)
            ' The full delete removes the file of the photo still marked, keeps its row flagged, and
            ' the reload finds the bin empty.
            Assert.Equal("ごみ箱フラグのファイルを完全削除します." & vbCrLf & "写真が消えますが宜しいですか。 / 本当に削除します.宜しいですか. / ごみ箱は空でした.",
                         AnswerDialogs(Sub() frm.CmdDelete.PerformClick(), DialogResult.Yes))
            Assert.False(File.Exists(Path.Combine(strDir, "IMG_0002.jpg")))
            Assert.Equal("01", Flags(strKey2))
            frm.CmdClose.PerformClick()
            Assert.False(pbolLoadFormEditDustBox)

            Forms.frmClass.CmdRefreshFileList.PerformClick()
            Assert.Equal(2, Forms.frmClass.LstFile.Items.Count)

            ' With ごみ箱 shown in the list, a binned photo is listed and its button brings it back.
            SelectPhoto(1)
            Forms.frmClass.cmdDustBox.PerformClick()
            Forms.frmPhotoView.ChkDustBox.Checked = True
            Assert.Equal(2, Forms.frmClass.LstFile.Items.Count)
            SelectPhoto(1)
            Assert.Equal(pMSG_DUSTBOX_OUT, Forms.frmPhotoView.CmdDustBox.Text)
            Forms.frmPhotoView.CmdDustBox.PerformClick()
            Assert.Equal("00", Flags(Key(strDir, 3)))
            Forms.frmPhotoView.ChkDustBox.Checked = False
        Finally
            CloseList()
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The list's menu: 同一日付の写真 lists the two photos of the shown one's day, the one far away
    ''' too; 同一住所の写真 0.5km範囲 lists the shown one and the one taken near it on another day.
    ''' </summary>
    <Fact>
    Public Sub RelatedPhotosOfTheSameDayAndPlace()
        FreshDatabase()
        Dim strDir As String = NewFolder()
        MakeJpeg(Path.Combine(strDir, "IMG_0001.jpg"), #2021/07/10 09:00#, True)
        MakeJpeg(Path.Combine(strDir, "IMG_0002.jpg"), #2021/07/10 15:00#, True, {34, 1, 41, 1, 1000, 100, 135, 1, 31, 1, 1200, 100})
        MakeJpeg(Path.Combine(strDir, "IMG_0003.jpg"), #2021/07/20 10:00#, True, {35, 1, 40, 1, 3600, 100, 139, 1, 45, 1, 1800, 100})
        ImportFolder(strDir)
        Try
            ListFirstMonth()
            Dim Listed = Function() plstFileList.Select(Function(l) Path.GetFileName(l.strFileFull)).ToArray()
            Assert.Equal({"IMG_0001.jpg", "IMG_0002.jpg", "IMG_0003.jpg"}, Listed())
            Forms.frmClass.objMenuWhereDate.PerformClick()
            Assert.Equal({"IMG_0001.jpg", "IMG_0002.jpg"}, Listed())
            Forms.frmClass.objArea500m.PerformClick()
            Assert.Equal({"IMG_0001.jpg", "IMG_0003.jpg"}, Listed())
        Finally
            CloseList()
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The import dialog's 写真のチェック flags every photo whose file is gone: two moved away in turn
    ''' both end flagged; once they are back, the next check clears them.
    ''' </summary>
    <Fact>
    Public Sub PhotoCheckFlagsEveryMissingPhoto()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/04/01 10:00#, #2021/04/02 10:00#, #2021/04/03 10:00#)
        Dim strAway As String = NewFolder()
        Dim Move = Sub(strName As String, strFrom As String, strTo As String) File.Move(Path.Combine(strFrom, strName), Path.Combine(strTo, strName))
        Dim Missing = Function() String.Join(" ", Query("SELECT ファイル名 FROM T_JPGINFO WHERE ファイル削除フラグ = 1 ORDER BY ファイル名").Select(Function(r) r("ファイル名")))
        Dim frm As frmImport = Forms.frmImport
        frm.Show()
        Dim Check = Function() AnswerDialogs(Sub() frm.CmdChkJPGFile.PerformClick(), DialogResult.Yes)
        Try
            Move("IMG_0001.jpg", strDir, strAway)
            Assert.EndsWith("写真の不整合を1件、処理しました.", Check())
            Move("IMG_0002.jpg", strDir, strAway)
            Assert.EndsWith("写真の不整合を2件、処理しました.", Check())
            Assert.Equal("IMG_0001.jpg IMG_0002.jpg", Missing())
            Move("IMG_0001.jpg", strAway, strDir)
            Move("IMG_0002.jpg", strAway, strDir)
            Assert.EndsWith("写真の不整合を0件、処理しました.", Check())
            Assert.Equal("", Missing())
        Finally
            frm.Close()
            Directory.Delete(strDir, True)
            Directory.Delete(strAway, True)
        End Try
    End Sub

    ''' <summary>
    ''' The bulk editor takes in the listed photos; typed cells and a double-click on いいね mark their
    ''' rows 変更, and 保存 writes those rows only.
    ''' </summary>
    <Fact>
    Public Sub BulkEditorWritesTheChangedRows()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/05/01 10:00#, #2021/05/02 10:00#, #2021/05/03 10:00#)
        Try
            ListFirstMonth()
            ' The first photo, shown in the photo view, is turned sepia there.
            Forms.frmPhotoView.CmbColor.SelectedIndex = 2
            Assert.Equal("セピア", Query("SELECT 色変換 FROM T_JPGINFO WHERE ファイルキー = ?", Key(strDir, 1))(0)("色変換"))
            Forms.frmPhotoMDI.objMenuToolsEditPhotoInfo.PerformClick()
            Dim frm As frmEditPhotoInfo = Forms.frmEditPhotoInfo
            Assert.True(pbolLoadFormPhotoInfo)
            frm.CmdSerch.PerformClick()
            Assert.Equal(3, frm.objGrid.RowCount)
            Assert.Equal(Key(strDir, 3), frm.objGrid(3, 2).Value)
            ' The hidden path column feeds the photo view; the thumbnail is made from it.
            Assert.Equal(Path.Combine(strDir, "IMG_0001.jpg"), frm.objGrid(13, 0).Value)
            Assert.IsType(Of Bitmap)(frm.objGrid(4, 0).Value)
            frm.objGrid(8, 0).Value = "旅行"
            frm.objGrid(8, 1).Value = "旅行"
            DoubleClickCell(frm.objGrid, 6, 2)
            Assert.Equal({"変更", "変更", "変更"}, frm.objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value))
            frm.CmdSave.PerformClick()

            Assert.Equal({"", "", ""}, frm.objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value))
            Dim rows = Query("SELECT アルバム名, いいねフラグ, 色変換 FROM T_JPGINFO ORDER BY ファイル名")
            Assert.Equal({"旅行", "旅行", ""}, rows.Select(Function(r) pIn2String(r("アルバム名"))))
            Assert.Equal({"0", "0", "1"}, rows.Select(Function(r) r("いいねフラグ").ToString))
            Assert.Equal("セピア", rows(0)("色変換"))
            ' The album list the cells' panel offers now holds the new name.
            Assert.Contains("旅行", frm.LstAlbum.Items.Cast(Of Object).Select(Function(o) o.ToString))
            frm.CmdClose.PerformClick()
            Assert.False(pbolLoadFormPhotoInfo)
        Finally
            CloseList()
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The photo view's 保存 refuses 詳細編集 without a 価格, then writes the typed attributes and
    ''' details to the shown photo's row (the photo has no position, which it says); selecting the
    ''' photo again shows them.
    ''' </summary>
    <Fact>
    Public Sub PhotoViewSavesTheAttributes()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/08/01 10:00#, #2021/08/02 10:00#)
        Try
            ListFirstMonth()
            Dim v As frmPhotoView = Forms.frmPhotoView
            Dim boxes() As Control = {v.TxtAlbum, v.txtBunrui, v.TxtTenpo, v.TxtComment, v.TxtURL, v.CmbStar, v.TxtTabeta, v.CmbOsusume,
                                      v.CmbAji, v.CmbDashi, v.CmbAsari, v.CmbMen, v.CmbKarai, v.CmbKomiguai, v.CmbMachiTime}
            Dim strCols() As String = {"アルバム名", "分類名", "施設店舗名", "コメント", "URL", "ほし", "食べたもの", "おススメ度",
                                       "味", "だし", "あっさりこってり度", "めん", "辛さ", "行ったときの混み具合", "待ち時間"}
            Dim strValues() As String = {"夏休み", "旅行", "海の家", "晴れ", "http://example.com/", "☆☆", "塩ラーメン", "知人に教えたい",
                                         "塩", "魚介", "あっさり", "細麺", "普通", "はんぶん", "～15分"}
            For i As Integer = 0 To boxes.Length - 1
                boxes(i).Text = strValues(i)
            Next
            v.ChkGood.Checked = True
            v.ChkEditDetail.Checked = True
            Assert.StartsWith("価格が未設定です." & vbCrLf, AnswerDialogs(Sub() v.CmdSave.PerformClick(), DialogResult.OK))
            Assert.IsType(Of DBNull)(Query("SELECT アルバム名 FROM T_JPGINFO WHERE ファイルキー = ?", Key(strDir, 1))(0)("アルバム名"))
            v.TxtPrice.Text = "800"
            Assert.Equal("緯度DB・経度DBが、0(ゼロ)です. / 保存しました.", AnswerDialogs(Sub() v.CmdSave.PerformClick(), DialogResult.OK))
            Dim row = Query("SELECT " & String.Join(", ", strCols) & ", いいねフラグ, 価格 FROM T_JPGINFO WHERE ファイルキー = ?", Key(strDir, 1))(0)
            Assert.Equal(strValues, strCols.Select(Function(c) row(c).ToString))
            Assert.Equal("1 800", row("いいねフラグ").ToString & " " & row("価格").ToString)

            SelectPhoto(1)
            Assert.Equal("", v.TxtAlbum.Text)
            SelectPhoto(0)
            Assert.Equal(strValues, boxes.Select(Function(c) c.Text))
            Assert.Equal("800 True True", v.TxtPrice.Text & " " & v.ChkGood.Checked & " " & v.ChkEditDetail.Checked)
        Finally
            CloseList()
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' On a new catalogue, before the list window has listed a month, 一括編集's 検索 finds no photo
    ''' to take in; once a month is listed it takes in that month's photos.
    ''' </summary>
    <Fact>
    Public Sub BulkEditorSearchesBeforeAndAfterAMonthIsListed()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/05/01 10:00#, #2021/05/02 10:00#)
        ' The program's module state as at its start (its fields zeroed, then their initial values).
        plstFileList = Nothing
        GetType(bastalviLor).TypeInitializer.Invoke(Nothing, Nothing)
        Forms.frmPhotoMDI.objMenuToolsEditPhotoInfo.PerformClick()
        Dim frm As frmEditPhotoInfo = Forms.frmEditPhotoInfo
        Try
            frm.CmdSerch.PerformClick()
            Assert.Equal(0, frm.objGrid.RowCount)
            ListFirstMonth()
            frm.CmdSerch.PerformClick()
            Assert.Equal(2, frm.objGrid.RowCount)
        Finally
            frm.CmdClose.PerformClick()
            CloseList()
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on the photo view's shooting date opens 写真日付の変更 with the saved date; it
    ''' refuses a day the month does not have and saves a good date to every selected photo.
    ''' </summary>
    <Fact>
    Public Sub ShootingDateIsSavedToTheSelectedPhotos()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/06/01 10:00#, #2021/06/02 11:30:15#, #2021/06/03 10:00#)
        Try
            ListFirstMonth()
            SelectPhoto(1)
            Forms.frmClass.LstFile.SetSelected(2, True)
            Dim lstShown As New List(Of String)
            Dim strMsg As String = AnswerDialogs(Sub() DoubleClick(Forms.frmPhotoView.lblDatePhoto), DialogResult.Yes,
                Sub(f)
                    Dim frm As frmPhotoDate = CType(f, frmPhotoDate)
                    lstShown.Add(String.Join(" ", {frm.TxtDateYY, frm.TxtDateMM, frm.TxtDateDD, frm.TxtTimeHH, frm.TxtTimeMM, frm.TxtTimeSS}.Select(Function(t) t.Text)))
                    frm.TxtDateYY.Text = "2020" : frm.TxtDateMM.Text = "02" : frm.TxtDateDD.Text = "30"
                    frm.CmdSave.PerformClick()
                    Assert.True(frm.Visible)
                    frm.TxtDateDD.Text = "29"
                    frm.CmdSave.PerformClick()
                End Sub)
            Assert.Equal({"2021 06 02 11 30 15"}, lstShown)
            Assert.Equal("年月日" & vbCrLf & "日付として正しくありません. / 複数の写真に撮影日を保存します.", strMsg)
            Assert.Equal("2020/02/29 11:30:15", Forms.frmPhotoView.lblDatePhoto.Text)
            Dim rows = Query("SELECT 撮影日DB FROM T_JPGINFO ORDER BY ファイル名")
            Assert.Equal({#2021/06/01 10:00#, #2020/02/29 11:30:15#, #2020/02/29 11:30:15#}, rows.Select(Function(r) CDate(r("撮影日DB"))))
            Assert.True(Forms.frmPhotoMDI.Enabled)
        Finally
            CloseList()
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The menu タイトル opens frmTitle: a new title is saved and shown on both forms;
    ''' おすすめ度's value list takes an added value and loses a deleted one, and closing hands the
    ''' list to the photo view's combo box.
    ''' </summary>
    <Fact>
    Public Sub TitlesAndValueListsAreSavedAndHandedToThePhotoView()
        FreshDatabase()
        Forms.frmPhotoView.Show()
        Try
            Forms.frmPhotoMDI.objMenuToolsTitle.PerformClick()
            Dim frm As frmTitle = Forms.frmTitle
            Assert.True(frm.Visible)
            Assert.True(pbolLoadFormTitle)
            frm.TxtTitle01.Text = "評価"
            frm.CmdSave.PerformClick()
            Assert.Equal("評価", frm.LblTitle01.Text)
            Assert.Equal("評価", Forms.frmPhotoView.LblTitle01.Text)
            Assert.Equal("評価", Query("SELECT タイトル FROM M_TITLE WHERE ID = 1")(0)("タイトル"))

            Click(frm.LblTitleSet01)
            Assert.Equal("評価", frm.lblTitleCurrent.Text)
            For Each strValue As String In {"また行く", "もう行かない"}
                frm.TxtAtai.Text = strValue
                frm.CmdAdd.PerformClick()
            Next
            frm.LstAtai.SelectedItem = "もう行かない"
            frm.CmdDel.PerformClick()
            Dim lstValues = Query("SELECT 値 FROM M_NAMELIST WHERE 分類 = 'おすすめ度'").Select(Function(r) r("値").ToString).ToList()
            Assert.Contains("また行く", lstValues)
            Assert.DoesNotContain("もう行かない", lstValues)
            frm.CmdClose.PerformClick()
            Assert.False(pbolLoadFormTitle)
            Assert.Contains("また行く", Forms.frmPhotoView.CmbOsusume.Items.Cast(Of Object).Select(Function(o) o.ToString))
            ' The photo view's fixed lists are filled again, not doubled.
            Assert.Equal({"", "☆", "☆☆", "☆☆☆"}, Forms.frmPhotoView.CmbStar.Items.Cast(Of Object).Select(Function(o) o.ToString))
            Assert.DoesNotContain("もう行かない", Forms.frmPhotoView.CmbOsusume.Items.Cast(Of Object).Select(Function(o) o.ToString))
        Finally
            Forms.frmPhotoView.Close()
        End Try
    End Sub

    ''' <summary>
    ''' 住所登録 on the map opens frmBookMark: a new name is saved for the clicked position and listed
    ''' on the map; a name already listed is refused; with the map showing a bookmark, the dialog
    ''' opens in 変更 mode with the name fixed and moves that bookmark to the new position; the list's
    ''' 削除 takes it off again.
    ''' </summary>
    <Fact>
    Public Sub BookmarkIsSavedRefusedMovedAndDeleted()
        FreshDatabase()
        Dim frmM As frmMap = Forms.frmMap
        ' Mono's WebBrowser (the map) fails to paint its background here; without a handler Mono
        ' ends the application on such an error, where .NET would show it.
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(o, ev) Return
        AddHandler Application.ThreadException, onError
        frmM.Show()
        Try
            Dim lstMode As New List(Of String)
            Dim Register = Function(strIdo As String, strName As String, strBookMark As String) As String
                               frmM.TxtIdoClick.Text = strIdo
                               frmM.TxtKeidoClick.Text = "139.7671"
                               frmM.txtAddressName.Text = "東京都千代田区丸の内1丁目"
                               frmM.TxtPrif.Text = "東京都"
                               frmM.TxtBookMark.Text = strBookMark
                               Return AnswerDialogs(Sub() frmM.CmdUpDateBookMark.PerformClick(), DialogResult.OK,
                                   Sub(f)
                                       Dim frm As frmBookMark = CType(f, frmBookMark)
                                       lstMode.Add(frm.lblMode.Text & " " & frm.TxtIdoPrev.Visible)
                                       If frm.TxtBookMark.Enabled Then frm.TxtBookMark.Text = strName
                                       frm.CmdSave.PerformClick()
                                       If frm.Visible Then frm.Close()
                                   End Sub)
                           End Function
            Assert.Equal("", Register("35.6812", "会社", ""))
            Assert.Equal("すでに登録済みです.", Register("35.6899", "会社", ""))
            Assert.Equal("", Register("35.6813", "", "会社"))
            Assert.Equal({"新規 False", "新規 False", "変更 True"}, lstMode)

            Dim rows = Query("SELECT 緯度数値, 住所名, 都道府県名 FROM M_GEOINFO WHERE お気に入り = '会社'")
            Assert.Equal(1, rows.Count)
            Assert.Equal(35.6813, CDbl(rows(0)("緯度数値")))
            Assert.Equal("東京都", rows(0)("都道府県名"))
            Assert.Equal({"会社", "35.6813", "139.7671"}, frmM.LstBookMark.Items.Cast(Of Object).Last().ToString.Split(ControlChars.Tab).Select(Function(x) x.Trim))
            ' The map's list menu 削除 takes the name off the position.
            frmM.LstBookMark.SelectedIndex = frmM.LstBookMark.Items.Count - 1
            Assert.Equal("登録住所を削除します.", AnswerDialogs(Sub() frmM.objMenuPopUpDelBookMark.PerformClick(), DialogResult.Yes))
            Assert.Equal("", Query("SELECT お気に入り FROM M_GEOINFO")(0)("お気に入り"))
            Assert.Equal({"<閉じる>"}, frmM.LstBookMark.Items.Cast(Of Object).Select(Function(o) o.ToString))
        Finally
            frmM.Close()
            RemoveHandler Application.ThreadException, onError
        End Try
    End Sub

    ''' <summary>
    ''' 地図保存, on the map of the main window, writes the map of the photo shown as
    ''' map_<photo><minute stamp>.jpg on the desktop. The Graphics it drew with is released: one
    ''' finalized with its HDC still held ends the process.
    ''' </summary>
    <Fact>
    Public Sub MapIsSavedOnTheDesktop()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/08/01 10:00#)
        ' The desktop is there, as on the users' machines.
        Dim strDesktop As String = Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)).FullName
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(o, ev) Return
        AddHandler Application.ThreadException, onError
        Try
            ' The main window shows the list, the photo view and the map; its start question is closed.
            AnswerDialogs(Sub() Forms.frmPhotoMDI.Show())
            ListFirstMonth()
            Forms.frmMap.CmdSaveMap.PerformClick()
            Dim strFile As String = Directory.GetFiles(strDesktop, "map_*.jpg").Single()
            Assert.Matches("map_IMG_0001\d{12}\.jpg$", strFile)
            Using bmp As New Bitmap(strFile)
                Assert.Equal(Forms.frmMap.objWeb.Size, bmp.Size)
            End Using
            File.Delete(strFile)
            ' The finalizers run now: a Graphics still holding its HDC throws there and ends the run.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Finally
            Forms.frmPhotoMDI.Close()
            RemoveHandler Application.ThreadException, onError
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' 住所のメンテ lists the stored positions with their photo counts; 空白住所名の取得 fills a blank
    ''' address from the reverse geocoder, an edited cell marks its row, and 保存 writes both rows;
    ''' 選択削除 deletes only a position no photo uses; a prefecture narrows the search.
    ''' </summary>
    <Fact>
    Public Sub AddressMaintenanceFetchesEditsAndSavesAddresses()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/07/01 10:00#)
        ' The reverse geocoder is the stand-in; the photo was taken at the Tokyo metropolitan office.
        Dim geo As New GeoStandIn
        Try
            Assert.Equal(eRetCode.ok, pOLEDBUpdateTJPGINFOIdoKeido(Key(strDir, 1), "35.6895", "139.6917"))
            Assert.Equal(eRetCode.ok, pOLEDBWriteMGEOINFO(35.6895, 139.6917, "", "", ""))
            Assert.Equal(eRetCode.ok, pOLEDBWriteMGEOINFO(34.6863, 135.52, "大阪府大阪市中央区大手前2丁目", "大阪府", ""))

            Forms.frmPhotoMDI.objMenuToolsAddress.PerformClick()
            Dim frm As frmEditAddress = Forms.frmEditAddress
            Assert.True(frm.Visible)
            frm.CmdSerch.PerformClick()
            Dim Cells = Function(intCol As Integer) frm.objGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) pIn2String(r.Cells(intCol).Value)).ToArray()
            Assert.Equal({"34.6863", "35.6895"}, Cells(1))
            Assert.Equal({"0", "1"}, Cells(5))

            frm.CmdSetAddrName.PerformClick()
            Assert.Equal({"大阪府大阪市中央区大手前2丁目", "東京都新宿区西新宿2丁目8-1"}, Cells(3))
            Assert.Equal({"", "変更"}, Cells(0))
            frm.objGrid(6, 0).Value = "お城"
            Assert.Equal({"変更", "変更"}, Cells(0))
            frm.CmdSave.PerformClick()
            Assert.Equal({"", ""}, Cells(0))
            Dim rows = Query("SELECT 住所名, 都道府県名, お気に入り FROM M_GEOINFO ORDER BY 緯度数値")
            Assert.Equal({"大阪府", "東京都"}, rows.Select(Function(r) r("都道府県名").ToString))
            Assert.Equal("東京都新宿区西新宿2丁目8-1", rows(1)("住所名"))
            Assert.Equal("お城", rows(0)("お気に入り"))

            ' 選択削除 refuses a position that photos use and deletes one that none uses.
            frm.objGrid.CurrentCell = frm.objGrid(1, 1)
            Assert.Equal("写真情報に登録されています." & vbCrLf & "削除できません.", AnswerDialogs(Sub() frm.objDeleteSelect.PerformClick(), DialogResult.OK))
            frm.objGrid.CurrentCell = frm.objGrid(1, 0)
            Assert.Equal("選択の住所情報を削除します.", AnswerDialogs(Sub() frm.objDeleteSelect.PerformClick(), DialogResult.Yes))
            Assert.Equal({"削除", ""}, Cells(0))
            Assert.Equal({"35.6895"}, Query("SELECT 緯度数値 FROM M_GEOINFO").Select(Function(r) r("緯度数値").ToString))

            frm.TxtPrif.Text = "東京都"
            frm.CmdSerch.PerformClick()
            Assert.Equal({"35.6895"}, Cells(1))
            frm.CmdClose.PerformClick()
            Assert.False(pbolLoadFormAddress)
        Finally
            geo.Dispose()
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The photo view's スライド button starts the slideshow on the listed photos, a photo a second;
    ''' clicked again as 中止 it stops the show at the photo on display.
    ''' </summary>
    <Fact>
    Public Sub SlideshowStopsAtItsButton()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/06/01 10:00#, #2021/06/02 10:00#, #2021/06/03 10:00#)
        Dim strStopText As String = ""
        Try
            ListFirstMonth()
            Dim cmd As Button = Forms.frmPhotoView.CmdSlide
            Using tmr As New Timer With {.Interval = 300}
                AddHandler tmr.Tick, Sub()
                                         tmr.Stop()
                                         strStopText = cmd.Text
                                         cmd.PerformClick()
                                     End Sub
                tmr.Start()
                cmd.PerformClick()
            End Using
            Assert.Equal("中止", strStopText)
            Assert.Equal("スライド", cmd.Text)
            Assert.Equal(Key(strDir, 1), Forms.frmPhotoView.lblKey.Text)
        Finally
            CloseList()
            Directory.Delete(strDir, True)
        End Try
    End Sub

    ''' <summary>
    ''' The photo view's brightness slider moved to -30 writes 明るさ -30 to the photo's row and
    ''' darkens the changed picture; its ↓ button sets it back to 0 the same way.
    ''' </summary>
    <Fact>
    Public Sub BrightnessSliderWritesAndRedrawsAndItsButtonResetsIt()
        FreshDatabase()
        Dim strDir As String = ImportPhotos(#2021/07/01 10:00#)
        Try
            ListFirstMonth()
            Dim view As frmPhotoView = Forms.frmPhotoView
            Dim Red = Function() CType(view.objPicChange.Image, Bitmap).GetPixel(400, 150).R
            Dim Brightness = Function() Query("SELECT 明るさ FROM T_JPGINFO WHERE ファイルキー = ?", Key(strDir, 1))(0)("明るさ").ToString
            Dim intRed As Integer = Red()
            view.objBrightness.Value = -30
            Assert.Equal("-30", Brightness())
            Assert.InRange(Red(), intRed * 0.6, intRed * 0.8)
            view.CmdZero.PerformClick()
            Assert.Equal(0, view.objBrightness.Value)
            Assert.Equal("0", Brightness())
            Assert.Equal(intRed, Red())
        Finally
            CloseList()
            Directory.Delete(strDir, True)
        End Try
    End Sub

End Class
