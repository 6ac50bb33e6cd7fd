' Builds a photo-browsing window over an OleDb photo database: a tree groups photos by year-month,
' prefecture, album, category or facility/store, and choosing a child node fills LstFile with the
' matching photos, drawn either as text lines or as in-memory thumbnails. Control runs from
' objTree_AfterSelect to pTreeNodeSelect, which copies the node path into hidden text boxes, then
' to pLoadList and GetFileList, which picks one Get…2FileList builder from lblClassName.Text. Each
' builder queries T_JPGINFO, stores rows in plstFileList through SetLineInfo, and
' PutMemoryToFileList then adds list items in the same order, so a list index is also a record
' index. The tree builders behind SetClass2ClassList write node texts (a root ending in a tab, a
' child carrying a count in parentheses) that the list builders parse back out of TxtClick.
' Boolean flags block handlers from re-entering while code changes controls, and the form's state
' is read from and written to a per-form .ini file at load and close.
Option Explicit On
Option Strict On
'================================================================================
'  frmClass.vb
'  風景のある場所を,住所別にリストアップする.
'  写真ファイルのビットマップイメージはメモリーに持つ.
'================================================================================

Imports talviLor.bastalviLor
Imports talviLor.basprineRia
Imports talviLor.basJPGInfo
Imports talviLor.basComm
Imports talviLor.basCommForm

Public Class frmClass

#Region "private consts"
    '================================================================================
    ' Consts
    '================================================================================
    Private Const mKEY_KUGI As String = ":"
    Private Const mSpacing As Integer = 3
    Private Const MSG_TITLE_日付 As String = "同一日付の写真"

#End Region

#Region "private members"
    '================================================================================
    ' Private Members
    '================================================================================
    Private mfrmClosing As Boolean = False
    ''' <summary>
    ''' Snapshot of ChkCharacter.Checked that GetFileList takes before a fill. SetLstFile2FileInfo
    ''' reads this copy rather than the check box, so every item added in one fill uses the same
    ''' text-or-image mode, even if the box changes while PutMemoryToFileList is pumping messages.
    ''' </summary>
    Private mbolChkCharacter As Boolean = False             ' 文字のみ表示するフラグ
    ''' <summary>
    ''' Row height GetFileList gives LstFile in text mode. With OwnerDrawFixed every row shares one
    ''' height, so the height must be set before any items are added.
    ''' </summary>
    Private mDefaultItemHeight As Integer = 13              ' コントロールのデフォルトの高さ
    ''' <summary>
    ''' Row height for image mode. SetBmp reads LstFile.ItemHeight after GetFileList has set it, so
    ''' each thumbnail is scaled to fit a 40-pixel row.
    ''' </summary>
    Private mImageItemHeight As Integer = 40                ' コントロールの高さ
    ''' <summary>
    ''' Prefix placed before the file name only by GetJPGDate2FileList; the other builders put the
    ''' file name directly after the tab.
    ''' </summary>
    Private mFILE_LINE_SPACE As String = Space(2)           ' 先頭の空白フォーマット
    ''' <summary>
    ''' Sentinel passed as datDate to mean "use the range encoded in the selected tree node". Any
    ''' other date makes the list builders show that single calendar day instead.
    ''' </summary>
    Private mDateNothing As DateTime = DateTime.MinValue
    ''' <summary>
    ''' Set True once the user has confirmed the switch to image mode, so pLoadList does not ask
    ''' again about a large list during that reload. It is reset to False each time image mode is
    ''' requested.
    ''' </summary>
    Private mShowMessage As Boolean = False
    ''' <summary>
    ''' Re-entry guard for CmdNext_Click and CmdPrev_Click only. A second click that arrives while
    ''' pLstFileNextPrev is still running is dropped.
    ''' </summary>
    Private mbolEventsNextPrev As Boolean = False           ' 前へ次へイベント終始フラグ
    ''' <summary>
    ''' Guard for objTree_AfterSelect. A nested AfterSelect raised while a node is being handled
    ''' returns at once.
    ''' </summary>
    Private mbolEventsTreeNode As Boolean = False           ' TreeNodeイベント終始フラグ
    ''' <summary>
    ''' Shared guard for the list handlers. While it is True, LstFile_SelectedIndexChanged,
    ''' ChkCharacter_CheckedChanged, CmbDateWhere_SelectedIndexChanged, the select-all menus and
    ''' CmdRefreshFileList_Click do nothing. GetFileList raises it around a whole fill, so selection
    ''' changes made during the fill do not redraw the viewer.
    ''' </summary>
    Private mbolEvents As Boolean = False                   ' イベント終始フラグ
    ''' <summary>
    ''' True only during frmClass_Load. It stops ChkCharacter_CheckedChanged and
    ''' CmbDateWhere_SelectedIndexChanged from reloading when SetComboBox and GetSaveFormSetting
    ''' assign saved values to those controls.
    ''' </summary>
    Private mbolLoadEvents As Boolean = False               ' Load時のイベント終始フラグ
    ' 日付Where区分
    Private Const mMSG_全て = "全て"
    ''' <summary>
    ''' Date-filter labels that SetComboBox puts in CmbDateWhere. GetDateWhereToDate turns the
    ''' selected label into a creation-date cutoff; 全て yields DateTime.MinValue, which sets no
    ''' practical cutoff.
    ''' </summary>
    Private Const mMSG_今日 = "今日"
    Private Const mMSG_昨日 = "昨日"
    Private Const mMSG_03日 = "03日前"
    Private Const mMSG_07日 = "07日前"
    Private Const mMSG_14日 = "14日前"
    Private Const mMSG_30日 = "30日前"
    ''' <summary>
    ''' Scratch record that SetLineInfo fills field by field and then appends to plstFileList. It
    ''' holds nothing meaningful between calls.
    ''' </summary>
    Private minfLineTemp As pinfLine      ' Line 情報(一時)

#End Region
    ''' <summary>
    ''' 子フォーム:スライドショー実行フラグ
    ''' </summary>
    ''' <remarks>True:実行中 False:停止状態</remarks>
    Public pSlideShowRun As Boolean

