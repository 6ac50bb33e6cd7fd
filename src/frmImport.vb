''' <summary>
''' Manages a list of photo folders and imports the JPEG files found in the checked ones into the
''' T_JPGINFO table over OLE DB. A search run starts in FindFile. FindFile lists the files, reads
''' each photo's date and compares name, date and size against rows already stored. It then hands
''' the rest to InSertTJPGINFO, and after that the address lookup from coordinates and
''' UpdateJPGInfoDbDate run in turn. mbolEvents is the shared busy flag that blocks re-entry and
''' silences the log list's selection handler during Load, while mbolStop is raised by the Stop
''' button and polled by the long loops, whose DoEvents calls let that click through. The folder
''' list, the run log and the last-run figures are read from files in the settings folder on Load
''' and written back on FormClosed.
''' </summary>
Public Class frmImport
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Private Const mFILE_FOLDERLIST As String = "importFolder.lst"
    ''' <summary>
    ''' Plain-text file holding one run-log entry per line, in the tab-separated form built at the
    ''' end of FindFile; GetSaveLog reads and writes it.
    ''' </summary>
    Private Const mFILE_LOG_IMPORT As String = "log_import.log"
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Stop request. Only CmdStop_Click sets it, and the start of FindFile clears it. The folder
    ''' loop, the file loop and InSertTJPGINFO's loop each check it on every pass.
    ''' </summary>
    Private mbolStop As Boolean = False
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Private Structure minfPhoto
        Public id As String
        Public strDate As String
    End Structure
    '------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub frmImport_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        '-----------------------------------------------------
        '画面を使用可能とする
        frmPhotoMDI.Enabled = True
        '-----------------------------------------------------
        GetSaveFormSetting(eGetSave.eSave)
        ' Saves run as the form closes. The settings file gets the last-run labels first, then the
        ' folder list and the log list are each rewritten in full from their list boxes.
        GetSaveFolderList(eGetSave.eSave)
        GetSaveLog(eGetSave.eSave)
    End Sub

    ''' <summary>
    ''' Hides the run-only controls and clears the last-run labels, then restores settings, folders
    ''' and log from file. mbolEvents stays True throughout, so filling LstLog does not fire its
    ''' selection handler and overwrite the labels just read.
    ''' </summary>
    Private Sub frmImport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        mbolEvents = True
        '------------------------------------------
        LstFolder.AllowDrop = True
        CmdStop.Visible = False
        objToolPBar.Visible = False
        lblMessage.Visible = False
        LstLog.Visible = False
        lblPhotoNum.Text = ""
        lblFolderCount.Text = ""
        lblPrevDate.Text = ""
        lblPrevTime.Text = ""
        lblFileCount.Text = ""
        lblFileAdd.Text = ""
        '--------------------------------------------------------------------------------------
        GetSaveFormSetting(eGetSave.eGet)
        GetSaveFolderList(eGetSave.eGet)
        GetSaveLog(eGetSave.eGet)

        ' Only after all three reads finish may the handlers act again.
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' The stored photo total is queried here rather than in Load, so the window appears before the
    ''' database call. On failure the label keeps the empty text set in Load.
    ''' </summary>
    Private Sub frmImport_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim iCount As Integer = 0


        pRetVal = pOLEDBGetTJPINFO2PhotoCount(iCount)
        If pRetVal <> eRetCode.failed Then
            lblPhotoNum.Text = iCount.ToString("#,##0")
        End If
    End Sub


    Private Sub CmdClose_Click(sender As System.Object, e As System.EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds one folder picked in a dialog that starts at the user's Pictures folder; an empty
    ''' result means the dialog was cancelled. The count label is refreshed whether or not
    ''' pAddListBoxItem actually took the path.
    ''' </summary>
    Private Sub CmdFolderAdd_Click(sender As System.Object, e As System.EventArgs) Handles CmdFolderAdd.Click
        Dim strFolder As String

        strFolder = pOpenFolderDialog("画像ファイルが格納されているフォルダを選択", pGetPath2MyPictures, False)
        If strFolder.Length = 0 Then
            Exit Sub
        End If
        pAddListBoxItem(strFolder, LstFolder, True, False, True, False, False, False, True)
        lblFolderCount.Text = LstFolder.Items.Count
    End Sub

    Private Sub CmdExplorer_Click(sender As System.Object, e As System.EventArgs) Handles CmdExplorer.Click
        ' Opens Explorer on the Pictures folder so the user can find photo folders to add.
        pOpenExploer(pGetPath2MyPictures)
    End Sub
    ''' <summary>
    ''' Toggles the run-log list. Focus moves there only when the list becomes visible, so keyboard
    ''' selection can drive LstLog_SelectedIndexChanged.
    ''' </summary>
    Private Sub CmdLog_Click(sender As System.Object, e As System.EventArgs) Handles CmdLog.Click
        LstLog.Visible = Not LstLog.Visible
        If LstLog.Visible Then
            LstLog.Focus()
        End If
    End Sub
    Private Sub CmdSeletAll_Click(sender As System.Object, e As System.EventArgs) Handles CmdSeletAll.Click
        ' The button delegates to the context-menu handler, so both paths share one
        ' implementation.
        objMenuSelectAll_Click(sender, e)
    End Sub

    Private Sub CmdUnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles CmdUnSelectAll.Click
        objMenuUnSelectAll_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Starts a full import run. It first checks that folders exist and at least one is checked,
    ''' then asks the user to confirm. It then runs FindFile, the coordinate-to-address step and
    ''' UpdateJPGInfoDbDate, in that order.
    ''' </summary>
    Private Sub CmdSerch_Click(sender As System.Object, e As System.EventArgs) Handles CmdSerch.Click
        Dim strMessage As String = ""

        ' Returns at once while another run or the form load is in progress.
        If mbolEvents Then
            Exit Sub
        End If
        '------------------------------------------------
        If LstFolder.Items.Count = 0 Then
            strMessage = "フォルダが未設定です."
            MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' An empty list and a list with nothing checked get separate messages; FindFile repeats
        ' the checked-count test for its own callers.
        If LstFolder.CheckedItems.Count = 0 Then
            strMessage = "フォルダが選択されていません."
            MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        '------------------------------------------------
        strMessage = "指定フォルダの写真ファイルを検索します."

        If MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' The busy flag is raised before any long work, so a second click on Search or Check
            ' is ignored while DoEvents lets the window keep running.
            mbolEvents = True
            pEnabledCommandBoutton(Me, False, False, True)
            ' Stop is enabled and shown explicitly after the general button toggle, so the run can
            ' be interrupted through mbolStop.
            CmdStop.Enabled = True
            CmdStop.Visible = True

            ' FindFile does the folder scan and the insert. The steps below still run after it,
            ' even when it returned early on a stop or on an empty result.
            Call FindFile(True)
            '----------------------------------------------
            Dim iCount As Integer = 0
            Call pShowMessageLabel(Me, lblMessage, True, "緯度・経度から住所名を取得中です...", 3)

            ' Address names are derived from stored latitude/longitude, with objToolPBar passed in
            ' to show progress.
            Call pOLEDBTJPGINFOIdoKeidoToInSertMGEOINFO(iCount, objToolPBar)
            '-------------------
            Call pShowMessageLabel(Me, lblMessage, True, "DB情報を補正中です...", 3)
            ' Runs after the insert step, so rows just added are included in the date correction.
            Call UpdateJPGInfoDbDate()
            '----------------------------------------------
            Call pShowMessageLabel(Me, lblMessage, False, "ファイル検索中です...", 3)
            '---------------------------------------------------------------------------------------
            strMessage = "終了しました."
            MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
            CmdStop.Visible = False
            ' Buttons are restored and the busy flag dropped only after the final message is
            ' dismissed.
            pEnabledCommandBoutton(Me, True, False, True)
            mbolEvents = False

        End If
    End Sub

    ''' <summary>
    ''' Only requests a stop; each running loop sees mbolStop on its next pass, which it reaches
    ''' between DoEvents calls. The button is disabled so repeated clicks are ignored until the next
    ''' run enables it again.
    ''' </summary>
    Private Sub CmdStop_Click(sender As System.Object, e As System.EventArgs) Handles CmdStop.Click
        mbolStop = True
        CmdStop.Enabled = False
    End Sub

    Private Sub CmdFolderDel_Click(sender As System.Object, e As System.EventArgs) Handles CmdFolderDel.Click
        Call objMenuDel_Click(sender, e)
    End Sub


    ''' <summary>
    ''' Adds dropped directories to the folder list, checks each newly added one and logs it.
    ''' Dropped plain files are counted but not added. When nothing was added, the message
    ''' distinguishes "files only" from "folders already present".
    ''' </summary>
    Private Sub LstFolder_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstFolder.DragDrop
        Dim FileName() As String
        Dim iVal As System.IO.FileAttributes
        Dim strMessage As String = "ファイルは追加できません."
        Dim iAddCount As Integer = 0
        Dim iFileReadCont As Integer = 0

        ' FileDrop data is an array of full paths; DragEnter allows Copy only for this format.
        FileName = CType(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then iVal = System.IO.File.GetAttributes("C:\")
        System.Windows.Forms.Application.DoEvents()
        '---------------------------------------------------------------
        LstFolder.BeginUpdate()
        For i = 0 To FileName.Length - 1
            ' The Directory attribute bit decides between folder and file.
            If (System.IO.File.GetAttributes(FileName(i)) And System.IO.FileAttributes.Directory) = System.IO.FileAttributes.Directory Then
                ' Comparing the count before and after pAddListBoxItem shows whether the path was
                ' taken; an unchanged count is treated as already listed. Sorted is left False
                ' after loading, so a new entry is the last one, and index Count - 1 is the folder
                ' just added.
                Dim iCount As Integer = LstFolder.Items.Count
                pAddListBoxItem(FileName(i), LstFolder, True, False, True, False, False, False, True)
                If iCount <> LstFolder.Items.Count Then
                    LstFolder.SetItemChecked(LstFolder.Items.Count - 1, True)
                    iAddCount += 1
                    frmLog.pAddLog("フォルダの追加:" & FileName(i), frmLog.eLogMode.LOG_INFO)
                End If
            Else
                iFileReadCont += 1
            End If
        Next
        LstFolder.EndUpdate()
        '-----------------------------------------------------------
        If iAddCount = 0 Then
            If iFileReadCont > 0 Then
                strMessage = "ファイルは追加できません."
            Else
                strMessage = "すでに存在するフォルダがありました."
            End If
            MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            lblFolderCount.Text = LstFolder.Items.Count
            ' Selects the last item, which is the most recently added folder.
            LstFolder.SelectedIndex = LstFolder.Items.Count - 1
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub


    Private Sub LstFolder_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LstFolder.DragEnter
        '許可するDragかを確認する
        If e.Data.GetDataPresent(Windows.Forms.DataFormats.FileDrop) Then
            'FileDrop形式なら、Dragを許可する
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    ''' <summary>
    ''' Checks every folder so the next search covers all of them; does nothing on an empty list.
    ''' </summary>
    Private Sub objMenuSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objMenuSelectAll.Click
        Dim i As Integer

        If LstFolder.Items.Count = 0 Then
            Exit Sub
        End If

        For i = 0 To LstFolder.Items.Count - 1
            LstFolder.SetItemChecked(i, True)
        Next
    End Sub
    ''' <summary>
    ''' Unchecks every folder; with none checked, Search refuses to run.
    ''' </summary>
    Private Sub objMenuUnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objMenuUnSelectAll.Click
        Dim i As Integer

        If LstFolder.Items.Count = 0 Then
            Exit Sub
        End If

        For i = 0 To LstFolder.Items.Count - 1
            LstFolder.SetItemChecked(i, False)
        Next
    End Sub
    ''' <summary>
    ''' Removes the highlighted folder after confirmation and logs it first. Removal is by item
    ''' text, so the first entry with that text is the one removed.
    ''' </summary>
    Private Sub objMenuDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objMenuDel.Click
        Dim strMessage As String

        If LstFolder.Items.Count = 0 OrElse _
            LstFolder.SelectedIndex < 0 Then
            Exit Sub
        End If
        strMessage = "選択を削除します"
        If MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If
        frmLog.pAddLog("フォルダの削除:" & LstFolder.SelectedItem.ToString, frmLog.eLogMode.LOG_INFO)
        LstFolder.Items.Remove(LstFolder.SelectedItem.ToString)
        lblFolderCount.Text = LstFolder.Items.Count
    End Sub

    ''' <summary>
    ''' Clears the whole folder list after confirmation; unlike single removal, nothing is written
    ''' to the log.
    ''' </summary>
    Private Sub objMenuAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objMenuAll.Click
        Dim strMessage As String

        strMessage = "フォルダリストを全て削除ます."
        If MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If
        LstFolder.Items.Clear()
        lblFolderCount.Text = LstFolder.Items.Count
    End Sub

    ''' <summary>
    ''' Shows a selected log line in the four last-run labels. A full run line has four
    ''' tab-separated fields: start time, elapsed minutes, files found and images added. The stop
    ''' line written by FindFile has only two fields, so selecting it leaves the labels unchanged.
    ''' </summary>
    Private Sub LstLog_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LstLog.SelectedIndexChanged
        Dim strArry() As String

        ' Suppressed during Load and during runs, when LstLog is refilled or appended to.
        If mbolEvents Then
            Exit Sub
        End If
        If LstLog.Items.Count = 0 Then
            Exit Sub
        End If

        strArry = Split(LstLog.Text, Chr(9))
        If strArry.Length = 4 Then
            lblPrevDate.Text = strArry(0)
            lblPrevTime.Text = strArry(1)
            lblFileCount.Text = strArry(2)
            lblFileAdd.Text = strArry(3)
        End If

    End Sub

    ''' <summary>
    ''' Same as CmdFolderAdd_Click, except the dialog has no start folder and focus returns to the
    ''' list afterwards.
    ''' </summary>
    Private Sub CmdAddFolder_Click(sender As System.Object, e As System.EventArgs) Handles CmdAddFolder.Click
        Dim strFolder As String

        strFolder = pOpenFolderDialog("フォルダを選択して下さい.", "", False)
        If strFolder.Length = 0 Then
            Exit Sub
        End If
        pAddListBoxItem(strFolder, LstFolder, True, False, True, False, False, False, True)
        lblFolderCount.Text = LstFolder.Items.Count
        LstFolder.Focus()
    End Sub

    ''' <summary>
    ''' After confirmation, checks stored photos against the disk. The returned count is the number
    ''' of mismatched rows handled, and the stored total is re-queried only when that count is not
    ''' zero.
    ''' </summary>
    Private Sub CmdChkJPGFile_Click(sender As System.Object, e As System.EventArgs) Handles CmdChkJPGFile.Click
        Dim strMessage As String
        Dim iCount As Integer = 0
        Dim iPohotNum As Integer = 0


        If mbolEvents Then
            Exit Sub
        End If
        '------------------------------------------------
        mbolEvents = True
        strMessage = "写真が削除・移動されていないかチェックをします." & vbCrLf & _
                    "よろしいですか?"
        If MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            mbolEvents = False
            Exit Sub
        End If
        '-------------------------------------------------------
        pShowMessageLabel(Me, lblMessage, True, "写真ファイルのチェック中です...", 3)
        pRetVal = pOLEDBTJPINFO2ChkFile(True, iCount)
        pShowMessageLabel(Me, lblMessage, False, "写真ファイルのチェック中です...", 3)
        '-------------------------------------------------------
        strMessage = "写真の不整合を" + Format(iCount, "#,##0") + "件、処理しました."
        MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        '---------------------------------------------------------------------------------
        If iCount = 0 Then
            mbolEvents = False
            Exit Sub
        End If

        '---------------------------------------------------------------
        pRetVal = pOLEDBGetTJPINFO2PhotoCount(iPohotNum)
        If pRetVal <> eRetCode.failed Then
            lblPhotoNum.Text = iPohotNum.ToString("#,##0")
        End If
        mbolEvents = False
    End Sub

    ''' <summary>
    ''' The four caption labels serve both the live run and the last-run display. With bolStart True
    ''' they describe the current run (start time, elapsed, found, added); otherwise they describe
    ''' the previous run. The value labels under them are the same controls, so a finished run's
    ''' figures become the "previous" figures. DoEvents repaints the captions at once.
    ''' </summary>
    Private Sub SetTilte(bolStart As Boolean)


        If bolStart Then
            Me.lbl1.Text = "開始時間"
            Me.lbl2.Text = "経過時間"
            Me.lbl3.Text = "発見数"
            Me.lbl4.Text = "追加画像数"
        Else
            Me.lbl1.Text = "前回調査日"
            Me.lbl2.Text = "前回調査時間"
            Me.lbl3.Text = "ファイル数"
            Me.lbl4.Text = "追加画像数"
        End If
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Scans every checked folder for jpg files, reads each photo's date and builds objLstFile. It
    ''' then loads the stored rows, marks files that match one, inserts the rest through
    ''' InSertTJPGINFO and appends a tab-separated line to LstLog. Labels update after each folder,
    ''' so progress and elapsed time stay visible during long runs.
    ''' </summary>
    Private Sub FindFile(ByVal bolAllFile As Boolean)

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim strPath As String
        Dim infFile() As pinfFile = Nothing
        Dim strFolder As String = ""
        Dim douFileSize As Double = 0.0
        Dim strImportFolder As String = ""
        Dim douSize As Double = 0
        Dim infJPG As pinfJPG = Nothing
        Dim iCount As Integer = 0
        Dim iCountAll As Integer = 0
        Dim iFileCount As Integer = 0
        Dim iAddCount As Integer = 0
        Dim iMax As Integer = 0
        Dim strFormat As String = "#,##0"
        Dim strWork As String = ""
        Dim datStart As Date = Now
        Dim iSecond As Integer = 0
        Dim iFileAdd As Integer = 0
        '-----------------------------------------------------------------------
        Dim objLstFile As New List(Of pinfJPG)
        Dim objLstFileDB As New List(Of pInftJPGinf)

        '-----------------------------------------------------------------------
        Dim bolSearchAllFolder As Boolean
        '-----------------------------------------------------------------------
        Dim iMaxFolderNum As Integer = Me.LstFolder.CheckedItems.Count - 1

        ' Guard for direct calls; CmdSerch_Click already checks this.
        If LstFolder.CheckedItems.Count = 0 Then
            MessageBox.Show(Me, "フォルダが未選択です", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Call pShowMessageLabel(Me, lblMessage, True, "ファイル検索中です...", 3)
        objToolPBar.Visible = True
        LstLog.Visible = False

        System.Windows.Forms.Application.DoEvents()
        ' Each run starts with no stop request; otherwise a Stop click during the previous run
        ' would end this one at once.
        mbolStop = False
        Call SetTilte(True)
        ' The start time goes into the "previous date" label, which SetTilte has just relabelled
        ' as start time. It is later saved as the last-run date.
        lblPrevDate.Text = Format(datStart, "yyyy/MM/dd HH:mm:ss")
        lblPrevTime.Text = ""
        lblFileCount.Text = ""
        lblFileAdd.Text = ""
        '---------------------------------------------------------------------------------
        For i = 0 To iMaxFolderNum
            If mbolStop Then
                Exit For
            End If
            iFileCount = 0
            strFolder = LstFolder.CheckedItems(i).ToString
            ' Highlights the folder being scanned; IndexOf returns the first matching item.
            LstFolder.SelectedIndex = LstFolder.Items.IndexOf(LstFolder.CheckedItems(i))

            '----------------------------------------------------------------------------------

            strImportFolder = strFolder
            '---------------------------
            pRetVal = pGetPath2FileListNet(strImportFolder, infFile, douSize, True, "jpg", False, True, lblMessage, Date.MinValue, "")
            ' Lists the folder's jpg files with their sizes into infFile. On failure the file loop
            ' is skipped, but the folder is still logged with 0 files at bye.
            If pRetVal = eRetCode.failed Then
                GoTo bye
            End If
            Call pShowMessageLabel(Me, lblMessage, True, "ファイルリスト作成中です...( " & i + 1 & " / " & iMaxFolderNum + 1 & " )", 3)
            ' Maximum is the last index plus 10, so Value = j stays in range for every j up to
            ' iMax.
            objToolPBar.Maximum = UBound(infFile) + 10
            System.Windows.Forms.Application.DoEvents()
            '-------------------------------------------------
            iMax = UBound(infFile)
            ' Long lists get a fixed-width counter. Above 999 files "#,000" pads to three digits,
            ' and above 9999 "0,000" pads to four, so j = 5 shows as "005" or "0,005". strFormat
            ' is not reset between folders, so a later smaller folder keeps the wider format.
            If iMax > 9999 Then
                strFormat = "0,000"
            ElseIf iMax > 999 Then
                strFormat = "#,000"
            End If
            For j = 0 To iMax
                If mbolStop Then
                    Exit For
                End If
                objToolPBar.Value = j
                objStatusMessage.Text = " ( " & j.ToString(strFormat) & " / " & iMax.ToString(strFormat) & " ) " & infFile(j).FullName
                ' Calling DoEvents only every tenth file and on the last one keeps the window and
                ' the Stop button responsive without pumping messages for each file.
                If j Mod 10 = 0 Then
                    System.Windows.Forms.Application.DoEvents()
                ElseIf j = iMax Then
                    System.Windows.Forms.Application.DoEvents()
                End If

                '--------------------------------------------------------------------------
                douFileSize = infFile(j).Size
                '------------------------------------------------------------------------------------------------------
                '日付、位置、カメラ機種などを取得する
                infJPG = Nothing
                ' infJPG is reset first so nothing from the previous file carries over; the call
                ' fills datPhoto among other fields.
                pRetVal = pJPGGetPhotoDate(infFile(j).FullName, infJPG)
                '------------------------------------------------------------------------------------------------------
                strWork = Format(infJPG.datPhoto, "yyyy/MM/dd HH:mm:ss")
                '-------------------------------------------------------
                strPath = infFile(j).Name & vbTab & strWork & vbTab & douFileSize.ToString & vbTab & infFile(j).FullName
                ' Attaches the file entry, so the later matching and InSertTJPGINFO can use its
                ' name, size and full path.
                infJPG.infF = infFile(j)
                '-----------------------------------------
                infJPG.bolInSert = True
                objLstFile.Add(infJPG)
                '-----------------------------------------
                iCountAll += 1
                iFileCount += 1
            Next
' Reached after each folder, including when listing failed or Stop was pressed mid-folder.
bye:
            lblFileCount.Text = iCountAll.ToString("#,##0")
            '-------------------------------
            iSecond = DateDiff(DateInterval.Second, datStart, Now)
            ' Elapsed time is written as whole minutes followed by the remaining seconds as a
            ' two-digit fraction of a minute. For 135 s, 135 \ 60 = 2 and 15 / 60 = 0.25, giving
            ' "2.25"; 120 s gives "2.00".
            lblPrevTime.Text = iSecond \ 60 & Format(((iSecond Mod 60) / 60), ".00")

            ' Logs the folder with its own file count; iFileCount is reset at the top of each
            ' folder pass.
            Call frmLog.pAddLog("FOLDER  :" & strFolder & " ( " & iFileCount.ToString("#,##0") + " ファイル) ", frmLog.eLogMode.LOG_FIND_FOLDER)
        Next

        lblMessage.Text = ""
        frmPhotoMDI.pPutToolBarMessage("")
        objToolPBar.Maximum = 0
        System.Windows.Forms.Application.DoEvents()
        '------------------------------------------------------
        If iCountAll = 0 Then
            MessageBox.Show(Me, "指定フォルダに画像ファイルは存在しませんでした", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo bye2
        ElseIf mbolStop Then
            strWork = Format(Now, "yyyy/MM/dd HH:mm:ss") & vbTab & "処理を中止しました."
            LstLog.Items.Add(strWork)
            GoTo bye2
        End If

        '------------------------------------------------------------------------------
        pRetVal = pOLEDBGetTJPINFO2FileListArrayList(objLstFileDB)
        If pRetVal = eRetCode.failed Then
            strWork = "保存した情報の取得に失敗しました."
            MessageBox.Show(Me, strWork, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo bye2
        End If
        ' With nothing stored, every listed file stays flagged for insert.
        If objLstFileDB.Count = 0 Then
            GoTo addinfo
        End If

        Call pShowMessageLabel(Me, lblMessage, True, "保存された情報を取得中です...", 3)
        ' A file counts as already stored when its name, photo date and size all equal a stored
        ' row. The matched stored row is removed so it cannot match a second file, and Exit For
        ' moves on to the next file. Example: of 3 files, 2 match, giving iCount 2 and iCountAll
        ' 3, so one file goes to InSertTJPGINFO.
        For i = 0 To objLstFile.Count - 1
            For j = 0 To objLstFileDB.Count - 1
                If objLstFile(i).infF.Name = objLstFileDB(j).infJPG.infF.Name And _
                    objLstFile(i).datPhoto = objLstFileDB(j).infJPG.datPhoto And _
                    objLstFile(i).infF.Size = objLstFileDB(j).infJPG.infF.Size Then
                    '--------------------------------------------------
                    infJPG = objLstFile(i)
                    infJPG.bolInSert = False
                    objLstFile(i) = infJPG
                    '----------------------------------------
                    objLstFileDB.RemoveAt(j)
                    '---------------------------------------
                    iCount += 1
                    Exit For
                End If
            Next
        Next
addinfo:
        '------------------------------------------------------------------------------
        If iCount = iCountAll Then
            GoTo skip
        End If

        Call pShowMessageLabel(Me, lblMessage, True, "画像情報を保存中です...", 3)
        ' iAddCount receives the number of rows actually inserted; files skipped as duplicates by
        ' key or as missing are not counted.
        pRetVal = InSertTJPGINFO(objLstFile, iAddCount)
skip:

        iSecond = DateDiff(DateInterval.Second, datStart, Now)
        lblPrevTime.Text = iSecond \ 60 & Format(((iSecond Mod 60) / 60), ".00")
        lblFileCount.Text = iCountAll.ToString("#,##0")
        lblFileAdd.Text = Format(iAddCount, "#,##0")
        ' The log line joins the four labels with tabs in the order date, elapsed, files found,
        ' images added, which is the layout LstLog_SelectedIndexChanged splits.
        strWork = lblPrevDate.Text & vbTab & lblPrevTime.Text & vbTab & lblFileCount.Text & vbTab & lblFileAdd.Text
        LstLog.Items.Add(strWork)
        LstLog.SelectedIndex = LstLog.Items.Count - 1
        LstLog.Visible = True
        LstLog.Focus()

' Common cleanup for a normal end, an empty result, a stop or a read failure. It clears the status
' text, hides the progress bar, re-queries the stored photo total and restores the last-run
' captions.
bye2:
        lblMessage.Text = ""
        objStatusMessage.Text = ""
        frmPhotoMDI.pPutToolBarMessage("")
        Call pShowMessageLabel(Me, lblMessage, False, "", 3)
        objToolPBar.Maximum = 0
        objToolPBar.Visible = False
        '-----------------------------------------
        Dim iCount2 As Integer = 0

        pRetVal = pOLEDBGetTJPINFO2PhotoCount(iCount2)
        If pRetVal <> eRetCode.failed Then
            lblPhotoNum.Text = iCount2.ToString("#,##0")
        End If

        Call SetTilte(False)
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' With eGet, replaces LstFolder's contents with the non-empty lines of the folder-list file; a
    ''' missing file leaves the list empty. With eSave, deletes the file and writes every list item,
    ''' one per line.
    ''' </summary>
    Private Sub GetSaveFolderList(bolGet As eGetSave)
        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()
        Dim strfileopen As String
        Dim strRecLine As String
        Dim objFile As System.IO.StreamReader
        Dim objWFile As System.IO.StreamWriter
        Dim i As Integer = 0
        Dim strMsg As String = ""

        '========================================================
        strMsg = ""
        Call FreeFile()
        '---------------------------------------------------------------
        strfileopen = pAdd_PathFile(strPath, mFILE_FOLDERLIST)
        '----------------------------------
        If bolGet = eGetSave.eGet Then
            '読み込み
            LstFolder.Items.Clear()
            ' Sorting is off during the read, so each line is appended in file order.
            LstFolder.Sorted = False
            If System.IO.File.Exists(strfileopen) Then
                objFile = New System.IO.StreamReader(strfileopen)
                Try

                    Do
                        strRecLine = objFile.ReadLine()
                        ' ReadLine returns Nothing at end of file, and in VB Nothing compares
                        ' equal to "" here. That final value is skipped like a blank line, and the
                        ' loop condition then ends the read.
                        If strRecLine = "" Then
                        Else
                            Call pAddListBoxItem(strRecLine, LstFolder, True, False, False, False, False, False, True)
                        End If
                    Loop While (strRecLine Is Nothing) = False
                    '-----------------------------------------------------------------------------------------------
                    objFile.Close()
                Catch ex As Exception
                    strMsg = "GetSaveFolderList、読み込みでエラーがありました."
                    strMsg = strMsg & vbCrLf & " " & ex.Message
                    strMsg &= vbCrLf & "のエラーがありました."
                    MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
            ' Turning Sorted on sorts the loaded folders once. Turning it off again makes later
            ' additions go to the end, which LstFolder_DragDrop relies on when it checks the last
            ' item.
            LstFolder.Sorted = True
            System.Windows.Forms.Application.DoEvents()
            LstFolder.Sorted = False
            lblFolderCount.Text = LstFolder.Items.Count
            Exit Sub
        End If
        '-------------------------------------------------------------------
        If System.IO.File.Exists(strfileopen) Then
            Try
                ' ファイルを削除する
                System.IO.File.Delete(strfileopen)
            Catch ex As Exception
            End Try
            If System.IO.File.Exists(strfileopen) Then
                GoTo skip
            End If
        End If
        ' The list is written in its current order; the next load sorts it again.
        objWFile = New System.IO.StreamWriter(strfileopen)
        '------------------------------------------------------------------------------------
        Try
            For i = 0 To LstFolder.Items.Count - 1
                objWFile.WriteLine(LstFolder.Items(i).ToString)
            Next
            '------------------------------------------------
            objWFile.Close()
            '--------------------------------------------
        Catch ex As Exception
            strMsg = "GetSaveFolderList、保存でエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
skip:
        '-----------------------------------------
        Exit Sub
    End Sub
    ''' <summary>
    ''' Same read/write pattern as GetSaveFolderList, applied to the run log. There is no sorting,
    ''' so log lines keep the order they were added in.
    ''' </summary>
    Private Sub GetSaveLog(bolGet As eGetSave)
        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()
        Dim strfileopen As String
        Dim strRecLine As String
        Dim objFile As System.IO.StreamReader
        Dim objWFile As System.IO.StreamWriter
        Dim i As Integer = 0
        Dim strMsg As String = ""

        '========================================================
        strMsg = ""
        Call FreeFile()
        '---------------------------------------------------------------
        strfileopen = pAdd_PathFile(strPath, mFILE_LOG_IMPORT)
        '----------------------------------
        If bolGet = eGetSave.eGet Then
            '読み込み
            LstLog.Items.Clear()
            If System.IO.File.Exists(strfileopen) Then
                objFile = New System.IO.StreamReader(strfileopen)
                Try

                    Do
                        strRecLine = objFile.ReadLine()
                        If strRecLine = "" Then
                        Else
                            Call pAddListBoxItem(strRecLine, LstLog, True, False, False, False, False, False, True)
                        End If
                    Loop While (strRecLine Is Nothing) = False
                    '-----------------------------------------------------------------------------------------------
                    objFile.Close()
                Catch ex As Exception
                    strMsg = "GetSaveLog、読み込みでエラーがありました."
                    strMsg = strMsg & vbCrLf & " " & ex.Message
                    strMsg &= vbCrLf & "のエラーがありました."
                    MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
            Exit Sub
        End If
        '-------------------------------------------------------------------
        If System.IO.File.Exists(strfileopen) Then
            Try
                ' ファイルを削除する
                System.IO.File.Delete(strfileopen)
            Catch ex As Exception
            End Try
            If System.IO.File.Exists(strfileopen) Then
                GoTo skip
            End If
        End If
        objWFile = New System.IO.StreamWriter(strfileopen)
        '------------------------------------------------------------------------------------
        Try
            For i = 0 To LstLog.Items.Count - 1
                objWFile.WriteLine(LstLog.Items(i).ToString)
            Next
            '------------------------------------------------
            objWFile.Close()
        Catch ex As Exception
            strMsg = "GetSaveLog、保存でエラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg &= vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
skip:
        '-----------------------------------------
        Exit Sub
    End Sub
    ''' <summary>
    ''' Reads or writes the last-run figures in an ini-style file named after the executable and
    ''' this form. Each value line is KEY:value, and on read the key keeps its colon:
    ''' "PREV_TIME:2.25" gives InStr 10, key "PREV_TIME:" and value "2.25". Lines without a colon,
    ''' and the header whose key matches no case, are ignored. Read and write errors are swallowed
    ''' without a message.
    ''' </summary>
    Private Sub GetSaveFormSetting(bolGet As eGetSave)
        Dim strExeRootPath As String = pGetPath2GalratecAppSettingExeRoute()
        Dim strfileopen As String
        Dim strRecLine As String
        Dim objFile As System.IO.StreamReader
        Dim i As Integer = 0
        Dim strTitle As String
        Dim strSetting As String = ""
        Dim bolWork As Boolean
        '========================================================
        Call FreeFile()
        '------------------------------------------------------------------------
        strfileopen = pAdd_PathFile(strExeRootPath, pGetApp2RouteExecuteName & "_" & Me.Name & ".ini")
        If bolGet = eGetSave.eGet Then
            ' Labels are cleared first, so a missing file or missing key shows empty rather than
            ' stale values.
            lblPrevDate.Text = ""
            lblPrevTime.Text = ""
            lblFileCount.Text = ""
            lblFileAdd.Text = ""
            '----------------------------------
            If System.IO.File.Exists(strfileopen) Then
                objFile = New System.IO.StreamReader(strfileopen)
                Try
                    Do
                        strRecLine = objFile.ReadLine()
                        If strRecLine = "" Then
                        Else
                            i = InStr(strRecLine, ":")
                            If i > 0 Then
                                strTitle = Mid(strRecLine, 1, i)
                                strSetting = Mid(strRecLine, i + 1)
                                bolWork = IIf(UCase(strSetting) = "TRUE", True, False)
                                Select Case strTitle
                                    Case "PREV_DATE:"
                                        lblPrevDate.Text = strSetting
                                    Case "PREV_TIME:"
                                        lblPrevTime.Text = strSetting
                                    Case "FILE_COUNT:"
                                        lblFileCount.Text = strSetting
                                    Case "FILE_ADD:"
                                        lblFileAdd.Text = strSetting
                                End Select
                            End If
                        End If
                    Loop While (strRecLine Is Nothing) = False
                    objFile.Close()
                Catch ex As Exception
                End Try
            End If
            Exit Sub
        End If
        '----------------------------------
        Dim objWFile As System.IO.StreamWriter
        If System.IO.File.Exists(strfileopen) Then
            Try
                ' ファイルを削除する
                System.IO.File.Delete(strfileopen)
            Catch ex As Exception
            End Try
            If System.IO.File.Exists(strfileopen) Then
                GoTo skip
            End If
        End If
        objWFile = New System.IO.StreamWriter(strfileopen)
        '------------------------------------------------------------------------------------
        Try
            ' The header lines are only for someone reading the file; on load they are skipped.
            objWFile.WriteLine("------------------------------------------------------")
            objWFile.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
            objWFile.WriteLine("------------------------------------------------------")
            '-----------------------------------------------------------------------------------------
            objWFile.Write("PREV_DATE:" & lblPrevDate.Text & vbCrLf)
            objWFile.Write("PREV_TIME:" & lblPrevTime.Text & vbCrLf)
            objWFile.Write("FILE_COUNT:" & lblFileCount.Text & vbCrLf)
            objWFile.Write("FILE_ADD:" & lblFileAdd.Text & vbCrLf)
            '-----------------------------------------------------------------------------------------
            objWFile.Close()
        Catch ex As Exception
        End Try
skip:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Inserts each flagged entry of objLstFile into T_JPGINFO and returns the inserted row count
    ''' in rCount. For each entry: skip it if not flagged; log and skip it if the file is missing;
    ''' reread the full JPEG info and build a key from name and size; skip it if that key exists;
    ''' otherwise insert it. A database error shows a message and stops the remaining entries.
    ''' </summary>
    Private Function InSertTJPGINFO(ByVal objLstFile As List(Of pinfJPG), ByRef rCount As Integer) As eRetCode
        ' Starts as failed and is later overwritten by each pJPGGetInfoALL result, so the value
        ' returned is the one from the last file read.
        InSertTJPGINFO = eRetCode.failed
        '-------------------------------------------------------------------------------
        Dim bolConnect As Boolean = False
        Dim i As Integer = 0
        Dim strSql As String = ""
        Dim infJPG As pinfJPG = Nothing
        Dim iCount As Integer = 0
        Dim strFilePathName As String = ""
        Dim strFileKey As String = ""
        Dim strMessage As String = ""
        Dim objWk As System.Data.OleDb.OleDbCommand = Nothing
        Dim objWk2 As System.Data.OleDb.OleDbDataReader = Nothing
        Dim bolExist As Boolean = False
        Dim iOverFile As Integer = 0
        '-----------------------------------------------------------------------------------------
        If Not pbolOLEDBConnect Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                GoTo bye
            End If
            bolConnect = True
        End If
        rCount = 0
        objToolPBar.Maximum = objLstFile.Count
        objToolPBar.Minimum = 0

        For i = 0 To objLstFile.Count - 1
            If mbolStop Then
                Exit For
            End If
            objToolPBar.Value = i
            objStatusMessage.Text = " ( " & i.ToString("#,##0") & " / " & objLstFile.Count.ToString("#,##0") & " ) " & objLstFile.Item(i).infF.FullName

            bolExist = False

            infJPG = objLstFile.Item(i)

            ' Entries matched to stored rows in FindFile were flagged False and are passed over.
            If Not infJPG.bolInSert Then
                GoTo nextfile
            End If

            ' A file that disappeared since the scan is logged as not found and skipped.
            pRetVal = pChk_File(infJPG.infF.FullName)
            If pRetVal = eRetCode.failed Then
                Call frmLog.pAddLog(infJPG.infF.FullName, frmLog.eLogMode.LOG_FILE_NOT_FIND)
                iCount += 1
                GoTo nextfile
            End If

            InSertTJPGINFO = pJPGGetInfoALL(infJPG.infF.FullName, infJPG, False)
            ' The picture itself is not stored. It is freed at once, so a large folder does not
            ' fill memory.
            If infJPG.objBmp IsNot Nothing Then infJPG.objBmp.Dispose()
            '---------------------------------------------

            strFilePathName = pGetFilePathName2PathName(infJPG.infF.FullName)
            ' The key joins file name and byte size: "a.jpg" of 2048 bytes gives "a.jpg_2048". The
            ' same photo stored under another folder path therefore counts as a duplicate.
            strFileKey = infJPG.infF.Name & "_" & infJPG.infF.Size
            '-----------------------------------------------------------------------------------------
            Try
                objWk = New System.Data.OleDb.OleDbCommand
                objWk.Connection = pOLEDB

                ' Checks for an existing row by key, using a positional OLE DB parameter; reading
                ' one row is enough to set bolExist.
                strSql = "Select "
                strSql = strSql & " * "
                strSql = strSql & " From T_JPGINFO "
                strSql = strSql & " Where ファイルキー = ? "
                objWk.CommandText = strSql
                objWk.Parameters.AddWithValue("?", strFileKey)
                objWk2 = objWk.ExecuteReader()
                If objWk2.HasRows Then
                    While objWk2.Read
                        bolExist = True
                        Exit While
                    End While
                End If
                objWk2.Close()
            Catch ex As Exception
                strMessage = "InSertTJPGINFOでエラーがありました."
                strMessage = strMessage & vbCrLf & " " & ex.Message
                strMessage &= vbCrLf & "のエラーがありました."
                MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Call frmLog.pAddLog(strMessage, frmLog.eLogMode.LOG_ADD_FILE)
                Exit For
            Finally
                objWk.Dispose()
            End Try

            ' Duplicates are counted here and summarised once after the loop, rather than reported
            ' per file.
            If bolExist Then
                strMessage = "重複ファイルが存在." & strFileKey & vbCrLf & infJPG.infF.FullName
                iOverFile += 1
                GoTo nextfile
            End If

            '------------------------------------------------------------------------------------------
            Try
                objWk = New System.Data.OleDb.OleDbCommand
                objWk.Connection = pOLEDB
                ' Sixteen columns are filled by fourteen positional parameters plus two literal
                ' zeros for the deletion and recycle-bin flags. OLE DB binds "?" by order, not by
                ' name, so the parameter calls below must follow this column order exactly.
                strSql = " InSert Into T_JPGINFO ( "
                strSql = strSql & " ファイルキー"
                strSql = strSql & " ,ファイル名"
                strSql = strSql & " ,ファイルサイズ"
                strSql = strSql & " ,パス名"
                strSql = strSql & " ,メーカー名"
                strSql = strSql & " ,カメラ機種"
                strSql = strSql & " ,撮影日"
                strSql = strSql & " ,緯度文字列"
                strSql = strSql & " ,経度文字列"
                strSql = strSql & " ,緯度数値"
                strSql = strSql & " ,経度数値"
                strSql = strSql & " ,緯度数値ORG"
                strSql = strSql & " ,経度数値ORG"
                strSql = strSql & " ,ファイル削除フラグ "
                strSql = strSql & " ,ごみ箱フラグ "
                strSql = strSql & " ,撮影日DB"
                strSql = strSql & " ) Values ("
                strSql = strSql & "?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " ,?"
                strSql = strSql & " , 0 "
                strSql = strSql & " , 0 "
                strSql = strSql & " ,?"
                strSql = strSql & " ) "

                objWk.CommandText = strSql
                objWk.Parameters.AddWithValue("?", strFileKey)
                ' If(x, "") sends an empty string in place of Nothing, so the text columns get a
                ' value.
                objWk.Parameters.AddWithValue("?", If(infJPG.infF.Name, ""))
                objWk.Parameters.AddWithValue("?", CDbl(infJPG.infF.Size))
                objWk.Parameters.AddWithValue("?", If(strFilePathName, ""))
                objWk.Parameters.AddWithValue("?", If(infJPG.strMakerName, ""))
                objWk.Parameters.AddWithValue("?", If(infJPG.strDeviceName, ""))
                ' The photo date is bound with an explicit Date type: once here for the shooting
                ' date and again at the end for the DB date column.
                objWk.Parameters.Add("?", System.Data.OleDb.OleDbType.Date).Value = infJPG.datPhoto
                objWk.Parameters.AddWithValue("?", If(infJPG.strIdoDB, ""))
                objWk.Parameters.AddWithValue("?", If(infJPG.strKeidoDB, ""))
                objWk.Parameters.AddWithValue("?", infJPG.dblIdo)
                objWk.Parameters.AddWithValue("?", infJPG.dblKeido)
                ' Latitude and longitude are written twice, once to the working numeric columns
                ' and once to the ORG copies.
                objWk.Parameters.AddWithValue("?", infJPG.dblIdo)
                objWk.Parameters.AddWithValue("?", infJPG.dblKeido)
                objWk.Parameters.Add("?", System.Data.OleDb.OleDbType.Date).Value = infJPG.datPhoto
                ' ExecuteNonQuery returns the rows affected, 1 per successful insert, and that
                ' accumulates into rCount.
                rCount += objWk.ExecuteNonQuery
            Catch ex As Exception
                strMessage = "InSertTJPGINFOの処理でエラーが発生しました."
                strMessage = strMessage & vbCrLf & " " & ex.Message
                strMessage &= vbCrLf & "のエラーが発生しました."
                MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit For
            Finally
                objWk.Dispose()
            End Try
' Every skip path jumps here, so the window is pumped once per entry.
nextfile:
            System.Windows.Forms.Application.DoEvents()
        Next

        If iOverFile > 0 Then
            strMessage = "重複ファイルが." & iOverFile.ToString("#,##0") & "件ありました."
            Call frmLog.pAddLog(strMessage, frmLog.eLogMode.LOG_ADD_FILE)
        End If

        objToolPBar.Maximum = 0

        '---------------------------------------------------------------------
        If bolConnect Then
            ' Closes only a connection this function opened itself.
            Call pOLEDBDisConnectDB(pOLEDB)
        End If
        '--------------------------------------------------------------------------------------
bye:
    End Function

    ''' <summary>
    ''' Finds stored rows whose DB shooting date is at or before a fixed cutoff, rereads each
    ''' photo's date from its file and writes that date back to the row. All reading finishes and
    ''' the reader is closed before any update runs, because the updates reuse the same command and
    ''' connection.
    ''' </summary>
    Private Sub UpdateJPGInfoDbDate()
        Dim strFilePathName As String = ""
        Dim infJPG As pinfJPG = Nothing
        Dim bolConnect As Boolean = False
        Dim strSql As String = ""
        Dim strMessage As String = ""
        Dim objWk As System.Data.OleDb.OleDbCommand = Nothing
        Dim objWk2 As System.Data.OleDb.OleDbDataReader = Nothing
        Dim i As Integer = 0
        Dim strMsg2 As String = ""
        '--------------------------------------------------------------------------
        Dim infW() As minfPhoto = Nothing
        Dim iMax As Integer = 0
        Dim iCount As Integer = -1
        '-----------------------------------------------------------------------------------------
        '関連ファイルの情報を取得する
        If Not pbolOLEDBConnect Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                GoTo bye
            End If
            bolConnect = True
        End If
        '----------------------------------------------------------
        Try
            ' Allocates one slot, so the ReDim Preserve calls below always have an array to
            ' extend.
            ReDim infW(0)
            objWk = New System.Data.OleDb.OleDbCommand
            objWk.Connection = pOLEDB
            strSql = "Select "
            strSql = strSql & " COUNT(ID) as 件数 "
            strSql = strSql & " From T_JPGINFO "
            ' Counts the matching rows first to size the progress bar; the same condition then
            ' selects the rows below.
            strSql = strSql & " Where 撮影日DB <= #1999/01/01 0:00:00# "
            objWk.CommandText = strSql
            objWk2 = objWk.ExecuteReader()
            If objWk2.HasRows Then
                While objWk2.Read
                    iMax = pIn2Number(objWk2("件数"))
                    Exit While
                End While
            End If
            objWk2.Close()

            If iMax <> 0 Then
                objToolPBar.Minimum = 0
                objToolPBar.Maximum = iMax + 1
                objToolPBar.Value = 0
                objToolPBar.Visible = True
                System.Windows.Forms.Application.DoEvents()
                '-------------------------------------------------------
                strSql = "Select "
                strSql = strSql & " * "
                strSql = strSql & " From T_JPGINFO "
                strSql = strSql & " Where 撮影日DB <= #1999/01/01 0:00:00# "
                objWk.CommandText = strSql
                objWk2 = objWk.ExecuteReader()

                If objWk2.HasRows Then
                    While objWk2.Read
                        objToolPBar.Value += 1
                        ' Rebuilds the full path from the stored folder and file name; rows whose
                        ' file cannot be read are left unchanged.
                        strFilePathName = pIn2String(objWk2("パス名"), False, "")
                        strMessage = pIn2String(objWk2("ファイル名"), False, "")
                        strFilePathName = pAdd_PathFileNet(strFilePathName, strMessage)
                        If pJPGGetInfoALL(strFilePathName, infJPG, False) <> eRetCode.failed Then
                            ' Only the date is needed, so the decoded picture is released at once.
                            infJPG.objBmp.Dispose()
                            iCount += 1
                            ' Example: three readable files give iCount 0, 1 and 2 and leave three
                            ' entries in infW; the update loop then runs for i = 0 to 2.
                            ReDim Preserve infW(iCount)
                            infW(iCount).id = pIn2Number(objWk2("ID")).ToString
                            infW(iCount).strDate = infJPG.datPhoto.ToString("yyyy/MM/dd HH:mm:ss")
                        End If
                    End While
                End If
                objWk2.Close()
            End If
            '-----------------------------------------------------
            If iCount <> -1 Then
                objToolPBar.Maximum = iCount + 1
                For i = 0 To iCount
                    objToolPBar.Value -= 1
                    System.Windows.Forms.Application.DoEvents()
                    strSql = "Update T_JPGINFO"
                    strSql = strSql & " SET "
                    ' The date goes into an Access date literal between # marks in yyyy/MM/dd
                    ' HH:mm:ss form, and the ID is appended as a plain number.
                    strSql = strSql & " 撮影日DB = #" & infW(i).strDate & "#"
                    strSql = strSql & " Where ID =  " & infW(i).id
                    objWk.CommandText = strSql
                    objWk.ExecuteNonQuery()
                Next
            End If
            '---------------------------------
            objWk2.Close()
        Catch ex As Exception
            strMsg2 = "UpdateJPGInfoDbDate.でエラーがありました."
            strMsg2 = strMsg2 & vbCrLf & " " & ex.Message
            strMsg2 &= vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMsg2, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            objWk.Dispose()
        End Try
        ' The progress bar is hidden on both the success and the error path.
        objToolPBar.Visible = False
        System.Windows.Forms.Application.DoEvents()

        '--------------------------------------------------------------------------------------
        If bolConnect Then
            Call pOLEDBDisConnectDB(pOLEDB)
        End If
        '--------------------------------------------------------------------------------------
bye:
    End Sub

End Class
