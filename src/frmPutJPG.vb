' Exports a list of photos to an output folder. Each list entry is a tab-separated date, key and
' source path. For each entry, the photo is loaded into frmPhotoView, which supplies the caption,
' shot date and Ido/Keido values; pJPGCopyInfo then copies it under a rule-built name, and
' pJPGCurtailment may process it further. When map output is on, frmMap is pointed at each photo's
' position, captured to a _map.jpg file, and reused by renaming while consecutive photos fall in
' the same rounded area. Lists can be saved to and reloaded from S_PHOTEFRAME by name, and form
' options persist in a per-form ini file that is read on Load and rewritten on Closing.
' ChkFolderDB is consulted before exporting or deleting, to refuse an output folder that the
' database lists as a photo source.
Option Explicit On

Public Class frmPutJPG
    ''' <summary>
    ''' Labels for CmbRule. pCreateJPGFileName compares CmbRule.Text against these exact strings,
    ''' and the ini file stores the label text, so renaming a label changes both the naming match
    ''' and which saved value is restored.
    ''' </summary>
    Public Const FILE_NAME_FILESIZE As String = "ファイル名 + サイズ"
    Public Const FILE_NAME_FILEDEVICE As String = "ファイル名 + カメラ機種"
    Public Const FILE_NAME_FILEPHOTEDATE As String = "ファイル名 + 撮影日時"
    Public Const FILE_NAME_PHOTEDATEFILE As String = "撮影日時 + ファイル名"
    Public Const FILE_NAME_BUNRUIPHOTEDATEFILE As String = "分類 + 撮影日時 + ファイル名"
    ''' <summary>
    ''' Empty-line marker for GetSaveFormSetting. ReadLine returns Nothing at end of file, and in VB
    ''' string comparison Nothing equals this value, so the final read is skipped before the loop
    ''' ends.
    ''' </summary>
    Public Const mMSG_NON As String = ""
    ''' <summary>
    ''' Separates key and value in ini lines. Only the first occurrence splits, so values that
    ''' contain colons themselves, such as drive-letter paths, stay whole.
    ''' </summary>
    Private Const mKEY_KUGI As String = ":"
    ''' <summary>
    ''' Set by CmdStop_Click and polled after each item in StartPutFile; reset to False at the start
    ''' of every run.
    ''' </summary>
    Private mbolStop As Boolean = False
    ''' <summary>
    ''' Reentry guard for CmdSave, CmdPrev and CmdNext.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' True only while frmPutJPG_Load runs, so ChkCurtailment_CheckedChanged ignores the check
    ''' changes made while settings are restored.
    ''' </summary>
    Private mbolLoadEvents As Boolean = False
    ''' <summary>
    ''' Raised only while SetComboBox refills the combo boxes.
    ''' </summary>
    Private mbolComboBoxEvents As Boolean = False
    ''' <summary>
    ''' When True, LstFile_SelectedIndexChanged returns at once. Bulk selection, list loading and
    ''' StartPutFile set it, so selection changes do not redraw frmPhotoView for every item.
    ''' </summary>
    Public pbolLstFileEvents As Boolean = False  'LstFileイベントバッファ

    ''' <summary>
    ''' Precision labels for CmbSeido. StartPutFile maps them to the multipliers 10000, 1000 and
    ''' 100, so map areas are compared at four, three or two decimal places.
    ''' </summary>
    Public Const SEIDO_01 As String = "細かい"
    Public Const SEIDO_02 As String = "普通"
    Public Const SEIDO_03 As String = "あらい"

    ''' <summary>
    ''' Field positions in the tab-separated LstFile entries: date, key, full source path. The split
    ''' arrays below are indexed with the literal numbers 0 to 2 in this same order.
    ''' </summary>
    Private Const mIDX_DATE As Integer = 0
    Private Const mIDX_KEY As Integer = 1
    Private Const mIDX_FILEFULL As Integer = 2

    ''' <summary>
    ''' Saves window placement and options, re-enables the frmPhotoView update controls that Load
    ''' disabled, and clears the bastalviLor flag that Load set.
    ''' </summary>
    Private Sub frmPutJPG_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, True, False, True, False, False, False, False)
        GetSaveFormSetting(False)
        frmPhotoView.pEnabledUpDateControl(True)
        bastalviLor.pbolLoadFormPutJPG = False
    End Sub

    Private Sub frmPutJPG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Stays True until the end of Load, so checkbox handlers fired by restored settings are
        ' ignored.
        mbolLoadEvents = True

        basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, True, False, True, False, False, False, False)
        basWinAPI.pRemoveTitleBarCloseButtom(Me)

        ' Combo lists must be filled before GetSaveFormSetting, so the saved texts it assigns
        ' match existing items.
        SetComboBox()
        GetSaveFormSetting(True)

        ' Paired with the re-enable call in the Closing handler for the lifetime of this form.
        frmPhotoView.pEnabledUpDateControl(False)

        CmdStop.Visible = False
        lblCurr.Text = ""
        lblNum.Text = ""
        ' Multi-select is the browsing mode; StartPutFile switches to single-select during export
        ' and back afterwards.
        LstFile.SelectionMode = SelectionMode.MultiExtended

        basWinAPI.pSetWindowPos2TopMost(Me.Handle)

        ' Centres the stop button horizontally and places it above the vertical centre using the
        ' divisor 2.5. For example, a 600-pixel-high form and a 50-pixel button give Top
        ' (600-50)/2.5 = 220.
        CmdStop.Left = (Me.Width - CmdStop.Width) / 2
        CmdStop.Top = (Me.Height - CmdStop.Height) / 2.5

        ' The find panel starts hidden and is laid over the file list, aligned with CmdSave, so
        ' CmdFind can toggle it in place over the list.
        PanFind.Visible = False
        PanFind.Height = LstFile.Height
        PanFind.Top = LstFile.Top
        PanFind.Left = CmdSave.Left

        bastalviLor.pbolLoadFormPutJPG = True
        mbolLoadEvents = False
    End Sub

    ''' <summary>
    ''' Disables the add menu item on frmClass and mirrors that state onto its CmdAdd button before
    ''' closing.
    ''' </summary>
    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        frmClass.objMenuAddPutJPG.Enabled = False
        frmClass.CmdAdd.Visible = frmClass.objMenuAddPutJPG.Enabled
        Me.Close()
    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        ' TxtPath is replaced only when a non-empty folder comes back from the dialog.
        Dim objFolder As String = basFileForm.pOpenFolderDialog("フォルダを選択して下さい.", TxtPath.Text, True)

        If objFolder <> "" Then
            TxtPath.Text = objFolder
        End If
    End Sub

    Private Sub CmdExploer_Click(sender As Object, e As EventArgs) Handles CmdExploer.Click
        basFile.pOpenExploer(TxtPath.Text)
    End Sub

    Private Sub CmdPathCreate_Click(sender As Object, e As EventArgs) Handles CmdPathCreate.Click
        ' Acts only on a non-empty path that does not exist yet; an existing folder produces no
        ' message. Success is judged by checking the folder again after pCreateFolder.
        If basComm.pIn2String(TxtPath.Text, False, "") <> "" Then
            If basFile.pChk_Folder(TxtPath.Text) = basComm.eRetCode.failed Then
                basFile.pCreateFolder(TxtPath.Text)

                If basFile.pChk_Folder(TxtPath.Text) = basComm.eRetCode.failed Then
                    MessageBox.Show(Me, "フォルダ作成に失敗しました.", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show(Me, "フォルダを作成しました.", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        End If
    End Sub

    Private Sub CmdDeleteFile_Click(sender As Object, e As EventArgs) Handles CmdDeleteFile.Click
        Dim strMeg As String = ""

        ' pbolEvents is also checked by CmdPut_Click, so a delete cannot start while an export
        ' holds the flag, and the reverse.
        If pbolEvents Then Exit Sub
        pbolEvents = True

        ' Refuses when the output folder is one the database lists as a photo source, so the bulk
        ' delete below cannot target a source folder. A failed database connection returns failed
        ' and is reported with the same message.
        pRetVal = ChkFolderDB()
        If pRetVal = eRetCode.failed Then
            strMeg = "出力先フォルダは、入力画像ファイルのフォルダと同じです."
            strMeg = strMeg & vbCrLf & "出力先フォルダを変更してください."
            MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo END_PROC
        End If

        strMeg = "出力先フォルダのファイルを削除します."
        If MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            GoTo END_PROC
        End If

        Dim strPath As String = basComm.pIn2String(TxtPath.Text, False, "")
        ' Buttons are disabled and the wait cursor shown around the bulk delete; both are restored
        ' afterwards whatever pFolderFileDelete returns.
        basCommForm.pEnabledCommandBoutton(Me, False, False, True)
        basCommForm.pMouseCursorWait(True)

        pRetVal = basFile.pFolderFileDelete(strPath)
        ' A short pause and DoEvents let the UI repaint before controls are re-enabled.
        Threading.Thread.Sleep(500)
        Application.DoEvents()

        basCommForm.pMouseCursorWait(False)
        basCommForm.pEnabledCommandBoutton(Me, True, False, True)
        strMeg = ""

END_PROC:
        pbolEvents = False
    End Sub

    Private Sub CmdPut_Click(sender As Object, e As EventArgs) Handles CmdPut.Click
        Dim strMeg As String = ""
        Dim bolConDBOpen As Boolean = False

        ' Validation runs in a fixed order: output path set, naming rule set, folder exists, list
        ' non-empty, folder not a database source. The first failure shows a message and jumps to
        ' END_PROC.
        If basComm.pIn2String(TxtPath.Text, False, "") = "" Then
            strMeg = "出力フォルダが未設定です."
            MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TxtPath.Focus()
            GoTo END_PROC
        End If

        If basComm.pIn2String(CmbRule.Text, False, "") = "" Then
            strMeg = "ファイル名作成ルールが未設定です."
            MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            CmbRule.Focus()
            GoTo END_PROC
        End If

        If basFile.pChk_Folder(TxtPath.Text) = basComm.eRetCode.failed Then
            strMeg = "出力先フォルダが存在しません."
            MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo END_PROC
        End If

        If LstFile.Items.Count = 0 Then
            strMeg = "作成ファイルが未設定です."
            MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo END_PROC
        End If

        If ChkFolderDB() = eRetCode.failed Then
            strMeg = "出力先フォルダは、入力画像ファイルのフォルダと同じです."
            strMeg = strMeg & vbCrLf & "出力先フォルダを変更してください."
            MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            GoTo END_PROC
        End If

        ' The confirmation text grows with warnings: desktop as the target, more than 99 entries,
        ' and the "good only" filter being on.
        strMeg = "ファイルを出力します."
        If basFile.pGetPath2DeskTop() = TxtPath.Text Then
            strMeg = strMeg & vbCrLf & "出力先がデスクトップになっています."
        End If

        If LstFile.Items.Count > 99 Then
            strMeg = strMeg & vbCrLf & "出力には多くの時間が必要です."
        End If

        If ChkGood.Checked Then
            strMeg = strMeg & vbCrLf & "「いいね」のみ出力となっています."
        End If
        strMeg = strMeg & vbCrLf & "よろしいですか"
        If MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub


        ' The reentry guard is taken only after the user confirms; END_PROC releases it.
        If pbolEvents Then Exit Sub
        pbolEvents = True
        Me.Focus()

        lblCurr.Text = ""

        basCommForm.pEnabledCommandBoutton(Me, False, False, True)
        basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "出力準備中です...", 3)

        ' The connection is opened here only if it is not open yet, and bolConDBOpen records that
        ' this call owns it so it is closed after StartPutFile. StartPutFile and ChkFolderDB
        ' follow the same pattern, so they reuse this connection instead of opening their own.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                basCommForm.pEnabledCommandBoutton(Me, True, False, True)
                basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "出力準備中です...", 3)
                GoTo END_PROC
            End If
            bolConDBOpen = True
        End If

        StartPutFile()

        If bolConDBOpen Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        basCommForm.pEnabledCommandBoutton(Me, True, False, True)
        basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "出力準備中です...", 3)
        strMeg = "終了しました."
        strMeg = strMeg & vbCrLf & "出力先フォルダを開きます."
        ' After StartPutFile returns, Explorer opens the output folder whether the run finished,
        ' was stopped or logged errors.
        MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Information)
        basFile.pOpenExploer(TxtPath.Text)


END_PROC:
        lblCurr.Text = ""
        pbolEvents = False
    End Sub

    Private Sub CmdStop_Click(sender As Object, e As EventArgs) Handles CmdStop.Click
        ' Only sets the flag. StartPutFile notices it after finishing the current item, and the
        ' button is disabled so the request cannot be repeated.
        mbolStop = True
        CmdStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Removes every selected entry. SelectedIndex reports the lowest selected index, so removing
    ''' it repeatedly walks through the selection until none is left. For example, with 2 and 5
    ''' selected, 2 is removed first, then the former 5, now at index 4.
    ''' </summary>
    Private Sub objMenuPopUpDel1_Click(sender As Object, e As EventArgs) Handles objMenuPopUpDel1.Click
        With Me.LstFile
            If .Items.Count > 0 Then
                If LstFile.SelectedIndex > -1 Then
                    While .SelectedIndex > -1
                        .Items.RemoveAt(.SelectedIndex)
                    End While
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Clears the whole file list after a Yes; this handler does not change any list saved in the
    ''' database.
    ''' </summary>
    Private Sub objMenuPopUpDelAll_Click(sender As Object, e As EventArgs) Handles objMenuPopUpDelAll.Click
        Dim strMsg As String = "フォルダリストをクリアします."

        If MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            LstFile.Items.Clear()
        End If
    End Sub

    Private Sub LstFile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstFile.SelectedIndexChanged
        ' The guard stops reentry caused by Focus or the redraw, and lets bulk operations silence
        ' this handler.
        If pbolLstFileEvents Then Exit Sub
        pbolLstFileEvents = True

        Dim strBuf() As String = Nothing

        If LstFile.Items.Count = 0 Then
            frmPhotoMDI.objToolbarlblMessage.Text = ""
        Else
            Try
                ' LstFile.Text is the first selected entry. Only entries with three fields drive
                ' the preview, by putting key and path into frmPhotoView's labels before
                ' redrawing. Any error while previewing is swallowed.
                strBuf = Split(LstFile.Text, vbTab)
                If strBuf.Length = 3 Then
                    frmPhotoView.lblKey.Text = strBuf(1).Trim
                    frmPhotoView.lblFileJPG.Text = strBuf(2).Trim

                    '画面を更新する
                    frmPhotoView.pDrawPhotoView(True, True)
                End If
                LstFile.Focus()

            Catch objError As Exception
            End Try
        End If

        pbolLstFileEvents = False
    End Sub

    Private Sub CmdFileDel_Click(sender As Object, e As EventArgs) Handles CmdFileDel.Click
        objMenuPopUpDelAll_Click(sender, e)
    End Sub

    Private Sub CmdFileSelectDel_Click(sender As Object, e As EventArgs) Handles CmdFileSelectDel.Click
        objMenuPopUpDel1_Click(sender, e)
    End Sub

    Private Sub CmdSelectAll_Click(sender As Object, e As EventArgs) Handles CmdSelectAll.Click
        Dim intI As Integer

        If LstFile.Items.Count = 0 Then Exit Sub

        LstFile.BeginUpdate()
        pbolLstFileEvents = True
        ' In a multi-select list, setting SelectedIndex adds that item to the selection, so the
        ' loop ends with every entry selected. BeginUpdate and the event flag avoid a repaint and
        ' a preview redraw per item.
        For intI = 0 To LstFile.Items.Count - 1
            LstFile.SelectedIndex = intI
        Next
        LstFile.EndUpdate()
        pbolLstFileEvents = False

    End Sub

    Private Sub CmdUnSelect_Click(sender As Object, e As EventArgs) Handles CmdUnSelect.Click
        ' Setting -1 clears all selections, even in multi-select mode.
        LstFile.SelectedIndex = -1
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        ' Does nothing for an empty list. Otherwise a list name is required, and
        ' WritePutJPGList(True) replaces any saved list of the same name.
        If LstFile.Items.Count = 0 Then
        Else
            If TxtName.Text.Length = 0 Then
                MessageBox.Show(Me, "作成リスト名が未設定です.", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                WritePutJPGList(True)
            End If
        End If

        mbolEvents = False
    End Sub

    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        ' Toggles the find panel. Saved list names are read from the database only when LstFind is
        ' empty, and the first name is preselected.
        PanFind.Visible = Not PanFind.Visible
        If PanFind.Visible Then
            PanFind.BringToFront()

            If LstFind.Items.Count = 0 Then
                pOLEDBGetSPHOTEFRAME2NameListBox(LstFind)
            End If

            If LstFind.Items.Count <> 0 Then
                LstFind.SelectedIndex = 0
            End If

            LstFind.Focus()

        End If
    End Sub

    Private Sub CmdClosePanFind_Click(sender As Object, e As EventArgs) Handles CmdClosePanFind.Click
        PanFind.Visible = False
    End Sub

    Private Sub LstFind_DoubleClick(sender As Object, e As EventArgs) Handles LstFind.DoubleClick
        If LstFind.SelectedIndex = -1 Then Exit Sub

        ' Loading a saved list locks TxtName, coloured like TxtPath, so the shown name is the one
        ' CmdSave will overwrite; CmdAddNew unlocks it.
        TxtName.Text = LstFind.Text
        TxtName.BackColor = Me.TxtPath.BackColor
        TxtName.ForeColor = Me.TxtPath.ForeColor
        TxtName.ReadOnly = True

        pbolLstFileEvents = True

        ' The saved list's entries fill LstFile while the preview handler is silenced.
        pOLEDBGetSPHOTEFRAME2NameFileListBox(LstFind.Text, LstFile)

        PanFind.Visible = False
        LstFind.Focus()
        lblCurr.Text = ""
        ' The count is shown with thousands separators, for example 1234 as 1,234.
        lblNum.Text = LstFile.Items.Count.ToString("#,##0")

        pbolLstFileEvents = False
    End Sub

    Private Sub CmdAddNew_Click(sender As Object, e As EventArgs) Handles CmdAddNew.Click
        Dim bolOK As Boolean = False
        Dim strMsg As String = ""

        If PanFind.Visible Then
            PanFind.Visible = False
        End If

        If LstFile.Items.Count = 0 Then
            bolOK = True
        Else
            strMsg = "ファイルリストが存在します."
            strMsg = strMsg & vbCrLf & "ファイルリストをクリアします."
            strMsg = strMsg & vbCrLf & "よろしいですか?"

            ' Anything other than No counts as consent; with a Yes/No box that means Yes.
            If MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.No Then
                bolOK = True
            End If
        End If

        ' Resets to an editable blank name and an empty list. Focus moves to TxtName even when the
        ' user declined.
        If bolOK Then
            TxtName.Text = ""
            TxtName.ReadOnly = False
            TxtName.BackColor = Color.White
            TxtName.ForeColor = Color.Black
            LstFile.Items.Clear()
        End If

        TxtName.Focus()

    End Sub

    Private Sub CmdPrev_Click(sender As Object, e As EventArgs) Handles CmdPrev.Click
        ' mbolEvents prevents one move from starting inside another.
        If mbolEvents Then Exit Sub
        mbolEvents = True

        pLstFileNextPrev(False)

        mbolEvents = False
    End Sub

    Private Sub CmdNext_Click(sender As Object, e As EventArgs) Handles CmdNext.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True

        pLstFileNextPrev(True)

        mbolEvents = False
    End Sub

    Private Sub CmdDelete_Click(sender As Object, e As EventArgs) Handles CmdDelete.Click
        Dim strMsg As String = ""

        If LstFind.Items.Count <> 0 Then
            If LstFind.SelectedIndex <> -1 Then

                strMsg = "登録済みのリストを削除します."
                strMsg = strMsg & vbCrLf & " 名称:" & LstFind.Text
                strMsg = strMsg & vbCrLf & "よろしいですか?"

                If MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

                ' On success the names are reloaded from the database, so the deleted name
                ' disappears; on failure the list is left as it was.
                pRetVal = pOLEDBDeleteSPHOTEFRAME2Name(LstFind.Text)
                If pRetVal = eRetCode.failed Then Exit Sub
                pOLEDBGetSPHOTEFRAME2NameListBox(LstFind)
                LstFind.Focus()
            End If
        End If


    End Sub

    ''' <summary>
    ''' These menu handlers forward to the same-named handlers on frmClass, so both forms run one
    ''' implementation.
    ''' </summary>
    Public Sub objMenuWhereDate_Click(sender As Object, e As EventArgs) Handles objMenuWhereDate.Click
        frmClass.objMenuWhereDate_Click(sender, e)
    End Sub

    Public Sub objArea500m_Click(sender As Object, e As EventArgs) Handles objArea500m.Click
        frmClass.objArea500m_Click(sender, e)
    End Sub

    Public Sub objArea1000m_Click(sender As Object, e As EventArgs) Handles objArea1000m.Click
        frmClass.objArea1000m_Click(sender, e)
    End Sub

    Public Sub objArea1500m_Click(sender As Object, e As EventArgs) Handles objArea1500m.Click
        frmClass.objArea1500m_Click(sender, e)
    End Sub

    Public Sub objArea2000m_Click(sender As Object, e As EventArgs) Handles objArea2000m.Click
        frmClass.objArea2000m_Click(sender, e)
    End Sub

    Public Sub objArea500mYear_Click(sender As Object, e As EventArgs) Handles objArea500mYear.Click
        frmClass.objArea500mYear_Click(sender, e)
    End Sub

    Public Sub objArea1000mYear_Click(sender As Object, e As EventArgs) Handles objArea1000mYear.Click
        frmClass.objArea1000mYear_Click(sender, e)
    End Sub

    Public Sub objArea1500mYear_Click(sender As Object, e As EventArgs) Handles objArea1500mYear.Click
        frmClass.objArea1500mYear_Click(sender, e)
    End Sub

    Public Sub objArea2000mYear_Click(sender As Object, e As EventArgs) Handles objArea2000mYear.Click
        frmClass.objArea2000mYear_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Sends frmClass's current selection to this form through its add handler.
    ''' </summary>
    Private Sub CmdGetFiles_Click(sender As Object, e As EventArgs) Handles CmdGetFilesSelect.Click
        frmClass.CmdAdd_Click(sender, e)
    End Sub


    ''' <summary>
    ''' Selects everything on frmClass first, then adds, so all of its files arrive here.
    ''' </summary>
    Private Sub CmdGetFilesAll_Click(sender As Object, e As EventArgs) Handles CmdGetFilesAll.Click
        frmClass.objMenuSelectAll_Click(sender, e)
        frmClass.CmdAdd_Click(sender, e)
    End Sub

    Private Sub CmdPathCreateDeskTop_Click(sender As Object, e As EventArgs) Handles CmdPathCreateDeskTop.Click
        Dim strWork As String

        strWork = basFile.pGetPath2DeskTop()
        strWork = basFile.pAdd_PathFileNet(strWork, "PhotoInfo")

        ' The PhotoInfo folder on the desktop is created and put into TxtPath only when it does
        ' not exist yet; if it already exists, TxtPath is left unchanged.
        pRetVal = basFile.pChk_Folder(strWork)
        If pRetVal = eRetCode.failed Then
            basFile.pCreateFolder(strWork)
            TxtPath.Text = strWork
        End If
    End Sub

    Private Sub ChkOutPut_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutPut.CheckedChanged
        ' Keeps frmPhotoView's matching checkbox in step with this one.
        frmPhotoView.ChkOutPut.Checked = ChkOutPut.Checked
        basprineRia.pCheckBackColor(ChkOutPut, Me)
    End Sub

    Private Sub ChkCurtailment_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCurtailment.CheckedChanged

        ' During Load this exit skips both the panel update and the colour; GetSaveFormSetting
        ' sets the panel once after reading all settings.
        If mbolLoadEvents Then Exit Sub
        PanCurtailment.Enabled = ChkCurtailment.Checked

        basprineRia.pCheckBackColor(ChkCurtailment, Me)
    End Sub

    Private Sub ChkPutMap_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPutMap.CheckedChanged
        basprineRia.pCheckBackColor(ChkPutMap, Me)
    End Sub

    Private Sub ChkGood_CheckedChanged(sender As Object, e As EventArgs) Handles ChkGood.CheckedChanged
        basprineRia.pCheckBackColor(ChkGood, Me)
    End Sub

    Private Sub SetComboBox()
        mbolComboBoxEvents = True

        CmbRule.Items.Clear()
        CmbRule.Items.Add(FILE_NAME_PHOTEDATEFILE)
        CmbRule.Items.Add(FILE_NAME_BUNRUIPHOTEDATEFILE)
        CmbRule.Items.Add(FILE_NAME_FILEPHOTEDATE)
        CmbRule.Items.Add(FILE_NAME_FILESIZE)
        CmbRule.Items.Add(FILE_NAME_FILEDEVICE)

        ' Defaults are the date + file name rule, middle precision (index 1) and interval 01
        ' (index 0); saved settings may override them afterwards.
        CmbRule.Text = FILE_NAME_PHOTEDATEFILE

        '細かさ
        CmbSeido.Items.Clear()
        CmbSeido.Items.Add(SEIDO_01)
        CmbSeido.Items.Add(SEIDO_02)
        CmbSeido.Items.Add(SEIDO_03)

        CmbSeido.SelectedIndex = 1

        Dim intI As Integer = 0
        ' Interval choices run from 01 to 10 as two-digit strings. StartPutFile turns the chosen
        ' number into a wait step of 300 ms times that value.
        For intI = 1 To 10
            CmbInterval.Items.Add(Format(intI, "00"))
        Next

        CmbInterval.SelectedIndex = 0


        mbolComboBoxEvents = False

    End Sub

    Private Sub GetSaveFormSetting(ByVal bolGet As Boolean)
        Dim strAppPath As String
        Dim strIniFileName As String
        Dim strRetBuf As String
        Dim intPos As Integer = 0
        Dim strKey As String
        Dim strWork As String = ""
        Dim bolWork As Boolean = False

        Dim fno As Integer = FreeFile()

        strAppPath = basFile.pGetPath2GalratecAppSettingExeRoute()
        ' The ini path is the app setting folder plus the executable name, an underscore, the form
        ' name and .ini, so each form keeps its own file.
        strIniFileName = basFile.pAdd_PathFile(strAppPath, basFile.pGetApp2RouteExecuteName() & "_" & Me.Name & ".ini")

        ' Reading applies defaults first, so a missing file or a missing key leaves them in place.
        If bolGet Then
            '初期値
            ChkPutMap.Checked = True
            ChkGood.Checked = False
            ChkOutPut.Checked = frmPhotoView.ChkOutPut.Checked
            ChkCurtailment.Checked = False
            PanCurtailment.Enabled = ChkCurtailment.Checked
            rad400.Checked = True

            If System.IO.File.Exists(strIniFileName) Then
                Dim strmU As System.IO.StreamReader = New System.IO.StreamReader(strIniFileName)
                Try
                    Do
                        strRetBuf = strmU.ReadLine()

                        ' Blank lines and the end-of-file Nothing are skipped. Lines without a
                        ' colon, such as the dashed separators, are ignored as well.
                        If strRetBuf <> mMSG_NON Then
                            intPos = InStr(strRetBuf, mKEY_KUGI)
                            If intPos > 0 Then
                                ' The key keeps its colon, which is why the Case labels end in
                                ' ':'. For "PATH:C:\Photos" the key is "PATH:" and the value
                                ' "C:\Photos".
                                strKey = Mid(strRetBuf, 1, intPos)
                                strWork = Mid(strRetBuf, intPos + 1)
                                ' Booleans were written with Boolean.ToString ("True"/"False"), so
                                ' the comparison is case-insensitive; any other value reads as
                                ' False.
                                If UCase(strWork) = "TRUE" Then
                                    bolWork = True
                                Else
                                    bolWork = False
                                End If

                                ' Unknown keys, including the "# File Make Date:" header line,
                                ' match no case and are ignored. Matching is case-sensitive, so
                                ' each label must stay spelled exactly as the save branch writes
                                ' it, for example "CHKCurtailment:".
                                Select Case strKey
                                    Case "CMBROULE:"
                                        CmbRule.Text = strWork
                                    Case "PATH:"
                                        TxtPath.Text = strWork
                                    Case "CHKPUTMAP:"
                                        ChkPutMap.Checked = bolWork
                                    Case "CMBSEIDO:"
                                        CmbSeido.Text = strWork
                                    Case "CMBINTERVAL:"
                                        CmbInterval.Text = strWork
                                    Case "CHKGOOD:"
                                        ChkGood.Checked = bolWork
                                    Case "CHKCurtailment:"
                                        ChkCurtailment.Checked = bolWork
                                    Case "RAD200:"
                                        rad200.Checked = bolWork
                                    Case "RAD400:"
                                        rad400.Checked = bolWork
                                    Case "RAD600:"
                                        rad600.Checked = bolWork
                                End Select
                            End If
                        End If

                    Loop Until strRetBuf Is Nothing
                    strmU.Close()
                Catch objException As Exception
                End Try

                ' Set after the loop because the checkbox handler is muted during Load.
                PanCurtailment.Enabled = ChkCurtailment.Checked

            End If
        Else
            ' Saving deletes the old file first; if it still exists after the attempt, the save is
            ' skipped entirely.
            If IO.File.Exists(strIniFileName) Then
                Try
                    IO.File.Delete(strIniFileName)
                Catch objException As Exception
                End Try
                If IO.File.Exists(strIniFileName) Then GoTo END_PROC
            End If

            ' Rewrites the file as a header followed by one KEY:value line per option, in the form
            ' the read branch parses.
            Dim objSW As New System.IO.StreamWriter(strIniFileName)
            Try
                objSW.WriteLine("------------------------------------------------------")
                objSW.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objSW.WriteLine("------------------------------------------------------")
                objSW.WriteLine("CMBROULE:" & CmbRule.Text)
                objSW.WriteLine("PATH:" & TxtPath.Text)
                objSW.WriteLine("CHKPUTMAP:" & ChkPutMap.Checked.ToString)
                objSW.WriteLine("CMBSEIDO:" & CmbSeido.Text)
                objSW.WriteLine("CMBINTERVAL:" & CmbInterval.Text)
                objSW.WriteLine("CHKGOOD:" & ChkGood.Checked.ToString)
                objSW.WriteLine("CHKCurtailment:" & ChkCurtailment.Checked.ToString)
                objSW.WriteLine("RAD200:" & rad200.Checked.ToString)
                objSW.WriteLine("RAD400:" & rad400.Checked.ToString)
                objSW.WriteLine("RAD600:" & rad600.Checked.ToString)
                objSW.Close()
            Catch objException As Exception
            End Try
        End If

END_PROC:

    End Sub

    Private Function ChkFolderDB() As eRetCode
        Dim eRet As eRetCode = eRetCode.ok
        Dim strMeg As String = ""
        Dim objCom As New OleDb.OleDbCommand
        Dim objRdr As OleDb.OleDbDataReader = Nothing
        Dim bolConDBOpen As Boolean = False

        ' Both sides are lowered, so case is ignored. The paths are otherwise compared as plain
        ' text, so a trailing separator or another spelling of the same folder counts as a
        ' different folder.
        Dim strPath As String = LCase(basComm.pIn2String(TxtPath.Text, False, ""))

        ' Opens and later closes a connection only when none is open yet; an already open
        ' connection belongs to the caller and stays open.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            bolConDBOpen = True
        End If

        Try

            objCom.Connection = pOLEDB
            ' Lists the distinct source folders (パス名) of rows whose trash flag is not 1, so
            ' folders holding only trashed photos do not block the output.
            strMeg = "Select "
            strMeg = strMeg & " パス名 "
            strMeg = strMeg & " From T_JPGINFO "
            strMeg = strMeg & " Where ごみ箱フラグ <> 1"
            strMeg = strMeg & " Group by パス名"
            objCom.CommandText = strMeg

            objRdr = objCom.ExecuteReader
            If objRdr.HasRows = True Then
                ' Stops at the first folder equal to the output path and reports failed; empty
                ' folder values are skipped.
                Do While objRdr.Read
                    If basComm.pIn2String(objRdr("パス名"), False, "") <> "" Then
                        If strPath = LCase(basComm.pIn2String(objRdr("パス名"), False, "")) Then
                            eRet = eRetCode.failed
                            Exit Do
                        End If
                    End If
                Loop
            End If
            objRdr.Close()

        Catch objError As Exception
            ' A query error is shown to the user, and the result keeps its value up to that point,
            ' which is ok unless a match was already found.
            strMeg = "ChkFolderDBで処理エラーがありました."
            strMeg = strMeg & vbCrLf & " " & objError.Message
            strMeg = strMeg & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strMeg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            objCom.Dispose()
        End Try

END_PROC:
        ' Closes the connection only if this function opened it.
        If bolConDBOpen Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        Return eRet
    End Function


    Private Sub StartPutFile()
        Dim strFileJPG As String = ""
        Dim strFileJPG2 As String = ""
        Dim strPathOut As String = basComm.pIn2String(TxtPath.Text, False, "")
        Dim strFile As String = ""
        Dim strFileMap As String = ""
        Dim strSize As String = ""
        Dim strBunrui As String = ""
        Dim intCounter As Integer = 0
        Dim bolConDBOpen As Boolean = False
        Dim strMeg As String = ""
        Dim datDate As Date = Nothing
        Dim intTate As Integer = 0
        Dim bolTate As Boolean = False
        Dim dblIdo As Double = 0
        Dim dblKeido As Double = 0
        Dim strIdoPrev As String = ""
        Dim strKeidoPrev As String = ""
        Dim strIdoPrevBack As String = ""
        Dim strKeidoPrevBack As String = ""

        ' The map type and map form geometry are captured before any change, so the cleanup at the
        ' end can restore them.
        Dim strMapString As String = frmMap.CmbMapType.Text
        Dim bolNotMap As Boolean = False
        Dim intLeft As Integer = frmMap.Left
        Dim intTop As Integer = frmMap.Top
        Dim intWidth As Integer = frmMap.Width
        Dim intHeight As Integer = frmMap.Height
        Dim intJudgArea As Integer = 0    '範囲
        Dim objColor As Color = Color.Yellow
        ' The interval comes from CmbInterval. A value of 0 (blank or unparsable) is raised to 1
        ' below, so each browser wait step is at least 300 ms.
        Dim intWebFlame As Integer = CInt(basComm.pIn2Number(CmbInterval.Text))
        Dim bolErrExist As Boolean = False
        Dim intErrCnt As Integer = 0
        Dim strMsgError As String = ""
        Dim strMapText As String = ""
        Dim bolGood As Boolean = ChkGood.Checked
        Dim stuSeido As String = ""
        Dim intRotation As Integer = 0

        Dim objPhotoFrame As pinfPhotoFrame = Nothing

        basCommForm.pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "出力中です...", 3)

        lblCurr.Text = ""

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then GoTo END_PROC
            bolConDBOpen = True
        End If

        stuSeido = basComm.pIn2String(CmbSeido.Text, False, "")
        ' Chooses the precision multiplier; Ido/Keido are floored to 4, 3 or 2 decimals. For
        ' example, 35.68123 with 1000 gives Floor(35681.23)/1000 = 35.681, and nearby photos
        ' sharing that value reuse one map image.
        Select Case stuSeido
            Case SEIDO_01
                intJudgArea = 10000
            Case SEIDO_02
                intJudgArea = 1000
            Case SEIDO_03
                intJudgArea = 100
            Case Else
        End Select

        If intWebFlame = 0 Then intWebFlame = 1

        ' The stop flag is reset and the stop button shown before the loop; DoEvents lets the
        ' button paint.
        mbolStop = False
        CmdStop.Visible = True
        CmdStop.Enabled = True
        CmdStop.BringToFront()
        Application.DoEvents()

        ' The preview image is disposed and detached before the run starts.
        If frmPhotoView.objPic.Image IsNot Nothing Then
            frmPhotoView.objPic.Image.Dispose()
            frmPhotoView.objPic.Image = Nothing
        End If

        ' For map output, frmMap is sized to 768 x 710, moved to the top edge at an x equal to
        ' frmClass's width, and flagged for capture. Its original geometry is restored after the
        ' loop.
        If ChkPutMap.Checked Then
            frmMap.Width = 512 + 256
            frmMap.Height = 512 + 128 + 70
            frmMap.pbolMapPut2Jpg = True
            frmMap.Top = 0
            frmMap.Left = frmClass.Width
            frmMap.BringToFront()
        End If

        ' Any map type other than "地図" gets a second round of browser waits below.
        If strMapString <> "地図" Then
            bolNotMap = True
        End If

        frmMap.pbolReloadMapIsNo = False
        frmMap.TxtIdoPrev.Text = ""
        frmMap.TxtKeidoPrev.Text = ""


        frmPhotoMDI.objProgressBar.Maximum = LstFile.Items.Count * 1.1

        '文字出力情報読み込み
        basprineRia.pGetSaveOutPut(basComm.eGetSave.eGet, objPhotoFrame)
        ' Caption settings are read once per run. Their font size becomes pintFontSize, which
        ' frmPhotoView.SetFontSize applies for each photo.
        pintFontSize = pSetFontSizeValue(objPhotoFrame.strFontSize)

        frmPhotoMDI.objProgressBar.Visible = True
        frmPhotoMDI.objProgressBar.Minimum = 0
        ' The progress bar runs from 0 to Count + 1, and Value is set to the item index at the
        ' start of each item.
        frmPhotoMDI.objProgressBar.Maximum = LstFile.Items.Count + 1
        frmPhotoMDI.objProgressBar.Value = 0

        Try
            ' In single-select mode, setting SelectedIndex moves one highlight through the list;
            ' pbolLstFileEvents keeps the selection handler from drawing a second preview.
            LstFile.SelectionMode = SelectionMode.One

            pbolLstFileEvents = True

            For intCounter = 0 To LstFile.Items.Count - 1
                frmPhotoMDI.objProgressBar.Value = intCounter
                LstFile.SelectedIndex = intCounter
                lblCurr.Text = Format(intCounter + 1, "#,##0")

                Dim strBuf() As String

                strBuf = Split(LstFile.Items(intCounter), vbTab)
                ' Only entries that split into exactly three fields are copied.
                If strBuf.Length = 3 Then

                    frmPhotoView.lblKey.Text = strBuf(1).Trim
                    frmPhotoView.lblFileJPG.Text = strBuf(2).Trim
                    ' The photo must be loaded into frmPhotoView first, because the size,
                    ' txtBunrui, caption, shot date, "good" mark, lblTate and rotation used below
                    ' are all read from that form.
                    frmPhotoView.pDrawPhotoView(False, False)

                    Application.DoEvents()

                    ' Takes the base name without folder or extension, for example
                    ' C:\Pics\IMG_0001.JPG gives IMG_0001; the naming rule then decorates it.
                    strFile = basFile.pGetFilePathName2FileNameNet(strBuf(2))
                    strFile = basFile.pGetFileName2NoExtendNet(strFile)
                    strSize = frmPhotoView.lblSize.Text
                    strBunrui = basComm.pIn2String(frmPhotoView.txtBunrui.Text, False, "")

                    frmPhotoView.lblFileJPG.Text = frmPhotoView.lblSize.Text

                    ' With "good only" on, photos not marked in frmPhotoView jump to NEXT_PROC,
                    ' skipping the copy and the map but still honouring Stop.
                    If bolGood Then
                        If frmPhotoView.ChkGood.Checked = False Then GoTo NEXT_PROC
                    End If

                    ' The strMeg and objColor passed here are what pJPGCopyInfo later receives as
                    ' its caption text and colour.
                    frmPhotoView.CreatePutPhotoString(strMeg, strMapText, objColor)

                    ' The shot date from grid row 5 feeds both the output name and the file
                    ' timestamp set after writing.
                    datDate = frmPhotoView.objGrid(1, 5).Value

                    strFileJPG = pCreateJPGFileName(strFile, strSize, datDate, strBunrui)
                    strFileJPG2 = strBuf(2).Trim
                    ' ".jpg" is appended after the rule, so rule names carry no extension. For
                    ' example, the date + file rule gives <yyyyMMdd_HHmm>_IMG_0001.jpg in the
                    ' output folder.
                    strFileJPG = basFile.pAdd_PathFile(strPathOut, strFileJPG) & ".jpg"

                    ' When lblTate reads 縦, intTate becomes 1 for pJPGCopyInfo and bolTate becomes
                    ' True for pJPGCurtailment.
                    If basComm.pIn2String(frmPhotoView.lblTate.Text, False, "") = "縦" Then
                        intTate = 1
                        bolTate = True
                    Else
                        intTate = 0
                        bolTate = False
                    End If

                    '出力先にファイルがあれば削除する
                    pRetVal = basFile.pChk_File(strFileJPG)
                    If pRetVal = eRetCode.ok Then basFile.pFileDelete(strFileJPG, "")

                    intRotation = frmPhotoView.pGetRotation()

                    ' The photo view's font size is set from pintFontSize, then passed with
                    ' brightness, rotation and the colour choice to pJPGCopyInfo, which writes the
                    ' output file from the source path.
                    frmPhotoView.pintSize = frmPhotoView.SetFontSize(pintFontSize)
                    pRetVal = pJPGCopyInfo(strFileJPG2, strFileJPG, strMeg, _
                                           frmPhotoView.pintSize, _
                                           frmPhotoView.objBrightness.Value, _
                                           intTate, objColor, False, intRotation, _
                                           frmPhotoView.CmbColor.Text)
                    ' On failure the error is logged, any partial output is deleted, and the
                    ' source file is copied unchanged under the output name, so the folder still
                    ' gets a file for this photo.
                    If pRetVal = eRetCode.failed Then
                        bolErrExist = True
                        AddErrorToLog(intErrCnt, strFile)
                        pRetVal = basFile.pChk_File(strFileJPG)
                        If pRetVal = eRetCode.ok Then basFile.pFileDelete(strFileJPG, "")
                        basFile.pFileCopy(strFileJPG2, strFileJPG)
                    Else
                        ' The curtailment size is 200 unless rad400 or rad600 is checked. The
                        ' result goes to "<output>.jpg_temp.jpg" and replaces the output only when
                        ' pJPGCurtailment did not fail; otherwise the unprocessed copy stays.
                        If ChkCurtailment.Checked Then
                            Dim intCurtailment As Integer = 200
                            If rad400.Checked Then
                                intCurtailment = 400
                            ElseIf rad600.Checked Then
                                intCurtailment = 600
                            End If

                            pRetVal = pJPGCurtailment(strFileJPG, strFileJPG & "_temp.jpg", intCurtailment, bolTate, False, Drawing2D.InterpolationMode.HighQualityBicubic)
                            If pRetVal <> eRetCode.failed Then
                                Application.DoEvents()
                                pRetVal = basFile.pChk_File(strFileJPG)
                                If pRetVal = eRetCode.ok Then
                                    basFile.pFileDelete(strFileJPG, "")
                                End If
                                basFile.pFileMove(strFileJPG & "_temp.jpg", strFileJPG)
                            End If
                        End If
                    End If

                    '処理日付を更新する
                    pRetVal = basFile.pSetFileDateTime(strFileJPG, datDate)

                End If

                If pbolAdmin Then
                    Dim objJPGInfo As pinfJPG = Nothing
                    objJPGInfo.objBmp = frmPhotoView.objPic.Image
                    objJPGInfo.bolSetComment = True
                    objJPGInfo.strComment = "テスト"
                    Dim dblIdoPrev As Double = basComm.pIn2Number(frmPhotoView.objGrid(1, 3).Value)
                    Dim dblKeidoPrev As Double = basComm.pIn2Number(frmPhotoView.objGrid(1, 4).Value)
                    Dim dblIdoNow As Double = basComm.pIn2Number(frmPhotoView.objGrid(1, 6).Value)
                    Dim dblKeidoNow As Double = basComm.pIn2Number(frmPhotoView.objGrid(1, 7).Value)
                    Dim bolNeedLastSet As Boolean = False

                    If dblIdoPrev <> dblIdoNow Or dblKeidoPrev <> dblKeidoNow Then bolNeedLastSet = True

                    ' The preview bitmap is detached from the picture box before it is disposed,
                    ' so the control does not keep a disposed image.
                    If Not objJPGInfo.objBmp Is Nothing Then
                        frmPhotoView.objPic.Image = Nothing
                        objJPGInfo.objBmp.Dispose()
                        objJPGInfo.objBmp = Nothing
                    End If
                End If

                ' Map step: coordinates come from grid rows 6 and 7. A zero in either one sends
                ' the item to NEXT_PROC without a map.
                If ChkPutMap.Checked Then
                    dblIdo = basComm.pIn2Number(frmPhotoView.objGrid(1, 6).Value)
                    dblKeido = basComm.pIn2Number(frmPhotoView.objGrid(1, 7).Value)

                    If dblIdo = 0 Or dblKeido = 0 Then GoTo NEXT_PROC

                    ' The floored values are kept as strings and compared with those of the
                    ' previous mapped photo.
                    strIdoPrev = CStr(Math.Floor(dblIdo * intJudgArea) / intJudgArea)
                    strKeidoPrev = CStr(Math.Floor(dblKeido * intJudgArea) / intJudgArea)

                    ' The map file is named after the photo's output file plus _map.jpg, for
                    ' example X.jpg gives X_map.jpg.
                    strFile = basFile.pGetFilePathName2FileName(strFileJPG)
                    strFile = basFile.pGetFileName2NoExtend(strFile)

                    strFileJPG2 = basFile.pAdd_PathFile(strPathOut, strFile & "_map.jpg")

                    ' In the same area as the previous mapped photo, the earlier map image is
                    ' renamed to this photo's map name instead of loading a new map. A run of
                    ' photos in one area therefore ends with a single map file named after its
                    ' last photo.
                    If strIdoPrev = strIdoPrevBack And strKeidoPrev = strKeidoPrevBack Then
                        If strFileMap <> "" Then
                            Try
                                ' If the rename throws, the error is swallowed and strFileMap
                                ' keeps the old name.
                                Rename(strFileMap, strFileJPG2)
                                '処理日付を更新する
                                pRetVal = basFile.pSetFileDateTime(strFileJPG2, datDate)
                                strFileMap = strFileJPG2
                            Catch objException As Exception
                            End Try
                        End If
                    Else
                        ' For a new area, the coordinates are put into frmMap and pLoadMap is
                        ' called; the linked and message flags around it are switched on and
                        ' straight back off.
                        With frmMap
                            .txtIdo.Text = dblIdo.ToString
                            .TxtKeido.Text = dblKeido.ToString
                            .lblClick.Visible = False
                            .pLoadMap()

                            frmPhotoView.pEventsMapLinked = True
                            frmPhotoView.pbolMessageOff = True
                            .pbolReloadMapIsNo = False
                            frmPhotoView.pbolMessageOff = False
                            frmPhotoView.pEventsMapLinked = False

                            ' Polls the browser until it is idle and fully loaded, sleeping 300 ms
                            ' times the interval per poll with DoEvents. For example, interval 03
                            ' waits 900 ms per check.
                            Do While .objWeb.IsBusy
                                basCommNet4.pSleepDoEvents(300 * intWebFlame)
                            Loop

                            Do While .objWeb.ReadyState <> WebBrowserReadyState.Complete
                                basCommNet4.pSleepDoEvents(300 * intWebFlame)
                            Loop

                            ' Other map types repeat both waits once more before capture.
                            If bolNotMap Then
                                Do While .objWeb.IsBusy
                                    basCommNet4.pSleepDoEvents(300 * intWebFlame)
                                Loop
                                Do While .objWeb.ReadyState <> WebBrowserReadyState.Complete
                                    basCommNet4.pSleepDoEvents(300 * intWebFlame)
                                Loop
                            End If

                            ' One extra wait step precedes the capture.
                            basCommNet4.pSleepDoEvents(300 * intWebFlame)
                            Try
                                Dim objBmp As Bitmap
                                ' The captured browser bitmap is saved as a JPEG, pJPGSetMoji
                                ' writes the address text onto it at size 10 in black, and the
                                ' file date is set to the photo's shot date.
                                objBmp = basWinAPI.pCaptureWebBrowser(.objWeb)
                                objBmp.Save(strFileJPG2, System.Drawing.Imaging.ImageFormat.Jpeg)
                                pRetVal = pJPGSetMoji(strFileJPG2, .txtAddressName.Text, 10, Color.Black, True)

                                '処理日付を更新する
                                pRetVal = basFile.pSetFileDateTime(strFileJPG2, datDate)

                                objBmp.Dispose()
                                ' strFileMap remembers the latest map file for reuse by the next
                                ' same-area photo. On error it keeps its previous value and the
                                ' failure is logged.
                                strFileMap = strFileJPG2
                            Catch objException As Exception
                                strMsgError = "処理エラーがありました."
                                bolErrExist = True
                                AddErrorToLog(intErrCnt, strFileJPG2 & " " & objException.Message)
                            End Try
                        End With
                    End If
                    ' The previous area is updated after either branch, whether a map was reused
                    ' or captured.
                    strIdoPrevBack = strIdoPrev
                    strKeidoPrevBack = strKeidoPrev
                End If