#Region "FormEvents"
    ''' <summary>
    ''' frmClass:FormClosing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub frmClass_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' 終了していない場合
        If mfrmClosing = False Then
            ' Writes the current grouping, node, display mode and date filter to the .ini file.
            ' mfrmClosing makes sure this happens only once, even if FormClosing is raised again.
            GetSaveFormSetting(eGetSave.eSave)
            mfrmClosing = True
        End If
    End Sub

    ''' <summary>
    ''' frmClass:FormLoad
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmClass_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Raised first so that the control assignments below, which fire CheckedChanged and
        ' SelectedIndexChanged, are ignored. Without it they would rebuild the tree and list
        ' before the saved state is fully restored.
        mbolLoadEvents = True           ' Eventsフラグ ON

        ' The combo items must exist before GetSaveFormSetting restores DATEWHERE, so that the
        ' restored text can match one of the filter labels.
        SetComboBox()               ' コンボボックスを設定する
        ' 画面表示状態の読込
        GetSaveFormSetting(eGetSave.eGet)
        ' gridに表示しないPictureBoxコントロールは幅・高さを0にする
        ' but,フォームから操作出来ないので10pxに
        objPic.Width = LstFile.ItemHeight
        ' objPic is only a drawing surface for SetBmp. It starts square at the current row height,
        ' and SetBmp resizes it for each photo.
        objPic.Height = LstFile.ItemHeight

        ' 再描画を停止
        pControlRedrawOff(objPic)

        ' These helper controls hold state that other methods read, such as the clicked node path
        ' and its parent and child texts. The user never edits them directly.
        objPic.Visible = False
        TxtClick.Visible = False
        TxtNodeTop.Visible = False
        TxtNodeSelect.Visible = False
        CmdAdd.Visible = False

        ' Lowered only after every restore step, so later user changes to the check box or combo
        ' box are handled normally. Load itself builds neither the tree nor the list.
        mbolLoadEvents = False          ' Eventsフラグ OFF

    End Sub

    ''' <summary>
    ''' frmClass:CmdClassChange_Click
    ''' 表示Classの名を変える
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CmdClassChange_Click(sender As Object, e As System.EventArgs) Handles CmdClassChange.Click
        ' Steps lblClassName through the five groupings in a fixed cycle: year-month, prefecture,
        ' album, category, facility/store, then back to the start. Any other label text restarts
        ' the cycle at 年月一覧.
        Select Case lblClassName.Text
            Case "年月一覧"
                lblClassName.Text = "都道府県一覧"
            Case "都道府県一覧"
                lblClassName.Text = "アルバム一覧"
            Case "アルバム一覧"
                lblClassName.Text = "分類一覧"
            Case "分類一覧"
                lblClassName.Text = "施設店舗一覧"
            Case "施設店舗一覧"
                lblClassName.Text = "年月一覧"
            Case Else
                lblClassName.Text = "年月一覧"
        End Select
        ' The node path in these boxes belongs to the old grouping. Clearing them means pLoadList,
        ' which exits when TxtClick is empty, cannot build a file list from a node of the wrong
        ' kind.
        TxtNode.Text = ""
        TxtClick.Text = ""
        TxtNodeSelect.Text = ""
        TxtNodeTop.Text = ""
        LstFile.Items.Clear()
        ' SetClass2ClassList dispatches on lblClassName.Text, so the label must be updated before
        ' this call.
        SetClass2ClassList(lblClassName.Text)
        ' Scrolls to the first root node of the new tree. The count check avoids an index error
        ' when the queries returned no rows.
        If objTree.Nodes.Count > 0 Then objTree.Nodes(0).EnsureVisible()
        objTree.Focus()
    End Sub

    ''' <summary>
    ''' frmClass:Refresh
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Treeの再読み込み</remarks>
    Public Sub CmdRefresh_Click(ByVal sender As Object, e As System.EventArgs) Handles CmdRefresh.Click
        ' Rebuilds only the tree for the current grouping and date filter. SetClass2ClassList also
        ' clears LstFile, so the photo list stays empty until a node is chosen again.
        SetClass2ClassList(lblClassName.Text)
    End Sub

    ''' <summary>
    ''' frmClass:LstFile_SelectedIndexChanged
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>選択されたファイル名をステータスバーへ表示する</remarks>
    Private Sub LstFile_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles LstFile.SelectedIndexChanged
        ' Eventsが動作中(Eventsが動作中)でない場合
        If mbolEvents = False Then
            ' Holding mbolEvents while the viewer is updated stops selection changes caused by
            ' focus moves or by the viewer from re-entering this handler.
            mbolEvents = True

            ' 選択中なし(リストに１つもない場合)
            If LstFile.Items.Count = 0 Then
                ' An empty list clears the status text and sends nothing to the viewer.
                frmPhotoMDI.objToolbarlblMessage.Text = ""
            Else
                Try
                    ' LstFile and plstFileList are filled in the same order, so the selected row
                    ' index is also the index of that photo's record.
                    frmPhotoMDI.objToolbarlblMessage.Text = plstFileList(LstFile.SelectedIndex).strFileFull
                    ' 写真表示用フォームにも選択した写真を表示する
                    frmPhotoView.lblFileJPG.Text = plstFileList(LstFile.SelectedIndex).strFileFull
                    ' ごみ箱状態にするボタンで表示するメッセージを設定する
                    ' ごみ箱入りでない場合
                    If plstFileList(LstFile.SelectedIndex).bolDustBox = False Then
                        ' The button text and colour follow the record's dust-box flag: the
                        ' viewer's normal colour offers moving the photo in, and silver offers
                        ' taking it out.
                        frmPhotoView.CmdDustBox.Text = pMSG_DUSTBOX_IN
                        frmPhotoView.CmdDustBox.BackColor = frmPhotoView.BackColor
                    Else
                        frmPhotoView.CmdDustBox.Text = pMSG_DUSTBOX_OUT
                        frmPhotoView.CmdDustBox.BackColor = Color.Silver
                    End If
                    ' This form's own dust-box button copies the viewer button's colour, so both
                    ' buttons show the same state.
                    cmdDustBox.BackColor = frmPhotoView.CmdDustBox.BackColor

                    ' Redraws the viewer for the file whose path was just placed in lblFileJPG.
                    frmPhotoView.pDrawPhotoView(True, True)

                    ' Puts focus back on the list after the viewer update, so keyboard stepping
                    ' stays on LstFile.
                    LstFile.Focus()
                Catch exException As Exception

                End Try

            End If
            ' Exceptions in the block above are swallowed, and the guard is lowered here in every
            ' case, so a failed lookup does not leave this handler blocked.
            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' frmClass:ChkCharacter_CheckedChanged
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>チェックボックスの状態が変化した場合,描画状態を変える</remarks>
    Private Sub ChkCharacter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkCharacter.CheckedChanged
        ' Eventsが動作中(Eventsが動作中でない) and
        ' Loadが動作中(Loadが動作中でない)場合
        If mbolEvents = False And mbolLoadEvents = False Then
            ' Both guards must be down. During Load the check box is set from the .ini file, and
            ' that change must not trigger a reload.
            mbolEvents = True

            ' リスト一覧を変更する場合
            If ChkCharacter.Checked = False Then
                ' A switch to image mode starts with the confirmation treated as not yet given.
                mShowMessage = False
                ' NEXT表示がない場合
                If frmPhotoMDI.ChkNextMessage.Checked = False Then
                    ' MessageをFormの前面へ表示する
                    pSetWindowPos2TopMost(CLng(frmMsgBoxClass.Handle))
                    ' Modal confirmation. Its answer is read back from pMsgBoxResult after the
                    ' dialog closes, and the form is disposed, so the next use gets a new default
                    ' instance.
                    frmMsgBoxClass.ShowDialog()
                    frmMsgBoxClass.Dispose()
                    ' キャンセルの場合
                    If pMsgBoxResult = MsgBoxResult.No Then
                        ' Declining restores text mode. This raises CheckedChanged again, but
                        ' mbolEvents is still True, so the nested call does nothing; the guard is
                        ' then lowered explicitly before leaving.
                        ChkCharacter.Checked = True
                        mbolEvents = False
                        Exit Sub
                    End If
                    ' Records that the user has already agreed, which suppresses the large-list
                    ' prompt in pLoadList for this reload.
                    mShowMessage = True
                End If
            End If
            ' メインフォームのレイアウトを設定する
            frmPhotoMDI.pFormArrange()

            ' 一覧を再表示する
            pLoadList(True)

            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' frmClass:LstFile_DrawItem
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>ListBoxコントロールのオーナー描画処理</remarks>
    Private Sub LstFile_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles LstFile.DrawItem
        ' An index of -1 means there is no item to draw, for example in an empty list.
        If e.Index = -1 Then
            Exit Sub
        End If

        ' In image mode each item is an Image, centred in its row. For a 200×40 row and a 53×40
        ' thumbnail, drawing starts (200-53)\2 = 73 pixels from the left and 0 from the top. In
        ' text mode each item is the line string built by the list builders.
        Try
            ' Each row paints its own background first, which shows the selection highlight under
            ' the image or text.
            e.DrawBackground()

            ' 画像表示の場合
            If ChkCharacter.Checked = False Then
                'オーナー描画された画像を取得する
                Dim img As Image = CType(Me.LstFile.Items(e.Index), Image)
                'オーナー描画
                e.Graphics.DrawImage(img, e.Bounds.X + (e.Bounds.Width - img.Width) \ 2, _
                                 e.Bounds.Y + (e.Bounds.Height - img.Height) \ 2)
            Else
                ' Colour rule for text rows: dust-box records are maroon, records without a
                ' latitude (bolSetIdoKeido False) are red, and all others use the list's fore
                ' colour. When a record meets both conditions, the dust-box test wins.
                Dim ForeBrush As Brush         ' 前景色
                If plstFileList(e.Index).bolDustBox = True Then
                    ForeBrush = Brushes.Maroon
                ElseIf plstFileList(e.Index).bolSetIdoKeido = False Then
                    ForeBrush = Brushes.Red
                Else
                    ' This is the only brush created in this method, so it is the only one that
                    ' needs releasing after drawing.
                    ForeBrush = New SolidBrush(Me.LstFile.ForeColor)
                End If
                ' The text is laid out inside the row's bounds, as a RectangleF built from
                ' e.Bounds.
                e.Graphics.DrawString(CType(Me.LstFile.Items(e.Index), System.String), _
                                    e.Font, ForeBrush, New RectangleF( _
                                    CType(e.Bounds.X, Single), CType(e.Bounds.Y, Single), _
                                    e.Bounds.Width, CType(e.Bounds.Height, Single)))
                ' The maroon and red brushes are shared objects from the Brushes class and are
                ' left undisposed; only the per-row SolidBrush is disposed.
                If ForeBrush IsNot Brushes.Maroon AndAlso ForeBrush IsNot Brushes.Red Then ForeBrush.Dispose()
            End If
            'フォーカスを示す四角を描画
            e.DrawFocusRectangle()
        Catch exException As Exception

        End Try

    End Sub

#End Region

#Region "TreeView Procedure"
    ''' <summary>
    ''' frmClass:TreeView:AfterSelect
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>TreeViewの選択された名称からコントロールへSet</remarks>
    Public Sub objTree_AfterSelect(ByVal sender As System.Object, e As System.Windows.Forms.TreeViewEventArgs) Handles objTree.AfterSelect
        ' TreeNodeが動作中(TreeNodeが動作中でない)場合
        If mbolEventsTreeNode = False Then
            mbolEventsTreeNode = True

            ' TreeNodeの子を選択していない場合
            If objTree.SelectedNode.Parent Is Nothing Then
                ' Clicking a top-level node (a year, prefecture, album, category or store group)
                ' clears the node path, so nothing is listed until a child node is chosen.
                TxtNode.Text = ""
                TxtClick.Text = ""
                TxtNodeSelect.Text = ""
                TxtNodeTop.Text = ""
            Else
                ' Only child nodes carry the year, month or name and the count that the list
                ' builders need.
                pTreeNodeSelect()
            End If

            mbolEventsTreeNode = False
        End If
    End Sub
#End Region

#Region "リスト全般に関する関数"
    ''' <summary>
    ''' frmClass:ViewWherePhotoDate_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>同一日付の写真</remarks>
    Public Sub objMenuWhereDate_Click(sender As Object, e As System.EventArgs) _
        Handles objMenuWhereDate.Click
        Dim strFileFull As String                   ' ファイル名(現在選択中のLstFile)
        Dim infJPG As pinfJPG = New pinfJPG         ' 選択中のファイル情報

        ' The viewer label holds the full path of the last photo selected in LstFile. An empty
        ' label means nothing has been selected yet.
        strFileFull = frmPhotoView.lblFileJPG.Text
        ' 選択されていない場合,処理しない
        If strFileFull.Length = 0 Then Exit Sub

        ' jpgのタグ情報を取得する
        If pJPGGetInfoALL(strFileFull, infJPG, False) = eRetCode.ok Then
            ' The photo's date is cut to midnight by formatting it as yyyy/MM/dd and parsing it
            ' back. GetFileList then lists that single day. For groupings other than 年月一覧, the
            ' selected node's name still restricts the query.
            GetFileList(CDate(Format(infJPG.datPhoto, "yyyy/MM/dd")), "")
        End If

    End Sub

    ''' <summary>
    ''' frmClass:objMenuWhereDateAll_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>同一日付の写真(全て)</remarks>
    Private Sub objMenuWhereDateAll_Click(sender As System.Object, e As System.EventArgs) _
        Handles objMenuWhereDateAll.Click
        Dim strFileFull As String                   ' ファイル名(現在選択中のLstFile)
        Dim infJPG As pinfJPG = New pinfJPG         ' 選択中のファイル情報

        strFileFull = frmPhotoView.lblFileJPG.Text
        ' 選択されていない場合,処理しない
        If strFileFull.Length = 0 Then Exit Sub

        ' jpgのタグ情報を取得する
        If pJPGGetInfoALL(strFileFull, infJPG, False) = eRetCode.ok Then
            ' Forcing 年月一覧 makes GetFileList use GetJPGDate2FileList, which ignores the node when
            ' a date is given. Every photo of that day is then listed, whatever album, category or
            ' place it belongs to.
            GetFileList(CDate(Format(infJPG.datPhoto, "yyyy/MM/dd")), "年月一覧")
        End If
    End Sub

    ''' <summary>
    ''' frmClass:objMenuSelectiAll_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>リストの内容をすべて選択する</remarks>
    Public Sub objMenuSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles objMenuSelectAll.Click
        Dim i As Integer            ' カウンタ

        ' Eventsが動作中(Eventsが動作中でない)場合
        If mbolEvents = False Then
            mbolEvents = True
            ' リスト登録件数が0件以外の場合
            If LstFile.Items.Count <> 0 Then
                ' BeginUpdate and EndUpdate stop the list repainting after each SetSelected.
                ' mbolEvents keeps SelectedIndexChanged from redrawing the viewer for every row.
                LstFile.BeginUpdate()
                For i = 0 To LstFile.Items.Count - 1
                    ' 選択済みにする
                    LstFile.SetSelected(i, True)
                Next
                LstFile.EndUpdate()
            End If
            mbolEvents = False
        End If

    End Sub

    ''' <summary>
    ''' frmClass:objMenuUnSelectAll_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>リストの選択をすべて解除する</remarks>
    Private Sub objMenuUnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles objMenuUnSelectAll.Click
        ' Eventsが動作中(Eventsが動作中でない)場合
        If mbolEvents = False Then
            mbolEvents = True
            ' Clears every selected row at once under the guard, so the viewer is not updated for
            ' the change.
            LstFile.ClearSelected()
            mbolEvents = False
        End If
    End Sub

    ''' <summary>
    ''' frmClass:CmdRefreshFileList_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>写真一覧の再読み込み</remarks>
    Private Sub CmdRefreshFileList_Click(sender As Object, e As System.EventArgs) Handles CmdRefreshFileList.Click
        ' Eventsが動作中(Eventsが動作中でない)場合
        If mbolEvents = False Then
            mbolEvents = True
            ' MinValue tells the builders to use the range encoded in TxtClick. GetFileList lowers
            ' mbolEvents itself before it returns.
            GetFileList(DateTime.MinValue, "")
            mbolEvents = False
        End If
    End Sub

#End Region

#Region "CmdNext CmdPrev"
    ''' <summary>
    ''' frmClass:Next_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>一覧リストの選択の次を選択する</remarks>
    Private Sub CmdNext_Click(sender As Object, e As System.EventArgs) Handles CmdNext.Click

        ' NEXTイベントが動作中(NEXTイベントが動作中でない)場合
        If mbolEventsNextPrev = False Then
            mbolEventsNextPrev = True

            ' True steps forward and False steps back. At either end of the list the selection is
            ' left unchanged.
            pLstFileNextPrev(True)

            mbolEventsNextPrev = False
        End If
    End Sub

    ''' <summary>
    ''' frmClass:Prev_Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>一覧リストの選択の前を選択する</remarks>
    Private Sub CmdPrev_Click(sender As Object, e As System.EventArgs) Handles CmdPrev.Click
        ' Prevイベントが動作中(Prevイベントが動作中でない)場合
        If mbolEventsNextPrev = False Then
            mbolEventsNextPrev = True

            pLstFileNextPrev(False)

            mbolEventsNextPrev = False
        End If
    End Sub

    ''' <summary>
    ''' ごみ箱状態にする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdDustBox_Click(sender As System.Object, e As System.EventArgs) Handles cmdDustBox.Click
        ' frmPhotoView.CmdDustBox_Click()で処理する
        frmPhotoView.CmdDustBox_Click(sender, e)
    End Sub


    ''' <summary>
    ''' リストボックスのフォーカス設定→
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LstFile_GotFocus(sender As Object, e As System.EventArgs) Handles LstFile.GotFocus
        ' jpg一括追加
        objMenuAddPutJPG.Enabled = pbolLoadFormPutJPG
    End Sub

#End Region

#Region "アルバム作成"
    ''' <summary>
    ''' jpg一括追加のメニュー処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub objMenuAddPutJPG_Click(sender As System.Object, e As System.EventArgs) Handles objMenuAddPutJPG.Click
        Dim lngIndex As Integer
        Dim i As Integer

        ' This is the same flag LstFile_GotFocus uses to enable the menu item. The check also
        ' covers calls through CmdAdd_Click, which do not go through the menu's enabled state.
        If Not pbolLoadFormPutJPG Then Exit Sub

        ' With no selected row there is nothing to copy.
        If LstFile.SelectedIndex = -1 Then Exit Sub
        lngIndex = 0
        frmPutJPG.LstFile.BeginUpdate()
        ' The target form's flag is raised while its list is filled in bulk and lowered
        ' afterwards. BeginUpdate and EndUpdate batch the repaint.
        frmPutJPG.pbolLstFileEvents = True
        ' Because LstFile and plstFileList share order, each selected index reads the matching
        ' record. Each copied line is the date as yy/MM/dd, a tab, the file key, a tab,
        ' basprineRia.pSPASE_100, and then the full path.
        For i = 0 To LstFile.SelectedIndices.Count - 1
            lngIndex = LstFile.SelectedIndices(i)
            With plstFileList(lngIndex)
                pAddListBoxItem(.datPhoto.ToString("yy/MM/dd") + vbTab +
                                plstFileList(lngIndex).strKey + vbTab + basprineRia.pSPASE_100 + plstFileList(lngIndex).strFileFull, frmPutJPG.LstFile, True, False, False, False, False, False, True)
            End With
        Next
        frmPutJPG.LstFile.EndUpdate()
        frmPutJPG.pbolLstFileEvents = False
        ' The count uses thousands separators; for example, 1234 becomes 1,234.
        frmPutJPG.lblNum.Text = frmPutJPG.LstFile.Items.Count.ToString("#,##0")
    End Sub

    Public Sub CmdAdd_Click(sender As Object, e As EventArgs) Handles CmdAdd.Click
        ' The hidden CmdAdd button goes through the menu handler, so it gets the same checks and
        ' behaviour.
        Call objMenuAddPutJPG_Click(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' These handlers pass a scale to GetIdoKeido1kmData, which searches a square of
    ''' ±0.010242×scale degrees around the viewer's position. These four set no date limit.
    ''' </summary>
    Public Sub objArea500m_Click(sender As Object, e As EventArgs) Handles objArea500m.Click
        ' 緯度・経度
        Call GetIdoKeido1kmData(0.5, False)
    End Sub

    Public Sub objArea1000m_Click(sender As Object, e As EventArgs) Handles objArea1000m.Click
        ' 緯度・経度
        Call GetIdoKeido1kmData(1, False)
    End Sub

    Public Sub objArea1500m_Click(sender As Object, e As EventArgs) Handles objArea1500m.Click
        ' 緯度・経度
        Call GetIdoKeido1kmData(1.5, False)
    End Sub

    Public Sub objArea2000m_Click(sender As Object, e As EventArgs) Handles objArea2000m.Click
        ' 緯度・経度
        Call GetIdoKeido1kmData(2, False)
    End Sub

    ''' <summary>
    ''' The Year variants pass True, which adds a one-year window starting from the date in the
    ''' viewer's grid.
    ''' </summary>
    Public Sub objArea500mYear_Click(sender As Object, e As EventArgs) Handles objArea500mYear.Click
        ' 緯度・経度
        Call GetIdoKeido1kmData(0.5, True)
    End Sub

    Public Sub objArea1000mYear_Click(sender As Object, e As EventArgs) Handles objArea1000mYear.Click
        ' 緯度・経度
        Call GetIdoKeido1kmData(1, True)
    End Sub

    Public Sub objArea1500mYear_Click(sender As Object, e As EventArgs) Handles objArea1500mYear.Click
        ' 緯度・経度
        Call GetIdoKeido1kmData(1.5, True)
    End Sub

    Public Sub objArea2000mYear_Click(sender As Object, e As EventArgs) Handles objArea2000mYear.Click
        ' 緯度・経度
        Call GetIdoKeido1kmData(2, True)
    End Sub

    Private Sub CmdNodePrev_Click(sender As Object, e As EventArgs) Handles CmdNodePrev.Click

    End Sub

    Private Sub CmdNodeNext_Click(sender As Object, e As EventArgs) Handles CmdNodeNext.Click

    End Sub

    ''' <summary>
    ''' Hands off to the main form's bulk-edit menu handler, with this button as sender.
    ''' </summary>
    Private Sub CmdEditAll_Click(sender As Object, e As EventArgs) Handles CmdEditAll.Click
        ' 一括編集フォーム表示
        Call frmPhotoMDI.objMenuToolsEditPhotoInfo_Click(sender, e)
    End Sub

    Private Sub CmbDateWhere_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbDateWhere.SelectedIndexChanged
        ' ↓Loadが動作中(Loadが動作中でない) and
        ' Eventsが動作中(Eventsが動作中でない)場合
        If mbolLoadEvents = False And mbolEvents = False Then
            ' Only the tree is rebuilt with the new creation-date cutoff. SetClass2ClassList also
            ' empties LstFile, so the file list stays empty until a node is picked.
            mbolEvents = True

            SetClass2ClassList(lblClassName.Text)

            mbolEvents = False
        End If

    End Sub

