''' <summary>
''' Wraps Win32 and OLE calls used by the forms. They remove a form's close button, move windows in
''' the z-order or under the desktop shell window, bring up an earlier running copy, empty the
''' Recycle Bin, list process names and render controls into bitmaps. The process routines work as a
''' pair: pGetProcess walks a Toolhelp snapshot into a string array, and pAppPrevInstance counts how
''' often this program's executable name appears in that array. Most routines catch exceptions and
''' carry on, returning a failure code or the bitmap as drawn so far instead of raising.
''' </summary>
Friend Module basWinAPI


#Region " 写真の縮小・拡大 Object "
    ''' <summary>
    ''' OleDraw asks an OLE object to render itself into a device context within the given bounds;
    ''' DVASPECT_CONTENT requests its normal content view.
    ''' </summary>
    Private Declare Function OleDraw Lib "ole32" (ByVal pUnk As IntPtr, ByVal dwAspect As Int32, ByVal hdcDraw As IntPtr, ByRef lprcBounds As Rectangle) As Integer
    Private Const DVASPECT_CONTENT = 1



    Private Declare Function PrintWindow Lib "user32" (
    ByVal hwnd As IntPtr,
    ByVal hDC As IntPtr,
    ByVal nFlags As Integer
    ) As Boolean
#End Region

    Private Const mHWND_BOTTOM = 1
    Private Const mHWND_BROADCAST As Long = &HFFFF&
    Private Const mHWND_DESKTOP = 0
    Private Const mHWND_NOTOPMOST = -2
    Private Const mHWND_TOP = 0
    Private Const mHWND_TOPMOST = -1
    '
    Private Const mSWP_FRAMECHANGED = 32
    Private Const mSWP_DRAWFRAME = &H20
    Private Const mSWP_HIDEWINDOW = 128
    Private Const mSWP_NOACTIVATE = 16
    Private Const mSWP_NOCOPYBITS = 256
    ''' <summary>
    ''' SWP_NOSIZE (1) Or SWP_NOMOVE (2) gives the flag value 3 that the z-order routines below
    ''' pass, so SetWindowPos ignores the zero x, y, cx and cy and changes only the z-order.
    ''' </summary>
    Private Const mSWP_NOMOVE = 2
    Private Const mSWP_NOOWNERZORDER = 512
    Private Const mSWP_NOREDRAW = 8
    Private Const mSWP_NOREPOSITION = 512
    Private Const mSWP_NOSIZE = 1
    Private Const mSWP_NOZORDER = 4
    Private Const mSWP_SHOWWINDOW = 64
    '
    Private Const mSW_NORMAL = 1
    '
    Private Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As IntPtr, ByVal y As IntPtr, ByVal cx As IntPtr, ByVal cy As IntPtr, ByVal wFlags As IntPtr) As IntPtr

    Private Declare Function SetParent Lib "user32" (ByVal hWnd As IntPtr, ByVal hProgramManagerHandle As IntPtr) As IntPtr
    Private Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Auto Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Int32) As Int32
    Private Declare Auto Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean

    Private Declare Function SHEmptyRecycleBin Lib "shell32" Alias "SHEmptyRecycleBinA" (ByVal hwnd As IntPtr, ByVal pszRootPath As String, ByVal dwFlags As IntPtr) As IntPtr

