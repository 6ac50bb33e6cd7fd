''' <summary>
''' Builds a set of linked HTML frame pages from the photo database, grouped by the category chosen
''' in CmbBunrui, and keeps that choice in a per-form ini file between sessions. CmdPutHtml_Click
''' drives CreateHtml. CreateHtml empties the output folder and then calls the writers in order: the
''' frameset index, placeholder pages, the title list, one page per title listing its keys, and, for
''' 都道府県一覧, アルバム一覧 and 分類一覧, a page per title and year listing months. The photo pages come last.
''' Lists of minfPage and minfPageRightDown carry each step's results to the next.
''' </summary>
Public Class frmHtml

    ''' <summary>
    ''' One entry of the title list: a title, the keys found with it, the unit text shown after each
    ''' key, and the key page file name that CreateHtml04ToLeftDown stores back. The keys are years,
    ''' or months for 年月一覧, or shops for 施設店舗一覧.
    ''' </summary>
    Private Structure minfPage
        Dim strTitle As String
        ''' <summary>
        ''' Filled from the DOWN column in row order. CreateHtml03ToLeftTop gives each new title a
        ''' fresh ArrayList, so entries already added keep their own key list.
        ''' </summary>
        Dim arrKey As ArrayList
        ''' <summary>
        ''' Holds 年, 月 or an empty string, and is appended to the key in the link text, so key 2015
        ''' with 年 shows as 2015年 and key 03 with 月 as 03月.
        ''' </summary>
        Dim strKeyTitle As String
        Dim strFileHtml As String
    End Structure
    ''' <summary>
    ''' One month page: its file name and the title, year and month it covers. For 年月一覧 and
    ''' 施設店舗一覧 a page of a title and its key (the month, or the shop) in strKeyYear, no month.
    ''' </summary>
    Private Structure minfPageRightDown
        Dim strFileHtml As String
        Dim strKey1 As String
        Dim strKeyYear As String
        ''' <summary>
        ''' Empty for the title-key entries from CreateHtml04ToLeftDown. For those,
        ''' CreateHtml06ToRightMonth binds one parameter fewer and writes no /month in the page
        ''' heading.
        ''' </summary>
        Dim strKeyMonth As String

    End Structure
    ''''' イベント ロード
    Dim mbolEventLoad As Boolean = False

    ''''' KEY
    Private Const mKEY_KUGI As String = ":"
    ''' <summary>
    ''' A single double-quote character, used to quote every HTML attribute value written by the
    ''' writers below.
    ''' </summary>
    Private Const mCHR34 As String = """"
    ''' <summary>
    ''' 写真一覧(画面)の左上のインターネットエクスプローラーのframe名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const mNAME_LEFT_TOP = "frameLefTop"
    ''' <summary>
    ''' 写真一覧(画面)の左下のインターネットエクスプローラーのframe名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const mNAME_LEFT_DOWN = "frameLefDown"
    ''' <summary>
    ''' 写真一覧(画面)の左下の中のインターネットエクスプローラーのframe名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const mNAME_LEFT_DOWN_MONTH = "frameLefDownMonth"
    ''' <summary>
    ''' 写真一覧(画面)の右のインターネットエクスプローラーのframe名
    ''' </summary>
    ''' <remarks></remarks>
    Private Const mNAME_RIGHT = "frameRight"


    ' =======================================================================
    '   機能      : closing
    '   返り値    : なし
    '   機能説明  : 
    '   備考      : 
    ' =======================================================================
    Private Sub frmHtml_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stores the current CmbBunrui text before the form goes away, so the next Load restores
        ' the same category.
        Call GetSaveFormSetting(eGetSave.eSave)

        ' Re-enables the main form on every close, whether the close comes from CmdClose or from
        ' the window's own close box.
        frmPhotoMDI.Enabled = True
    End Sub

    ' =======================================================================
    '   機能      : LOAD
    '   返り値    : なし
    '   機能説明  : 
    '   備考      : 
    ' =======================================================================
    Private Sub frmHtml_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set while Load fills and restores the combo box, so CmbBunrui_SelectedIndexChanged
        ' ignores those changes made by code. It is cleared at the end of Load.
        mbolEventLoad = True
        ' SetComboBox first sets the default 年月一覧. If the ini file holds a saved value,
        ' GetSaveFormSetting then replaces it.
        Call SetComboBox()
        Call GetSaveFormSetting(eGetSave.eGet)

        ' Visibility is set here directly because the change handler returns early while
        ' mbolEventLoad is True.
        If CmbBunrui.Text = "画像出力一覧" Then
            LstFind.Visible = True
        Else
            LstFind.Visible = False
        End If
        ' The progress label stays hidden until an export runs.
        lblMessage.Visible = False

        ''' LstFindに登録
        Call pOLEDBGetSPHOTEFRAME2NameListBox(LstFind)
        ' An empty list gets one placeholder item, left unchecked. Otherwise every entry from the
        ' database starts checked.
        If LstFind.Items.Count = 0 Then
            LstFind.Items.Add("<データなし>")
        Else
            For ii = 0 To LstFind.Items.Count - 1
                LstFind.SetItemChecked(ii, True)
            Next
        End If

        mbolEventLoad = False
    End Sub

    ' =======================================================================
    '   機能      : クローズ
    '   返り値    : なし
    '   機能説明  : 
    '   備考      : 
    ' =======================================================================
    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        ' Closing raises FormClosing, which saves the setting and re-enables frmPhotoMDI.
        Me.Close()
    End Sub

    ' =======================================================================
    '   機能      : 一覧の変更
    '   返り値    : なし
    '   機能説明  : 
    '   備考      : 
    ' =======================================================================
    Private Sub CmbBunrui_SelectedIndexChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles CmbBunrui.SelectedIndexChanged
        ' Skips the changes Load makes itself, both the default from SetComboBox and the value
        ' restored from the ini file.
        If mbolEventLoad Then
            Exit Sub
        End If

        ' The same visibility rule as in Load: LstFind is shown only for 画像出力一覧.
        If CmbBunrui.Text = "画像出力一覧" Then
            LstFind.Visible = True
        Else
            LstFind.Visible = False
        End If
    End Sub

    ' =======================================================================
    '   機能      : Html作成ボタンクリック
    '   返り値    : なし
    '   機能説明  : 出力にHtmlを出力する
    '   備考      : 
    ' =======================================================================
    Private Sub CmdPutHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPutHtml.Click
        Dim strMsg As String
        strMsg = "Htmlを出力します."
        ' Answering No returns before anything is cleared or written.
        If MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' The message label and the button state are set before CreateHtml and restored after it.
        ' The two pEnabledCommandBoutton calls differ only in their first argument.
        Call pShowMessageLabel(Me, Me.lblMessage, True, "準備中...", 3)
        Call pEnabledCommandBoutton(Me, False, False, True)

        ' CreateHtml also asks whether to open the result, so that question comes before the
        ' buttons are switched back on.
        Call CreateHtml()

        Call pEnabledCommandBoutton(Me, True, False, True)
        Call pShowMessageLabel(Me, Me.lblMessage, False, "準備中...", 3)
    End Sub
    ''' <summary>
    ''' Fills the category list in a fixed order. These strings are the same literals that
    ''' CreateHtml and each CreateHtml0x method compare against, so renaming one here means renaming
    ''' it in every Select Case and If below.
    ''' </summary>
    Private Sub SetComboBox()
        ''' 年月一覧  2015/01/24
        ''' 都道府県一覧  2015/01/24
        ''' アルバム一覧  2015/01/24
        ''' 分類一覧  2015/01/24
        ''' 施設店舗一覧  2015/01/24

        ''' 年月一覧
        CmbBunrui.Items.Add("年月一覧")
        ''' 都道府県一覧
        CmbBunrui.Items.Add("都道府県一覧")
        ''' アルバム一覧
        CmbBunrui.Items.Add("アルバム一覧")
        ''' 分類一覧
        CmbBunrui.Items.Add("分類一覧")
        ''' 施設店舗一覧
        CmbBunrui.Items.Add("施設店舗一覧")
        ' The default when no saved value is read.
        CmbBunrui.Text = "年月一覧"
    End Sub
    ' =======================================================================
    '   機能      : ファイル取得と保存
    '   返り値    : なし
    '   機能説明  : パスの取得と保存
    '               省略時、取得
    '   備考      : 
    ' =======================================================================
    Private Sub GetSaveFormSetting(ByVal bolGet As basComm.eGetSave)
        Dim strGalratecPath As String
        Dim strPathFileIni As String

        Dim FileNumber As Integer
        Dim strLineBuffer As String

        Dim strLineBuffer2 As String
        Dim intKeyWarigiri As Integer
        Dim strKey As String
        Dim strKeyValue As String = Nothing

        ' The ini file lives in the folder returned by pGetPath2GalratecAppSettingExeRoute.
        strGalratecPath = pGetPath2GalratecAppSettingExeRoute()
        FileNumber = FreeFile()

        ' The file name joins the running program's name, an underscore and this form's Name with
        ' .ini, so each form has its own settings file.
        strPathFileIni = pAdd_PathFile(strGalratecPath, pGetApp2RouteExecuteName & "_" & Me.Name & ".ini")

        Dim objReader As System.IO.StreamReader
        Dim objWriter As System.IO.StreamWriter

        ' Any value other than eGetSave.eGet takes the save branch.
        If bolGet = eGetSave.eGet Then
            If System.IO.File.Exists(strPathFileIni) Then
                ' Read as Shift-JIS, the same encoding the save branch writes, so Japanese values
                ' such as 年月一覧 come back unchanged.
                objReader = New System.IO.StreamReader(strPathFileIni, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        strLineBuffer = objReader.ReadLine()
                        ' Blank lines are skipped, and so are lines without a colon, such as the
                        ' dashed header lines.
                        If strLineBuffer <> "" Then
                            ' The line is split at the first colon. The key keeps that colon and
                            ' the value is everything after it, so later colons stay in the value:
                            ' CMBBUNRUI:分類一覧 gives key CMBBUNRUI: and value 分類一覧.
                            intKeyWarigiri = InStr(strLineBuffer, mKEY_KUGI)
                            If intKeyWarigiri > 0 Then
                                strKey = Mid(strLineBuffer, 1, intKeyWarigiri)
                                strKeyValue = Mid(strLineBuffer, intKeyWarigiri + 1)
                                If UCase(strKeyValue) = "TRUE" Then

                                End If
                                ' Only CMBBUNRUI: is recognised. Other keys, such as # File Make
                                ' Date: from the header, match no Case and are ignored.
                                Select Case strKey
                                    Case "CMBBUNRUI" & mKEY_KUGI
                                        CmbBunrui.Text = strKeyValue
                                End Select
                            End If
                        End If
                    Loop Until strLineBuffer Is Nothing
                    ' A read error is swallowed and the default from SetComboBox stays in place.
                    objReader.Close()
                Catch ex As Exception

                End Try
            End If
        Else
            '   書込
            If System.IO.File.Exists(strPathFileIni) = True Then
                ' The old file is deleted before writing. A failed delete is swallowed here and
                ' caught by the existence check below.
                Try
                    '読込ファイル削除
                    System.IO.File.Delete(strPathFileIni)
                Catch ex As Exception

                End Try

                If System.IO.File.Exists(strPathFileIni) = True Then
                    '   readonly等で読込ファイル削除に失敗したとき、書込しない
                    Exit Sub
                End If
            End If

            ' False means overwrite. Shift-JIS matches the encoding the reader expects.
            objWriter = New System.IO.StreamWriter(strPathFileIni, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try

                ' The header needs no special handling when read back: the dashed lines have no
                ' colon and the date line's key matches nothing.
                objWriter.WriteLine("------------------------------------------------------")
                objWriter.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objWriter.WriteLine("------------------------------------------------------")

                '''フォーム毎の処理
                '-----------------------------------------------------------------------------------------------------
                ''分類
                objWriter.WriteLine("CMBBUNRUI" & mKEY_KUGI & CmbBunrui.Text)

                ' A write error is swallowed, and the setting is then not saved for this session.
                objWriter.Close()
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Runs the whole export for the category in CmbBunrui. The value it returns is
    ''' pChk_ShortcutMyApp's result, not the result of any page writer.
    ''' </summary>
    Private Function CreateHtml() As eRetCode
        Dim strOutPath As String
        Dim strSelect As String     '分類タイプ
        Dim strFind As String        '出力リストから検索

        ' Filled by CreateHtml03ToLeftTop through its ByRef parameter and then read by
        ' CreateHtml04ToLeftDown and CreateHtml05ToMonth. It starts as Nothing and is created
        ' there.
        Dim infPage As IList(Of minfPage) = Nothing
        ' Set by CreateHtml04ToLeftDown to title-key entries, then replaced by CreateHtml05ToMonth
        ' with month entries for the categories that have month pages. CreateHtml06ToRightMonth
        ' writes one photo page per entry.
        Dim rinfPage As IList(Of minfPageRightDown) = Nothing

        strSelect = CmbBunrui.Text
        strFind = LstFind.Text

        ''''htmlが一杯にならないように月別の月部分のhtmlは別の階層として作成する
        ''''  分類/yyyy/mm/file
        '''' 

        'BETA02A
        strOutPath = pAdd_PathFile(pGetPath2AppDataRoamingGalratecAppExeRoute, "html")
        'BETA02A
        ''' rinfPage  右の下
        Dim strFile As String                   '''HTML出力ファイル

        Dim strFileNameMemoLeftTop As String
        Dim strFileNameMemoLeftDown As String
        Dim strFileNameMemoRightTop As String
        Dim strFileNameMemoRightDown As String
        Dim strPathLeftTop As String
        Dim strPathLeftDown As String
        Dim strPathRightDown As String
        ' Every frame file name carries the category, as in index_分類一覧.html and
        ' pageleftTop_分類一覧.html.
        strFile = pAdd_PathFile(strOutPath, "index_" & strSelect & ".html")

        ' Only bare names go into the index's frame src attributes, so the frames resolve relative
        ' to the index in the same folder.
        strFileNameMemoLeftTop = "pageleftTop_" & strSelect & ".html"
        strFileNameMemoLeftDown = "pageleftDown_" & strSelect & ".html"
        strFileNameMemoRightTop = "pagerightTop_" & strSelect & ".html"
        strFileNameMemoRightDown = "pagerightDown_" & strSelect & ".html"

        strPathLeftTop = pAdd_PathFile(strOutPath, strFileNameMemoLeftTop)
        strPathLeftDown = pAdd_PathFile(strOutPath, strFileNameMemoLeftDown)
        ' The right-top page's path is built inline at its CreateHtml02toRight call below.
        strPathRightDown = pAdd_PathFile(strOutPath, strFileNameMemoRightDown)

        '''常に最新にする
        pRetVal = pChk_Folder(strOutPath)
        ' A missing folder is created. An existing one goes through pFolderFileDelete before
        ' anything is written.
        If pRetVal = eRetCode.failed Then
            pCreateFolder(strOutPath)
        Else
            pFolderFileDelete(strOutPath)
        End If
        ' The index is written first. If it fails, none of the other pages are written.
        pRetVal = CreateHtml01toIndex(strFile, strSelect, strFileNameMemoLeftTop, strFileNameMemoLeftDown, strFileNameMemoRightTop, strFileNameMemoRightDown)
        If pRetVal <> eRetCode.failed Then
            ' The right-down, left-down and right-top pages all start as the same placeholder
            ' text. pRetVal is reassigned by each call here, so only CreateHtml04ToLeftDown's
            ' result gates the month and photo steps.
            pRetVal = CreateHtml02toRight(strPathRightDown)
            pRetVal = CreateHtml02toRight(strPathLeftDown)
            pRetVal = CreateHtml02toRight(pAdd_PathFile(strOutPath, strFileNameMemoRightTop))

            ' Builds infPage from the database and writes the title list. It must run before
            ' CreateHtml04ToLeftDown, which reads infPage.
            pRetVal = CreateHtml03ToLeftTop(strPathLeftTop, infPage, strSelect)

            ' Writes one page per title and fills rinfPage with one entry per title and key.
            pRetVal = CreateHtml04ToLeftDown(strOutPath, infPage, strSelect, rinfPage)
            '   年月一覧、 施設店舗一覧　のときは月別の右下のindex_" & strSelect & "がない.
            If pRetVal <> eRetCode.failed AndAlso Not (strSelect = "年月一覧" Or strSelect = "施設店舗一覧") Then
                ' CreateHtml05ToMonth writes the title-year pages that CreateHtml04ToLeftDown's
                ' links name, and replaces rinfPage with one entry per month.
                ' CreateHtml06ToRightMonth therefore writes per-month photo pages for these
                ' categories.
                pRetVal = CreateHtml05ToMonth(strOutPath, strSelect, infPage, rinfPage)
                If pRetVal <> eRetCode.failed Then
                    pRetVal = CreateHtml06ToRightMonth(strOutPath, strSelect, rinfPage)
                End If
            ElseIf pRetVal <> eRetCode.failed Then
                ' Their title-key pages list the photos themselves.
                pRetVal = CreateHtml06ToRightMonth(strOutPath, strSelect, rinfPage)
            End If
        End If


        ' The function's result comes from this shortcut check, whatever the page steps returned.
        CreateHtml = pChk_ShortcutMyApp("写真一覧html")
        ' The shortcut named 写真一覧html points at the full path of the index file.
        Call pCreateFileShoutCut("写真一覧html", strFile, "", "", "")

        ' pExecuteFile opens the index with the program associated with .html files.
        If MessageBox.Show(Me, "htmlを開きますか?", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Call pExecuteFile(strFile)
        End If
    End Function

    ''' <summary>
    ''' index_の作成
    ''' </summary>
    ''' <param name="strFile"></param>
    ''' <param name="strSelect"></param>
    ''' <param name="strFileLeftTop"></param>
    ''' <param name="strFileLeftDown"></param>
    ''' <param name="strFileRightTop"></param>
    ''' <param name="strFileRightDown"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateHtml01toIndex(ByVal strFile As String, _
                                         ByVal strSelect As String, _
                                         ByVal strFileLeftTop As String, _
                                         ByVal strFileLeftDown As String, _
                                         ByVal strFileRightTop As String, _
                                         ByVal strFileRightDown As String _
                                        ) As eRetCode
        ' Stays failed unless every line is written and the file is closed.
        Dim pRetVal As eRetCode ''''''eRetCode
        Dim pError As String = ""
        pRetVal = eRetCode.failed
        Try
            Dim objWriter As System.IO.StreamWriter

            ' Overwrites any index left from an earlier run.
            objWriter = New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            objWriter.WriteLine("<!DOCTYPE HTML PUBLIC "" -// W3C // DTD HTML 4.01 Frameset//EN""  ""http://www.w3.org/TR/html4/frameset.dtd"">")
            objWriter.WriteLine("<html>")
            ' The saved-from-url mark lets Internet Explorer open the local page in the Internet
            ' zone. The 0014 is the length of about:internet.
            objWriter.WriteLine("<!-- saved from url=(0014)about:internet -->")
            objWriter.WriteLine("<head>")
            objWriter.WriteLine("<title>写真一覧</title>")
            objWriter.WriteLine("</head>")
            objWriter.WriteLine("")
            ' Two columns: a 300-pixel left column and the remaining width for the photo frame.
            objWriter.WriteLine("<frameset cols=" & mCHR34 & "300,* " & mCHR34 & ">")
            objWriter.WriteLine("")
            ' The left column is split into 40% for the title list above and 60% for the lower
            ' area.
            objWriter.WriteLine("<frameset rows=" & mCHR34 & "40%,60% " & mCHR34 & "> ")
            objWriter.WriteLine("")
            ' Titles in the top-left page open their pages in frameLefDown through their target
            ' attribute.
            objWriter.WriteLine("<frame src=" & mCHR34 & strFileLeftTop & mCHR34 & " name=" & mCHR34 & mNAME_LEFT_TOP & mCHR34 & " title=" & mCHR34 & "分類一覧" & mCHR34 & ">")
            '   分類一覧
            '   写真選択
            '   年月一覧、施設店舗一覧　　下に根拠地の一覧だけ
            '   上記以外　分類一覧　+　写真選択
            If strSelect = "年月一覧" Or strSelect = "施設店舗一覧" Then
                ' For 年月一覧 and 施設店舗一覧 the lower-left area is a single frame.
                objWriter.WriteLine("<frame src=" & mCHR34 & strFileLeftDown & mCHR34 & " name=" & mCHR34 & mNAME_LEFT_DOWN & mCHR34 & ">")
            Else
                ''''   写真の年月の一覧
                objWriter.WriteLine("<frameset cols=" & mCHR34 & "70%,* " & mCHR34 & ">")
                objWriter.WriteLine("")
                ' For the other categories the lower area is split into 70% for the key list and
                ' the rest for frameLefDownMonth, where the month lists and photo pages open.
                objWriter.WriteLine("<frame src=" & mCHR34 & strFileLeftDown & mCHR34 & " name=" & mCHR34 & mNAME_LEFT_DOWN & mCHR34 & ">")
                ' frameLefDownMonth initially shows the right-top placeholder page.
                objWriter.WriteLine("<frame src=" & mCHR34 & strFileRightTop & mCHR34 & " name=" & mCHR34 & mNAME_LEFT_DOWN_MONTH & mCHR34 & " title=" & mCHR34 & "写真一覧" & mCHR34 & ">")
                objWriter.WriteLine("</frameset>")
            End If

            ''' 写真
            objWriter.WriteLine("")
            ' The right column frame is named frameRightDown, the target of every photo link
            ' written by CreateHtml06ToRightMonth.
            objWriter.WriteLine("<frame src=" & mCHR34 & strFileRightDown & mCHR34 & " name=" & mCHR34 & "frameRightDown" & mCHR34 & " title=" & mCHR34 & "写真一覧" & mCHR34 & ">")
            objWriter.WriteLine("")
            ' Fallback text for browsers without frame support.
            objWriter.WriteLine("<noframes>")
            objWriter.WriteLine("<body>")
            objWriter.WriteLine("")
            objWriter.WriteLine("<p>フレームの代替内容</p>")
            objWriter.WriteLine("</body>")
            objWriter.WriteLine("</noframes>")
            objWriter.WriteLine("")
            ' Closes the outermost frameset. The inner framesets are closed above.
            objWriter.WriteLine("</frameset>")
            objWriter.WriteLine("")
            objWriter.WriteLine("")
            objWriter.WriteLine("</html>")
            objWriter.WriteLine("")

            objWriter.Close()
            pRetVal = eRetCode.ok
        Catch ex As Exception
            ' The error is shown here, and the caller gets failed and skips the remaining pages.
            pError = "CreateHtml01toIndexでエラーがありました."
            pError += vbCrLf & " " & ex.Message
            pError += vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, pError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        CreateHtml01toIndex = pRetVal
    End Function
    ''' <summary>
    ''' Writes the placeholder page that CreateHtml uses under three names, for frames whose real
    ''' content arrives only after a click.
    ''' </summary>
    Private Function CreateHtml02toRight(ByVal strFile As String) As eRetCode
        Dim pRetVal As eRetCode ''''''eRetCode
        Dim pError As String = ""
        pRetVal = eRetCode.failed
        Try
            Dim objWriter As System.IO.StreamWriter

            ' Overwrites the file at strFile. A failure is reported in a message box and returns
            ' failed.
            objWriter = New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            objWriter.WriteLine("<!DOCTYPE HTML PUBLIC "" -// W3C // DTD HTML 4.01 Transitional//EN"">")
            objWriter.WriteLine("<html lang=" & mCHR34 & "ja" & mCHR34 & ">")
            objWriter.WriteLine("")
            objWriter.WriteLine("<!-- saved from url=(0014)about:internet -->")
            ' The meta charset names Shift_JIS to match the writer's encoding, so the browser
            ' decodes the Japanese text correctly.
            objWriter.WriteLine("<meta content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & " http-equiv=" & mCHR34 & "content-type" & mCHR34 & ">")
            objWriter.WriteLine("<head>")
            objWriter.WriteLine("")
            objWriter.WriteLine("<title>写真一覧</title>")
            objWriter.WriteLine("</head>")
            objWriter.WriteLine("<style type=" & mCHR34 & "text/css" & mCHR34 & ">")
            objWriter.WriteLine("<!--")
            objWriter.WriteLine("H1.TITLE {")
            objWriter.WriteLine("font-size : 10.5 pt;")
            objWriter.WriteLine("font-family : " & mCHR34 & "MS UI Gothic" & mCHR34 & ";")
            objWriter.WriteLine("color : #009933;")
            objWriter.WriteLine("}")
            objWriter.WriteLine("-->")
            objWriter.WriteLine("</style>")
            objWriter.WriteLine("<body>")
            ' The only visible text on the placeholder page.
            objWriter.WriteLine("クリックして写真一覧を表示")
            objWriter.WriteLine("")
            objWriter.WriteLine("")
            objWriter.WriteLine("</body>")
            objWriter.WriteLine("</html>")

            objWriter.Close()
            pRetVal = eRetCode.ok
        Catch ex As Exception
            pError = "CreateHtml03Torightでエラーがありました."
            pError += vbCrLf & " " & ex.Message
            pError += vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, pError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        ' ok only when the whole page was written and closed.
        CreateHtml02toRight = pRetVal
    End Function

    ''' <summary>
    ''' 分類一覧の作成
    ''' </summary>
    ''' <returns>
    '''                     日付
    '''                     撮影日
    '''                     アルバム名
    '''                     画像の出力名
    ''' </returns>
    ''' <remarks></remarks>
    Private Function CreateHtml03ToLeftTop(ByVal strFile As String, _
                                    ByRef rinfPage As List(Of minfPage), _
                                    ByVal strSelect As String) As eRetCode
        ' Returns failed if the database connection cannot be opened. After that, it returns ok
        ' unless an exception reaches the outer Catch.
        CreateHtml03ToLeftTop = eRetCode.failed
        Dim pError As String = ""
        Dim strSQL As String = ""

        Dim cmdSelect As New OleDb.OleDbCommand
        Dim drSelect As OleDb.OleDbDataReader = Nothing
        Dim bolOpen As Boolean = False

        Dim strKEYTITLE As String = ""
        Dim strTITLE As String = ""
        Dim strTITLEBACK As String = ""

        Dim strKEY As String = ""
        '   ファイルごとの属性
        Dim infImageHtml As minfPage

        ' Opens pOLEDB only when no connection is open yet, and records this in bolOpen so that
        ' only a connection opened here is closed at the end.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolOpen = True
        End If
        ' The list is replaced rather than appended to, so the caller's infPage holds only this
        ' run's titles.
        rinfPage = New List(Of minfPage)
        ''''''  TITLEとDOWN
        Select Case strSelect
            ' Each query returns TITLE and DOWN columns. The title becomes a link in the top-left
            ' list and each DOWN value a key on that title's page. Here the title is the year and
            ' DOWN the two-digit month, both from 撮影日DB.
            Case "年月一覧"
                strKEYTITLE = "月"

                strSQL = "SELECT "

                strSQL = strSQL & "  Format$([撮影日DB],'yyyy') AS TITLE"
                strSQL = strSQL & ", Format$([撮影日DB],'MM') AS DOWN"
                strSQL = strSQL & " FROM T_JPGINFO AS t"
                ' Only rows where ファイル削除フラグ is 0 and ごみ箱フラグ is not 1 are kept. Every query in this
                ' form repeats this filter.
                strSQL = strSQL & " WHERE t.ファイル削除フラグ = 0"
                strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "

                ' Grouping gives one row for each year and month that has photos.
                strSQL = strSQL & " GROUP BY Format$([撮影日DB],'yyyy'),Format$([撮影日DB],'MM') "
            Case "都道府県一覧"
                ' Title is the prefecture name and DOWN the year. Rows come in M_PREFECTURE's NO
                ' order.
                strKEYTITLE = "年"
                strSQL = " SELECT "

                strSQL = strSQL & " m.都道府県名 AS TITLE"
                strSQL = strSQL & ", Format$([撮影日DB],'yyyy') AS DOWN"

                strSQL = strSQL & " FROM M_PREFECTURE AS mp "
                ' Photos are tied to a prefecture through M_GEOINFO by equal longitude and
                ' latitude values. These are inner joins, so a photo whose coordinates have no
                ' M_GEOINFO row is not listed.
                strSQL = strSQL & "   INNER JOIN (M_GEOINFO AS m "
                strSQL = strSQL & "      INNER JOIN T_JPGINFO AS t "
                strSQL = strSQL & "          ON (m.経度数値 = t.経度数値) "
                strSQL = strSQL & "          AND (m.緯度数値 = t.緯度数値)) "
                strSQL = strSQL & "       ON mp.都道府県名 = m.都道府県名"

                strSQL = strSQL & " Where m.都道府県名 Is Not Null"
                strSQL = strSQL & " AND t.ファイル削除フラグ = 0"
                strSQL = strSQL & " And t.ごみ箱フラグ <> 1 "
                strSQL = strSQL & " GROUP BY mp.[NO], m.都道府県名,Format$([撮影日DB],'yyyy') "
                strSQL = strSQL & " ORDER BY mp.[NO]"

            Case "アルバム一覧"
                ' Title is the album name and DOWN the year.
                strKEYTITLE = "年"
                strSQL = " SELECT "

                strSQL = strSQL & " t.アルバム名 AS TITLE "
                strSQL = strSQL & ", Format$([撮影日DB],'yyyy') AS DOWN"

                strSQL = strSQL & " FROM T_JPGINFO AS t "
                strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                ' Photos with an empty アルバム名 are left out.
                strSQL = strSQL & " And   t.アルバム名 <> '' "

                strSQL = strSQL & " GROUP BY t.アルバム名,Format$([撮影日DB],'yyyy')"

                strSQL = strSQL & " Order by t.アルバム名"
            Case "分類一覧"
                ' Title is the category name and DOWN the year, with empty 分類名 values left out.
                strKEYTITLE = "年"
                strSQL = " SELECT "
                strSQL = strSQL & " t.分類名 AS TITLE "
                strSQL = strSQL & ", Format$([撮影日DB],'yyyy') AS DOWN"

                strSQL = strSQL & " FROM T_JPGINFO AS t "
                strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                strSQL = strSQL & " And   t.分類名 <> '' "

                strSQL = strSQL & " GROUP BY t.分類名,Format$([撮影日DB],'yyyy')"

                strSQL = strSQL & " Order by t.分類名"
            Case "施設店舗一覧"
                ' No unit text, because the key is the shop name itself.
                strKEYTITLE = ""
                strSQL = " SELECT "
                '''上のdown=日付一覧にれんかが一覧
                strSQL = strSQL & " m.都道府県名 AS TITLE"
                ' Title is the prefecture and DOWN the shop name.
                strSQL = strSQL & " ,t.施設店舗名 AS DOWN "

                '   件数
                strSQL = strSQL & ",COUNT(t.ファイルキー) as 件数"

                strSQL = strSQL & " FROM ( "
                strSQL = strSQL & "    T_JPGINFO As t "
                strSQL = strSQL & "       INNER JOIN M_GEOINFO As m "
                strSQL = strSQL & "           On  t.経度数値 = m.経度数値 "
                strSQL = strSQL & "           And t.緯度数値 = m.緯度数値 "
                strSQL = strSQL & "       )"
                ' A LEFT join, so shops whose prefecture has no M_PREFECTURE row still appear,
                ' with mp.NO null.
                strSQL = strSQL & "        LEFT OUTER JOIN M_PREFECTURE As mp "
                strSQL = strSQL & "           On  m.都道府県名 = mp.都道府県名 "
                strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                ' Photos without a prefecture or a shop name are excluded.
                strSQL = strSQL & " And   m.都道府県名 Is Not NULL "
                strSQL = strSQL & " And   t.施設店舗名 Is Not NULL "

                strSQL = strSQL & " GROUP BY mp.NO,m.都道府県名,t.施設店舗名"
                strSQL = strSQL & " ORDER BY mp.NO,m.都道府県名,t.施設店舗名"
            Case "画像出力一覧"
                strSQL = "Select "
                strSQL = strSQL & " s.出力名 As TITLE"
                strSQL = strSQL & " FROM "
                strSQL = strSQL & "   S_PHOTEFRAME As s "
                strSQL = strSQL & " GROUP BY s.出力名"
        End Select

        Try
            '   ループ
            '       where where t.写真出力名と一致したもの
            '           t.写真出力名<>""
            cmdSelect.Connection = pOLEDB
            cmdSelect.CommandText = strSQL

            drSelect = cmdSelect.ExecuteReader()
            ' Consecutive rows with the same TITLE are folded into one minfPage whose arrKey
            ' collects their DOWN values. For example, rows (東京都, 2014), (東京都, 2015), (大阪府, 2015)
            ' give 東京都 with keys 2014 and 2015, then 大阪府 with 2015.
            If drSelect.HasRows Then
                Do While drSelect.Read()
                    strTITLE = pIn2String(drSelect("TITLE").ToString, False, "")
                    strKEY = pIn2String(drSelect("DOWN").ToString, False, "")
                    ' A row with an empty title or key is skipped and does not end the current
                    ' group.
                    If Not (strTITLE.Length = 0 Or strKEY.Length = 0) Then
                        ' On a title change the finished entry is added to the list. List.Add
                        ' stores a copy of the structure, and a new ArrayList is then assigned, so
                        ' the added copy keeps its own key list.
                        If strTITLEBACK <> "" Then
                            If strTITLE <> strTITLEBACK Then
                                rinfPage.Add(infImageHtml)
                                infImageHtml.strTitle = ""
                                infImageHtml.arrKey = New ArrayList
                            End If
                        End If
                        '   タイトル
                        infImageHtml.strTitle = pIn2String(drSelect("TITLE").ToString, False, "")
                        infImageHtml.strKeyTitle = strKEYTITLE

                        If infImageHtml.arrKey Is Nothing Then infImageHtml.arrKey = New ArrayList
                        ' Stores the DOWN value as the reader returns it, not the pIn2String
                        ' result held in strKEY.
                        infImageHtml.arrKey.Add(drSelect("DOWN"))
                    End If

                    ' Tracks the last kept title. A skipped row leaves it unchanged.
                    strTITLEBACK = infImageHtml.strTitle
                Loop
                ' The last group is never followed by a title change, so it is added after the
                ' loop.
                rinfPage.Add(infImageHtml)
            End If

            drSelect.Close()
            ' When there are no titles, no file is written and the function still returns ok.
            If rinfPage.Count = 0 Then
            Else
                Dim objWriter As System.IO.StreamWriter

                ' The top-left page: the category name as a heading, then one link per title.
                objWriter = New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                objWriter.WriteLine("<!DOCTYPE HTML Public "" -// W3C // DTD HTML 4.01 Transitional//EN"">")
                objWriter.WriteLine("<html lang=" & mCHR34 & "ja" & mCHR34 & ">")
                objWriter.WriteLine("<!-- saved from url=(0014)about:internet -->")


                objWriter.WriteLine("<meta content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & " http-equiv=" & mCHR34 & "content-type" & mCHR34 & ">")
                objWriter.WriteLine("<head>")
                objWriter.WriteLine("")
                objWriter.WriteLine("<meta http-equiv=" & mCHR34 & "Content-Type" & mCHR34 & " content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & ">")
                objWriter.WriteLine("<meta name=" & mCHR34 & "GENERATOR" & mCHR34 & "><title>画像一覧</title>")
                objWriter.WriteLine("")
                objWriter.WriteLine("<style type=" & mCHR34 & "text/css" & mCHR34 & ">")
                objWriter.WriteLine("<!--")
                objWriter.WriteLine("H1.TITLE {")
                objWriter.WriteLine("font-size : 8 pt;")
                objWriter.WriteLine("font-family : " & mCHR34 & "MS UI Gothic" & mCHR34 & ";")
                objWriter.WriteLine("color : #009933;")
                objWriter.WriteLine("}")
                objWriter.WriteLine("-->")
                objWriter.WriteLine("</style>")
                objWriter.WriteLine("</head>")
                ' The same body colours are used on every list and photo page.
                objWriter.WriteLine("<body alink=" & mCHR34 & "#ff0000" & mCHR34 & " bgcolor=" & mCHR34 & "#faf7ff" & mCHR34 & " link=" & mCHR34 & "#0000ff" & mCHR34 & " vlink=" & mCHR34 & "#800080" & mCHR34 & ">")
                objWriter.WriteLine("")

                '''''   最左上部分

                objWriter.WriteLine(strSelect & "")
                objWriter.WriteLine("<br>")
                objWriter.WriteLine("")
                objWriter.WriteLine("<br>")
                objWriter.WriteLine("")

                strTITLEBACK = ""
                ' Writes each title's link once, comparing each entry with the one before it.
                For ii = 0 To rinfPage.Count - 1
                    '   タイトル


                    '---------------------------------------
                    ''''''   印刷
                    '---------------------------------------
                    If strTITLEBACK <> rinfPage(ii).strTitle Then
                        ' The href is the title, as pReplaceInvalidChar leaves it, plus .html. This matches the file
                        ' CreateHtml04ToLeftDown writes via pAdd_PathFileNet, and the page opens
                        ' in the lower-left frame named mNAME_LEFT_DOWN.
                        objWriter.WriteLine("<a href=" & mCHR34 & pReplaceInvalidChar(rinfPage(ii).strTitle) & ".html" & mCHR34 & " target=" & mCHR34 & mNAME_LEFT_DOWN & mCHR34 & ">&nbsp;" & rinfPage(ii).strTitle & "&nbsp;</a><br>")
                    End If


                    ' A small-font spacer line after each entry.
                    objWriter.WriteLine("<font size=" & mCHR34 & "-2" & mCHR34 & "<a>&nbsp</a></font><br>")
                    strTITLEBACK = rinfPage(ii).strTitle
                Next
                objWriter.WriteLine("")
                objWriter.WriteLine("<br>")
                objWriter.WriteLine("</body>")
                objWriter.WriteLine("</html>")

                objWriter.Close()
            End If
            ' ok also when the queries found no rows.
            CreateHtml03ToLeftTop = eRetCode.ok
        Catch ex As Exception
            pError = "CreateHtml02ToLeftでエラーがありました."
            pError += vbCrLf & " " & ex.Message
            pError += vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, pError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' After an exception the function still returns failed, its initial value, but a
        ' connection opened here is closed either way.
        If bolOpen Then Call pOLEDBDisConnectDB(pOLEDB)
    End Function

    ''' <summary>
    ''' インデックス＿左下*.htmlの作成
    ''' </summary>
    ''' <paramname="strPath"></param>
    ''' <paramname="infPage"></param>
    ''' <paramname="strSelect"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateHtml04ToLeftDown(ByVal strPath As String, _
                                       ByVal infPage As List(Of minfPage), _
                                       ByVal strSelect As String, _
                                       ByRef rPage As List(Of minfPageRightDown)) As eRetCode

        ' failed if an exception occurs, ok once every title page has been written.
        CreateHtml04ToLeftDown = eRetCode.failed
        Dim pRetVal As eRetCode ''''''eRetCode
        Dim pError As String = ""
        Dim ii As Integer = 0
        Dim jj As Integer = 0
        Dim strTITLEBACK As String = ""
        Dim objWriter As IO.StreamWriter = Nothing
        Dim bolOpen As Boolean = False
        Dim infImageHtml As New minfPage
        Dim strFileName As String = ""


        Try
            ' rPage is replaced by a new list. Each key of each title adds one title-key entry
            ' with no month.
            rPage = New List(Of minfPageRightDown)
            For ii = 0 To infPage.Count - 1
                ' Each entry with a non-empty title gets its own file, and the writer still open
                ' from the previous entry is closed first.
                If strTITLEBACK <> infPage(ii).strTitle Then
                    If bolOpen Then
                        objWriter.Close()
                        bolOpen = False
                    End If

                    ' This name and the href written by CreateHtml03ToLeftTop for the same title
                    ' must change together, or the title link finds no page.
                    strFileName = pAdd_PathFileNet(strPath, pReplaceInvalidChar(infPage(ii).strTitle)) & ".html"
                    objWriter = New System.IO.StreamWriter(strFileName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                    bolOpen = True
                End If

                ' Each title page is a whole HTML document: a header, the title as a heading, then
                ' one link per key.
                objWriter.WriteLine("<!DOCTYPE HTML PUBLIC "" -// W3C // DTD HTML 4.01 Transitional//EN"">")
                objWriter.WriteLine("<html lang=" & mCHR34 & "ja" & mCHR34 & ">")
                objWriter.WriteLine("<!-- saved from url=(0014)about:internet -->")
                objWriter.WriteLine("<meta content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & " http-equiv=" & mCHR34 & "content-type" & mCHR34 & ">")
                objWriter.WriteLine("<head>")
                objWriter.WriteLine("")
                objWriter.WriteLine("<meta http-equiv=" & mCHR34 & "Content-Type" & mCHR34 & " content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & ">")
                objWriter.WriteLine("<meta name=" & mCHR34 & "GENERATOR" & mCHR34 & "><title>画像一覧</title>")
                objWriter.WriteLine("")
                objWriter.WriteLine("<style type=" & mCHR34 & "text/css" & mCHR34 & ">")
                objWriter.WriteLine("<!--")
                objWriter.WriteLine("H1.TITLE {")
                objWriter.WriteLine("font-size : 8 pt;")
                objWriter.WriteLine("font-family : " & mCHR34 & "MS UI Gothic" & mCHR34 & ";")
                objWriter.WriteLine("color : #009933;")
                objWriter.WriteLine("}")
                objWriter.WriteLine("-->")
                objWriter.WriteLine("</style>")
                objWriter.WriteLine("</head>")
                objWriter.WriteLine("<body alink=" & mCHR34 & "#ff0000" & mCHR34 & " bgcolor=" & mCHR34 & "#faf7ff" & mCHR34 & " link=" & mCHR34 & "#0000ff" & mCHR34 & " vlink=" & mCHR34 & "#800080" & mCHR34 & ">")
                objWriter.WriteLine("")
                objWriter.WriteLine("<br>")
                ' The title text, written unescaped, as the page heading.
                objWriter.WriteLine(infPage(ii).strTitle)
                objWriter.WriteLine("<br>")
                objWriter.WriteLine("")
                objWriter.WriteLine("<br>")
                objWriter.WriteLine("")
                ' For title 東京都 with keys 2014 and 2015 this writes links 2014年 and 2015年, to the
                ' names pReplaceInvalidChar makes from 東京都-2014 and 東京都-2015.
                For jj = 0 To infPage(ii).arrKey.Count - 1
                    '   タイトル

                    infImageHtml = infPage(ii)
                    ' pReplaceInvalidChar runs on the joined title and key, the same string
                    ' CreateHtml05ToMonth builds for its title-year page, so this link opens that
                    ' page. For 年月一覧 and 施設店舗一覧 the page comes from CreateHtml06ToRightMonth
                    ' instead.
                    infImageHtml.strFileHtml = pReplaceInvalidChar(infPage(ii).strTitle & "-" & infPage(ii).arrKey(jj)) & ".html"
                    ' For 年月一覧 and 施設店舗一覧 CreateHtml06ToRightMonth writes that page from rPage.
                    rPage.Add(New minfPageRightDown With {.strFileHtml = infImageHtml.strFileHtml, .strKey1 = infPage(ii).strTitle, .strKeyYear = infPage(ii).arrKey(jj).ToString})
                    '   表示
                    '---------------------------------------
                    ''''''   印刷
                    '---------------------------------------

                    objWriter.WriteLine("<a href=" & mCHR34 & infImageHtml.strFileHtml & mCHR34 & " target=" & mCHR34 & mNAME_LEFT_DOWN_MONTH & mCHR34 & ">&nbsp;" & _
                            infPage(ii).arrKey(jj) & infPage(ii).strKeyTitle & "&nbsp;</a><br>")

                    ' Spacer line after each key link.
                    objWriter.WriteLine("<font size=" & mCHR34 & "-2" & mCHR34 & "<a>&nbsp</a></font><br>")
                    ' Writes the entry back with strFileHtml set. infPage is the caller's list
                    ' object, so the caller sees the change.
                    infPage(ii) = infImageHtml
                Next
                objWriter.WriteLine("")
                objWriter.WriteLine("<br>")
                objWriter.WriteLine("</body>")
                objWriter.WriteLine("</html>")
            Next
            ' Closes the last title's writer. Earlier writers were closed as each new title began.
            If bolOpen Then objWriter.Close()
            CreateHtml04ToLeftDown = eRetCode.ok
        Catch ex As Exception
            pError = "CreateHtml04ToLeftDownでエラーがありました."
            pError += vbCrLf & " " & ex.Message
            pError += vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, pError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' For each title and each of its year keys, queries the months that have photos and writes the
    ''' title-year page of month links. It then replaces rPage with one entry per title, year and
    ''' month for CreateHtml06ToRightMonth.
    ''' </summary>
    Private Function CreateHtml05ToMonth(ByVal strPathPut As String, _
                                     ByVal strSelect As String, _
                                     ByVal infPage As List(Of minfPage), _
                                     ByRef rPage As List(Of minfPageRightDown) _
                                    ) As eRetCode

        ' Returns failed if the connection cannot be opened or an exception reaches the outer
        ' Catch.
        CreateHtml05ToMonth = eRetCode.failed
        Dim pError As String = ""
        Dim strSQL As String = ""

        Dim cmdSelect As New OleDb.OleDbCommand
        Dim drSelect As OleDb.OleDbDataReader = Nothing
        Dim bolOpen As Boolean = False

        Dim infImageHtml As String = ""       '''Htmlのタグ

        Dim strFileNameWork As String = ""    'ファイル名
        Dim strFileHtmlBody As String = ""    'index_を除いたファイル名

        Dim strKEY1 As String = ""
        Dim strKeyYear As String = ""
        '   ファイルごとの属性
        Dim infImageHtmlMonth As minfPageRightDown


        Dim ii As Integer = 0
        Dim jj As Integer = 0
        Dim kk As Integer = 0
        Dim strWORK As String = ""

        ' Holds the months found for the current title and year. It is reset before each query.
        Dim arrayMonth() As String = Nothing
        Dim iiMonth As Integer = -1
        '   Write
        Dim objWriter As System.IO.StreamWriter = Nothing


        ' The same connection rule as in CreateHtml03ToLeftTop: only a connection opened here is
        ' closed at the end.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolOpen = True
        End If

        Try
            ' The title-key list from CreateHtml04ToLeftDown is discarded here. From now on rPage
            ' holds month entries.
            rPage = New List(Of minfPageRightDown)
            For ii = 0 To infPage.Count - 1
                strKEY1 = infPage(ii).strTitle
                '   タイトル 
                For jj = 0 To infPage(ii).arrKey.Count - 1
                    ' For these categories the key is a year string, such as 2015.
                    strKeyYear = infPage(ii).arrKey(jj).ToString
                    ' The same command object is reused for every title and year, so the
                    ' parameters from the previous query must be removed first.
                    cmdSelect.Parameters.Clear()
                    Select Case strSelect
                        ''' 都道府県一覧  2015/01/24
                        Case "都道府県一覧"
                            strSQL = " SELECT "

                            strSQL = strSQL & "  Format$([撮影日DB],'MM') AS DOWN"

                            strSQL = strSQL & " FROM M_PREFECTURE AS mp "
                            strSQL = strSQL & "   INNER JOIN (M_GEOINFO AS m "
                            strSQL = strSQL & "      INNER JOIN T_JPGINFO AS t "
                            strSQL = strSQL & "          ON (m.経度数値 = t.経度数値) "
                            strSQL = strSQL & "          AND (m.緯度数値 = t.緯度数値)) "
                            strSQL = strSQL & "       ON mp.都道府県名 = m.都道府県名"

                            strSQL = strSQL & " Where m.都道府県名 Is Not Null"
                            strSQL = strSQL & " AND t.ファイル削除フラグ = 0"
                            strSQL = strSQL & " And t.ごみ箱フラグ <> 1 "
                            ' The two ? marks bind by position to @KEY1 and then @YEAR, added
                            ' below. Their names are not matched.
                            strSQL = strSQL & " And  m.都道府県名 = ?"
                            ' Compares the year of 撮影日DB, formatted as text, with the key string.
                            strSQL = strSQL & " And  Format$([撮影日DB],'YYYY') = ?"

                            ' One row per month with photos, in ascending order, such as 03 and
                            ' 07.
                            strSQL = strSQL & " GROUP BY Format$([撮影日DB],'MM') "
                            strSQL = strSQL & " ORDER BY Format$([撮影日DB],'MM') "
                            cmdSelect.Parameters.AddWithValue("@KEY1", strKEY1)
                            cmdSelect.Parameters.AddWithValue("@YEAR", strKeyYear)
                            '''アルバム一覧  2015/01/24
                        Case "アルバム一覧"
                            strSQL = " SELECT "
                            strSQL = strSQL & " Format$([撮影日DB],'MM') AS DOWN"

                            strSQL = strSQL & " FROM T_JPGINFO AS t "
                            strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                            strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                            strSQL = strSQL & " And   t.アルバム名 <> '' "
                            ' Same shape as the prefecture query, keyed on the album name instead.
                            strSQL = strSQL & " And  t.アルバム名 = ?"
                            strSQL = strSQL & " And  Format$([撮影日DB],'YYYY') = ?"


                            strSQL = strSQL & " GROUP BY Format$([撮影日DB],'MM') "
                            strSQL = strSQL & " Order by Format$([撮影日DB],'MM')"
                            cmdSelect.Parameters.AddWithValue("@KEY1", strKEY1)
                            cmdSelect.Parameters.AddWithValue("@YEAR", strKeyYear)
                            '''分類一覧  2015/01/24
                        Case "分類一覧"
                            strSQL = " SELECT "

                            strSQL = strSQL & " Format$([撮影日DB],'MM') AS DOWN"

                            strSQL = strSQL & " FROM T_JPGINFO AS t "
                            strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                            strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                            strSQL = strSQL & " And   t.分類名 <> '' "
                            ' Same again, keyed on the category name.
                            strSQL = strSQL & " And  t.分類名 = ?"
                            strSQL = strSQL & " And  Format$([撮影日DB],'YYYY') = ?"

                            strSQL = strSQL & " GROUP BY Format$([撮影日DB],'MM') "
                            strSQL = strSQL & " Order by Format$([撮影日DB],'MM')"
                            cmdSelect.Parameters.AddWithValue("@KEY1", strKEY1)
                            cmdSelect.Parameters.AddWithValue("@YEAR", strKeyYear)
                            '''''' 2016/12/27
                        Case "画像出力一覧"
                            strSQL = "SELECT "
                            strSQL = strSQL & " s.出力名 AS TITLE"
                            strSQL = strSQL & " FROM "
                            strSQL = strSQL & "   S_PHOTEFRAME AS s "

                    End Select
                    ' A failed query is reported and the loop goes on to the next year.
                    Try

                        ' iiMonth counts the rows read. Each row grows the array by one and stores
                        ' the month at the new last index, so three rows fill indexes 0 to 2.
                        ReDim arrayMonth(0)
                        iiMonth = -1
                        cmdSelect.Connection = pOLEDB
                        cmdSelect.CommandText = strSQL
                        drSelect = cmdSelect.ExecuteReader()

                        If drSelect.HasRows Then
                            Do While drSelect.Read()
                                iiMonth += 1
                                ReDim Preserve arrayMonth(iiMonth)
                                ' DOWN holds the two-digit month string produced by the query's
                                ' Format$.
                                arrayMonth(iiMonth) = drSelect("DOWN")
                            Loop
                        End If
                        drSelect.Close()
                        cmdSelect.Dispose()
                    Catch ex As Exception
                        pError = "CreateHtml05ToRightTopでエラーがありました."
                        pError += vbCrLf & " " & ex.Message
                        pError += vbCrLf & "のエラーがありました."
                        MessageBox.Show(Me, pError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End Try

                    If arrayMonth.Length = 0 Then
                    Else

                        ' The file is named from the title and year, such as 東京都-2015 after
                        ' pReplaceInvalidChar. This matches the strFileHtml that
                        ' CreateHtml04ToLeftDown linked for the same key.
                        strFileNameWork = pAdd_PathFileNet(strPathPut, pReplaceInvalidChar(strKEY1 & "-" & strKeyYear) & ".html")
                        ' Overwrites any file of that name. This writer is closed before the next
                        ' year's page is opened.
                        objWriter = New System.IO.StreamWriter(strFileNameWork, False, System.Text.Encoding.GetEncoding("Shift-JIS"))


                        objWriter.WriteLine("<!DOCTYPE HTML PUBLIC "" -// W3C // DTD HTML 4.01 Transitional//EN"">")
                        objWriter.WriteLine("<html lang=" & mCHR34 & "ja" & mCHR34 & ">")
                        objWriter.WriteLine("<!-- saved from url=(0014)about:internet -->")
                        objWriter.WriteLine("<meta content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & " http-equiv=" & mCHR34 & "content-type" & mCHR34 & ">")
                        objWriter.WriteLine("<head>")
                        objWriter.WriteLine("")
                        objWriter.WriteLine("<meta http-equiv=" & mCHR34 & "Content-Type" & mCHR34 & " content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & ">")
                        objWriter.WriteLine("<meta name=" & mCHR34 & "GENERATOR" & mCHR34 & "><title>画像一覧</title>")
                        objWriter.WriteLine("")
                        objWriter.WriteLine("<style type=" & mCHR34 & "text/css" & mCHR34 & ">")
                        objWriter.WriteLine("<!--")
                        objWriter.WriteLine("H1.TITLE {")
                        objWriter.WriteLine("font-size : 8 pt;")
                        objWriter.WriteLine("font-family : " & mCHR34 & "MS UI Gothic" & mCHR34 & ";")
                        objWriter.WriteLine("color : #009933;")
                        objWriter.WriteLine("}")
                        objWriter.WriteLine("-->")
                        objWriter.WriteLine("</style>")
                        objWriter.WriteLine("</head>")
                        objWriter.WriteLine("<body alink=" & mCHR34 & "#ff0000" & mCHR34 & " bgcolor=" & mCHR34 & "#faf7ff" & mCHR34 & " link=" & mCHR34 & "#0000ff" & mCHR34 & " vlink=" & mCHR34 & "#800080" & mCHR34 & ">")


                        objWriter.WriteLine("<br>")
                        objWriter.WriteLine("")
                        ' Each month gets one link and one rPage entry. For 東京都, 2015 and months
                        ' 03 and 07, the links open the pages named from 東京都-2015-03 and
                        ' 東京都-2015-07.
                        For kk = 0 To arrayMonth.Length - 1
                            ' pReplaceInvalidChar runs on the whole joined string, as in the other
                            ' writers, so the name here equals the one CreateHtml06ToRightMonth
                            ' writes for this entry.
                            infImageHtmlMonth.strFileHtml = pReplaceInvalidChar(strKEY1 & "-" & strKeyYear & "-" & arrayMonth(kk)) & ".html"

                            infImageHtmlMonth.strKey1 = strKEY1
                            infImageHtmlMonth.strKeyYear = strKeyYear
                            ' Setting strKeyMonth makes CreateHtml06ToRightMonth add the month
                            ' parameter and the /month heading for this entry.
                            infImageHtmlMonth.strKeyMonth = arrayMonth(kk)


                            ' The target is frameLefDownMonth, the same frame this list opens in,
                            ' so a month link replaces the list with that month's photos.
                            objWriter.WriteLine("<a href=" & mCHR34 & infImageHtmlMonth.strFileHtml & _
                                mCHR34 & " target=" & mCHR34 & mNAME_LEFT_DOWN_MONTH & _
                                                mCHR34 & ">&nbsp;" & arrayMonth(kk).ToString & _
                                                "&nbsp;</a>")
                            objWriter.WriteLine("<br>")
                            objWriter.WriteLine("<font size=" & mCHR34 & _
                                    "-2" & mCHR34 & _
                                            "<a>&nbsp</a></font><br>")
                            '''''Form2に記録
                            rPage.Add(infImageHtmlMonth)
                        Next
                        objWriter.WriteLine("")
                        objWriter.WriteLine("<br>")
                        objWriter.WriteLine("</body>")
                        objWriter.WriteLine("</html>")

                        ' Closed once per title-year page, before the loop moves on.
                        objWriter.Close()

                    End If
                Next
            Next
            ' ok even if some per-year queries failed, because the inner Catch handled those.
            CreateHtml05ToMonth = eRetCode.ok
        Catch ex As Exception
            pError = "CreateHtml05ToMonthでエラーがありました."
            pError += vbCrLf & " " & ex.Message
            pError += vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, pError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Closes only a connection opened at the start of this function.
        If bolOpen Then
            Call pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function

    ''' <summary>
    ''' Writes one photo page per rPage entry. Each page has a thumbnail, date and comment for every
    ''' matching photo, and each thumbnail links to the full image in frameRightDown.
    ''' </summary>
    Private Function CreateHtml06ToRightMonth(ByVal strPathPut As String, _
                                     ByVal strSelect As String, _
                                     ByRef rPage As List(Of minfPageRightDown) _
                                     ) As eRetCode

        ' failed if rPage is Nothing, the connection cannot be opened, or an exception reaches the
        ' Catch.
        CreateHtml06ToRightMonth = eRetCode.failed
        Dim pError As String = ""
        Dim strSQL As String = ""

        Dim cmdSelect As New OleDb.OleDbCommand
        Dim drSelect As OleDb.OleDbDataReader = Nothing
        Dim bolOpen As Boolean = False

        ' Holds the file URL of the current photo, used for both the link and the thumbnail.
        Dim strFileJpg As String = ""         '写真のファイル(file:///)
        Dim ii As Integer = 0
        Dim objWriter As System.IO.StreamWriter = Nothing

        ' With no list there is nothing to write, and the function returns failed.
        If rPage Is Nothing Then Exit Function
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolOpen = True
        End If

        Try
            ' One query and one file per entry. Command, reader and connection are shared across
            ' iterations.
            For ii = 0 To rPage.Count - 1
                ' The same FROM and WHERE as CreateHtml05ToMonth's query for strSelect, narrowed to
                ' the page's month; for 年月一覧 and 施設店舗一覧, as CreateHtml03ToLeftTop's query,
                ' narrowed to the page's title and key.
                Select Case strSelect
                    Case "都道府県一覧"
                        strSQL = " FROM M_PREFECTURE AS mp "
                        strSQL = strSQL & "   INNER JOIN (M_GEOINFO AS m "
                        strSQL = strSQL & "      INNER JOIN T_JPGINFO AS t "
                        strSQL = strSQL & "          ON (m.経度数値 = t.経度数値) "
                        strSQL = strSQL & "          AND (m.緯度数値 = t.緯度数値)) "
                        strSQL = strSQL & "       ON mp.都道府県名 = m.都道府県名"
                        strSQL = strSQL & " Where m.都道府県名 Is Not Null"
                        strSQL = strSQL & " AND t.ファイル削除フラグ = 0"
                        strSQL = strSQL & " And t.ごみ箱フラグ <> 1 "
                        ' This mark takes the entry's title.
                        strSQL = strSQL & " And  m.都道府県名 = ?"
                    Case "アルバム一覧"
                        strSQL = " FROM T_JPGINFO AS t "
                        strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                        strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                        strSQL = strSQL & " And   t.アルバム名 <> '' "
                        strSQL = strSQL & " And  t.アルバム名 = ?"
                    Case "分類一覧"
                        strSQL = " FROM T_JPGINFO AS t "
                        strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                        strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                        strSQL = strSQL & " And   t.分類名 <> '' "
                        strSQL = strSQL & " And  t.分類名 = ?"
                    Case "年月一覧"
                        ' The title is the year and the key (strKeyYear) the month, matched below.
                        strSQL = " FROM T_JPGINFO AS t "
                        strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                        strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                    Case "施設店舗一覧"
                        ' The title is the prefecture and the key (strKeyYear) the shop.
                        strSQL = " FROM T_JPGINFO As t "
                        ' Unlike CreateHtml03ToLeftTop's query, M_PREFECTURE is not joined here.
                        ' The prefecture is matched on M_GEOINFO directly.
                        strSQL = strSQL & "       INNER JOIN M_GEOINFO As m "
                        strSQL = strSQL & "           On  t.経度数値 = m.経度数値 "
                        strSQL = strSQL & "           And t.緯度数値 = m.緯度数値 "
                        strSQL = strSQL & " Where t.ファイル削除フラグ = 0"
                        strSQL = strSQL & " And   t.ごみ箱フラグ <> 1 "
                        ' The title fills this mark and the key (the shop) the next one.
                        strSQL = strSQL & " And   m.都道府県名 = ?"
                        strSQL = strSQL & " And   t.施設店舗名 = ?"
                End Select
                ' SELECT is put in front once the FROM and WHERE parts are chosen, so every case
                ' shares one column list.
                strSQL = "SELECT t.パス名, t.ファイル名, t.撮影日, t.コメント" & strSQL
                ' A shop's page (施設店舗一覧) is of any date.
                If strSelect <> "施設店舗一覧" Then
                    ' For 年月一覧 these two are the only marks: the title (a year) binds to the YYYY
                    ' mark and the key (a month) to the MM mark.
                    strSQL = strSQL & " And  Format$([撮影日DB],'YYYY') = ?"
                    strSQL = strSQL & " And  Format$([撮影日DB],'MM') = ?"
                End If
                ' Oldest photo first.
                strSQL = strSQL & " ORDER BY t.撮影日DB"
                ' OleDb binds the ? marks by position: KEY1, YEAR, MONTH (a page with a month).
                cmdSelect.Parameters.Clear()
                ' For a 分類一覧 month entry such as 風景, 2015, 03, the three marks get 風景, 2015 and
                ' 03. For a 年月一覧 entry 2015, 03 there is no month, so only 2015 and 03 are added,
                ' and they fill the YYYY and MM marks.
                cmdSelect.Parameters.AddWithValue("@KEY1", rPage(ii).strKey1)
                cmdSelect.Parameters.AddWithValue("@YEAR", rPage(ii).strKeyYear)
                ' Only month entries from CreateHtml05ToMonth have strKeyMonth. The title-key
                ' entries from CreateHtml04ToLeftDown leave it empty.
                If rPage(ii).strKeyMonth <> "" Then cmdSelect.Parameters.AddWithValue("@MONTH", rPage(ii).strKeyMonth)
                cmdSelect.Connection = pOLEDB
                cmdSelect.CommandText = strSQL
                drSelect = cmdSelect.ExecuteReader()

                ' The name the month links (CreateHtml05ToMonth's, or CreateHtml04ToLeftDown's for
                ' 年月一覧 and 施設店舗一覧) open in mNAME_LEFT_DOWN_MONTH.
                objWriter = New System.IO.StreamWriter(pAdd_PathFileNet(strPathPut, rPage(ii).strFileHtml), False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                ' Each photo page is a whole HTML document in the same style as the list pages.
                objWriter.WriteLine("<!DOCTYPE HTML PUBLIC "" -// W3C // DTD HTML 4.01 Transitional//EN"">")
                objWriter.WriteLine("<html lang=" & mCHR34 & "ja" & mCHR34 & ">")
                objWriter.WriteLine("<!-- saved from url=(0014)about:internet -->")
                objWriter.WriteLine("<meta content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & " http-equiv=" & mCHR34 & "content-type" & mCHR34 & ">")
                objWriter.WriteLine("<head>")
                objWriter.WriteLine("")
                objWriter.WriteLine("<meta http-equiv=" & mCHR34 & "Content-Type" & mCHR34 & " content=" & mCHR34 & "text/html; charset=Shift_JIS" & mCHR34 & ">")
                objWriter.WriteLine("<meta name=" & mCHR34 & "GENERATOR" & mCHR34 & "><title>画像一覧</title>")
                objWriter.WriteLine("")
                objWriter.WriteLine("<style type=" & mCHR34 & "text/css" & mCHR34 & ">")
                objWriter.WriteLine("<!--")
                objWriter.WriteLine("H1.TITLE {")
                objWriter.WriteLine("font-size : 8 pt;")
                objWriter.WriteLine("font-family : " & mCHR34 & "MS UI Gothic" & mCHR34 & ";")
                objWriter.WriteLine("color : #009933;")
                objWriter.WriteLine("}")
                objWriter.WriteLine("-->")
                objWriter.WriteLine("</style>")
                objWriter.WriteLine("</head>")
                objWriter.WriteLine("<body alink=" & mCHR34 & "#ff0000" & mCHR34 & " bgcolor=" & mCHR34 & "#faf7ff" & mCHR34 & " link=" & mCHR34 & "#0000ff" & mCHR34 & " vlink=" & mCHR34 & "#800080" & mCHR34 & ">")
                objWriter.WriteLine("<br>")
                ' The heading is the title and key, plus /month when there is one, such as
                ' 東京都&nbsp;2015/03.
                objWriter.WriteLine(rPage(ii).strKey1 & "&nbsp;" & rPage(ii).strKeyYear & If(rPage(ii).strKeyMonth = "", "", "/" & rPage(ii).strKeyMonth))
                objWriter.WriteLine("<br>")
                ' An entry with no matching photos still gets a page, with only its heading.
                Do While drSelect.Read()
                    ' The photos sit outside strPathPut, so they are referenced by a file:/// URL.
                    strFileJpg = New Uri(pAdd_PathFile(pIn2String(drSelect("パス名"), False, ""), pIn2String(drSelect("ファイル名"), False, ""))).AbsoluteUri
                    ' A click shows the photo in the right-hand frame, frameRightDown.
                    objWriter.WriteLine("<a href=" & mCHR34 & strFileJpg & mCHR34 & " target=" & mCHR34 & "frameRightDown" & mCHR34 & ">" & _
                                        "<img src=" & mCHR34 & strFileJpg & mCHR34 & " width=" & mCHR34 & "80" & mCHR34 & "></a><br>")
                    ' pIn2String is given the format yyyy/MM/dd HH:mm for the shooting date.
                    objWriter.WriteLine(pIn2String(drSelect("撮影日"), False, "yyyy/MM/dd HH:mm") & "<br>")
                    ' The photo's comment, or an empty line when it has none.
                    objWriter.WriteLine(pIn2String(drSelect("コメント"), False, "") & "<br>")
                    ' Spacer line after each photo.
                    objWriter.WriteLine("<font size=" & mCHR34 & "-2" & mCHR34 & "<a>&nbsp</a></font><br>")
                Loop
                ' The reader is closed before the next entry reuses the command and connection.
                drSelect.Close()
                objWriter.WriteLine("")
                objWriter.WriteLine("<br>")
                objWriter.WriteLine("</body>")
                objWriter.WriteLine("</html>")
                ' Each page's writer is closed before the next entry opens its own file.
                objWriter.Close()
            Next
            ' ok once every entry has its page.
            CreateHtml06ToRightMonth = eRetCode.ok
        Catch ex As Exception
            ' The first exception ends the loop. Pages already written stay in the folder.
            pError = "CreateHtml06ToRightMonthでエラーがありました."
            pError += vbCrLf & " " & ex.Message
            pError += vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, pError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Only a connection opened here is closed.
        If bolOpen Then Call pOLEDBDisConnectDB(pOLEDB)
    End Function

End Class
