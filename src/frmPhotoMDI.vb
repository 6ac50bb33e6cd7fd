' Runs the main MDI window of a photo-organising application: it creates and tiles the child forms
' (classification tree, photo list, map and log) and drives startup and shutdown. Load reads
' settings and calls AppIni to place the children. Shown then runs once: it positions the log
' form, checks the data file and table, loads the classification list, reselects the last node,
' and opens the import dialog when no photos are stored. Resizing and the window button re-tile
' the children through pFormArrange. Two check boxes are kept in a colon-separated ini file that
' is read on load and rewritten on close.
Imports System.Windows.Forms

Public Class frmPhotoMDI
    ''' <summary>
    ''' Separates key from value in each settings-file line; the key that GetSaveFormSetting
    ''' extracts keeps this separator at its end.
    ''' </summary>
    Private Const mKEY_KUGI As String = ":"

    ''' <summary>
    ''' Set by the first Shown run so that later Shown events only refocus the window; AppIni resets
    ''' it to False during Load, before Shown fires.
    ''' </summary>
    Private mShown As Boolean = False

    ''' <summary>
    ''' Used as a margin in the layout sums; a 17-pixel system bar makes this 18.
    ''' </summary>
    Private mintScrollBarH As Integer = SystemInformation.HorizontalScrollBarHeight + 1 '平面スクロールバーの高さ
    ''' <summary>
    ''' When less height than this is available, pFormArrange stops stretching the classification
    ''' form and uses fixed sizes instead.
    ''' </summary>
    Private mintClassFrmH As Integer = 340 '写真分類の最低高さ
    Private mintClassTreeH As Integer = 150 '写真分類のツリーの高さ基準
    ''' <summary>
    ''' Re-entry guard for CmdToolConvert_Click, true while a lookup is running.
    ''' </summary>
    Private mbolEvents As Boolean = False

    ''' <summary>
    ''' Saves in order: shared window settings, this form's ini file, the log form's settings, and
    ''' the viewer's only when pbolLoadFormViewer records that it was opened.
    ''' </summary>
    Private Sub frmPhotoMDI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '設定保存
        pGetSaveFormSetting(eGetSave.eSave, Me, True, False, True, False, False, False, False)
        '該当フォームの設定保存
        Call GetSaveFormSetting(eGetSave.eSave)
        'ログ画面の設定保存
        frmLog.frmLog_FormClosing(sender, e)
        'Viewer開いていたら
        If pbolLoadFormViewer Then frmViewer.frmViewer_FormClosing(sender, e)
    End Sub

    ''' <summary>
    ''' Runs before Shown, so the child forms placed by AppIni already exist when Shown uses them.
    ''' </summary>
    Private Sub frmMDI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '設定取り込み
        pGetSaveFormSetting(eGetSave.eGet, Me, True, False, True, False, False, True, False)
        '該当フォームの設定取り込み
        Call GetSaveFormSetting(eGetSave.eGet)
        frmLog.pGetLog()
        pChkMDBFiles()
        'アプリケーションの初期設定
        Call AppIni()
    End Sub

    '----------------------------------
    'Form load処理
    '----------------------------------
    Private Sub frmPhotoMDI_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Filled by reference with the stored photo count further down.
        Dim lngCount As Integer = 0
        Dim objTree As TreeView
        Dim strTop As String
        Dim strSel As String
        Dim objNode As TreeNode = Nothing

        If mShown Then Me.Focus() : Exit Sub
        mShown = True

        ' The waiting label stays up through the data checks and the shortcut step.
        pShowMessage("準備中です...", True)
        '画面再描画を無効化
        pControlRedrawOff(Me)
        'ログ画面のロード
        Call FormLoadLog()
        '再描画を有効化します
        pControlRedrawOn(Me)

        'ファイルの存在を確認
        pRetVal = pChk_File(pGetMDBFile)
        'ファイルがない時は情報を表示
        If pRetVal = eRetCode.failed Then
            ' When the data file is missing, the log window is made visible and passed to
            ' pErrorControl, and the tree is not loaded.
            MsgBox("写真情報を格納するファイルが存在しません." & vbCrLf & "PhotoDevに連絡してください.", MsgBoxStyle.Critical, "確認")
            frmLog.Visible = True
            '終了
            frmLog.pErrorControl()
        Else
            'テーブルがない時は作成
            Call pChkTable()

            '写真分類の読込
            frmClass.pLoadList(True)

            '前回の年月を表示
            objTree = frmClass.objTree
            ' Node texts saved from the previous session: strTop is the parent node's text and
            ' strSel the child's.
            strTop = frmClass.TxtNodeTop.Text
            strSel = frmClass.TxtNodeSelect.Text

            ' A non-zero Length converts to True, so an empty saved selection skips the search.
            If strSel.Length Then
                ' GetAllNodes flattens the whole tree, so nested nodes are checked too. Only a
                ' node with a parent can match, and Exit For keeps the first match. For example,
                ' saved "A" and "B" select child "B" under parent "A", but not a "B" under any
                ' other parent.
                For Each objNode In GetAllNodes(objTree.Nodes)
                    ' AndAlso keeps root nodes from dereferencing a null Parent. The following And
                    ' binds tighter, so both text tests run only after that check. The parent text
                    ' is trimmed; the child text is compared as it is.
                    If objNode.Parent IsNot Nothing AndAlso
                       objNode.Parent.Text.ToString.Trim = strTop And objNode.Text = strSel Then
                        With objTree
                            .SelectedNode = objNode
                            .Focus()
                            Exit For
                        End With
                    End If
                Next
            End If

        End If

        'ショートカット作成
        If Not ChkShoutCut.Checked Then
            ' No question is asked when the shortcut already exists.
            If pChk_ShortcutMyApp("写真の整理") = eRetCode.failed Then
                If MessageBox.Show(Me, "デスクトップにショートカットを作成しますか?", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    pCreateCurrentExeShoutCut("写真の整理", "", "", "")
                End If
            End If
            'ショートカットの作成を行った.次回から表示しない
            ChkShoutCut.Checked = True
        End If

        ' Passing False hides the label and clears the toolbar text.
        pShowMessage("準備中です...", False)

        'データ件数の確認
        pRetVal = pOLEDBGetTJPINFO2PhotoCount(lngCount)

        ' An empty photo table opens the import dialog modally with the main window disabled;
        ' otherwise focus returns to the main window.
        If lngCount = 0 Then
            '起動時にTjpInfoにデータがない時は,インポートを行う
            Me.Enabled = False
            frmImport.MaximizeBox = False
            frmImport.MinimizeBox = False
            frmImport.ShowDialog()
            ' After disposal, the next use of the default instance frmImport builds a new form.
            frmImport.Dispose()
        Else
            Me.Focus()
        End If

    End Sub

    '----------------------------------
    'フォームのサイズ変更時のイベント
    '----------------------------------
    Public Sub frmPhotoMDI_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Every size change re-tiles the children from the current client size.
        pFormArrange()
    End Sub

    Private Sub CmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        ' Raises the shared stop flag and disables the button so it cannot be pressed again.
        pStop = True
        CmdStop.Enabled = False
    End Sub

    Private Sub objImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objImport.Click
        ' Child forms are closed first, and DoEvents lets those closings finish before the modal
        ' import dialog opens.
        Me.Enabled = False
        pShowForm(eShowForm.eCloseAll, eEditPhotoMode.eDustBox)
        Application.DoEvents()

        frmImport.MaximizeBox = False
        frmImport.MinimizeBox = False
        frmImport.ShowDialog()
        frmImport.Dispose()
    End Sub

    Private Sub TxtAddressName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAddressName.GotFocus
        ' The IME is on only while the address box has focus and is switched off again when focus
        ' leaves.
        TxtAddressName.TextBox.ImeMode = System.Windows.Forms.ImeMode.On
    End Sub

    Private Sub TxtAddressName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAddressName.LostFocus
        TxtAddressName.TextBox.ImeMode = System.Windows.Forms.ImeMode.Off
    End Sub

    Private Sub TxtAddressName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtAddressName.KeyPress
        'Enter キーで変換
        If e.KeyChar = Chr(Keys.Enter) Then
            ' Enter runs the same coordinate lookup as the convert button.
            CmdToolConvert_Click(sender, e)
            '「ピッ」という警告音を止めます。
            e.Handled = True
        End If

    End Sub

    Public Sub CmdOutPut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdOutPut.Click
        ' The viewer is closed before the output dialog opens modally with the main window
        ' disabled.
        pCloseFormViewer()

        'メニュー非表示
        Me.Enabled = False
        frmOutPut.ShowDialog()
        frmOutPut.Dispose()
    End Sub

    Private Sub CmdIE_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdIE.Click
        Dim strEncode As String = ""
        ' With no keyword the default page opens. With a keyword, the text is URL-encoded as UTF-8
        ' into the search query, so a space becomes "+" and non-ASCII characters become %XX bytes.
        Dim strUrl As String = "http://yahoo.co.jp/"
        '検索キーワードを入れた後で、UTF-8でエンコード
        If TxtAddressName.Text.Length Then
            strEncode = System.Web.HttpUtility.UrlEncode(TxtAddressName.Text, System.Text.Encoding.GetEncoding("utf-8"))

            strUrl = "http://search.yahoo.co.jp/search?p=" & strEncode & "&aq=-1&oq=&ei=UTF-8&fr=sfp_as&x=wrt"
        End If
        ' Any exception from pStartOpener is swallowed, so a failed launch shows no message.
        Try
            pStartOpener(strUrl)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub objMenuToolsOutPut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objMenuToolsOutPut.Click
        CmdOutPut_Click(sender, e)
    End Sub

    Private Sub objMenuFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objMenuFileClose.Click
        Me.Close()
    End Sub

    Private Sub objHelpMenuGalratec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objHelpMenuGalratec.Click
        pExecuteFile("http://www.photodev.example/")
    End Sub

    Private Sub CmdPutJPG_Click(sender As Object, e As EventArgs) Handles CmdPutJPG.Click
        ' The tool menus all pass the eDustBox mode, and the first argument chooses which form
        ' pShowForm opens.
        pShowForm(eShowForm.ePutJPG, eEditPhotoMode.eDustBox)
    End Sub

    Public Sub objMenuToolsTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objMenuToolsTitle.Click
        pShowForm(eShowForm.eTitle, eEditPhotoMode.eDustBox)
    End Sub

    Private Sub objMenuToolsEditPhotoDustBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objMenuToolsEditPhotoDustBox.Click
        pShowForm(eShowForm.eDustBox, eEditPhotoMode.eDustBox)
    End Sub

    Private Sub objMenuToolsAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles objMenuToolsAddress.Click
        pShowForm(eShowForm.eAddress, eEditPhotoMode.eDustBox)
    End Sub

    Public Sub objMenuToolsEditPhotoInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objMenuToolsEditPhotoInfo.Click
        pShowForm(eShowForm.ePhotoInfo, eEditPhotoMode.eDustBox)
    End Sub

    Private Sub objHelpMenuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objHelpMenuHelp.Click
        pExecuteFile("http://www.photodev.example/files/PHOTOMANUAL.pdf")
    End Sub

    Private Sub objHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objHelp.Click
        ' The toolbar help button shares the help menu handler.
        objHelpMenuHelp_Click(sender, e)
    End Sub

    Private Sub CmdWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdWindow.Click
        ' Re-runs the layout through the resize handler.
        frmPhotoMDI_Resize(sender, e)
    End Sub

    Private Sub objMenuToolsHtml_Click(sender As Object, e As EventArgs) Handles objMenuToolsHtml.Click
        ' Same pattern as the import command: close the children, let the closings process, then
        ' show the dialog modally and dispose it.
        Me.Enabled = False
        pShowForm(eShowForm.eCloseAll, eEditPhotoMode.eDustBox)
        Application.DoEvents()
        frmHtml.MaximizeBox = False
        frmHtml.MinimizeBox = False
        frmHtml.ShowDialog()
        frmHtml.Dispose()
    End Sub

    Private Sub objMenuFileDeskTop_Click(sender As Object, e As EventArgs) Handles objMenuFileDeskTop.Click
        ' Unlike the startup prompt, this asks every time, whatever ChkShoutCut says and whether
        ' or not a shortcut exists.
        If MessageBox.Show(Me, "デスクトップにショートカットを作成しますか?", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            pCreateCurrentExeShoutCut("写真の整理", "", "", "")
        End If
    End Sub

    ''' <summary>
    ''' Places the children: classification form at the origin, photo list at the top to its right,
    ''' and map below the photo list filling the rest. The viewer is shown only when ChkViewer is
    ''' checked, and pbolLoadFormViewer records this for the closing handler.
    ''' </summary>
    Private Sub AppIni()
        Dim objInf As pinfWH = pGetFormClientSize(Me)

        'ラベルクリア
        lblMessage.Visible = False
        CmdStop.Visible = False
        objToolbarlblMessage.Text = ""

        Me.Text = "写真の整理(prineRia) ver:" & pGetAppVersion(True)
        ' Cleared so that the first Shown event runs the full startup.
        mShown = False

        '写真分類
        frmClass.MdiParent = Me
        frmClass.MaximizeBox = False
        frmClass.MinimizeBox = False
        frmClass.Top = 0
        frmClass.Left = 0
        frmClass.Show()

        '写真一覧
        frmPhotoView.MdiParent = Me
        frmPhotoView.MaximizeBox = True
        frmPhotoView.MinimizeBox = True
        frmPhotoView.Visible = True
        frmPhotoView.Top = 0
        ' The photo list starts where the classification form ends.
        frmPhotoView.Left = frmClass.Width
        If frmPhotoView.ChkViewer.Checked Then
            '表示するのにチェックされていたら
            frmViewer.MaximizeBox = False
            frmViewer.MinimizeBox = False
            frmViewer.Visible = True
            pbolLoadFormViewer = True
        End If

        '地図
        frmMap.MdiParent = Me
        frmMap.MaximizeBox = True
        frmMap.MinimizeBox = True
        frmMap.Visible = True
        frmMap.Top = frmPhotoView.Top + frmPhotoView.Height
        frmMap.Left = frmClass.Width
        ' The map takes the height left below the photo list. Example: client height 700, menu 24,
        ' toolbar 25, photo list height 300 at top 0, margin 18 gives 700-24-25-0-300-36 = 315.
        frmMap.Height = objInf.h - objMenuStrip.Height - objToolStrip.Height - frmPhotoView.Top - frmPhotoView.Height - (mintScrollBarH * 2)
        ' The division yields a Double, and assigning it to the Integer width rounds it. Example:
        ' client width 1000, classification width 250, margin 18 gives 1000-250-9 = 741.
        frmMap.Width = objInf.w - frmClass.Width - (mintScrollBarH / 2)

    End Sub

    ''' <summary>
    ''' With bolOn true, the message is shown on the label and, when bolStatusPut is set, also on
    ''' the toolbar. With bolOn false, the toolbar text is cleared.
    ''' </summary>
    Public Sub pShowMessage(ByVal strMsg As String, ByVal bolOn As Boolean, Optional ByVal bolStatusPut As Boolean = False)
        If bolOn Then
            'メッセージの表示
            pShowMessageLabel(Me, lblMessage, bolOn, strMsg, 3)

            If bolStatusPut Then
                Call pPutToolBarMessage(strMsg)
            End If
        Else
            Call pPutToolBarMessage("")
        End If

        ' Label visibility follows bolOn in both branches.
        lblMessage.Visible = bolOn

        ' Lets the label paint before the caller's long-running work continues.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns a pre-order list, each node before its children and siblings in order. Example: root
    ''' A with children B and C, then root D, gives A, B, C, D. An empty collection gives an empty
    ''' list.
    ''' </summary>
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList
        Dim alReturn As New ArrayList
        For Each tNode As TreeNode In Nodes
            alReturn.Add(tNode)
            '子ノードが存在する場合.再帰を行う
            If tNode.GetNodeCount(False) > 0 Then
                alReturn.AddRange(GetAllNodes(tNode.Nodes))
            End If
        Next
        Return alReturn
    End Function

    Public Sub pPutToolBarMessage(ByVal strMsg As String)
        Try
            ' Any error while setting the label is swallowed.
            objToolbarlblMessage.Text = strMsg
            Application.DoEvents()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Height taken by the menu and tool strips at the top of the client area.
    ''' </summary>
    Private Function GetHeaderH() As Integer
        GetHeaderH = (objMenuStrip.Height + objToolStrip.Height)
    End Function

    Private Function GetFooterH() As Integer
        ' Status strip height plus the scroll-bar margin at the bottom.
        GetFooterH = (objStatusStrip.Height + mintScrollBarH)
    End Function

    ''' <summary>
    ''' Places the log form at the bottom-right of the usable area and then hides it, so it keeps
    ''' that position when it is shown later.
    ''' </summary>
    Private Sub FormLoadLog()
        Dim objInf As pinfWH = pGetFormClientSize(Me)
        'フレームヘッダーの高さ
        Dim intH As Integer = GetHeaderH()
        'フォームの高さ
        Dim intFrmH As Integer = 0

        '高さ
        intFrmH = objInf.h - intH - GetFooterH()

        'ログ画面の表示
        'ログ画面
        frmLog.MdiParent = Me
        frmLog.MaximizeBox = True
        frmLog.MinimizeBox = True
        frmLog.Visible = True
        ' The log form's bottom edge sits on the footer line.
        frmLog.Top = intFrmH - frmLog.Height
        '右寄せにする際は、右部分のスクロールバーを考慮
        frmLog.Left = objInf.w - frmLog.Width - mintScrollBarH
        frmLog.Visible = False

    End Sub

    ''' <summary>
    ''' Recomputes the classification form's internal layout and the positions of the photo list and
    ''' map from the current client size.
    ''' </summary>
    Public Sub pFormArrange()
        Dim objInf As pinfWH = pGetFormClientSize(Me)
        'フレームヘッダーの高さ
        Dim intH As Integer = GetHeaderH()
        'フレームの高さ
        Dim intFrmH As Integer = 0
        Dim intTreeH As Integer = 0

        ''フォーム移動位置変更
        frmClass.Top = 0
        frmClass.Left = 0

        ''写真分類の高さ
        intFrmH = objInf.h - intH - GetFooterH()
        ' Example: 300 available, which is below 340, so the form stays 340 high, the tree gets
        ' 150 minus the refresh button's height, and the list gets 150 below the button row.
        If intFrmH < mintClassFrmH Then
            frmClass.Height = mintClassFrmH
            '分類の初期値
            frmClass.objTree.Height = mintClassTreeH - frmClass.CmdRefreshFileList.Height
            frmClass.LstFile.Height = mintClassTreeH
            frmClass.LstFile.Top = frmClass.objTree.Top + frmClass.objTree.Height + frmClass.CmdPrev.Height
        Else
            'Window Height
            frmClass.Height = intFrmH
            ' intTreeH is the space from the tree's top to the form's bottom, less twice the
            ' tree's left margin. Example: form 600, tree top 30, left 5 gives 560. The tree gets
            ' 560/3, rounded to 187, and the list gets 560-187 minus the check box and button
            ' heights.
            intTreeH = frmClass.Height - frmClass.objTree.Top - (frmClass.objTree.Left * 2)
            frmClass.objTree.Height = intTreeH / 3
            frmClass.LstFile.Top = frmClass.objTree.Top + frmClass.objTree.Height + frmClass.CmdPrev.Height
            frmClass.LstFile.Height = intTreeH - frmClass.objTree.Height - frmClass.ChkCharacter.Height - frmClass.CmdPrev.Height
        End If

        'フォルダ-リフレッシュ
        frmClass.CmdRefreshFileList.Top = frmClass.objTree.Top + frmClass.objTree.Height
        frmClass.CmdRefreshFileList.Left = frmClass.objTree.Left
        frmClass.CmdPrev.Top = frmClass.objTree.Top + frmClass.objTree.Height
        frmClass.CmdPrev.Left = frmClass.CmdRefreshFileList.Left + frmClass.CmdRefreshFileList.Width + frmClass.CmdRefreshFileList.Left
        frmClass.CmdNext.Top = frmClass.CmdPrev.Top
        frmClass.CmdNext.Left = frmClass.CmdPrev.Left + frmClass.CmdPrev.Width + frmClass.CmdRefreshFileList.Left
        frmClass.CmdAdd.Top = frmClass.CmdPrev.Top
        frmClass.CmdAdd.Left = frmClass.CmdNext.Left + frmClass.CmdNext.Width + frmClass.CmdRefreshFileList.Left
        frmClass.cmdDustBox.Top = frmClass.CmdAdd.Top
        frmClass.cmdDustBox.Left = frmClass.CmdNext.Left + frmClass.CmdNext.Width + frmClass.CmdRefreshFileList.Left
        frmClass.lblNum.Top = frmClass.CmdRefreshFileList.Top + 1
        ' The check box and the edit-all button are pinned to the bottom edge of the
        ' classification form.
        frmClass.ChkCharacter.Top = frmClass.Height - frmClass.ChkCharacter.Height
        frmClass.CmdEditAll.Top = frmClass.Height - frmClass.CmdEditAll.Height

        ' Only the photo list's position is reset; its size is kept, and the map fills the space
        ' below it.
        frmPhotoView.Top = 0
        frmPhotoView.Left = frmClass.Width

        '地図部分の整列
        frmMap.Height = objInf.h - objMenuStrip.Height - objToolStrip.Height - frmPhotoView.Top - frmPhotoView.Height - (mintScrollBarH * 2)
        frmMap.Width = objInf.w - frmClass.Width - (mintScrollBarH / 2)
        frmMap.Top = frmPhotoView.Top + frmPhotoView.Height
        frmMap.Left = frmClass.Width

    End Sub

    ''' <summary>
    ''' Reads or writes the two check boxes in an ini file named after the executable and this form.
    ''' </summary>
    Private Sub GetSaveFormSetting(ByVal bolGet As eGetSave)
        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()
        Dim strFile As String
        Dim strRead As String
        Dim intNo As Integer = 0
        Dim strItem As String
        Dim bolValue As Boolean = False

        FreeFile()

        strFile = pAdd_PathFile(strPath, pGetApp2RouteExecuteName() & "_" & Me.Name & ".ini")

        If bolGet = eGetSave.eGet Then
            'Get
            '初期化
            ChkNextMessage.Checked = False
            ChkShoutCut.Checked = True

            If System.IO.File.Exists(strFile) Then
                Dim sr As New System.IO.StreamReader(strFile)
                Try
                    ' ReadLine returns Nothing at end of file, and Nothing compares equal to "",
                    ' so the last pass does nothing. Read errors are swallowed, keeping the
                    ' defaults or the values read so far.
                    Do
                        strRead = sr.ReadLine
                        If strRead <> "" Then
                            ' Example: "CHKSHOUTCUT:True" gives intNo 12, strItem "CHKSHOUTCUT:",
                            ' and value "TRUE" after UCase. Lines without a colon, such as the
                            ' dashed separators, are skipped, and the header line with a colon
                            ' produces a key that matches nothing.
                            intNo = InStr(strRead, mKEY_KUGI)
                            If intNo > 0 Then
                                'ITEM
                                strItem = Mid(strRead, 1, intNo)
                                'データは大文字TRUE/FALSE
                                If UCase(Mid(strRead, intNo + 1)) = "TRUE" Then
                                    bolValue = True
                                Else
                                    bolValue = False
                                End If

                                Select Case strItem
                                    Case "NEXTMESSAGE:"
                                        ChkNextMessage.Checked = bolValue
                                    Case "CHKSHOUTCUT:"
                                        ChkShoutCut.Checked = bolValue
                                End Select

                            End If
                        End If
                    Loop While strRead IsNot Nothing
                    sr.Close()
                Catch ex As Exception

                End Try
            End If

        Else
            'Save
            '初期設定ファイルの存在を確認
            If System.IO.File.Exists(strFile) Then
                '確認して処理を止める
                Try
                    '削除
                    System.IO.File.Delete(strFile)
                Catch ex As Exception

                End Try
                ' If the delete failed, the file still exists and the save is abandoned, leaving
                ' the old file in place.
                If System.IO.File.Exists(strFile) Then Exit Sub
            End If

            Dim sw As New System.IO.StreamWriter(strFile)
            Try
                sw.WriteLine("------------------------------------------------------")
                sw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                sw.WriteLine("------------------------------------------------------")

                ' Boolean.ToString writes "True" or "False", which the reader compares
                ' case-insensitively.
                sw.WriteLine("NEXTMESSAGE:" & ChkNextMessage.Checked.ToString)
                sw.WriteLine("CHKSHOUTCUT:" & ChkShoutCut.Checked.ToString)

                sw.Close()
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Looks up coordinates for the typed name and pushes them to this form's text boxes and to the
    ''' map form, then reloads the map.
    ''' </summary>
    Private Sub CmdToolConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdToolConvert.Click

        ' Blocks re-entry while a lookup is running; each exit path clears the flag again.
        If mbolEvents Then Exit Sub
        mbolEvents = True

        Dim strmsg As String
        Dim dblIdo As Double = 0
        Dim dblKeido As Double = 0
        Dim enmRet As eRetCode = eRetCode.failed

        strmsg = "住所名が未設定です."
        'ﾁｪｯｸ
        If pIn2String(TxtAddressName.Text, False, "") = "" Then
            MsgBox(strmsg, MsgBoxStyle.Critical, "確認")
            TxtAddressName.Focus()
            mbolEvents = False
            Exit Sub
        End If

        '変換
        pShowMessageLabel(Me, lblMessage, True, "緯度・経度取得中です...(住所名)", 3)
        '住所から空間情報を取得
        enmRet = pYahooAddressName2IdoKeido(TxtAddressName.Text, dblIdo, dblKeido, False)
        If enmRet = eRetCode.failed Then

            'ランドマークから空間情報を取得
            pShowMessageLabel(Me, lblMessage, True, "緯度・経度取得中です...(ランドマーク)", 3)
            enmRet = pYahooContentsName2IdoKeido(TxtAddressName.Text, dblIdo, dblKeido, False)
        End If

        ' On failure, the boxes here and on frmMap are cleared, and the map is still reloaded
        ' below.
        If enmRet = eRetCode.failed Then
            txtIdo.Text = ""
            TxtKeido.Text = ""
            frmMap.txtIdo.Text = ""
            frmMap.TxtKeido.Text = ""
            strmsg = "住所名に一致した緯度・経度がありませんでした."
            MsgBox(strmsg, MsgBoxStyle.Critical, "確認")
        Else
            txtIdo.Text = dblIdo.ToString
            TxtKeido.Text = dblKeido.ToString
            frmMap.txtIdo.Text = dblIdo.ToString
            frmMap.TxtKeido.Text = dblKeido.ToString
        End If

        'マップのクリック県境表示を非表示
        frmMap.lblClick.Visible = False
        '地図読込
        frmMap.pLoadMap()
        ' The click-position boxes follow the result: cleared after a failed lookup, otherwise set
        ' to the same coordinates.
        If txtIdo.Text.Length = 0 Then
            frmMap.TxtIdoClick.Text = ""
            frmMap.TxtKeidoClick.Text = ""
        Else
            'クリック位置にも設定
            frmMap.TxtIdoClick.Text = dblIdo.ToString
            frmMap.TxtKeidoClick.Text = dblKeido.ToString
        End If

        pShowMessageLabel(Me, lblMessage, False, "緯度・経度取得中です...", 3)

        ' Releases the guard so the next lookup can run.
        mbolEvents = False
    End Sub

End Class
