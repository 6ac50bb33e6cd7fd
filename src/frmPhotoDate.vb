' A dialog that reads a date and time from six text boxes, validates them, and writes that
' timestamp to every file selected in frmClass's list box through the shared database helpers.
' Enter moves focus between fields, and the text boxes discard Enter and Escape characters. Save
' first validates, then asks for confirmation, connects if needed, updates each selected entry,
' and disconnects. When every update succeeds it copies the timestamp to frmPhotoView's label and
' closes.
Option Explicit On

Imports talviLor.basprineRia
Imports talviLor.basComm

Public Class frmPhotoDate

    ''' <summary>
    ''' Set while the Save handler runs and cleared on each exit path, so a second click during its
    ''' message boxes does nothing.
    ''' </summary>
    Private mbolEvents As Boolean = False

    Private Sub frmPhotoDatevb_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The form must see KeyDown before the focused control, or the Enter navigation below
        ' never runs.
        KeyPreview = True
    End Sub

    Private Sub frmPhotoView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then

            ' Moves forward unless the modifiers are exactly Shift, so Shift+Enter steps backward;
            ' the arguments wrap around the tab order and skip controls without a tab stop.
            SelectNextControl(ActiveControl, e.Modifiers <> Keys.Shift, True, True, True)

            ' Selects all of the newly focused text, so typing replaces the old value.
            If TypeOf ActiveControl Is TextBox Then
                Dim objText As TextBox = CType(ActiveControl, TextBox)
                objText.SelectionStart = 0
                objText.SelectionLength = objText.Text.Length
            End If

            e.Handled = True
        End If
    End Sub


    Private Sub TxtDate_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TxtDateYY.KeyPress,
            TxtDateMM.KeyPress, TxtDateDD.KeyPress
        ' Navigation is handled in KeyDown; marking the key handled here keeps the Enter or Escape
        ' character from being processed by the text box.
        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(27) Then
            e.Handled = True
        End If
    End Sub
    Private Sub TxtTime_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TxtTimeHH.KeyPress,
            TxtTimeMM.KeyPress, TxtTimeSS.KeyPress
        If e.KeyChar = Chr(13) OrElse e.KeyChar = Chr(27) Then
            e.Handled = True
        End If
    End Sub

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Call Me.Close()
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        If (mbolEvents = False) Then
            mbolEvents = True
            ' Clearing the guard on failure lets the user correct the field and press Save again.
            If (ChkForm() = eRetCode.failed) Then
                mbolEvents = False
                Exit Sub
            End If

            Dim strMessage As String = ""
            Dim intIdx As Integer = 0
            With frmClass
                Dim objList As ListBox = .LstFile
                ' Gives a string such as "2020/5/3 7:08:09", which CDate later parses under the
                ' current culture.
                Dim strDate As String = TxtDateYY.Text & "/" & TxtDateMM.Text & "/" & TxtDateDD.Text &
                                        " " & TxtTimeHH.Text & ":" & TxtTimeMM.Text & ":" & TxtTimeSS.Text
                Dim mbolFlgNG As Boolean = False

                If objList.SelectedIndices.Count = 1 Then
                    strMessage = "写真撮影日を保存します."
                Else
                    strMessage = "複数の写真に撮影日を保存します."
                End If

                If MessageBox.Show(Me, strMessage, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    mbolEvents = False
                    Exit Sub
                End If

                ' A failed connect sets mbolFlgNG, which skips all updates and leaves the dialog
                ' open.
                If (pbolOLEDBConnect = False) Then
                    pRetVal = pConnectPhotoInfoMDB(pOLEDB)
                    If pRetVal = eRetCode.failed Then
                        mbolFlgNG = True
                    End If
                End If

                If (mbolFlgNG = False) Then
                    ' Selected indices are used as positions in plstFileList, so the list box
                    ' order must match that list. A failed update sets the flag, but the remaining
                    ' files are still updated.
                    For intCount = 0 To objList.SelectedIndices.Count - 1

                        intIdx = objList.SelectedIndices(intCount)
                        pRetVal = pOLEDBUpdateTJPGINFOPthoDateDb(plstFileList(intIdx).strKey, CDate(strDate))
                        If pRetVal = eRetCode.failed Then
                            mbolFlgNG = True
                        End If

                    Next
                    Call pOLEDBDisConnectDB(pOLEDB)
                    ' The label is updated and the form closed only when no update failed;
                    ' otherwise the dialog stays open without a message from this handler.
                    If (mbolFlgNG = False) Then
                        frmPhotoView.lblDatePhoto.Text = strDate
                        Call Close()
                    End If
                End If
            End With

            mbolEvents = False
        End If

    End Sub

    ''' <summary>
    ''' Checks the fields in order year, month, day, hour, minute, second and stops at the first bad
    ''' one. The whole date is then tested with IsDate, which catches a value like 2021/2/30 whose
    ''' parts each pass their ranges. Returns failed after focusing and selecting the offending box
    ''' and showing a warning.
    ''' </summary>
    Private Function ChkForm() As eRetCode
        ChkForm = eRetCode.ok

        Dim intCount As Integer = 0
        Dim objForm As System.Windows.Forms.TextBox = TxtDateYY
        Dim strErrMessage As String = ""
        Dim strErrMessageMei As String = ""
        Dim strWkMessage As String = ""
        Dim intWkNumber As Integer = 0
        Dim intWkMin As Integer = 0
        Dim intWkMax As Integer = 0
        Dim strDate As String = TxtDateYY.Text & "/" & TxtDateMM.Text & "/" & TxtDateDD.Text
        Dim strTime As String = TxtTimeHH.Text & ":" & TxtTimeMM.Text & ":" & TxtTimeSS.Text

        'Date チェック
        For intCount = 0 To 5
            Select Case intCount
                Case 0
                    objForm = TxtDateYY
                    intWkMin = 1990
                    intWkMax = 2030
                    strErrMessageMei = "年"
                Case 1
                    objForm = TxtDateMM
                    intWkMin = 1
                    intWkMax = 12
                    strErrMessageMei = "月"
                Case 2
                    objForm = TxtDateDD
                    intWkMin = 1
                    intWkMax = 31
                    strErrMessageMei = "日"
                Case 3
                    objForm = TxtTimeHH
                    intWkMin = 0
                    intWkMax = 23
                    strErrMessageMei = "時"
                Case 4
                    objForm = TxtTimeMM
                    intWkMin = 0
                    intWkMax = 59
                    strErrMessageMei = "分"
                Case 5
                    objForm = TxtTimeSS
                    intWkMin = 0
                    intWkMax = 59
                    strErrMessageMei = "秒"
            End Select

            strWkMessage = objForm.Text.ToString
            ' The converted value is used only by the range tests; the empty and IsNumeric tests
            ' look at the raw text.
            intWkNumber = CInt(pIn2Number(strWkMessage))

            If (strWkMessage.Length = 0) Then
                strErrMessage = "未入力です."
            ElseIf Not IsNumeric(strWkMessage) Then
                strErrMessage = "数字以外が入力されています."
            ElseIf intWkNumber < intWkMin Then
                strErrMessage = "範囲外です."
            ElseIf intWkNumber > intWkMax Then
                strErrMessage = "範囲外です."
            End If

            If strErrMessage.Length > 0 Then
                ChkForm = eRetCode.failed
                Exit For
            End If
        Next

        If (strErrMessage.Length = 0) Then
            If Not IsDate(strDate) Then
                strErrMessage = "日付として正しくありません."
                strErrMessageMei = "年月日"
                objForm = TxtDateYY
            End If
        End If

        If strErrMessage.Length <> 0 Then
            objForm.Focus()
            objForm.SelectionStart = 0
            objForm.SelectionLength = objForm.Text.Length

            ' Puts the field label on its own line above the reason; for example, month 13 shows 月
            ' and then 範囲外です.
            strErrMessage = strErrMessageMei & ControlChars.NewLine & strErrMessage

            MessageBox.Show(Me, strErrMessage, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ChkForm = eRetCode.failed
        End If

    End Function

End Class
