'************************************************
'* Grid
'************************************************
Public Class frmEditDustBox
    Enum eMode
        通常
        ごみ箱
    End Enum
    Private Structure mInfoSelect
        Dim strKey As String
        Dim strFile As String
        Dim strDate As String
        Dim strSize As String
    End Structure
    ''' <summary>
    ''' Suppression flag for the grid handlers. While it is True, the click, double-click,
    ''' value-changed and row-enter handlers return at once, so cell writes made by GridIni,
    ''' FindDustBoxData and SaveData do not mark rows as edited or start a preview. CmdDelete_Click
    ''' also uses it to ignore a second click while it runs.
    ''' </summary>
    Private mbolGridEventsOn As Boolean = False
    ''' <summary>
    ''' Set True when a user edit or a trash toggle marks a row, and reset to False by GridIni and
    ''' SaveData.
    ''' </summary>
    Private mChangeData As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard shared by the save and search buttons, so a click that arrives while
    ''' either operation is running is ignored.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' True only while the Load handler runs.
    ''' </summary>
    Private mbolLoadEvents As Boolean = False
    ''' <summary>
    ''' Each value is a column index, not just a label. Every cell lookup in this form uses these
    ''' values as positions, so their order must match the order of the Columns.Add calls in
    ''' GridIni. For example, COL_画像 is 4 and the fifth column added is the image column, while
    ''' COL_ほし is 7 and the eighth column added is the star combo.
    ''' </summary>
    Private Enum eCOL
        COL_CHECK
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
        COL_緯度数値
        COL_経度数値
        COL_住所名
        COL_FILENAME
        COL_SIZE
        COL_NO
    End Enum
    Private Const mZOOM_SMALL = "小"
    Private Const mZOOM_MIDDLE = "中"
    Private Const mZOOM_BIG = "大"
    Private Const mZOOM_BIG2 = "超大"
    ''' <summary>
    ''' Set by CmdStop_Click, reset at the start of FindDustBoxData, and checked before each record
    ''' is read, so a long load can be cut short.
    ''' </summary>
    Private mbolStop As Boolean = False
    '文字キー定数
    Private Const mKEY_KUGI = ":"
    '-------------------------------
    'メッセージゲーター
    '-------------------------------
    Private Const mMSG_変更 = "変更"
    ''' <summary>
    ''' Cell text meaning "liked". SaveData turns it into 1 and anything else into 0.
    ''' </summary>
    Private Const mMSG_いいね = "○"
    Private Const mMSG_ごみ箱 = "ごみ箱"
    Private Const mMSG_空白 = ""
    ''' <summary>
    ''' Marker toggled in the hidden selection column. The value-changed handler ignores this
    ''' column, so toggling it never marks a row for saving.
    ''' </summary>
    Private Const mMSG_CHECK = "✔"
    ''' <summary>
    ''' Closing saves the form layout through the shared helper, then writes the checkbox ini, then
    ''' clears the global flag that the Load handler set.
    ''' </summary>
    Private Sub frmEditDustBox_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        pGetSaveFormSetting(eGetSave.eSave, Me, True, False, True, False, False, False, False)
        GetSaveFormSetting(eGetSave.eSave)
        pbolLoadFormEditDustBox = False
    End Sub
    ''' <summary>
    ''' mbolLoadEvents brackets the whole load. Saved settings, including ChkPhoto, are restored
    ''' before the grid is built.
    ''' </summary>
    Private Sub frmEditDustBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mbolLoadEvents = True
        pGetSaveFormSetting(eGetSave.eGet, Me, True, False, True, False, False, False, False)
        pRemoveTitleBarCloseButtom(Me)
        '最前面に貼り付ける front set
        Call pSetWindowPos2TopMost(CLng(Me.Handle))
        GetSaveFormSetting(eGetSave.eGet)
        Call GridIni()
        Me.lblMessage.Visible = False
        ' The delete button stays hidden until FindDustBoxData loads at least one row.
        Me.CmdDelete.Visible = False
        Me.CmdStop.Visible = False
        ' objPic is never shown. SetBmp uses it as a scratch holder for the latest thumbnail.
        Me.objPic.Visible = False
        pbolLoadFormEditDustBox = True
        mbolLoadEvents = False
    End Sub
    ''' <summary>
    ''' The grid stretches from its own top-left corner to the client area's right and bottom edges.
    ''' The buttons are right-aligned, each separated from its right-hand neighbour by a third of
    ''' that neighbour's width. For example, with a client width of 800 and two 90-wide buttons,
    ''' Close sits at 710 and Save at 710 - 30 - 90 = 590.
    ''' </summary>
    Private Sub frmEditDustBox_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim csBox As Size
        csBox = Me.ClientSize
        Me.objGrid.Width = (csBox.Width - Me.objGrid.Left)
        Me.objGrid.Height = (csBox.Height - Me.objGrid.Top)
        Me.CmdClose.Left = csBox.Width - Me.CmdClose.Width
        Me.CmdSave.Left = Me.CmdClose.Left - Me.CmdClose.Width / 3 - Me.CmdSave.Width
        Me.CmdDelete.Left = Me.CmdSave.Left - Me.CmdSave.Width / 3 - Me.CmdDelete.Width

    End Sub
    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' A single click toggles the selection marker and its pink background. Clicks on the header
    ''' row (index -1) are ignored.
    ''' </summary>
    Private Sub objGrid_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles objGrid.CellClick
        With Me.objGrid
            If mbolGridEventsOn Then Exit Sub
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case eCOL.COL_CHECK
                    If pIn2String(.Item(e.ColumnIndex, e.RowIndex).Value) = mMSG_CHECK Then
                        .Item(e.ColumnIndex, e.RowIndex).Value = mMSG_空白
                        .Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.White
                    Else
                        .Item(e.ColumnIndex, e.RowIndex).Value = mMSG_CHECK
                        .Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LightPink
                    End If
            End Select
        End With

    End Sub
    ''' <summary>
    ''' A double-click in the trash column toggles the trash marker. Removing the marker writes 変更
    ''' so that SaveData later takes the photo out of the trash. A double-click in the いいね column
    ''' toggles the liked marker.
    ''' </summary>
    Private Sub objGrid_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles objGrid.CellDoubleClick
        With Me.objGrid
            If mbolGridEventsOn Then Exit Sub
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                Case eCOL.COL_ごみ箱
                    mChangeData = True
                    ' If the cell currently holds the trash marker, it is blanked and the row is
                    ' flagged 変更 in pink. Otherwise the marker is restored and the row's 変更 cell
                    ' is written blank and white.
                    If pIn2String(.Item(e.ColumnIndex, e.RowIndex).Value) = mMSG_ごみ箱 Then
                        .Item(e.ColumnIndex, e.RowIndex).Value = mMSG_空白
                        .Item(eCOL.COL_変更, e.RowIndex).Value = mMSG_変更
                        .Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LightPink
                        .Item(eCOL.COL_変更, e.RowIndex).Style.BackColor = Color.LightPink
                    Else
                        .Item(e.ColumnIndex, e.RowIndex).Value = mMSG_ごみ箱
                        .Item(eCOL.COL_変更, e.RowIndex).Value = mMSG_空白
                        .Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.White
                        .Item(eCOL.COL_変更, e.RowIndex).Style.BackColor = Color.White
                    End If

                ' No explicit 変更 write is needed here, because this value write raises
                ' CellValueChanged, and that handler marks the row for this column.
                Case eCOL.COL_いいね
                    If pIn2String(.Item(e.ColumnIndex, e.RowIndex).Value) = mMSG_いいね Then
                        .Item(e.ColumnIndex, e.RowIndex).Value = mMSG_空白
                    Else
                        .Item(e.ColumnIndex, e.RowIndex).Value = mMSG_いいね
                    End If
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Any value change outside the selection and trash columns marks the row 変更 and colors both
    ''' the edited cell and the 変更 cell pink. The selection column is excluded because it is never
    ''' saved. The trash column is excluded because the double-click handler sets its own 変更 state.
    ''' Loaded values do not count because the suppression flag is on while rows are filled.
    ''' </summary>
    Private Sub objGrid_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles objGrid.CellValueChanged
        If mbolGridEventsOn Then Exit Sub
        Select Case e.ColumnIndex
            Case eCOL.COL_CHECK, eCOL.COL_ごみ箱
            Case Else
                With Me.objGrid
                    .Item(eCOL.COL_変更, e.RowIndex).Value = mMSG_変更
                    .Item(eCOL.COL_変更, e.RowIndex).Style.BackColor = Color.LightPink
                    .Item(e.ColumnIndex, e.RowIndex).Style.BackColor = Color.LightPink

                    mChangeData = True
                End With

        End Select
    End Sub
    ''' <summary>
    ''' The progress message is shown on the MDI parent form while SaveData writes every row marked
    ''' 変更.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True
        pShowMessageLabel(frmPhotoMDI, Me.lblMessage, True, "データ保存中です...", 3)
        SaveData()
        pShowMessageLabel(frmPhotoMDI, Me.lblMessage, False, "データ読み込み中です...", 3)
        mbolEvents = False
    End Sub
    ''' <summary>
    ''' The preview is shown only when ChkPhoto is ticked. The row's full path and key are copied
    ''' into frmPhotoView's labels before it is asked to redraw, and any error from the preview is
    ''' swallowed.
    ''' </summary>
    Private Sub objGrid_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles objGrid.RowEnter
        ' 一覧で行が選択されたときの処理

        ' 対象の行が選択されていない場合、処理を終了
        If IsNothing(Me.objGrid.CurrentCell) = True Then
            Exit Sub
        End If
        If ChkPhoto.Checked = False Then
            Exit Sub
        End If

        ' While the grid is being filled or saved, a row entry only yields to the message queue
        ' and skips the preview, since each row added during loading can raise this event.
        If mbolGridEventsOn Then
            Application.DoEvents()
            Exit Sub
        End If
        ' Held on during the preview so that grid events triggered by the redraw are not handled
        ' again.
        mbolGridEventsOn = True
        Try
            frmPhotoView.lblFileJPG.Text = Me.objGrid.Item(eCOL.COL_FILENAME, e.RowIndex).Value
            frmPhotoView.lblKey.Text = Me.objGrid.Item(eCOL.COL_ファイルキー, e.RowIndex).Value

            Call frmPhotoView.pDrawPhotoView(True, True)
        Catch ex As Exception

        End Try
        mbolGridEventsOn = False

    End Sub
    ''' <summary>
    ''' Shows the stop button and a loading message around FindDustBoxData. The mbolEvents guard
    ''' prevents a second search from starting during a load.
    ''' </summary>
    Public Sub CmdDustBoxFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdDustBoxFind.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True
        '----------------------------------
        'データの表示
        '----------------------------------
        pShowMessageLabel(Me, Me.lblMessage, True, "データ読み込み中です...", 3)
        pShowSoptBotton(Me, Me.CmdStop, Me.lblMessage, True)
        FindDustBoxData()
        pShowMessageLabel(Me, Me.lblMessage, False, "データ読み込み中です...", 3)
        pShowSoptBotton(Me, Me.CmdStop, Me.lblMessage, False)
        mbolEvents = False

    End Sub
    Private Sub ChkPhoto_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPhoto.CheckedChanged
        pCheckBackColor(Me.ChkPhoto, Me)
    End Sub
    ''' <summary>
    ''' Two confirmations are required before any file is deleted. The grid is reloaded only when
    ''' DeleteDustBoxData reports ok, so a failure or a pass that deleted nothing leaves the current
    ''' rows on screen.
    ''' </summary>
    Private Sub CmdDelete_Click(sender As Object, e As EventArgs) Handles CmdDelete.Click
        Dim strMsg As String
        If mbolGridEventsOn Then Exit Sub
        mbolGridEventsOn = True
        strMsg = "ごみ箱フラグのファイルを完全削除します." & vbCrLf & _
            "写真が消えますが宜しいですか。"
        If MsgBox(strMsg, vbQuestion + vbYesNo, "確認") = vbNo Then
            mbolGridEventsOn = False
            Exit Sub
        End If

        strMsg = "本当に削除します.宜しいですか."
        If MsgBox(strMsg, vbQuestion + vbYesNo, "確認") = vbNo Then
            mbolGridEventsOn = False
            Exit Sub
        End If

        If DeleteDustBoxData() = eRetCode.failed Then
            mbolGridEventsOn = False
            Exit Sub
        End If

        ' FindDustBoxData sets and clears the suppression flag itself. The reset that follows
        ' restores the state this handler expects on exit.
        Call FindDustBoxData()
        mbolGridEventsOn = False
    End Sub
    ''' <summary>
    ''' Only sets the flag that FindDustBoxData's read loop checks. DoEvents lets the disabled
    ''' button repaint at once.
    ''' </summary>
    Private Sub CmdStop_Click(sender As Object, e As EventArgs) Handles CmdStop.Click
        mbolStop = True
        Me.CmdStop.Enabled = False
        Application.DoEvents()
    End Sub
#Region "ごみ箱対応"
    ''' <summary>
    ''' Runs in two phases. The first pass deletes the file of every row showing the trash marker,
    ''' provided pChk_File does not report failure, and collects the keys of the files whose
    ''' deletion returned ok. The second pass updates each collected key in T_JPGINFO to clear the
    ''' trash flag, set the file-deleted flag and stamp the update date. The result is ok only when
    ''' at least one key was collected and every update ran without error; otherwise it is failed. A
    ''' connection is opened here only if none is open, and only that connection is closed
    ''' afterwards.
    ''' </summary>
    Private Function DeleteDustBoxData() As eRetCode
        Dim cmdTar As New Data.OleDb.OleDbCommand
        Dim strSQL As String = ""
        Dim intR As Integer = 0
        Dim strPath As String = ""
        Dim intRows As Integer = 0
        Dim bolOpn As Boolean = False
        ' -1 means no key has been collected yet. The index is checked after the scan to decide
        ' whether any update is needed.
        Dim intIdx As Integer = -1
        Dim strKey() As String
        Dim intCnt As Integer = 0

        DeleteDustBoxData = eRetCode.failed
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                MsgBox("データベース接続に失敗しました.", vbCritical + vbOKOnly, "確認")
                Exit Function
            End If
            bolOpn = True
        End If
        ' Slot 0 exists from the start and is overwritten by the first key. With three successful
        ' deletions, intIdx ends at 2 and the array holds 3 keys.
        ReDim strKey(0)
        Try
            For intRows = 0 To Me.objGrid.RowCount - 1
                If pIn2String(Me.objGrid(eCOL.COL_ごみ箱, intRows).Value) = mMSG_ごみ箱 Then
                    strPath = pIn2String(Me.objGrid(eCOL.COL_FILENAME, intRows).Value)
                    ' Rows whose file check fails are skipped, so their database flags stay as
                    ' they are.
                    pRetVal = pChk_File(strPath)
                    If pRetVal <> eRetCode.failed Then
                        pRetVal = pFileDeleteDustBox(strPath)
                        If pRetVal = eRetCode.ok Then
                            intIdx += 1
                            ReDim Preserve strKey(intIdx)
                            strKey(intIdx) = pIn2String(Me.objGrid(eCOL.COL_ファイルキー, intRows).Value)
                        End If
                    End If
                End If
            Next intRows
            If intIdx > -1 Then
                cmdTar.Connection = pOLEDB
                For intRows = 0 To intIdx
                    ' The command object is reused for every key, which is why the parameters are
                    ' cleared each time. The key is bound to the positional ? placeholder, because
                    ' OleDb matches parameters by order rather than by name.
                    strSQL = " UpDate T_JPGINFO "
                    strSQL = strSQL & " Set "
                    strSQL = strSQL & "  ごみ箱フラグ = 0"
                    strSQL = strSQL & " ,ファイル削除フラグ = 1"
                    ' The current time is written as a #-delimited date literal built into the SQL
                    ' text, in year/month/day order.
                    strSQL = strSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                    strSQL = strSQL & " Where ファイルキー = ?"
                    cmdTar.CommandText = strSQL
                    cmdTar.Parameters.Clear()
                    cmdTar.Parameters.AddWithValue("@ファイルキー", strKey(intRows).ToString)
                    ' intCnt accumulates the number of rows affected by each update.
                    intCnt = intCnt + cmdTar.ExecuteNonQuery()
                Next intRows

                DeleteDustBoxData = eRetCode.ok
            End If

        Catch ex As Exception
            ' An error ends both phases and the result stays failed. Files already deleted in the
            ' first phase are not restored.
            MsgBox("DeleteDustBoxDataでエラーがありました." & " " & ex.Message & "のエラーがありました.", vbCritical + vbOKOnly, "確認")
        Finally
            cmdTar.Dispose()
        End Try

        If bolOpn = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function
    ''' <summary>
    ''' Settings live in an ini file in the folder from pGetPath2GalratecAppSettingExeRoute. The file
    ''' name is pGetApp2RouteExecuteName, an underscore, the form name and .ini. Read errors are
    ''' ignored, which leaves the checkbox as it was.
    ''' </summary>
    Private Sub GetSaveFormSetting(ByVal bolGet As eGetSave)
        Dim strPath As String = ""
        Dim strFile As String = ""
        Dim strFileIni As String = ""
        Dim intFile As Integer = FreeFile()
        Dim strWork As String
        Dim intChk As Integer = 0
        Dim strKey As String
        Dim bolChk As Boolean = False
        'レジストりは使わない
        strPath = pGetPath2GalratecAppSettingExeRoute()


        ' The ini path is the settings folder plus the executable-derived name, an underscore, the
        ' form name and .ini.
        strFileIni = pAdd_PathFile(strPath, pGetApp2RouteExecuteName & "_" & Me.Name & ".ini")
        If bolGet = eGetSave.eGet Then
            If System.IO.File.Exists(strFileIni) Then
                Dim objFile As New System.IO.StreamReader(strFileIni)
                Try
                    ' VB string equality treats Nothing as equal to the empty string, so at end of
                    ' file the blank-line test also fires. Continue Do then jumps to the Loop
                    ' Until check, which stops the loop.
                    Do
                        strWork = objFile.ReadLine
                        If strWork = mMSG_空白 Then Continue Do
                        intChk = InStr(strWork, mKEY_KUGI)
                        If intChk > 0 Then
                            ' The key keeps everything up to and including the first colon, and
                            ' the value is the rest. For "PTHOTO:true" the key is "PTHOTO:" and
                            ' the value uppercases to TRUE. Any other value counts as False, and
                            ' header lines simply produce keys that match nothing.
                            strKey = Mid(strWork, 1, intChk)
                            If UCase(Mid(strWork, intChk + 1)) = "TRUE" Then
                                bolChk = True
                            Else
                                bolChk = False
                            End If

                            If strKey = "PTHOTO:" Then
                                ChkPhoto.Checked = bolChk
                            End If
                        End If

                    Loop Until strWork Is Nothing
                    objFile.Close()
                Catch ex As Exception

                End Try

            End If
        Else
            ' The old file is deleted before writing. If it still exists after the attempt, the
            ' save is abandoned instead of writing over it.
            If System.IO.File.Exists(strFileIni) Then
                Try
                    System.IO.File.Delete(strFileIni)
                Catch ex As Exception

                End Try
                If System.IO.File.Exists(strFileIni) Then
                    Exit Sub
                End If
            End If

            Dim objFile As New System.IO.StreamWriter(strFileIni)
            Try
                objFile.WriteLine("------------------------------------------------------")
                objFile.WriteLine("# File Make Date:" & Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                objFile.WriteLine("------------------------------------------------------")

                ' This key must be spelled exactly as the reader above expects, colon included, or
                ' the checkbox state will not be restored.
                objFile.WriteLine("PTHOTO:" & ChkPhoto.Checked.ToString)
                objFile.Close()
            Catch ex As Exception

            End Try

        End If

    End Sub
#End Region

#Region "GridIni"
    ''' <summary>
    ''' Rebuilds the grid from nothing. The image column and the star combo column are built first.
    ''' Then, with the suppression flag on, old thumbnails are disposed, rows and columns are
    ''' cleared, and the columns are added in eCOL order with their read-only, sort, width and
    ''' visibility settings. If the suppression flag is already on, the method returns before
    ''' touching the grid, which is why FindDustBoxData clears the flag before calling it.
    ''' </summary>
    Sub GridIni()
        Dim strWork As String = ""
        Dim g As System.Drawing.Graphics
        Dim dt As DataTable
        Dim colCell As DataGridViewComboBoxColumn
        Dim colPic As DataGridViewImageColumn
        Dim intH As Integer = 40
        Dim intW As Integer = 80
        Dim intMove As Integer
        Dim colMap As DataGridViewImageColumn
        ' Rows are 60 pixels high and the image column is twice that, 120 pixels wide.
        intH = 60
        intW = intH * 2

        '#-----------------------------------
        colPic = New DataGridViewImageColumn
        colPic.Name = "画像"
        colPic.ValuesAreIcons = False
        colPic.DefaultCellStyle.NullValue = Nothing
        colPic.ImageLayout = DataGridViewImageCellLayout.Zoom
        colPic.Description = "イメージ"

        'コンボボックス
        dt = New DataTable("WeekTable")
        dt.Columns.Add("Display", GetType(String))
        dt.Columns.Add("Value", GetType(String))
        dt.Rows.Add("", "")
        dt.Rows.Add("☆", "☆")
        dt.Rows.Add("☆☆", "☆☆")
        dt.Rows.Add("☆☆☆", "☆☆☆")
        colCell = New DataGridViewComboBoxColumn
        colCell.DataPropertyName = "COL_" & eCOL.COL_ほし
        colCell.Name = "COL_" & eCOL.COL_ほし
        colCell.HeaderText = "ほし"
        colCell.DataSource = dt 'DataSource に DataTable を設定する。
        colCell.ValueMember = "Value"
        colCell.DisplayMember = "Display"
        colCell.DisplayStyleForCurrentCellOnly = True

        If mbolGridEventsOn Then Exit Sub
        ' This graphics object is used only to measure header text for the column widths, and it
        ' is disposed after the loop.
        g = Me.CreateGraphics()
        mbolGridEventsOn = True
        Application.DoEvents()

        objGrid.AllowUserToAddRows = False
        ' Thumbnails are released before Rows.Clear so their bitmaps are disposed rather than
        ' dropped while still holding image memory.
        DisposeGridImages()
        objGrid.Rows.Clear()
        objGrid.Columns.Clear()

        objGrid.EditMode = DataGridViewEditMode.EditOnEnter
        objGrid.RowTemplate.Height = intH
        objGrid.RowTemplate.MinimumHeight = CInt(intH / 2)
        objGrid.RowHeadersWidth = 20

        'ColumnHeaderの高さを変更する
        objGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        objGrid.ColumnHeadersHeight = 42

        'Columnの配置を変える
        objGrid.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        objGrid.RowCount = 0

        '複数行を選択できなくする

        objGrid.MultiSelect = False

        objGrid.EnableHeadersVisualStyles = False
        objGrid.ColumnHeadersDefaultCellStyle.BackColor = Color.LightGray
        ' The add order must follow eCOL exactly: four text columns, then the image column at
        ' index 4, two text columns, then the combo at index 7, then the rest.
        objGrid.Columns.Add("COL_" & eCOL.COL_CHECK.ToString, "選択")
        objGrid.Columns.Add("COL_" & eCOL.COL_変更.ToString, mMSG_変更)
        objGrid.Columns.Add("COL_" & eCOL.COL_ごみ箱.ToString, mMSG_ごみ箱)
        objGrid.Columns.Add("COL_" & eCOL.COL_ファイルキー.ToString, "ファイル")

        objGrid.Columns.Add(colPic)

        objGrid.Columns.Add("COL_" & eCOL.COL_撮影日.ToString, "撮影日")
        objGrid.Columns.Add("COL_" & eCOL.COL_いいね.ToString, "いいね")
        objGrid.Columns.Add(colCell)       '★

        objGrid.Columns.Add("COL_" & eCOL.COL_アルバム名.ToString, "アルバム名")
        objGrid.Columns.Add("COL_" & eCOL.COL_分類名.ToString, "分類名")

        objGrid.Columns.Add("COL_" & eCOL.COL_施設店舗名.ToString, "施設店舗名")
        objGrid.Columns.Add("COL_" & eCOL.COL_コメント.ToString, "コメント")
        objGrid.Columns.Add("COL_" & eCOL.COL_緯度数値.ToString, "緯度")
        objGrid.Columns.Add("COL_" & eCOL.COL_経度数値.ToString, "経度")
        objGrid.Columns.Add("COL_" & eCOL.COL_住所名.ToString, "住所名")

        objGrid.Columns.Add("COL_" & eCOL.COL_FILENAME.ToString, "ファイル名")
        objGrid.Columns.Add("COL_" & eCOL.COL_SIZE.ToString, "サイズ")
        objGrid.Columns.Add("COL_" & eCOL.COL_NO.ToString, "NO")
        Dim objCol As DataGridViewColumn

        ' Every column starts read-only, and only the star, album, category, facility and comment
        ' columns are reopened for editing; these are the text fields SaveData writes back.
        ' Sorting is enabled only for the key, date, latitude and longitude columns.
        For Each objCol In objGrid.Columns
            objGrid.Columns(objCol.Index).ReadOnly = True
            Select Case objCol.Index
                Case eCOL.COL_ほし, eCOL.COL_アルバム名, eCOL.COL_分類名, eCOL.COL_施設店舗名, eCOL.COL_コメント
                    objGrid.Columns(objCol.Index).ReadOnly = False
            End Select

            'Sortモードをしない
            '自動ソート
            Select Case objCol.Index
                Case eCOL.COL_ファイルキー, eCOL.COL_撮影日, eCOL.COL_緯度数値, eCOL.COL_経度数値
                    objCol.SortMode = DataGridViewColumnSortMode.Automatic
                Case Else
                    objCol.SortMode = DataGridViewColumnSortMode.NotSortable
            End Select

            ' The base width is the header text plus one extra character, measured in the form's
            ' font, and it is then scaled per column. For example, if the date header plus the
            ' extra character measures 60 pixels, the date column becomes CInt(60 * 1.7) = 102.
            strWork = objGrid.Columns(objCol.Index).HeaderCell.Value & "あ"

            '------------------------------------
            '幅初期値は文字数.あの後に１コマを追加
            '------------------------------------
            objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width)
            Select Case objCol.Index
                Case eCOL.COL_CHECK
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    objCol.Visible = False
                Case eCOL.COL_変更
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case eCOL.COL_ファイルキー
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_画像
                    objCol.Width = intW
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case eCOL.COL_撮影日
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1.7)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_緯度数値, eCOL.COL_経度数値
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_住所名
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 4)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_いいね
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case eCOL.COL_ほし
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_アルバム名, eCOL.COL_分類名
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_施設店舗名
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1.5)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_コメント
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 5)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case eCOL.COL_ごみ箱
                    objCol.Width = CInt(g.MeasureString(strWork, Me.Font).Width * 1)
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    objCol.Visible = True
                ' These hidden columns still carry data. The full file path in COL_FILENAME is
                ' read by the delete pass and the row preview.
                Case eCOL.COL_NO, eCOL.COL_SIZE, eCOL.COL_FILENAME
                    objCol.Visible = False
                Case Else
                    objGrid.Columns(objCol.Index).CellTemplate.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            End Select
        Next

        ' Freezing the date column keeps it and every column to its left fixed during horizontal
        ' scrolling.
        objGrid.Columns(eCOL.COL_撮影日).Frozen = True
        g.Dispose()

        Application.DoEvents()

        mbolGridEventsOn = False
        mChangeData = False
    End Sub
    ''' <summary>
    ''' The guard skips the first build, when the image column does not exist yet. objPic.Image is
    ''' cleared first because the last thumbnail loaded is the same object as an image held in a
    ''' grid cell, and it is about to be disposed.
    ''' </summary>
    Private Sub DisposeGridImages()
        Dim objRow As DataGridViewRow
        Dim objImg As Image
        If objGrid.Columns.Count <= eCOL.COL_画像 Then Exit Sub
        objPic.Image = Nothing
        For Each objRow In objGrid.Rows
            objImg = TryCast(objRow.Cells(eCOL.COL_画像).Value, Image)
            If objImg IsNot Nothing Then
                objRow.Cells(eCOL.COL_画像).Value = Nothing
                objImg.Dispose()
            End If
        Next
    End Sub
#End Region
#Region "Grid"
    ''' <summary>
    ''' Opens a connection if none is open and rebuilds the grid with redraw suspended. It then
    ''' counts photos that are in the trash but whose files are not yet deleted, and uses that count
    ''' to size the MDI progress bar. Next it reads those photos, joined to the geo table for an
    ''' address, adding one grid row per record with a thumbnail when the file exists. Finally it
    ''' sets the delete and save buttons from the number of rows loaded, auto-sizes the columns and
    ''' restores redraw.
    ''' </summary>
    Private Sub FindDustBoxData()
        Dim strMsg As String = ""
        Dim cmdTar As New Data.OleDb.OleDbCommand
        Dim rsSrc As Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim strPath As String = ""
        Dim intRows As Integer = 0
        Dim intColumnIndex As Integer = 0
        Dim bolOpn As Boolean = False
        ' The working set is captured here so that an error message can show memory use before and
        ' after the load.
        Dim intProgMemory As Double = My.Application.Info.WorkingSet
        Dim lngMax As Integer = 0
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                strMsg = "データベース接続に失敗しました."
                MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            bolOpn = True
        End If
        ' Cleared so that GridIni's guard lets the rebuild run. The flag is set again once the
        ' grid is ready, so that filling cells does not mark rows as changed.
        mbolGridEventsOn = False
        mbolStop = False
        Call GridIni()
        pControlRedrawOff(Me.objGrid)
        objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

        mbolGridEventsOn = True

        Try
            cmdTar.Connection = pOLEDB
            strSQL = "Select "
            ' COUNT(*) counts every matching row. The result plus
            ' one becomes the progress bar maximum.
            strSQL = strSQL & " COUNT(*) as CNT"
            strSQL = strSQL & " From T_JPGINFO as t"
            strSQL = strSQL & " Where t.ごみ箱フラグ = 1 "
            strSQL = strSQL & " AND   t.ファイル削除フラグ = 0 "
            cmdTar.CommandText = strSQL
            rsSrc = cmdTar.ExecuteReader
            ' COUNT returns a single row, so only the first read is used.
            If rsSrc.HasRows Then
                While rsSrc.Read
                    lngMax = CInt(pIn2Number(rsSrc("CNT")))
                    Exit While
                End While
            End If
            rsSrc.Close()
            cmdTar.Dispose()

            ' The maximum is one above the count so that the value, which reaches the count on the
            ' last row, stays in range. For example, 25 rows give a maximum of 26 and a final
            ' value of 25.
            frmPhotoMDI.objProgressBar.Maximum = lngMax + 1
            frmPhotoMDI.objProgressBar.Minimum = 0
            frmPhotoMDI.objProgressBar.Value = 0
            frmPhotoMDI.objProgressBar.Visible = True

            cmdTar.Connection = pOLEDB
            strSQL = "Select "
            strSQL = strSQL & " t.* "
            strSQL = strSQL & " ,m.住所名 as 住所"
            strSQL = strSQL & " From T_JPGINFO as t"

            ' The outer join keeps photos that have no geo row. An address is found only when both
            ' longitude and latitude match exactly.
            strSQL = strSQL & "   LEFT OUTER JOIN M_GEOINFO as m"
            strSQL = strSQL & "        ON t.経度数値 = m.経度数値"
            strSQL = strSQL & "        AND t.緯度数値 = m.緯度数値"

            ' This uses the same filter as the count query. Rows that DeleteDustBoxData marked as
            ' file-deleted no longer match, so they drop out of the next reload.
            strSQL = strSQL & " Where t.ごみ箱フラグ = 1 "
            strSQL = strSQL & " AND   t.ファイル削除フラグ = 0 "

            cmdTar.CommandText = strSQL
            rsSrc = cmdTar.ExecuteReader
            If rsSrc.HasRows Then
                While rsSrc.Read
                    ' Stopping keeps the rows already added, and the normal end-of-load steps
                    ' still run.
                    If mbolStop Then Exit While
                    ' The message queue is pumped before every tenth record (when intRows is 0,
                    ' 10, 20, ...), keeping the stop button clickable during long loads.
                    If intRows Mod 10 = 0 Then
                        Application.DoEvents()
                    End If
                    intRows = intRows + 1
                    frmPhotoMDI.objProgressBar.Value = intRows
                    ' The single value lands in the first column and is overwritten with blank on
                    ' the next lines.
                    objGrid.Rows.Add("ROW_" & Format(intRows, "0000"))
                    intColumnIndex = objGrid.RowCount - 1
                    strPath = pAdd_PathFileNet(rsSrc("パス名"), rsSrc("ファイル名"))
                    objGrid.Item(eCOL.COL_CHECK, intColumnIndex).Value() = mMSG_空白
                    objGrid.Item(eCOL.COL_変更, intColumnIndex).Value() = mMSG_空白
                    objGrid.Item(eCOL.COL_ファイルキー, intColumnIndex).Value() = pIn2String(rsSrc("ファイルキー"))

                    objGrid.Item(eCOL.COL_撮影日, intColumnIndex).Value() = Format(rsSrc("撮影日"), "yy/MM/dd HH:mm")
                    objGrid.Item(eCOL.COL_緯度数値, intColumnIndex).Value() = pIn2Number(rsSrc("緯度数値")).ToString
                    objGrid.Item(eCOL.COL_経度数値, intColumnIndex).Value() = pIn2Number(rsSrc("経度数値")).ToString

                    objGrid.Item(eCOL.COL_いいね, intColumnIndex).Value() = If(pIn2Number(rsSrc("いいねフラグ")) = 0, mMSG_空白, mMSG_いいね)
                    objGrid.Item(eCOL.COL_ほし, intColumnIndex).Value() = pIn2String(rsSrc("ほし"))
                    objGrid.Item(eCOL.COL_アルバム名, intColumnIndex).Value() = pIn2String(rsSrc("アルバム名"))
                    objGrid.Item(eCOL.COL_分類名, intColumnIndex).Value() = pIn2String(rsSrc("分類名"))
                    objGrid.Item(eCOL.COL_施設店舗名, intColumnIndex).Value() = pIn2String(rsSrc("施設店舗名"))
                    objGrid.Item(eCOL.COL_コメント, intColumnIndex).Value() = pIn2String(rsSrc("コメント"))
                    ' Given the WHERE filter this normally writes the trash marker, and the
                    ' double-click handler then toggles it from there.
                    If pIn2Number(rsSrc("ごみ箱フラグ")) = 0 Then
                        objGrid.Item(eCOL.COL_ごみ箱, intColumnIndex).Value() = mMSG_空白
                    Else
                        objGrid.Item(eCOL.COL_ごみ箱, intColumnIndex).Value() = mMSG_ごみ箱
                    End If

                    objGrid.Item(eCOL.COL_住所名, intColumnIndex).Value() = pIn2String(rsSrc("住所"))

                    objGrid.Item(eCOL.COL_FILENAME, intColumnIndex).Value() = strPath
                    If System.IO.File.Exists(strPath) Then
                        Dim iRetval As eRetCode
                        ' On success SetBmp leaves a new thumbnail in objPic.Image, and that same
                        ' bitmap is placed in the cell. The next call replaces objPic.Image
                        ' without disposing the previous bitmap, because the cell still uses it;
                        ' DisposeGridImages frees them all later.
                        iRetval = SetBmp(strPath)

                        If iRetval = eRetCode.ok Then
                            objGrid.Item(eCOL.COL_画像, intColumnIndex).Value() = objPic.Image
                        End If
                    End If
                End While
            End If
            rsSrc.Close()
        Catch ex As Exception
            strMsg = "GetDustBoxDataでエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & " " & intProgMemory.ToString("#,##0")
            strMsg = strMsg & vbCrLf & " " & My.Application.Info.WorkingSet.ToString("#,##0")

            strMsg = strMsg & "のエラーがありました."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Finally
            cmdTar.Dispose()
        End Try

        If bolOpn = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        frmPhotoMDI.pPutToolBarMessage("")

        ' The delete button appears, and the save caption switches to the restore-from-trash text,
        ' only when at least one row was loaded. An empty trash resets the caption and shows a
        ' notice.
        If intRows > 0 Then
            CmdDelete.Visible = True
            CmdDelete.Enabled = True
            CmdSave.Text = pMSG_DUSTBOX_OUT
        Else
            CmdDelete.Visible = False
            CmdSave.Text = "保存"
            strMsg = "ごみ箱は空でした."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        objGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells

        frmPhotoMDI.objProgressBar.Value = 0
        frmPhotoMDI.objProgressBar.Visible = False
        pControlRedrawOn(Me.objGrid)
        mbolGridEventsOn = False

    End Sub
#End Region
#Region "写真対応"
    ''' <summary>
    ''' Loads the file and reads its EXIF data, then scales it into a 133-pixel box while keeping
    ''' the aspect ratio, rotating by 90 degrees when the EXIF data marks it as portrait. The ratio
    ''' always uses the size from before rotation. For example, a 4000x3000 landscape image gives
    ''' CInt(133 * 0.75) = 100 high by 133 wide, and the same image marked portrait gives 100 wide
    ''' by 133 high. Any error returns failed and leaves objPic.Image unchanged.
    ''' </summary>
    Private Function SetBmp(ByVal strFile As String) As eRetCode
        Dim intHi As Integer = 0
        Dim intWw As Integer = 0
        Dim infJPG As pinfJPG

        SetBmp = eRetCode.ok
        Try
            Dim bmp = New Bitmap(strFile)

            intWw = bmp.Width
            intHi = bmp.Height
            infJPG = New pinfJPG
            Call pGetExifInfo(bmp, infJPG)
            objPic.Height = CInt(133)
            objPic.Width = CInt(133)
            If infJPG.bolTate Then
                bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                If intWw > intHi Then
                    objPic.Width = CInt(objPic.Height * (intHi / intWw))
                Else
                    objPic.Height = CInt(objPic.Width * (intWw / intHi))
                End If

            Else
                If intWw > intHi Then
                    objPic.Height = CInt(objPic.Width * (intHi / intWw))
                Else
                    objPic.Width = CInt(objPic.Height * (intWw / intHi))
                End If
            End If
            Dim bmpWork = New Bitmap(objPic.Width, objPic.Height)
            Dim g As Graphics = Graphics.FromImage(bmpWork)
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(bmp, 0, 0, objPic.Width, objPic.Height)
            ' Disposing the source bitmap releases its hold on the file, which is what later lets
            ' the delete pass remove files that were shown here.
            bmp.Dispose()
            g.Dispose()
            objPic.Image = bmpWork
        Catch ex As Exception
            SetBmp = eRetCode.failed
        End Try
    End Function
