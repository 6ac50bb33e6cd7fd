''' <summary>
''' Acts as a two-button dialog: OK stores Yes and Cancel stores No in pMsgBoxResult, and every
''' close copies ChkNextMessage's state onto frmPhotoMDI's checkbox.
''' </summary>
Public Class frmMsgBoxClass

    Private Sub frmMsgBoxClass_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This also runs when the form is closed without either button, and in that case
        ' pMsgBoxResult keeps whatever value it already had.
        frmPhotoMDI.ChkNextMessage.Checked = Me.ChkNextMessage.Checked
    End Sub


    Private Sub CmdOK_Click(sender As System.Object, e As System.EventArgs) Handles CmdOK.Click
        pMsgBoxResult = MsgBoxResult.Yes
        Me.Close()

    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        pMsgBoxResult = MsgBoxResult.No
        Me.Close()
    End Sub
End Class