#Region "Common Procedure"
    ''' <summary>
    ''' frmClass:pTreeNodeSelect
    ''' TreeNodeを選択する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub pTreeNodeSelect()
        ' The selected node must have a parent. objTree_AfterSelect calls this method only for
        ' child nodes.
        Dim parent As New TreeNode()
        parent = objTree.SelectedNode.Parent
        ' TxtNode gets a trimmed "parent/child" path, such as "2023/05 (012)", used to detect a
        ' repeat click. TxtClick keeps the untrimmed text "2023<tab>/05 (012)", because the list
        ' builders split it on the tab that ends each root node's text.
        Dim strNode As String = parent.Text.Trim & "/" & objTree.SelectedNode.Text.Trim
        Dim strClick As String = parent.Text & "/" & objTree.SelectedNode.Text

        ' NODEと異なる場合
        If strNode <> TxtNode.Text Then
            ' 選択しているNodeをコントロールに設定する
            TxtNode.Text = strNode
            ' Shows the start of a long path in the text box.
            TxtNode.SelectionStart = 0
            TxtClick.Text = strClick
            TxtNodeSelect.Text = objTree.SelectedNode.Text.Trim
            TxtNodeTop.Text = parent.Text.Trim
            ' pLoadList(False) lists the node's photos without rebuilding the tree. A rebuild
            ' would clear the node that was just selected.
            pLoadList(False)
            ' Restores multi-selection, which pSlideShow turns off while it runs.
            LstFile.SelectionMode = SelectionMode.MultiExtended
            LstFile.Focus()
            ' The map history belongs to the previous list, so it is cleared whenever a different
            ' node is listed.
            frmMap.LstHistory.Items.Clear()
        End If
        ' リストの件数が0件より大きい場合
        If LstFile.Items.Count > 0 Then
            ' 先頭を選択する
            LstFile.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' frmClass:LoadList
    ''' New Version用関数
    ''' </summary>
    ''' <param name="bolLoadClassList">True:再設定する False:TreeNodeを再読み込みしない</param>
    ''' <remarks>一覧の件数が全体で100件を超える場合,messageを出す</remarks>
    Public Sub pLoadList(Optional bolLoadClassList As Boolean = True)
        Dim intWork As Integer = 0
        Dim intCount As Integer = 0
        ' Starts as Yes, so the list is loaded unless the user is actually asked and declines.
        Dim retResult As MsgBoxResult = MsgBoxResult.Yes
        ' Without a grouping name there is nothing to build.
        If lblClassName.Text.Length = 0 Then Exit Sub
        ' True rebuilds the tree first. TxtClick is not touched, so the same node path is listed
        ' again if it is still set.
        If bolLoadClassList = True Then
            SetClass2ClassList(lblClassName.Text)
        End If
        ' With an empty tree or no clicked node there is no range to list, so nothing is listed.
        If objTree.Nodes.Count = 0 Then Exit Sub
        If TxtClick.Text.Length = 0 Then Exit Sub
        frmMap.LstHistory.Items.Clear()

        ' A count is taken only when TxtClick splits on ":" into exactly two parts; otherwise
        ' intCount stays 0 and the large-list prompt cannot appear. For a second part "x (150)",
        ' InStr finds "(", Mid gives "(150)", and removing the parentheses leaves 150.
        Dim strList() As String = Split(TxtClick.Text, mKEY_KUGI)
        If strList.Length = 2 Then
            Dim strSPACE As String = strList(1)
            ' 空白以降の数字情報を取得する
            intWork = InStr(strSPACE, "(")
            intCount = CInt(pIn2Number(Mid$(strSPACE, intWork).Replace("(", "").Replace(")", "")))
        End If
        ' 表示件数が100件を超える場合
        '　一覧の件数が全体で100件を超える場合,messageを出す
        If mShowMessage = False And _
           intCount > 100 And _
           ChkCharacter.Checked = False Then
            ' The prompt is skipped when frmPhotoMDI.ChkNextMessage is checked, and retResult then
            ' stays Yes.
            If frmPhotoMDI.ChkNextMessage.Checked = False Then
                ' MessageをFormの前面へ表示する
                pSetWindowPos2TopMost(CLng(frmMsgBoxClass.Handle))
                frmMsgBoxClass.ShowDialog()
                ' frmMsgBoxClass画面再表示しない場合
                frmMsgBoxClass.Dispose()
                ' The dialog's answer comes from the shared pMsgBoxResult. Any answer other than
                ' Yes leaves the current list as it is.
                retResult = pMsgBoxResult
            End If
        End If
        If retResult = MsgBoxResult.Yes Then
            ' MinValue makes the builder use the clicked node's own range.
            GetFileList(DateTime.MinValue, "")
        End If

    End Sub

    ''' <summary>
    ''' frmClass:pSlideShow
    ''' スライドショー処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub pSlideShow()
        Dim i As Integer

        ' The button's text is saved here so it can be restored exactly when the show ends.
        Dim strSlideText As String = frmPhotoView.CmdSlide.Text
        ' 表示を再生に変更する
        frmPhotoView.CmdSlide.BackColor = frmPhotoMDI.CmdStop.BackColor
        frmPhotoView.CmdSlide.ForeColor = Color.White
        frmPhotoView.CmdSlide.Text = "中止"
        ' With no selection the show starts at the first item; otherwise it starts at the selected
        ' row. It then runs to the end of the list.
        If LstFile.SelectedIndex = -1 Then
            LstFile.SelectedIndex = 0
        End If
        ' Other code can clear this public flag to end the loop. It is checked after each wait.
        pSlideShowRun = True

        ' Single-selection mode makes each SelectedIndex assignment replace the previous
        ' selection. Each assignment also raises SelectedIndexChanged, which redraws the viewer.
        LstFile.SelectionMode = SelectionMode.One
        For i = LstFile.SelectedIndex To LstFile.Items.Count - 1
            LstFile.SelectedIndex = i
            ' The flag test comes after the one-second pSleepDoEvents wait, so a stop takes effect
            ' only when the current wait ends.
            pSleepDoEvents(1000)
            ' 停止(フラグがFalse)にされた場合
            If pSlideShowRun = False Then
                Exit For
            End If
        Next
        ' Multi-selection and the idle look of the button are restored whether the show ran to the
        ' end or was stopped.
        LstFile.SelectionMode = SelectionMode.MultiExtended

        pSlideShowRun = False
        ' 停止中の表示に戻す
        frmPhotoView.CmdSlide.BackColor = CmdClassChange.BackColor
        frmPhotoView.CmdSlide.ForeColor = CmdClassChange.ForeColor
        frmPhotoView.CmdSlide.Text = strSlideText

    End Sub

    ''' <summary>
    ''' frmClass:GetFileList
    ''' LstFileへコントロールの選択し日付から写真のあるファイル名を登録する
    ''' </summary>
    ''' <param name="datDate"></param>
    ''' <param name="strClassName"></param>
    ''' <remarks></remarks>
    Private Sub GetFileList(datDate As Date, Optional strClassName As String = "")
        Dim datDateWhere As Date

        ' The creation-date cutoff from CmbDateWhere applies to every builder. For 全て it is
        ' DateTime.MinValue.
        datDateWhere = GetDateWhereToDate(CmbDateWhere.Text)

        ' Raised for the whole fill, so selection events from clearing and refilling LstFile are
        ' ignored. It is lowered again after SelectedIndex is reset below.
        mbolEvents = True
        ' 処理中の場合停止しない
        frmPhotoMDI.objToolbarlblMessage.Text = ""
        ' Disabling this form blocks clicks here while PutMemoryToFileList pumps messages.
        ' frmPhotoMDI.CmdStop sits on another form and is not covered by this.
        Me.Enabled = False
        ' The viewer window is hidden during the fill. It is shown again afterwards only if it was
        ' visible at the start.
        Dim bolViewerVisible As Boolean = frmViewer.Visible
        If bolViewerVisible = True Then
            frmViewer.Visible = False
        End If

        ' Cleared before the fill so a stop left over from an earlier run does not cut this one
        ' short. PutMemoryToFileList reads it for each item.
        pStop = False           ' Messageで中止ボタン
        LstFile.BeginUpdate()
        ' 未設定の場合
        If strClassName.Length = 0 Then
            ' An empty strClassName means the grouping shown in lblClassName.
            ' objMenuWhereDateAll_Click passes 年月一覧 to override it.
            strClassName = lblClassName.Text
        End If
        ' 格納されている情報を削除する
        plstFileList = New List(Of pinfLine)

        ' plstFileList was just replaced with an empty list, so records from an earlier fill
        ' cannot be reached through the new rows. The mode snapshot is taken before the row height
        ' is chosen.
        mbolChkCharacter = ChkCharacter.Checked
        '--ListBoxコントロールのオーナー描画
        '--　その為,項目の高さ ば任意の値に設定できない
        If mbolChkCharacter = True Then
            ' Both modes use fixed owner drawing and an always-visible scroll bar. Only the row
            ' height differs: 13 for text and 40 for thumbnails.
            LstFile.ItemHeight = mDefaultItemHeight
            LstFile.ScrollAlwaysVisible = True
            LstFile.DrawMode = DrawMode.OwnerDrawFixed
        Else
            LstFile.ItemHeight = mImageItemHeight
            LstFile.ScrollAlwaysVisible = True
            LstFile.DrawMode = DrawMode.OwnerDrawFixed
        End If
        ' Each builder reads TxtClick for its node and uses datDate only when it is not MinValue.
        ' An unknown name runs no builder and leaves LstFile as it was.
        Select Case strClassName
            Case "年月一覧"
                GetJPGDate2FileList(datDate, datDateWhere)
            Case "都道府県一覧"
                GetPrefecture2FileList(datDate, datDateWhere)
            Case "アルバム一覧"
                GetAlbum2FileList(datDate, datDateWhere)
            Case "分類一覧"
                GetBunrui2FileList(datDate, datDateWhere)
            Case "施設店舗一覧"
                GetTenpo2FileList(datDate, datDateWhere)
        End Select
        LstFile.EndUpdate()

        ' Leaves no row selected after a fill. The viewer is not updated, because mbolEvents is
        ' still True at this point.
        LstFile.SelectedIndex = -1
        mbolEvents = False
        Me.Enabled = True

        If bolViewerVisible = True Then
            frmViewer.Visible = True
        End If

        ' Hides the stop button that the builders showed, including when a builder returned early.
        frmPhotoMDI.CmdStop.Visible = False

        ' Cleared again so a stop pressed during this fill does not affect the next one.
        pStop = False           ' Messageで中止ボタン

    End Sub

    ''' <summary>
    ''' frmClass:pGetFileList
    ''' LstFileへコントロールの選択し日付から写真のあるファイル名を登録する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub pGetFileList()
        ' Lists the currently clicked node, with no date override and the grouping taken from
        ' lblClassName.
        Call GetFileList(DateTime.MinValue, "")
    End Sub

    ''' <summary>
    ''' frmClass:GetNode
    ''' Classより選択されたClassのNODEをコントロールへ登録する
    ''' </summary>
    ''' <param name="strClassName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetClass2ClassList(strClassName As String) As eRetCode

        SetClass2ClassList = eRetCode.failed

        Dim datDateWhere As Date

        ' The same creation-date cutoff as GetFileList, so the tree counts and the lists use one
        ' filter.
        datDateWhere = GetDateWhereToDate(CmbDateWhere.Text)

        ' TreeNodeの初期化
        objTree.Nodes.Clear()
        frmPhotoMDI.objToolbarlblMessage.Text = ""
        ' The dispatch reads lblClassName.Text, not strClassName. Every caller shown passes
        ' lblClassName.Text, so the two agree.
        Select Case lblClassName.Text
            Case "年月一覧"
                GetListJPGInfoNode2Date(datDateWhere)
            Case "都道府県一覧"
                GetListJPGInfoNode2Prefecture(datDateWhere)
            Case "アルバム一覧"
                GetListJPGInfoNode2Album(datDateWhere)
            Case "分類一覧"
                GetListJPGInfoNode2Bunrui(datDateWhere)
            Case "施設店舗一覧"
                GetListJPGInfoNode2Tenpo(datDateWhere)
        End Select
        ' 同一日付メニュー変更
        objMenuWhereDate.Text = "同一日付の写真-" & lblClassName.Text
        ' LstFile is emptied because its rows belonged to the old tree. TxtClick is kept, so
        ' pLoadList can list that node again.
        LstFile.Items.Clear()

    End Function

    ''' <summary>
    ''' frmClass:GetSetting
    ''' フォームの表示項目状況をSaveする
    ''' *.ini
    '''　CLASS:
    '''　NODE:
    '''　CLICK:
    '''　CHARACTER:
    ''' </summary>
    ''' <param name="bolGet">True:Load時 False:Close時</param>
    ''' <remarks></remarks>
    Private Sub GetSaveFormSetting(bolGet As basComm.eGetSave)
        ' Application実行環境(bin)
        Dim strRootPath As String = pGetPath2GalratecAppSettingExeRoute
        Dim strFileIni As String = ""               ' Pathを含むファイル名(ini)
        Dim strWork As String = ""                  '
        Dim intWork As Integer = 0
        Dim strTagName As String = ""
        Dim strValue As String = ""
        Dim bolValue As Boolean = False

        Dim lngFileNo As Integer = FreeFile()       ' ファイル番号
        ' The file lives in strRootPath and is named from pGetApp2RouteExecuteName plus this
        ' form's Name, so each form keeps its own settings file.
        strFileIni = pAdd_PathFile(strRootPath, pGetApp2RouteExecuteName & "_" & Me.Name & ".ini")

        If bolGet = basComm.eGetSave.eGet Then
            ' Defaults are set before reading, so any key missing from the file keeps these
            ' values. With no file at all, the form starts with year-month grouping, no node and
            ' image mode.
            lblClassName.Text = "年月一覧"
            TxtNode.Text = ""
            TxtClick.Text = ""
            ChkCharacter.Checked = False

            If System.IO.File.Exists(strFileIni) Then
                Try
                    ' Each line has the form "KEY:value". The header lines written on save either
                    ' have no ":" or have a key that matches no case, so they are skipped.
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(strFileIni)
                    Do
                        ' 1行読み込む（改行は除かれます)
                        strWork = sr.ReadLine()
                        ' これ以上読み込めない場合(ファイルの最後)
                        If strWork = "" Then
                            ' At end of file, ReadLine returns Nothing, which VB treats as equal
                            ' to "" here. Continue Do jumps to the Loop Until test, which sees
                            ' Nothing and ends the loop. Blank lines are skipped the same way.
                            Continue Do
                        End If
                        ' ":"がある場合
                        intWork = InStr(strWork, mKEY_KUGI)
                        ' The key keeps its colon (Mid takes characters up to and including
                        ' intWork), so it matches labels such as "CLASS:". The value is everything
                        ' after the first colon, so it may contain more colons: "NODE:a:b" gives
                        ' key "NODE:" and value "a:b".
                        If intWork > 0 Then
                            ' キーを取得する
                            strTagName = Mid$(strWork, 1, intWork)
                            ' 値を取得する
                            strValue = Mid$(strWork, intWork + 1)
                            ' TRUEに変換する
                            If UCase(strValue) = "TRUE" Then
                                bolValue = True
                            Else
                                bolValue = False
                            End If
                            ' bolValue is worked out for every line but used only by CHARACTER:.
                            ' Boolean.ToString writes "True", which UCase turns into TRUE.
                            Select Case strTagName
                                Case "CLASS:"
                                    lblClassName.Text = strValue
                                Case "NODE:"
                                    TxtNode.Text = strValue
                                    TxtNode.SelectionStart = 0
                                Case "NODETOP:"
                                    TxtNodeTop.Text = strValue
                                Case "NODESELECT:"
                                    TxtNodeSelect.Text = strValue
                                Case "CLICK:"
                                    TxtClick.Text = strValue
                                Case "CHARACTER:"
                                    ' This runs while mbolLoadEvents is True during Load, so the
                                    ' CheckedChanged handler does not reload.
                                    ChkCharacter.Checked = bolValue
                                Case "DATEWHERE:"
                                    CmbDateWhere.Text = strValue
                            End Select
                        End If

                    Loop Until strWork Is Nothing
                    ' StreamReaderを閉じる
                    sr.Close()
                Catch exException As Exception

                End Try
            End If
        Else
            ' On save, the old file is deleted first. If it still exists afterwards, the save is
            ' abandoned rather than written over.
            If System.IO.File.Exists(strFileIni) Then
                Try
                    System.IO.File.Delete(strFileIni)
                Catch exException As Exception

                End Try
                If System.IO.File.Exists(strFileIni) Then
                    Exit Sub
                End If
            End If
            Try
                ' Errors while writing are swallowed, so a failed save never blocks the form from
                ' closing.
                Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(strFileIni)
                ' Header lines are for human readers only; the loader ignores them.
                sw.WriteLine("------------------------------------------------------")
                sw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                sw.WriteLine("------------------------------------------------------")
                sw.WriteLine("CLASS:" & lblClassName.Text)
                sw.WriteLine("NODE:" & TxtNode.Text)
                sw.WriteLine("NODETOP:" & TxtNodeTop.Text)
                sw.WriteLine("NODESELECT:" & TxtNodeSelect.Text)
                sw.WriteLine("CLICK:" & TxtClick.Text)
                ' Written as True or False, which the loader compares case-insensitively.
                sw.WriteLine("CHARACTER:" & ChkCharacter.Checked.ToString)
                sw.WriteLine("DATEWHERE:" & CmbDateWhere.Text)
                sw.Close()
            Catch exException As Exception

            End Try
        End If

    End Sub