#Region " プロセス制御用 宣言 "
    Private Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Private Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer

    Private Const SYNCHRONIZE = &H100000
    Private Const PROCESS_TERMINATE = &H1
    '
    ' プロセス イメージのスナップショットを作成する定数
    Private Declare Function CreateToolhelp32Snapshot Lib "kernel32" (ByVal Flags As Integer, ByVal ProcessID As Integer) As Integer
    '
    ' プロセス イメージ内の第一のプロセスに関する情報を取得する定数
    Private Declare Function Process32First Lib "kernel32" (ByVal lngHandleshot As Integer, ByRef ProcessEntry As PROCESSENTRY32) As Integer
    '
    ' プロセス イメージ内の次のプロセスに関する情報を取得する定数
    Private Declare Function Process32Next Lib "kernel32" (ByVal lngHandle As Integer, ByRef ProcessEntry As PROCESSENTRY32) As Integer

    Private Const TH32CS_SNAPHEAPLIST = &H1
    Private Const TH32CS_SNAPPROCESS = &H2
    Private Const TH32CS_SNAPTHREAD = &H4
    Private Const TH32CS_SNAPMODULE = &H8
    Private Const TH32CS_SNAPALL = TH32CS_SNAPHEAPLIST Or TH32CS_SNAPPROCESS Or TH32CS_SNAPTHREAD Or TH32CS_SNAPMODULE

    Private Const SIZEOF_PROCESSENTRY32 = 296           '@@001 MODIFY START
    '
    ' プロセスの実行可能モジュールに関する情報を戻す構造
    Private Structure PROCESSENTRY32
        ''' <summary>
        ''' Field order and sizes must match the native PROCESSENTRY32 layout, because
        ''' Process32First and Process32Next fill this structure by reference; Size must hold the
        ''' structure size before the first call.
        ''' </summary>
        Dim Size As Integer
        Dim RefCount As Integer
        Dim ProcessID As Integer
        Dim HeapID As Integer
        Dim ModuleID As Integer
        Dim ThreadCount As Integer
        Dim ParentProcessID As Integer
        Dim BasePriority As Integer
        Dim Flags As Integer
        ''' <summary>
        ''' FileName is marshalled as a fixed 261-character buffer whose unused tail holds null
        ''' characters, which pGetProcess cuts off.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=261)> Public FileName As String
    End Structure

    ''' <summary>
    ''' SC_CLOSE is the system-menu command for Close; MF_BYCOMMAND (0) makes RemoveMenu treat its
    ''' position argument as that command id.
    ''' </summary>
    Private mSC_CLOSE As IntPtr = &HF060
    Private mMF_BYCOMMAND As IntPtr = &H0

    '====================================================================================
    '   機能： 閉じるボタンの使用可抑止
    '
    '   備考：
    '
    '   170219
    '------------------------------------------------------------------------------------
    Friend Sub pRemoveTitleBarCloseButtom(ByRef objF As Form)
        Try
            ' GetSystemMenu with bRevert zero returns the window's own editable copy of the system
            ' menu, and removing SC_CLOSE from it also disables the title-bar close button.
            Call RemoveMenu(GetSystemMenu(objF.Handle, IntPtr.Zero), mSC_CLOSE, mMF_BYCOMMAND)
        Catch ex As Exception

        End Try
    End Sub
    Private Declare Function GetSystemMenu Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal bRevert As IntPtr) As IntPtr
    Private Declare Function RemoveMenu Lib "user32.dll" (ByVal hMenu As IntPtr, ByVal nPosition As IntPtr, ByVal wFlags As IntPtr) As Long

#End Region

