Public Class frmOutPut
    Public Const FONT_SIZE_01 As String = "小"
    Public Const FONT_SIZE_02 As String = "中"
    Public Const FONT_SIZE_03 As String = "大"

    ''' <summary>
    ''' Raised by Load around SetComboBox and GetSaveFormSetting so that the checkbox handlers skip
    ''' pCheckBackColor while stored values are applied; the colours are then applied in one pass at
    ''' the end of the load branch.
    ''' </summary>
    Private mbolLoadEvents As Boolean = False
    ''' <summary>
    ''' Guards the mutual exclusion of the two date checkboxes: when one handler clears the other
    ''' box, the other box's handler sees this flag and does nothing, so the handlers do not
    ''' re-enter each other.
    ''' </summary>
    Private mbolEvents As Boolean = False
    ''' <summary>
    ''' Ensures the settings are saved and handed to frmPhotoView at most once, even if FormClosing
    ''' is raised again.
    ''' </summary>
    Private mfrmClosing As Boolean = False

    Private Sub frmOutPut_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every FormClosing, before the one-time save check.
        frmPhotoMDI.Enabled = True
        If mfrmClosing = False Then
            GetSaveFormSetting(eGetSave.eSave)
            ' Called after the save, so it runs once the form's values have already been passed to
            ' pGetSaveOutPut.
            frmPhotoView.pSetOutPutInfoToMemory()
            mfrmClosing = True
        End If
    End Sub

    Private Sub frmOutPut_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Order matters: SetComboBox fills the defaults first, then the stored settings overwrite
        ' them.
        mbolLoadEvents = True
        SetComboBox()
        GetSaveFormSetting(eGetSave.eGet)
        mbolLoadEvents = False
    End Sub

    Private Sub SetComboBox()
        ' pbolEvents stays raised while the items are added and the index is set, and is cleared
        ' afterward. The defaults, index 1 and 30, match the FONT_SIZE_02 case in
        ' SetFontSizeValue.
        pbolEvents = True
        CmbFontSize.Items.Clear()
        CmbFontSize.Items.Add(FONT_SIZE_01)
        CmbFontSize.Items.Add(FONT_SIZE_02)
        CmbFontSize.Items.Add(FONT_SIZE_03)
        CmbFontSize.SelectedIndex = 1
        pintFontSize = 30
        pbolEvents = False
    End Sub

    Private Sub CmdColor_Click(sender As Object, e As EventArgs) Handles CmdColor.Click
        Dim objDialog As New ColorDialog

        ' The dialog opens on the label's current colour and offers solid colours only, with the
        ' custom-colour editor unavailable. If the dialog is cancelled, the colour is left
        ' unchanged.
        objDialog.Color = lblFontFolor.ForeColor
        objDialog.AllowFullOpen = False
        objDialog.FullOpen = False
        objDialog.AnyColor = True
        objDialog.SolidColorOnly = True
        objDialog.CustomColors = New Integer() {&H8040FF, &HFF8040, &H80FF40, &H4080FF}
        objDialog.ShowHelp = True

        If objDialog.ShowDialog() = DialogResult.OK Then
            lblFontFolor.ForeColor = objDialog.Color
        End If
        objDialog.Dispose()
    End Sub

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub

    Private Sub ChkStar_CheckedChanged(sender As Object, e As EventArgs) Handles ChkStar.CheckedChanged
        ' Skipped during Load, so only changes made by the user repaint the box at once.
        If mbolLoadEvents = False Then
            pCheckBackColor(ChkStar, Me)
        End If
    End Sub

    Private Sub ChkAddress_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAddress.CheckedChanged
        If mbolLoadEvents = False Then
            pCheckBackColor(ChkAddress, Me)
        End If
    End Sub

    Private Sub ChkBunrui_CheckedChanged(sender As Object, e As EventArgs) Handles ChkBunrui.CheckedChanged
        If mbolLoadEvents = False Then
            pCheckBackColor(ChkBunrui, Me)
        End If
    End Sub

    Private Sub ChkTenpo_CheckedChanged(sender As Object, e As EventArgs) Handles ChkTenpo.CheckedChanged
        If mbolLoadEvents = False Then
            pCheckBackColor(ChkTenpo, Me)
        End If
    End Sub

    Private Sub ChkComment_CheckedChanged(sender As Object, e As EventArgs) Handles ChkComment.CheckedChanged
        If mbolLoadEvents = False Then
            pCheckBackColor(ChkComment, Me)
        End If
    End Sub

    Private Sub ChkPhotoDate_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPhotoDate.CheckedChanged
        If mbolLoadEvents = False Then
            ' Any change to ChkPhotoDate, checking or unchecking, forces ChkPhotoDateTime off. For
            ' example, unchecking ChkPhotoDate leaves both boxes off. Both boxes are then
            ' repainted.
            If mbolEvents = False Then
                mbolEvents = True
                ChkPhotoDateTime.Checked = False
                mbolEvents = False
                pCheckBackColor(ChkPhotoDate, Me)
                pCheckBackColor(ChkPhotoDateTime, Me)
            End If
        End If
    End Sub

    Private Sub ChkPhotoDateTime_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPhotoDateTime.CheckedChanged
        If mbolLoadEvents = False Then
            If mbolEvents = False Then
                mbolEvents = True
                ' Mirror of ChkPhotoDate_CheckedChanged: ChkPhotoDate is always cleared.
                ChkPhotoDate.Checked = False
                mbolEvents = False
                pCheckBackColor(ChkPhotoDate, Me)
                pCheckBackColor(ChkPhotoDateTime, Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps a size label to pintFontSize: FONT_SIZE_01 gives 35, FONT_SIZE_02 gives 30 and
    ''' FONT_SIZE_03 gives 25.
    ''' </summary>
    Private Sub SetFontSizeValue(strFontSizeName As String)
        Select Case strFontSizeName
            Case FONT_SIZE_01
                pintFontSize = 35

            Case FONT_SIZE_02
                pintFontSize = 30

            Case FONT_SIZE_03
                pintFontSize = 25

            ' Any other text falls back to 30 and resets the combo box to the middle label, so the
            ' combo box and pintFontSize stay consistent.
            Case Else
                pintFontSize = 30
                CmbFontSize.Text = FONT_SIZE_02

        End Select
    End Sub

    Private Sub GetSaveFormSetting(eGet As eGetSave)
        Dim infPhotoFrame As pinfPhotoFrame = Nothing

        If eGet = eGetSave.eGet Then
            pGetSaveOutPut(eGetSave.eGet, infPhotoFrame)

            ' The colour is stored as "#RRGGBB", matching the save branch; "#" becomes "0x" before
            ' the call to FromHtml. An empty value, or a value that throws, leaves the label's
            ' colour as it was.
            If infPhotoFrame.strFontColor <> "" Then
                Try

                    Dim objColor As New System.Drawing.Color
                    objColor = System.Drawing.ColorTranslator.FromHtml(infPhotoFrame.strFontColor.Replace("#", "0x"))
                    lblFontFolor.ForeColor = objColor
                Catch ex As Exception

                End Try
            End If
            ' The stored label is put back into the combo box and then mapped to a number; an
            ' empty value keeps the default of 30 from SetComboBox.
            If infPhotoFrame.strFontSize <> "" Then
                CmbFontSize.Text = infPhotoFrame.strFontSize
                SetFontSizeValue(pIn2String(CmbFontSize.Text, False, ""))
            End If

            ' The handlers are suppressed here, so the two date boxes can both end up checked, and
            ' the exclusion is enforced just below.
            ChkPhotoDateTime.Checked = infPhotoFrame.bolPhotoDateTime
            ChkPhotoDate.Checked = infPhotoFrame.bolPhotoDate
            ChkStar.Checked = infPhotoFrame.bolStar
            ChkAddress.Checked = infPhotoFrame.bolAddress
            ChkBunrui.Checked = infPhotoFrame.bolBunrui
            ChkTenpo.Checked = infPhotoFrame.bolTenpo
            ChkComment.Checked = infPhotoFrame.bolComment

            ' If both date boxes are stored as checked, ChkPhotoDateTime wins.
            If ChkPhotoDateTime.Checked And ChkPhotoDate.Checked Then
                ChkPhotoDate.Checked = False
            End If

            ' When none of these seven boxes is checked, all but ChkPhotoDate are turned on as the default.
            If ChkPhotoDateTime.Checked = False And ChkPhotoDate.Checked = False And ChkStar.Checked = False And
               ChkAddress.Checked = False And ChkBunrui.Checked = False And
                ChkTenpo.Checked = False And ChkComment.Checked = False Then
                ChkPhotoDateTime.Checked = True
                ChkStar.Checked = True
                ChkAddress.Checked = True
                ChkBunrui.Checked = True
                ChkTenpo.Checked = True
                ChkComment.Checked = True
            End If

            ' Because the handlers were suppressed, all seven boxes are repainted here after their
            ' final states are known.
            pCheckBackColor(ChkPhotoDateTime, Me)
            pCheckBackColor(ChkPhotoDate, Me)
            pCheckBackColor(ChkStar, Me)
            pCheckBackColor(ChkAddress, Me)
            pCheckBackColor(ChkBunrui, Me)
            pCheckBackColor(ChkTenpo, Me)
            pCheckBackColor(ChkComment, Me)
        Else
            Dim objColor As Color = lblFontFolor.ForeColor
            ' Only R, G and B are written as two hex digits each, and alpha is dropped; for
            ' example, 255, 128 and 0 give "#FF8000".
            infPhotoFrame.strFontColor = $"#{objColor.R:X2}{objColor.G:X2}{objColor.B:X2}"

            ' The size label text is saved, not the numeric pintFontSize; the load branch maps the
            ' label back through SetFontSizeValue.
            infPhotoFrame.strFontSize = pIn2String(CmbFontSize.Text, False, "")
            infPhotoFrame.bolPhotoDateTime = ChkPhotoDateTime.Checked
            infPhotoFrame.bolPhotoDate = ChkPhotoDate.Checked
            infPhotoFrame.bolStar = ChkStar.Checked
            infPhotoFrame.bolAddress = ChkAddress.Checked
            infPhotoFrame.bolBunrui = ChkBunrui.Checked
            infPhotoFrame.bolTenpo = ChkTenpo.Checked
            infPhotoFrame.bolComment = ChkComment.Checked
            pGetSaveOutPut(eGetSave.eSave, infPhotoFrame)
            objColor = Nothing
        End If

    End Sub

End Class