#End Region

#Region "一覧リスト作成"

#Region "GetListNode"
    ''' <summary>
    ''' frmClass:GetListNode2Date
    ''' TreeViewに日付(年-月)リストを設定する
    ''' </summary>
    ''' <param name="datNewDate"></param>
    ''' <remarks></remarks>
    Private Sub GetListJPGInfoNode2Date(datNewDate As Date)
        ' Tree for 年月一覧: one root per year and one child per month, each child showing its photo
        ' count. Rows are filtered by the deletion flag, the dust-box check box and the
        ' creation-date cutoff datNewDate.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim intAfter As Integer = 0
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim intYear As Integer = 0                      ' Year作成作業用
        Dim intYearNow As Integer = 0                   ' Year作成作業用
        Dim intMonth As Integer = 0                     ' Month作成作業用
        Dim intIndex As Integer = 0                     ' Treeのindex
        ' Dust-box records are counted only when frmPhotoView.ChkDustBox is checked. The same
        ' check box drives every tree and list builder here except the map-area search.
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked

        ' MessageをFormの前面へ表示する
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "日付リスト作成中です...", 3)
        ' A connection is opened here only when none is open. bolOpenOleDb records that, so the
        ' method closes only a connection it opened itself.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            ' OleDb接続を閉じる
            bolOpenOleDb = True
        End If

        ' TreeNodeの初期化
        objTree.Nodes.Clear()
        'Node Class情報を作成する(更新対象件数を事前に取得する)
        Try
            cmd.Connection = pOLEDB

            ' Before grouping, every record with an empty 撮影日DB gets it filled from 撮影日, formatted
            ' as "yyyy/MM/dd HH:mm:ss", so the Format$ grouping below has a value to use.
            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.撮影日DB = Format$([撮影日],'yyyy/MM/dd HH:mm:ss')"
            strSQL &= " WHERE t.撮影日DB Is Null"

            cmd.CommandText = strSQL

            ' A failure is reported in a message box, and the tree is still built from whatever
            ' 撮影日DB values already exist.
            intAfter = cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("pOLEDBWriteIdoKeido2AddressNameで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        Dim parent As New TreeNode()

        '日付情報をTreeViewへ登録する
        Dim child As New TreeNode()

        Try
            intAfter = 0
            cmd.Connection = pOLEDB
            strSQL = "SELECT "
            strSQL &= "  Format$([撮影日DB],'yyyy') AS 年"
            strSQL &= ", Format$([撮影日DB],'mm') AS 月"
            strSQL &= ",COUNT(t.ファイルキー) as 件数"
            strSQL &= " FROM T_JPGINFO AS t"
            strSQL &= " WHERE t.ファイル削除フラグ = 0"
            ' When the check box is ticked this condition is left out, and dust-box records are
            ' included.
            If bolDustBox = False Then
                strSQL &= " And   t.ごみ箱フラグ <> 1 "
            End If
            ' The cutoff is inserted as a #…# date literal, using the date's default string form.
            strSQL &= " And   t.作成日 > #" & datNewDate & "# "
            ' A new root is created only when the year differs from the previous row's year, so
            ' the loop relies on rows of the same year arriving together.
            strSQL &= " GROUP BY Format$([撮影日DB],'yyyy') "
            strSQL &= "   , Format$([撮影日DB],'mm')"

            cmd.CommandText = strSQL

            dataReader = cmd.ExecuteReader()
            If dataReader.HasRows Then
                Do While dataReader.Read()
                    intYear = CInt(pIn2Number(dataReader.Item("年")))
                    intMonth = CInt(pIn2Number(dataReader.Item("月")))
                    ' intYearNow is 0 until the first row is handled, so the first row always
                    ' opens a root node.
                    If intYearNow = 0 Then
                        ' Node作成
                        objTree.Nodes.Add(intYear.ToString & vbTab)
                        intIndex = objTree.Nodes.Count - 1
                    Else
                        If intYearNow <> intYear Then
                            ' Node作成
                            objTree.Nodes.Add(intYear.ToString & vbTab)
                            intIndex = objTree.Nodes.Count - 1
                        End If
                    End If
                    ' SubNode作成
                    objTree.Nodes(intIndex).Nodes.Add(Format(intMonth, "00") & " (" & Format(pIn2Number(dataReader.Item("件数")), "000") & ")")
                    ' Example: rows (2023, 4, 12), (2023, 5, 3) and (2024, 1, 7) produce root
                    ' "2023<tab>" with children "04 (012)" and "05 (003)", then root "2024<tab>"
                    ' with child "01 (007)".
                    intYearNow = intYear
                Loop
            End If
            ' Every node is expanded, so all months are visible without opening each year.
            objTree.ExpandAll()
        Catch exException As Exception
            MsgBox("GetJPGInfo2DateListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            ' The reader is closed even after an error, before the connection may be closed below.
            If dataReader IsNot Nothing Then dataReader.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示する解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "日付リスト作成中です...", 3)
    End Sub

    ''' <summary>
    ''' frmClass:GetListNode2Prefecture
    ''' Tree都道府県リストを作成する
    ''' </summary>
    ''' <param name="datNewDate"></param>
    ''' <remarks>
    ''' 都道府県は市町村のコードから設定しているため
    ''' 未設定は存在しない
    ''' </remarks>
    Private Sub GetListJPGInfoNode2Prefecture(datNewDate As Date)
        ' Tree for 都道府県一覧: one root per prefecture with a child per year, followed by a "<未設定>"
        ' root for photos whose latitude or longitude is zero.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim intAfter As Integer = 0
        Dim inti As Integer = 0
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim intYearWork As Integer = 0                  ' Year作成作業用
        Dim strPrefectureWork As String = ""                  ' strPrefecture作成作業用
        Dim strPrefectureNow As String = ""                   ' strPrefecture作成作業用
        Dim intIndex As Integer = 0                     ' Treeのindex
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked

        ' MessageをFormの前面へ表示する
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "都道府県リスト作成中です...", 3)
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            ' OleDb接続を閉じる
            bolOpenOleDb = True
        End If

        ' TreeNodeの初期化
        objTree.Nodes.Clear()
        'Node Class情報を作成する(更新対象件数を事前に取得する)
        Try
            cmd.Connection = pOLEDB

            ' The same 撮影日DB fill as in the year-month tree, limited here to records not flagged
            ' as deleted.
            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.撮影日DB = Format$([撮影日],'yyyy/MM/dd HH:mm:ss')"
            strSQL &= " WHERE t.撮影日DB Is Null"
            strSQL &= " AND   t.ファイル削除フラグ = 0"

            cmd.CommandText = strSQL

            intAfter = cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetJPGInfo2PrefectureListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        'Node Class情報を作成する(更新対象件数を事前に取得する)
        Try
            cmd.Connection = pOLEDB

            ' Empty prefecture names in M_GEOINFO are set to Null, so the "Is Not Null" test in
            ' the first query drops both empty and missing names.
            strSQL = " UPDATE M_GEOINFO AS m "
            strSQL &= " SET m.都道府県名 = Null "
            strSQL &= " WHERE m.都道府県名 = ''"

            cmd.CommandText = strSQL

            intAfter = cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetJPGInfo2PrefectureListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        '日付情報をTreeViewへ登録する

        intAfter = 0

        ' Two passes add to the same tree. Pass 0 adds the named prefectures; pass 1 adds the
        ' photos without coordinates.
        For inti = 0 To 1

            Try
                cmd.Connection = pOLEDB

                If inti = 0 Then
                    strSQL = " SELECT "
                    strSQL &= " m.都道府県名"
                    strSQL &= ",Format$(t.[撮影日DB],'yyyy') AS 年"
                    strSQL &= ",COUNT(t.ファイルキー) as 件数"
                    strSQL &= " FROM M_PREFECTURE AS mp "
                    ' Photos reach a prefecture through M_GEOINFO rows with the same numeric
                    ' latitude and longitude. M_PREFECTURE supplies [NO] for the ordering.
                    strSQL &= "   INNER JOIN (M_GEOINFO AS m "
                    strSQL &= "      INNER JOIN T_JPGINFO AS t "
                    strSQL &= "          ON (m.経度数値 = t.経度数値) "
                    strSQL &= "          AND (m.緯度数値 = t.緯度数値)) "
                    strSQL &= "       ON mp.都道府県名 = m.都道府県名"
                    strSQL &= " Where m.都道府県名 Is Not Null"
                    strSQL &= " AND t.ファイル削除フラグ = 0"
                    If bolDustBox = False Then
                        strSQL &= " And   t.ごみ箱フラグ <> 1 "
                    End If
                    strSQL &= " And t.作成日 > #" & datNewDate & "# "
                    strSQL &= " GROUP BY mp.[NO], m.都道府県名,Format$(t.[撮影日DB],'yyyy')"
                    ' Ordering by [NO] keeps each prefecture's rows together, which the
                    ' root-creation test in the loop depends on.
                    strSQL &= " ORDER BY mp.[NO]"
                ElseIf inti = 1 Then
                    ' The name column is the empty string here, and the loop turns it into
                    ' "<未設定>".
                    strSQL = "SELECT "
                    strSQL &= "  '' as 都道府県名"
                    strSQL &= ",Format$(t.[撮影日DB],'yyyy') AS 年"
                    strSQL &= ",COUNT(t.ファイルキー) as 件数"

                    strSQL &= " FROM T_JPGINFO AS t "
                    strSQL &= " Where t.ファイル削除フラグ = 0"
                    If bolDustBox = False Then
                        strSQL &= " And   t.ごみ箱フラグ <> 1 "
                    End If
                    strSQL &= " And   t.作成日 > #" & datNewDate & "# "
                    ' Photos with either coordinate zero fall into this pass. A photo with
                    ' non-zero coordinates but no named M_GEOINFO match appears in neither pass.
                    strSQL &= " And  ("
                    strSQL &= "   t.経度数値 = 0"
                    strSQL &= " OR"
                    strSQL &= "   t.緯度数値 = 0"
                    strSQL &= " ) "
                    strSQL &= " GROUP BY '',Format$(t.[撮影日DB],'yyyy')"
                Else
                    strSQL = "SELECT "
                    strSQL &= "  m.都道府県名"
                    strSQL &= ",Format$(t.[撮影日DB],'yyyy') AS 年"
                    strSQL &= ",COUNT(t.ファイルキー) as 件数"

                    strSQL &= " FROM M_GEOINFO AS m "
                    strSQL &= "   LEFT OUTER JOIN T_JPGINFO AS t "
                    strSQL &= "       ON (m.緯度数値 = t.緯度数値) "
                    strSQL &= "       AND (m.経度数値 = t.経度数値)"
                    strSQL &= " Where t.ファイル削除フラグ = 0"
                    If bolDustBox = False Then
                        strSQL &= " And   t.ごみ箱フラグ <> 1 "
                    End If
                    strSQL &= " And   t.作成日 > #" & datNewDate & "# "
                    strSQL &= " And   m.都道府県名 Is Null "
                    strSQL &= " And   t.経度数値 <> 0"
                    strSQL &= " And   t.緯度数値 <> 0"
                    strSQL &= " GROUP BY m.都道府県名,Format$(t.[撮影日DB],'yyyy')"

                End If
                cmd.CommandText = strSQL

                dataReader = cmd.ExecuteReader()
                If dataReader.HasRows Then
                    Do While dataReader.Read()
                        intIndex = objTree.Nodes.Count - 1

                        ' An empty name becomes <未設定>, the same label the file builders test for.
                        strPrefectureWork = pIn2String(dataReader.Item("都道府県名"), False, "")
                        If strPrefectureWork = "" Then
                            strPrefectureWork = "<未設定>"
                        End If
                        intYearWork = CInt(pIn2Number(dataReader.Item("年")))
                        ' strPrefectureNow carries over from pass 0 to pass 1. The <未設定> pass
                        ' therefore opens its own root, because its label differs from the last
                        ' prefecture.
                        If strPrefectureNow = "" Then
                            ' Node作成
                            objTree.Nodes.Add(strPrefectureWork & vbTab)
                            intIndex = objTree.Nodes.Count - 1

                        Else
                            If strPrefectureNow <> strPrefectureWork Then
                                ' Node作成
                                objTree.Nodes.Add(strPrefectureWork & vbTab)
                                intIndex = objTree.Nodes.Count - 1
                            End If
                        End If
                        ' SubNode作成
                        objTree.Nodes(intIndex).Nodes.Add(Format(intYearWork, "00") & " (" & Format(pIn2Number(dataReader.Item("件数")), "000") & ")")

                        ' Child text is the year and the count: 2023 with 5 photos gives "2023
                        ' (005)". The "00" format does not shorten a four-digit year.
                        strPrefectureNow = strPrefectureWork
                    Loop
                End If
                objTree.ExpandAll()
            Catch exException As Exception
                MsgBox("GetJPGInfo2PrefectureListで処理エラーがありました." & vbCrLf _
                    & " " & exException.Message & vbCrLf _
                    & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
            Finally
                If dataReader IsNot Nothing Then dataReader.Close()
                cmd.Dispose()
            End Try
        Next
        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示する解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "都道府県リスト作成中です...", 3)

    End Sub

    ''' <summary>
    ''' frmClass:GetListNode2Album
    ''' Treeリストを作成する
    ''' </summary>
    ''' <param name="datNewDate"></param>
    ''' <remarks></remarks>
    Private Sub GetListJPGInfoNode2Album(datNewDate As Date)
        ' Tree for アルバム一覧: one root per album name and a child per year with its count. Photos
        ' with no album are grouped under "<未設定>".
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim intAfter As Integer = 0
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim intYearWork As Integer = 0                  ' Year作成作業用
        Dim strAlbumWork As String = ""                  ' strAlbum作成作業用
        Dim strAlbumNow As String = ""                   ' strAlbum作成作業用
        Dim intIndex As Integer = 0                     ' Treeのindex
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked

        ' MessageをFormの前面へ表示する
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "アルバムリスト作成中です...", 3)
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            ' OleDb接続を閉じる
            bolOpenOleDb = True
        End If

        ' TreeNodeの初期化
        objTree.Nodes.Clear()
        'Node Class情報を作成する(更新対象件数を事前に取得する)
        Try
            cmd.Connection = pOLEDB

            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.撮影日DB = Format$([撮影日],'yyyy/MM/dd HH:mm:ss')"
            strSQL &= " WHERE t.撮影日DB Is Null"
            strSQL &= " AND   t.ファイル削除フラグ = 0"

            cmd.CommandText = strSQL

            intAfter = cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetJPGInfo2AlbumListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        'Node Class情報を作成する(更新対象件数を実行したいため)
        Try
            cmd.Connection = pOLEDB

            ' Null album names are set to '', so Null and empty names end up in one group instead
            ' of two.
            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.アルバム名 = ''"
            strSQL &= " WHERE t.アルバム名 Is Null"

            cmd.CommandText = strSQL

            intAfter = cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetJPGInfo2AlbumListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        '日付情報をTreeViewへ登録する

        intAfter = 0
        Try
            cmd.Connection = pOLEDB
            strSQL = " SELECT "
            strSQL &= " t.アルバム名 "
            strSQL &= ",Format$(t.[撮影日DB],'yyyy') AS 年"
            strSQL &= ",COUNT(t.ファイルキー) as 件数"

            strSQL &= " FROM T_JPGINFO AS t "
            strSQL &= " Where t.ファイル削除フラグ = 0"
            If bolDustBox = False Then
                strSQL &= " And   t.ごみ箱フラグ <> 1 "
            End If
            strSQL &= " And   t.作成日 > #" & datNewDate & "# "
            strSQL &= " GROUP BY t.アルバム名,Format$(t.[撮影日DB],'yyyy')"
            ' Ordering by name keeps each album's years together, which the root-creation test
            ' needs.
            strSQL &= " Order by t.アルバム名"

            cmd.CommandText = strSQL

            dataReader = cmd.ExecuteReader()
            If dataReader.HasRows Then
                Do While dataReader.Read()
                    intIndex = objTree.Nodes.Count - 1

                    strAlbumWork = pIn2String(dataReader.Item("アルバム名"), False, "")
                    ' A blank name is shown as <未設定>. GetAlbum2FileList recognises that label and
                    ' selects both Null and '' names.
                    If strAlbumWork = "" Then
                        strAlbumWork = "<未設定>"
                    End If
                    intYearWork = CInt(pIn2Number(dataReader.Item("年")))
                    ' strAlbumNow is "" only before the first row, because blank names have
                    ' already been replaced by <未設定>.
                    If strAlbumNow = "" Then
                        ' Node作成
                        objTree.Nodes.Add(strAlbumWork & vbTab)
                        intIndex = objTree.Nodes.Count - 1

                    Else
                        If strAlbumNow <> strAlbumWork Then
                            ' Node作成
                            objTree.Nodes.Add(strAlbumWork & vbTab)
                            intIndex = objTree.Nodes.Count - 1
                        End If
                    End If
                    ' SubNode作成
                    objTree.Nodes(intIndex).Nodes.Add(Format(intYearWork, "00") & " (" & Format(pIn2Number(dataReader.Item("件数")), "000") & ")")

                    strAlbumNow = strAlbumWork
                Loop
            End If
            objTree.ExpandAll()
        Catch exException As Exception
            MsgBox("GetJPGInfo2AlbumListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dataReader IsNot Nothing Then dataReader.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示する解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "アルバムリスト作成中です...", 3)

    End Sub

    ''' <summary>
    ''' frmClass:GetListNode2Bunrui
    ''' Treeリストを作成する
    ''' </summary>
    ''' <param name="datNewDate"></param>
    ''' <remarks></remarks>
    Private Sub GetListJPGInfoNode2Bunrui(datNewDate As Date)
        ' Same structure as the album tree, with 分類名 in place of アルバム名.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim intAfter As Integer = 0
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim intYearWork As Integer = 0                  ' Year作成作業用
        Dim strBunruiWork As String = ""                  ' strBunrui作成作業用
        Dim strBunruiNow As String = ""                   ' strBunrui作成作業用
        Dim intIndex As Integer = 0                     ' Treeのindex
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked

        ' MessageをFormの前面へ表示する
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "分類リスト作成中です...", 3)
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            ' OleDb接続を閉じる
            bolOpenOleDb = True
        End If

        ' TreeNodeの初期化
        objTree.Nodes.Clear()
        'Node Class情報を作成する(更新対象件数を事前に取得する)
        Try
            cmd.Connection = pOLEDB

            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.撮影日DB = Format$([撮影日],'yyyy/MM/dd HH:mm:ss')"
            strSQL &= " WHERE t.撮影日DB Is Null"
            strSQL &= " AND   t.ファイル削除フラグ = 0"

            cmd.CommandText = strSQL

            intAfter = cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetJPGInfo2BunruiListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        'Node Class情報を作成する(更新対象件数を事前に取得する)
        Try
            cmd.Connection = pOLEDB

            ' Null category names become '', merging them with empty names into one <未設定> group.
            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.分類名 = ''"
            strSQL &= " WHERE t.分類名 Is Null"

            cmd.CommandText = strSQL

            intAfter = cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetJPGInfo2BunruiListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        '日付情報をTreeViewへ登録する

        intAfter = 0
        Try
            cmd.Connection = pOLEDB
            strSQL = " SELECT "
            strSQL &= " t.分類名 "
            strSQL &= ",Format$(t.[撮影日DB],'yyyy') AS 年"
            strSQL &= ",COUNT(t.ファイルキー) as 件数"

            strSQL &= " FROM T_JPGINFO AS t "
            strSQL &= " Where t.ファイル削除フラグ = 0"
            If bolDustBox = False Then
                strSQL &= " And   t.ごみ箱フラグ <> 1 "
            End If
            strSQL &= " And   t.作成日 > #" & datNewDate & "# "
            strSQL &= " GROUP BY t.分類名,Format$(t.[撮影日DB],'yyyy')"
            ' Ordering by name keeps each category's years together for the root-creation test.
            strSQL &= " Order by t.分類名"

            cmd.CommandText = strSQL

            dataReader = cmd.ExecuteReader()
            If dataReader.HasRows Then
                Do While dataReader.Read()
                    intIndex = objTree.Nodes.Count - 1

                    strBunruiWork = pIn2String(dataReader.Item("分類名"), False, "")
                    ' The <未設定> label is matched by GetBunrui2FileList, which then selects Null or
                    ' '' names.
                    If strBunruiWork = "" Then
                        strBunruiWork = "<未設定>"
                    End If
                    intYearWork = CInt(pIn2Number(dataReader.Item("年")))
                    If strBunruiNow = "" Then
                        ' Node作成
                        objTree.Nodes.Add(strBunruiWork & vbTab)
                        intIndex = objTree.Nodes.Count - 1

                    Else
                        If strBunruiNow <> strBunruiWork Then
                            ' Node作成
                            objTree.Nodes.Add(strBunruiWork & vbTab)
                            intIndex = objTree.Nodes.Count - 1
                        End If
                    End If
                    ' SubNode作成
                    objTree.Nodes(intIndex).Nodes.Add(Format(intYearWork, "00") & " (" & Format(pIn2Number(dataReader.Item("件数")), "000") & ")")

                    strBunruiNow = strBunruiWork
                Loop
            End If
            objTree.ExpandAll()
        Catch exException As Exception
            MsgBox("GetJPGInfo2BunruiListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dataReader IsNot Nothing Then dataReader.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示する解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "分類リスト作成中です...", 3)

    End Sub

    ''' <summary>
    ''' frmClass:GetListNode2Tenpo
    ''' TreeViewに施設・店舗名リストを設定する
    ''' </summary>
    ''' <param name="datNewDate"></param>
    ''' <remarks>Tree 大項目都道府県 小項目施設・店舗</remarks>
    Private Sub GetListJPGInfoNode2Tenpo(datNewDate As Date)
        ' Tree for 施設店舗一覧: roots are prefectures from M_GEOINFO, or <未設定> when a photo has no
        ' match. Children are facility or store names with counts.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReader As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim intAfter As Integer = 0
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim strPrefecture As String = ""                ' strPrefecture作成作業用
        Dim strTenpo As String = ""                     ' Tenpo作成作業用
        Dim strTenpoNow As String = ""                  ' Tenpo作成作業用
        Dim intIndex As Integer = 0                     ' Treeのindex
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked

        ' MessageをFormの前面へ表示する
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "分類リスト作成中です...", 3)
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            ' OleDb接続を閉じる
            bolOpenOleDb = True
        End If

        ' TreeNodeの初期化
        objTree.Nodes.Clear()

        'Node Class情報を作成する(更新対象件数を事前に取得する)
        Try
            cmd.Connection = pOLEDB

            ' Null store names become '', so blank and missing names group together.
            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.施設店舗名 = ''"
            strSQL &= " WHERE t.施設店舗名 Is Null"

            cmd.CommandText = strSQL

            intAfter = cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetJPGInfo2TenpoListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        '日付情報をTreeViewへ登録する

        intAfter = 0
        Try
            cmd.Connection = pOLEDB
            strSQL = " SELECT "
            strSQL &= " m.都道府県名"
            strSQL &= " ,t.施設店舗名 "
            strSQL &= ",COUNT(t.ファイルキー) as 件数"

            strSQL &= " FROM T_JPGINFO AS t "
            ' The LEFT OUTER JOIN keeps photos with no M_GEOINFO match; their prefecture comes
            ' back as Null.
            strSQL &= "       LEFT OUTER JOIN M_GEOINFO AS m "
            strSQL &= "           ON  t.経度数値 = m.経度数値 "
            strSQL &= "           AND t.緯度数値 = m.緯度数値 "
            strSQL &= " Where t.ファイル削除フラグ = 0"
            If bolDustBox = False Then
                strSQL &= " And   t.ごみ箱フラグ <> 1 "
            End If
            strSQL &= " And   t.作成日 > #" & datNewDate & "# "
            ' There is no ORDER BY. A new root opens whenever the prefecture differs from the
            ' previous row's, so the loop relies on the grouped rows of one prefecture arriving
            ' together.
            strSQL &= " GROUP BY m.都道府県名,t.施設店舗名"

            cmd.CommandText = strSQL

            dataReader = cmd.ExecuteReader()
            If dataReader.HasRows Then
                Do While dataReader.Read()
                    intIndex = objTree.Nodes.Count - 1

                    strPrefecture = pIn2String(dataReader.Item("都道府県名"), False, "")
                    If strPrefecture = "" Then
                        strPrefecture = "<未設定>"
                    End If
                    ' A blank store name becomes <未設定>, which GetTenpo2FileList treats as "no
                    ' store name".
                    strTenpo = pIn2String(dataReader.Item("施設店舗名"), False, "")
                    If strTenpo = "" Then
                        strTenpo = "<未設定>"
                    End If
                    ' strTenpoNow holds the previous row's prefecture, not a store name. It is ""
                    ' only before the first row, because blank prefectures have become <未設定>.
                    If strTenpoNow = "" Then
                        ' Node作成
                        objTree.Nodes.Add(strPrefecture & vbTab)
                        intIndex = objTree.Nodes.Count - 1

                    Else
                        If strTenpoNow <> strPrefecture Then
                            ' Node作成
                            objTree.Nodes.Add(strPrefecture & vbTab)
                            intIndex = objTree.Nodes.Count - 1
                        End If
                    End If
                    ' SubNode作成
                    objTree.Nodes(intIndex).Nodes.Add(strTenpo & " (" & Format(pIn2Number(dataReader.Item("件数")), "000") & ")")

                    ' Child text is the store name plus a three-digit count, for example "<未設定>
                    ' (004)". GetTenpo2FileList reads the name back out of it.
                    strTenpoNow = strPrefecture
                Loop
            End If
            objTree.ExpandAll()
        Catch exException As Exception
            MsgBox("GetJPGInfo2BunruiListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dataReader IsNot Nothing Then dataReader.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示する解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "分類リスト作成中です...", 3)

    End Sub
#End Region ' リスト作成

#Region "LstFileへの設定"
    ''' <summary>
    ''' メモリーへ登録する
    ''' </summary>
    ''' <param name="strFileFull"></param>
    ''' <param name="strLine"></param>
    ''' <param name="strKey"></param>
    ''' <param name="bolSetIdoKeido"></param>
    ''' <param name="datPhoto"></param>
    ''' <param name="intDustBox"></param>
    ''' <remarks></remarks>
    Private Sub SetLineInfo(strFileFull As String, _
                            strLine As String, _
                            strKey As String, _
                            bolSetIdoKeido As Boolean, _
                            datPhoto As Date, _
                            intDustBox As Integer)
        ' Any dust-box value other than 1, including 0, gives False.
        Dim bolDustBox As Boolean = False
        If intDustBox = 1 Then
            bolDustBox = True
        End If
        ' 先頭の空白を付加したファイル名称も登録する
        With minfLineTemp
            .strFileFull = strFileFull
            .strLine = strLine
            .strKey = strKey
            .bolSetIdoKeido = bolSetIdoKeido
            .datPhoto = datPhoto
            .bolDustBox = bolDustBox
        End With
        ' Records are appended in query order. PutMemoryToFileList later adds list items in the
        ' same order, which keeps LstFile and plstFileList aligned by index.
        plstFileList.Add(minfLineTemp)

    End Sub

    ''' <summary>
    ''' LstFileに登録をする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLstFile2FileInfo(strFileFull As String, strLine As String)
        ' LstFileへ登録をする
        If mbolChkCharacter = True Then
            ' Text mode stores the line string itself, which LstFile_DrawItem casts back and
            ' draws.
            LstFile.Items.Add(strLine)
        Else
            ' If the file cannot be read, a blank image of the row height is added.
            Call SetBmp(strFileFull)
            ' Image mode stores the Image object; LstFile_DrawItem casts each item back to Image.
            LstFile.Items.Add(objPic.Image)
        End If
    End Sub

    ''' <summary>
    ''' frmClass:GetJPGDate2FileList
    ''' LstFileへ日付リストの選択日付から写真情報を設定する
    ''' </summary>
    ''' <param name="datDate"></param>
    ''' <remarks></remarks>
    Private Sub GetJPGDate2FileList(datDate As Date, datNewDate As Date)
        ' List for 年月一覧: photos whose 撮影日DB falls in the clicked month, or on datDate when a date
        ' is given, ordered by time and file name.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReaderJPG As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim datDateStart As Date = DateTime.MinValue
        Dim datDateEnd As Date = DateTime.MinValue
        Dim stTargetLine As String = ""
        Dim strFileFull As String = ""
        Dim strTargetLine() As String = Nothing
        Dim bolSetIdoKeido As Boolean = False
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked        ' ごみ箱Check
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "写真一覧を作成中です...", 3)
        ' Shows frmPhotoMDI.CmdStop next to the message so the fill can be stopped. GetFileList
        ' hides it again at the end.
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, True)

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            bolOpenOleDb = True
        End If
        LstFile.Items.Clear()
        lblNum.Text = ""

        ' TxtClick has the form "year<tab>/month (count)". Splitting on the tab leaves the year in
        ' part 0 and "/month (count)" in part 1.
        stTargetLine = TxtClick.Text
        strTargetLine = Split(stTargetLine, vbTab)
        Try

            If datDate = mDateNothing Then
                ' Takes the characters after "/" up to the "(" and trims them. For "/05 (012)" the
                ' "(" is at position 5, so Mid from 2 for 3 characters gives "05 ", trimmed to
                ' "05". With part 0 "2023", the range starts at 2023/05/01.
                stTargetLine = Mid$(strTargetLine(1), 2, InStr(strTargetLine(1), "(") - 2).Trim
                datDateStart = CDate(strTargetLine(0) & "/" & stTargetLine & "/01")
                ' The end is exclusive (the < test below), so the whole month is covered without
                ' knowing how long it is: 2023/05/01 up to 2023/06/01.
                datDateEnd = DateAdd("m", 1, datDateStart)
            Else
                ' A given date lists that calendar day, from its midnight up to the next midnight.
                datDateStart = datDate
                datDateEnd = DateAdd("d", 1, datDate)
            End If
            cmd.Connection = pOLEDB
            strSQL = "SELECT "
            strSQL &= " * "
            strSQL &= " FROM T_JPGINFO AS t"
            ' 撮影日DB is compared with date literals built as yyyy/MM/dd. The tree builders' UPDATE
            ' statements fill it for records where it was empty.
            strSQL &= " Where 撮影日DB >= #" & Format(datDateStart, "yyyy/MM/dd") & "# "
            strSQL &= " And   撮影日DB <  #" & Format(datDateEnd, "yyyy/MM/dd") & "# "
            strSQL &= " And t.ファイル削除フラグ = 0"
            If bolDustBox = False Then
                strSQL &= " And   t.ごみ箱フラグ <> 1 "
            End If
            ' The same creation-date cutoff as the tree, so list and tree counts use one filter.
            strSQL &= " And t.作成日 > #" & datNewDate & "# "
            strSQL &= " Order by 撮影日DB,ファイル名"

            cmd.CommandText = strSQL

            dataReaderJPG = cmd.ExecuteReader()
            If dataReaderJPG.HasRows Then
                Do While dataReaderJPG.Read()
                    strFileFull = pAdd_PathFile(pIn2String(dataReaderJPG.Item("パス名"), False, ""), pIn2String(dataReaderJPG.Item("ファイル名"), False, ""))
                    ' The stored line is "dd-HH:mm<tab>  file name<tab>size<tab>full path". Only
                    ' this year-month list adds the two-space prefix.
                    stTargetLine = Format(dataReaderJPG.Item("撮影日DB"), "dd-HH:mm") & vbTab & _
                                    mFILE_LINE_SPACE & pIn2String(dataReaderJPG.Item("ファイル名"), False, "")
                    stTargetLine &= vbTab & pIn2String(dataReaderJPG.Item("ファイルサイズ"), False, "") & vbTab & strFileFull
                    ' A zero latitude marks the photo as unplaced, and LstFile_DrawItem then draws
                    ' its text in red.
                    If pIn2Number(dataReaderJPG.Item("緯度数値")) = 0 Then
                        bolSetIdoKeido = False
                    Else
                        bolSetIdoKeido = True
                    End If
                    '　メモリーへ登録をする

                    SetLineInfo(strFileFull _
                                 , stTargetLine _
                                 , pIn2String(dataReaderJPG.Item("ファイルキー"), False, "") _
                                 , bolSetIdoKeido _
                                 , CDate(pIn2String(dataReaderJPG.Item("撮影日"), False, "")) _
                                 , CInt(pIn2Number(dataReaderJPG.Item("ごみ箱フラグ"))) _
                                 )
                Loop
                ' 登録する
                If plstFileList.Count <> 0 Then
                    ' List items are added only after the reader loop, so the whole record list
                    ' exists before any drawing starts.
                    Call PutMemoryToFileList()
                End If
            End If
            ' The count shown is of LstFile items, which is lower than plstFileList.Count when a
            ' stop cut the fill short.
            lblNum.Text = Format(LstFile.Items.Count, "#,##0")
        Catch exException As Exception
            MsgBox("GetJPGDateFileListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dataReaderJPG IsNot Nothing Then dataReaderJPG.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示の解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, False)

    End Sub

    ''' <summary>
    ''' frmClass:GetPrefecture2FileList
    ''' LstFileへ都道府県名リストの選択県名から写真情報を設定する
    ''' </summary>
    ''' <param name="datDate"></param>
    ''' <remarks></remarks>
    Private Sub GetPrefecture2FileList(datDate As Date, datNewDate As Date)
        ' List for a prefecture node: photos from the clicked year, or the given day, that are
        ' placed in that prefecture through M_GEOINFO. For <未設定> it lists photos with a zero
        ' latitude or longitude.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReaderJPG As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim strTargetLine() As String = Nothing
        Dim stPrefecture As String = ""
        Dim datDateStart As Date = DateTime.MinValue
        Dim datDateEnd As Date = DateTime.MinValue
        Dim stTargetLine As String = ""
        Dim strFileFull As String = ""
        Dim strFomart As String = ""
        Dim bolSetIdoKeido As Boolean = False
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked        ' ごみ箱Check
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, True)
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            bolOpenOleDb = True
        End If
        LstFile.Items.Clear()
        ' 撮影日の初期化
        Try
            cmd.Connection = pOLEDB

            ' The same 撮影日DB fill as in the tree builders, so the date comparisons below see a
            ' value for every live record.
            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.撮影日DB = Format$([撮影日],'yyyy/MM/dd HH:mm:ss')"
            strSQL &= " WHERE t.撮影日DB Is Null"
            strSQL &= " AND   t.ファイル削除フラグ = 0"

            cmd.CommandText = strSQL

            cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetPrefecture2FileListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        lblNum.Text = ""

        ' The time column shows day and time when the label is 年月一覧. Otherwise it shows month, day
        ' and time, because a year node spans many months.
        If lblClassName.Text = "年月一覧" Then
            strFomart = "dd-HH:mm"
        Else
            strFomart = "MM/dd-HH:mm"
        End If

        stTargetLine = TxtClick.Text
        strTargetLine = Split(stTargetLine, vbTab)
        Try
            stPrefecture = strTargetLine(0)
            If datDate = mDateNothing Then
                ' Part 1 is "/year (count)". For "/2023 (005)", Mid from 2 for 5 characters gives
                ' "2023 ", trimmed to "2023". The range is 2023/01/01 up to 2024/01/01, with the
                ' end exclusive.
                stTargetLine = Mid$(strTargetLine(1), 2, InStr(strTargetLine(1), "(") - 2).Trim
                datDateStart = CDate(stTargetLine & "/01/01")
                datDateEnd = CDate(CStr(pIn2Number(stTargetLine) + 1) & "/01/01")
            Else
                datDateStart = datDate
                datDateEnd = DateAdd("d", 1, datDate)
            End If
            cmd.Connection = pOLEDB

            ' Mirrors pass 1 of the prefecture tree, which grouped zero-coordinate photos as
            ' <未設定>.
            If stPrefecture = "<未設定>" Then
                strSQL = "SELECT "
                strSQL &= " t.* "
                strSQL &= " FROM T_JPGINFO AS t"
                strSQL &= " Where 撮影日DB >= #" & Format(datDateStart, "yyyy/MM/dd") & "# "
                strSQL &= " And   撮影日DB <  #" & Format(datDateEnd, "yyyy/MM/dd") & "# "
                strSQL &= " And("
                strSQL &= "   t.経度数値 = 0 "
                strSQL &= " Or "
                strSQL &= "   t.緯度数値 = 0 "
                strSQL &= " ) "
                strSQL &= " And   t.ファイル削除フラグ = 0 "
                If bolDustBox = False Then
                    strSQL &= " And   t.ごみ箱フラグ <> 1 "
                End If
                strSQL &= " And   t.作成日 > #" & datNewDate & "# "
                strSQL &= " Order by t.撮影日DB,t.ファイル名"

            Else
                strSQL = "SELECT "
                strSQL &= " t.* "
                strSQL &= " FROM T_JPGINFO AS t"
                strSQL &= "   INNER JOIN M_GEOINFO AS m "
                strSQL &= "          ON  m.経度数値 = t.経度数値 "
                strSQL &= "          AND m.緯度数値 = t.緯度数値 "
                strSQL &= " Where 撮影日DB >= #" & Format(datDateStart, "yyyy/MM/dd") & "# "
                strSQL &= " And   撮影日DB <  #" & Format(datDateEnd, "yyyy/MM/dd") & "# "
                ' OleDb binds "?" markers by position, not by name, so the AddWithValue calls must
                ' follow the order of the "?" markers in the text. There is one marker here.
                strSQL &= " And   m.都道府県名 = ? "
                cmd.Parameters.AddWithValue("@都道府県名", stPrefecture)
                strSQL &= " And   t.ファイル削除フラグ = 0 "
                If bolDustBox = False Then
                    strSQL &= " And   t.ごみ箱フラグ <> 1 "
                End If
                strSQL &= " And   t.作成日 > #" & datNewDate & "# "
                strSQL &= " Order by t.撮影日DB,t.ファイル名"
            End If

            cmd.CommandText = strSQL

            dataReaderJPG = cmd.ExecuteReader()
            If dataReaderJPG.HasRows Then
                Do While dataReaderJPG.Read()
                    strFileFull = pAdd_PathFile(pIn2String(dataReaderJPG.Item("パス名"), False, ""), pIn2String(dataReaderJPG.Item("ファイル名"), False, ""))
                    ' The line layout matches the other builders, except that there is no
                    ' two-space prefix.
                    stTargetLine = Format(dataReaderJPG.Item("撮影日DB"), strFomart) & vbTab & pIn2String(dataReaderJPG.Item("ファイル名"), False, "")
                    stTargetLine &= vbTab & pIn2String(dataReaderJPG.Item("ファイルサイズ"), False, "") & vbTab & strFileFull

                    If pIn2Number(dataReaderJPG.Item("緯度数値")) = 0 Then
                        bolSetIdoKeido = False
                    Else
                        bolSetIdoKeido = True
                    End If

                    '　メモリーへ登録をする
                    SetLineInfo(strFileFull _
                                 , stTargetLine _
                                 , pIn2String(dataReaderJPG.Item("ファイルキー"), False, "") _
                                 , bolSetIdoKeido _
                                 , CDate(pIn2String(dataReaderJPG.Item("撮影日"), False, "")) _
                                 , CInt(pIn2Number(dataReaderJPG.Item("ごみ箱フラグ"))) _
                                 )
                Loop
            End If
            ' 登録する
            If plstFileList.Count <> 0 Then
                Call PutMemoryToFileList()
            End If
            lblNum.Text = Format(LstFile.Items.Count, "#,##0")
        Catch exException As Exception
            MsgBox("GetPrefecture2FileListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dataReaderJPG IsNot Nothing Then dataReaderJPG.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示の解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, False)

    End Sub

    ''' <summary>
    ''' frmClass:GetAlbum2FileList
    ''' LstFileへアルバム名リストの選択名から写真情報を設定する
    ''' </summary>
    ''' <param name="datDate"></param>
    ''' <remarks></remarks>
    Private Sub GetAlbum2FileList(datDate As Date, datNewDate As Date)
        ' List for an album node: photos in the clicked year, or on the given day, whose album
        ' matches the node.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReaderJPG As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim strTargetLine() As String = Nothing
        Dim stAlbum As String = ""
        Dim datDateStart As Date = DateTime.MinValue
        Dim datDateEnd As Date = DateTime.MinValue
        Dim stTargetLine As String = ""
        Dim strFileFull As String = ""
        Dim strFomart As String = ""
        Dim bolSetIdoKeido As Boolean = False
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked        ' ごみ箱Check
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, True)
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            bolOpenOleDb = True
        End If
        LstFile.Items.Clear()
        lblNum.Text = ""

        If lblClassName.Text = "年月一覧" Then
            strFomart = "dd-HH:mm"
        Else
            strFomart = "MM/dd-HH:mm"
        End If

        stTargetLine = TxtClick.Text
        strTargetLine = Split(stTargetLine, vbTab)
        Try
            ' Part 0 of TxtClick is the album name taken from the root node.
            stAlbum = strTargetLine(0)
            If datDate = mDateNothing Then
                stTargetLine = Mid$(strTargetLine(1), 2, InStr(strTargetLine(1), "(") - 2).Trim
                datDateStart = CDate(stTargetLine & "/01/01")
                datDateEnd = CDate(CStr(pIn2Number(stTargetLine) + 1) & "/01/01")
            Else
                datDateStart = datDate
                datDateEnd = DateAdd("d", 1, datDate)
            End If
            cmd.Connection = pOLEDB
            strSQL = "SELECT "
            strSQL &= " t.* "
            strSQL &= " FROM T_JPGINFO AS t"
            strSQL &= " Where 撮影日DB >= #" & Format(datDateStart, "yyyy/MM/dd") & "# "
            strSQL &= " And   撮影日DB <  #" & Format(datDateEnd, "yyyy/MM/dd") & "# "
            ' <未設定> covers both Null and '' names, matching how the album tree grouped them.
            If stAlbum = "<未設定>" Then
                strSQL &= " And   (t.アルバム名 is null or t.アルバム名 = '')"
            Else
                ' The album name is bound as a parameter, so quotes in the name need no escaping.
                strSQL &= " And   t.アルバム名 = ? "
                cmd.Parameters.AddWithValue("@アルバム名", stAlbum)
            End If
            strSQL &= " And   t.ファイル削除フラグ = 0 "
            If bolDustBox = False Then
                strSQL &= " And   t.ごみ箱フラグ <> 1 "
            End If
            strSQL &= " And   t.作成日 > #" & datNewDate & "# "
            strSQL &= " Order by 撮影日DB,ファイル名"

            cmd.CommandText = strSQL

            dataReaderJPG = cmd.ExecuteReader()
            If dataReaderJPG.HasRows Then
                Do While dataReaderJPG.Read()
                    strFileFull = pAdd_PathFile(pIn2String(dataReaderJPG.Item("パス名"), False, ""), pIn2String(dataReaderJPG.Item("ファイル名"), False, ""))
                    stTargetLine = Format(dataReaderJPG.Item("撮影日DB"), strFomart) & vbTab & pIn2String(dataReaderJPG.Item("ファイル名"), False, "")
                    stTargetLine &= vbTab & pIn2String(dataReaderJPG.Item("ファイルサイズ"), False, "") & vbTab & strFileFull

                    If pIn2Number(dataReaderJPG.Item("緯度数値")) = 0 Then
                        bolSetIdoKeido = False
                    Else
                        bolSetIdoKeido = True
                    End If
                    '　メモリーへ登録をする
                    SetLineInfo(strFileFull _
                                 , stTargetLine _
                                 , pIn2String(dataReaderJPG.Item("ファイルキー"), False, "") _
                                 , bolSetIdoKeido _
                                 , CDate(pIn2String(dataReaderJPG.Item("撮影日"), False, "")) _
                                 , CInt(pIn2Number(dataReaderJPG.Item("ごみ箱フラグ"))) _
                                 )
                Loop
                ' 登録する
                If plstFileList.Count <> 0 Then
                    Call PutMemoryToFileList()
                End If
            End If
            lblNum.Text = Format(LstFile.Items.Count, "#,##0")
        Catch exException As Exception
            MsgBox("GetAlbum2FileListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dataReaderJPG IsNot Nothing Then dataReaderJPG.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示の解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, False)

    End Sub

    ''' <summary>
    ''' frmClass:GetBunrui2FileList
    ''' LstFileへ分類名リストの選択名から写真情報を設定する
    ''' </summary>
    ''' <param name="datDate"></param>
    ''' <remarks></remarks>
    Private Sub GetBunrui2FileList(datDate As Date, datNewDate As Date)
        ' List for a category node. It works the same way as the album list, but on 分類名.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReaderJPG As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim strTargetLine() As String = Nothing
        Dim strBunrui As String = ""
        Dim datDateStart As Date = DateTime.MinValue
        Dim datDateEnd As Date = DateTime.MinValue
        Dim stTargetLine As String = ""
        Dim strFileFull As String = ""
        Dim strFomart As String = ""
        Dim bolSetIdoKeido As Boolean = False
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked         ' ごみ箱Check
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, True)
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            bolOpenOleDb = True
        End If
        LstFile.Items.Clear()
        lblNum.Text = ""

        If lblClassName.Text = "年月一覧" Then
            strFomart = "dd-HH:mm"
        Else
            strFomart = "MM/dd-HH:mm"
        End If

        stTargetLine = TxtClick.Text
        strTargetLine = Split(stTargetLine, vbTab)
        Try
            strBunrui = strTargetLine(0)
            If datDate = mDateNothing Then
                stTargetLine = Mid$(strTargetLine(1), 2, InStr(strTargetLine(1), "(") - 2).Trim
                datDateStart = CDate(stTargetLine & "/01/01")
                datDateEnd = CDate(CStr(pIn2Number(stTargetLine) + 1) & "/01/01")
            Else
                datDateStart = datDate
                datDateEnd = DateAdd("d", 1, datDate)
            End If
            cmd.Connection = pOLEDB
            strSQL = "SELECT "
            strSQL &= " t.* "
            strSQL &= " FROM T_JPGINFO AS t"
            strSQL &= " Where 撮影日DB >= #" & Format(datDateStart, "yyyy/MM/dd") & "# "
            strSQL &= " And   撮影日DB <  #" & Format(datDateEnd, "yyyy/MM/dd") & "# "
            ' <未設定> selects both Null and '' categories, matching the category tree.
            If strBunrui = "<未設定>" Then
                strSQL &= " And  ( t.分類名 is null or t.分類名 = '')"
            Else
                strSQL &= " And   t.分類名 = ? "
                cmd.Parameters.AddWithValue("@分類名", strBunrui)
            End If
            strSQL &= " And   t.ファイル削除フラグ = 0 "
            If bolDustBox = False Then
                strSQL &= " And   t.ごみ箱フラグ <> 1 "
            End If
            strSQL &= " And   t.作成日 > #" & datNewDate & "# "
            strSQL &= " Order by 撮影日DB,ファイル名"

            cmd.CommandText = strSQL

            dataReaderJPG = cmd.ExecuteReader()
            If dataReaderJPG.HasRows Then
                Do While dataReaderJPG.Read()
                    strFileFull = pAdd_PathFile(pIn2String(dataReaderJPG.Item("パス名"), False, ""), pIn2String(dataReaderJPG.Item("ファイル名"), False, ""))
                    stTargetLine = Format(dataReaderJPG.Item("撮影日DB"), strFomart) & vbTab & pIn2String(dataReaderJPG.Item("ファイル名"), False, "")
                    stTargetLine &= vbTab & pIn2String(dataReaderJPG.Item("ファイルサイズ"), False, "") & vbTab & strFileFull

                    If pIn2Number(dataReaderJPG.Item("緯度数値")) = 0 Then
                        bolSetIdoKeido = False
                    Else
                        bolSetIdoKeido = True
                    End If
                    '　メモリーへ登録をする
                    SetLineInfo(strFileFull _
                                 , stTargetLine _
                                 , pIn2String(dataReaderJPG.Item("ファイルキー"), False, "") _
                                 , bolSetIdoKeido _
                                 , CDate(pIn2String(dataReaderJPG.Item("撮影日"), False, "")) _
                                 , CInt(pIn2Number(dataReaderJPG.Item("ごみ箱フラグ"))) _
                                 )
                Loop
                ' 登録する
                If plstFileList.Count <> 0 Then
                    Call PutMemoryToFileList()
                End If
            End If
            lblNum.Text = Format(LstFile.Items.Count, "#,##0")
        Catch exException As Exception
            MsgBox("GetBunrui2FileListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dataReaderJPG IsNot Nothing Then dataReaderJPG.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示の解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, False)

    End Sub

    ''' <summary>
    ''' frmClass:GetTenpo2FileList
    ''' LstFileへ施設店舗名リストの選択名から写真情報を設定する
    ''' </summary>
    ''' <param name="datDate"></param>
    ''' <remarks></remarks>
    Private Sub GetTenpo2FileList(datDate As Date, datNewDate As Date)
        ' List for a store node. It filters by prefecture and store name, and adds a date range
        ' only when a prefecture is named and datDate is given.
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReaderJPG As System.Data.OleDb.OleDbDataReader = Nothing
        Dim strSQL As String = ""                   ' SQL
        Dim bolOpenOleDb As Boolean = False             ' OleoConnect接続ファイルフラグ
        Dim strTargetLine() As String = Nothing
        Dim stPrefecture As String = ""
        Dim strTenpo As String = ""
        Dim datDateStart As Date = DateTime.MinValue
        Dim datDateEnd As Date = DateTime.MinValue
        Dim bolDateWhere As Boolean = False
        Dim stTargetLine As String = ""
        Dim strFileFull As String = ""
        Dim strFomart As String = ""
        Dim bolSetIdoKeido As Boolean = False
        Dim bolDustBox As Boolean = frmPhotoView.ChkDustBox.Checked          ' ごみ箱Check
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, True)
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Exit Sub
            bolOpenOleDb = True
        End If
        LstFile.Items.Clear()
        ' 撮影日の初期化
        Try
            cmd.Connection = pOLEDB

            strSQL = " UPDATE T_JPGINFO AS t "
            strSQL &= " SET t.撮影日DB = Format$([撮影日],'yyyy/MM/dd HH:mm:ss')"
            strSQL &= " WHERE t.撮影日DB Is Null"
            strSQL &= " AND   t.ファイル削除フラグ = 0 "

            cmd.CommandText = strSQL

            cmd.ExecuteNonQuery()
        Catch exException As Exception
            MsgBox("GetTenpo2FileListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        lblNum.Text = ""

        If lblClassName.Text = "年月一覧" Then
            strFomart = "dd-HH:mm"
        Else
            ' A two-digit year is shown, because a store node spans all years.
            strFomart = "yy/MM/dd-HH:mm"
        End If

        stTargetLine = TxtClick.Text
        strTargetLine = Split(stTargetLine, vbTab)
        Try
            stPrefecture = strTargetLine(0)
            ' Part 1 of TxtClick is "/store name (count)". The name is the text between the "/"
            ' and the "(", and unlike the year parsers this result is not passed through Trim.
            strTenpo = pIn2String(Mid$(strTargetLine(1), 2, InStr(strTargetLine(1), "(") - 2), False, "")
            cmd.Connection = pOLEDB
            ' With no date, the 1990–2099 values are set but bolDateWhere stays False, so no date
            ' condition is added.
            If datDate = mDateNothing Then
                datDateStart = CDate("1990/01/01")
                datDateEnd = CDate("2099/12/31")
            Else
                bolDateWhere = True
                datDateStart = datDate
                datDateEnd = DateAdd("d", 1, datDate)
            End If
            strSQL = "SELECT "
            strSQL &= " t.* "
            strSQL &= " FROM T_JPGINFO AS t"

            ' For the <未設定> prefecture, the LEFT join keeps unmatched photos. A <未設定> store then
            ' selects every photo whose prefecture is Null, while a named store selects by store
            ' name alone; neither case has a date limit.
            If stPrefecture = "<未設定>" Then
                strSQL &= "       LEFT OUTER JOIN M_GEOINFO AS m "
                strSQL &= "           ON  t.経度数値 = m.経度数値 "
                strSQL &= "           AND t.緯度数値 = m.緯度数値 "
                If strTenpo = "<未設定>" Then
                    strSQL &= " Where   m.都道府県名 Is Null "
                Else
                    strSQL &= " Where   t.施設店舗名 = ?"
                    cmd.Parameters.AddWithValue("@施設店舗名", strTenpo)
                End If
            Else
                strSQL &= "       INNER JOIN M_GEOINFO AS m "
                strSQL &= "           ON  t.経度数値 = m.経度数値 "
                strSQL &= "           AND t.緯度数値 = m.緯度数値 "

                ' At most two parameters, prefecture then store, are added here, in the same order
                ' as their "?" markers.
                strSQL &= " Where m.都道府県名 = ? "
                cmd.Parameters.AddWithValue("@都道府県名", stPrefecture)
                If strTenpo = "<未設定>" Then
                    strSQL &= " And  ( t.施設店舗名 Is Null or  t.施設店舗名 = '' )"
                Else
                    strSQL &= " And   t.施設店舗名 = ?"
                    cmd.Parameters.AddWithValue("@施設店舗名", strTenpo)
                End If
                ' The date range is added only in this named-prefecture branch.
                If bolDateWhere = True Then
                    strSQL &= " AND   撮影日DB >= #" & Format(datDateStart, "yyyy/MM/dd") & "# "
                    strSQL &= " And   撮影日DB <  #" & Format(datDateEnd, "yyyy/MM/dd") & "# "
                End If
            End If
            strSQL &= " And   t.ファイル削除フラグ = 0 "
            If bolDustBox = False Then
                strSQL &= " And   t.ごみ箱フラグ <> 1 "
            End If
            strSQL &= " And   t.作成日 > #" & datNewDate & "# "
            ' This list is ordered by 撮影日 rather than 撮影日DB.
            strSQL &= " Order by t.撮影日,t.ファイル名"
            cmd.CommandText = strSQL

            dataReaderJPG = cmd.ExecuteReader()
            If dataReaderJPG.HasRows Then
                Do While dataReaderJPG.Read()
                    strFileFull = pAdd_PathFile(pIn2String(dataReaderJPG.Item("パス名"), False, ""), pIn2String(dataReaderJPG.Item("ファイル名"), False, ""))
                    stTargetLine = Format(dataReaderJPG.Item("撮影日DB"), strFomart) & vbTab & pIn2String(dataReaderJPG.Item("ファイル名"), False, "")
                    stTargetLine &= vbTab & pIn2String(dataReaderJPG.Item("ファイルサイズ"), False, "") & vbTab & strFileFull

                    If pIn2Number(dataReaderJPG.Item("緯度数値")) = 0 Then
                        bolSetIdoKeido = False
                    Else
                        bolSetIdoKeido = True
                    End If

                    '　メモリーへ登録をする
                    SetLineInfo(strFileFull _
                                 , stTargetLine _
                                 , pIn2String(dataReaderJPG.Item("ファイルキー"), False, "") _
                                 , bolSetIdoKeido _
                                 , CDate(pIn2String(dataReaderJPG.Item("撮影日"), False, "")) _
                                 , CInt(pIn2Number(dataReaderJPG.Item("ごみ箱フラグ"))) _
                                 )
                Loop
                '登録する
                If plstFileList.Count <> 0 Then
                    Call PutMemoryToFileList()
                End If
            End If
            lblNum.Text = Format(LstFile.Items.Count, "#,##0")
        Catch exException As Exception
            MsgBox("GetBunrui2FileListで処理エラーがありました." & vbCrLf _
                & " " & exException.Message & vbCrLf _
                & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dataReaderJPG IsNot Nothing Then dataReaderJPG.Close()
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        ' MessageをFormの前面へ表示の解除
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "写真一覧を作成中です...", 3)
        pShowSoptBotton(frmPhotoMDI, frmPhotoMDI.CmdStop, frmPhotoMDI.lblMessage, False)

    End Sub

    ''' <summary>
    ''' frmClass:GetIdoKeido1kmData
    ''' MAPより住所情報から抽出する
    ''' </summary>
    ''' <param name="dblScale">表示切替</param>
    ''' <param name="dblIdo">(オプション)位置情報(度単位):緯度</param>
    ''' <param name="dblKeido">(オプション)位置情報(度単位):経度</param>
    ''' <remarks></remarks>
    Public Sub pGetIdoKeido1kmData(dblScale As Double, dblIdo As Double, dblKeido As Double)
        ' Public entry with an explicit centre and no year window. A dblIdo of 0 falls back to the
        ' position in the viewer's grid.
        Call GetIdoKeido1kmData(dblScale, False, dblIdo, dblKeido)
    End Sub

    ''' <summary>
    ''' frmClass:GetIdoKeido1kmData
    ''' MAPより住所情報から抽出する
    ''' </summary>
    ''' <param name="dblScale">表示切替</param>
    ''' <param name="bolWhereDate">(オプション)年 WHERE</param>
    ''' <param name="dblIdoIn">(オプション)位置情報(度単位):緯度</param>
    ''' <param name="dblKeidoIn">(オプション)位置情報(度単位):経度</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetIdoKeido1kmData(dblScale As Double, _
                                        Optional bolWhereDate As Boolean = True, _
                                        Optional dblIdoIn As Double = 0, _
                                        Optional dblKeidoIn As Double = 0) As eRetCode
        ' eRetCode.ok is set only after the query and the fill complete. A connection or query
        ' failure leaves failed.
        GetIdoKeido1kmData = eRetCode.failed
        Dim cmd As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand
        Dim dataReaderJPG As System.Data.OleDb.OleDbDataReader = Nothing       ' JPG情報(DB)
        Dim strSQL As String = ""                   ' SQL
        Dim strWhere As String = ""                 ' where
        Dim bolOpenOleDb As Boolean = False       ' OleDbConnect接続ファイルフラグ
        Dim dblIdo As Double                    ' 緯度
        Dim dblKeido As Double                  ' 経度
        Dim strJPGDatePattern As String = "yy/MM/dd"      ' 日付型Pattern
        Dim stTargetLine As String = ""
        Dim strFileFull As String = ""
        Dim datDate1 As Date = DateTime.MinValue                    ' 日付
        Dim datDate2 As Date = DateTime.MinValue                    ' 日付
        Dim bolSetIdoKeido As Boolean = False
        ' 緯度・経度の取得
        dblIdo = pIn2Number(frmPhotoView.objGrid(1, 6).Value)
        ' The centre comes from frmPhotoView.objGrid, column 1 rows 6 and 7, unless dblIdoIn is
        ' non-zero.
        dblKeido = pIn2Number(frmPhotoView.objGrid(1, 7).Value)
        ' 緯度・経度が指定された場合
        If dblIdoIn <> 0 Then
            dblIdo = dblIdoIn
            dblKeido = dblKeidoIn
        End If

        '範囲計算
        Dim dblIdo1 As Double = dblIdo - 0.010242 * dblScale
        Dim dblKeido1 As Double = dblKeido - 0.010242 * dblScale
        Dim dblIdo2 As Double = dblIdo + 0.010242 * dblScale
        Dim dblKeido2 As Double = dblKeido + 0.010242 * dblScale

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                GetIdoKeido1kmData = eRetCode.failed
                Exit Function
            End If
            bolOpenOleDb = True
        End If

        ' 格納されている情報を削除する
        plstFileList = New List(Of pinfLine)

        ' plstFileList was just replaced and the list is cleared directly. Unlike GetFileList,
        ' this path leaves the row height, draw mode, form state and pStop as they are.
        LstFile.Items.Clear()

        ' 年のWHERE
        If bolWhereDate = True Then
            ' The year window runs from the date in grid cell (1, 5), cut to midnight, to the same
            ' date one year later: 2023/05/10 gives 2023/05/10 up to 2024/05/10.
            datDate1 = CDate(Format(frmPhotoView.objGrid(1, 5).Value, "yyyy/MM/dd"))
            datDate2 = DateAdd("yyyy", 1, datDate1)
            strWhere = " And 撮影日DB >= #" & Format(datDate1, "yyyy/MM/dd") & "# "
            strWhere &= " And   撮影日DB <  #" & Format(datDate2, "yyyy/MM/dd") & "# "
        End If

        Try
            cmd.Connection = pOLEDB
            strSQL = "Select "
            strSQL &= " * "
            strSQL &= " From T_JPGINFO "
            strSQL &= " Where ファイル削除フラグ = 0 "
            ' Dust-box records are always left out here, whatever ChkDustBox says. No
            ' creation-date cutoff applies.
            strSQL &= " And   ごみ箱フラグ <> 1 "
            strSQL &= " And ("
            ' Only the latitude band is tested in SQL, with the bounds inserted through
            ' Double.ToString. Longitude is tested in the loop below.
            strSQL &= "       緯度数値 >= " & dblIdo1.ToString
            strSQL &= "   AND "
            strSQL &= "       緯度数値 <= " & dblIdo2.ToString
            strSQL &= " ) "
            strSQL &= strWhere
            strSQL &= " Order by 撮影日DB"
            cmd.CommandText = strSQL

            dataReaderJPG = cmd.ExecuteReader()
            If dataReaderJPG.HasRows Then
                Do While dataReaderJPG.Read()
                    '経度
                    dblKeido = pIn2Number(dataReaderJPG.Item("経度数値"))
                    ' Rows outside the longitude band are skipped without being stored.
                    If dblKeido >= dblKeido1 And _
                        dblKeido <= dblKeido2 Then
                        strFileFull = pAdd_PathFile(pIn2String(dataReaderJPG.Item("パス名"), False, ""), pIn2String(dataReaderJPG.Item("ファイル名"), False, ""))
                        ' The date column is yy/MM/dd, because hits can span many years.
                        stTargetLine = Format(dataReaderJPG.Item("撮影日DB"), strJPGDatePattern) & vbTab & pIn2String(dataReaderJPG.Item("ファイル名"), False, "")
                        stTargetLine &= vbTab & pIn2String(dataReaderJPG.Item("ファイルサイズ"), False, "") & vbTab & strFileFull
                        ' 緯度が「0」以外の場合
                        If pIn2Number(dataReaderJPG.Item("緯度数値")) = 0 Then
                            bolSetIdoKeido = False
                        Else
                            bolSetIdoKeido = True
                        End If
                        '　メモリーへ登録をする
                        SetLineInfo(strFileFull _
                                     , stTargetLine _
                                     , pIn2String(dataReaderJPG.Item("ファイルキー"), False, "") _
                                     , bolSetIdoKeido _
                                     , CDate(pIn2String(dataReaderJPG.Item("撮影日"), False, "")) _
                                     , CInt(pIn2Number(dataReaderJPG.Item("ごみ箱フラグ"))) _
                                     )
                    End If
                Loop
            End If
            ' 登録する
            If plstFileList.Count <> 0 Then
                Call PutMemoryToFileList()
            End If
            lblNum.Text = Format(LstFile.Items.Count, "#,##0")
            dataReaderJPG.Close()
            GetIdoKeido1kmData = eRetCode.ok
        Catch exException As Exception
            MsgBox("エラーがありました." & vbCrLf _
                & " " & exException.Message _
                , MsgBoxStyle.Critical, "確認")
        Finally
            cmd.Dispose()
        End Try

        'Connectionが無い場合
        If bolOpenOleDb = True Then
            ' Closes the connection only if this method opened it.
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function

    ''' <summary>
    ''' メモリーのデータをLstFileへ登録する
    ''' </summary>
    ''' <remarks>
    ''' メモリーの情報をLstFileへ登録する為,
    ''' リスト情報の更新では,新規呼出しのCall時点より,一体化処理を行う
    ''' </remarks>
    Private Sub PutMemoryToFileList()
        ' ファイルのListへの登録
        Dim intCount As Integer = plstFileList.Count
        Dim i As Integer

        ' The progress bar on the main form runs from 0 to the record count.
        frmPhotoMDI.objProgressBar.Visible = True
        frmPhotoMDI.objProgressBar.Minimum = 0
        frmPhotoMDI.objProgressBar.Maximum = intCount
        frmPhotoMDI.objProgressBar.Value = 0
        ' 情報を一覧へ登録する
        For i = 0 To intCount - 1
            ' Line情報を設定
            SetLstFile2FileInfo( _
                plstFileList.Item(i).strFileFull, _
                plstFileList.Item(i).strLine)
            ' Progressの位置変更
            frmPhotoMDI.objProgressBar.Value = i
            ' Messages are pumped every tenth item (i = 0, 10, 20, …). This lets the stop button
            ' be clicked and the list repaint during a long fill.
            If i Mod 10 = 0 Then
                Application.DoEvents()
            End If
            ' Stopフラグがある場合
            If pStop = True Then
                ' A stop leaves LstFile holding only the first items. plstFileList keeps every
                ' record, and its first LstFile.Items.Count entries still match the rows one for
                ' one.
                Exit For
            End If

        Next
        ' The bar is hidden whether the fill finished or was stopped.
        frmPhotoMDI.objProgressBar.Visible = False
    End Sub

#End Region

#End Region

#Region "コントロール"
    '================================================================================
    ' コントロール
    '================================================================================

    ''' <summary>
    ''' フォーム:objPic
    ''' </summary>
    ''' <param name="image"></param>
    ''' <param name="w"></param>
    ''' <param name="h"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function createThumbnail(ByVal image As Image, _
                                    ByVal w As Integer, _
                                    ByVal h As Integer) As Image

        '幅の倍率
        Dim rateW As Double = CDbl(w) / CDbl(image.Width)
        '高さの倍率
        Dim rateH As Double = CDbl(h) / CDbl(image.Height)
        '小さい方の倍率に合わせる
        Dim rate As Double = Math.Min(rateW, rateH)
        '縮小サイズの決定
        Dim sw As Integer = CInt(image.Width * rate)
        ' The smaller ratio is used so the image fits inside w×h with its proportions kept. For
        ' 400×300 into 40×40 the ratios are 0.1 and 0.133, so 0.1 is used and the result is 40×30.
        Dim sh As Integer = CInt(image.Height * rate)
        'サムネイルの作成
        Dim tnImage As Image = New Bitmap(image, sw, sh)

        ' The returned Bitmap is new; the source image is not changed.
        Return tnImage
    End Function

    ''' <summary>
    ''' frmClass:SetBmp
    ''' 登録イメージを作成・登録する
    ''' </summary>
    ''' <param name="strFile">イメージファイル名</param>
    ''' <returns>result Code</returns>
    ''' <remarks></remarks>
    Private Function SetBmp(strFile As String) As eRetCode
        Dim intBmpWidth As Integer = 0
        Dim intBmpHight As Integer = 0
        Dim infJpg As pinfJPG = New pinfJPG
        ' The current row height, set by GetFileList, bounds the thumbnail.
        Dim intHight As Integer = LstFile.ItemHeight

        'Imageオブジェクトの作成
        Dim bmpPic As Bitmap = Nothing
        Try
            ' Opens the file as a Bitmap. Any failure, including a missing file, goes to the Catch
            ' block.
            bmpPic = New Bitmap(strFile)
            intBmpWidth = bmpPic.Width
            intBmpHight = bmpPic.Height

            '回転係数の取得
            pGetExifInfo(bmpPic, infJpg)
            ' objPic starts square at the row height, and then one side is shrunk to keep the
            ' photo's proportions.
            objPic.Height = intHight
            objPic.Width = intHight
            ' 縦の写真の場合
            If infJpg.bolTate Then
                ' When pGetExifInfo sets infJpg.bolTate, the bitmap is turned 90 degrees before
                ' scaling. The width and height saved above are the values from before the turn.
                bmpPic.RotateFlip(RotateFlipType.Rotate90FlipNone)
                ' 幅が高さより大きい場合
                If intBmpWidth > intBmpHight Then
                    ' Example: a 4000×3000 file with bolTate at row height 40. Width is greater
                    ' than height, so the width becomes 40×3000/4000 = 30 and the height stays 40.
                    objPic.Width = CInt(objPic.Height * (intBmpHight / intBmpWidth))
                Else
                    ' Otherwise the height is reduced instead: a 3000×4000 file gives height
                    ' 40×3000/4000 = 30 and width 40.
                    objPic.Height = CInt(objPic.Width * (intBmpWidth / intBmpHight))
                End If
            Else
                ' Without rotation the width follows the aspect ratio: 4000×3000 at row height 40
                ' gives width CInt(40×1.333) = 53 and height 40.
                objPic.Width = CInt(objPic.Height * (intBmpWidth / intBmpHight))
            End If
            'System.Windows.Forms.PictureBox.Imageプロパティに画像をセット（シンプルなバージョン）
            Dim dstImage As Bitmap = New Bitmap(objPic.Width, objPic.Height)
            Dim grph As Graphics = Graphics.FromImage(dstImage)
            grph.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            grph.DrawImage(bmpPic, 0, 0, objPic.Width, objPic.Height)
            bmpPic.Dispose()
            grph.Dispose()
            ' A new bitmap is assigned on every call, so each list item that SetLstFile2FileInfo
            ' adds holds its own image object.
            objPic.Image = dstImage

            SetBmp = eRetCode.ok
        Catch exException As Exception
            ' An unreadable file gets a blank image of the row height, so each entry keeps its
            ' own image.
            If bmpPic IsNot Nothing Then bmpPic.Dispose()
            objPic.Image = New Bitmap(intHight, intHight)
            SetBmp = eRetCode.failed
        End Try
    End Function

    ''' <summary>
    ''' frmClass:LstFileNextPrev
    ''' LstFileの次・前写真を選択する。
    ''' </summary>
    ''' <param name="bolNext">True:Next False:Prev</param>
    ''' <remarks></remarks>
    Public Sub pLstFileNextPrev(bolNext As Boolean)
        Dim lngIndex As Integer

        ' With several rows selected, SelectedIndex is the lowest selected row, and stepping
        ' starts from there.
        lngIndex = LstFile.SelectedIndex

        ' Prev
        If bolNext = False Then
            ' 何もない場合
            If LstFile.Items.Count = 0 Then
                Exit Sub
            End If
            Try
                ' 先頭の場合
                If lngIndex = 0 Then
                Else
                    ' Clearing first drops any multi-selection, so exactly one row is selected
                    ' afterwards. Each change raises SelectedIndexChanged, which updates the
                    ' viewer.
                    LstFile.SelectedIndex = -1
                    LstFile.SetSelected(lngIndex - 1, True)
                End If
            Catch exException As Exception

            End Try
        Else
            ' 何もない場合
            If LstFile.Items.Count = 0 Then
                Exit Sub
            End If
            Try
                ' 最終件の場合
                If LstFile.SelectedIndex + 1 = LstFile.Items.Count Then
                Else
                    LstFile.SelectedIndex = -1
                    ' With nothing selected, lngIndex is -1, so Next selects row 0.
                    LstFile.SetSelected(lngIndex + 1, True)
                End If
            Catch exException As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' frmClass:SetComboBox
    ''' コンボボックスを設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetComboBox()
        ' Items appear in the drop-down in the order they are added here; GetDateWhereToDate
        ' matches them by text.
        CmbDateWhere.Items.Add(mMSG_全て)
        CmbDateWhere.Items.Add(mMSG_今日)
        CmbDateWhere.Items.Add(mMSG_昨日)
        CmbDateWhere.Items.Add(mMSG_03日)
        CmbDateWhere.Items.Add(mMSG_07日)
        CmbDateWhere.Items.Add(mMSG_14日)
        CmbDateWhere.Items.Add(mMSG_30日)
        ' The initial filter is 全て. During Load, GetSaveFormSetting may replace it with the saved
        ' value.
        CmbDateWhere.Text = mMSG_全て
    End Sub

    ''' <summary>
    ''' frmClass:GetDateWhereToDate
    ''' 日付Where区分から取込み日付の条件日付を取得する
    ''' </summary>
    ''' <param name="strDateWhere">日付Where区分</param>
    ''' <returns>条件日付</returns>
    ''' <remarks></remarks>
    Private Function GetDateWhereToDate(strDateWhere As String) As Date
        ' Unknown labels fall through and return MinValue, the same as 全て.
        Dim datWhere As Date = DateTime.MinValue

        Select Case strDateWhere
            Case mMSG_全て
                ' 条件なし
            Case mMSG_今日
                ' Each choice goes back one day more than its label: 今日 subtracts 1 day, 昨日 2,
                ' 03日前 4, 07日前 8, 14日前 15 and 30日前 31, always from the current time. For 03日前
                ' chosen at 10:00, the cutoff is 10:00 four days earlier, and the builders keep
                ' only records whose 作成日 is later than that.
                datWhere = DateAdd(DateInterval.Day, -1, Now)
            Case mMSG_昨日
                datWhere = DateAdd(DateInterval.Day, -2, Now)
            Case mMSG_03日
                datWhere = DateAdd(DateInterval.Day, -4, Now)
            Case mMSG_07日
                datWhere = DateAdd(DateInterval.Day, -8, Now)
            Case mMSG_14日
                datWhere = DateAdd(DateInterval.Day, -15, Now)
            Case mMSG_30日
                datWhere = DateAdd(DateInterval.Day, -31, Now)
        End Select

        ' The result is used as an exclusive lower bound on 作成日 in every tree and list query.
        Return datWhere
    End Function

#End Region

End Class