NEXT_PROC:
                Application.DoEvents()
                ' Stop is checked after every item, including skipped ones, so the current item
                ' always finishes before the loop exits.
                If mbolStop Then
                    frmPhotoMDI.lblMessage.Text = "処理を中止しました."
                    frmPhotoMDI.lblMessage.Visible = True
                    Application.DoEvents()
                    Exit For
                End If


            Next
        Catch objError As Exception
            ' An unexpected error ends the loop with a message; the cleanup below still runs.
            strMsgError = "処理エラーが発生しました." & vbCrLf & objError.Message
            MessageBox.Show(Me, strMsgError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try


        ' Cleanup runs whether the loop finished, stopped or failed: flags are reset, an owned
        ' connection is closed, the map form geometry is restored, and the list returns to
        ' multi-select with no selection.
        frmPhotoMDI.objProgressBar.Maximum = 0
        frmPhotoView.pEventsMapLinked = False

        frmMap.pbolReloadMapIsNo = False
        frmMap.pbolMapPut2Jpg = False

        If bolConDBOpen Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        If ChkPutMap.Checked Then
            '終了処理
            frmMap.Width = intWidth
            frmMap.Height = intHeight
            frmMap.Top = intTop
            frmMap.Left = intLeft
        End If

        CmdStop.Visible = False
        pbolLstFileEvents = False

        LstFile.SelectionMode = SelectionMode.MultiExtended
        LstFile.SelectedIndex = -1
        frmPhotoMDI.lblMessage.Visible = False

        frmPhotoMDI.objProgressBar.Visible = False

        ' If any error was logged, a note is added to frmLog, the user is told, and focus moves to
        ' the log.
        If bolErrExist Then
            frmLog.LstLog.Items.Add("画像ファイルはそのままとなっています.")
            strMsgError = "処理エラーがありました."
            MessageBox.Show(Me, strMsgError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            frmLog.Focus()
        End If

END_PROC:

    End Sub

    ''' <summary>
    ''' Adds a × line for a failed file to the log, after the run's header the first time
    ''' (intErrCnt 0).
    ''' </summary>
    Private Sub AddErrorToLog(ByRef intErrCnt As Integer, strLine As String)
        intErrCnt = intErrCnt + 1
        If intErrCnt = 1 Then
            frmLog.LstLog.Items.Add("--------------------------------")
            frmLog.LstLog.Items.Add(Format(Now, "yyyy/MM/dd HH:mm:ss") & " 画像出力でエラーあり.")
        End If
        basCommForm.pAddListBoxItem("×" & ":" & strLine, frmLog.LstLog, True, False, True, False, False, False, True)
    End Sub

    ''' <summary>
    ''' Builds the output base name from CmbRule: the original name with size, the grid row 1 value
    ''' or the date appended; or the date first; or strBunrui and the date first. Dates use
    ''' yyyyMMdd_HHmm, so 14:05 ends in _1405. An empty strBunrui makes the name start with "_", and
    ''' an unmatched rule returns the name unchanged.
    ''' </summary>
    Public Function pCreateJPGFileName(ByVal strFileJPG As String, ByVal strSize As String, ByVal datDate As Date, strBunrui As String) As String
        Dim strImageFileName As String = strFileJPG

        Select Case CmbRule.Text
            Case FILE_NAME_FILESIZE
                strImageFileName = strFileJPG & "_" & strSize
            Case FILE_NAME_FILEDEVICE
                strImageFileName = strFileJPG & "_" & frmPhotoView.objGrid(1, 1).Value
            Case FILE_NAME_FILEPHOTEDATE
                strImageFileName = strFileJPG & "_" & Format(datDate, "yyyyMMdd_HHmm")
            Case FILE_NAME_PHOTEDATEFILE
                strImageFileName = Format(datDate, "yyyyMMdd_HHmm") & "_" & strFileJPG
            Case FILE_NAME_BUNRUIPHOTEDATEFILE
                strImageFileName = strBunrui & "_" & Format(datDate, "yyyyMMdd_HHmm") & "_" & strFileJPG
            Case Else
        End Select

        Return strImageFileName
    End Function

    Private Function WritePutJPGList(ByVal bolUpDate As Boolean) As eRetCode
        Dim strName As String
        Dim intLoop As Integer = 0
        Dim strBuf() As String = Nothing
        Dim strDelSQL As String = ""
        Dim objCom As New OleDb.OleDbCommand
        Dim bolConDBOpen As Boolean = False

        Dim strError As String = ""

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Return eRetCode.failed
            End If
            bolConDBOpen = True
        End If

        Try
            objCom.Connection = pOLEDB

            strName = TxtName.Text.ToString

            ' With bolUpDate, rows under this list name are deleted first, so the save replaces
            ' the stored list instead of adding duplicates. OleDb matches "?" by position, so the
            ' parameter name only labels the value.
            If bolUpDate Then
                strDelSQL = " Delete"
                strDelSQL = strDelSQL & " From S_PHOTEFRAME"
                strDelSQL = strDelSQL & " Where 出力名 = ? "

                objCom.CommandText = strDelSQL
                objCom.Parameters.AddWithValue("出力名", strName)
                objCom.ExecuteNonQuery()
            End If


            ' Each three-field entry is stored as name, key, path and date, in that argument
            ' order; other entries are skipped.
            For intLoop = 0 To LstFile.Items.Count - 1
                strBuf = Split(LstFile.Items(intLoop), vbTab)

                If strBuf.Length = 3 Then
                    pOLEDBAddSPHOTEFRAME(strName, strBuf(1).Trim, strBuf(2).Trim, strBuf(0).Trim)
                End If
            Next

        Catch objError As Exception
            ' An error is shown to the user; rows written before it stay in the table.
            strError = "WritePutJPGListでエラーがありました."
            strError = strError & vbCrLf & " " & objError.Message
            strError = strError & vbCrLf & "のエラーがありました."
            MessageBox.Show(Me, strError, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        If bolConDBOpen Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

END_PROC:
        Return eRetCode.failed
    End Function


    Public Sub pLstFileNextPrev(ByVal bolNext As Boolean)
        Dim intIdx As Integer
        intIdx = LstFile.SelectedIndex

        ' Moves the selection one step and does nothing at the first or last entry. Clearing with
        ' -1 first matters because in a multi-select list SetSelected alone would add to the
        ' selection.
        If Not bolNext Then
            '手前へ
            If LstFile.Items.Count = 0 Then Exit Sub

            Try
                ' With no selection intIdx is -1, so SetSelected(-2) throws; the exception is
                ' swallowed and Prev does nothing.
                If intIdx = 0 Then
                Else
                    LstFile.SelectedIndex = -1
                    LstFile.SetSelected(intIdx - 1, True)
                End If
            Catch objError As Exception
            End Try

        Else
            '次へ
            If LstFile.Items.Count = 0 Then Exit Sub

            Try
                ' With no selection, -1 + 1 is 0, which differs from Count, so Next selects the
                ' first entry.
                If LstFile.SelectedIndex + 1 = LstFile.Items.Count Then
                Else
                    LstFile.SelectedIndex = -1
                    LstFile.SetSelected(intIdx + 1, True)
                End If
            Catch objError As Exception
            End Try

        End If
    End Sub

End Class
