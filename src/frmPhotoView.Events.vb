' Partial form class holding the photo viewer's event handlers, which turn user actions into
' database updates for the photo identified by lblKey and then redraw the adjusted image, and into
' the viewer window when ChkViewer is checked. Several Boolean flags act as guards: mbolLoadEvents
' silences handlers during Load, mbolGetJPGData silences the rotation and color handlers, and
' mbolEvents keeps save, dust-box and slideshow actions from overlapping. Navigation and slideshow
' work is handed to frmClass or frmPutJPG. One shared panel, PanList, hosts the album,
' classification and store lists and shows one of them at a time.
Partial Public Class frmPhotoView
    Inherits Form

    Private Sub frmPhotoView_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' FormClosing can be raised more than once, so mfrmClosing makes sure the settings are
        ' saved only on the first call; the flag is set only after the save.
        If mfrmClosing Then Exit Sub

        GetSaveFormSetting(eGetSave.eSave)

        mfrmClosing = True
    End Sub

    Private Sub frmPhotoView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Handlers that test mbolLoadEvents return at once while it is True, so control changes
        ' made during setup do not write to the database or redraw.
        mbolLoadEvents = True
        Me.Height = 335

        objGrid.Visible = False
        txtGoogleURL.Visible = False
        txtAddressNameDB.Visible = False
        lblFileJPG.Visible = False
        lblKey.Visible = False

        Call FormIni2ComboBox()
        Call GridIni()
        Call GetMTitle()
        Call GetSaveFormSetting(eGetSave.eGet)

        ' The panel size is captured only after the saved settings are applied.
        mImageHeight = panBase.Height
        mImageWidth = panBase.Width

        objPic.Left = 0
        objPic.Top = 0
        objPicChange.Top = 0
        objPicChange.Left = 0

        CmdDustBox.Text = pMSG_DUSTBOX_IN
        PanDetail.Enabled = ChkEditDetail.Checked

        PanList.Visible = False
        PanList.Left = PanDetail.Left
        PanList.Top = 0
        PanList.Height = PanDetail.Top + PanDetail.Height
        PanList.Width = PanDetail.Width
        ' Each list sits below lblTile with a gap equal to lblTile.Left, and its height is cut by
        ' Top plus Left so the bottom margin matches the side margin; the three lists share one
        ' formula and so share one rectangle.
        lstAlbum.Top = lblTile.Top + lblTile.Height + lblTile.Left
        lstAlbum.Left = lblTile.Left
        lstAlbum.Width = PanList.Width - (lblTile.Left * 2)
        lstAlbum.Height = PanList.Height - lstAlbum.Top - lstAlbum.Left

        LstBunrui.Top = lblTile.Top + lblTile.Height + lblTile.Left
        LstBunrui.Left = lblTile.Left
        LstBunrui.Width = PanList.Width - (lblTile.Left * 2)
        LstBunrui.Height = PanList.Height - lstAlbum.Top - lstAlbum.Left

        LstTenpo.Top = lblTile.Top + lblTile.Height + lblTile.Left
        LstTenpo.Left = lblTile.Left
        LstTenpo.Width = PanList.Width - (lblTile.Left * 2)
        LstTenpo.Height = PanList.Height - lstAlbum.Top - lstAlbum.Left

        ClearPhotoInfo()
        lblFileJPG.Text = ""
        mbolLoadEvents = False

        ' KeyPreview lets the form see Enter before the focused control does, which KeyDown relies
        ' on.
        Me.KeyPreview = True
    End Sub

    Private Sub frmPhotoView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter acts like Tab, and Shift+Enter moves backward. Only Shift on its own reverses the
        ' direction, because Modifiers must equal Keys.Shift exactly. Handled stops the key from
        ' reaching the control.
        If e.KeyCode = Windows.Forms.Keys.Enter Then
            Dim bolForward As Boolean = True
            If e.Modifiers = Keys.Shift Then bolForward = False
            Me.SelectNextControl(Me.ActiveControl, bolForward, True, True, True)
            e.Handled = True
        End If
    End Sub

    Private Sub objBrightness_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles objBrightness.ValueChanged
        If mbolLoadEvents Then Exit Sub
        ' Reentry guard, so a value change raised while this handler runs is ignored.
        If pbolobjBrightnessValueChanged Then Exit Sub
        pbolobjBrightnessValueChanged = True
        If pIn2String(lblFileJPG.Text, False, "") <> "" Then
            Dim intBrightness As Integer = pBrightness10(objBrightness.Value)
            ' The database is written only when the converted value differs from the last one
            ' stored. mintPrevBrithness is updated even when the update fails, so the same value
            ' is not retried until it changes.
            If mintPrevBrithness <> intBrightness Then
                pRetVal = pOLEDBUpdateTJPGINFO2Brightness(lblKey.Text, intBrightness)
                If pRetVal <> eRetCode.failed Then
                    pDrawPhotoViewChnage(objPicChange, False)
                    If ChkViewer.Checked Then pDrawPhotoViewChnage(frmViewer.objPic, True)
                End If

                mintPrevBrithness = intBrightness
            End If
        End If
        pbolobjBrightnessValueChanged = False
    End Sub

    Private Sub CmdZero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdZero.Click
        ' Assigning 0 raises ValueChanged, which does the save and redraw; if the value is already
        ' 0, nothing happens.
        objBrightness.Value = 0
    End Sub

    Private Sub CmbZoom_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbZoom.SelectedValueChanged
        If mbolLoadEvents Then Exit Sub
        If mbolSetComboBox Then Exit Sub
        ' Reuses the viewer toggle handler to show or hide the viewer to match ChkViewer before
        ' the zoom text is copied across.
        Call ChkViewer_CheckedChanged(sender, e)
        frmViewer.CmbZoom.Text = CmbZoom.Text
    End Sub

    Private Sub CmbRotation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbRotation.SelectedIndexChanged
        If mbolLoadEvents Then Exit Sub
        ' Skipped while mbolGetJPGData is set, so filling the combo does not count as a user edit.
        ' The same check applies to CmbColor.
        If mbolGetJPGData Then Exit Sub

        Dim intRotation As Integer = pGetRotation()
        pRetVal = pOLEDBUpdateTJPGINFORotation(pIn2String(lblKey.Text, False, ""), intRotation)
        If pRetVal <> eRetCode.failed Then
            pDrawPhotoViewChnage(objPicChange, False)
            If ChkViewer.Checked Then pDrawPhotoViewChnage(frmViewer.objPic, True)
        End If
    End Sub

    Private Sub CmbColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbColor.SelectedIndexChanged
        If mbolLoadEvents Then Exit Sub
        If mbolGetJPGData Then Exit Sub
        pRetVal = pOLEDBUpdateTJPGINFOColor(pIn2String(lblKey.Text, False, ""), CmbColor.Text)
        If pRetVal <> eRetCode.failed Then
            pDrawPhotoViewChnage(objPicChange, False)
            If ChkViewer.Checked Then pDrawPhotoViewChnage(frmViewer.objPic, True)
        End If
    End Sub

    Private Sub ChkEditDetail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkEditDetail.CheckedChanged
        If mbolLoadEvents Then Exit Sub
        PanDetail.Enabled = ChkEditDetail.Checked
        ' Unchecking ChkPhotoDetail raises its handler, which hides objGrid.
        ChkPhotoDetail.Checked = False
        If PanDetail.Enabled Then
            CmbOsusume.Focus()
        Else
            TxtAlbum.Focus()
        End If
        pCheckBackColor(ChkEditDetail, Me)
    End Sub

    Private Sub ChkDustBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkDustBox.CheckedChanged
        If mbolLoadEvents Then Exit Sub
        ' Clears frmClass's node text and re-runs its tree node selection.
        frmClass.TxtNode.Text = ""
        frmClass.pTreeNodeSelect()
        frmClass.objTree.Focus()
    End Sub

    Private Sub ChkPhotoDetail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkPhotoDetail.CheckedChanged
        If mbolLoadEvents Then Exit Sub
        objGrid.Visible = ChkPhotoDetail.Checked
        pCheckBackColor(ChkPhotoDetail, Me)
    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' mbolEvents is shared with CmdDustBox and CmdSlide, so only one of these actions runs at
        ' a time.
        If mbolEvents Then Exit Sub
        mbolEvents = True
        Dim lstFile As ListBox = frmClass.LstFile
        Dim intListIndex As Integer = 0, bolError As Boolean = False

        If ChkEditDetail.Checked Then
            ' When detail editing is on, a failed ChkFormDetail stops the save for every selected
            ' file.
            pRetVal = CType(ChkFormDetail(), eRetCode)
            If pRetVal = eRetCode.failed Then bolError = True
        End If

        ' With no selected file, nothing is saved.
        If Not bolError AndAlso lstFile.SelectedIndices.Count <> 0 Then
            If lstFile.SelectedIndices.Count = 1 Then
                Call UpdateData(lblKey.Text, True)
            Else
                ' The confirmation warns that every field except the comment gets the same value.
                ' Any answer other than No goes ahead.
                If MsgBox("複数選択されています." & vbCrLf & "コメント以外は全て同じ値になります.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "確認") <> MsgBoxResult.No Then
                    For intCount As Integer = 0 To lstFile.SelectedIndices.Count - 1
                        ' The listbox index is used directly as the index into plstFileList, so
                        ' the two lists must stay in the same order. For example, selected rows 2
                        ' and 5 update plstFileList(2).strKey and plstFileList(5).strKey.
                        intListIndex = lstFile.SelectedIndices(intCount)

                        Call UpdateData(plstFileList(intListIndex).strKey, False)
                    Next

                    pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "保存中...", 3)
                End If
            End If
        End If
        mbolEvents = False
    End Sub

    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click
        ' Next and Prev use their own guard, separate from mbolEvents, so browsing is not blocked
        ' by it.
        If mbolEventsNextPrev Then Exit Sub
        mbolEventsNextPrev = True
        ' Navigation goes to frmPutJPG when pbolLoadFormPutJPG is set, and to frmClass otherwise.
        If pbolLoadFormPutJPG Then
            frmPutJPG.pLstFileNextPrev(True)
        Else
            frmClass.pLstFileNextPrev(True)
        End If

        mbolEventsNextPrev = False
    End Sub

    Private Sub CmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrev.Click
        If mbolEventsNextPrev Then Exit Sub
        mbolEventsNextPrev = True
        If pbolLoadFormPutJPG Then
            frmPutJPG.pLstFileNextPrev(False)
        Else
            frmClass.pLstFileNextPrev(False)
        End If

        mbolEventsNextPrev = False
    End Sub

    Public Sub CmdDustBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDustBox.Click
        If mbolEvents Then Exit Sub
        mbolEvents = True
        Call DustBoxToPhoto()
        mbolEvents = False
    End Sub

    Private Sub ChkViewer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkViewer.CheckedChanged
        If mbolLoadEvents Then Exit Sub
        If ChkViewer.Checked = False Then
            frmViewer.Visible = False
        Else
            ' The viewer is set up through pShowForm before it is shown and activated, and
            ' pDrawViewer then draws the current photo in it.
            pShowForm(eShowForm.eViewer, eEditPhotoMode.eDustBox)
            frmViewer.Visible = True
            frmViewer.Activate()
            pDrawViewer()
        End If
        pCheckBackColor(ChkViewer, Me)
    End Sub

    Private Sub CmdSlide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSlide.Click
        ' The same button starts the slideshow and stops it. The running show holds mbolEvents,
        ' so the stop is taken before that guard.
        If frmClass.pSlideShowRun Then
            frmClass.pSlideShowRun = False
        ElseIf Not mbolEvents Then
            mbolEvents = True
            frmClass.pSlideShow()
            mbolEvents = False
        End If
    End Sub

    Private Sub ChkOutPut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkOutPut.CheckedChanged
        ' These two checkboxes only recolor their background and have no load guard.
        pCheckBackColor(ChkOutPut, Me)
    End Sub

    Private Sub ChkGood_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkGood.CheckedChanged
        pCheckBackColor(ChkGood, Me)
    End Sub

    Private Sub CmdURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdURL.Click
        ' A blank URL is ignored.
        If pIn2String(TxtURL.Text, False, "") = "" Then Exit Sub
        pExecuteFile(pIn2String(TxtURL.Text, False, ""))
    End Sub

    Private Sub lblAlbum_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblAlbum.DoubleClick
        ' PanList is toggled rather than switched, so double-clicking a second label while the
        ' panel is open hides it instead of showing the other list.
        PanList.Visible = Not PanList.Visible
        If PanList.Visible Then
            lblTile.Text = "アルバム一覧"
            lstAlbum.Visible = True
            LstBunrui.Visible = False
            LstTenpo.Visible = False
            ' The list is filled from the database only while it is empty, so later openings reuse
            ' the loaded items.
            If lstAlbum.Items.Count = 0 Then Call pOLEDBGetAlbum2ListBox(lstAlbum)
            lstAlbum.Focus()
        End If
    End Sub

    Private Sub lblBunrui_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblBunrui.DoubleClick
        PanList.Visible = Not PanList.Visible
        If PanList.Visible Then
            lblTile.Text = "分類一覧"
            lstAlbum.Visible = False
            LstBunrui.Visible = True
            LstTenpo.Visible = False
            If LstBunrui.Items.Count = 0 Then Call pOLEDBGetBunrui2ListBox(LstBunrui)
            LstBunrui.Focus()
        End If
    End Sub

    Private Sub lblTenpo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblTenpo.DoubleClick
        PanList.Visible = Not PanList.Visible
        If PanList.Visible Then
            lblTile.Text = "店舗・地域一覧"
            lstAlbum.Visible = False
            LstBunrui.Visible = False
            LstTenpo.Visible = True
            If LstTenpo.Items.Count = 0 Then Call pOLEDBGetTenpo2ListBox(LstTenpo, True, False)
            LstTenpo.Focus()
        End If
    End Sub

    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        ' Focus moves to TxtAlbum before the panel is hidden, so focus does not stay on a hidden
        ' list.
        TxtAlbum.Focus()
        PanList.Visible = False
    End Sub
End Class
