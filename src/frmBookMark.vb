''' <summary>
''' Saves a named bookmark holding the TxtIdo and TxtKeido values, then updates frmMap's bookmark
''' list and reloads its map at those values. A disabled TxtBookMark marks an edit of an existing
''' entry, so the duplicate-name check is skipped and frmMap's list is reloaded rather than appended
''' to.
''' </summary>
Public Class frmBookMark

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Dim intC As Integer = 0
        ' Uppercasing here and on each list item makes the duplicate check ignore case.
        Dim strName As String = pIn2String(Me.TxtBookMark.Text.ToUpper, False, "")
        Dim strMsg As String = ""
        ' The new list row is the typed name, a tab, pSPASE_100, TxtIdo, a tab, then TxtKeido.
        Dim strResult As String = TxtBookMark.Text & vbTab & pSPASE_100 & TxtIdo.Text & vbTab & TxtKeido.Text
        Dim chkNewRegist As Boolean = False

        ' An empty list has nothing to clash with, so any non-empty name passes.
        If strName.Length = 0 Then
            strMsg = "登録名が未設定です."
        ElseIf lstBookMark.Items.Count = 0 Then
            ' 正常
        Else
            If TxtBookMark.Enabled = False Then
                ' 名前が変わらず保存の場合
                chkNewRegist = True
            Else
                ' 名前を新規で登録の場合
                For intC = 0 To lstBookMark.Items.Count - 1
                    If strName = lstBookMark.Items(intC).ToString.ToUpper Then
                        strMsg = "すでに登録済みです."
                        Exit For
                    End If
                Next
            End If
        End If

        If strMsg.Length > 0 Then
            MessageBox.Show(Me, strMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' 呼び出し元にリストも追加する
        Call pOLEDBWriteMGEOINFO(CDbl(TxtIdo.Text), CDbl(TxtKeido.Text), TxtAddressName.Text, TxtPrif.Text, TxtBookMark.Text, chkNewRegist)
        ' A new entry is appended directly, while an edit reloads the whole list so the changed
        ' row is shown.
        If chkNewRegist = False Then
            ' 新規追加の場合
            frmMap.LstBookMark.Items.Add(strResult)
        Else
            ' 編集変更の場合
            Call pOLEDBGetBookMark2ListBox(frmMap.LstBookMark, False)
        End If
        frmMap.txtIdo.Text = Me.TxtIdo.Text
        frmMap.TxtKeido.Text = Me.TxtKeido.Text
        frmMap.TxtIdoPrev.Text = ""
        frmMap.lblClick.Visible = False
        frmMap.pLoadMap()

        Me.Close()

    End Sub

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub

    Private Sub TxtBookMark_GotFocus(sender As Object, e As EventArgs) Handles TxtBookMark.GotFocus
        TxtBookMark.ImeMode = System.Windows.Forms.ImeMode.On
    End Sub
    Private Sub TxtBookMark_LostFocus(sender As Object, e As EventArgs) Handles TxtBookMark.LostFocus
        TxtBookMark.ImeMode = System.Windows.Forms.ImeMode.On
    End Sub

End Class