#Region " テーブルの取得(Process List Get) "

    '====================================================================================
    '   機能： WindowsのProgram Manager(Root)にWindowsを埋め込む
    '   引数：
    '
    '   返値：
    '
    '   備考：
    '
    '   170115
    '------------------------------------------------------------------------------------
    Public Sub pSetWindowPos2Low(hWnd As Long, Optional bolSetWinPosXY As Boolean = True)
        Dim lngDrivetagram As IntPtr

        Dim hProgramManagerHandle As IntPtr
        Const SW_NORMAL = 1
        Try

            ' FindWindow with a null class matches any top-level window titled "Program Manager",
            ' which is the desktop shell window.
            hProgramManagerHandle = FindWindow(vbNullString, "Program Manager")
            If bolSetWinPosXY = True Then
                ' When bolSetWinPosXY is True, the insert-after value 1 (the same value as
                ' mHWND_BOTTOM) and flags 3 send the window to the bottom of the z-order;
                ' otherwise the window is reparented under Program Manager instead.
                lngDrivetagram = 3 '1 Or 2
                SetWindowPos(hWnd, SW_NORMAL, 0, 0, 0, 0, lngDrivetagram)
            Else
                SetParent(hWnd, hProgramManagerHandle)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Public Function pShowPrevProcess(hWnd As Long) As Boolean
        Dim currentProcess As Process = Process.GetCurrentProcess()
        ' GetProcessesByName returns every running process with the same name, this one included,
        ' so the loop skips the current process id.
        Dim processes() As Process = Process.GetProcessesByName(currentProcess.ProcessName)
        Dim currentProcessId As Integer = currentProcess.Id
        For Each p As Process In processes
            ' Only the first other instance found is restored and brought to the foreground, and
            ' True is returned at once; False means no other copy is running.
            If p.Id <> currentProcessId Then
                'Windowを元に戻す
                ShowWindow(p.MainWindowHandle, mSW_NORMAL)
                'Windowを表示しているアプリケーションをアクティブにする
                SetForegroundWindow(p.MainWindowHandle)
                Return True
            End If
        Next p
        Return False
    End Function

    Public Sub pSetWindowPos2TopMost(hWnd As Long)
        ' HWND_TOPMOST (-1) places the window above all non-topmost windows and keeps it there,
        ' while flags 3 leave its position and size unchanged.
        Const hWND_TOPMOST = -1
        '
        Dim lngDrivetagram As IntPtr

        Try

            lngDrivetagram = 3 '1 Or 2
            SetWindowPos(hWnd, hWND_TOPMOST, 0, 0, 0, 0, lngDrivetagram)
        Catch ex As Exception

        End Try

    End Sub

    Public Sub pSetWindowPos2TopFocus(hWnd As Long)
        Const hWND_TOP = &H0
        '
        Dim lngDrivetagram As IntPtr

        Try

            lngDrivetagram = 3 '1 Or 2
            SetWindowPos(hWnd, hWND_TOP, 0, 0, 0, 0, lngDrivetagram)
        Catch ex As Exception

        End Try

    End Sub


    '====================================================================================
    '   機能： ごみ箱からの削除
    '
    '   170301
    '------------------------------------------------------------------------------------
    Public Function pDelDustBox(Handle As IntPtr) As eRetCode
        Const SHERB_NOCONFIRMATION = &H1   '確認なしで削除する。
        Dim strPath As String

        strPath = ""
        Try
            ' The API's return value is stored directly as the eRetCode result; only an exception
            ' maps to eRetCode.failed.
            pDelDustBox = SHEmptyRecycleBin(Handle, strPath, SHERB_NOCONFIRMATION)
        Catch ex As Exception
            pDelDustBox = eRetCode.failed
            '
        End Try

    End Function

    Public Function pGetProcess(ByRef rName() As String) As eRetCode
        Dim iRet As eRetCode = eRetCode.failed
        Dim hSnap As Integer = Nothing
        Dim ps As Integer = Nothing
        Dim pe As PROCESSENTRY32 = New PROCESSENTRY32
        Dim vsName As String = ""
        ' ix starts at -1 so that the first name lands in index 0; after the loop, UBound(rName)
        ' equals the number of entries minus one.
        Dim ix As Integer = -1
        Dim lngLoop As Integer = 0
        '

        ReDim rName(0)

        ' TH32CS_SNAPPROCESS captures only the process list, and the process id argument is
        ' ignored for that snapshot type.
        hSnap = CreateToolhelp32Snapshot(TH32CS_SNAPPROCESS, 0)
        pe.Size = SIZEOF_PROCESSENTRY32
        ps = Process32First(hSnap, pe)
        Do Until ps = 0
            lngLoop = lngLoop + 1
            ' The counter caps the walk at 10000 entries, so the returned list stops there even if
            ' the snapshot holds more.
            If lngLoop > 10000 Then                                 '無限ループ対応
                Exit Do
            End If
            ' The fixed buffer is cut at its first null character; for example, "notepad.exe"
            ' followed by nulls yields "notepad.exe". A name with no null in it goes through
            ' pIn2String instead.
            If InStr(pe.FileName, vbNullChar) > 0 Then
                vsName = Left$(pe.FileName, InStr(pe.FileName, vbNullChar) - 1)
            Else
                vsName = pIn2String(pe.FileName, False, "")
            End If
            ix = ix + 1
            ReDim Preserve rName(ix)
            rName(ix) = vsName
            ps = Process32Next(hSnap, pe)
        Loop
        ' The result is ok only if at least one entry was read; with an empty snapshot, rName
        ' keeps the single Nothing element left by the ReDim.
        If ix > -1 Then
            iRet = eRetCode.ok
        End If
        '
        Call CloseHandle(hSnap)
        '
        pGetProcess = iRet
    End Function


    Public Function pAppPrevInstance() As eRetCode
        Dim iRet As eRetCode = eRetCode.failed
        Dim strAppExeName As String = UCase$(pGetAppExeName())
        Dim sProcessList() As String
        Dim ix As Integer = 0
        Dim iProcessCount As Integer = 0
        ReDim sProcessList(0)
        '
        pRetVal = pGetProcess(sProcessList)
        If pRetVal <> eRetCode.failed Then
            For ix = 0 To UBound(sProcessList)
                ' The comparison is case-insensitive through UCase$ on both sides and is made
                ' against the snapshot's executable file names.
                If strAppExeName = UCase$(sProcessList(ix)) Then
                    iProcessCount = iProcessCount + 1
                End If
            Next ix
        End If
        ' The running program itself is one match, so a count above 1 means another copy is
        ' running; for example, two entries equal to the exe name give 2 and return ok.
        If iProcessCount > 1 Then
            iRet = eRetCode.ok
        End If
        '
        pAppPrevInstance = iRet
    End Function
