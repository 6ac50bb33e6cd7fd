' Shows a map for a photo's coordinates in an embedded WebBrowser, and lets the user read, correct
' and store those coordinates, address names, prefectures and bookmarks. Most actions end in
' pLoadMap. It looks up the address, builds HTML or a URL for the chosen map service, and adds a
' history entry. TxtIdoPrev/TxtKeidoPrev hold the last drawn pair so that an unchanged position is
' not redrawn; handlers blank them to force a redraw. Boolean flags guard against re-entry.
' mbolEvents is shared by most handlers and by pLoadMap, so a handler holding it must release it
' before calling pLoadMap. Combo settings are read from an ini file on Load and written back once
' on closing.
Imports System.IO
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Management
Imports System.Security
Imports System.Security.Permissions
Imports System.Runtime.InteropServices

Public Class frmMap
    ''' <summary>
    ''' Raised only while pLoadMap adds an entry to LstHistory, so code reacting to that list can
    ''' tell a programmatic insert from a user action.
    ''' </summary>
    Private mbolEventsAddHisory As Boolean = False
    ''' <summary>
    ''' Separator between key and value in the ini records, and between prefecture and shop name in
    ''' LstTenpo items.
    ''' </summary>
    Private Const mKEY_KUGI As String = ":"
    Private objWebBrowerCtrl As clsWebBrowserControler

    Dim mbolShown As Boolean = False
    ' Shownイベントで初期描画を行う為フラグ

    Dim mbolEvents As Boolean = False
    ''' <summary>
    ''' True for the whole of frmMap_Load; Resize, CmdRedraw and CmbMapType_TextChanged do nothing
    ''' while it is set.
    ''' </summary>
    Dim mbolLoadEvents As Boolean = False
    ''' <summary>
    ''' Guards CmdNext/CmdPrev separately from mbolEvents, so stepping through files is not blocked
    ''' by other handlers.
    ''' </summary>
    Dim mbolEventsNextPrev As Boolean = False
    ''' <summary>
    ''' Makes the settings save in FormClosing run only once, even if the closing event is raised
    ''' again.
    ''' </summary>
    Dim mfrmClosing As Boolean = False

    ''' <summary>
    ''' Set by SetComboBox while it fills the combos, so the zoom and map-name change handlers do
    ''' not start a map load for each item added.
    ''' </summary>
    Dim mSetComboBoxData As Boolean = False
    ''' <summary>
    ''' True from the start of a navigation until DocumentCompleted fires or pLoadMap catches an
    ''' error.
    ''' </summary>
    Dim mRoadingMap As Boolean = False
    ''' <summary>
    ''' When True, pLoadMap skips its same-coordinate check once and then clears the flag.
    ''' </summary>
    Dim mReLoadMap As Boolean = False

    Public pbolAutoLoad As Boolean = False
    ''' <summary>
    ''' While True, pLoadMap labels the marker "検索結果" instead of deriving a label from the photo
    ''' view.
    ''' </summary>
    Public pbolLoadMap2AddressName As Boolean = False
    ''' <summary>
    ''' When True, pLoadMap still refreshes the address fields and history but does not navigate the
    ''' browser.
    ''' </summary>
    Public pbolReloadMapIsNo As Boolean = False
    ''' <summary>
    ''' When True, pLoadMap does not append the drawn position to LstHistory.
    ''' </summary>
    Public pNoSetMapHistory As Boolean = False

    Public pbolMapPut2Jpg As Boolean = False
    ' 描画領域をIDにしてdescriptionをjpegへ書き込み

    ' google map無料版　上限数
    ' クライアント２５０/日 サーバー２５００/日
    Const mMSG_MAP_NAME_BING As String = "Bing"
    ''' <summary>
    ''' The map-name constants are matched against CmbMapName.Text both in frmMap_Resize and in
    ''' pLoadMap's service dispatch, so their text must equal the combo items.
    ''' </summary>
    Const mMSG_MAP_NAME_GOOGLE As String = "Google"
    Const mMSG_MAP_NAME_GOOGLE_WEB As String = "Google(Web)"
    Const mMSG_MAP_NAME_国土地理院 As String = "国土地理院"
    ''' <summary>
    ''' Saves the window layout and then this form's own ini settings. mfrmClosing is set after the
    ''' first save so that later closing events write nothing.
    ''' </summary>
    Public Sub frmClass_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mfrmClosing = False Then
            basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, True, False, True, False, False, False, False)
            GetSaveFormSetting(basComm.eGetSave.eSave)
            mfrmClosing = True
        End If
    End Sub
    ''' <summary>
    ''' Load runs with mbolLoadEvents raised, so layout and map loading are postponed. Resize is
    ''' skipped here and frmMap_Shown performs the first layout. The combos are filled before the
    ''' ini is read, so saved values overwrite the defaults. The registry emulation key is written
    ''' before the first Navigate so it applies to the page loaded here.
    ''' </summary>
    Private Sub frmMap_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mbolLoadEvents = True
        basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, True, False, True, False, False, False, False)
        basWinAPI.pRemoveTitleBarCloseButtom(Me)

        SetComboBox()
        GetSaveFormSetting(basComm.eGetSave.eGet)

        ' The scripting object lets pages shown in the control call back into .NET; pLoadMap
        ' assigns a fresh instance again for the HTML-based services.
        objWeb.ObjectForScripting = New ExternalGMapObj
        objWeb.ScriptErrorsSuppressed = True

        ' All pop-up lists start hidden; buttons toggle them later.
        LstHistory.Visible = False
        LstBookMark.Visible = False
        LstPrif.Visible = False
        LstTenpo.Visible = False

        lblClick.Visible = False

        SetBrowserFeatureControlIEVersion()

        objWeb.Navigate("http://maps.example/photoinfo.html")

        lblMessageStatus.Text = "[再描画]ボタンを押してください."
        ' The redraw hint is prepared here but only shown after the user finishes a resize
        ' (ResizeEnd).
        lblMessageStatus.Visible = False

        mbolLoadEvents = False
    End Sub

    ''' <summary>
    ''' The first Resize was suppressed during Load, so the first Shown event performs the initial
    ''' layout; later Shown events do nothing.
    ''' </summary>
    Private Sub frmMap_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If mbolShown = False Then
            mbolShown = True
            frmMap_Resize(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Lays out lists and buttons relative to the toolbars and the browser, so the browser must be
    ''' positioned before the button row and history list that depend on objWeb.Top.
    ''' </summary>
    Private Sub frmMap_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        If mbolLoadEvents = True Then Exit Sub

        Dim siz As System.Drawing.Size
        siz = Me.ClientSize

        Dim objWebTop As Integer = 0
        Dim WH As basCommForm.pinfWH = basCommForm.pGetFormClientSize(Me)
        Dim myH As Integer = 0

        ' ブックマーク一覧の位置
        LstBookMark.Top = objToolBar.Top + objToolBar.Height
        ' Bookmark and shop lists are right-aligned under the first toolbar and run to the bottom
        ' of the client area.
        LstBookMark.Left = siz.Width - LstBookMark.Width
        LstBookMark.Height = siz.Height - objToolBar.Height

        LstTenpo.Top = objToolBar.Top + objToolBar.Height
        LstTenpo.Left = siz.Width - LstTenpo.Width
        LstTenpo.Height = siz.Height - objToolBar.Height

        ' Web位置
        If objToolBar3.Visible = True Then
            objWebTop = objToolBar3.Top + objToolBar3.Height
        Else
            objWebTop = objToolBar2.Top + objToolBar2.Height
        End If
        objWeb.Top = objWebTop
        objWeb.Width = siz.Width
        objWeb.Height = siz.Height - objWebTop - objStatus.Height

        ' 地図種類の部品の表示
        If CmbMapName.Text = mMSG_MAP_NAME_BING Then
            myH = WH.h - CmdPrev.Height - objStatus.Height
        Else
            myH = objWeb.Top
        End If
        CmdPrev.Top = myH

        CmdNext.Top = myH
        CmdSaveMap.Top = myH
        CmdHistory.Top = myH
        CmbZoom.Top = myH
        CmbMapName.Top = myH
        CmdRedraw.Top = myH

        ' 履歴の部品の位置
        If myH = objWeb.Top Then
            LstHistory.Top = CmdPrev.Top + CmdPrev.Height    ' 履歴の位置
        Else
            LstHistory.Top = objWeb.Top + CmdPrev.Height    ' 履歴の位置
        End If
        LstHistory.Left = objWeb.Left
        ' Width is a Double division assigned to an Integer, so it is rounded; a 1000-pixel
        ' browser gives a 333-pixel list.
        LstHistory.Width = objWeb.Width / 3
        LstHistory.Height = objWeb.Height - CmdPrev.Height * 2

        '都道府県名
        LstPrif.Top = objToolBar3.Height * 3
        LstPrif.Left = lblAddName.Width + txtAddressName.Width + CmbPrif.Width
        ' The prefecture list height is changed only when the space below its top exceeds one
        ' toolbar height; otherwise it keeps its previous height.
        If siz.Height - LstPrif.Top > objToolBar.Height Then
            LstPrif.Height = siz.Height - LstPrif.Top
        End If
    End Sub

    Private Sub frmMap_ResizeEnd(sender As System.Object, e As System.EventArgs) Handles Me.ResizeEnd
        lblMessageStatus.Visible = True

    End Sub

    Private Sub frmMap_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged

    End Sub
    ''' <summary>
    ''' Blanking TxtIdoPrev makes it differ from txtIdo, so pLoadMap's same-position check cannot
    ''' skip the redraw.
    ''' </summary>
    Private Sub CmdRedraw_Click(sender As System.Object, e As System.EventArgs) Handles CmdRedraw.Click
        If Not (mbolLoadEvents) Then
            ' 強制的にload_mapを呼ぶ
            TxtIdoPrev.Text = ""
            lblMessageStatus.Visible = False
            pLoadMap()
        End If
    End Sub

    ''' <summary>
    ''' Fires when a page finishes loading and clears mRoadingMap, which re-enables pLoadMap. Any
    ''' exception is swallowed so the event cannot raise an error.
    ''' </summary>
    Private Sub objWeb_DocumentCompleted(sender As System.Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles objWeb.DocumentCompleted
        Try
            objWeb.ReadyState.ToString()

            Application.DoEvents()
            mRoadingMap = False
            Dim bolBusy As Boolean = objWeb.IsBusy
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Changing the map type forces a reload through the blanked TxtIdoPrev; this is skipped during
    ''' Load.
    ''' </summary>
    Private Sub CmbMapType_TextChanged(sender As Object, e As System.EventArgs) Handles CmbMapType.TextChanged

        If Not (mbolLoadEvents) Then
            ' 強制的にload_mapを呼ぶ
            TxtIdoPrev.Text = ""
            pLoadMap()
        End If
    End Sub

    Private Sub CmbZoom_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles CmbZoom.SelectedValueChanged
        ' "-1" in both previous fields ensures the current coordinates never match them, so the
        ' new zoom is always drawn.
        If Not (mSetComboBoxData) Then
            TxtIdoPrev.Text = "-1"
            TxtKeidoPrev.Text = "-1"
            pLoadMap()
        End If
    End Sub

    Private Sub CmbMapName_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbMapName.SelectedIndexChanged
        If Not (mSetComboBoxData) Then
            TxtIdoPrev.Text = "-1"
            TxtKeidoPrev.Text = "-1"
            ' Relayout comes first because the button row moves between top and bottom depending
            ' on whether Bing is selected.
            frmMap_Resize(sender, e)
            pLoadMap()
        End If
    End Sub

    ''' <summary>
    ''' Writes the clicked coordinates to every file selected in frmClass.LstFile. Nothing happens
    ''' when the clicked latitude text is empty or no file is selected. Two or more selected files
    ''' require confirmation; any answer except No proceeds. If the address is empty, it is filled
    ''' from the database first and then from pYahooIdoKeido2AddressName. Afterwards the photo view
    ''' gets the new values. If the map centre differs from the clicked point, the centre is moved
    ''' and redrawn.
    ''' </summary>
    Private Sub CmdSetIdoKeido_Click(sender As System.Object, e As System.EventArgs) Handles CmdSetIdoKeido.Click
        If mbolEvents = False Then
            mbolEvents = True
            Dim LstFile As ListBox = frmClass.LstFile

            Dim idx As Integer = 0
            Dim bolExec As Boolean = False

            Dim strIdo As String = TxtIdoClick.Text
            Dim strKeido As String = TxtKeidoClick.Text

            ' pIn2Number converts the text fields; only the raw texts are stored per file, while
            ' the numbers are used for the address lookup.
            Dim Ido As Double = pIn2Number(strIdo)
            Dim Keido As Double = pIn2Number(strKeido)
            Dim AddressName As String = ""
            Dim strPrif As String = ""
            Dim BookMark As String = ""

            If strIdo.Length <> 0 Then
                If LstFile.SelectedIndices.Count <> 0 Then
                    If LstFile.SelectedIndices.Count = 1 Then
                        bolExec = True
                    Else
                        If MsgBox("複数選択されています." & vbCrLf & "同じ緯度・経度として保存しますか?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "確認") <> MsgBoxResult.No Then
                            bolExec = True
                        End If
                    End If
                End If

                If bolExec = True Then
                    basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "保存中...", 3)
                    pRetVal = pConnectPhotoInfoMDB(pOLEDB)
                    If pRetVal <> eRetCode.failed Then
                        If txtAddressName.Text.Length = 0 Then
                            pRetVal = pOLEDBGetIdoKeido2AddressName(Ido, Keido, AddressName, strPrif, BookMark)
                            If pRetVal = eRetCode.failed Then
                                pRetVal = pYahooIdoKeido2AddressName(Ido, Keido, AddressName, strPrif, BookMark, False)
                                If pRetVal <> eRetCode.failed Then txtAddressName.Text = AddressName
                            Else
                                txtAddressName.Text = AddressName
                            End If
                            TxtPrif.Text = strPrif
                        End If
                        ' Each selected index maps into plstFileList, whose strKey identifies the
                        ' database row to update.
                        For i As Integer = 0 To LstFile.SelectedIndices.Count - 1
                            idx = LstFile.SelectedIndices(i)
                            pRetVal = pOLEDBUpdateTJPGINFOIdoKeido(plstFileList(idx).strKey, strIdo, strKeido)
                        Next
                    End If
                    ' Runs even when the database connection failed, so the photo view shows the
                    ' new coordinates either way.
                    frmPhotoView.pSetDBIdoKeido(strIdo, strKeido)
                    basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "保存中...", 3)

                    If lblClick.Visible = True Then
                        ' mbolEvents is released around the call and raised again afterwards, so
                        ' the geo-info save runs under the same guard state as a direct button
                        ' click.
                        mbolEvents = False
                        CmdSaveGEOINFO_Click(sender, e)
                        mbolEvents = True
                    End If

                    If txtIdo.Text <> TxtIdoClick.Text Or TxtKeido.Text <> TxtKeidoClick.Text Then
                        ' pLoadMap exits at once while mbolEvents is True, so the guard must be
                        ' dropped before the centre is moved and redrawn.
                        mbolEvents = False
                        txtIdo.Text = TxtIdoClick.Text
                        TxtKeido.Text = TxtKeidoClick.Text
                        pLoadMap()
                    End If
                End If
            End If
            ' Releases the guard on every path through this handler, including the early ones
            ' where nothing was saved.
            mbolEvents = False
        End If

    End Sub
    Private Sub CmdNext_Click(sender As System.Object, e As System.EventArgs) Handles CmdNext.Click
        If mbolEventsNextPrev = False Then
            mbolEventsNextPrev = True

            ' frmClass owns the file list; True steps forward and False steps back.
            frmClass.pLstFileNextPrev(True)
            mbolEventsNextPrev = False
        End If
    End Sub

    Private Sub CmdPrev_Click(sender As System.Object, e As System.EventArgs) Handles CmdPrev.Click
        If mbolEventsNextPrev = False Then
            mbolEventsNextPrev = True

            frmClass.pLstFileNextPrev(False)
            mbolEventsNextPrev = False
        End If
    End Sub

    ''' <summary>
    ''' Resolves the clicked point to an address through pYahooIdoKeido2AddressName; a zero latitude
    ''' skips the lookup. When no prefecture comes back, the first list entry found inside the
    ''' address is used. For example, "東京都港区…" picks an entry "東京都" when it is listed.
    ''' </summary>
    Private Sub CmdGetIdoKeido2Address_Click(sender As System.Object, e As System.EventArgs) Handles CmdGetIdoKeido2Address.Click
        If mbolEvents = False Then
            mbolEvents = True

            Dim AddressName As String = ""
            Dim strPrif As String = ""
            Dim BookMark As String = ""

            Dim IDO As Double = pIn2Number(TxtIdoClick.Text)
            Dim KEIDO As Double = pIn2Number(TxtKeidoClick.Text)

            If IDO <> 0 Then
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "緯度・経度から住所名を取得中です...", 3)
                pRetVal = pYahooIdoKeido2AddressName(IDO, KEIDO, AddressName, strPrif, BookMark, False)
                ' A return value of 0 counts as success here.
                If pRetVal = 0 Then
                    txtAddressName.Text = AddressName
                    If strPrif.Length = 0 Then
                        ' The prefecture list is filled from the database only on first use and
                        ' then reused.
                        If LstPrif.Items.Count = 0 Then
                            pOLEDBGetMPREFECTURE2ListBox(LstPrif)
                        End If
                        Dim idx As Integer = 0
                        For idx = 0 To LstPrif.Items.Count - 1
                            If InStr(AddressName, LstPrif.Items(idx)) > 0 Then
                                strPrif = LstPrif.Items(idx)
                                Exit For
                            End If
                        Next
                    End If
                    TxtPrif.Text = strPrif

                End If
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "緯度・経度から住所名を取得中です...", 3)
            End If

            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' Toggles the prefecture list, but only once an address name exists. Showing it hides the shop
    ''' and bookmark lists so only one pop-up list is visible at a time.
    ''' </summary>
    Private Sub CmbPrif_Click(sender As System.Object, e As System.EventArgs) Handles CmbPrif.Click
        If mbolEvents = False Then
            mbolEvents = True
            If txtAddressName.Text.Length <> 0 Then
                LstPrif.Visible = Not LstPrif.Visible
                If LstPrif.Visible = True Then
                    If LstPrif.Items.Count = 0 Then
                        basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "都道府県リスト取得中です...", 3)
                        pOLEDBGetMPREFECTURE2ListBox(LstPrif)
                        basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "都道府県リスト取得中です...", 3)
                    End If
                    LstTenpo.Visible = False
                    LstBookMark.Visible = False
                    LstPrif.Focus()
                End If
            End If
            mbolEvents = False
        End If

    End Sub

    Private Sub ChkMarkGalratec_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkMarkGalratec.CheckedChanged
        pCheckBackColor(ChkMarkGalratec, Me)
    End Sub

    ''' <summary>
    ''' The selected prefecture is copied only when the list has items; the list always closes.
    ''' </summary>
    Private Sub LstPrif_DoubleClick(sender As System.Object, e As System.EventArgs) Handles LstPrif.DoubleClick
        If LstPrif.Items.Count <> 0 Then
            TxtPrif.Text = LstPrif.Text
        End If
        LstPrif.Visible = False
    End Sub

    ''' <summary>
    ''' IME is on while editing the Japanese address and off again when focus leaves.
    ''' </summary>
    Private Sub txtAddressName_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtAddressName.GotFocus
        txtAddressName.TextBox.ImeMode = Windows.Forms.ImeMode.On
    End Sub

    Private Sub txtAddressName_LostFocus(sender As System.Object, e As System.EventArgs) Handles txtAddressName.LostFocus
        txtAddressName.TextBox.ImeMode = Windows.Forms.ImeMode.Off
    End Sub

    ''' <summary>
    ''' Bookmark items hold name, latitude and longitude separated by tabs; the "&lt;閉じる&gt;" item
    ''' just closes the list. The map is drawn with the address-name label and the guard released.
    ''' The clicked-point fields and bookmark name are filled only after the draw, so pLoadMap falls
    ''' back to them only if the item's own coordinates are zero.
    ''' </summary>
    Private Sub LstBookMark_DoubleClick(sender As System.Object, e As System.EventArgs) Handles LstBookMark.DoubleClick
        If mbolEvents = False Then
            mbolEvents = True

            Dim ary() As String = Nothing
            If LstBookMark.Text = "<閉じる>" Then
                LstBookMark.Visible = False
            Else
                ary = Split(LstBookMark.Text, vbTab)
                ' Items not split into exactly three tab-separated parts are ignored.
                If ary.Length = 3 Then
                    pbolLoadMap2AddressName = True
                    txtIdo.Text = ary(1).Trim
                    TxtKeido.Text = ary(2).Trim
                    mbolEvents = False

                    pLoadMap()

                    TxtIdoClick.Text = ary(1).Trim
                    TxtKeidoClick.Text = ary(2).Trim
                    TxtBookMark.Text = ary(0).Trim
                    pbolLoadMap2AddressName = False
                End If
            End If
            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' The first time the list is opened it is filled from the database; later toggles reuse the
    ''' loaded items.
    ''' </summary>
    Private Sub CmdBookMark_Click(sender As System.Object, e As System.EventArgs) Handles CmdBookMark.Click
        If mbolEvents = False Then
            mbolEvents = True

            LstBookMark.Visible = Not LstBookMark.Visible
            If LstBookMark.Visible = True Then
                If LstBookMark.Items.Count = 0 Then
                    basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "ブックマーク取得中です...", 3)
                    pOLEDBGetBookMark2ListBox(LstBookMark, True)
                    basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "ブックマーク取得中です...", 3)
                End If
                LstTenpo.Visible = False
                LstPrif.Visible = False
            End If
            mbolEvents = False
        End If

    End Sub

    ''' <summary>
    ''' Opens frmBookMark as a modal dialog to create or rename a bookmark. The clicked point is
    ''' used unless its latitude is 0, in which case the map centre is used. Coordinates, an address
    ''' name and a prefecture are all required before the guard is taken. The viewer window is
    ''' hidden for the dialog and restored as topmost afterwards.
    ''' </summary>
    Private Sub CmdUpDateBookMark_Click(sender As System.Object, e As System.EventArgs) Handles CmdUpDateBookMark.Click
        Dim MSG As String = ""
        Dim bolErr As Boolean = False
        Dim Ido As Double = pIn2Number(TxtIdoClick.Text)
        Dim Keido As Double = pIn2Number(TxtKeidoClick.Text)
        If Ido = 0 Then
            Ido = pIn2Number(txtIdo.Text)
            Keido = pIn2Number(TxtKeido.Text)
        End If
        If Ido = 0 Or Keido = 0 Then
            MSG = "緯度・経度が未設定です."
            bolErr = True
        Else
            If txtAddressName.Text = "" Then
                MSG = "住所名が未設定です."
                bolErr = True
            ElseIf TxtPrif.Text = "" Then
                MSG = "都道府県が未設定です."
                bolErr = True
            End If
        End If
        If bolErr = True Then
            MsgBox(MSG, MsgBoxStyle.Critical, "確認")
            Exit Sub
        End If
        If mbolEvents = False Then
            mbolEvents = True

            Dim bolView As Boolean = frmViewer.Visible
            Dim ary() As String = Nothing
            If bolView = True Then frmViewer.Visible = False
            '一覧を非表示にする.
            Me.LstPrif.Visible = False
            Me.LstBookMark.Visible = False
            Me.LstHistory.Visible = False

            frmBookMark.MaximizeBox = False
            frmBookMark.MinimizeBox = False

            frmBookMark.TxtIdo.Text = Ido.ToString()
            frmBookMark.TxtKeido.Text = Keido.ToString()
            frmBookMark.TxtAddressName.Text = txtAddressName.Text
            frmBookMark.TxtPrif.Text = TxtPrif.Text
            frmBookMark.TxtBookMark.Text = TxtBookMark.Text

            ' An empty bookmark name means "新規" mode, where the name can be typed. An existing
            ' name means "変更" mode, where the name box is disabled and the current centre is
            ' passed as the previous position.
            If TxtBookMark.Text.Length = 0 Then
                frmBookMark.lblMode.Text = "新規"
                frmBookMark.TxtBookMark.ReadOnly = False
                frmBookMark.TxtBookMark.BackColor = Color.White
                frmBookMark.TxtBookMark.ForeColor = Color.Black
            Else
                frmBookMark.lblMode.Text = "変更"
                frmBookMark.TxtBookMark.Enabled = False
                frmBookMark.TxtBookMark.BackColor = txtIdo.BackColor
                frmBookMark.TxtBookMark.ForeColor = txtIdo.ForeColor
                frmBookMark.TxtIdoPrev.Text = txtIdo.Text
                frmBookMark.TxtKeidoPrev.Text = TxtKeido.Text
            End If

            ' The previous-position fields are shown only when the name box is disabled, which
            ' happens only in change mode.
            frmBookMark.TxtIdoPrev.Visible = Not (frmBookMark.TxtBookMark.Enabled)
            frmBookMark.TxtKeidoPrev.Visible = Not (frmBookMark.TxtBookMark.Enabled)
            frmBookMark.lblIdoPrev.Visible = Not (frmBookMark.TxtBookMark.Enabled)
            frmBookMark.lblKeidoPrev.Visible = Not (frmBookMark.TxtBookMark.Enabled)

            If LstBookMark.Items.Count = 0 Then
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "ブックマーク取得中です...", 3)
                pOLEDBGetBookMark2ListBox(LstBookMark, True)
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "ブックマーク取得中です...", 3)
            End If
            ' With exactly one item the dialog's list is left as it is. Otherwise it is rebuilt
            ' from the names (first tab field) of every well-formed item, skipping "<閉じる>".
            If LstBookMark.Items.Count = 1 Then
            Else
                frmBookMark.lstBookMark.Items.Clear()
                For idx As Integer = 0 To LstBookMark.Items.Count - 1
                    If "<閉じる>" <> LstBookMark.Items(idx) Then
                        ary = Split(LstBookMark.Items(idx), vbTab)
                        If ary.Length = 3 Then
                            frmBookMark.lstBookMark.Items.Add(ary(0))
                        End If
                    End If
                Next
            End If
            basWinAPI.pSetWindowPos2TopMost(CLng(frmBookMark.Handle))

            frmBookMark.TxtBookMark.Focus()
            System.Windows.Forms.Application.DoEvents()

            frmBookMark.ShowDialog()
            ' The dialog is disposed after it closes.
            frmBookMark.Dispose()

            If bolView = True Then
                frmViewer.Visible = bolView
                basWinAPI.pSetWindowPos2TopMost(CLng(frmViewer.Handle))
            End If

            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the address and prefecture for a coordinate pair, using the clicked point or, when
    ''' its latitude is 0, the map centre. Either coordinate being zero, or a missing address or
    ''' prefecture, stops with a message before anything is written.
    ''' </summary>
    Private Sub CmdSaveGEOINFO_Click(sender As System.Object, e As System.EventArgs) Handles CmdSaveGEOINFO.Click
        Dim Ido As Double = pIn2Number(TxtIdoClick.Text)
        Dim Keido As Double = pIn2Number(TxtKeidoClick.Text)
        If Ido = 0 Then
            Ido = pIn2Number(txtIdo.Text)
            Keido = pIn2Number(TxtKeido.Text)
        End If
        Dim strAddress As String = pIn2String(txtAddressName.Text, False, "")
        Dim strPrif As String = pIn2String(TxtPrif.Text, False, "")

        If Ido = 0 Or Keido = 0 Then
            MsgBox("緯度・経度が未設定です.", MsgBoxStyle.Critical, "確認")
            Exit Sub
        End If
        If strAddress = "" Or strPrif = "" Then
            MsgBox("住所名または都道府県名が未設定です.", MsgBoxStyle.Critical, "確認")
            Exit Sub
        End If

        pOLEDBWriteMGEOINFOIdoKeidoToAddressName(Ido, Keido, strAddress, strPrif)
    End Sub

    ''' <summary>
    ''' Deletes a bookmark by writing an empty name for its coordinates, after a Yes confirmation,
    ''' then reloads the list so the entry disappears.
    ''' </summary>
    Private Sub objMenuPopUpDelBookMark_Click(sender As System.Object, e As System.EventArgs) Handles objMenuPopUpDelBookMark.Click
        If LstBookMark.SelectedIndex = -1 Then Exit Sub
        If LstBookMark.Text = "<閉じる>" Then
            Exit Sub
        Else
            Dim ary() As String = Nothing
            ary = Split(LstBookMark.Text, vbTab)
            If ary.Length = 3 Then

                If MsgBox("登録住所を削除します.", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "確認") <> MsgBoxResult.Yes Then Exit Sub

                pOLEDBUpdateMGEOINFOBookMark(ary(1).Trim, ary(2).Trim, "")
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "ブックマークの取得中です...", 3)
                pOLEDBGetBookMark2ListBox(LstBookMark, True)
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "ブックマーク取得中です...", 3)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Toggles the shop list and, when showing it, hides the other two lists. The items are loaded
    ''' from the database only the first time.
    ''' </summary>
    Private Sub CmdTenpo_Click(sender As System.Object, e As System.EventArgs) Handles CmdTenpo.Click
        LstTenpo.Visible = Not LstTenpo.Visible
        If LstTenpo.Visible = True Then
            LstPrif.Visible = False
            LstBookMark.Visible = False
            If LstTenpo.Items.Count = 0 Then
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "店舗・施設情報の取得中です...", 3)
                pOLEDBGetTenpo2ListBox(LstTenpo, True, True)
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "ブックマーク取得中です...", 3)
            End If
            LstTenpo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shop items have the form prefecture, separator, shop name. SetTenpoNm2Address fills the
    ''' address and both coordinate pairs from the database. The map is redrawn only when a matching
    ''' row was found, and the list closes either way.
    ''' </summary>
    Private Sub LstTenpo_DoubleClick(sender As System.Object, e As System.EventArgs) Handles LstTenpo.DoubleClick
        If LstTenpo.SelectedIndex = -1 Then Exit Sub
        If LstTenpo.Text = "<閉じる>" Then
            LstTenpo.Visible = False
        Else
            pRetVal = SetTenpoNm2Address(LstTenpo.Text)
            If pRetVal <> eRetCode.failed Then
                pLoadMap()
                TxtIdoClick.Text = txtIdo.Text
                TxtKeidoClick.Text = TxtKeido.Text
            End If
            LstTenpo.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Saves a screenshot of the browser to the desktop, named after the photo open in
    ''' frmPhotoView. For example, IMG_0012.JPG becomes "map_IMG_0012", followed by a twelve-digit
    ''' year-to-minute stamp and ".jpg". Nothing is saved when no photo file is shown.
    ''' </summary>
    Private Sub CmdSaveMap_Click(sender As System.Object, e As System.EventArgs) Handles CmdSaveMap.Click
        If mbolEvents = False Then
            mbolEvents = True

            Dim strPath As String = pIn2String(frmPhotoView.lblFileJPG.Text, False, "")
            Dim strKey As String = pIn2String(frmPhotoView.lblKey.Text, False, "")
            Dim strNam As String = ""
            Dim nowDate As Date = Now
            Dim strPhotoSaveName As String = ""
            Dim strBitMapName As String = ""

            'デスクトップのパス名を取得
            Dim desktop = pGetPath2DeskTop()

            'デスクトップに保存
            If strPath = "" Then
                MsgBox("ファイルが選択されていません.", MsgBoxStyle.Critical, "確認")
            Else
                strNam = pGetFilePathName2FileName(strPath)
                strPhotoSaveName = pGetFileName2NoExtend(strNam)
                strBitMapName = "map_" & strPhotoSaveName & Format(Now, "yyyyMMddHHmm") & ".jpg"
                strBitMapName = pAdd_PathFile(desktop, strBitMapName)

                Dim pstrFileName As String = strBitMapName
                Dim pstrErr As String = ""

                ' A file with the same name, created within the same minute, is deleted first so
                ' Save can write it again.
                pFileChkDelete(pstrFileName, pstrErr)

                ' Captures the web control as shown on screen. Save errors are reported, and the
                ' bitmap is always disposed.
                Dim bitmp As System.Drawing.Bitmap = pCaptureControlAPI(objWeb)
                Try
                    bitmp.Save(strBitMapName)
                Catch ex As Exception
                    MsgBox("地図画像の保存でエラーがありました." & vbCrLf & ex.Message, MsgBoxStyle.Critical, "確認")
                Finally
                    bitmp.Dispose()
                End Try

            End If
            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' Only toggles the history list and gives it focus when shown; the entries themselves are
    ''' added by pLoadMap.
    ''' </summary>
    Private Sub CmdHistory_Click(sender As System.Object, e As System.EventArgs) Handles CmdHistory.Click
        If mbolEvents = False Then
            mbolEvents = True

            LstHistory.Visible = Not LstHistory.Visible
            If LstHistory.Visible Then LstHistory.Focus()

            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' History items use the same tab-separated three-part layout that pLoadMap writes (address,
    ''' latitude, longitude). Blanking TxtIdoPrev forces the redraw, and the clicked point is set to
    ''' the chosen position so later saves use it.
    ''' </summary>
    Private Sub LstHistory_DoubleClick(sender As System.Object, e As System.EventArgs) Handles LstHistory.DoubleClick
        If mbolEvents = False Then
            mbolEvents = True

            If Me.LstHistory.SelectedIndex <> -1 Then
                Dim ary() As String = Split(LstHistory.Text, vbTab)

                If ary.Length = 3 Then
                    TxtIdoPrev.Text = ""
                    txtIdo.Text = ary(1)
                    TxtKeido.Text = ary(2)

                    TxtIdoClick.Text = txtIdo.Text
                    TxtKeidoClick.Text = TxtKeido.Text

                    mbolEvents = False

                    pLoadMap()
                    LstHistory.Visible = False
                End If
            End If
            mbolEvents = False
        End If

    End Sub


    ''' <summary>
    ''' Registers the running executable's file name under the FEATURE_BROWSER_EMULATION key, which
    ''' selects the engine mode the WebBrowser control uses for this process.
    ''' </summary>
    Private Sub SetBrowserFeatureControlIEVersion()
        Dim appName As String = Path.GetFileName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName)
        SetBrowserFratureControlKey("FEATURE_BROWSER_EMULATION", appName, 11001)

    End Sub
    ''' <summary>
    ''' Writes a DWORD under the current user's Internet Explorer FeatureControl key; CreateSubKey
    ''' opens the key or creates it. Any registry error is swallowed.
    ''' </summary>
    Private Sub SetBrowserFratureControlKey(feature As String, appName As String, value As Integer)

        Try
            Dim featureControlRegKey As String = "Software\Microsoft\Internet Explorer\Main\FeatureControl\"
            Using regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(featureControlRegKey & feature)
                regKey.SetValue(appName, value, RegistryValueKind.DWord)
            End Using

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Central redraw routine. It exits when another guarded handler is running or a page is still
    ''' loading. It also exits when the centre equals the last drawn pair, unless mReLoadMap is set.
    ''' The address fields are always refreshed. The marker label, map type and chosen service
    ''' decide what the browser receives. The previous-position fields are updated on every path
    ''' that passes the guards, including when the coordinates are zero.
    ''' </summary>
    Public Sub pLoadMap()
        ' 地図の描画:前回と同じ座標→前回と同じ座標
        If mbolEvents Then Exit Sub
        If mRoadingMap = True Then Exit Sub

        mbolEvents = True

        If mReLoadMap = False Then
            If txtIdo.Text = TxtIdoPrev.Text AndAlso TxtKeido.Text = TxtKeidoPrev.Text Then
                mbolEvents = False
                Exit Sub '前回描画と同じ緯度・経度の為　再描画無し.
            End If
        Else
            mReLoadMap = False
        End If

        Dim Ido As Double = pIn2Number(txtIdo.Text)
        Dim Keido As String = pIn2Number(TxtKeido.Text)
        Dim BookMark As String = ""
        Dim PrifName As String = ""
        Dim MsgErr As String = ""
        Dim strTenpo As String = pIn2String(frmPhotoView.TxtTenpo.Text, False, "")
        Dim strPath As String = ""
        Dim PrevAddressName As String = ""
        Dim Zoom As Integer = pIn2Number(CmbZoom.Text)
        Dim H As Integer = Me.objWeb.Height
        Dim W As Integer = Me.objWeb.Width

        ' A zero centre coordinate falls back to the clicked point, so a map can be drawn from a
        ' click alone.
        If Ido = 0 Or Keido = 0 Then
            Ido = pIn2Number(TxtIdoClick.Text)
            Keido = pIn2Number(TxtKeidoClick.Text)
        End If

        ' An empty or non-numeric zoom gives 0, which becomes 18, the same default SetComboBox
        ' selects.
        If Zoom = 0 Then Zoom = 18

        Dim aryTenpo(0) As String

        ' The marker label comes from the first non-empty source: the shop name, then the
        ' category, then the photo key up to its first dot ("IMG_0012.JPG" gives "IMG_0012"). "!"
        ' is used when all are empty.
        If pbolLoadMap2AddressName = True Then
            strTenpo = "検索結果"
        Else
            If strTenpo = "" Then
                strTenpo = pIn2String(frmPhotoView.txtBunrui.Text, False, "")
            End If
            If strTenpo = "" Then
                strTenpo = pIn2String(frmPhotoView.lblKey.Text, False, "")
                If InStr(strTenpo, ".") > 0 Then strTenpo = Split(strTenpo, ".")(0)
            End If
        End If
        If strTenpo = "" Then strTenpo = "!"

        Try
            If Ido = 0 Or Keido = 0 Then
                frmPhotoMDI.pPutToolBarMessage("緯度・経度が未設定です.")
            Else
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "地図データ読み込み中...", 3)

                ' On a failed lookup the address, prefecture and bookmark fields are blanked, so
                ' stale text from an earlier position is not kept.
                If pYahooIdoKeido2AddressName(Ido, Keido, PrevAddressName, PrifName, BookMark, True) = eRetCode.failed Then
                    objStatusLabel.Text = ""
                    txtAddressName.Text = ""
                    TxtPrif.Text = ""
                    TxtBookMark.Text = ""
                Else
                    objStatusLabel.Text = PrevAddressName
                    txtAddressName.Text = PrevAddressName
                    TxtPrif.Text = PrifName
                    TxtBookMark.Text = BookMark
                End If

                If pbolReloadMapIsNo = True Then
                    GoTo goExit
                End If

                ' Aerial-photo mode sets pbolMapPut2Jpg; any other type text clears it only when
                ' it is exactly "地図".
                Select Case CmbMapType.Text
                    Case "地図"
                        pbolMapPut2Jpg = False
                    Case "航空写真"
                        pbolMapPut2Jpg = True
                End Select

                lblClick.Visible = False
                ' Set before navigation starts and cleared in objWeb_DocumentCompleted, or when an
                ' error is caught below. Until then every further pLoadMap call is ignored.
                mRoadingMap = True
                ' MAPサーバーへの接続タイプは地図データ選択時に判断する.
                Dim strURL As String = ""
                ' Google and Bing get a generated HTML document through DocumentText with the
                ' scripting object attached. Google(Web) and 国土地理院 navigate to a URL, and
                ' lblMapWarr says coordinates cannot be corrected there. A map name matching none
                ' of the cases loads nothing.
                Select Case CmbMapName.Text
                    Case mMSG_MAP_NAME_GOOGLE
                        strURL = pGoogleMap(Ido, Keido, Zoom, strTenpo, CmbMapType.Text, ChkMarkGalratec.Checked, pbolMapPut2Jpg, txtAddressName.Text)
                        objWeb.ObjectForScripting = New ExternalGMapObj
                        objWeb.ScriptErrorsSuppressed = True
                        objWeb.Refresh()

                        objWeb.DocumentText = strURL
                        lblMapWarr.Visible = False
                    Case mMSG_MAP_NAME_GOOGLE_WEB
                        strURL = pGoogleMapURL(Ido, Keido, Zoom, strTenpo, CmbMapType.Text, ChkMarkGalratec.Checked, pbolMapPut2Jpg, txtAddressName.Text)
                        objWeb.Refresh()

                        objWeb.Navigate(strURL)
                        lblMapWarr.Text = "Google(web)では、緯度・経度の補正はできません."
                        lblMapWarr.Visible = True
                    Case mMSG_MAP_NAME_国土地理院
                        strURL = pMapsGsi(Ido, Keido, Zoom, strTenpo)
                        objWeb.ScriptErrorsSuppressed = True
                        objWeb.Refresh()

                        objWeb.Navigate(strURL)
                        lblMapWarr.Text = "国土地理院では、緯度・経度の補正はできません."
                        lblMapWarr.Visible = True
                    Case mMSG_MAP_NAME_BING
                        ' Bing also receives the browser's current height and width, read before
                        ' the dispatch.
                        strURL = pMapsBingV8(Ido, Keido, Zoom, strTenpo, ChkMarkGalratec.Checked, pbolMapPut2Jpg, H, W)
                        objWeb.ObjectForScripting = New ExternalGMapObj
                        objWeb.ScriptErrorsSuppressed = True
                        objWeb.Refresh()
                        objWeb.DocumentText = strURL
                        lblMapWarr.Visible = False
                End Select
