' Wraps the Windows Forms file and folder pickers, and manages a shortcut to the running
' executable in the user's SendTo folder. Each dialog function builds a dialog, shows it, disposes
' it and returns the chosen path, or an empty string on cancel. The three SendTo functions build
' the shortcut path the same way, so create, delete and check refer to the same file only when
' they get the same suffix. Each of the three reports its result as an eRetCode.
Option Explicit On

Module basFileForm
    Private mRetVal As eRetCode = eRetCode.failed

    Public Function pOpenFileDialog(Optional ByVal strFileDefault As String = "",
                                Optional ByVal strFileExtend As String = "",
                                Optional ByVal strFolder As String = "") As String
        'ファイル選択画面をひらきファイル名をフルパスで返します.
        '返り値：strファイル選択
        Dim strRet As String
        ' A new dialog is built on every call and disposed before returning, so no dialog state
        ' carries over between calls.
        Dim pOfd As New OpenFileDialog()


        ' Starts empty so that a cancelled dialog returns "" to the caller.
        strRet = ""
        'デフォルトファイルの指定
        If pIn2String(strFileDefault, False, "") <> "" Then pOfd.FileName = strFileDefault
        '初期表示するフォルダーの設定
        If strFolder.Length = 0 Then
            ' With no folder given, the dialog opens on the path from pGetPath2DeskTop.
            pOfd.InitialDirectory = pGetPath2DeskTop()
        Else
            pOfd.InitialDirectory = strFolder
        End If
        If strFileExtend = "" Then
            ' An empty extension shows all files. Otherwise the extension is passed without a dot,
            ' so "jpg" gives the filter "指定の拡張子(*.jpg)|*.jpg".
            pOfd.Filter = "すべてのファイル(*.*)|*.*"
        Else
            pOfd.Filter = "指定の拡張子(*." & strFileExtend & ")|*." & strFileExtend
        End If
        'ファイル種類の指定
        pOfd.FilterIndex = 2
        'タイトル設定
        pOfd.Title = "ファイルを選択してください"
        '最後に選択したファイル部分を復元する設定
        pOfd.RestoreDirectory = True
        '存在しないファイルの名前が指定されたとき警告を表示する
        pOfd.CheckFileExists = True
        '存在しないパスが指定されたとき警告を表示する
        pOfd.CheckPathExists = True

        'ダイアログボックスを表示する
        If pOfd.ShowDialog() = DialogResult.OK Then
            ' FileName is read before Dispose below, because the dialog object is not used after
            ' that.
            strRet = pOfd.FileName
        End If
        pOfd.Dispose()

        Return strRet
    End Function

    Public Function pOpenFolderDialog(Optional ByVal strTitle As String = "フォルダを選択して下さい.",
                                  Optional ByVal strDefPath As String = "",
                                  Optional ByVal bolNewFolder As Boolean = False) As String
        'フォルダダイアログをだし、選択されたフォルダを返します.
        '返り値：strフォルダ名称
        Dim strFolder As String = ""
        ' The caller's title becomes the dialog description. The caller's default path preselects
        ' a folder, and bolNewFolder decides whether the user can create a folder from the dialog.
        Dim fbd As New FolderBrowserDialog()

        fbd.Description = strTitle
        If strDefPath = "" Then strDefPath = ""
        fbd.SelectedPath = strDefPath
        fbd.ShowNewFolderButton = bolNewFolder

        If fbd.ShowDialog() = DialogResult.OK Then
            ' Only an OK result replaces the empty default, so cancel returns "".
            strFolder = fbd.SelectedPath
        End If
        fbd.Dispose()
        Return strFolder
    End Function

    Public Function pCreateApp2SendTo(Optional ByVal strLinkAdd As String = "", Optional ByVal strCommand As String = "") As eRetCode

        Dim enmRetC As eRetCode = eRetCode.failed

        ' The shortcut lives in the current user's SendTo folder. Its name is the app name from
        ' pGetApp2RouteExecuteName, plus an optional suffix, plus ".lnk".
        Dim strSendToPath As String = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)
        Dim strAppPath As String = Application.ExecutablePath
        Dim strActiveLnk As String = pAdd_PathFile(strSendToPath, pGetApp2RouteExecuteName & ".lnk")
        Dim hWnd As IntPtr = 0

        If Not IsNull(strLinkAdd, True) Then
            ' With the app name "App" and strLinkAdd "_B", the link becomes "App_B.lnk" in SendTo.
            ' pDelApp2SendTo and pChkApp2SendTo must get the same suffix to find it.
            strActiveLnk = pAdd_PathFile(strSendToPath, pGetApp2RouteExecuteName & strLinkAdd & ".lnk")
        End If
        Try
            'ショートカットを作成する
            With CreateObject("WScript.Shell")
                ' The shortcut is made through the late-bound WScript.Shell COM object. It points
                ' at this executable and is described by the app name.
                With .CreateShortcut(strActiveLnk)
                    .Description = pGetApp2RouteExecuteName
                    .TargetPath = strAppPath
                    ' Arguments are set only when IsNull(strCommand, True) is False, so an empty
                    ' command leaves the shortcut without arguments.
                    If Not IsNull(strCommand, True) Then
                        .Arguments = strCommand
                    End If
                    .Save()
                End With
            End With
            ' OK is set only after Save returns. Any COM or file error falls to the Catch, shows a
            ' message box and leaves the result failed.
            enmRetC = eRetCode.OK
        Catch ex As Exception
            MsgBox("スタートアップ登録に失敗しました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.",
                   MsgBoxStyle.Critical, "確認")
        End Try

        Return enmRetC

    End Function

    Public Function pDelApp2SendTo(Optional ByVal strLinkAdd As String = "") As eRetCode
        'SendToに登録されたLinkを消す
        Dim enmRetC As eRetCode = eRetCode.failed

        Dim strSendToPath As String = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)
        Dim strActiveLnk As String = pAdd_PathFile(strSendToPath, pGetApp2RouteExecuteName & ".lnk")

        If Not IsNull(strLinkAdd, True) Then
            strActiveLnk = pAdd_PathFile(strSendToPath, pGetApp2RouteExecuteName & strLinkAdd & ".lnk")
        End If
        ' A missing link counts as success, so the function returns OK whenever no link is left
        ' afterwards. It is failed only when the delete throws.
        If IO.File.Exists(strActiveLnk) Then
            Try
                '存在する場合ファイルを消しておく
                IO.File.Delete(strActiveLnk)
                enmRetC = eRetCode.OK
            Catch ex As Exception

                enmRetC = eRetCode.failed
            End Try
        Else
            enmRetC = eRetCode.OK
        End If
        Return enmRetC
    End Function

    Public Function pChkApp2SendTo(Optional ByVal strLinkAdd As String = "") As eRetCode
        'SendToに登録されたLinkがあるかチェックする.ある場合はOK.
        Dim enmRetC As eRetCode = eRetCode.failed

        Dim strSendToPath As String = Environment.GetFolderPath(Environment.SpecialFolder.SendTo)
        Dim strActiveLnk As String = pAdd_PathFile(strSendToPath, pGetApp2RouteExecuteName & ".lnk")

        If Not IsNull(strLinkAdd, True) Then
            strActiveLnk = pAdd_PathFile(strSendToPath, pGetApp2RouteExecuteName & strLinkAdd & ".lnk")
        End If
        ' Only the existence of the file is tested. The target and arguments inside the shortcut
        ' are not checked.
        If IO.File.Exists(strActiveLnk) Then
            enmRetC = eRetCode.OK
        Else
            enmRetC = eRetCode.failed
        End If

        Return enmRetC
    End Function

End Module
