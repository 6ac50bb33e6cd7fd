Option Explicit On

''' <summary>
''' The enlarged photo window. frmPhotoView draws into objPic and sizes the window from the
''' picture; ticking 拡大 off only hides the window, so the same instance is reused.
''' </summary>
Public Class frmViewer

    Private mfrmClosing As Boolean = False

    ''' <summary>
    ''' frmPhotoMDI calls this from its own FormClosing before the application closes this form,
    ''' so the flag makes the settings save happen only once.
    ''' </summary>
    Public Sub frmViewer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If mfrmClosing Then Exit Sub

        pGetSaveFormSetting(eGetSave.eSave, Me, True, False, True, False, False, False, False)

        mfrmClosing = True
    End Sub

    Private Sub frmViewer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pGetSaveFormSetting(eGetSave.eGet, Me, True, False, True, False, False, False, False)
        ' Without a close button the window is hidden from the photo view, not closed.
        pRemoveTitleBarCloseButtom(Me)
    End Sub
End Class