#End Region

#Region " 写真の縮小・拡大 "
    Public Function pCaptureControlAPI(objCtrl As Control) As Bitmap
        Dim bmp As Bitmap = New Bitmap(objCtrl.Width, objCtrl.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim hDC As IntPtr = g.GetHdc()

        Try

            PrintWindow(objCtrl.Handle, hDC, 0)
            '
            pCaptureControlAPI = bmp
            '
        Catch ex As Exception
            '
            pCaptureControlAPI = bmp
            '
        Finally
            ' ReleaseHdc must come before Dispose and before the bitmap is used, because Graphics
            ' calls on it fail while the HDC is held. The bitmap is returned undisposed for the
            ' caller to own, even when drawing failed and it is blank.
            g.ReleaseHdc(hDC)
            g.Dispose()
        End Try

    End Function

    Public Function pCaptureWebBrowser(objCtrl As WebBrowser) As Bitmap
        Dim bmp As Bitmap = New Bitmap(objCtrl.Width, objCtrl.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim hDC As IntPtr = g.GetHdc()

        Dim pUnk As IntPtr = IntPtr.Zero
        Dim rcBounds As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Try
            ' GetIUnknownForObject adds a COM reference that the Release in Finally balances;
            ' OleDraw then renders the browser's ActiveX content into the same bounds as the
            ' bitmap.
            pUnk = System.Runtime.InteropServices.Marshal.GetIUnknownForObject(objCtrl.ActiveXInstance)
            ' すべてのデータを取得

            OleDraw(pUnk, DVASPECT_CONTENT, hDC, rcBounds)
            '
            pCaptureWebBrowser = bmp
            '
        Catch ex As Exception
            '
            pCaptureWebBrowser = bmp
            '
        Finally
            ' 解放
            If pUnk <> IntPtr.Zero Then System.Runtime.InteropServices.Marshal.Release(pUnk)
            g.ReleaseHdc(hDC)
            g.Dispose()
        End Try

    End Function
#End Region

End Module