' Reached directly when pbolReloadMapIsNo is set, so the history entry is still recorded without a
' navigation.
goExit:

                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "地図の読み込み中...", 3)
                If pNoSetMapHistory = False Then
                    mbolEventsAddHisory = True

                    ' The address is padded with pSPASE_100 before the tab-separated coordinates;
                    ' LstHistory_DoubleClick relies on exactly three tab-separated parts.
                    strPath = txtAddressName.Text & pSPASE_100 & vbTab & txtIdo.Text.ToString & vbTab & TxtKeido.Text
                    basCommForm.pAddListBoxItem(strPath, LstHistory, True, False, True, False, False, False, True)
                    mbolEventsAddHisory = False
                End If
            End If

        Catch ex As Exception
            Dim ExTitle As String = "CmdLoad_Click"
            ' When the error text contains "CmdLoad_Click", an extra line warns that rapid
            ' repeated clicks in the list can cause this error.
            If ex.Message.IndexOf(ExTitle) = -1 Then
                MsgErr = "地図検索でエラーがありました." & vbCrLf & ex.Message
            Else
                MsgErr = "地図検索でエラーがありました." & vbCrLf & _
                    "一覧表示で、連続クリックを行うとエラー発生することがあります." & vbCrLf & ex.Message
            End If
            mRoadingMap = False
            MsgBox(MsgErr, MsgBoxStyle.Critical, "確認")
        End Try
        basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "", 3)

        ' Recording the drawn pair here is what lets the next call detect an unchanged position
        ' and return early.
        TxtIdoPrev.Text = txtIdo.Text
        TxtKeidoPrev.Text = TxtKeido.Text
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' Fills the map-type, zoom and service combos and selects their defaults. mSetComboBoxData
    ''' suppresses the change handlers meanwhile. Zoom items run from 15 to 20 as two-digit text.
    ''' </summary>
    Private Sub SetComboBox()

        mSetComboBoxData = True

        CmbMapType.Items.Add("地図")
        CmbMapType.Items.Add("航空写真")
        CmbMapType.Text = "地図"

        Dim i As Integer = 0
        CmbZoom.Items.Clear()
        For i = 15 To 20
            CmbZoom.Items.Add(Format(i, "00"))
        Next
        CmbZoom.Text = "18"

        CmbMapName.Items.Add(mMSG_MAP_NAME_BING)
        CmbMapName.Items.Add(mMSG_MAP_NAME_GOOGLE_WEB)
        CmbMapName.Items.Add(mMSG_MAP_NAME_国土地理院)
        CmbMapName.Text = mMSG_MAP_NAME_BING

        mSetComboBoxData = False
    End Sub
    ''' <summary>
    ''' Reads or writes this form's ini file, named after the running executable and the form name
    ''' in the settings folder. Each record is KEY:value. On read, the key part includes the colon.
    ''' Values equal to TRUE in any letter case turn the checkbox on. Empty values leave the combo
    ''' unchanged, and lines without a colon or with unknown keys are skipped. The loop ends when
    ''' ReadLine returns Nothing, which also counts as an empty string, so that final pass does
    ''' nothing.
    ''' </summary>
    Private Sub GetSaveFormSetting(bolGet As basComm.eGetSave)
        Dim AppFolder As String = pGetPath2GalratecAppSettingExeRoute()
        Dim pstrFileName As String = ""
        Dim strRec As String = ""
        Dim idx As Integer = 0
        Dim strHead As String
        Dim strRecData As String = ""
        Dim bolVal As Boolean = False
        Dim ioSR As StreamReader
        Dim ioSW As StreamWriter
        Dim strWellMapName As String = ""

        pstrFileName = pAdd_PathFile(AppFolder, pGetApp2RouteExecuteName() & "_" & Me.Name & ".ini")

        If bolGet = basComm.eGetSave.eGet Then
            Me.CmbMapType.Text = "地図"
            If System.IO.File.Exists(pstrFileName) = True Then
                ioSR = New StreamReader(pstrFileName)
                Try
                    Do
                        strRec = ioSR.ReadLine
                        If strRec = "" Then
                        Else
                            idx = InStr(strRec, mKEY_KUGI)
                            If idx > 0 Then
                                strHead = Mid(strRec, 1, idx)
                                strRecData = Mid(strRec, idx + 1)
                                If UCase(strRecData) = "TRUE" Then
                                    bolVal = True
                                Else
                                    bolVal = False
                                End If
                                Select Case strHead
                                    Case "CHK_ARKNASUBY" & mKEY_KUGI
                                        Me.ChkMarkGalratec.Checked = bolVal
                                    Case "MAPTYPE" & mKEY_KUGI
                                        If strRecData = "" Then Continue Do
                                        Me.CmbMapType.Text = strRecData
                                    Case "MAPNAME" & mKEY_KUGI
                                        If strRecData = "" Then Continue Do
                                        Me.CmbMapName.Text = strRecData
                                    Case "ZOOM" & mKEY_KUGI
                                        If strRecData = "" Then Continue Do
                                        Me.CmbZoom.Text = strRecData
                                End Select
                            End If
                        End If
                    Loop Until strRec Is Nothing
                    ioSR.Close()
                Catch ex As System.Exception
                End Try
            End If

            ' The warning label is shown at start-up only for 国土地理院, whether the name came from
            ' the ini file or from the default.
            strWellMapName = CmbMapName.Text
            Select Case strWellMapName
                Case mMSG_MAP_NAME_国土地理院
                    lblMapWarr.Visible = True
                Case Else
                    lblMapWarr.Visible = False
            End Select
            Exit Sub
        End If

        ' The old file is deleted before writing; if it still exists afterwards, nothing is
        ' written.
        If System.IO.File.Exists(pstrFileName) = True Then
            Try
                System.IO.File.Delete(pstrFileName)
            Catch ex As System.Exception
            End Try
            If System.IO.File.Exists(pstrFileName) = True Then Exit Sub
        End If
        ioSW = New StreamWriter(pstrFileName)
        Try
            ioSW.WriteLine("------------------------------------------------------")
            ioSW.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
            ioSW.WriteLine("------------------------------------------------------")
            ' Keys are written with a literal ":", which must stay equal to mKEY_KUGI for the
            ' reader to split them.
            ioSW.Write("CHK_ARKNASUBY" & ":" & Me.ChkMarkGalratec.Checked.ToString() & vbCrLf)
            ioSW.Write("MAPTYPE" & ":" & Me.CmbMapType.Text.ToString() & vbCrLf)
            ioSW.Write("MAPNAME" & ":" & Me.CmbMapName.Text.ToString() & vbCrLf)
            ioSW.Write("ZOOM" & ":" & Me.CmbZoom.Text.ToString() & vbCrLf)
            ioSW.Close()
        Catch ex As System.Exception

        End Try

    End Sub

    ''' <summary>
    ''' Finds the address and coordinates of a shop name within a prefecture, passed as
    ''' "prefecture:shop". It joins the photo and geo-info tables on equal coordinates and ignores
    ''' deleted or trashed photos. Only the first matching row fills the form fields, and success is
    ''' returned only when a row was read. The method opens a connection when none is open and
    ''' closes only a connection it opened itself.
    ''' </summary>
    Private Function SetTenpoNm2Address(ByVal strTenpo As String) As eRetCode
        Dim retC As eRetCode = eRetCode.failed
        Dim ary() As String = Nothing
        Dim Cmd As New OleDbCommand
        Dim cRd As OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim bolConnect As Boolean = False
        Dim bolAldafenRecord As Boolean = False

        ' ary(0) is the prefecture and ary(1) the shop name; a text without the separator gives
        ' only one part.
        ary = Split(strTenpo, mKEY_KUGI)
        ' DBにない場合は地域から特定する.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Return eRetCode.failed
            End If
            bolConnect = True
        End If
        Try
            Cmd.Connection = pOLEDB

            strSQL = "Select "
            strSQL = strSQL & " m.住所名 "
            strSQL = strSQL & ",m.経度数値 "
            strSQL = strSQL & ",m.緯度数値 "
            strSQL = strSQL & " FROM "
            strSQL = strSQL & "   T_JPGINFO AS t "
            strSQL = strSQL & "       INNER JOIN M_GEOINFO AS m "
            strSQL = strSQL & "           ON  t.経度数値 = m.経度数値 "
            strSQL = strSQL & "           AND t.緯度数値 = m.緯度数値 "
            strSQL = strSQL & " Where m.都道府県名 = ?"
            strSQL = strSQL & " And   t.施設店舗名 = ?"
            strSQL = strSQL & " And ファイル削除フラグ = 0 "

            strSQL = strSQL & " And ごみ箱フラグ  = 0"

            Cmd.CommandText = strSQL
            ' OleDb binds "?" placeholders by position, so the parameters must be added in the
            ' order prefecture, then shop name; their names are not used for binding.
            Cmd.Parameters.AddWithValue("@Prif", ary(0))
            Cmd.Parameters.AddWithValue("@Tenpo", ary(1))

            cRd = Cmd.ExecuteReader()
            If cRd.HasRows() Then
                Do While cRd.Read()
                    txtAddressName.Text = pIn2String(cRd("住所名"), False, "")
                    Me.txtIdo.Text = pIn2Number(cRd("緯度数値"))
                    TxtKeido.Text = pIn2Number(cRd("経度数値"))
                    TxtIdoClick.Text = pIn2Number(cRd("緯度数値"))
                    TxtKeidoClick.Text = pIn2Number(cRd("経度数値"))
                    bolAldafenRecord = True
                    Exit Do
                Loop
            End If

            cRd.Close()

            If bolAldafenRecord = True Then retC = eRetCode.ok

        Catch ex As Exception
            MsgBox("SetTenpoNm2Addressで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & _
                "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            Cmd.Dispose()
        End Try


        If bolConnect = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        Return retC
    End Function

    ''' <summary>
    ''' Clicking the address label looks up the clicked point. The database is tried first, then
    ''' pYahooIdoKeido2AddressName. The lookup is skipped when either coordinate is zero or the
    ''' point equals the last drawn position. The fields change only on a successful lookup.
    ''' </summary>
    Private Sub lblAddName_Click(sender As System.Object, e As System.EventArgs) Handles lblAddName.Click
        'クリック時に値が異なれば値を取得する処理
        Dim Ido As Double = pIn2Number(TxtIdoClick.Text)
        Dim Keido As Double = pIn2Number(TxtKeidoClick.Text)
        Dim IdoPrev As Double = pIn2Number(TxtIdoPrev.Text)
        Dim KeidoPrev As Double = pIn2Number(TxtKeidoPrev.Text)
        Dim AddressName As String = ""
        Dim PrifName As String = ""
        Dim BookMark As String = ""

        If Ido = 0 Or Keido = 0 Then GoTo goExit
        If Ido = IdoPrev And Keido = KeidoPrev Then GoTo goExit

        pRetVal = pOLEDBGetIdoKeido2AddressName(Ido, Keido, AddressName, PrifName, BookMark)
        If pRetVal = eRetCode.failed Then
            pRetVal = pYahooIdoKeido2AddressName(Ido, Keido, AddressName, PrifName, BookMark, False)
            If pRetVal <> eRetCode.failed Then
                txtAddressName.Text = AddressName
                TxtPrif.Text = PrifName
            End If
        Else
            txtAddressName.Text = AddressName
            TxtPrif.Text = PrifName
        End If

goExit:
        Exit Sub
    End Sub

End Class