#End Region
#Region "Save"
    ''' <summary>
    ''' Writes back every row marked 変更 and then clears the marker on rows that saved successfully.
    ''' A connection is opened only if none is open, and only that connection is closed afterwards.
    ''' The suppression flag stays on throughout, so that resetting the markers does not re-mark the
    ''' rows.
    ''' </summary>
    Private Sub SaveData()
        Dim intR As Integer = 0
        Dim bolOpn As Boolean = False
        Dim udtJPG As pInftJPGinf = New pInftJPGinf
        Dim strFileJPG As String = ""
        Dim intErr As Integer = 0
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            bolOpn = True
        End If
        mbolGridEventsOn = True

        For intR = 0 To objGrid.RowCount - 1
            If pIn2String(objGrid.Item(eCOL.COL_変更, intR).Value) = mMSG_変更 Then
                strFileJPG = pIn2String(objGrid.Item(eCOL.COL_ファイルキー, intR).Value)
                ' The row is read first: the write always sets 色変換, which the grid does not hold.
                pRetVal = pOLEDBGetTJPGINFO(strFileJPG, udtJPG)
                ' A blank trash cell means the user took the photo out of the trash by
                ' double-clicking, so the flag helper is called before the attribute write.
                If pIn2String(objGrid.Item(eCOL.COL_ごみ箱, intR).Value) = mMSG_空白 Then
                    pRetVal = pOLEDBUpdateTJPGINFO2OutPutDustBoxFlag(strFileJPG, False, False)
                End If
                ' Only the attribute group is flagged for update, matching the editable columns
                ' copied below.
                udtJPG.bolUpDate撮影日Only = False
                udtJPG.bolUpDateIdoKeido = False
                udtJPG.bolUpdateAttribute = True
                udtJPG.bolUpdateAllFeild = False
                udtJPG.bolUpdateDetail = False
                udtJPG.bolUpDateBriteness = False
                udtJPG.str星 = pIn2String(objGrid.Item(eCOL.COL_ほし, intR).Value)
                udtJPG.strアルバム名 = pIn2String(objGrid.Item(eCOL.COL_アルバム名, intR).Value)
                udtJPG.str分類 = pIn2String(objGrid.Item(eCOL.COL_分類名, intR).Value)
                udtJPG.str施設店舗 = pIn2String(objGrid.Item(eCOL.COL_施設店舗名, intR).Value)
                udtJPG.strコメント = pIn2String(objGrid.Item(eCOL.COL_コメント, intR).Value)
                If pIn2String(objGrid.Item(eCOL.COL_いいね, intR).Value) = mMSG_いいね Then
                    udtJPG.intいいね = 1
                Else
                    udtJPG.intいいね = 0
                End If
                pRetVal = pOLEDBWriteTJPGINFO(strFileJPG, udtJPG)
                If pRetVal = eRetCode.failed Then
                    intErr += 1
                Else
                    ' Rows whose write failed keep their 変更 marker and are counted in intErr.
                    objGrid.Item(eCOL.COL_変更, intR).Value = mMSG_空白
                    objGrid.Item(eCOL.COL_変更, intR).Style.ForeColor = Color.Black
                    objGrid.Item(eCOL.COL_変更, intR).Style.BackColor = Color.White
                End If
            End If
        Next

        If bolOpn Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        mbolGridEventsOn = False
        ' The change flag is reset even when some rows failed to save.
        mChangeData = False
    End Sub
#End Region

End Class
