' Fills a fixed two-column detail grid, loads the review and option drop-down lists, shows grid
' coordinates on the map form, and builds the text stamped onto a photo. GridIni must run before
' LoadMap, pSetDBIdoKeido and CreatePutPhotoString, because those read and write grid rows 3 to 7
' by fixed index. FormIni2ComboBox loads six review lists from the database and records their item
' counts. It then calls SetDb2ComboBox, which writes back any list whose count changed and
' refreshes the counts only when every step succeeded. The flags mbolEventsMap, mbolGridEventsOn
' and mbolSetComboBox are True while their routine runs and are reset to False at its normal end.
Partial Public Class frmPhotoView
    Inherits System.Windows.Forms.Form

    ' *********************************************************************************
    '　機能：グリッドの緯度経度を地図に表示する
    '　引数：なし
    ' 戻値：なし
    ' 備考：なし
    '*********************************************************************************
    Private Sub LoadMap()
        mbolEventsMap = True

        pMainFormShow = True
        '経度や緯度がnullでもホームポジションにしたいから
        If pIn2Number(objGrid.Item(1, 6).Value) <> 0 And pIn2Number(objGrid.Item(1, 7).Value) <> 0 Then
            frmMap.txtIdo.Text = pIn2Number(objGrid.Item(1, 6).Value).ToString
            frmMap.TxtKeido.Text = pIn2Number(objGrid.Item(1, 7).Value).ToString
        Else
            frmMap.txtIdo.Text = pIn2Number(objGrid.Item(1, 3).Value).ToString
            frmMap.TxtKeido.Text = pIn2Number(objGrid.Item(1, 4).Value).ToString
        End If
        'フォーカスは住所へ
        If pIn2Number(frmMap.txtIdo.Text) = 0 Or pIn2Number(frmMap.TxtKeido.Text) = 0 Then
            frmPhotoMDI.TxtAddressName.Focus()
        Else
            ' The auto-load flag, toolbar message and click label are set before pLoadMap runs.
            ' The click-coordinate boxes are copied from the center values only after pLoadMap
            ' returns.
            frmMap.pbolAutoLoad = True
            frmPhotoMDI.pPutToolBarMessage("")
            frmMap.lblClick.Visible = False
            frmMap.pLoadMap()
            frmMap.TxtIdoClick.Text = frmMap.txtIdo.Text
            frmMap.TxtKeidoClick.Text = frmMap.TxtKeido.Text
            frmMap.Activate()
        End If
        mbolEventsMap = False
    End Sub

    ' *********************************************************************************
    '　機能：詳細グリッドを初期化する
    '　引数：なし
    ' 戻値：なし
    ' 備考：なし
    '*********************************************************************************
    Private Sub GridIni()
        ' The Graphics object is created before the re-entry check, so the early exit below must
        ' also dispose it.
        Dim g As Graphics
        Dim i As Integer    ' カウンタ
        Dim w_str As String
        w_str = ""

        'フォントのサイズの計測
        g = Me.CreateGraphics()

        ' DoEvents below lets queued window messages run, and one of them may call GridIni again.
        ' With the flag already True, that nested call returns at once instead of rebuilding the
        ' grid mid-build.
        If mbolGridEventsOn Then
            g.Dispose()
            Exit Sub
        End If
        mbolGridEventsOn = True
        System.Windows.Forms.Application.DoEvents()
        ' Fixed pixel size, placed at the same position as PanDetail.
        objGrid.Height = 178
        objGrid.Width = 263
        objGrid.Top = Me.PanDetail.Top
        objGrid.Left = Me.PanDetail.Left

        'データグリッドの設定処理　ここから
        objGrid.AllowUserToAddRows = False
        '行、列の追加
        objGrid.Rows.Clear()        ' 行データクリア
        ' Rows and columns are cleared first so repeated calls rebuild the grid rather than append
        ' duplicate columns.
        objGrid.Columns.Clear()

        'データ入力モードをセル内クリックで入力とする
        objGrid.EditMode = DataGridViewEditMode.EditOnEnter


        '座標の行の高さ
        objGrid.RowTemplate.Height = 19
        '手動で変更できる最小の行の高さ
        objGrid.RowTemplate.MinimumHeight = 19


        '座標の行見出しの幅
        objGrid.RowHeadersWidth = 20
        '列見出しの高さは変更不可
        objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        '列見出しの高さ
        objGrid.ColumnHeadersHeight = 22
        '列見出し文字の位置
        objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        objGrid.RowCount = 0 '0で行の追加が可能
        objGrid.MultiSelect = False '複数行選択を不可にする

        '列の作成
        i = 0
        objGrid.Columns.Add("COL_" + i.ToString, "項 目 名")
        i = 1
        objGrid.Columns.Add("COL_" + i.ToString, "値")
        '表示項目の制御 
        For Each wobjColumn As DataGridViewColumn In objGrid.Columns
            'すべての項目を変更できないよう設定
            objGrid.Columns(wobjColumn.Index).ReadOnly = True
            wobjColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            ' Width is measured from the header text plus two full-width characters in the form's
            ' font. Column 0 gets 1.1 times that width and column 1 gets 4 times. If the
            ' measurement is 60 pixels, column 0 becomes 66 and column 1 becomes 240, with the
            ' Single result rounded to an Integer.
            w_str = objGrid.Columns(wobjColumn.Index).HeaderCell.Value & "ああ"
            Select Case wobjColumn.Index
                Case 0  '項目名
                    wobjColumn.Width = g.MeasureString(w_str, Me.Font).Width * 1.1

                    objGrid.Columns(wobjColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case 1  '値
                    wobjColumn.Width = g.MeasureString(w_str, Me.Font).Width * 4
                    objGrid.Columns(wobjColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case Else
                    objGrid.Columns(wobjColumn.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            End Select
        Next
        ' Freezing the label column keeps the item names visible when the value column scrolls
        ' horizontally.
        objGrid.Columns(0).Frozen = True
        ' Each Rows.Add puts its single value into column 0, where the label assignments below
        ' overwrite it. The row order is the contract the rest of this class relies on: 3/4 hold
        ' coordinates, 5 holds the DB date, and 6/7 hold the DB coordinates.
        objGrid.Rows.Add("ROW_" + 0.ToString)
        objGrid.Rows.Add("ROW_" + 1.ToString)
        objGrid.Rows.Add("ROW_" + 2.ToString)
        objGrid.Rows.Add("ROW_" + 3.ToString)
        objGrid.Rows.Add("ROW_" + 4.ToString)
        objGrid.Rows.Add("ROW_" + 5.ToString)
        objGrid.Rows.Add("ROW_" + 6.ToString)
        objGrid.Rows.Add("ROW_" + 7.ToString)
        ' Only column 0 is filled here. Column 1 of rows 6 and 7 is written by pSetDBIdoKeido.
        objGrid.Item(0, 0).Value = "メーカー名"
        objGrid.Item(0, 1).Value = "カメラ機種"
        objGrid.Item(0, 2).Value = "撮影日"
        objGrid.Item(0, 3).Value = "緯度数値"
        objGrid.Item(0, 4).Value = "経度数値"
        objGrid.Item(0, 5).Value = "撮影日DB"
        objGrid.Item(0, 6).Value = "緯度数値DB"
        objGrid.Item(0, 7).Value = "経度数値DB"

        System.Windows.Forms.Application.DoEvents()
        g.Dispose()
        mbolGridEventsOn = False
    End Sub

    ' ************************************************************************************************
    '　機能：コンボボックスの初期化とDB」読込む
    '　引数：ARG1 - 
    '　戻値：
    '  備考：
    ' ************************************************************************************************
    Public Sub FormIni2ComboBox()
        ' Set True for the whole load and reset at the end. A failed connection jumps to the exit
        ' label, and everything after that label still runs, so the fixed lists are built either
        ' way.
        mbolSetComboBox = True
        ' frmTitle calls this again to reload the value lists, so the fixed lists are cleared first.
        CmbStar.Items.Clear()
        CmbStar.Items.Add("")
        CmbStar.Items.Add("☆")
        CmbStar.Items.Add("☆☆")
        CmbStar.Items.Add("☆☆☆")

        '　定数・マスタ案件表を取得（コメント用）
        pRetVal = pConnectPhotoInfoMDB(pOLEDB)
        If (pRetVal = eRetCode.failed) Then
            GoTo FormIni2ComboBox_EXIT
        End If
        ' Each combo's Tag is passed as the list key. Each return value overwrites pRetVal without
        ' being checked, so one failed list does not stop the others.
        pRetVal = pOLEDBGetMNameList2ComboBox(CmbOsusume.Tag, CmbOsusume)
        pRetVal = pOLEDBGetMNameList2ComboBox(CmbAji.Tag, CmbAji)
        pRetVal = pOLEDBGetMNameList2ComboBox(CmbDashi.Tag, CmbDashi)
        pRetVal = pOLEDBGetMNameList2ComboBox(CmbAsari.Tag, CmbAsari)
        pRetVal = pOLEDBGetMNameList2ComboBox(CmbMen.Tag, CmbMen)
        pRetVal = pOLEDBGetMNameList2ComboBox(CmbKarai.Tag, CmbKarai)

        Call pOLEDBDisConnectDB(pOLEDB)

FormIni2ComboBox_EXIT:
        'DBから取得したCOMBOboxの初期値の数
        mintCountCmbOsusume = CmbOsusume.Items.Count
        mintCountCmbAji = CmbAji.Items.Count
        mintCountCmbCmbDashi = CmbDashi.Items.Count
        mintCountCmbAsari = CmbAsari.Items.Count
        mintCountCmbMen = CmbMen.Items.Count
        mintCountCmbKarai = CmbKarai.Items.Count
        ' For a non-DropDownList combo that the database left empty, defaults are added after the
        ' baseline was recorded. For example, CmbAji gets baseline 0, then "" plus 4 defaults
        ' makes 5 items, so the SetDb2ComboBox call below writes them back.
        SetComboBoxIni(CmbOsusume)
        SetComboBoxIni(CmbAji)
        SetComboBoxIni(CmbDashi)
        SetComboBoxIni(CmbAsari)
        SetComboBoxIni(CmbMen)
        SetComboBoxIni(CmbKarai)

        CmbZoom.Items.Clear()
        CmbZoom.Items.Add("1.5")
        CmbZoom.Items.Add("2.0")
        CmbZoom.Items.Add("2.5")
        CmbZoom.Items.Add("3.0")
        CmbZoom.Items.Add("3.5")
        CmbZoom.Items.Add("4.0")
        ' Text is set after the items are added, so the matching item "2.0" is the starting value.
        CmbZoom.Text = "2.0"
        CmbColor.Items.Clear()
        CmbColor.Items.Add("")
        CmbColor.Items.Add("白黒")
        CmbColor.Items.Add("セピア")
        CmbColor.Text = ""

        SetComboBoxIni(CmbKomiguai)

        SetComboBoxIni(CmbMachiTime)

        ' Its -1/0 result is not checked here. On failure the baseline counts stay as recorded
        ' above.
        SetDb2ComboBox()

        CmbRotation.Items.Clear()
        CmbRotation.Items.Add(mRotation_0.ToString)
        CmbRotation.Items.Add(mRotation_RIGHT90.ToString)
        CmbRotation.Items.Add(mRotation_LEFT90.ToString)
        ' Selects the first rotation item, the same constant added first above.
        CmbRotation.Text = mRotation_0
        mbolSetComboBox = False
    End Sub

    ' ************************************************************************************************
    '　機能：コンボボックスの初期化
    '　引数：
    '　戻値：
    '  備考：
    ' ************************************************************************************************
    Private Sub SetComboBoxIni(ByVal objCmb As ComboBox)
        ' DropDownList combos are always cleared and refilled with an empty entry plus any fixed
        ' list matching the control's name.
        If objCmb.DropDownStyle = ComboBoxStyle.DropDownList Then
            objCmb.Items.Clear()
            objCmb.Items.Add("")
            Select Case objCmb.Name
                Case "CmbKomiguai"
                    objCmb.Items.Add("がらがら")
                    objCmb.Items.Add("はんぶん")
                    objCmb.Items.Add("70%くらい")
                    objCmb.Items.Add("まんせき")
                    objCmb.Items.Add("まんせき(待ちあり)")
                Case "CmbMachiTime"
                    objCmb.Items.Add("待ちなし")
                    objCmb.Items.Add("～15分")
                    objCmb.Items.Add("～30分")
                    objCmb.Items.Add("～60分")
                    objCmb.Items.Add("～90分")
                    objCmb.Items.Add("～120分")
                    objCmb.Items.Add("～150分")
                    objCmb.Items.Add("～180分")
                    objCmb.Items.Add("181分～")
            End Select
            Exit Sub
        End If

        '基本データタイプのコンボボックスでは、ここでItemを登録する
        If objCmb.Items.Count = 0 Then
            objCmb.Items.Add("")
            Select Case objCmb.Name
                Case "CmbOsusume"
                    objCmb.Items.Add("だめ。恥しい(>_<)")
                    objCmb.Items.Add("うーん。微妙")
                    objCmb.Items.Add("知人に教えたい")
                    objCmb.Items.Add("特別な人にのみ")
                    objCmb.Items.Add("秘密にしたい")
                Case "CmbTabemono"
                    objCmb.Items.Add("醤油ラーメン")
                    objCmb.Items.Add("味噌ラーメン")
                    objCmb.Items.Add("塩ラーメン")
                    objCmb.Items.Add("天下一品こってり")
                Case "CmbAji"
                    objCmb.Items.Add("醤油")
                    objCmb.Items.Add("味噌")
                    objCmb.Items.Add("塩")
                    objCmb.Items.Add("海鮮")
                Case "CmbDashi"
                    objCmb.Items.Add("こんぶ")
                    objCmb.Items.Add("にぼし")
                    objCmb.Items.Add("とんこつ")
                    objCmb.Items.Add("鶏がら")
                    objCmb.Items.Add("魚介")
                    objCmb.Items.Add("えび")
                    objCmb.Items.Add("せあぶら")
                    objCmb.Items.Add("不明")
                Case "CmbAsari"
                    objCmb.Items.Add("あっさり")
                    objCmb.Items.Add("ふつう")
                    objCmb.Items.Add("こってり")
                    objCmb.Items.Add("どろどろ")
                Case "CmbMen"
                    objCmb.Items.Add("細めん(ストレート)")
                    objCmb.Items.Add("ふつう(ストレート)")
                    objCmb.Items.Add("太めん(ストレート)")
                    objCmb.Items.Add("細めん(ちぢれ)")
                    objCmb.Items.Add("ふつう(ちぢれ)")
                    objCmb.Items.Add("太めん(ちぢれ)")
                Case "CmbKarai"
                    objCmb.Items.Add("あまい")
                    objCmb.Items.Add("ふつう")
                    objCmb.Items.Add("からい")
                    objCmb.Items.Add("ひーはー")
                    objCmb.Items.Add("ひーひー")
                    Exit Sub

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Returns how many characters of size intFontSize fit along the width when lblTate reads "横",
    ''' otherwise along the height. A width of 1000 with intFontSize 30 gives 33.33, stored as 33.
    ''' An intFontSize of zero is treated as 30.
    ''' </summary>
    Public Function SetFontSize(ByVal intFontSize As Integer) As Integer
        ' The division is floating point and assigning it to an Integer rounds to nearest even,
        ' not truncates. For example, a width of 1020 with size 40 gives 25.5 and returns 26.
        Dim intRet As Integer = 0

        If intFontSize = 0 Then
            intFontSize = 30
        End If
        If lblTate.Text = "横" Then
            intRet = pIn2Number(lblW.Text) / intFontSize
        Else
            intRet = pIn2Number(lblH.Text) / intFontSize
        End If

        SetFontSize = intRet
    End Function

    ''' <summary>
    ''' Writes back each review drop-down whose item count changed since the last sync and returns
    ''' 0, or -1 when the connection or any write failed. Only a count change is detected; replacing an item without
    ''' changing the count is not written.
    ''' </summary>
    Public Function SetDb2ComboBox() As Integer
        Dim intRet As Integer

        Dim bolUp As Boolean = False

        '　定数・マスタ案件表を取得（コメント用）
        pRetVal = pConnectPhotoInfoMDB(pOLEDB)
        ' A failed connection sets bolUp, so nothing is written and the baseline counts stay old.
        ' The next call will detect the same differences again.
        If (pRetVal = eRetCode.failed) Then
            bolUp = True
            GoTo SetDb2ComboBox_EXIT
        End If
        ' Each list is written only when its count differs from the baseline. A failed write marks
        ' the whole call as failed but the remaining lists are still tried.
        If Me.mintCountCmbOsusume <> CmbOsusume.Items.Count Then
            pRetVal = pOLEDBWriteMNameList2ComboBox(CmbOsusume.Tag, CmbOsusume)
            If pRetVal = eRetCode.failed Then
                bolUp = True
            End If
        End If
        If Me.mintCountCmbAji <> CmbAji.Items.Count Then
            pRetVal = pOLEDBWriteMNameList2ComboBox(CmbAji.Tag, CmbAji)
            If pRetVal = eRetCode.failed Then
                bolUp = True
            End If
        End If
        If Me.mintCountCmbCmbDashi <> CmbDashi.Items.Count Then
            pRetVal = pOLEDBWriteMNameList2ComboBox(CmbDashi.Tag, CmbDashi)
            If pRetVal = eRetCode.failed Then
                bolUp = True
            End If
        End If
        If Me.mintCountCmbAsari <> CmbAsari.Items.Count Then
            pRetVal = pOLEDBWriteMNameList2ComboBox(CmbAsari.Tag, CmbAsari)
            If pRetVal = eRetCode.failed Then
                bolUp = True
            End If
        End If
        If Me.mintCountCmbMen <> CmbMen.Items.Count Then
            pRetVal = pOLEDBWriteMNameList2ComboBox(CmbMen.Tag, CmbMen)
            If pRetVal = eRetCode.failed Then
                bolUp = True
            End If
        End If
        If Me.mintCountCmbKarai <> CmbKarai.Items.Count Then
            pRetVal = pOLEDBWriteMNameList2ComboBox(CmbKarai.Tag, CmbKarai)
            If pRetVal = eRetCode.failed Then
                bolUp = True
            End If
        End If

        ' Reached only when the connection succeeded. The failure path jumps straight past it.
        Call pOLEDBDisConnectDB(pOLEDB)

SetDb2ComboBox_EXIT:
        ' If any step failed, no baseline is refreshed, including lists whose write succeeded, so
        ' those are written again on the next call.
        If bolUp Then
            intRet = -1
        Else
            intRet = 0
            Me.mintCountCmbOsusume = CmbOsusume.Items.Count
            Me.mintCountCmbAji = CmbAji.Items.Count
            Me.mintCountCmbCmbDashi = CmbDashi.Items.Count
            Me.mintCountCmbAsari = CmbAsari.Items.Count
            Me.mintCountCmbMen = CmbMen.Items.Count
            Me.mintCountCmbKarai = CmbKarai.Items.Count
        End If

        SetDb2ComboBox = intRet
    End Function

    Public Sub GetMTitle()
        Dim infTitle As pinfDetailTitle
        infTitle = New pinfDetailTitle
        ' Labels are updated only when the call returns 0. An empty title leaves that label's
        ' current text in place.
        pRetVal = pOLEDBGetMTITLE(infTitle, False)
        If pRetVal = 0 Then
            If infTitle.strTitle01 <> "" Then
                LblTitle01.Text = infTitle.strTitle01
            End If
            If infTitle.strTitle02 <> "" Then
                LblTitle02.Text = infTitle.strTitle02
            End If
            If infTitle.strTitle03 <> "" Then
                LblTitle03.Text = infTitle.strTitle03
            End If
            If infTitle.strTitle04 <> "" Then
                LblTitle04.Text = infTitle.strTitle04
            End If
            If infTitle.strTitle05 <> "" Then
                LblTitle05.Text = infTitle.strTitle05
            End If
            If infTitle.strTitle06 <> "" Then
                LblTitle06.Text = infTitle.strTitle06
            End If
            If infTitle.strTitle07 <> "" Then
                LblTitle07.Text = infTitle.strTitle07
            End If
            If infTitle.strTitle08 <> "" Then
                LblTitle08.Text = infTitle.strTitle08
            End If
        End If
    End Sub

    Public Sub pSetDBIdoKeido(ByVal strIdo As String, ByVal strKeido As String)
        ' Stores the strings in grid column 1, rows 6 and 7. LoadMap and CreatePutPhotoString read
        ' them back through pIn2Number.
        objGrid.Item(1, 6).Value = strIdo                 '(6)緯度数値DB
        objGrid.Item(1, 7).Value = strKeido                 '(7)経度数値DB

        ' Shows both values rounded to five decimals, joined by " - ". For example, "35.123456"
        ' displays as 35.12346.
        TxtIdoKeidoDB.Text = Format(pIn2Number(strIdo), "0.00000") & " - " & Format(pIn2Number(strKeido), "0.00000")
    End Sub
    ''' <summary>
    ''' 写真に出力する文字を作成する
    ''' </summary>
    ''' <param name="rPutMoji"></param>
    ''' <param name="rAddrName"></param>
    Public Sub CreatePutPhotoString(ByRef rPutMoji As String, ByRef rAddrName As String, ByRef rColor As System.Drawing.Color)
        Dim dblIdo As Double = 0
        Dim dblKeido As Double = 0
        Dim strPlacename As String = ""
        Dim strJiscode As String = ""
        Dim strConfidence As String = ""

        Dim strBunrui As String = pIn2String(Me.txtBunrui.Text, False, "")
        Dim strTenpoName As String = pIn2String(Me.TxtTenpo.Text, False, "")
        Dim strComment As String = pIn2String(Me.TxtComment.Text, False, "")

        Dim strPutDate As String = ""
        Dim strPutAddr As String = ""
        Dim strPutR1 As String = ""
        Dim strPutR2 As String = ""

        ' Both text outputs start empty. rAddrName is filled only when the address comes from the
        ' coordinate lookup below.
        rPutMoji = ""
        rAddrName = ""
        ' The configured color string has "#" replaced by "0x" before conversion. Any exception
        ' from the conversion, or an empty setting, gives yellow.
        If Me.minfOutPut.strFontColor <> "" Then
            Try
                rColor = System.Drawing.ColorTranslator.FromHtml(Me.minfOutPut.strFontColor.Replace("#", "0x"))
            Catch ex As Exception
                rColor = Color.Yellow
            End Try
        Else
            rColor = Color.Yellow
        End If


        ' With the output box unchecked, the routine returns empty text and only the color is set.
        If Me.ChkOutPut.Checked Then


            ' Both formats read the DB date in row 5. If both flags are on, the date-time format
            ' runs second and replaces the date-only text.
            If minfOutPut.bolPhotoDate = True Then
                strPutDate = Format(objGrid.Item(1, 5).Value, "yyyy/MM/dd")
            End If
            If minfOutPut.bolPhotoDateTime = True Then
                strPutDate = Format(objGrid.Item(1, 5).Value, "yyyy/MM/dd HH:mm")
            End If
            If minfOutPut.bolStar Then
                ' The star rating is added into the date line, not into a line of its own.
                pAddString(pIn2String(Me.CmbStar.Text, False, ""), strPutDate, True, False)
            End If


            If minfOutPut.bolAddress Then
                ' The DB address text wins. Otherwise the place name is looked up from the DB
                ' coordinates in rows 6 and 7. The lookup is skipped only when both are zero, and
                ' its return code is not checked.
                If pIn2String(Me.txtAddressNameDB.Text, False, "") <> "" Then
                    pAddString(pIn2String(Me.txtAddressNameDB.Text, False, ""), strPutAddr, True, False)
                Else
                    dblIdo = pIn2Number(objGrid.Item(1, 6).Value)
                    dblKeido = pIn2Number(objGrid.Item(1, 7).Value)
                    If Not (dblIdo = 0 And dblKeido = 0) Then
                        pRetVal = pYahooIdoKeido2AddressName(dblIdo, dblKeido, strPlacename, strJiscode, strConfidence, True)
                        pAddString(strPlacename, strPutAddr, True, False)
                        rAddrName = strPlacename
                    End If
                End If
            End If

            ' Line R1 is the shop name alone when classification output is off or the
            ' classification is empty, provided shop output is on.
            If minfOutPut.bolBunrui = False Then
                If minfOutPut.bolTenpo Then
                    If strTenpoName = "" Then
                        strPutR1 = ""
                    Else
                        strPutR1 = strTenpoName
                    End If
                End If
            Else
                If strBunrui.Length = 0 Then
                    If minfOutPut.bolTenpo Then
                        If strTenpoName = "" Then
                            strPutR1 = ""
                        Else
                            strPutR1 = strTenpoName
                        End If
                    End If

                Else
                    ' With a classification present, a line break is put into rPutMoji before any
                    ' other text is added. R1 becomes the classification, followed by " : " and
                    ' the shop name when that is on and nonempty, as in "A : B".
                    rPutMoji += vbCrLf
                    pAddString(strBunrui, strPutR1, True, False)
                    If minfOutPut.bolTenpo = True Then
                        If strTenpoName <> "" Then
                            strPutR1 = strPutR1 & " : " & strTenpoName
                        End If
                    End If
                End If
            End If
            If minfOutPut.bolComment Then
                ' The comment is dropped when shop output is on and the comment equals the shop
                ' name, so the same text is not printed twice.
                If minfOutPut.bolTenpo And strTenpoName = strComment Then
                    strPutR2 = ""
                Else
                    If strComment <> "" Then
                        pAddString(strComment, strPutR2, True, False)
                    End If
                End If
            End If

            ' Lines are assembled in this order: date, address, R1, then R2. The date call is the
            ' only one passing False as the last argument.
            pAddString(strPutDate, rPutMoji, True, False)
            pAddString(strPutAddr, rPutMoji, True, True)
            pAddString(strPutR1, rPutMoji, True, True)
            pAddString(strPutR2, rPutMoji, True, True)

        End If


    End Sub


End Class
