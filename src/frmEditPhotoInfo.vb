' Shows the photo records named in plstFileList as rows of an editable grid, with a thumbnail,
' rating, like mark, album, category, place and comment per photo, and writes edited rows back to
' the photo database. The search button drives FindData, which rebuilds the columns through
' GridIni and then fills one row per record read by key, using SetBmp to make each thumbnail. User
' edits raise CellValueChanged, which marks the row in the 変更 column; SaveData writes only marked
' rows and then reloads a pick list when a saved name is not yet in it. The flag mbolGridEventsOn
' is shared by the grid handlers and must be raised around any programmatic change to the grid, or
' the fill and save code would mark rows as changed or re-enter itself. View options (map, photo,
' list, zoom) are read from a per-form ini file on load and written back on close.
Option Explicit On
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D


Public Class frmEditPhotoInfo
    ''' <summary>
    ''' Column positions of the grid. Cells are addressed by these values, so GridIni must add the
    ''' columns in exactly this order; COL_画像 and COL_ほし are the image and combo columns, added as
    ''' objects at positions 4 and 7.
    ''' </summary>
    Private Enum eCOL As Integer
        COL_CHECK = 0
        COL_変更
        COL_ごみ箱
        COL_ファイルキー
        COL_画像
        COL_撮影日
        COL_いいね
        COL_ほし
        COL_アルバム名
        COL_分類名
        COL_施設店舗名
        COL_コメント
        COL_住所名
        COL_FILENAME
        COL_SIZE
        COL_NO
    End Enum
    Public Enum eMode As Integer
        通常
        ごみ箱
    End Enum
    Private Structure mInfoSelect
        Public strKey As String
        Public strFile As String
        Public strDate As String
        Public strSize As String
    End Structure

    ''' <summary>
    ''' While True, the grid event handlers return at once. It is raised around every bulk fill,
    ''' rebuild and save so that cell writes made by code are not taken as user edits.
    ''' </summary>
    Private mbolGridEventsOn As Boolean = False
    ''' <summary>
    ''' Set when a user edit marks a row; cleared again by GridIni, FindData and SaveData.
    ''' </summary>
    Private mChangeData As Boolean = False
    ''' <summary>
    ''' True only while the form loads, so CellEnter and the zoom handler ignore events raised while
    ''' controls are being initialised, such as the combo text being set.
    ''' </summary>
    Private mbolLoadEvents As Boolean = False
    ''' <summary>
    ''' Set by the stop button; the row loops in FindData and the zoom handler poll it and leave
    ''' early.
    ''' </summary>
    Private mbolStop As Boolean = False
    ''' <summary>
    ''' Re-entry guard for the search button, needed because Application.DoEvents inside the fill
    ''' can deliver a second click.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Zoom labels; the zoom handler and GridIni map them to row heights of 40, 60, 80 and 120
    ''' pixels.
    ''' </summary>
    Const mZOOM_SMALL As String = "小"
    Const mZOOM_MIDDLE As String = "中"
    Const mZOOM_BIG As String = "大"
    Const mZOOM_BIG2 As String = "超大"
    ''' <summary>
    ''' Separator in place-list items; for an item of the form X:Y only Y is put into the grid.
    ''' </summary>
    Const mKEY_KUGI As String = ":"
    Const mMSG_変更 As String = "変更"
    ''' <summary>
    ''' Marker for a liked photo in the いいね column; SaveData maps it to 1 and anything else to 0.
    ''' </summary>
    Const mMSG_いいね As String = "○"
    Const mMSG_ごみ箱 As String = "ごみ箱"
    Const mMSG_空白 As String = ""
    ''' <summary>
    ''' Mark toggled in the selection column by a single click.
    ''' </summary>
    Const mMSG_CHECK As String = "✔"
    ''' <summary>
    ''' フォームが閉じる時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmEditPhotoInfo_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Saves the shared form settings, then this form's own ini settings, and clears the flag
        ' that marks the form as open.
        Call pGetSaveFormSetting(basComm.eGetSave.eSave, Me, True, False, True, False, False, False, False)
        Call GetSaveFormSetting(basComm.eGetSave.eSave)
        pbolLoadFormPhotoInfo = False
    End Sub
    ''' <summary>
    ''' フォームがロードされる時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmEditPhotoInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The order matters: the zoom combo is filled before the ini is read so a saved zoom label
        ' can be shown, and GridIni runs after both so the row height follows the restored zoom.
        ' mbolLoadEvents stays True throughout so setting the combo text does not trigger a row
        ' resize.
        mbolLoadEvents = True
        Call pGetSaveFormSetting(basComm.eGetSave.eGet, Me, True, False, True, False, False, False, False)
        Call pRemoveTitleBarCloseButtom(Me)
        Call SetCombBox()
        Call GetSaveFormSetting(basComm.eGetSave.eGet)
        Call pSetWindowPos2TopMost(Me.Handle)
        Call GridIni()
        pbolLoadFormPhotoInfo = True
        ' objPic only serves as a scratch holder for thumbnails made by SetBmp, so it stays
        ' hidden.
        objPic.Visible = False
        lblMessage.Visible = False
        CmdStop.Visible = False
        PanList.Visible = False
        mbolLoadEvents = False

    End Sub
    ''' <summary>
    ''' 画面をリサイズ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmEditPhotoInfo_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Stretches the grid over the client area, leaving a margin equal to objGrid.Left on the
        ' left, right and bottom.
        Dim finfWH As pinfWH = pGetFormClientSize(Me)
        objGrid.Width = finfWH.w - objGrid.Left * 2
        objGrid.Height = finfWH.h - objGrid.Top - objGrid.Left
        CmdClose.Left = finfWH.w - CmdClose.Width
        ' Places the save button left of close with a gap of a third of the close width; e.g.
        ' close at 700 and 90 wide with save 90 wide gives 700 - 30 - 90 = 580.
        CmdSave.Left = CInt(CmdClose.Left - CmdClose.Width / 3 - CmdSave.Width)
        ' The pick-list panel overlays the grid; its three lists share one top below the title
        ' label and fill the rest of the panel's height.
        PanList.Top = objGrid.Top
        PanList.Left = objGrid.Left
        PanList.Height = objGrid.Height - objGrid.Left
        LstAlbum.Top = lblTile.Top + lblTile.Height + lblTile.Top
        LstTenpo.Top = LstAlbum.Top
        LstBunrui.Top = LstAlbum.Top
        LstAlbum.Height = PanList.Height - LstAlbum.Top - lblTile.Left
        LstTenpo.Height = PanList.Height - LstTenpo.Top - lblTile.Left
        LstBunrui.Height = PanList.Height - LstBunrui.Top - lblTile.Left

    End Sub
    ''' <summary>
    ''' 検索ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Sub CmdSerch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSerch.Click
        ' Guard against re-entry while a search runs, since the fill calls Application.DoEvents,
        ' which can deliver another click.
        If mbolEvents Then Exit Sub
        mbolEvents = True
        Call pShowMessageLabel(Me, lblMessage, True, "読み込み中です...", 3)
        Call pEnabledCommandBoutton(Me, False, False, True)
        Call pShowSoptBotton(Me, CmdStop, lblMessage, True)
        ' With an empty file list nothing is loaded and the grid keeps its current rows.
        If plstFileList.Count = 0 Then
        Else
            Call FindData()
            If Not (objGrid.RowCount = 0) Then objGrid.Focus()
        End If
        ' Restores the message, stop button and command buttons that were switched at the start.
        Call pShowMessageLabel(Me, lblMessage, False, "読み込み中です...", 3)
        Call pShowSoptBotton(Me, CmdStop, lblMessage, False)
        Call pEnabledCommandBoutton(Me, True, False, True)
        mbolEvents = False

    End Sub
    ''' <summary>
    ''' 閉じるボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub
    Private Sub objGrid_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles objGrid.CellClick
        ' A single click on the selection column toggles the check mark and its pink background;
        ' header clicks (row -1) and other columns are ignored.
        If mbolGridEventsOn Then Exit Sub
        If Not e.RowIndex = -1 Then
            Select Case e.ColumnIndex
                Case CInt(eCOL.COL_CHECK)
                    If pIn2String(objGrid(e.ColumnIndex, e.RowIndex).Value, False, "") = mMSG_CHECK Then
                        objGrid(e.ColumnIndex, e.RowIndex).Value = ""
                        objGrid(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.White
                    Else
                        objGrid(e.ColumnIndex, e.RowIndex).Value = mMSG_CHECK
                        objGrid(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LightPink
                    End If
            End Select
        End If
    End Sub
    Private Sub objGrid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles objGrid.CellDoubleClick
        ' A double click toggles the like mark. The column is read-only, but the handler writes
        ' the value directly, which raises CellValueChanged and so marks the row for saving.
        If mbolGridEventsOn Then Exit Sub
        If Not e.RowIndex = -1 Then
            Select Case e.ColumnIndex
                Case CInt(eCOL.COL_いいね)
                    If pIn2String(objGrid(e.ColumnIndex, e.RowIndex).Value, False, "") = mMSG_いいね Then
                        objGrid(e.ColumnIndex, e.RowIndex).Value = ""
                    Else
                        objGrid(e.ColumnIndex, e.RowIndex).Value = mMSG_いいね
                    End If
            End Select
        End If
    End Sub
    Private Sub objGrid_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles objGrid.CellValueChanged

        ' Any value change outside the selection and trash columns marks the row with 変更 and
        ' colours the marker and the changed cell pink; SaveData writes only rows carrying that
        ' marker.
        If mbolGridEventsOn Then Exit Sub
        Select Case e.ColumnIndex
            Case CInt(eCOL.COL_CHECK), CInt(eCOL.COL_ごみ箱)
            Case Else
                objGrid(eCOL.COL_変更, e.RowIndex).Value = mMSG_変更
                objGrid(eCOL.COL_変更, e.RowIndex).Style.BackColor = Color.LightPink
                objGrid(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LightPink
                mChangeData = True
        End Select

    End Sub

    ''' <summary>
    ''' 保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' Uses the shared flag pbolEvents rather than mbolEvents, so a save is skipped while that
        ' flag is set.
        If pbolEvents Then Exit Sub
        pbolEvents = True
        Dim strOUT As String = ""
        If objGrid.RowCount = 0 Then
            strOUT = "写真データが存在しません."
            MessageBox.Show(Me, strOUT, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Call pShowMessageLabel(Me, lblMessage, True, "データ保存中です...", 3)
            Call SaveData()
            Call pShowMessageLabel(Me, lblMessage, False, "データ読み込み中です...", 3)
        End If
        pbolEvents = False
    End Sub
    ''' <summary>
    ''' 行が変わる時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub objGrid_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles objGrid.RowEnter
        ' When photo or map preview is on, entering a row passes its file path and key to
        ' frmPhotoView and redraws it there. The guard flag is raised meanwhile so events caused
        ' by the redraw do not restart it, and any exception from the preview is swallowed so row
        ' navigation continues.
        If IsNothing(objGrid.CurrentCell) Then Exit Sub
        If mbolGridEventsOn Then Exit Sub
        If ChkPhoto.Checked Or ChkMap.Checked Then
            mbolGridEventsOn = True
            Application.DoEvents()
            Call pShowMessageLabel(Me, lblMessage, True, "読み込み中です...", 3)
            Try
                frmPhotoView.lblFileJPG.Text = CStr(objGrid(eCOL.COL_FILENAME, e.RowIndex).Value)
                frmPhotoView.lblKey.Text = CStr(objGrid(eCOL.COL_ファイルキー, e.RowIndex).Value)
                frmPhotoView.pDrawPhotoView(ChkMap.Checked, True)
            Catch ex As Exception
            End Try
            Call pShowMessageLabel(Me, lblMessage, False, "読み込み中です...", 3)
        End If
        mbolGridEventsOn = False
    End Sub
    Private Sub objGrid_RowValidating(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles objGrid.RowValidating
        If mbolGridEventsOn Then Exit Sub

    End Sub
    Private Sub objGrid_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles objGrid.CellLeave
    End Sub
    Private Sub objGrid_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles objGrid.CellEnter
        ' With the list option on, entering a cell shows the pick list for its column, or hides
        ' the panel for other columns.
        If mbolLoadEvents Then Exit Sub
        If ChkList.Checked Then
            Call OpenPanel(e.ColumnIndex)
        Else
            PanList.Visible = False
        End If
    End Sub
    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        ' Only sets the flag; the running loop sees it on its next pass, after its periodic
        ' DoEvents has delivered this click. The button is disabled so it cannot be pressed twice.
        mbolStop = True
        CmdStop.Enabled = False
        Application.DoEvents()
    End Sub
    Private Sub CmbZoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles CmbZoom.SelectedIndexChanged
        If mbolLoadEvents Then Exit Sub
        ' Row height comes from the zoom label and defaults to 40 for unknown text; the image
        ' column is twice as wide, e.g. 中 gives 60-pixel rows and a 120-pixel image column.
        Dim height = 40
        Select Case CmbZoom.Text
            Case mZOOM_SMALL : height = 40
            Case mZOOM_MIDDLE : height = 60
            Case mZOOM_BIG : height = 80
            Case mZOOM_BIG2 : height = 120
        End Select
        Dim width = height * 2
        Call pShowMessageLabel(Me, lblMessage, True, "再描画・読み込み中です...", 3)
        Call pShowSoptBotton(Me, CmdStop, lblMessage, True)
        Call pEnabledCommandBoutton(Me, False, False, True)
        Call pControlRedrawOff(objGrid)
        frmPhotoMDI.objProgressBar.Visible = True
        ' Maximum is the row count + 1 so the highest value set, the last row index, stays in
        ' range; e.g. 50 rows give maximum 51 and values 0 to 49.
        frmPhotoMDI.objProgressBar.Maximum = objGrid.Rows.Count + 1
        frmPhotoMDI.objProgressBar.Minimum = 0
        frmPhotoMDI.objProgressBar.Value = 0
        mbolStop = False
        For Each objRow As DataGridViewRow In objGrid.Rows
            frmPhotoMDI.objProgressBar.Value = objRow.Index
            ' Every tenth row yields to the message loop so the stop button and progress bar can
            ' respond.
            If (objRow.Index Mod 10) = 0 Then Application.DoEvents()
            objRow.Height = height
            ' Stopping leaves later rows at their old height, while the image column width below
            ' is still changed.
            If mbolStop Then Exit For
        Next
        Call pControlRedrawOn(objGrid)
        frmPhotoMDI.objProgressBar.Visible = False
        Call pShowMessageLabel(Me, lblMessage, False, "読み込み中です...", 3)
        Call pShowSoptBotton(Me, CmdStop, lblMessage, False)
        Call pEnabledCommandBoutton(Me, True, False, True)

        objGrid.Columns.Item(eCOL.COL_画像).Width = height * 2
        objGrid.Focus()

    End Sub
    Private Sub ChkList_CheckedChanged(sender As Object, e As EventArgs) Handles ChkList.CheckedChanged
        ' Opening the panel needs a current cell, so it is only tried when the grid has rows.
        If ChkList.Checked Then
            If Not objGrid.RowCount = 0 Then
                Call OpenPanel(objGrid.CurrentCell.ColumnIndex)
            End If
        Else
            PanList.Visible = False
        End If
        Call pCheckBackColor(ChkList, Me)
    End Sub
    Private Sub ChkPhoto_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPhoto.CheckedChanged
        Call pCheckBackColor(ChkPhoto, Me)

    End Sub

    Private Sub ChkMap_CheckedChanged(sender As Object, e As EventArgs) Handles ChkMap.CheckedChanged
        Call pCheckBackColor(ChkMap, Me)

    End Sub
    Private Sub LstAlbum_DoubleClick(sender As Object, e As EventArgs) Handles LstAlbum.DoubleClick
        ' Double-clicking a list item writes it into the current row's cell, which raises
        ' CellValueChanged and marks the row changed.
        If LstAlbum.SelectedIndex = -1 Then Exit Sub
        objGrid.Item(eCOL.COL_アルバム名, objGrid.CurrentCell.RowIndex).Value = LstAlbum.Text

    End Sub

    Private Sub LstBunrui_DoubleClick(sender As Object, e As EventArgs) Handles LstBunrui.DoubleClick
        If LstBunrui.SelectedIndex = -1 Then Exit Sub
        objGrid.Item(eCOL.COL_分類名, objGrid.CurrentCell.RowIndex).Value = LstBunrui.Text

    End Sub

    Private Sub LstTenpo_DoubleClick(sender As Object, e As EventArgs) Handles LstTenpo.DoubleClick
        If LstTenpo.SelectedIndex = -1 Then Exit Sub
        ' Exactly two parts, as in X:Y, put Y into the cell; any other count, including no colon,
        ' puts the whole item text.
        Dim strSPLIT() As String = Split(LstTenpo.Text, mKEY_KUGI)
        If strSPLIT.Length = 2 Then
            objGrid.Item(eCOL.COL_施設店舗名, objGrid.CurrentCell.RowIndex).Value = strSPLIT(1)
        Else
            objGrid.Item(eCOL.COL_施設店舗名, objGrid.CurrentCell.RowIndex).Value = LstTenpo.Text

        End If
    End Sub
    ''' <summary>
    ''' パネルをオープン
    ''' </summary>
    ''' <param name="intColIndex"></param>
    Private Sub OpenPanel(ByVal intColIndex As Integer)

        ' Shows one of the three pick lists over the grid, chosen by the current cell's column.
        ' Each list is loaded from the database only while it is still empty, so the first use
        ' fills it; for any other column the panel is hidden.
        Dim bolAlbum As Boolean = False
        Dim bolBunrui As Boolean = False
        Dim bolTenpo As Boolean = False
        Dim bolPanel As Boolean = True
        Dim strTitle As String = ""
        Select Case objGrid.CurrentCell.ColumnIndex
            Case eCOL.COL_アルバム名
                bolAlbum = True
                If LstAlbum.Items.Count = 0 Then Call pOLEDBGetAlbum2ListBox(LstAlbum)
                strTitle = "アルバム一覧"
            Case eCOL.COL_分類名
                bolBunrui = True
                If LstBunrui.Items.Count = 0 Then Call pOLEDBGetBunrui2ListBox(LstBunrui)
                strTitle = "分類一覧"
            Case eCOL.COL_施設店舗名
                bolTenpo = True
                If LstTenpo.Items.Count = 0 Then
                    Call pOLEDBGetTenpo2ListBox(LstTenpo, True, False)
                End If
                strTitle = "施設店舗一覧"
            Case Else
                bolPanel = False
        End Select
        LstAlbum.Visible = bolAlbum
        LstBunrui.Visible = bolBunrui
        LstTenpo.Visible = bolTenpo
        lblTile.Text = strTitle
        PanList.Visible = bolPanel
    End Sub
    ''' <summary>
    ''' コンボボックス設定
    ''' </summary>
    Private Sub SetCombBox()
        Me.CmbZoom.Items.Add(mZOOM_SMALL)
        Me.CmbZoom.Items.Add(mZOOM_MIDDLE)
        Me.CmbZoom.Items.Add(mZOOM_BIG)
        Me.CmbZoom.Items.Add(mZOOM_BIG2)
        ' Matches mZOOM_SMALL, the zoom used when no ini value is read.
        Me.CmbZoom.Text = "小"
    End Sub
    ''' <summary>
    ''' 設定の保存・取得
    ''' </summary>
    ''' <param name="bolGet"></param>
    Private Sub GetSaveFormSetting(ByVal bolGet As basComm.eGetSave)
        ' Settings live in a text file named after the executable and this form, in the
        ' application settings folder, one KEY:value line per option.
        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()
        Dim strIniFile As String
        Dim objReader As StreamReader
        Dim objwriter As StreamWriter
        Dim strLine As String
        Dim intPoz As Integer = 0
        Dim intFileNum As Integer = FreeFile()
        Dim strKomoku As String
        Dim strValue As String = ""
        Dim bolValue As Boolean = False

        strIniFile = pAdd_PathFile(strPath, pGetApp2RouteExecuteName() & "_" & Me.Name & ".ini")
        If bolGet = basComm.eGetSave.eGet Then
            ' Map and photo are reset before reading so a missing key leaves them off; the list
            ' option is not reset and keeps its current state.
            ChkMap.Checked = False
            ChkPhoto.Checked = False
            If IO.File.Exists(strIniFile) = True Then

                '読込モード
                objReader = New StreamReader(strIniFile)
                Try
                    '読込
                    Do
                        strLine = objReader.ReadLine()
                        ' ReadLine returns Nothing at the end of the file, which compares equal to
                        ' an empty string here, so the final pass does nothing before the loop
                        ' ends.
                        If Not strLine = mMSG_空白 Then
                            intPoz = InStr(strLine, ":")
                            If intPoz > 0 Then
                                ' The key keeps its colon, e.g. MAP:True gives key MAP: and value
                                ' True, matching the Case labels below. Divider lines have no
                                ' colon and are skipped; the date line's key matches no case.
                                strKomoku = Mid(strLine, 1, intPoz)
                                strValue = Mid(strLine, intPoz + 1)
                                ' Compared case-insensitively, matching the True/False text that
                                ' Boolean.ToString writes on save.
                                If (UCase(strValue) = "TRUE") Then
                                    bolValue = True
                                Else
                                    bolValue = False
                                End If
                                Select Case strKomoku
                                    Case "MAP:" : ChkMap.Checked = bolValue
                                    Case "PTHOTO:" : ChkPhoto.Checked = bolValue
                                    Case "LIST:" : ChkList.Checked = bolValue
                                    Case "ZOOM:"
                                        If Not strValue = mMSG_空白 Then
                                            ' During load this does not resize rows because
                                            ' mbolLoadEvents is True; GridIni applies the zoom
                                            ' afterwards.
                                            CmbZoom.Text = strValue
                                        End If
                                End Select
                            End If
                        End If
                    Loop Until strLine Is Nothing
                    ' Read errors are swallowed, so a damaged file leaves the values already set.
                    objReader.Close()
                Catch ex As Exception
                End Try
            End If

        Else
            'ファイルを削除する
            If IO.File.Exists(strIniFile) = True Then
                Try
                    IO.File.Delete(strIniFile)
                Catch ex As Exception
                End Try
                '再度存在チェックし、あったら抜ける
                If IO.File.Exists(strIniFile) = True Then
                    Exit Sub
                End If
            End If

            '書込モード
            objwriter = New StreamWriter(strIniFile)
            ' Write errors are swallowed; the divider and date lines are for readers and are
            ' skipped on load.
            Try
                '書込
                objwriter.WriteLine("------------------------------------------------------")
                objwriter.WriteLine("# File Make Date:" + Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objwriter.WriteLine("------------------------------------------------------")
                objwriter.WriteLine("MAP:" & ChkMap.Checked.ToString)
                objwriter.WriteLine("PTHOTO:" & ChkPhoto.Checked.ToString)
                objwriter.WriteLine("LIST:" & ChkList.Checked.ToString)
                objwriter.WriteLine("ZOOM:" & CmbZoom.Text.ToString)
                '閉じる
                objwriter.Close()
            Catch ex As Exception
            End Try

        End If

    End Sub
    ''' <summary>
    ''' グリッド初期設定
    ''' </summary>
    Public Sub GridIni()
        ' Rebuilds every column from scratch for the current zoom and clears all rows. It returns
        ' without changes while mbolGridEventsOn is set, so a caller holding the flag must clear
        ' it first, as FindData does.
        Dim strWork As String = ""
        Dim objG As Graphics
        ' Choices for the rating combo: blank and one to three stars, with display text equal to
        ' the stored value.
        Dim objWeekTable As New DataTable("WeekTable")
        Dim objColComb As New DataGridViewComboBoxColumn
        Dim objPhoto As New DataGridViewImageColumn
        Dim height = 40
        Dim width = 80
        Select Case CmbZoom.Text
            Case mZOOM_SMALL : height = 40
            Case mZOOM_MIDDLE : height = 60
            Case mZOOM_BIG : height = 80
            Case mZOOM_BIG2 : height = 120
        End Select
        width = height * 2


        objPhoto.Name = "画像"
        objPhoto.ValuesAreIcons = False
        objPhoto.DefaultCellStyle.NullValue = Nothing
        objPhoto.ImageLayout = DataGridViewImageCellLayout.Zoom
        objPhoto.Description = "イメージ"
        objWeekTable.Columns.Add("Display", GetType(String))
        objWeekTable.Columns.Add("Value", GetType(String))
        objWeekTable.Rows.Add("", "")
        objWeekTable.Rows.Add("☆", "☆")
        objWeekTable.Rows.Add("☆☆", "☆☆")
        objWeekTable.Rows.Add("☆☆☆", "☆☆☆")

        ' This column is named with its numeric index, COL_7, while the text columns use the enum
        ' member name, e.g. COL_COL_CHECK.
        objColComb.DataPropertyName = "COL_" & CInt(eCOL.COL_ほし)
        objColComb.Name = "COL_" & CInt(eCOL.COL_ほし)
        objColComb.HeaderText = "ほし"
        objColComb.DataSource = objWeekTable
        objColComb.ValueMember = "Value"
        objColComb.DisplayMember = "Display"
        objColComb.DisplayStyleForCurrentCellOnly = True

        '描画作成
        objG = Me.CreateGraphics

        ' The Graphics object is only used to measure header text; it is disposed here on the
        ' early exit and after the column loop otherwise.
        If mbolGridEventsOn Then
            objG.Dispose()
            Exit Sub
        End If
        mbolGridEventsOn = True
        Application.DoEvents()
        objGrid.EnableHeadersVisualStyles = False
        objGrid.AllowUserToAddRows = False '行追加を禁止
        ' Clearing rows and columns discards all previous data; adding rows is turned off first so
        ' no placeholder new row remains.
        objGrid.Rows.Clear() '全ての行削除
        objGrid.Columns.Clear()
        ' Editable cells enter edit mode as soon as they get focus.
        objGrid.EditMode = DataGridViewEditMode.EditOnEnter
        objGrid.RowTemplate.Height = height
        ' Minimum row height is half the zoom height, e.g. 20 for the small zoom.
        objGrid.RowTemplate.MinimumHeight = CInt(height / 2)
        objGrid.RowHeadersWidth = 20
        objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        objGrid.ColumnHeadersHeight = 42
        objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        objGrid.RowCount = 0
        objGrid.MultiSelect = False
        '列数定義
        objGrid.Columns.Add("COL_" & eCOL.COL_CHECK.ToString, "選択")
        objGrid.Columns.Add("COL_" & eCOL.COL_変更.ToString, mMSG_変更)
        objGrid.Columns.Add("COL_" & eCOL.COL_ごみ箱.ToString, mMSG_ごみ箱)
        objGrid.Columns.Add("COL_" & eCOL.COL_ファイルキー.ToString, "ファイル")
        objGrid.Columns.Add(objPhoto)
        objGrid.Columns.Add("COL_" & eCOL.COL_撮影日.ToString, "撮影日")
        objGrid.Columns.Add("COL_" & eCOL.COL_いいね.ToString, "いいね")
        objGrid.Columns.Add(objColComb)
        objGrid.Columns.Add("COL_" & eCOL.COL_アルバム名.ToString, "アルバム名")
        objGrid.Columns.Add("COL_" & eCOL.COL_分類名.ToString, "分類名")
        objGrid.Columns.Add("COL_" & eCOL.COL_施設店舗名.ToString, "店舗・地域")
        objGrid.Columns.Add("COL_" & eCOL.COL_コメント.ToString, "コメント")
        objGrid.Columns.Add("COL_" & eCOL.COL_住所名.ToString, "住所名")

        objGrid.Columns.Add("COL_" & eCOL.COL_FILENAME.ToString, "ファイル名")
        objGrid.Columns.Add("COL_" & eCOL.COL_SIZE.ToString, "サイズ")
        objGrid.Columns.Add("COL_" & eCOL.COL_NO.ToString, "NO")

        For Each objCol As DataGridViewColumn In objGrid.Columns
            Select Case objCol.Index
                ' Every column given a gray header here is also made read-only below.
                Case eCOL.COL_CHECK, eCOL.COL_変更, eCOL.COL_ごみ箱, eCOL.COL_ファイルキー, eCOL.COL_画像, eCOL.COL_撮影日
                    objGrid.Columns.Item(objCol.Index).HeaderCell.Style.BackColor = Color.LightGray
                Case eCOL.COL_住所名, eCOL.COL_SIZE, eCOL.COL_NO
                    objGrid.Columns.Item(objCol.Index).HeaderCell.Style.BackColor = Color.LightGray
            End Select

            ' All columns are read-only except rating, album, category, place and comment; the
            ' check and like columns change only through the click handlers.
            objGrid.Columns.Item(objCol.Index).ReadOnly = True
            Select Case objCol.Index
                Case eCOL.COL_ほし, eCOL.COL_アルバム名, eCOL.COL_分類名, eCOL.COL_施設店舗名, eCOL.COL_コメント
                    objGrid.Columns.Item(objCol.Index).ReadOnly = False
            End Select
            ' Only key, date and address can be sorted; SaveData reads the key from each row, so
            ' row order does not affect which record is written.
            Select Case objCol.Index
                Case eCOL.COL_ファイルキー, eCOL.COL_撮影日, eCOL.COL_住所名
                    objCol.SortMode = DataGridViewColumnSortMode.Automatic
                Case Else
                    objCol.SortMode = DataGridViewColumnSortMode.NotSortable
            End Select
            ' The base width is the header text plus one wide character, measured in the form
            ' font, then scaled per column below.
            strWork = objGrid.Columns.Item(objCol.Index).HeaderCell.Value & "あ"

            objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width)
            Select Case objCol.Index

                Case eCOL.COL_CHECK
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    objCol.Visible = True
                Case eCOL.COL_変更
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 1)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case eCOL.COL_ファイルキー
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_画像
                    ' The image column is twice the row height, e.g. 80 for 40-pixel rows.
                    objCol.Width = width
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case eCOL.COL_撮影日
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 1.7)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_住所名
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 2)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_いいね
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 1)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case eCOL.COL_ほし
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_アルバム名, eCOL.COL_分類名
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_施設店舗名
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_コメント
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 2)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_ごみ箱
                    objCol.Width = CInt(objG.MeasureString(strWork, Me.Font).Width * 1)
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    ' Trash is hidden here, as are file path, size and list number below; the file
                    ' path column still feeds the preview in the row-enter handler.
                    objCol.Visible = False
                Case eCOL.COL_FILENAME, eCOL.COL_SIZE, eCOL.COL_NO
                    objCol.Visible = False
                Case Else
                    objGrid.Columns.Item(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            End Select

        Next
        objG.Dispose()
        ' Freezing the date column keeps it and every column left of it in view during horizontal
        ' scrolling.
        objGrid.Columns.Item(eCOL.COL_撮影日).Frozen = True
        Application.DoEvents()

        mbolGridEventsOn = False
        mChangeData = False
    End Sub

    ''' <summary>
    ''' Rebuilds the grid and adds one row per key in plstFileList whose record can be read, with a
    ''' thumbnail when the file exists. The database is connected only if no connection is open, and
    ''' is disconnected afterwards only if it was connected here.
    ''' </summary>
    Private Sub FindData()
        Dim objCmd As New OleDbCommand
        Dim bolConnect As Boolean = False
        Dim intRowIdx As Integer = 0
        Dim intSu As Integer = 0
        Dim intRecords As Integer = 0
        Dim infTJPGINFO As New pInftJPGinf
        Dim strキー As String = ""
        If Not pbolOLEDBConnect Then 'DBがOpenされてない時
            '写真情報DB接続
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            bolConnect = True
        End If
        ' GridIni does nothing while the flag is set, so it is cleared first; GridIni clears it
        ' again on exit, so it is raised once more before rows are added.
        mbolGridEventsOn = False
        '描画停止
        Call pControlRedrawOff(objGrid)
        '初期化
        Call GridIni()
        objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        'グリッドイベント無効
        mbolGridEventsOn = True
        '描画停止
        Call pControlRedrawOff(objGrid)
        'データ設定

        frmPhotoMDI.objProgressBar.Visible = True
        ' Maximum is the list count + 1 so the last index written, count - 1, stays in range.
        frmPhotoMDI.objProgressBar.Maximum = plstFileList.Count + 1
        mbolStop = False
        frmPhotoMDI.objProgressBar.Minimum = 0
        frmPhotoMDI.objProgressBar.Value = 0
        For intRowCnt As Integer = 0 To plstFileList.Count - 1
            If mbolStop Then Exit For
            ' Every tenth entry yields to the message loop so the stop button can be clicked and
            ' seen by the check above.
            If (intRowCnt Mod 10) = 0 Then Application.DoEvents()
            frmPhotoMDI.objProgressBar.Value = intRowCnt
            strキー = plstFileList.Item(intRowCnt).strKey
            pRetVal = pOLEDBGetTJPGINFO(strキー, infTJPGINFO)
            ' A key whose record cannot be read is skipped, so the grid can have fewer rows than
            ' the list; intSu counts only added rows.
            If pRetVal = eRetCode.failed Then Continue For
            intSu += 1

            ' The row label lands in the first cell and is replaced by an empty check value just
            ' below.
            objGrid.Rows.Add("ROW_" & Format(intSu, "0000"))
            intRowIdx = objGrid.RowCount - 1

            '１行分編集
            'チェックボックス
            objGrid.Item(eCOL.COL_CHECK, intRowIdx).Value = ""
            '変更
            objGrid.Item(eCOL.COL_変更, intRowIdx).Value = ""
            '　ファイルキー
            objGrid.Item(eCOL.COL_ファイルキー, intRowIdx).Value = strキー
            ' Date shown with a two-digit year plus hours and minutes.
            objGrid.Item(eCOL.COL_撮影日, intRowIdx).Value = Format(infTJPGINFO.infJPG.datPhoto, "yy/MM/dd HH:mm")
            If infTJPGINFO.intいいね = 0 Then
                objGrid.Item(eCOL.COL_いいね, intRowIdx).Value = ""
            Else
                objGrid.Item(eCOL.COL_いいね, intRowIdx).Value = mMSG_いいね
            End If
            objGrid.Item(eCOL.COL_ほし, intRowIdx).Value = infTJPGINFO.str星
            objGrid.Item(eCOL.COL_アルバム名, intRowIdx).Value = infTJPGINFO.strアルバム名
            objGrid.Item(eCOL.COL_分類名, intRowIdx).Value = infTJPGINFO.str分類
            objGrid.Item(eCOL.COL_施設店舗名, intRowIdx).Value = infTJPGINFO.str施設店舗
            objGrid.Item(eCOL.COL_コメント, intRowIdx).Value = infTJPGINFO.strコメント
            If infTJPGINFO.intDustBoxFlg = 0 Then
                objGrid.Item(eCOL.COL_ごみ箱, intRowIdx).Value = ""
            Else
                objGrid.Item(eCOL.COL_ごみ箱, intRowIdx).Value = mMSG_ごみ箱
            End If
            objGrid.Item(eCOL.COL_住所名, intRowIdx).Value = infTJPGINFO.str住所名
            ' Rows without an address get a light blue background.
            If infTJPGINFO.str住所名 = "" Then
                objGrid.Rows(intRowIdx).DefaultCellStyle.BackColor = Color.LightBlue
            End If

            objGrid.Item(eCOL.COL_FILENAME, intRowIdx).Value = infTJPGINFO.infJPG.infF.FullName
            objGrid.Item(eCOL.COL_SIZE, intRowIdx).Value = infTJPGINFO.infJPG.infF.Size.ToString("0")
            ' Holds the index into plstFileList, not the grid row; they differ after a skipped
            ' key, e.g. if entry 1 fails, the second grid row gets 2.
            objGrid.Item(eCOL.COL_NO, intRowIdx).Value = intRowCnt.ToString
            If IO.File.Exists(infTJPGINFO.infJPG.infF.FullName) Then
                ' SetBmp leaves a new bitmap in objPic.Image, which the cell then keeps; a missing
                ' or unreadable file leaves the image cell empty.
                If SetBmp(infTJPGINFO.infJPG.infF.FullName) = eRetCode.ok Then
                    objGrid.Item(eCOL.COL_画像, intRowIdx).Value = objPic.Image
                End If
            End If

        Next

        If bolConnect Then
            Call pOLEDBDisConnectDB(pOLEDB)
        End If
        '描画OK
        For Each objCol As DataGridViewColumn In objGrid.Columns
            ' Every column except the key sizes to its contents; the key column keeps the width
            ' set in GridIni.
            Select Case objCol.Index
                Case eCOL.COL_ファイルキー
                    objCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                Case Else
                    objCol.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            End Select
        Next
        objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        Call pControlRedrawOn(objGrid)
        frmPhotoMDI.objProgressBar.Value = 0
        frmPhotoMDI.objProgressBar.Visible = False
        Call pControlRedrawOn(objGrid)

        'グリッドイベント有効
        mbolGridEventsOn = False
        mChangeData = False
    End Sub
    ''' <summary>
    ''' 画像表示 133X133サイズに変換して表示する
    ''' </summary>
    ''' <param name="strFile"></param>
    ''' <returns></returns>
    Private Function SetBmp(ByVal strFile As String) As eRetCode
        ' Scales the image to fit a 133-pixel square while keeping its aspect ratio, turning it a
        ' quarter turn first when pGetExifInfo reports bolTate, and leaves the result in
        ' objPic.Image. Returns failed, without setting a new image, when the file cannot be
        ' loaded or drawn.
        Dim intWidth As Integer = 0
        Dim intHeigth As Integer = 0
        Dim infJPG = New pinfJPG

        Try
            Dim objBmp = New Bitmap(strFile)
            intWidth = objBmp.Width
            intHeigth = objBmp.Height
            Call pGetExifInfo(objBmp, infJPG)
            '縦横比が正しい
            objPic.Height = 133
            objPic.Width = 133
            If infJPG.bolTate Then
                objBmp.RotateFlip(RotateFlipType.Rotate90FlipNone) '回転する
                ' Width and height were read before rotation, so the sides swap here: 4000x3000
                ' marked bolTate becomes 100 wide and 133 high, since 133 * 3000 / 4000 = 99.75
                ' rounds to 100.
                If intWidth > intHeigth Then
                    objPic.Width = CInt(objPic.Height * (intHeigth / intWidth))
                Else
                    objPic.Height = CInt(objPic.Width * (intWidth / intHeigth))
                End If
            Else
                ' Without rotation the longer side becomes 133: 4000x3000 gives 133x100 and
                ' 3000x4000 gives 100x133.
                If intWidth > intHeigth Then
                    objPic.Height = CInt(objPic.Width * (intHeigth / intWidth))
                Else
                    objPic.Width = CInt(objPic.Height * (intWidth / intHeigth))
                End If
            End If
            ' The source is redrawn at the target size into a new bitmap with bicubic
            ' interpolation.
            Dim objBmp2 As New Bitmap(objPic.Width, objPic.Height) 'インスタンス作成
            Dim objG As Graphics = Graphics.FromImage(objBmp2) 'Graphicオブジェクト作成

            objG.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            objG.DrawImage(objBmp, 0, 0, objPic.Width, objPic.Height) 'objBmpを元に、objBmp2の0,0位置に描画開始
            ' Disposing the source bitmap releases its file; only the scaled copy is kept.
            objBmp.Dispose()
            objG.Dispose()
            'objBmp2を表示
            objPic.Image = objBmp2
            SetBmp = eRetCode.ok
        Catch ex As Exception
            SetBmp = eRetCode.failed
        End Try
    End Function
    ''' <summary>
    ''' Writes every row marked 変更 back to its record by key, clearing the marker on success, then
    ''' reloads any pick list that lacks a name just saved. Connection handling matches FindData: it
    ''' opens only if needed and closes only what it opened.
    ''' </summary>
    Private Sub SaveData()
        Dim i As Integer = 0
        Dim bolConnect As Boolean = False
        Dim infTJPGINFO As New pInftJPGinf
        Dim intError As Integer = 0
        Dim intIdx As Integer = 0
        Dim intIdx1 As Integer = 0
        Dim intIdx2 As Integer = 0
        Dim bolFind As Boolean = False
        Dim bolChange As Boolean = False

        Dim objLst1 As ListBox = LstAlbum
        Dim objLst2 As ListBox = LstAlbum
        '写真DB設定
        If Not pbolOLEDBConnect Then 'DBがOpenされてない時
            '写真情報DB接続
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            bolConnect = True
        End If
        ' The flag must stay set: clearing the 変更 marker below would otherwise raise
        ' CellValueChanged and mark the row again.
        mbolGridEventsOn = True
        ' Hidden lists that collect the album, category and place names written in this save.
        LstAlbumSave.Items.Clear()
        LstBunruiSave.Items.Clear()
        LstTenpoSave.Items.Clear()
        For i = 0 To objGrid.RowCount - 1
            If pIn2String(objGrid(eCOL.COL_変更, i).Value, False, "") = mMSG_変更 Then
                Dim strキー As String = pIn2String(objGrid(eCOL.COL_ファイルキー, i).Value, False, "")
                ' The row is read first: the write always sets 色変換, which the grid does not hold.
                pRetVal = pOLEDBGetTJPGINFO(strキー, infTJPGINFO)
                ' Only the attribute group is flagged for writing; the other update groups stay
                ' off.
                infTJPGINFO.bolUpDate撮影日Only = False
                infTJPGINFO.bolUpDateIdoKeido = False
                infTJPGINFO.bolUpdateAttribute = True
                infTJPGINFO.bolUpdateAllFeild = False
                infTJPGINFO.bolUpdateDetail = False
                infTJPGINFO.bolUpDateBriteness = False
                infTJPGINFO.str星 = pIn2String(objGrid(eCOL.COL_ほし, i).Value, False, "")
                infTJPGINFO.strアルバム名 = pIn2String(objGrid(eCOL.COL_アルバム名, i).Value, False, "")
                infTJPGINFO.str分類 = pIn2String(objGrid(eCOL.COL_分類名, i).Value, False, "")
                infTJPGINFO.str施設店舗 = pIn2String(objGrid(eCOL.COL_施設店舗名, i).Value, False, "")
                infTJPGINFO.strコメント = pIn2String(objGrid(eCOL.COL_コメント, i).Value, False, "")
                If pIn2String(objGrid(eCOL.COL_いいね, i).Value, False, "") = mMSG_いいね Then
                    infTJPGINFO.intいいね = 1
                Else
                    infTJPGINFO.intいいね = 0
                End If

                pRetVal = pOLEDBWriteTJPGINFO(strキー, infTJPGINFO)
                ' On failure the row keeps its marker, so the next save tries it again; intError
                ' counts the failures.
                If pRetVal = eRetCode.failed Then
                    intError += 1
                Else
                    objGrid(eCOL.COL_変更, i).Value = ""
                    objGrid(eCOL.COL_変更, i).Style.ForeColor = Color.Black
                    objGrid(eCOL.COL_変更, i).Style.BackColor = Color.White
                    ' Length is used as a Boolean, so only non-empty names from rows written
                    ' successfully are collected for the list check below.
                    If infTJPGINFO.strアルバム名.Length Then
                        Call pAddListBoxItem(infTJPGINFO.strアルバム名, LstAlbumSave, True, False, True, False, False, False, True)
                    End If
                    If infTJPGINFO.str分類.Length Then
                        Call pAddListBoxItem(infTJPGINFO.str分類, LstBunruiSave, True, False, True, False, False, False, True)
                    End If
                    If infTJPGINFO.str施設店舗.Length Then
                        Call pAddListBoxItem(infTJPGINFO.str施設店舗, LstTenpoSave, True, False, True, False, False, False, True)
                    End If
                End If
            End If
        Next
        ' Loops over the three pick lists; the Case values are offsets from the album column, so 0
        ' is album, 1 category and 2 place, following the enum order.
        For intIdx = 0 To 2
            Select Case intIdx
                Case eCOL.COL_アルバム名 - eCOL.COL_アルバム名
                    objLst1 = LstAlbumSave
                    objLst2 = LstAlbum
                Case eCOL.COL_分類名 - eCOL.COL_アルバム名
                    objLst1 = LstBunruiSave
                    objLst2 = LstBunrui
                Case eCOL.COL_施設店舗名 - eCOL.COL_アルバム名
                    objLst1 = LstTenpoSave
                    objLst2 = LstTenpo
            End Select
            bolFind = False
            bolChange = False


            ' If any saved name is missing from the shown list, that list is reloaded from the
            ' database once; if every name is already there, the list stays as it is.
            For intIdx1 = 0 To objLst1.Items.Count - 1
                bolFind = False
                For intIdx2 = 0 To objLst2.Items.Count - 1
                    If objLst1.Items.Item(intIdx1) = objLst2.Items.Item(intIdx2) Then
                        bolFind = True
                        Exit For
                    End If
                Next
                If bolFind = False Then
                    bolChange = True
                    Exit For
                End If
            Next

            If bolChange Then
                Select Case intIdx
                    Case eCOL.COL_アルバム名 - eCOL.COL_アルバム名
                        Call pOLEDBGetAlbum2ListBox(LstAlbum)
                    Case eCOL.COL_分類名 - eCOL.COL_アルバム名
                        Call pOLEDBGetBunrui2ListBox(LstBunrui)
                    Case eCOL.COL_施設店舗名 - eCOL.COL_アルバム名
                        Call pOLEDBGetTenpo2ListBox(LstTenpo, True, False)
                End Select
            End If
        Next

        ' Closes the connection only when it was opened at the start of this save.
        If bolConnect Then
            Call pOLEDBDisConnectDB(pOLEDB)
        End If

        ' Clearing both flags lets grid events resume and treats the grid as saved.
        mbolGridEventsOn = False
        mChangeData = False
    End Sub


End Class
