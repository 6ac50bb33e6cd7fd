' Edits eight column titles and the value lists stored under keys taken from frmPhotoView's combo
' boxes. On first activation the saved titles are loaded onto the LblTitle labels. Save overlays
' any non-empty TxtTitle box on those label values, writes all eight, and then reloads the titles
' here and in frmPhotoView. Clicking a LblTitleSet label selects a list key, and Add and Del then
' change LstAtai and the stored list, with CmbAtai serving as the go-between for the storage
' routines. The shared pbolLoadFormTitle flag is True from Load until FormClosing, and mRenDataRow
' tells CmdClose whether frmPhotoView's combos must be rebuilt.
Option Explicit On

Imports talviLor.basComm

Public Class frmTitle
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Lets the Activated handler load titles only on the first activation, so later focus changes
    ''' do not overwrite the labels. CmdClose sets it back to False.
    ''' </summary>
    Private mbolActivate As Boolean = False

    ''' <summary>
    ''' Set to True by Add, Del and WriteAtai. When it is True, CmdClose asks frmPhotoView to
    ''' rebuild its combo boxes from the stored lists.
    ''' </summary>
    Private mRenDataRow As Boolean = False

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    '
    Private Sub frmDetailTitle_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        '
        '-----------------------------------------------------------------
        '
        If mbolActivate = False Then
            ' The flag is set before loading, so the next Activated event skips GetMTitle even if
            ' the load fails.
            mbolActivate = True
            GetMTitle()
        End If
    End Sub
    Private Sub frmDetailTitle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '
        '-----------------------------------------------------------------
        '
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control and Shift+Enter moves it to the previous one.
            ' Tab-stop controls and nested containers are included, and the order wraps from last
            ' to first.
            Dim bolnext As Boolean
            bolnext = (e.Modifiers <> Keys.Shift)
            Me.SelectNextControl(Me.ActiveControl, bolnext, True, True, True)
            ' Marks Enter as consumed, so no other handler acts on it after focus has moved.
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Clears the shared flag so other code can see that this form is no longer open.
    ''' </summary>
    Private Sub frmTitle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '
        '-----------------------------------------------------------------
        '
        pbolLoadFormTitle = False
    End Sub
    ''' <summary>
    ''' Clears the selected-title label, the key and the list, so nothing can be added until a
    ''' LblTitleSet label is clicked.
    ''' </summary>
    Private Sub frmDetailTitle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        lblTitleCurrent.Text = ""
        lblKey.Text = ""
        LstAtai.Items.Clear()
        pbolLoadFormTitle = True
        ' Passes the window handle, converted to Long, to pSetWindowPos2TopMost.
        pSetWindowPos2TopMost(CType(Me.Handle, Long))
    End Sub
    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
        '
        '-----------------------------------------------------------------
        '
        mbolActivate = False
        ' Only rebuilds frmPhotoView's combos when a list was changed while this form was open.
        If mRenDataRow = True Then
            frmPhotoView.FormIni2ComboBox()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds one record holding all eight titles and writes it only if at least one text box holds
    ''' a new value.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        '
        '-----------------------------------------------------------------
        '
        Dim objTitle As pinfDetailTitle = Nothing
        Dim lngMsgCnt As Integer = 0
        Const strMsgWarn02 As String = ""

        ' Each title starts from its current label value, so a blank text box leaves that title
        ' unchanged when the record is written.
        objTitle.strTitle01 = pIn2String(LblTitle01.Text, False, "")
        objTitle.strTitle02 = pIn2String(LblTitle02.Text, False, "")
        objTitle.strTitle03 = pIn2String(LblTitle03.Text, False, "")
        objTitle.strTitle04 = pIn2String(LblTitle04.Text, False, "")
        objTitle.strTitle05 = pIn2String(LblTitle05.Text, False, "")
        objTitle.strTitle06 = pIn2String(LblTitle06.Text, False, "")
        objTitle.strTitle07 = pIn2String(LblTitle07.Text, False, "")
        objTitle.strTitle08 = pIn2String(LblTitle08.Text, False, "")
        ' A non-empty box replaces the label value and is counted. For example, if only TxtTitle03
        ' holds "X", title 3 becomes "X", the other seven keep their label text, the count is 1,
        ' and the write goes ahead.
        If pIn2String(TxtTitle01.Text, False, "") <> "" Then
            objTitle.strTitle01 = pIn2String(TxtTitle01.Text, False, "")
            lngMsgCnt = lngMsgCnt + 1
        End If
        If pIn2String(TxtTitle02.Text, False, "") <> "" Then
            objTitle.strTitle02 = pIn2String(TxtTitle02.Text, False, "")
            lngMsgCnt = lngMsgCnt + 1
        End If
        If pIn2String(TxtTitle03.Text, False, "") <> "" Then
            objTitle.strTitle03 = pIn2String(TxtTitle03.Text, False, "")
            lngMsgCnt = lngMsgCnt + 1
        End If
        If pIn2String(TxtTitle04.Text, False, "") <> "" Then
            objTitle.strTitle04 = pIn2String(TxtTitle04.Text, False, "")
            lngMsgCnt = lngMsgCnt + 1
        End If
        If pIn2String(TxtTitle05.Text, False, "") <> "" Then
            objTitle.strTitle05 = pIn2String(TxtTitle05.Text, False, "")
            lngMsgCnt = lngMsgCnt + 1
        End If
        If pIn2String(TxtTitle06.Text, False, "") <> "" Then
            objTitle.strTitle06 = pIn2String(TxtTitle06.Text, False, "")
            lngMsgCnt = lngMsgCnt + 1
        End If
        If pIn2String(TxtTitle07.Text, False, "") <> "" Then
            objTitle.strTitle07 = pIn2String(TxtTitle07.Text, False, "")
            lngMsgCnt = lngMsgCnt + 1
        End If
        If pIn2String(TxtTitle08.Text, False, "") <> "" Then
            objTitle.strTitle08 = pIn2String(TxtTitle08.Text, False, "")
            lngMsgCnt = lngMsgCnt + 1
        End If
        ' When every box is blank, nothing is written: a message is shown and focus returns to the
        ' first box.
        If lngMsgCnt = 0 Then
            ' 変更前・変更後=空白の場合
            System.Windows.Forms.MessageBox.Show(Me, strMsgWarn02, "確認", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
            TxtTitle01.Focus()
            Exit Sub
        End If

        ' The labels here and the titles in frmPhotoView are refreshed only when the write returns
        ' ok. On failure both keep their old text.
        If pOLEDBWriteMTITLE(objTitle) = eRetCode.ok Then
            GetMTitle()
            frmPhotoView.GetMTitle()
        End If
    End Sub

    ''' <summary>
    ''' Needs a selected title (lblTitleCurrent set by a LblTitleSet click) and a non-empty TxtAtai.
    ''' Otherwise nothing happens.
    ''' </summary>
    Private Sub CmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAdd.Click
        '
        '-----------------------------------------------------------------
        '
        If pIn2String(lblTitleCurrent.Text, False, "") <> "" _
            AndAlso pIn2String(TxtAtai.Text, False, "") <> "" Then
            '
            Dim lngKetas0 As Integer = LstAtai.Items.Count
            ' The item count is taken before and after adding. If pAddListBoxItem did not grow the
            ' list, the stored list is not rewritten.
            pAddListBoxItem(pIn2String(TxtAtai.Text, False, ""), LstAtai, True, False, True, False, False, False, True)
            Dim lngKetas1 As Integer = LstAtai.Items.Count
            If lngKetas0 <> lngKetas1 Then
                WriteAtai(lblKey.Text.ToString)
            End If
            ' Set even when no item was added. The input box is always cleared once both fields
            ' were filled.
            mRenDataRow = True
            TxtAtai.Text = ""
        End If
    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        '
        '-----------------------------------------------------------------
        '
        If LstAtai.Items.Count > 0 Then
            ' Items.Remove removes the first item whose text matches the selection, and then only
            ' that value is deleted from storage under the current key.
            If LstAtai.SelectedIndex > -1 Then
                Dim strValue As String = LstAtai.SelectedItem.ToString()
                LstAtai.Items.Remove(LstAtai.SelectedItem.ToString())

                pOLEDBDeleteMNameList2Atai(lblKey.Text.ToString, strValue)
            End If
            ' Set whenever the list has items, even if nothing was selected or deleted.
            mRenDataRow = True
        End If
    End Sub

    Private Sub CmdGetDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdGetDefault.Click
        '
        '-----------------------------------------------------------------
        '
        GetMTitleDefault()
    End Sub

    ''' <summary>
    ''' The list key comes from frmPhotoView.CmbOsusume.Tag. Its stored values are loaded into
    ''' CmbAtai and then copied into LstAtai for editing, and setting lblTitleCurrent enables Add.
    ''' </summary>
    Private Sub LblTitleSet01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblTitleSet01.Click
        '
        '-----------------------------------------------------------------
        '
        lblKey.Text = CStr(frmPhotoView.CmbOsusume.Tag)
        pRetVal = pOLEDBGetMNameList2ComboBox(frmPhotoView.CmbOsusume.Tag, CmbAtai)
        pComboBox2ListBox(CmbAtai, LstAtai, False)
        lblTitleCurrent.Text = LblTitle01.Text
        TxtAtai.Text = ""
    End Sub


    ''' <summary>
    ''' Same as LblTitleSet01_Click, but takes its key from CmbAji and its title from LblTitle03.
    ''' </summary>
    Private Sub LblTitleSet03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblTitleSet03.Click
        lblKey.Text = CStr(frmPhotoView.CmbAji.Tag)
        pRetVal = pOLEDBGetMNameList2ComboBox(frmPhotoView.CmbAji.Tag, CmbAtai)
        pComboBox2ListBox(CmbAtai, LstAtai, False)
        lblTitleCurrent.Text = LblTitle03.Text
        TxtAtai.Text = ""
    End Sub

    ''' <summary>
    ''' Same pattern, with the key from CmbDashi and the title from LblTitle04.
    ''' </summary>
    Private Sub LblTitleSet04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblTitleSet04.Click
        lblKey.Text = CStr(frmPhotoView.CmbDashi.Tag)
        pRetVal = pOLEDBGetMNameList2ComboBox(frmPhotoView.CmbDashi.Tag, CmbAtai)
        pComboBox2ListBox(CmbAtai, LstAtai, False)
        lblTitleCurrent.Text = LblTitle04.Text
        TxtAtai.Text = ""
    End Sub

    ''' <summary>
    ''' Same pattern, with the key from CmbAsari and the title from LblTitle05.
    ''' </summary>
    Private Sub LblTitleSet05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblTitleSet05.Click
        lblKey.Text = CStr(frmPhotoView.CmbAsari.Tag)
        pRetVal = pOLEDBGetMNameList2ComboBox(frmPhotoView.CmbAsari.Tag, CmbAtai)
        pComboBox2ListBox(CmbAtai, LstAtai, False)
        lblTitleCurrent.Text = LblTitle05.Text
        TxtAtai.Text = ""
    End Sub

    ''' <summary>
    ''' Same pattern, with the key from CmbMen and the title from LblTitle06.
    ''' </summary>
    Private Sub LblTitleSet06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblTitleSet06.Click
        lblKey.Text = CStr(frmPhotoView.CmbMen.Tag)
        pRetVal = pOLEDBGetMNameList2ComboBox(frmPhotoView.CmbMen.Tag, CmbAtai)
        pComboBox2ListBox(CmbAtai, LstAtai, False)
        lblTitleCurrent.Text = LblTitle06.Text
        TxtAtai.Text = ""
    End Sub

    ''' <summary>
    ''' Same pattern, with the key from CmbKarai and the title from LblTitle07.
    ''' </summary>
    Private Sub LblTitleSet07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblTitleSet07.Click
        lblKey.Text = CStr(frmPhotoView.CmbKarai.Tag)
        pRetVal = pOLEDBGetMNameList2ComboBox(frmPhotoView.CmbKarai.Tag, CmbAtai)
        pComboBox2ListBox(CmbAtai, LstAtai, False)
        lblTitleCurrent.Text = LblTitle07.Text
        TxtAtai.Text = ""
    End Sub

    Private Sub TxtTitle01_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTitle01.KeyPress

        ' Swallows the Enter and Escape characters so they are not processed as input in the box.
        ' Focus movement on Enter is handled by the form's KeyDown handler.
        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtTitle02_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTitle02.KeyPress

        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtTitle03_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTitle03.KeyPress

        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtTitle04_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTitle04.KeyPress

        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtTitle05_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTitle05.KeyPress

        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtTitle06_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTitle06.KeyPress

        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtTitle07_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTitle07.KeyPress

        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtTitle08_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTitle08.KeyPress

        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(Keys.Escape) Then
            e.Handled = True
        End If
    End Sub

    '
    Private Sub GetMTitle()
        ' Reads the saved titles (second argument False) and copies each non-empty one onto its
        ' label. An empty value leaves that label's existing text in place.
        Dim strValue As String
        Dim objTitle As pinfDetailTitle = Nothing

        pRetVal = pOLEDBGetMTITLE(objTitle, False)
        If pRetVal = eRetCode.ok Then
            strValue = objTitle.strTitle01
            If strValue <> "" Then
                LblTitle01.Text = strValue
            End If
            strValue = objTitle.strTitle02
            If strValue <> "" Then
                LblTitle02.Text = strValue
            End If
            strValue = objTitle.strTitle03
            If strValue <> "" Then
                LblTitle03.Text = strValue
            End If
            strValue = objTitle.strTitle04
            If strValue <> "" Then
                LblTitle04.Text = strValue
            End If
            strValue = objTitle.strTitle05
            If strValue <> "" Then
                LblTitle05.Text = strValue
            End If
            strValue = objTitle.strTitle06
            If strValue <> "" Then
                LblTitle06.Text = strValue
            End If

            strValue = objTitle.strTitle07
            If strValue <> "" Then
                LblTitle07.Text = strValue
            End If
            strValue = objTitle.strTitle08
            If strValue <> "" Then
                LblTitle08.Text = strValue
            End If
        End If
        ' Runs whether or not the read succeeded, which clears the selected title, so Add does
        ' nothing until a LblTitleSet label is clicked again.
        lblTitleCurrent.Text = ""
    End Sub
    Private Sub GetMTitleDefault()
        ' Reads the titles with the second argument True and fills the text boxes rather than the
        ' labels. The values stay pending until CmdSave writes them, and empty values leave their
        ' boxes as they were.
        Dim strValue As String
        Dim objTitle As pinfDetailTitle = Nothing

        pRetVal = pOLEDBGetMTITLE(objTitle, True)
        If pRetVal = eRetCode.ok Then
            strValue = objTitle.strTitle01
            If strValue <> "" Then
                TxtTitle01.Text = strValue
            End If
            strValue = objTitle.strTitle02
            If strValue <> "" Then
                TxtTitle02.Text = strValue
            End If
            strValue = objTitle.strTitle03
            If strValue <> "" Then
                TxtTitle03.Text = strValue
            End If
            strValue = objTitle.strTitle04
            If strValue <> "" Then
                TxtTitle04.Text = strValue
            End If
            strValue = objTitle.strTitle05
            If strValue <> "" Then
                TxtTitle05.Text = strValue
            End If
            strValue = objTitle.strTitle06
            If strValue <> "" Then
                TxtTitle06.Text = strValue
            End If

            strValue = objTitle.strTitle07
            If strValue <> "" Then
                TxtTitle07.Text = strValue
            End If
            strValue = objTitle.strTitle08
            If strValue <> "" Then
                TxtTitle08.Text = strValue
            End If
        End If
        ' Like GetMTitle, clears the selected title, so a new LblTitleSet click is needed before
        ' adding values.
        lblTitleCurrent.Text = ""
    End Sub

    Private Sub WriteAtai(ByVal strKey As String)
        ' An empty key (nothing selected yet) skips the write.
        If strKey <> "" Then
            ' The whole of LstAtai is copied back into CmbAtai, and the full list is written under
            ' the key, not only the item that was added.
            pListBox2ComboBox(LstAtai, CmbAtai, False)
            pRetVal = pOLEDBWriteMNameList2ComboBox(strKey, CmbAtai)
            mRenDataRow = True
        End If
    End Sub

End Class
