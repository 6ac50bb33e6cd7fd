''' <summary>
''' Creates Windows shortcut (.lnk) files on the current user's desktop through the Windows Script
''' Host COM object. One routine points the shortcut at the running executable and the other at a
''' file the caller names. Both build the link path from the desktop folder plus the given name,
''' then set the target, arguments, working directory, hotkey, window style, description and icon,
''' and save. Any exception raised after the shortcut object exists is caught and discarded, so
''' callers get neither a result nor an error.
''' </summary>
Friend Module basWSHObjectModel

    '====================================================================================
    '   機能： ショートカット作成（自分）
    '   戻値：
    '
    '   引数：
    '
    '   備考：  VB.NET 逆引きハンドブック日経 2004年7月発行
    '           418ページにより
    '
    '   170326
    '------------------------------------------------------------------------------------
    Public Sub pCreateCurrentExeShoutCut(strShotCutNameJPN As String, Optional strArguments As String = "", _
                                         Optional strHotkey As String = "", Optional strComment As String = "")  '@@010 
        ' ショートカットの配置先
        Dim sCurrentPath As String = Application.ExecutablePath
        ' The link path is the user's desktop folder joined with the given name plus ".lnk"; for
        ' example, a name of "Photos" gives <Desktop>\Photos.lnk.
        Dim str作成物名 As String = System.IO.Path.Combine( _
                                System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), _
                                                          strShotCutNameJPN & ".lnk")

        ' ショートカットオブジェクト作成
        Dim link As IWshRuntimeLibrary.IWshShortcut = CType( _
                        New IWshRuntimeLibrary.WshShell().CreateShortcut(str作成物名), _
                                            IWshRuntimeLibrary.IWshShortcut)
        Try

            link.TargetPath = sCurrentPath
            link.Arguments = strArguments
            ' The working directory is the executable's own folder, so relative paths used by the
            ' launched program resolve against it.
            link.WorkingDirectory = Application.StartupPath
            link.Hotkey = strHotkey
            ' WindowStyle 1 opens the target in a normal window, and the icon string "path,0"
            ' picks the first icon resource in the executable.
            link.WindowStyle = 1
            link.Description = strComment
            link.IconLocation = Application.ExecutablePath() & ",0"      '@@010

            ' ショートカットの配置先に配置
            link.Save()
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(link)

            ' ===== 後片付け =====
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(link)
            ' =====================

        Catch ex As Exception

        End Try

    End Sub


    '====================================================================================
    '   機能： ショートカット作成（ファイル指定）
    '   戻値：
    '
    '   引数：
    '
    '   備考：  VB.NET 逆引きハンドブック日経 2004年7月発行
    '           418ページにより
    '
    '   170326
    '------------------------------------------------------------------------------------
    Public Sub pCreateFileShoutCut(strShotCutNameJPN As String, strFile As String, Optional strArguments As String = "", _
                                         Optional strHotkey As String = "", Optional strComment As String = "")  '@@010 
        ' ショートカットの配置先
        Dim str作成物名 As String = System.IO.Path.Combine( _
                                System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory), _
                                                          strShotCutNameJPN & ".lnk")

        ' ショートカットオブジェクト作成
        Dim link As IWshRuntimeLibrary.IWshShortcut = CType( _
                        New IWshRuntimeLibrary.WshShell().CreateShortcut(str作成物名), _
                                            IWshRuntimeLibrary.IWshShortcut)
        Try

            link.TargetPath = strFile
            link.Arguments = strArguments
            ' The working directory comes from pGetFilePathName2LastPathNameNet applied to the
            ' target file, not from the application folder as in the routine above.
            link.WorkingDirectory = pGetFilePathName2LastPathNameNet(strFile)
            link.Hotkey = strHotkey
            link.WindowStyle = 1
            link.Description = strComment
            link.IconLocation = strFile & ",0"      '@@010

            ' ショートカットの配置先に配置
            link.Save()
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(link)

            ' ===== 後片付け =====
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(link)
            ' =====================

        Catch ex As Exception

        End Try

    End Sub
End Module
