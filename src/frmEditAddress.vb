''' <summary>
''' Maintains the table that maps latitude/longitude pairs to address names and prefectures. A
''' search fills a DataGridView from M_GEOINFO joined with photo counts from T_JPGINFO; the user
''' then edits address cells or fills them from coordinates through basGoogleMapAPI, and Save writes
''' marked rows back. Column 0 holds a per-row marker ("変更" for edited, "削除" for deleted, or an
''' error text), and SaveAddressData writes only "変更" rows, keyed by the hidden original-coordinate
''' columns. mbolGridEventsOn and mbolSerchEvents keep program-made grid writes from being marked as
''' edits, while pbolEvents and mbolEvents stop actions from re-entering. The map check box state is
''' kept in a per-form ini file that is read on load and rewritten on close.
''' </summary>
Public Class frmEditAddress
    ''' <summary>
    ''' True while GridIni, FindAddressData or SaveAddressData is changing cells, so
    ''' objGrid_CellValueChanged does not mark those program writes as user edits.
    ''' </summary>
    Private mbolGridEventsOn As Boolean = False
    ''' <summary>
    ''' True during a search and while a deleted row is being marked. Both grid handlers skip their
    ''' work in that window, so the delete marker is not replaced by "変更".
    ''' </summary>
    Private mbolSerchEvents As Boolean = False
    ''' <summary>
    ''' Set to True when a cell changes or a bulk action alters names. Reset to False after each
    ''' grid rebuild, load or save.
    ''' </summary>
    Private mChangeData As Boolean = False
    ''' <summary>
    ''' Re-entry guard for the menu and maintenance actions (area photo lookups, row delete, keyword
    ''' cleanup, photo-info update). Each one sets it on entry and clears it on every exit path.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Set between SortCompare and Sorted so the "sorting" label is shown once per sort. RowEnter
    ''' also sets it while it runs and skips its work when it is already set, so entering rows
    ''' during a sort does not reload the map.
    ''' </summary>
    Private mbolGridEventsSort As Boolean = False

    ''' <summary>
    ''' Column indexes. They must match the order of the Columns.Add calls in GridIni, because every
    ''' cell access uses objGrid(COL_x, row).
    ''' </summary>
    Private Const COL_変更 As Integer = 0
    Private Const COL_緯度 As Integer = 1
    Private Const COL_経度 As Integer = 2
    Private Const COL_住所名 As Integer = 3
    Private Const COL_都道府県 As Integer = 4
    Private Const COL_件数 As Integer = 5
    Private Const COL_登録住所名 As Integer = 6
    Private Const COL_初期データ As Integer = 7
    Private Const COL_変更日 As Integer = 8
    ''' <summary>
    ''' The two ORG columns are hidden and hold each row's coordinates as Doubles at load time.
    ''' SaveAddressData uses them as the database key, not the visible text columns.
    ''' </summary>
    Private Const COL_緯度ORG As Integer = 9
    Private Const COL_経度ORG As Integer = 10

    ''' <summary>
    ''' Markers written into column 0. Only rows whose marker equals mMSG_変更 are saved. Rows marked
    ''' mMSG_削除, or with error texts, are skipped by SaveAddressData.
    ''' </summary>
    Private Const mMSG_変更 As String = "変更"
    Private Const mMSG_削除 As String = "削除"

    ''' <summary>
    ''' True when the prefecture list was opened from lblAddrList. A double-click then fills the
    ''' search box and searches. When False, the double-click writes into the current row's
    ''' prefecture cell.
    ''' </summary>
    Private mbolPrifSet As Boolean = False

    Private Sub frmEditAddress_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Stores the window layout, then the map check box state in the ini file. Clearing
        ' pbolLoadFormAddress afterwards marks this form as no longer open for code that checks
        ' that flag.
        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, True, False, True, False, False, False, False)
        'map.Config情報の保存
        Call GetSaveFormSetting(basComm.eGetSave.eSave)

        bastalviLor.pbolLoadFormAddress = False
    End Sub

    Private Sub frmEditAddress_Load(sender As Object, e As EventArgs) Handles Me.Load
        'フォームのサイズ取得

        Call basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, True, False, True, False, False, False, False)

        Call GridIni()

        'map.Config情報の取得
        Call GetSaveFormSetting(basComm.eGetSave.eGet)

        ' Keeps this editor above other windows, so it stays usable next to frmMap while rows are
        ' browsed.
        Call basWinAPI.pSetWindowPos2TopMost(Me.Handle)


        bastalviLor.pbolLoadFormAddress = True

        ' The prefecture list, message label and stop button start hidden. They are shown only by
        ' the list toggles and during a search.
        LstPrif.Visible = False
        lblMessage.Visible = False
        CmdStop.Visible = False

    End Sub

    Private Sub frmEditAddress_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        'Grid領域の再設定
        Dim Ans As basCommForm.pinfWH = basCommForm.pGetFormClientSize(Me)

        LstPrif.Left = objGrid.Left
        ' The prefecture list stretches from its top edge to the bottom of the client area.
        LstPrif.Height = Ans.h - LstPrif.Top

        objGrid.Width = Ans.w - objGrid.Left * 2
        objGrid.Height = Ans.h - objGrid.Top - (objGrid.Left)

        CmdClose.Left = Ans.w - CmdClose.Width - objGrid.Left
        CmdSave.Left = CmdClose.Left - CmdClose.Width - (CmdClose.Width / 2)
    End Sub

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        ' pbolEvents blocks a second save while one is running. Because the other handlers that
        ' test pbolEvents also bail out, the name lookup and bulk edits cannot run during a save.
        If pbolEvents Then Exit Sub

        pbolEvents = True
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "保存中です...", 3)

        ' The label is shown before and hidden after the save. SaveAddressData returns without
        ' saving if it cannot open the database, and the label is still cleared.
        Call SaveAddressData()

        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "保存中です...", 3)
        pbolEvents = False
    End Sub

    Private Sub CmdSerch_Click(sender As Object, e As EventArgs) Handles CmdSerch.Click
        ' mbolSerchEvents stays True for the whole search, so the cell-change and current-cell
        ' handlers ignore the rows FindAddressData adds.
        If mbolSerchEvents Then Exit Sub
        mbolSerchEvents = True

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "住所データを検索中です...", 3)
        Call basCommForm.pShowSoptBotton(Me, CmdStop, lblMessage, True)

        ' Hides the prefecture list first, because the grid is rebuilt and any list-to-cell link
        ' would refer to old rows.
        LstPrif.Visible = False
        Call FindAddressData()

        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "住所データを検索中です...", 3)
        Call basCommForm.pShowSoptBotton(Me, CmdStop, lblMessage, False)

        mbolSerchEvents = False
    End Sub

    Private Sub ChkMap_CheckedChanged(sender As Object, e As EventArgs) Handles ChkMap.CheckedChanged

        ' Colours the check box according to its state. This also runs when the ini loader sets
        ' Checked during Load.
        Call basprineRia.pCheckBackColor(ChkMap, Me)

    End Sub

    '住所リスト（都道府県）表示
    Private Sub lblAddrList_DoubleClick(sender As Object, e As EventArgs) Handles lblAddrList.DoubleClick
        ' Toggles the prefecture list for the search filter. The list is filled only once per form
        ' by copying frmMap.LstPrif. If frmMap's list is still empty, it is loaded from the
        ' database first, so the prefecture table is read at most once across both forms.
        If pbolEvents Then Exit Sub
        pbolEvents = True

        LstPrif.Visible = Not LstPrif.Visible
        If LstPrif.Visible Then
            If LstPrif.Items.Count = 0 Then
                LstPrif.BeginUpdate()
                If frmMap.LstPrif.Items.Count = 0 Then
                    Call basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "都道府県リスト取得中です...", 3)
                    Call basprineRia.pOLEDBGetMPREFECTURE2ListBox(frmMap.LstPrif)
                    Call basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "都道府県リスト取得中です...", 3)
                End If

                Dim i As Integer = 0
                For i = 0 To frmMap.LstPrif.Items.Count - 1
                    LstPrif.Items.Add(frmMap.LstPrif.Items(i))
                Next
                LstPrif.EndUpdate()
                LstPrif.Refresh()
            End If
        End If
        ' Records whether the list now serves the search filter. It is True only while the list is
        ' visible after this toggle.
        mbolPrifSet = LstPrif.Visible

        pbolEvents = False

    End Sub

    Private Sub objGrid_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles objGrid.CellValueChanged
        ' Marks a user edit by setting the row's marker to "変更" and painting the marker cell and
        ' the edited cell pink. Program writes are filtered out by the two flags. Writes made by
        ' the name lookup, postcode cleanup and list double-click are not filtered, so they mark
        ' rows through this handler.
        If mbolSerchEvents Then Exit Sub
        If mbolGridEventsOn Then Exit Sub

        ' Setting the marker cell here raises CellValueChanged again for column 0. That nested
        ' call just marks the same row, so the result is unchanged.
        objGrid(COL_変更, e.RowIndex).Value = mMSG_変更
        objGrid(COL_変更, e.RowIndex).Style.ForeColor = Color.Black
        objGrid(COL_変更, e.RowIndex).Style.BackColor = Color.LightPink

        objGrid(e.ColumnIndex, e.RowIndex).Style.ForeColor = Color.Black
        objGrid(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LightPink

        mChangeData = True
    End Sub

    Private Sub objGrid_CurrentCellChanged(sender As Object, e As EventArgs) Handles objGrid.CurrentCellChanged
        ' Shows the prefecture list while the current cell is in the prefecture column and hides
        ' it otherwise. mbolPrifSet is left as it was.
        If mbolSerchEvents Then Exit Sub

        Try
            With objGrid
                ' CurrentCell is Nothing when the grid is cleared. The resulting exception is
                ' caught and ignored below, leaving the list as it was.
                Dim intCol As Integer = .CurrentCell.ColumnIndex
                Select Case intCol
                    Case COL_都道府県
                        LstPrif.Visible = True
                        ' Same fill-once copy from frmMap.LstPrif as in lblAddrList_DoubleClick.
                        If LstPrif.Items.Count = 0 Then
                            LstPrif.BeginUpdate()
                            If frmMap.LstPrif.Items.Count = 0 Then
                                Call basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "都道府県リスト取得中です...", 3)
                                Call basprineRia.pOLEDBGetMPREFECTURE2ListBox(frmMap.LstPrif)
                                Call basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "都道府県リスト取得中です...", 3)
                            End If

                            Dim i As Integer = 0
                            For i = 0 To frmMap.LstPrif.Items.Count - 1
                                LstPrif.Items.Add(frmMap.LstPrif.Items(i))
                            Next
                            LstPrif.EndUpdate()
                            LstPrif.Refresh()
                        End If

                    Case Else
                        LstPrif.Visible = False

                End Select
            End With
        Catch ex As Exception

        End Try
    End Sub
    Private Sub objGrid_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles objGrid.ColumnHeaderMouseClick

    End Sub

    Private Sub objGrid_ColumnHeaderMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles objGrid.ColumnHeaderMouseDoubleClick
    End Sub
    Private Sub objGrid_Sorted(sender As Object, e As EventArgs) Handles objGrid.Sorted
        ' Sorted is the end of a sort, so the message shown by the first SortCompare call is
        ' hidden here and the flag is released.
        If mbolGridEventsSort Then
            Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "並べ替え中です...", 3)
            mbolGridEventsSort = False
        End If
    End Sub
    Private Sub objGrid_SortCompare(sender As Object, e As DataGridViewSortCompareEventArgs) Handles objGrid.SortCompare
        ' SortCompare fires for every pair compared. Only the first call shows the message, and
        ' the flag suppresses the rest until Sorted.
        If mbolGridEventsSort Then Exit Sub

        mbolGridEventsSort = True
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "並べ替え中です...", 3)
    End Sub

    Private Sub objGrid_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles objGrid.RowEnter
        ' While a sort is in progress the flag is already set, so row entries caused by the sort
        ' do nothing here.
        If mbolGridEventsSort Then Exit Sub

        mbolGridEventsSort = True

        ' With the map option on, entering a row centres frmMap on that row's coordinates. The map
        ' is loaded with txtIdo/TxtKeido first, and the click-position boxes are filled
        ' afterwards.
        If ChkMap.Checked Then
            ' pIn2Number turns the cell text back into a Double. The grid stores these columns as
            ' strings, as written by FindAddressData.
            Dim dblIdo As Double = basComm.pIn2Number(objGrid(COL_緯度, e.RowIndex).Value)
            Dim dblKeido As Double = basComm.pIn2Number(objGrid(COL_経度, e.RowIndex).Value)

            frmMap.txtIdo.Text = dblIdo.ToString
            frmMap.TxtKeido.Text = dblKeido.ToString
            frmMap.pLoadMap()
            frmMap.TxtIdoClick.Text = dblIdo.ToString
            frmMap.TxtKeidoClick.Text = dblKeido.ToString
        End If

        mbolGridEventsSort = False
    End Sub

    '住所リスト表示
    Private Sub LstPrif_DoubleClick(sender As Object, e As EventArgs) Handles LstPrif.DoubleClick
        ' Chooses the target from mbolPrifSet. In filter mode the selected prefecture goes into
        ' TxtPrif, the list closes and a search runs immediately. In cell mode the text goes into
        ' the current row's prefecture cell, and that write marks the row through
        ' CellValueChanged.
        If mbolPrifSet Then
            TxtPrif.Text = LstPrif.SelectedItem.ToString
            LstPrif.Visible = False
            mbolPrifSet = LstPrif.Visible
            CmdSerch_Click(sender, e)
        Else
            objGrid(COL_都道府県, objGrid.CurrentCell.RowIndex).Value = LstPrif.Text
        End If
    End Sub

    Private Sub objGetAddrName_Click(sender As Object, e As EventArgs) Handles objGetAddrName.Click
        ' Looks up the address of the current row's coordinates. The lookup does nothing when no
        ' cell is current or while another pbolEvents action runs.
        If pbolEvents OrElse objGrid.CurrentCell Is Nothing Then Exit Sub

        pbolEvents = True
        Dim strAddrName As String = ""
        Dim strPrif As String = ""
        Dim strAddr As String = ""

        Dim dblIdo As Double = basComm.pIn2Number(objGrid(COL_緯度, objGrid.CurrentCell.RowIndex).Value)
        Dim dblKeido As Double = basComm.pIn2Number(objGrid(COL_経度, objGrid.CurrentCell.RowIndex).Value)
        Dim intPos As Integer = 0

        ' A latitude of 0 counts as "no coordinate", so no lookup is made.
        If dblIdo = 0 Then
            pbolEvents = False
            Exit Sub
        End If

        Call basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "緯度・経度から住所名を取得中です...", 3)

        ' The name, prefecture and remainder come back through the ByRef string arguments. A
        ' return of 0 is taken as success.
        basComm.pRetVal = basGoogleMapAPI.pGoogleIdoKeido2AddressName(dblIdo, dblKeido, strAddrName, strPrif, strAddr, False)

        If basComm.pRetVal = 0 Then
            ' If the service gave no prefecture, the first list entry that appears inside the
            ' address name is used. Example: the name "東京都千代田区..." with "東京都" in the list gives
            ' "東京都". If no entry matches, the prefecture stays empty.
            If strPrif.Length = 0 Then
                ' Loads this form's list straight from the database when it has not been filled
                ' yet, so the scan has entries to compare.
                If LstPrif.Items.Count = 0 Then
                    Call basprineRia.pOLEDBGetMPREFECTURE2ListBox(LstPrif)
                End If
                For intPos = 0 To LstPrif.Items.Count - 1
                    If InStr(strAddrName, LstPrif.Items(intPos)) > 0 Then
                        strPrif = LstPrif.Items(intPos)
                        Exit For
                    End If
                Next intPos
            End If
            ' These writes are not guarded, so CellValueChanged marks the row as "変更" and it is
            ' saved on the next Save.
            objGrid(COL_住所名, objGrid.CurrentCell.RowIndex).Value = strAddrName
            objGrid(COL_都道府県, objGrid.CurrentCell.RowIndex).Value = strPrif
        End If

        Call basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "緯度・経度から住所名を取得中です...", 3)

        pbolEvents = False
    End Sub

    Private Sub CmdDelPos_Click(sender As Object, e As EventArgs) Handles CmdDelPos.Click
        If pbolEvents Then Exit Sub

        pbolEvents = True
        Dim intRow As Integer = 0
        Dim strAddrName As String = ""
        Dim strAddrName2 As String = ""

        ' Strips the postcode prefix from every address name that starts with "〒". Only names the
        ' helper actually changes are rewritten. Each rewrite passes through CellValueChanged, so
        ' the changed rows become "変更" and are saved with the next Save.
        For intRow = 0 To objGrid.RowCount - 1
            strAddrName = basComm.pIn2String(objGrid(COL_住所名, intRow).Value, False, "")
            If strAddrName.IndexOf("〒") = 0 Then
                strAddrName2 = basprineRia.pDeleteAddressName2PostNo(strAddrName)
                If strAddrName <> strAddrName2 Then
                    objGrid(COL_住所名, intRow).Value = strAddrName2
                    mChangeData = True
                End If
            End If
        Next intRow

        pbolEvents = False

    End Sub

    Private Sub CmdSetAddrName_Click(sender As Object, e As EventArgs) Handles CmdSetAddrName.Click
        If pbolEvents Then Exit Sub

        pbolEvents = True
        Dim intRow As Integer = 0
        Dim dblKeido As Double = 0
        Dim strAddrName As String = ""
        Dim strPrif As String = ""
        Dim strAddr As String = ""


        ' Fills only rows whose address name is empty, making one service call per row. If a call
        ' fails, the row's marker becomes "取得エラー", which Save skips. If it succeeds, the name and
        ' prefecture are written, and the row and name cell are marked changed and painted pink.
        For intRow = 0 To objGrid.RowCount - 1
            If basComm.pIn2String(objGrid(COL_住所名, intRow).Value, False, "") = "" Then
                Dim dblIdo As Double = basComm.pIn2Number(objGrid(COL_緯度, intRow).Value)
                dblKeido = basComm.pIn2Number(objGrid(COL_経度, intRow).Value)

                ' strAddrName and strPrif are declared once outside the loop and passed ByRef each
                ' time. Each row therefore receives whatever the call leaves in them.
                basComm.pRetVal = basGoogleMapAPI.pGoogleIdoKeido2AddressName(dblIdo, dblKeido, strAddrName, strPrif, strAddr, False)
                If basComm.pRetVal = basComm.eRetCode.failed Then
                    objGrid(COL_変更, intRow).Value = "取得エラー"
                Else
                    objGrid(COL_住所名, intRow).Value = strAddrName
                    objGrid(COL_都道府県, intRow).Value = strPrif

                    objGrid(COL_変更, intRow).Value = mMSG_変更
                    objGrid(COL_変更, intRow).Style.ForeColor = Color.Black
                    objGrid(COL_変更, intRow).Style.BackColor = Color.LightPink

                    objGrid(COL_住所名, intRow).Style.ForeColor = Color.Black
                    objGrid(COL_住所名, intRow).Style.BackColor = Color.LightPink

                    mChangeData = True
                End If
            End If

        Next intRow

        pbolEvents = False
    End Sub

    Private Sub CmdClear_Click(sender As Object, e As EventArgs) Handles CmdClear.Click
        ' Clears both search inputs. The grid is untouched until the next search.
        TxtPrif.Text = ""
        TxtAddressName.Text = ""
        TxtPrif.Focus()
    End Sub

    Private Sub CmdUpdateTJPGINFO_Click(sender As Object, e As EventArgs) Handles CmdUpdateTJPGINFO.Click
        If mbolEvents Then Exit Sub

        mbolEvents = True
        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "緯度・経度に一致する住所名の取得中...", 3)

        Dim intCount As Integer = 0
        ' Runs a database-side pass that derives M_GEOINFO address entries from photo coordinates
        ' and returns the number handled through intCount. The grid is not refreshed here, so new
        ' entries appear only after the next search.
        Call basprineRia.pOLEDBTJPGINFOIdoKeidoToInSertMGEOINFO(intCount, Nothing)

        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "住所データを検索中です...", 3)
        ' Any non-zero count converts to True, so the summary box is shown only when something was
        ' handled. Example: 1234 is shown as "1,234".
        If intCount Then
            Dim strMsg As String = ""

            strMsg = "緯度・経度の住所補正をしました."
            strMsg &= vbCrLf & " 件数:" & intCount.ToString("#,##0")
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        mbolEvents = False
    End Sub

    Private Sub objArea500m_Click(sender As Object, e As EventArgs) Handles objArea500m.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "写真一覧の取得中...", 3)
        ' Passes the current row's coordinates with a distance of 0.5 to
        ' frmClass.pGetIdoKeido1kmData. The other area handlers differ only in this first argument
        ' (1.0, 1.5 and 2.0).
        Dim dblIdo As Double = basComm.pIn2Number(objGrid(COL_緯度, objGrid.CurrentCell.RowIndex).Value)
        Dim dblKeido As Double = basComm.pIn2Number(objGrid(COL_経度, objGrid.CurrentCell.RowIndex).Value)
        Call frmClass.pGetIdoKeido1kmData(0.5, dblIdo, dblKeido)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "", 3)
        mbolEvents = False
    End Sub
    Private Sub objArea1000m_Click(sender As Object, e As EventArgs) Handles objArea1000m.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "写真一覧の取得中...", 3)
        Dim dblIdo As Double = basComm.pIn2Number(objGrid(COL_緯度, objGrid.CurrentCell.RowIndex).Value)
        Dim dblKeido As Double = basComm.pIn2Number(objGrid(COL_経度, objGrid.CurrentCell.RowIndex).Value)
        ' Same as the 500 m handler, with 1.0 as the first argument.
        Call frmClass.pGetIdoKeido1kmData(1.0, dblIdo, dblKeido)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "", 3)
        mbolEvents = False
    End Sub
    Private Sub objArea1500m_Click(sender As Object, e As EventArgs) Handles objArea1500m.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "写真一覧の取得中...", 3)
        Dim dblIdo As Double = basComm.pIn2Number(objGrid(COL_緯度, objGrid.CurrentCell.RowIndex).Value)
        Dim dblKeido As Double = basComm.pIn2Number(objGrid(COL_経度, objGrid.CurrentCell.RowIndex).Value)
        ' Same as the 500 m handler, with 1.5 as the first argument.
        Call frmClass.pGetIdoKeido1kmData(1.5, dblIdo, dblKeido)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "", 3)
        mbolEvents = False
    End Sub
    Private Sub objArea2000m_Click(sender As Object, e As EventArgs) Handles objArea2000m.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "写真一覧の取得中...", 3)
        Dim dblIdo As Double = basComm.pIn2Number(objGrid(COL_緯度, objGrid.CurrentCell.RowIndex).Value)
        Dim dblKeido As Double = basComm.pIn2Number(objGrid(COL_経度, objGrid.CurrentCell.RowIndex).Value)
        ' Same as the 500 m handler, with 2.0 as the first argument.
        Call frmClass.pGetIdoKeido1kmData(2.0, dblIdo, dblKeido)
        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "", 3)
        mbolEvents = False
    End Sub
    Private Sub objDeleteSelect_Click(sender As Object, e As EventArgs) Handles objDeleteSelect.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        ' 件数 is the photo count from the search. A row can be deleted only when no photo outside
        ' the trash uses its coordinates.
        Dim intCount As Integer = basComm.pIn2Number(objGrid(COL_件数, objGrid.CurrentCell.RowIndex).Value)
        Dim strMsg As String = ""

        If intCount = 0 Then
            strMsg = "選択の住所情報を削除します."
            If MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                Dim dblIdo As Double = basComm.pIn2Number(objGrid(COL_緯度, objGrid.CurrentCell.RowIndex).Value)
                Dim dblkeido As Double = basComm.pIn2Number(objGrid(COL_経度, objGrid.CurrentCell.RowIndex).Value)
                ' Deletes the database row by the coordinates parsed from the visible latitude and
                ' longitude cells.
                basComm.pRetVal = basprineRia.pOLEDBDeleteIdoKeidoMGEOINFO(dblIdo, dblkeido)

                If basComm.pRetVal <> basComm.eRetCode.failed Then
                    ' Raising mbolSerchEvents keeps CellValueChanged from turning the "削除" marker
                    ' back into "変更". The row stays in the grid, greyed and read-only, and Save
                    ' skips it because its marker is not "変更".
                    mbolSerchEvents = True

                    objGrid(COL_変更, objGrid.CurrentCell.RowIndex).Value = mMSG_削除

                    objGrid.Rows(objGrid.CurrentCell.RowIndex).DefaultCellStyle.BackColor = Color.LightGray
                    objGrid.Rows(objGrid.CurrentCell.RowIndex).ReadOnly = True

                    mbolSerchEvents = False
                End If
            End If
        Else
            strMsg = "写真情報に登録されています."
            strMsg &= vbCrLf & "削除できません."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        mbolEvents = False
    End Sub

    Private Sub CmdDeleteKeyWord_Click(sender As Object, e As EventArgs) Handles CmdDeleteKeyWord.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        Dim strMsg As String = ""
        strMsg = "住所名から国道?号線、県道?号線の"
        strMsg &= vbCrLf & "文字を取り除きます."

        ' The cleanup runs only after confirmation and works on the database as a whole, not on
        ' grid rows. The grid keeps showing the old names until the next search.
        If MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
            mbolEvents = False
            Exit Sub
        End If

        Call basCommForm.pShowMessageLabel(Me, lblMessage, True, "住所名から不要文字を削除中...", 3)

        Call basprineRia.pOLEDBUpdateMGEOINFOAddressName()

        Call basCommForm.pShowMessageLabel(Me, lblMessage, False, "", 3)


        mbolEvents = False
    End Sub

#Region "functions"
    ''' <summary>
    ''' Rebuilds the grid's columns from scratch and leaves it empty. The caller must rebuild the
    ''' grid before adding rows, because the column indexes depend on the Columns.Add order. It is
    ''' skipped if a rebuild is already running. Each exit path disposes the Graphics used to
    ''' measure header text.
    ''' </summary>
    Private Sub GridIni()
        Dim strColName As String = ""
        Dim g As Graphics = Me.CreateGraphics


        If mbolGridEventsOn Then
            g.Dispose()
            Exit Sub
        End If

        ' Raised before clearing so that removing cells does not trigger edit marking. It is
        ' lowered again at the end, together with resetting mChangeData.
        mbolGridEventsOn = True
        Application.DoEvents()

        With objGrid
            .EnableHeadersVisualStyles = False
            .AllowUserToAddRows = False

            .Rows.Clear()
            .Columns.Clear()

            .EditMode = DataGridViewEditMode.EditOnEnter

            .RowTemplate.Height = 25
            .RowTemplate.MinimumHeight = 25
            .RowHeadersWidth = 20
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = 28
            .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

            .RowCount = 0
            .MultiSelect = False

            ' The columns are added in COL_ constant order. The column name is "COL_" plus the
            ' index, for example "COL_3" for the address name.
            .Columns.Add("COL_" & COL_変更.ToString, mMSG_変更)
            .Columns.Add("COL_" & COL_緯度.ToString, "緯度")
            .Columns.Add("COL_" & COL_経度.ToString, "経度")
            .Columns.Add("COL_" & COL_住所名.ToString, "住所名")
            .Columns.Add("COL_" & COL_都道府県.ToString, "都道府県")
            .Columns.Add("COL_" & COL_件数.ToString, "件数")
            .Columns.Add("COL_" & COL_登録住所名.ToString, "登録住所名")
            .Columns.Add("COL_" & COL_初期データ.ToString, "初期")
            .Columns.Add("COL_" & COL_変更日.ToString, "変更日")

            .Columns.Add("COL_" & COL_緯度ORG.ToString, "緯度ORG")
            .Columns.Add("COL_" & COL_経度ORG.ToString, "経度ORG")

            For Each objCol As DataGridViewColumn In objGrid.Columns
                Select Case objCol.Index
                    ' Grey headers mark the columns the user cannot edit.
                    Case COL_変更, COL_緯度, COL_経度, COL_件数, COL_初期データ, COL_変更日
                        .Columns(objCol.Index).HeaderCell.Style.BackColor = Color.LightGray
                End Select
                ' Every column starts read-only. The next Select then makes only the address name,
                ' prefecture and registered name columns editable.
                .Columns(objCol.Index).ReadOnly = True

                Select Case objCol.Index
                    Case COL_変更
                        objCol.SortMode = DataGridViewColumnSortMode.Automatic

                    Case COL_住所名, COL_都道府県, COL_登録住所名
                        .Columns(objCol.Index).ReadOnly = False

                    Case Else
                        objCol.SortMode = DataGridViewColumnSortMode.NotSortable
                End Select

                ' This Select runs after the previous one and sets the final sort mode. The
                ' sortable columns are address name, prefecture, count, registered name and change
                ' date, and all others end as NotSortable.
                Select Case objCol.Index
                    Case COL_住所名, COL_都道府県, COL_件数, COL_登録住所名, COL_変更日
                        objCol.SortMode = DataGridViewColumnSortMode.Automatic
                    Case Else
                        objCol.SortMode = DataGridViewColumnSortMode.NotSortable
                End Select

                ' Widths scale the measured width of the header text plus one extra character.
                ' Example: if "住所名あ" measures 60 px, the address name column gets 420 (×7), and a
                ' 1.5 factor on a 40 px header gives 60.
                strColName = CStr(.Columns(objCol.Index).HeaderCell.Value & "あ")
                objCol.Width = g.MeasureString(strColName, Me.Font).Width

                Select Case objCol.Index

                    Case COL_変更
                        objCol.Width = g.MeasureString(strColName, Me.Font).Width * 1
                        .Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Case COL_緯度, COL_経度
                        objCol.Width = g.MeasureString(strColName, Me.Font).Width * 1.5
                        .Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft


                    Case COL_住所名
                        objCol.Width = g.MeasureString(strColName, Me.Font).Width * 7
                        .Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                    Case COL_都道府県, COL_登録住所名
                        objCol.Width = g.MeasureString(strColName, Me.Font).Width * 1.5
                        .Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                    Case COL_初期データ
                        objCol.Width = g.MeasureString(strColName, Me.Font).Width * 0.5
                        .Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                    Case COL_変更日
                        objCol.Width = g.MeasureString(strColName, Me.Font).Width * 1.5
                        .Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                    Case COL_緯度ORG, COL_経度ORG
                        ' The ORG columns keep their values but are never shown.
                        objCol.Visible = False

                    Case COL_件数
                        objCol.Width = g.MeasureString(strColName, Me.Font).Width * 1.5
                        .Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleRight

                    Case Else
                        .Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End Select

            Next
            ' Freezing the longitude column also freezes every column to its left (marker,
            ' latitude, longitude), so they stay visible while the grid scrolls sideways.
            .Columns(COL_経度).Frozen = True

        End With
        g.Dispose()

        System.Windows.Forms.Application.DoEvents()
        mbolGridEventsOn = False
        mChangeData = False
    End Sub

    ''' <summary>
    ''' Runs the search and reloads the grid. It connects only if no connection is open, and
    ''' disconnects afterwards only in that case (bolOpen). If the connection cannot be made, it
    ''' returns before touching the grid.
    ''' </summary>
    Private Sub FindAddressData()
        Dim objCmdFind As New OleDb.OleDbCommand
        Dim objReader As OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim bolOpen As Boolean = False

        Dim intRow As Integer = 0
        Dim intCount As Integer = 0
        Dim dblIdo As Double = 0
        Dim dblKeido As Double = 0


        If basAccessDB.pbolOLEDBConnect = False Then
            basComm.pRetVal = basprineRia.pConnectPhotoInfoMDB(basprineRia.pOLEDB)
            If basComm.pRetVal = basComm.eRetCode.failed Then Exit Sub
            bolOpen = True
        End If

        ' GridIni clears mbolGridEventsOn when it finishes, so the flag is raised again afterwards
        ' to cover the row fill.
        Call GridIni()
        Call basCommForm.pControlRedrawOff(objGrid)
        objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        mbolGridEventsOn = True

        Try
            objCmdFind.Connection = basprineRia.pOLEDB

            ' Makes one row per distinct coordinate pair, with MIN picking one value per text
            ' column. The LEFT JOIN keeps coordinates with no photos, whose 件数 is then 0. Photos
            ' with a non-zero trash flag are excluded before the join, so they are not counted.
            strSQL = " SELECT "
            strSQL &= " m.緯度数値, m.経度数値 "
            strSQL &= ", MIN(m.住所名) as 住所名 "
            strSQL &= ", MIN(m.都道府県名) as 都道府県名 "
            strSQL &= ", MIN(m.お気に入り) as お気に入り "
            strSQL &= ", MIN(m.初期データ) as 初期データ "
            strSQL &= ", MIN(m.更新日) as 更新日 "
            strSQL &= ", Count(t.ファイルキー) As 件数"
            strSQL &= "  From M_GEOINFO As m "
            strSQL &= "    LEFT JOIN (Select * From T_JPGINFO WHERE ごみ箱フラグ = 0 )As t "
            strSQL &= "        On (m.緯度数値 = t.緯度数値) "
            strSQL &= "        And (m.経度数値 = t.経度数値) "

            ' OleDb parameters are positional, so the AddWithValue calls must follow the order of
            ' the ? marks. The conditions are joined with OR, so filling both boxes widens the
            ' result. Example: prefecture "A" and name "B" match rows whose name contains A, whose
            ' prefecture equals A, or whose name contains B.
            If basComm.pIn2String(TxtPrif.Text, False, "") <> "" Then
                strSQL &= " Where m.住所名 Like(?)"
                strSQL &= " Or m.都道府県名 = ? "
                objCmdFind.Parameters.AddWithValue("@PrifLike", "%" & basComm.pIn2String(TxtPrif.Text, False, "") & "%")
                objCmdFind.Parameters.AddWithValue("@Prif", basComm.pIn2String(TxtPrif.Text, False, ""))

                If basComm.pIn2String(TxtAddressName.Text, False, "") <> "" Then
                    strSQL &= " Or m.住所名 Like(?) "
                    objCmdFind.Parameters.AddWithValue("@AddressName", "%" & basComm.pIn2String(TxtAddressName.Text, False, "") & "%")
                End If

            ElseIf basComm.pIn2String(TxtAddressName.Text, False, "") <> "" Then
                strSQL &= " Where m.住所名 Like(?) "
                objCmdFind.Parameters.AddWithValue("@AddressName", "%" & basComm.pIn2String(TxtAddressName.Text, False, "") & "%")
            End If

            strSQL &= " GROUP BY m.緯度数値, m.経度数値 "

            objCmdFind.CommandText = strSQL
            objReader = objCmdFind.ExecuteReader

            If objReader.HasRows Then
                Do While objReader.Read
                    intCount += 1
                    ' Rows.Add puts the "ROW_0001"-style text into the first column, the marker
                    ' column. It is replaced by "" just below, so every loaded row starts
                    ' unmarked.
                    objGrid.Rows.Add("ROW_" & Format(intCount, "0000"))

                    intRow = objGrid.RowCount - 1

                    dblIdo = basComm.pIn2Number(objReader("緯度数値"))
                    dblKeido = basComm.pIn2Number(objReader("経度数値"))

                    objGrid(COL_変更, intRow).Value = ""
                    objGrid(COL_緯度, intRow).Value = dblIdo.ToString
                    objGrid(COL_経度, intRow).Value = dblKeido.ToString
                    objGrid(COL_住所名, intRow).Value = basComm.pIn2String(objReader("住所名"), False, "")
                    objGrid(COL_都道府県, intRow).Value = basComm.pIn2String(objReader("都道府県名"), False, "")
                    objGrid(COL_登録住所名, intRow).Value = basComm.pIn2String(objReader("お気に入り"), False, "")
                    objGrid(COL_初期データ, intRow).Value = basComm.pIn2String(objReader("初期データ"), False, "")
                    ' The change date is converted with the "yyyy/MM/dd HH:mm:ss" pattern passed
                    ' to pIn2String. The other text columns pass "" for that argument.
                    objGrid(COL_変更日, intRow).Value = basComm.pIn2String(objReader("更新日"), False, "yyyy/MM/dd HH:mm:ss")

                    objGrid(COL_件数, intRow).Value = basComm.pIn2Number(objReader("件数"))

                    ' The original coordinates are stored as Doubles rather than text.
                    ' SaveAddressData reads them back as the key of the record to update.
                    objGrid(COL_緯度ORG, intRow).Value = dblIdo
                    objGrid(COL_経度ORG, intRow).Value = dblKeido
                Loop

            End If

            ' Auto-sizing is turned on only after all rows are added, so the column widths are not
            ' recalculated for each row during the fill.
            objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

            objReader.Close()
        Catch ex As Exception
            Dim strErrMsg As String = ""

            ' Any failure shows a message with the exception text. The rows already added stay in
            ' the grid, and the command is disposed in every case.
            strErrMsg = "pOLEDBGetMPREFECTURE2ListBosで処理エラーがありました."
            strErrMsg &= vbCrLf & " " & ex.Message
            strErrMsg &= vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strErrMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            objCmdFind.Dispose()
        End Try

        If bolOpen Then
            Call basAccessDB.pOLEDBDisConnectDB(basprineRia.pOLEDB)
        End If

        Call basCommForm.pControlRedrawOn(objGrid)

        mbolGridEventsOn = False
        mChangeData = False
    End Sub

    ''' <summary>
    ''' Writes every row marked "変更" through pOLEDBWriteMGEOINFO, keyed by the row's original
    ''' coordinates. Rows with neither an address nor a prefecture are flagged "入力エラー" in red and
    ''' not written. A successful write clears the marker. A failed write leaves the marker, so the
    ''' row is retried on the next save.
    ''' </summary>
    Private Sub SaveAddressData()
        Dim intRow As Integer = 0
        Dim bolOpen As Boolean = False

        Dim dblIdoOLD As Double = 0
        Dim dblKeidoOLD As Double = 0
        Dim strAddressNew As String = ""
        Dim strPrifNew As String = ""
        Dim strAddressNameNew As String = ""

        If basAccessDB.pbolOLEDBConnect = False Then
            basComm.pRetVal = basprineRia.pConnectPhotoInfoMDB(basprineRia.pOLEDB)
            If (basComm.pRetVal = basComm.eRetCode.failed) Then Exit Sub
            bolOpen = True
        End If


        ' Raised so that clearing markers and recolouring cells does not set rows back to "変更"
        ' through CellValueChanged.
        mbolGridEventsOn = True
        For intRow = 0 To objGrid.RowCount - 1

            If basComm.pIn2String(objGrid(COL_変更, intRow).Value, False, "") = mMSG_変更 Then
                ' These reads rely on the hidden ORG cells holding the Doubles stored by
                ' FindAddressData.
                dblIdoOLD = objGrid(COL_緯度ORG, intRow).Value
                dblKeidoOLD = objGrid(COL_経度ORG, intRow).Value
                strAddressNew = basComm.pIn2String(objGrid(COL_住所名, intRow).Value, False, "")
                strPrifNew = basComm.pIn2String(objGrid(COL_都道府県, intRow).Value, False, "")
                strAddressNameNew = basComm.pIn2String(objGrid(COL_登録住所名, intRow).Value, False, "")

                ' Both values must be empty to block the write. Either one alone is enough to
                ' save.
                If strAddressNew = "" And strPrifNew = "" Then
                    objGrid(COL_変更, intRow).Value = "入力エラー"
                    objGrid(COL_変更, intRow).Style.ForeColor = Color.White
                    objGrid(COL_変更, intRow).Style.BackColor = Color.Red
                Else
                    basComm.pRetVal = basprineRia.pOLEDBWriteMGEOINFO(dblIdoOLD, dblKeidoOLD, strAddressNew, strPrifNew, strAddressNameNew, False)
                    If basComm.pRetVal <> basComm.eRetCode.failed Then
                        objGrid(COL_変更, intRow).Value = ""

                        objGrid(COL_変更, intRow).Style.ForeColor = Color.Black
                        objGrid(COL_変更, intRow).Style.BackColor = Color.White
                    End If
                End If

            End If
        Next intRow

        If bolOpen Then
            Call basAccessDB.pOLEDBDisConnectDB(basprineRia.pOLEDB)
        End If

        mbolGridEventsOn = False
        ' mChangeData is cleared even when some rows failed or were flagged as input errors.
        mChangeData = False
    End Sub

#Region "init file"
    ''' <summary>
    ''' Separator between key and value in the ini lines, for example "MAP:True".
    ''' </summary>
    Const mKEY_KUGI As String = ":"

    ''' <summary>
    ''' Reads or writes this form's ini file in the application settings folder, named after the
    ''' executable and the form, for example "&lt;exe&gt;_frmEditAddress.ini". Only the MAP key is
    ''' used, and it drives ChkMap. Errors during reading or writing are swallowed, so a bad file
    ''' leaves the default state.
    ''' </summary>
    Private Sub GetSaveFormSetting(bolGet As basComm.eGetSave)
        Dim strPath As String = basFile.pGetPath2GalratecAppSettingExeRoute
        Dim strIniFile As String
        Dim strLine As String
        Dim intPos As Integer = 0
        Dim strWork As String
        Dim bolWork As Boolean = False

        FreeFile()
        strIniFile = basFile.pAdd_PathFile(strPath, basFile.pGetApp2RouteExecuteName & "_" & Me.Name & ".ini")

        If bolGet = basComm.eGetSave.eGet Then
            ' Defaults to unchecked, so a missing file or a missing MAP line means the map is not
            ' followed.
            ChkMap.Checked = False

            If System.IO.File.Exists(strIniFile) Then
                Dim objStreamReader As System.IO.StreamReader
                objStreamReader = New System.IO.StreamReader(strIniFile)
                Try
                    Do
                        strLine = objStreamReader.ReadLine()
                        ' ReadLine returns Nothing at end of file. Nothing compares equal to "" in
                        ' Visual Basic, so the last pass skips parsing, and the Loop While test
                        ' then ends the loop.
                        If strLine <> "" Then
                            intPos = InStr(strLine, mKEY_KUGI)

                            If intPos > 0 Then
                                ' The key keeps its colon. Example: for "MAP:true", intPos is 4,
                                ' the key is "MAP:", and "true" upper-cased equals "TRUE", so the
                                ' box is checked. Any other value means False. The "# File Make
                                ' Date:" header also contains a colon, but its key does not match
                                ' and it is ignored.
                                strWork = Mid(strLine, 1, intPos)
                                If UCase(Mid(strLine, intPos + 1)) = "TRUE" Then
                                    bolWork = True
                                Else
                                    bolWork = False
                                End If

                                'KEY 判定
                                If strWork = "MAP:" Then
                                    ChkMap.Checked = bolWork

                                End If
                            End If
                        End If
                    Loop While strLine IsNot Nothing
                    objStreamReader.Close()

                Catch ex As Exception
                End Try
            End If
        Else
            ' The old file is deleted before writing. If it still exists afterwards, for example
            ' because deletion failed, the method returns without writing a new one.
            If System.IO.File.Exists(strIniFile) Then
                Try
                    System.IO.File.Delete(strIniFile)
                Catch ex As Exception
                End Try
                If System.IO.File.Exists(strIniFile) Then
                    Exit Sub
                End If
            End If

            Dim objStreamWriter As New System.IO.StreamWriter(strIniFile)
            Try
                ' Writes a dated header between dash lines, then the single MAP line that the
                ' loader looks for.
                objStreamWriter.WriteLine("------------------------------------------------------")
                objStreamWriter.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objStreamWriter.WriteLine("------------------------------------------------------")
                objStreamWriter.WriteLine("MAP:" & ChkMap.Checked.ToString)

                objStreamWriter.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#End Region


End Class
