' Holds the application's title and executable-name constants and the state shared across forms:
' the photo file list, a stop flag, a message-box result and one flag per form telling whether it
' is loaded. It also holds the routines that switch between forms. pShowForm relies on the
' pbolLoadForm flags to decide which forms to close and clears each flag as it closes that form,
' so the flags and the open forms must stay in step.
Imports System.Reflection

Friend Module bastalviLor
    Public Const pAPP_TITLE As String = "写真の整理"
    Public Const pAPP_EXEC_NAME As String = "prineRia"  '@@001


    ''' <summary>
    ''' Because this is a single module-level List, every form sees and changes the same instance.
    ''' </summary>
    Public plstFileList As IList(Of pinfLine) = New List(Of pinfLine)   '@@001
    Public pMsgBoxResult As MsgBoxResult = MsgBoxResult.No
    Public pStop As Boolean = False      '@@003
    Public pbolLoadFormViewer As Boolean = False

    Public pbolLoadFormPutJPG As Boolean = False
    Public pbolLoadFormEditDustBox As Boolean = False
    Public pbolLoadFormTitle As Boolean = False
    Public pbolLoadFormAddress As Boolean = False
    Public pbolLoadFormPhotoInfo As Boolean = False

    '
    Public pMSG_DUSTBOX_IN As String = "ごみ箱に入れる"
    Public pMSG_DUSTBOX_OUT As String = "ごみ箱から戻す"

    Public Sub pCloseFormViewer()
        Try
            For Each objF As Form In Application.OpenForms
                ' The form is matched by Name, case-insensitively. The loop exits right after
                ' Close because closing removes the form from Application.OpenForms, which would
                ' break the running enumeration.
                If objF.Name.ToLower = "frmviewer" Then
                    objF.Close()
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    Public Enum eShowForm
        eViewer = 1
        ePutJPG = 2
        eDustBox = 3
        eTitle = 4
        eAddress = 5
        ePhotoInfo = 6

        ''' <summary>
        ''' eCloseAll has no Case in pShowForm, so passing it leaves every keep flag False: the
        ''' viewer is hidden, each loaded form is closed, and nothing is shown afterwards.
        ''' </summary>
        eCloseAll = 99
    End Enum

    Public Enum eEditPhotoMode
        eDustBox = 1
    End Enum

    Public Structure pinfLine
        Public strKey As String
        Public strLine As String
        Public strFileFull As String
        Public bolSetIdoKeido As Boolean
        Public datPhoto As Date
        Public bolDustBox As Boolean        '@@001
    End Structure

    '
    Public Sub pShowForm(eFrom As eShowForm, Optional eEdit As eEditPhotoMode = eEditPhotoMode.eDustBox)
        ' Shows one form and closes the others. The viewer keeps the bin and rennolin forms if they
        ' are loaded, and the bin and rennolin forms keep the viewer.
        Dim bolViewer As Boolean = False
        Dim bolPutJPG As Boolean = False
        Dim bolDustBox As Boolean = False
        Dim bolTitle As Boolean = False
        Dim bolAddress As Boolean = False
        Dim bolPhotoInfo As Boolean = False
        '
        Select Case eFrom
            ' For example, eDustBox keeps the viewer and the bin form and closes whichever of the
            ' PutJPG, title, address and photo-info forms have their flags set.
            Case eShowForm.eViewer
                bolViewer = True
                bolDustBox = pbolLoadFormEditDustBox
                bolPhotoInfo = pbolLoadFormPhotoInfo
            Case eShowForm.ePutJPG
                bolPutJPG = True
            Case eShowForm.eDustBox
                bolDustBox = True
                bolViewer = True
            Case eShowForm.eTitle
                bolTitle = True
            Case eShowForm.eAddress
                bolAddress = True
            Case eShowForm.ePhotoInfo
                bolPhotoInfo = True
                bolViewer = True
        End Select
        ' The viewer is hidden rather than closed, and the viewer check box on frmPhotoView is
        ' cleared to match; pbolLoadFormViewer stays True so the viewer can be shown again.
        If bolViewer = False Then
            If pbolLoadFormViewer = True Then
                frmViewer.Visible = False
                frmPhotoView.ChkViewer.Checked = False
            End If
        End If
        If bolPutJPG = False Then
            If pbolLoadFormPutJPG = True Then
                Call frmPutJPG.Close()
                pbolLoadFormPutJPG = False
            End If
        End If
        If bolDustBox = False Then
            If pbolLoadFormEditDustBox = True Then
                Call frmEditDustBox.Close()
                pbolLoadFormEditDustBox = False
            End If
        End If
        If bolTitle = False Then
            If pbolLoadFormTitle = True Then
                Call frmTitle.Close()
                pbolLoadFormTitle = False
            End If
        End If
        If bolAddress = False Then
            If pbolLoadFormAddress = True Then
                Call frmEditAddress.Close()
                pbolLoadFormAddress = False
            End If
        End If
        If bolPhotoInfo = False Then
            If pbolLoadFormPhotoInfo = True Then
                Call frmEditPhotoInfo.Close()
                pbolLoadFormPhotoInfo = False
            End If
        End If
        '
        Select Case eFrom
            Case eShowForm.eViewer
                ' The window buttons are set only on the viewer's first showing, and only the
                ' viewer's load flag is set here; this routine does not set the other forms'
                ' flags.
                If pbolLoadFormViewer = False Then
                    frmViewer.MaximizeBox = False
                    frmViewer.MinimizeBox = False
                    pbolLoadFormViewer = True
                End If
                frmViewer.Visible = True
                frmViewer.Activate()
            Case eShowForm.ePutJPG
                frmPutJPG.Show()
                frmPutJPG.Activate()
                ' Showing PutJPG also enables the add menu item on frmClass and makes the add
                ' button visible to match it.
                frmClass.objMenuAddPutJPG.Enabled = True                     '@@008
                frmClass.CmdAdd.Visible = frmClass.objMenuAddPutJPG.Enabled     '@@008
            Case eShowForm.eDustBox
                ' eEdit affects only the bin form: in eDustBox mode, its caption and save button
                ' switch to the restore-from-bin wording.
                If eEdit = eEditPhotoMode.eDustBox Then
                    frmEditDustBox.Text = "ごみ箱の整理"
                    frmEditDustBox.CmdSave.Text = pMSG_DUSTBOX_OUT
                End If
                frmEditDustBox.Show()
                frmEditDustBox.Activate()
            Case eShowForm.eTitle
                frmTitle.Show()
                frmTitle.Activate()
            Case eShowForm.eAddress
                frmEditAddress.Show()
                frmEditAddress.Activate()
            Case eShowForm.ePhotoInfo
                frmEditPhotoInfo.Show()
                frmEditPhotoInfo.Activate()
        End Select
    End Sub

End Module
