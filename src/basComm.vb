' Shared helpers for a Windows application: Shift_JIS-aware slicing and padding, null-tolerant
' conversion of Object values to text, numbers, dates and SQL literal fragments, numeric date
' completion and checks, system queries, shutdown and reboot, SMTP mail, process launching,
' encoding guessing, Base64, replacement and an NTP query. Many converters build on IsNull,
' pIn2String, pIn2Number and pIsNumeric, so the way those treat Nothing, empty and blank input
' carries into their callers. Results come back as eRetCode values or defaults, and many methods
' catch exceptions instead of throwing. pInDateNum2Date writes the shared pRetVal, and pOSReboot
' enables the shutdown privilege before calling ExitWindowsEx.
Imports System.Runtime.InteropServices

Module basComm

    ''' <summary>
    ''' Field initializers run once, when the module is first touched, so basFile is called at that
    ''' moment. An exception there surfaces as a type initialization failure on that first access,
    ''' not at the line that reads the field.
    ''' </summary>
    Public pPath2NasubyAppSettingDataRoute As String = basFile.pGetPath2GalratecAppSettingExeRoute()
    ''' <summary>
    ''' The subfolder name is joined with a literal backslash, so a base path from basFile that
    ''' already ends in a separator gives a doubled one.
    ''' </summary>
    Public pPath2NasubyComm As String = basFile.pGetPath2Galratec & "\aldafenComm"
    Public pRetMsgBox As MsgBoxResult = MsgBoxResult.No
    Public Enum eGetSave
        eGet = -1
        eSave = 0
    End Enum
    ''' <summary>
    ''' One value is shared by every caller in the process. pInDateNum2Date stores its
    ''' pChkDateYMDNum result here, so a value read elsewhere may come from that method's latest run
    ''' rather than from the caller's own work.
    ''' </summary>
    Public pRetVal As eRetCode
    Public Enum eRetCode
        ok = 0
        failed = -1
        other = 2
    End Enum


    ''' <summary>
    ''' Picks the form returned by pGetOSVersionEX(eReturn): rNormal gives the runtime's version
    ''' string as is, and rShout gives the shortened uppercase form.
    ''' </summary>
    Public Enum eOsVerReturn
        rNormal = 0
        rShout = 1
    End Enum


    ''' <summary>
    ''' These are public fields, not constants, so any code can reassign them at run time. The
    ''' methods in this module pass their own literal encoding names rather than reading these
    ''' fields.
    ''' </summary>
    Public pENCOD_S_SJIS As String = "shift_jis"
    Public pENCOD_EUC As String = "euc-jp"
    Public pENCOD_UTF7 As String = "utf-7"
    Public pENCOD_UTF8 As String = "utf-8"
    Public pENCOD_UTF16 As String = "utf-16"

#Region "API"

    ''' <summary>
    ''' Bit values for ExitWindowsEx: one action (logoff 0, shutdown 1, reboot 2, power off 8) may
    ''' be combined with Or with the FORCE, FORCEIFHUNG or RESTARTAPPS flags.
    ''' </summary>
    Public Enum ExitWindows As Integer
        EWX_LOGOFF = 0
        EWX_SHUTDOWN = 1
        EWX_REBOOT = 2
        EWX_POWEROFF = 8
        EWX_RESTARTAPPS = 64
        EWX_FORCE = 4
        EWX_FORCEIFHUNG = 16
    End Enum

    ''' <summary>
    ''' Holds a single LUID and attributes pair inline after the count, which is the layout
    ''' AdjustTokenPrivileges reads. Pack 1 puts Luid directly after the 4-byte count with no
    ''' padding. The structure has room for exactly one privilege, so PrivilegeCount must stay 1.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Private Structure TOKEN_PRIVILEGES
        Public PrivilegeCount As Integer
        Public Luid As Long
        Public Attributes As Integer
    End Structure

    ''' <summary>
    ''' Returns a pseudo-handle for the current process, which needs no CloseHandle. Only the token
    ''' opened from it is closed, in pAdjustToken.
    ''' </summary>
    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Function GetCurrentProcess() As IntPtr
    End Function

    <DllImport("advapi32.dll", SetLastError:=True)>
    Private Function OpenProcessToken(ByVal ProcessHandle As IntPtr,
                                      ByVal DesiredAccess As Integer,
                                      ByRef TokenHandle As IntPtr) As Boolean
    End Function

    <DllImport("kernel32.dll", SetLastError:=True)>
    Private Function CloseHandle(ByVal hHandle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Looks up the LUID for a privilege name. Passing Nothing as the system name means the local
    ''' computer.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True, CharSet:=CharSet.Auto)>
    Private Function LookupPrivilegeValue(ByVal lpSystemName As String,
                                          ByVal lpName As String,
                                          ByRef lpLuid As Long) As Boolean
    End Function

    ''' <summary>
    ''' A BufferLength of 0 with null PreviousState and ReturnLength asks for no copy of the
    ''' previous privileges. NewState is ByRef, so the native side receives a pointer to the
    ''' structure.
    ''' </summary>
    <DllImport("advapi32.dll", SetLastError:=True)>
    Private Function AdjustTokenPrivileges(ByVal TokenHandle As IntPtr,
                                           ByVal DisableAllPrivileges As Boolean,
                                           ByRef NewState As TOKEN_PRIVILEGES,
                                           ByVal BufferLength As Integer,
                                           ByVal PreviousState As IntPtr,
                                           ByVal ReturnLength As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' This function is public so other code can call it directly. Because SetLastError is on, the
    ''' failure reason can be read with Marshal.GetLastWin32Error right after a False result. The
    ''' shutdown privilege must already be enabled, which pAdjustToken does.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Public Function ExitWindowsEx(ByVal uFlags As ExitWindows, ByVal dwReason As Integer) As Boolean
    End Function

    Private Declare Sub Sleep Lib "kernel32.dll" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' pProcessWait uses this to place a started program's main window. A nonzero bRepaint asks the
    ''' window to repaint after it moves.
    ''' </summary>
    Private Declare Function MoveWindow Lib "user32" (ByVal hwnd As IntPtr,
                                                      ByVal x As Integer,
                                                      ByVal y As Integer,
                                                      ByVal nWidth As Integer,
                                                      ByVal nHeight As Integer,
                                                      ByVal bRepaint As Integer) As Integer

#End Region

#Region "構造体"
    ''' <summary>
    ''' メール情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure pinfMail
        ''' <summary>
        ''' pSendMail reads the server, sender, recipient, subject, body, user, password, SSL flag,
        ''' timeout and port from this structure. It writes ErrMsg back on failure, and because the
        ''' structure is passed ByRef that message reaches the caller.
        ''' </summary>
        Public Smtp As String '取得元
        Public Mailfrom As String '送信元
        Public Mailto As String '送信先
        Public Subject As String 'サブジェクト
        Public Body As String '本文
        Public File As String '添付ファイル
        Public ErrMsg As String
        Public bolInfErr As Boolean '引数エラー
        Public bolSendAll As Boolean

        Public tempFileSMTPSetting As String '設定ファイル
        Public tempFileMailList As String
        Public SMTPUser As String
        Public SMTPPass As String
        Public bolSMTPSSL As Boolean
        ''' <summary>
        ''' Milliseconds, assigned to SmtpClient.Timeout. A value of 0 keeps the client's default.
        ''' </summary>
        Public intTimeOut As Integer
        ''' <summary>
        ''' A value of 0 keeps SmtpClient's default port. An out-of-range value makes the assignment
        ''' throw inside pSendMail's Try, which reports failed with the message in ErrMsg.
        ''' </summary>
        Public SMTPPort As Long


    End Structure

    ''' <summary>
    ''' Window placement for pProcessWait, applied only when bolSet is True. The optional
    ''' parameter's Nothing default is a zeroed structure with bolSet False, so leaving it out means
    ''' no move.
    ''' </summary>
    Public Structure pinfExecutePos
        Public x As Integer '起動位置
        Public y As Integer '起動位置
        Public h As Integer '縦幅
        Public w As Integer '横幅
        Public bolSet As Boolean
    End Structure

#End Region

#Region "エクセル用Structure"

#End Region
#Region " ■関数　★文字系 "

    ''' <summary>
    ''' 左から指定文字数を取り出す
    ''' </summary>
    ''' <param name="stTarget">対象文字列</param>
    ''' <param name="iLength">長さ</param>
    Public Function pLeft(ByVal stTarget As String, ByVal iLength As Integer) As String

        ' A length past the end returns the whole string: pLeft("abcde", 3) is "abc" and
        ' pLeft("ab", 5) is "ab". A negative length reaches Substring and throws, and so does a
        ' Nothing target.
        If iLength <= stTarget.Length Then
            pLeft = stTarget.Substring(0, iLength)
        Else
            pLeft = stTarget
        End If

    End Function

    ''' <summary>
    ''' 指定位置以降の文字列を取り出す
    ''' </summary>
    ''' <param name="stTarget">対象文字列</param>
    ''' <param name="iStart">開始位置</param>
    Public Function pMid(ByVal stTarget As String, ByVal iStart As Integer) As String

        ' iStart is 1-based, like VB Mid: pMid("abcde", 2) gives "bcde", and a start past the end
        ' gives "". A start of 0 or less reaches Substring with a negative index and throws.
        If iStart <= stTarget.Length Then
            pMid = stTarget.Substring(iStart - 1)
        Else
            pMid = String.Empty
        End If

    End Function

    ''' <summary>
    ''' 指定位置から指定文字数を取り出す
    ''' </summary>
    ''' <param name="stTarget">対象文字列</param>
    ''' <param name="iStart">開始位置</param>
    ''' <param name="iLength">長さ</param>
    Public Function pMid(ByVal stTarget As String, ByVal iStart As Integer, ByVal iLength As Integer) As String

        ' The length is clamped to the rest of the string. For pMid("abcde", 2, 3), 2+3-1 = 4 is
        ' within 5, giving "bcd". For pMid("abcde", 4, 10), 13 exceeds 5, so the rest, "de", is
        ' returned.
        If iStart <= stTarget.Length Then
            If iStart + iLength - 1 <= stTarget.Length Then
                pMid = stTarget.Substring(iStart - 1, iLength)
            Else
                pMid = stTarget.Substring(iStart - 1)
            End If
        Else
            pMid = String.Empty
        End If

    End Function

    ''' <summary>
    ''' 右から指定文字数を取り出す
    ''' </summary>
    ''' <param name="stTarget">対象文字列</param>
    ''' <param name="iLength">長さ</param>
    Public Function pRight(ByVal stTarget As String, ByVal iLength As Integer) As String

        ' Takes the last iLength characters: pRight("abcde", 2) is Substring(3), which is "de". A
        ' longer length returns the whole string.
        If iLength <= stTarget.Length Then
            pRight = stTarget.Substring(stTarget.Length - iLength)
        Else
            pRight = stTarget
        End If

    End Function

    ''' <summary>
    ''' 文字変換のサブルーチン　VB風のMid()関数でByteサポート
    ''' </summary>
    ''' <param name="str">文字変換する文字列</param>
    ''' <param name="Start">開始位置</param>
    ''' <param name="Length">長さ</param>
    Public Function MidB(ByVal str As String, ByVal Start As Integer, Optional ByVal Length As Integer = 0) As String

        ' Start and Length count Shift_JIS bytes, not characters, so a double-byte character takes
        ' two positions. Start is 1-based, and a Length of 0 or more than the remaining bytes
        ' takes everything from Start. For "aあb" (4 bytes), MidB(s, 2, 2) copies bytes 2 and 3 and
        ' returns "あ".
        Dim ReturnValue As String

        If str = "" Then
            Return ""
        Else
            Dim Max As Integer '全長を格納する変数

            '全長を計算
            Max = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(str) - Start + 1

            '全長が指定された文字数より小さい場合、あるいは文字数が指定されていない場合制限数を全長まで伸ばす
            If Length = 0 OrElse Length > Max Then
                ' Max is the number of bytes from Start to the end. In the "aあb" example it is 4 -
                ' 2 + 1 = 3, so a request for 5 bytes is cut to 3.
                Length = Max
            End If

            '文字バイト列を文字列に変換
            Dim X As Integer
            Dim WorkByte() As Byte
            Dim enc As System.Text.Encoding

            enc = System.Text.Encoding.GetEncoding("Shift-JIS")
            ReDim WorkByte(Length - 1)
            ' Start - 1 turns the 1-based byte position into the array index Array.Copy expects.
            ' The copied slice is then decoded with the same encoding.
            Array.Copy(enc.GetBytes(str), Start - 1, WorkByte, 0, Length)
            ReturnValue = enc.GetString(WorkByte)

            '文字列への変換で1文字欠けてしまうことがあるため、チェックして修正
            X = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(ReturnValue) - Start + 1
            If Asc(Microsoft.VisualBasic.Right(ReturnValue, 1)) = 0 Then
                'nullが紛れ込んでくるようの時がある場合にカットする
                MidB = ReturnValue.Substring(0, ReturnValue.Length - 1)
                Exit Function
            End If

            ' X is the decoded result's byte count minus Start plus 1, and the last character is
            ' dropped when Length equals X - 1. In the "aあb" example X is 2 - 2 + 1 = 1 and Length
            ' is 2, so "あ" comes back whole.
            If Length = X - 1 Then
                MidB = ReturnValue.Substring(0, ReturnValue.Length - 1)
                Exit Function
            Else
                MidB = ReturnValue
                Exit Function
            End If
        End If

    End Function

#End Region

#Region "OS関連"

    ''' <summary>
    ''' 管理者権限で起動しているか
    ''' </summary>
    ''' <returns></returns>
    Public Function pIsAdministrator() As Boolean

        ' Asks whether the current Windows identity is in the built-in Administrators role. Under
        ' User Account Control, a process that is not elevated gets False even for an
        ' administrator account, because its filtered token lacks that group.
        Dim wi As System.Security.Principal.WindowsIdentity = System.Security.Principal.WindowsIdentity.GetCurrent()
        Return New System.Security.Principal.WindowsPrincipal(wi).IsInRole(System.Security.Principal.WindowsBuiltInRole.Administrator)

    End Function
#End Region

#Region "文字列操作"

    ''' <summary>
    ''' 入力文字列(inMoji)　・・・全文字列
    ''' 検索文字列(beforeMoji)・・・検索する文字列
    ''' 置換文字列(afterMoji)・・・検索した文字列を置換する文字列
    ''' 入力文字列(inMoji)の文字列から検索文字列を検索する
    ''' 該当があった場合は、最初の検索文字列から置換文字列に書き換える
    ''' </summary>
    ''' <param name="bolRetry">True　は置換後に残存した場合は繰り返し置換</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pReplaceMoji2Moji(ByVal inMoji As String,
                                    ByVal beforeMoji As String,
                                    ByVal afterMoji As String,
                                    Optional bolRetry As Boolean = False) As String

            ' Each pass replaces every occurrence by copying the text between matches and
            ' appending afterMoji. For "a-b-c" with "-" to "+", the match at 2 copies "a", the
            ' match at 4 copies "b", and the tail "c" is appended, giving "a+b+c". When nothing
            ' matches, the input is returned as is.
            Dim strWork As String = ""
            Dim intLenAll As Integer = 0
            Dim intLenBeforeMoji As Integer = 0
            Dim intLenAfterMoji As Integer = 0

            Dim intSt As Integer = 0
            Dim intNextKensaku As Integer = 0
            Dim intKensakuStart As Integer = 1
            Dim intCounter As Integer = 0
            Dim intRetry As Integer = 0

        Do
            ' Caps repeated passes: once more than 1000 retries have run, the loop ends and
            ' returns the last pass's result even if beforeMoji still occurs.
            If intRetry > 1000 Then
                '無限ループ時の強制終了
                Exit Do
            End If

            '全体文字長を正
            intLenAll = Len(Trim(inMoji))
            '検索語で指定した文字長を正
            If IsNull(beforeMoji, True) = True Then
                ' A blank search string (Nothing, empty or only spaces, per IsNull) is given
                ' length 1 so the search position still moves forward. Other search strings have
                ' their length taken after Trim.
                intLenBeforeMoji = 1
            Else
                intLenBeforeMoji = Len(Trim(beforeMoji))
            End If

            '置換後の文字長を正
            intLenAfterMoji = Len(Trim(afterMoji))

            ' This is a quick check for at least one occurrence; the loop below then searches
            ' again from position 1.
            intSt = InStr(inMoji, beforeMoji)

            strWork = ""

            '検索文字が文字列中に存在する場合は検索して書き換え
            If intSt <> 0 Then

                intKensakuStart = 1
                Do
                    intSt = InStr(intKensakuStart, inMoji, beforeMoji)
                    If intSt = 0 Then Exit Do

                    '検索した文字までを文字列に取り込み
                    strWork = strWork & Mid(inMoji, intKensakuStart, intSt - intKensakuStart)

                    '置換後の文字を取り込む
                    strWork = strWork & afterMoji

                    '改めて検索位置を調整
                    intNextKensaku = InStr(intSt + intLenBeforeMoji, inMoji, beforeMoji)
                    '次の検索対象が見当たらない場合

                    If intNextKensaku = 0 Then
                        '最後の文字が検索文字と異なるときは、後段の文字列をそのまま流し込み
                        If (intLenAll >= intKensakuStart + intLenBeforeMoji) Then
                            ' Appends everything after the last match. Mid past the end returns
                            ' "", so a match at the very end adds nothing.
                            strWork = strWork & Mid(inMoji, intSt + intLenBeforeMoji)
                        End If
                        intCounter = intCounter + 1
                        Exit Do
                    Else
                        ' The search continues just past the matched text, so overlapping matches
                        ' are not replaced. In "aaa" with "aa", only the first two characters form
                        ' a match.
                        intKensakuStart = intSt + intLenBeforeMoji
                    End If
                Loop

            End If

            ' strWork is empty when this pass found no match, and the current input is then
            ' returned unchanged.
            If strWork = "" Then
                strWork = inMoji
                Exit Do
            Else
                'リトライ条件を満たすときは繰り返し
                '置換入力後の文字列中に検索文字列が含まれる場合は繰り返し置換を実施
                If bolRetry Then
                    'リトライ要求時
                    If InStr(strWork, beforeMoji) > 0 Then
                        'リトライを実施
                        intRetry = intRetry + 1
                        ' With bolRetry, the result is fed back in while it still contains
                        ' beforeMoji. "aaa" with "aa" to "a" gives "aa" on the first pass (the
                        ' match at 1 plus the tail "a") and "a" on the second.
                        inMoji = strWork
                        Continue Do
                    End If
                End If
            End If
            Exit Do
        Loop

        pReplaceMoji2Moji = strWork

    End Function

    ''' <summary>
    ''' Accessの使用可能文字を正規化する 標準的な使用可能文字はCa-Za-z0-9のみ
    ''' </summary>
    ''' <param name="strName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pReplaceDbInvalidChar(strName As String, Optional intLen As Integer = 0) As String

        ' The input is the fallback result: blank input, and any exception including a Nothing
        ' argument failing at Trim, return strName unchanged.
        pReplaceDbInvalidChar = strName

        Try

            If strName.Trim.Length = 0 Then Exit Function

            pReplaceDbInvalidChar = Replace(pReplaceDbInvalidChar, """", "")
            ' Double quotes are removed, single quotes become the typographic apostrophe, and an
            ' intLen above 0 then cuts the result to that many characters. For example, it's "x"
            ' with intLen 4 becomes "it’s x" and then "it’s".
            pReplaceDbInvalidChar = Replace(pReplaceDbInvalidChar, "'", "’")
            If intLen = 0 Then
            Else

                If pReplaceDbInvalidChar.Length > intLen Then
                    pReplaceDbInvalidChar = pReplaceDbInvalidChar.Substring(0, intLen)
                End If
            End If
        Catch ex As Exception
            pReplaceDbInvalidChar = strName
            Exit Function
        End Try
    End Function

#Region "　日付関連"
    ''' <summary>
    ''' 日付を書式付き文字列に変換する
    ''' </summary>
    ''' <param name="objIn"></param>
    ''' <param name="strFormat"></param>
    ''' <returns></returns>
    Public Function pIn2YmdString(objIn As Object,
                          Optional strFormat As String = "yyyy/MM/dd",
                           Optional strDefault As String = "") As String

        ' The default is returned for blank input (Nothing, empty or whitespace) and when Format
        ' throws.
        pIn2YmdString = strDefault
        If IsNull(objIn) = True Then Exit Function

        Try
            ' In a .NET custom date format, "/" is the current culture's date separator, so the
            ' output follows the machine's culture.
            pIn2YmdString = Format(objIn, strFormat)
        Catch ex As Exception
            'エラーの場合既定値を返す
        End Try


    End Function

    ''' <summary>
    ''' 現在日時の文字列
    ''' </summary>
    ''' <param name="bolTime">True で時刻を含める</param>
    ''' <returns></returns>
    Public Function pGetNowYMDString(bolTime As Boolean) As String

        ' With bolTime the clock is 24-hour (HH). The "/" separators follow the current culture,
        ' as in pIn2YmdString.
        If bolTime = False Then
            pGetNowYMDString = Format(Now, "yyyy/MM/dd")
        Else
            pGetNowYMDString = Format(Now, "yyyy/MM/dd HH:mm:ss")
        End If

    End Function
#End Region

    ''' <summary>
    ''' Builds a quoted SQL text literal or the word null. Nothing or "" gives null, or strDefault
    ''' in single quotes when one is given. Other values are trimmed, have single quotes turned into
    ''' ".", and are wrapped with a trailing space, so " it's " becomes "'it.s' ". Whitespace alone
    ''' is not "" here and yields "'' ".
    ''' </summary>
    Public Function pIn2StrDbNullK(varIn As Object, Optional strDefault As String = "") As String

        pIn2StrDbNullK = "null"

        Try
            '処理に疑問あり_2012.02.06
            'textboxが空の場合に Null が返る と理解して書いたもの

            If IsNothing(varIn) Then
                If strDefault <> "" Then
                    pIn2StrDbNullK = "'" & strDefault & "'"
                End If
            Else
                If varIn.ToString() = "" Then
                    If strDefault <> "" Then
                        pIn2StrDbNullK = "'" & strDefault & "'"
                    End If
                Else
                    pIn2StrDbNullK = Trim(varIn)
                    If InStr(pIn2StrDbNullK, "'") > 0 Then
                        pIn2StrDbNullK = Replace(pIn2StrDbNullK, "'", ".")
                    End If
                    pIn2StrDbNullK = "'" & pIn2StrDbNullK & "' "
                End If
            End If
        Catch ex As Exception
            ' The default is wrapped as given, without the quote replacement or the trailing space
            ' applied to regular values.
            If strDefault <> "" Then
                pIn2StrDbNullK = "'" & strDefault & "'"
            End If
        End Try



    End Function

    ''' <summary>
    ''' Access入力用の数字に整形する。空ならnull
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <param name="bolSinglequote"></param>
    ''' <returns></returns>
    Public Function pIn2NumDbNullK(varIn As Object, Optional bolSinglequote As Boolean = False) As String

        ' Returns the trimmed text, or the word null for Nothing and "". The value is not checked
        ' to be numeric, so "abc" passes through. Whitespace-only input trims to "", which differs
        ' from "null", so an empty string (or '' with bolSinglequote) comes back.
        pIn2NumDbNullK = "null"
        Try
            If IsNothing(varIn) = False Then
                If varIn.ToString() <> "" Then
                    pIn2NumDbNullK = Trim(varIn.ToString())
                End If
            End If
        Catch ex As Exception

        End Try
        ' Quoting is applied only to real values, so null is never quoted. For example, " 12 "
        ' with bolSinglequote gives "'12'".
        If pIn2NumDbNullK <> "null" Then
            If bolSinglequote = True Then
                pIn2NumDbNullK = "'" & pIn2NumDbNullK & "'"
            End If
        End If
    End Function

    ''' <summary>
    ''' Null に対応した文字列変換
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2String(varIn As Object,
                               Optional bolWide As Boolean = False,
                               Optional strFormat As String = "") As String

        ' Nothing, and any value whose ToString is "" (DBNull.Value included), give "". Without
        ' strFormat the text is trimmed, so whitespace-only input also becomes "".
        pIn2String = ""

        Try
            If IsNothing(varIn) = True Then Exit Function
            If varIn.ToString() = "" Then Exit Function

            If strFormat = "" Then
                '直接文字列に変換する場合
                pIn2String = Trim(varIn)
                If bolWide = True Then
                    pIn2String = StrConv(pIn2String, VbStrConv.Wide)
                End If

            Else
                ' With a format, Format is applied and the result is not trimmed. pIn2String(3.5,
                ' False, "0.00") is "3.50", and with bolWide the half-width characters become
                ' full-width, giving "３．５０".
                pIn2String = Format(varIn, strFormat)
                If bolWide = True Then
                    pIn2String = StrConv(pIn2String, VbStrConv.Wide)
                End If
            End If
        Catch ex As Exception
            ' If conversion throws, the raw ToString text is returned, untrimmed and without width
            ' conversion.
            pIn2String = varIn.ToString()
        End Try
    End Function

    ''' <summary>
    ''' IN2Stringの""を''に変換
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <param name="bolWide"></param>
    ''' <param name="strFormat"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2StringChr34Wide(varIn As Object,
                               Optional bolWide As Boolean = False,
                               Optional strFormat As String = "") As String

        ' Runs pIn2String first, then replaces each ASCII double quote with the full-width quote.
        ' Blank input gives "".
        pIn2StringChr34Wide = ""

        Dim strCell As String = pIn2String(varIn, bolWide, strFormat)
        If strCell.Length = 0 Then Exit Function

        If strCell.IndexOf(Chr(34)) > -1 Then
            Dim strReplace As String = StrConv(Chr(34), VbStrConv.Wide)
            strCell = Replace(strCell, Chr(34), strReplace)
        End If

        pIn2StringChr34Wide = strCell

    End Function

    ''' <summary>
    ''' Conversion through pIn2String (trimmed, optionally widened or formatted) happens before the
    ''' search, so the replacement works on that converted text. Blank input returns "".
    ''' </summary>
    Public Function pReplaceString(varIn As Object, strReplaceFrom As String, strReplaceTo As String,
               Optional bolWide As Boolean = False,
                               Optional strFormat As String = "") As String

        pReplaceString = ""

        Dim strCell As String = pIn2String(varIn, bolWide, strFormat)
        If strCell.Length = 0 Then
            Exit Function
        End If

        If InStr(strCell, strReplaceFrom) > 0 Then
            strCell = Replace(strCell, strReplaceFrom, strReplaceTo)
        End If

        pReplaceString = strCell
    End Function

    Public Function pIn2StringTab2Spacep(varIn As Object,
                               Optional bolWide As Boolean = False,
                               Optional strFormat As String = "") As String

        pIn2StringTab2Spacep = ""

        Dim strCell As String = pIn2String(varIn, bolWide, strFormat)
        ' Tabs are deleted rather than turned into spaces: "a", tab, "b" becomes "ab".
        If InStr(strCell, Chr(9)) > 0 Then
            strCell = Replace(strCell, Chr(9), "")
        End If
        pIn2StringTab2Spacep = strCell

    End Function


    ''' <summary>
    ''' OLE用</summary>
    ''' <param name="varIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2Number(varIn As Object) As Double

        ' Nothing, "" and anything CDbl rejects all give 0, so 0 cannot distinguish a real zero
        ' from a bad value. CDbl parses using the current culture.
        pIn2Number = 0

        Try
            If IsNothing(varIn) = True Then Exit Function
            If varIn.ToString() = "" Then Exit Function

            pIn2Number = CDbl(varIn)

        Catch ex As Exception
            pIn2Number = 0
        End Try
    End Function

    ''' <summary>
    ''' ゼロ値を空文字に変換する. OLE用のCDBL()付き.
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2NumberStringZeroSpace(varIn As Object) As String

        ' Zero and unconvertible input both become "", because pIn2Number maps failures to 0.
        ' Other values use Double.ToString in the current culture.
        Dim dblWk As Double = pIn2Number(varIn)
        If dblWk = 0 Then
            pIn2NumberStringZeroSpace = ""
        Else
            pIn2NumberStringZeroSpace = dblWk.ToString()
        End If

    End Function

    ''' <summary>
    ''' OLE用
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2Numeric(varIn As Object) As Double

        pIn2Numeric = pIn2Number(varIn)

    End Function

    ''' <summary>
    ''' OLE用
    ''' </summary>
    ''' <param name="varIn">入力</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2boolean(varIn As Object) As Boolean

        ' Blank input (Nothing, empty or whitespace) is False. Otherwise CBool decides: "True",
        ' and numbers or numeric strings other than zero, give True. Text CBool cannot convert
        ' gives False.
        If IsNull(varIn) = True Then
            pIn2boolean = False
        Else
            Try
                pIn2boolean = CBool(varIn)
            Catch ex As Exception
                pIn2boolean = False
            End Try
        End If

    End Function

    ''' <summary>
    ''' アプリケーションのファイルバージョンを返す
    ''' </summary>
    ''' <param name="bulPutAll">True　は 全部を返す</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pGetAppVersion(Optional bulPutAll As Boolean = True) As String


        Dim ver As String
        ' Reads the file version resource of the running assembly's file, not the assembly version
        ' attribute.
        ver = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion.ToString()

        Dim spArray() As String
        spArray = ver.Split("."c)

        If bulPutAll = False Then
            If spArray.Length = 0 Then Return ver
            If spArray.Length < 3 Then Return ver

            pGetAppVersion = spArray(0) & "." & spArray(1) & "." & spArray(2)
        Else
            pGetAppVersion = ver
        End If

    End Function

#End Region

#Region "数値処理"
    ''' <summary>
    ''' 区間にフィットしているか
    ''' </summary>
    ''' <param name="objIn"></param>
    ''' <returns></returns>
    Public Function pChkNum2FromTo(objIn As Object, dblFrom As Double, dblTo As Double) As Boolean

        ' Input that pIsNumeric rejects counts as outside any range.
        If pIsNumeric(objIn) = False Then
            Return False
        End If
        '数値チェック
        Dim dblCurrentTarget As Double = pIn2Numeric(objIn)
        '転記データを整える
        If dblFrom > dblTo Then
            ' Reversed bounds are swapped, so (x, 10, 1) tests 1 to 10. The Doubles are passed to
            ' ByRef Object parameters, and VB copies the swapped values back into dblFrom and
            ' dblTo after the call.
            pSwapA2B(dblFrom, dblTo)
        End If
        '範囲内チェック

        '定数での絶対数でない場合
        Select Case dblCurrentTarget
            ' Case a To b is inclusive at both ends, so 1 and 10 both fall inside 1 to 10.
            Case dblFrom To dblTo
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' 数字かどうか
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pcNumeric(varIn As Object) As Double

        ' Works like pIn2Number, but input that VB's IsNumeric rejects is turned away before CDbl.
        ' Nothing, "" and non-numeric input all give 0.
        pcNumeric = 0

        Dim Wk As Double = 0#

        If IsNothing(varIn) = True Then Exit Function
        If varIn.ToString() = "" Then Exit Function
        If IsNumeric(varIn) = False Then Exit Function

        Try
            Wk = CDbl(varIn)
            pcNumeric = Wk
        Catch ex As Exception
            pcNumeric = 0
        End Try


    End Function

    ''' <summary>
    ''' 四捨五入
    ''' </summary>
    ''' <param name="dblNum">数値</param>
    ''' <param name="iDigits">小数点以下の桁数</param>
    ''' <returns></returns>
    Public Function pRound(dblNum As Double, iDigits As Integer) As Double

        ' Rounds half away from zero, unlike Math.Round's default. pRound(1.25, 1) gives
        ' Floor(12.5 + 0.5) / 10 = 1.3, and pRound(-1.25, 1) gives Ceiling(-12.5 - 0.5) / 10 =
        ' -1.3. A negative digit count returns the number unchanged.
        If iDigits < 0 Then
            pRound = dblNum
            Exit Function
        End If

        Dim dblPow As Double = Math.Pow(10, iDigits)
        If dblNum > 0 Then
            pRound = Math.Floor(dblNum * dblPow + 0.5) / dblPow
        Else
            pRound = Math.Ceiling(dblNum * dblPow - 0.5) / dblPow
        End If

    End Function

#End Region

#Region "日付文字列操作"


    ''' <summary>
    ''' 数字日時が２桁であれば各種日付の頭に補正
    ''' </summary>
    ''' <param name="objIn"></param>
    ''' <returns></returns>
    ''' <remarks>数字以外処理するとエラーになるので注意</remarks>
    Public Function pInDateHosei(objIn As Object) As String

        ' Expands short month-day numbers with the current year: "415" becomes the year followed
        ' by "0415", and "1231" the year followed by "1231". Input longer than 4 characters comes
        ' back as its text. Blank input, 1- or 2-character input, and any exception give "".
        pInDateHosei = ""

        Try

            If IsNull(objIn, True) = True Then Exit Function
            If Trim(objIn) = "" Then Exit Function
            If Len(objIn) > 4 Then
                '盲目的に数値化するのではなく、4桁未満のときが対象。いきなり数値化すると年月などのときにエラー
                pInDateHosei = objIn.ToString
                Exit Function
            End If
            If Len(objIn) = 3 Then
                pInDateHosei = Year(Now()) & "0" & objIn
            End If
            If Len(objIn) = 4 Then
                pInDateHosei = Year(Now()) & objIn
            End If

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' 数字日時が２桁であれば各種日付の頭に補正 年が必須。帳票ディスプレイは年欠損する場合が多いので
    ''' </summary>
    ''' <param name="strDateNum"></param>
    ''' <returns></returns>
    Public Function pInDateHosei2String(strDateNum As String) As String

        ' Completes a numeric date to eight characters using the current year. 3 characters get
        ' the year plus "0", 4 get the year, 5 get the year's first three digits, 6 its first two,
        ' and 7 a leading "2". Blank input, 8 characters and any other length come back unchanged.
        pInDateHosei2String = strDateNum

        ''数字日時の補正
        If IsNull(strDateNum, True) = True Then Exit Function
        If Trim(strDateNum) = "" Then Exit Function
        If Len(strDateNum) = 8 Then Exit Function

        Dim intLenNum As Integer = Len(strDateNum)
        If intLenNum = 3 Then
            pInDateHosei2String = Year(Now()) & "0" & strDateNum
        ElseIf intLenNum = 4 Then
            pInDateHosei2String = Year(Now()) & strDateNum
        ElseIf intLenNum = 5 Then
            pInDateHosei2String = Mid(Format(Now(), "yyyy"), 1, 3) & strDateNum
        ElseIf intLenNum = 6 Then
            pInDateHosei2String = Mid(Format(Now(), "yyyy"), 1, 2) & strDateNum
        ElseIf intLenNum = 7 Then
            pInDateHosei2String = "2" & strDateNum
        End If

    End Function

    ''' <summary>
    ''' Returns "" when pInDateNum2Date fails; otherwise returns the parsed date as yyyy/MM/dd with
    ''' the culture's separator.
    ''' </summary>
    Public Function pInDateNum2DateString(strDateNum As String) As String

        Dim rdate As Date = Nothing
        pInDateNum2DateString = ""

        If pInDateNum2Date(strDateNum, rdate) = eRetCode.failed Then
            Exit Function
        End If

        pInDateNum2DateString = Format(rdate, "yyyy/MM/dd")

    End Function

    ''' <summary>
    ''' Parsing takes several steps: input under 3 characters fails, the rest is completed by
    ''' pInDateHosei2String and checked by pChkDateYMDNum, and then characters 1–4, 5–6 and 7–8
    ''' become year, month and day. On any failure the result is failed and rDate keeps the fixed
    ''' start value set below.
    ''' </summary>
    Public Function pInDateNum2Date(strDateNum As String, ByRef rDate As DateTime) As eRetCode

        pInDateNum2Date = eRetCode.failed
        rDate = CDate("1980/01/01")

        If Len(strDateNum) <= 2 Then Exit Function
        '日付の補正で年月日を補正
        strDateNum = pInDateHosei2String(strDateNum)

        Dim strRet As String = strDateNum
        Dim strWk As String
        Dim rMsg As String = Nothing

        '日付の書式を一定の状態に補正
        pRetVal = pChkDateYMDNum(strRet, rMsg)

        If pRetVal <> eRetCode.ok Then
            Exit Function
        End If

        ' By this point pInDateHosei2String has completed 3- to 7-character input to eight
        ' characters, so pChkDateYMDNum and this split read the same positions.
        strWk = Mid(strDateNum, 1, 4) & "/" & Mid(strDateNum, 5, 2) & "/" & Mid(strDateNum, 7, 2)
        If IsDate(strWk) = False Then
            Exit Function
        End If

        rDate = CDate(strWk)
        pInDateNum2Date = eRetCode.ok
    End Function

    ''' <summary>
    ''' 数字日付処理
    ''' </summary>
    ''' <param name="strDateNum">日付文字列 6,4,3桁は文字修正</param>
    ''' <param name="rMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pChkDateYMDNum(strDateNum As String, Optional ByRef rMsg As String = Nothing) As eRetCode

        ' Checks that text is a numeric date. Input that is not a number, that has full-width
        ' digits (Shift_JIS byte count differs from the character count), or that has fewer than 2
        ' bytes fails with its own message. Short forms are then completed: 3 digits get the year
        ' and "0", 4 get the year, and 6 get "20". Characters 1–4, 5–6 and 7–8 must form a valid
        ' date.
        pChkDateYMDNum = eRetCode.failed

        Dim strMsg As String = "正常"

        If IsNumeric(strDateNum) = False Then
            strMsg = "数字以外が入力されています."
        ElseIf LenB(strDateNum) <> Len(strDateNum) Then
            strMsg = "全角数字が入力されています."
        ElseIf LenB(strDateNum) < 2 Then
            strMsg = "日付文字列として桁数が足りない."
        Else
            '当年の補正
            If Len(strDateNum) = 3 Then '年（１文字）４月など
                strDateNum = Year(Now()) & "0" & strDateNum
            End If
            If Len(strDateNum) = 4 Then '年（２文字）４月など
                strDateNum = Year(Now()) & strDateNum
            End If
            '今世紀が前提の年に補正
            If Len(strDateNum) = 6 Then
                strDateNum = "20" & strDateNum
            End If
            '日付として認知する
            Dim strYY As String = Mid(strDateNum, 1, 4)
            Dim strMM As String = Mid(strDateNum, 5, 2)
            Dim strDD As String = Mid(strDateNum, 7, 2)

            If IsDate(strYY & "/" & strMM & "/" & strDD) = False Then
                strMsg = "日付として正しくない."
            Else
                pChkDateYMDNum = eRetCode.ok
            End If
        End If

        '引数による出力
        If IsNothing(rMsg) = False Then
            ' The message is written only when the caller passes a non-Nothing string; the
            ' optional default of Nothing leaves it unset.
            rMsg = strMsg
        End If

    End Function

    ''' <summary>
    ''' Blank input gives "". A value IsDate rejects is returned unchanged as text, and a date is
    ''' formatted with strFormat.
    ''' </summary>
    Public Function pIn2Date(varIn As Object, Optional strFormat As String = "yyyy/MM/dd") As String

        If IsNull(varIn) = True Then
            pIn2Date = ""
            Exit Function
        End If

        If IsDate(varIn) = False Then
            pIn2Date = varIn
            Exit Function
        End If
        pIn2Date = Format(varIn, strFormat)
    End Function

#End Region

    ''' <summary>
    ''' 時刻関連
    ''' </summary>
    ''' <param name="strHour"></param>
    ''' <returns></returns>
    Public Function pChkHour(strHour As String, Optional bolLength0 As Boolean = False) As eRetCode

        ' And evaluates both sides, so strHour must not be Nothing. With bolLength0 True an empty
        ' string counts as valid; otherwise it fails the numeric check.
        If bolLength0 = True And strHour.Length = 0 Then
            Return eRetCode.ok
        End If
        ' Accepts 0 to 23 inclusive after conversion to Integer.
        Return pChkString2NumFromTo(strHour, 0, 23)
    End Function

    Public Function pChkMinuite(strMinute As String, Optional bolLength0 As Boolean = False) As eRetCode

        If bolLength0 = True And strMinute.Length = 0 Then
            Return eRetCode.ok
        End If
        Return pChkString2NumFromTo(strMinute, 0, 59)

    End Function

#Region "判定"

    ''' <summary>
    ''' The number is converted to Integer with VB's round-half-to-even before the range test. With
    ''' 0 to 23, "23.4" passes as 23 and "23.6" fails as 24. A value beyond the Integer range throws
    ''' during that conversion.
    ''' </summary>
    Public Function pChkString2NumFromTo(strIn As String, intFrom As Integer, intTo As Integer) As eRetCode

        pChkString2NumFromTo = eRetCode.ok
        Dim intCur As Integer = pIn2Number(strIn)

        If IsNumeric(strIn) = False Then
            pChkString2NumFromTo = eRetCode.failed
            Exit Function
        End If

        If intCur > intTo Then
            pChkString2NumFromTo = eRetCode.failed
            Exit Function
        End If

        If intCur < intFrom Then
            pChkString2NumFromTo = eRetCode.failed
            Exit Function
        End If
        Return eRetCode.ok
    End Function
    ''' <summary>
    ''' Splits an argument of the form user/password@connection, so "u/p@db" gives u, p and db. A
    ''' leading "@", a missing or repeated "@", and a missing or repeated "/" each fail with a
    ''' message in rMsg. rConn is already set when one of the later "/" checks fails.
    ''' </summary>
    Public Function pInCommand2UserPassConnA(strCmd As String, ByRef rUser As String, ByRef rPass As String, ByRef rConn As String, ByRef rMsg As String) As eRetCode


        Dim sArray(0) As String

        rUser = ""
        rPass = ""
        rConn = ""
        rMsg = ""
        pInCommand2UserPassConnA = eRetCode.failed

        '実行ファイル ユーザー/パスワード@接続先
        'の書式に限定

        If InStr(strCmd, "@") = 1 Then
            ' InStr returns 1 when "@" is the first character, meaning nothing comes before it.
            rMsg = "引数に接続文字列が未設定のようです.:" & strCmd
            Exit Function
        End If

        sArray = Split(strCmd, "@")
        ' Input without any "@" also fails here, because Split then returns a single element.
        If UBound(sArray) <> 1 Then
            rMsg = "引数が所定の書式になっていません.@ が多い:" & strCmd
            Exit Function
        End If
        rConn = sArray(1)

        If InStr(sArray(0), "/") = 0 Then
            rMsg = "引数が所定の書式になっていません./ なし:" & strCmd
            Exit Function
        End If

        sArray = Split(sArray(0), "/")
        If UBound(sArray) <> 1 Then
            rMsg = "引数が所定の書式になっていません./ が多い:" & strCmd
            Exit Function
        End If

        rUser = sArray(0)
        rPass = sArray(1)

        ' The password is not printed; both lines show asterisks in its place.
        Console.WriteLine(" 引数　　　　　." & rUser & "/****@" & rConn)
        Console.WriteLine(" 分析　　　　　." & rUser & "/" & "****" & "@" & rConn)

        Return eRetCode.ok

    End Function
#End Region

#Region "PC情報"

    ''' <summary>
    ''' PC名
    ''' </summary>
    ''' <returns></returns>
    Public Function pGetComputerName() As String
        pGetComputerName = System.Environment.MachineName.ToString
    End Function

    ''' <summary>
    ''' OSの起動後起動時間
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pGetSyetemUpTime() As String

        ' Returns "" if the counter cannot be read. Otherwise returns days-hours:minutes, such as
        ' "01-03:10" for 1 day 3 hours 10 minutes.
        pGetSyetemUpTime = ""

        Try
            Using p As New Diagnostics.PerformanceCounter("System", "System Up Time")
                ' The first NextValue primes the counter and its result is discarded; the second
                ' read gives the uptime in seconds.
                p.NextValue()
                Dim st As TimeSpan = TimeSpan.FromSeconds(p.NextValue().ToString())
                ' Days are padded to two digits but not capped, so 123 days prints "123".
                pGetSyetemUpTime = Format(st.Days, "00") & "-" & Format(st.Hours, "00") & ":" & Format(st.Minutes, "00")
            End Using
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' OSの起動後起動時間を分で返す。2日以上なら1440を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pGetSyetemUpMinutes() As Integer
        ' A failure reading the counter leaves the result at 0.
        Dim intDay, intHour, intMin As Integer
        intDay = 0
        intHour = 0
        intMin = 0
        pGetSyetemUpMinutes = 0

        Try
            Dim st As TimeSpan
            Using p As New Diagnostics.PerformanceCounter("System", "System Up Time")
                p.NextValue()
                st = TimeSpan.FromSeconds(p.NextValue().ToString())
            End Using
            intDay = st.Days
            intHour = st.Hours
            intMin = st.Minutes + st.Hours * 60 + intDay * 1440
            ' Uptime of two days or more reports 1440. Below that the day part is counted, so 1
            ' day 3 hours 10 minutes gives 1630.
            If intDay > 1 Then
                intMin = 1440
            End If
        Catch ex As Exception

        End Try
        pGetSyetemUpMinutes = intMin

    End Function

    ''' <summary>
    ''' OSバージョン文字列
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pGetOSVersionEX(eReturn As eOsVerReturn) As String

        pGetOSVersionEX = ""

        pGetOSVersionEX = System.Environment.OSVersion.VersionString

        ' With rShout the string is uppercased, "SERVICE PACK" is shortened to "Sp", and
        ' everything up to and including the first "NT" is removed, leaving the text after it with
        ' its leading space.
        If eReturn = eOsVerReturn.rShout Then
            pGetOSVersionEX = UCase(pGetOSVersionEX)
            pGetOSVersionEX = Replace(pGetOSVersionEX, "SERVICE PACK", "Sp")
            ' When "NT" is absent, InStr gives 0 and Mid starts at 2, so only the first character
            ' is dropped.
            pGetOSVersionEX = Mid(pGetOSVersionEX, InStr(pGetOSVersionEX, "NT") + 2)
        End If


    End Function
    ''' <summary>
    ''' OS名
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pGetOSVersionEX() As String


        ' Starts from the runtime's version string, which remains the result if the WMI query
        ' fails. The Caption of the last Win32_OperatingSystem instance wins. "Microsoft" is
        ' removed, and so is "Windows" when the caption contains "server", so "Microsoft Windows
        ' Server X Standard" becomes "Server X Standard".
        pGetOSVersionEX = System.Environment.OSVersion.VersionString
        Try
            'WMIを使用 
            Dim cs As New System.Management.ManagementClass("Win32_OperatingSystem")
            Dim csi As System.Management.ManagementObjectCollection = cs.GetInstances()
            Dim rt As String = ""
            Dim ver As String = ""
            Dim c As System.Management.ManagementObject
            For Each c In csi
                'OS名 
                rt = c("Caption").ToString()
                '括弧内のバージョン情報を取得 
                ver = c("Version").ToString()
            Next
            'OS名が「Microsoft Windows XP…」などとなっているため 
            '「Microsoft」を削除 
            rt = rt.Replace("Microsoft", "")
            'ServerのOS名の場合は「Windows」も削除 
            If rt.ToLower.IndexOf("server") > -1 Then
                rt = rt.Replace("Windows", "")
            End If
            '前後の空白を削除 
            pGetOSVersionEX = rt.Trim()
        Catch ex As Exception

        End Try
    End Function


#End Region


#Region "判定"

    ''' <summary>
    ''' 日付かどうか
    ''' </summary>
    ''' <param name="varIn"></param>
    ''' <param name="bolSpaceIsTrue">True は空の場合も日付とみなす</param>
    ''' <returns></returns>
    Public Function pIsDate(varIn As Object, Optional bolSpaceIsTrue As Boolean = True) As Boolean

        ' Blank input, and input consisting only of "/" characters, count as empty and return
        ' bolSpaceIsTrue's value (True by default), so "//" passes as a date. Anything else is
        ' passed to IsDate in its trimmed form.
        Dim strDate As String = pIn2String(varIn)
        Dim strSep As String = "/"
        Dim strChk As String = pIn2String(Replace(strDate, strSep, ""))

        pIsDate = False

        If strChk.Length = 0 Then
            If bolSpaceIsTrue = True Then
                pIsDate = True
            End If
        ElseIf IsDate(strDate) = True Then
            pIsDate = True
        End If

    End Function

    ''' <summary>
    ''' IPアドレスの1区切り分の数値チェック
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <returns></returns>
    Public Function pIpNum(strIn As String) As eRetCode

        pIpNum = eRetCode.failed

        ' Trimmed numeric text from 0 to 255 inclusive passes. Only the range is tested, so a
        ' fraction such as "12.5" passes too.
        strIn = Trim(strIn)
        If strIn = "" Then Exit Function
        If IsNumeric(strIn) = False Then Exit Function
        If CDbl(strIn) > 255 Then Exit Function
        If CDbl(strIn) < 0 Then Exit Function

        pIpNum = eRetCode.ok

    End Function

    ''' <summary>
    ''' IPアドレスの書式チェック
    ''' </summary>
    ''' <param name="strIp"></param>
    ''' <returns></returns>
    Public Function pIsIpAddress(strIp As String) As eRetCode

        pIsIpAddress = eRetCode.ok

        Dim sArray() As String = Nothing
        Dim i As Integer = 0

        sArray = Split(strIp, ".")
        If sArray.Length <> 4 Then
            pIsIpAddress = eRetCode.failed
            Exit Function
        End If

        For i = 0 To sArray.Length - 1
            If pIsNumeric(sArray(i)) = False Then
                pIsIpAddress = eRetCode.failed
                Exit For
            End If
            If pIn2Number(sArray(i)) < 0 Then
                pIsIpAddress = eRetCode.failed
                Exit For
            End If
            If pIn2Number(sArray(i)) > 255 Then
                pIsIpAddress = eRetCode.failed
                Exit For
            End If
        Next

    End Function

#End Region

    ''' <summary>
    ''' 配列に文字列を加える
    ''' </summary>
    ''' <param name="strAdd"></param>
    ''' <param name="rArrange"></param>
    ''' <remarks></remarks>
    Public Sub pAddArrange2Moji(strAdd As String, ByRef rArrange() As String)

        '配列処理
        Dim i As Integer = 0
        ' UBound needs an initialised array; an empty one ({} gives -1) starts fresh. If element 0
        ' is blank per IsNull, the array is replaced by a new one-element array holding strAdd,
        ' dropping anything after it. Otherwise strAdd is appended only when no element equals it,
        ' so adding "x" twice leaves one "x".
        Dim intMaxIndex As Integer = UBound(rArrange)
        Dim bolExist As Boolean = False
        Dim bolFirst As Boolean = False

        If intMaxIndex = -1 Then
            '初回
            bolFirst = True
        Else
            For i = 0 To UBound(rArrange)
                If i = 0 AndAlso IsNull(rArrange(i), True) = True Then
                    'まだ領域がない場合
                    bolFirst = True
                    bolExist = False

                    Exit For
                End If

                If strAdd = rArrange(i) Then
                    '既に存在する場合
                    bolExist = True
                    Exit For
                End If
            Next
        End If

        '追加処理
        If bolExist = False Then
            If bolFirst = True Then
                intMaxIndex = 0
                ReDim rArrange(0)
            Else
                intMaxIndex = intMaxIndex + 1
                ReDim Preserve rArrange(intMaxIndex)
            End If
            rArrange(intMaxIndex) = strAdd
        End If

    End Sub
    ''' <summary>
    ''' 値の入れ替え
    ''' </summary>
    ''' <param name="a"></param>
    ''' <param name="b"></param>
    ''' <remarks></remarks>
    Public Sub pSwapA2B(ByRef a As Object, ByRef b As Object)

        ' With ByRef Object parameters, VB copies the caller's variables in and assigns the
        ' swapped values back after the call; pChkNum2FromTo relies on this to swap its Double
        ' bounds.
        Dim x As Object = Nothing
        x = a
        a = b
        b = x

    End Sub

#Region "メール操作"

    ''' <summary>
    ''' メール送信 VB6からのコンバート
    ''' </summary>
    ''' <param name="infM"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pSendMail(ByRef infM As pinfMail) As eRetCode

        ' The client is configured from infM and sends synchronously. Any exception, whether from
        ' settings or from sending, returns failed and puts the message, plus the inner
        ' exception's message after a line break, in infM.ErrMsg.
        Dim smtp As New System.Net.Mail.SmtpClient()
        pSendMail = eRetCode.failed

        Try
            smtp.Host = infM.Smtp

            '認証が必要なSMTPサーバの場合
            If pIn2String(infM.SMTPUser) <> "" Then
                ' Credentials are set only when the user name is non-blank; otherwise none are
                ' assigned.
                smtp.Credentials = New System.Net.NetworkCredential(infM.SMTPUser, infM.SMTPPass)
            End If
            'タイムアウト時間
            If infM.intTimeOut = 0 Then
            Else
                smtp.Timeout = infM.intTimeOut
            End If

            'SSLを使用する場合
            smtp.EnableSsl = infM.bolSMTPSSL
            'Port番号（デフォルトは25）
            If infM.SMTPPort = 0 Then
            Else
                smtp.Port = infM.SMTPPort
            End If

            smtp.Send(infM.Mailfrom, infM.Mailto, infM.Subject, infM.Body)
            pSendMail = eRetCode.ok
        Catch ex As Exception
            '引数でエラーの場合警告
            infM.ErrMsg = ex.Message
            If ex.InnerException IsNot Nothing Then
                infM.ErrMsg = infM.ErrMsg & vbNewLine & ex.InnerException.Message
            End If

        End Try


    End Function

#End Region

#Region "ファイル処理"
    ''' <summary>
    ''' Appends strIn to rAdd with a space between when bolSpace is True, and with bolFrontCRLF a
    ''' line break comes before that space. "A" plus "B" gives "A B", or "A", CRLF, " B". An empty
    ''' strIn changes nothing, and a blank rAdd is replaced by strIn with no separator.
    ''' </summary>
    Public Sub pAddString(ByVal strIn As String, ByRef rAdd As String, Optional ByVal bolSpace As Boolean = True, Optional bolFrontCRLF As Boolean = False)

        Dim strWk As String = ""
        If bolSpace = True Then
            strWk = " "
        End If
        If strIn.Length = 0 Then
            Exit Sub
        End If

        '出力用に企業名などを左つめ
        If IsNull(rAdd, True) = True Then
            rAdd = strIn
        Else
            '頭で与えられたcrlfを行う
            If bolFrontCRLF = True Then
                rAdd = rAdd & vbCrLf
            End If
            rAdd = rAdd & strWk & strIn
        End If

    End Sub


#End Region

#Region "ユーザー操作"

    ''' <summary>
    ''' 現在のログイン名称
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pGetUserName() As String
        pGetUserName = System.Environment.UserName
    End Function

#End Region

#Region "文字処理"
    ''' <summary>
    ''' バイト数
    ''' </summary>
    ''' <param name="objIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function LenB(objIn As Object) As Integer

        ' Counts the Shift_JIS bytes of the trimmed text: "aあ" is 3. Blank input gives 0, and
        ' leading or trailing spaces are not counted.
        LenB = 0

        If IsNull(objIn, True) = True Then Exit Function

        Dim strChk As String = Trim(objIn)
        Dim enc As System.Text.Encoding

        enc = System.Text.Encoding.GetEncoding("shift-jis")
        Return enc.GetByteCount(strChk)

    End Function

    ''' <summary>
    ''' 既定のエンコードでのバイト数
    ''' </summary>
    ''' <param name="MojiStr"></param>
    ''' <returns></returns>
    Public Function pLenByte(MojiStr As String) As Long

        Dim lngLen As Long = 0

        Try
            ' Uses Encoding.Default and does not trim, unlike LenB. Empty text gives UBound -1 + 1
            ' = 0. If GetBytes throws, as on Nothing, the LenB count is used instead, which is 0
            ' for Nothing.
            lngLen = UBound(System.Text.Encoding.Default.GetBytes(MojiStr)) + 1
        Catch ex As Exception
            lngLen = LenB(MojiStr)
        End Try

        pLenByte = lngLen

    End Function

    ''' <summary>
    ''' 右側を空白で埋める
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <param name="intLen">バイト数</param>
    ''' <returns></returns>
    Public Function pAddRightSpace(strIn As String, intLen As Integer) As String

        Dim i As Integer = 0
        Dim intSpace As Integer = 0
        Dim sb As New System.Text.StringBuilder()

        sb.Append(Trim(strIn))
        ' Pads with spaces to intLen bytes as measured by pLenByte, so "ab" with 5 gives "ab   ".
        ' Text already that long or longer is returned trimmed and not cut.
        intSpace = CInt(intLen - pLenByte(strIn))
        If intSpace > 0 Then
            For i = 1 To intSpace
                sb.Append(" ")
            Next
        End If

        pAddRightSpace = sb.ToString()

    End Function

    ''' <summary>
    ''' 左側を空白で埋める
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <param name="intLen">バイト数</param>
    ''' <returns></returns>
    Public Function pAddLeftSpace(strIn As String, intLen As Integer) As String

        Dim i As Integer = 0
        Dim intSpace As Integer = 0
        Dim strWk As String = strIn

        ' The loop from 0 to intLen - bytes - 1 adds intLen - bytes spaces. For "ab" with 5, the
        ' bound is 5 - 2 - 1 = 2, giving three passes and "   ab". Longer text is returned
        ' unchanged.
        intSpace = CInt(intLen - pLenByte(strIn) - 1)
        If intSpace >= 0 Then
            For i = 0 To intSpace
                strWk = " " & strWk
            Next
        End If

        pAddLeftSpace = strWk.ToString()

    End Function

    ''' <summary>
    ''' Nothing または空かどうか
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <param name="bolSpaceChk">True は空白のみも空とみなす</param>
    ''' <returns></returns>
    Public Function IsNull(strIn As Object, Optional bolSpaceChk As Boolean = True) As Boolean

        ' Nothing counts as null, an array never does, and other values are judged by their
        ' ToString text, so DBNull.Value (text "") is null. Text that IsDate accepts is not null.
        ' Whitespace alone is null only when bolSpaceChk is True, the default.
        If IsNothing(strIn) Then
            IsNull = True
            Exit Function
        End If

        If IsArray(strIn) Then
            IsNull = False
            Exit Function
        End If

        Dim strWk As String = strIn.ToString()
        Try
            If IsNothing(strWk) Then
                IsNull = True
                Exit Function
            End If
            If strWk Is String.Empty Then
                IsNull = True
                Exit Function
            End If
            If IsDate(strWk) Then
                IsNull = False
                Exit Function
            End If
            If strWk.Trim() = "" And bolSpaceChk Then
                IsNull = True
                Exit Function
            End If
            IsNull = False
        Catch ex As Exception
            IsNull = True
        End Try

    End Function

    ''' <summary>
    ''' A value is numeric when CDbl accepts it in the current culture; Nothing and "" are not. A
    ''' Boolean also counts, since CDbl(True) is -1.
    ''' </summary>
    Public Function pIsNumeric(varIn As Object) As Boolean

        pIsNumeric = True

        If IsNothing(varIn) = True Then pIsNumeric = False : Exit Function 'Nullの場合の処理 //スルーさせてfalse
        If varIn.ToString() = "" Then pIsNumeric = False : Exit Function ' 空かどうかの判定処理

        Try
            Dim Wk As Double = CDbl(varIn)
        Catch ex As Exception
            pIsNumeric = False
        End Try

    End Function

    ''' <summary>
    ''' アルファベットのみかどうか
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <param name="strExclude"></param>
    ''' <returns></returns>
    ''' <remarks>ASP.NET</remarks>
    Public Function pIsAlphabet(strIn As String, Optional strExclude As String = "") As Boolean

        ' Trims, removes every occurrence of strExclude as one whole substring, then requires one
        ' or more ASCII letters only. ("ab-cd", "-") is True, but ("ab_-cd", "-_") is False
        ' because "-_" never occurs. An empty result is False. A Nothing strIn throws at Trim,
        ' which is outside the Try.
        pIsAlphabet = False

        'アルファベットのみなら
        '　是正すると数字が入る可能外性がある
        '
        Dim strCheck As String = strIn.Trim
        Try
            '除外処理なし
            If strExclude.Length = 0 Then
            Else
                '除外があるときは除外
                strCheck = strCheck.Replace(strExclude, "")
            End If

            If System.Text.RegularExpressions.Regex.Match(strCheck, "^[a-zA-Z]+$").Success Then
                pIsAlphabet = True
            End If
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' ファイル名に使えない文字を含むか
    ''' </summary>
    ''' <param name="objIn"></param>
    ''' <returns></returns>
    Public Function pisNGAscii(objIn As Object) As Boolean

        ' True when the text contains any of \ / : * ? " < > |. Blank input is False.
        If IsNull(objIn) = True Then
            pisNGAscii = False
        ElseIf InStr(objIn.ToString(), "\") > 0 Then
            pisNGAscii = True
        ElseIf InStr(objIn.ToString(), "/") > 0 Then
            pisNGAscii = True
        ElseIf InStr(objIn.ToString(), ":") > 0 Then
            pisNGAscii = True
        ElseIf InStr(objIn.ToString(), "*") > 0 Then
            pisNGAscii = True
        ElseIf InStr(objIn.ToString(), "?") > 0 Then
            pisNGAscii = True
        ElseIf InStr(objIn.ToString(), """") > 0 Then
            pisNGAscii = True
        ElseIf InStr(objIn.ToString(), "<") > 0 Then
            pisNGAscii = True
        ElseIf InStr(objIn.ToString(), ">") > 0 Then
            pisNGAscii = True
        ElseIf InStr(objIn.ToString(), "|") > 0 Then
            pisNGAscii = True
        Else
            pisNGAscii = False
        End If

    End Function

    ''' <summary>
    ''' ファイル名に使えない文字を置換
    ''' </summary>
    ''' <param name="objIn"></param>
    ''' <param name="bolWide">True は全角に置換</param>
    ''' <param name="strConvM">置換文字</param>
    ''' <returns></returns>
    Public Function pReplaceNGAscii(objIn As Object, Optional bolWide As Boolean = False, Optional strConvM As String = ".") As String

        ' Blank input gives "". Otherwise each of \ / : * ? " < > | is replaced by its full-width
        ' form when bolWide is True, or else by strConvM. By default "a/b:c" becomes "a.b.c", and
        ' an empty strConvM deletes those characters.
        Dim strWk As String = ""

        If IsNull(objIn) = True Then
            strWk = ""
        Else
            strWk = objIn.ToString()
            If bolWide = True Then
                strWk = Replace(strWk, "\", StrConv("\", VbStrConv.Wide))
                strWk = Replace(strWk, "/", StrConv("/", VbStrConv.Wide))
                strWk = Replace(strWk, ":", StrConv(":", VbStrConv.Wide))
                strWk = Replace(strWk, "*", StrConv("*", VbStrConv.Wide))
                strWk = Replace(strWk, "?", StrConv("?", VbStrConv.Wide))
                strWk = Replace(strWk, """", StrConv("""", VbStrConv.Wide))
                strWk = Replace(strWk, "<", StrConv("<", VbStrConv.Wide))
                strWk = Replace(strWk, ">", StrConv(">", VbStrConv.Wide))
                strWk = Replace(strWk, "|", StrConv("|", VbStrConv.Wide))
            Else
                strWk = Replace(strWk, "\", strConvM)
                strWk = Replace(strWk, "/", strConvM)
                strWk = Replace(strWk, ":", strConvM)
                strWk = Replace(strWk, "*", strConvM)
                strWk = Replace(strWk, "?", strConvM)
                strWk = Replace(strWk, """", strConvM)
                strWk = Replace(strWk, "<", strConvM)
                strWk = Replace(strWk, ">", strConvM)
                strWk = Replace(strWk, "|", strConvM)
            End If
        End If

        pReplaceNGAscii = strWk

    End Function

    ''' <summary>
    ''' 文字列を追加
    ''' </summary>
    ''' <param name="strMoto">元の文字列</param>
    ''' <param name="strAdd">追加する文字列</param>
    ''' <param name="bolCRLF">True は改行を挟む</param>
    Public Sub pMojiAdd(ByRef strMoto As String, strAdd As String, Optional bolCRLF As Boolean = False)

        ' A blank strAdd (after pIn2String's trim) is ignored. With bolCRLF the line break is
        ' added even when strMoto is empty, unlike in pAddTextCRLF.
        If pIn2String(strAdd) = "" Then Exit Sub

        If bolCRLF = True Then
            strMoto = strMoto & vbCrLf & strAdd
        Else
            strMoto = strMoto & strAdd
        End If

    End Sub

    ''' <summary>
    ''' Chr(0)以降を切り捨てる
    ''' </summary>
    ''' <param name="inWord"></param>
    ''' <returns></returns>
    Public Function pTrimChr0(inWord As String) As String

        ' Cuts at the first NUL, so "ab", NUL, "cd" gives "ab". Text without a NUL, including
        ' Nothing, is returned as is.
        If InStr(inWord, vbNullChar) > 0 Then
            pTrimChr0 = Left(inWord, InStr(inWord, vbNullChar) - 1)
        Else
            pTrimChr0 = inWord
        End If

    End Function

#End Region

#Region "パス操作"

#End Region

#Region "拡張子によるファイル処理"

#End Region

    ''' <summary>
    ''' System.Data.OLE 用コンバート日付処理
    ''' </summary>
    ''' <param name="objIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pIn2YmdNum(objIn As Object) As Double
        ' Turns a date into the number yyyyMMdd, so day 15 of month 4 in year Y gives Y × 10000 +
        ' 415. Blank input and values IsDate rejects give 0. The format has no separators, so the
        ' culture does not change the digits.
        pIn2YmdNum = 0
        '数字日付処理
        If IsNull(objIn) = True Then pIn2YmdNum = 0 : Exit Function

        If IsDate(objIn) = True Then
            Dim dte As DateTime = CDate(objIn)
            Try
                pIn2YmdNum = pIn2Numeric(Format(dte, "yyyyMMdd").ToString)
            Catch ex As Exception
                pIn2YmdNum = 0
            End Try
        Else
            pIn2YmdNum = 0
        End If
    End Function


#Region "ファイル関連"

    ''' <summary>
    ''' バッチファイルでシャットダウン
    ''' </summary>
    Public Sub pOSShoutDownBat()
        ' Writes a one-line batch file to the temp folder and runs it without a window; the
        ' command shuts the machine down after 10 seconds. pOSRebootBat uses the same file name,
        ' so each call overwrites the previous file. Failures appear in a message box instead of
        ' being thrown.
        Dim strTempPath As String = basFile.pGetPath2Temp
        Dim strBatName As String = "runshutdown.bat"
        Dim p As New System.Diagnostics.ProcessStartInfo()
        Try
            strBatName = basFile.pAdd_PathFile(strTempPath, strBatName)
            Dim sw As New System.IO.StreamWriter(strBatName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            sw.WriteLine("shutdown -s -t 10")
            sw.Close()
            p.FileName = strBatName
            p.CreateNoWindow = True
            p.UseShellExecute = False
            System.Diagnostics.Process.Start(p)
        Catch ex As Exception
            MsgBox("pOSShoutDownBat.でエラーがありました." & vbCrLf &
                   ex.Message & vbCrLf & "のエラーがありました.",
                   MsgBoxStyle.Critical, "確認")

        End Try
    End Sub
    Public Sub pOSRebootBat()
        Dim strTempPath As String = basFile.pGetPath2Temp
        Dim strBatName As String = "runshutdown.bat"
        Dim p As New System.Diagnostics.ProcessStartInfo()
        Try
            strBatName = basFile.pAdd_PathFile(strTempPath, strBatName)
            Dim sw As New System.IO.StreamWriter(strBatName, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            ' Same steps as pOSShoutDownBat, except the command restarts the machine.
            sw.WriteLine("shutdown -r -t 10")
            sw.Close()
            p.FileName = strBatName
            p.CreateNoWindow = True
            p.UseShellExecute = False
            System.Diagnostics.Process.Start(p)
        Catch ex As Exception
            MsgBox("pOSRebootBat.でエラーがありました." & vbCrLf &
                   ex.Message & vbCrLf & "のエラーがありました.",
                   MsgBoxStyle.Critical, "確認")

        End Try
    End Sub

#End Region

#Region "プロセス関連"

    ''' <summary>
    ''' Connects to the local WMI namespace with impersonation and privileges enabled, then calls
    ''' Win32Shutdown on each operating system instance returned. Nothing is caught here, so
    ''' connection or permission errors reach the caller.
    ''' </summary>
    Public Sub pOSShoutDownWMI()

        Dim conOption As New System.Management.ConnectionOptions()
        conOption.Impersonation = System.Management.ImpersonationLevel.Impersonate
        conOption.EnablePrivileges = True ' シャットダウンに必要
        Dim ms As New System.Management.ManagementScope("\ROOT\CIMV2", conOption)
        ms.Connect()

        Dim query As New System.Management.ObjectQuery("select * from Win32_OperatingSystem")

        Dim searcher As New System.Management.ManagementObjectSearcher(ms, query)
        For Each obj As System.Management.ManagementObject In searcher.Get()

            Dim params As System.Management.ManagementBaseObject = obj.GetMethodParameters("Win32Shutdown")
            params("Flags") = 1 '0:ログオフ, 1:シャットダウン, 2:再起動
            params("Reserved") = 0
            obj.InvokeMethod("Win32Shutdown", params, Nothing)
            obj.Dispose()
        Next
        searcher.Dispose()

    End Sub

    ''' <summary>
    ''' シャットダウン権限を有効にする
    ''' </summary>
    Public Sub pAdjustToken()

        ' Enables the shutdown privilege in this process's token, on NT platforms only. The steps
        ' are: open the token with adjust and query rights, look up the privilege LUID into the
        ' structure, apply it as enabled, and close the token handle. The results of the native
        ' calls are not returned.
        Dim hToken As IntPtr
        If System.Environment.OSVersion.Platform = PlatformID.Win32NT Then
            'TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY
            OpenProcessToken(GetCurrentProcess(), 40, hToken)
            Dim tp As New TOKEN_PRIVILEGES()
            tp.Attributes = 2 'SE_PRIVILEGE_ENABLED
            tp.PrivilegeCount = 1
            LookupPrivilegeValue(Nothing, "SeShutdownPrivilege", tp.Luid)
            AdjustTokenPrivileges(hToken, False, tp, 0, IntPtr.Zero, IntPtr.Zero)
            CloseHandle(hToken)
        End If

    End Sub

    ''' <summary>
    ''' OS再起動
    ''' </summary>
    Public Sub pOSReboot()
        ' The privilege must be enabled before ExitWindowsEx, which is why pAdjustToken runs
        ' first. ExitWindowsEx's result is not returned, and exceptions are swallowed.
        Try
            'シャットダウンの前に権限の付与
            Call pAdjustToken()
            '再起動
            Call ExitWindowsEx(ExitWindows.EWX_REBOOT, 0)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opening is delegated to basFile.pStartOpener, and any exception is shown in a message box.
    ''' </summary>
    Public Sub pOpenTextFile(strFile As String)
        Try
            basFile.pStartOpener(strFile)
        Catch ex As Exception
            MsgBox("テキストファイルを開けませんでした." & vbCrLf &
                                           ex.Message & vbCrLf & "のエラーがありました.",
                                           MsgBoxStyle.Critical, "確認")
        End Try

    End Sub

    ''' <summary>
    ''' CRLFを含めてテキストを追加
    ''' </summary>
    ''' <param name="strBaseText">元となるテキスト</param>
    ''' <param name="strAddText">文字列に追加するテキスト</param>
    ''' <remarks></remarks>
    Public Sub pAddTextCRLF(ByRef strBaseText As String, ByVal strAddText As String)

        ' An empty addition is skipped. A line break goes between the texts only when the base is
        ' non-empty. strAddText must not be Nothing, since its Length is read first.
        If strAddText.Length = 0 Then Exit Sub

        If strBaseText.Length = 0 Then
            strBaseText = strAddText
        Else
            strBaseText = strBaseText & vbCrLf & strAddText
        End If

    End Sub

    ''' <summary>
    ''' 配列に一致または含まれる文字列があるか
    ''' </summary>
    ''' <param name="strMoji">検索する文字列</param>
    ''' <param name="strArray">配列</param>
    ''' <param name="bolUpper">True は大文字で比較</param>
    ''' <param name="bolFind">True は部分一致</param>
    ''' <returns></returns>
    Public Function pChkArray(strMoji As String, strArray() As String,
                              Optional bolUpper As Boolean = False,
                              Optional bolFind As Boolean = False) As eRetCode

        ' Returns ok when strMoji equals an element or, with bolFind, when an element occurs
        ' inside strMoji (not the reverse). With bolUpper both sides are uppercased, so "abcdef"
        ' against {"CD"} with both flags gives ok. An empty array gives failed. In bolFind mode an
        ' empty element matches any non-empty strMoji, since InStr finds "" at position 1.
        pChkArray = eRetCode.failed
        Dim i As Integer = 0

        If bolUpper = True Then
            strMoji = UCase(strMoji)
            If bolFind = True Then
                For i = 0 To strArray.Length - 1
                    If InStr(strMoji, UCase(strArray(i))) > 0 Then
                        pChkArray = eRetCode.ok
                        Exit For
                    End If
                Next
            Else
                For i = 0 To strArray.Length - 1
                    If strMoji = UCase(strArray(i)) Then
                        pChkArray = eRetCode.ok
                        Exit For
                    End If
                Next
            End If
        Else
            If bolFind = True Then
                For i = 0 To strArray.Length - 1
                    If InStr(strMoji, strArray(i)) > 0 Then
                        pChkArray = eRetCode.ok
                        Exit For
                    End If
                Next
            Else
                For i = 0 To strArray.Length - 1
                    If strMoji = strArray(i) Then
                        pChkArray = eRetCode.ok
                        Exit For
                    End If
                Next
            End If
        End If

    End Function

    ''' <summary>
    ''' 同じプロセス名が既に起動しているか
    ''' </summary>
    ''' <returns></returns>
    Public Function pAppPrevius() As eRetCode

        ' ok means another process with this process's name is running. The count includes the
        ' current process, so more than 1 means a second one exists.
        If Process.GetProcessesByName(Process.GetCurrentProcess().ProcessName).Length > 1 Then
            pAppPrevius = eRetCode.ok
        Else
            pAppPrevius = eRetCode.failed
        End If

    End Function

    ''' <summary>
    ''' アプリケーション終了
    ''' </summary>
    Public Sub pAppEnd()
        ' Ends the process immediately with exit code 0, from whatever thread calls it.
        System.Environment.Exit(0)
    End Sub

    ''' <summary>
    ''' 同じタイトルのウィンドウが既に起動しているか
    ''' </summary>
    ''' <param name="strAppTitle"></param>
    ''' <returns></returns>
    Public Function pAppPreviusTitle(strAppTitle As String) As eRetCode

        Dim p As Process
        pAppPreviusTitle = eRetCode.failed

        For Each p In Process.GetProcesses()
            ' Compares main window titles exactly across all processes. Processes without a main
            ' window have an empty title and are skipped.
            If p.MainWindowTitle.Length <> 0 AndAlso p.MainWindowTitle = strAppTitle Then
                pAppPreviusTitle = eRetCode.ok
                Exit For
            End If
        Next

    End Function

#End Region
#Region "ASCIIコード関連"
    ''' <summary>
    ''' ASCIIコードを文字列に変換
    ''' </summary>
    ''' <param name="inByte"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pASCtoStr(inByte() As Byte) As String

        ' Each non-zero byte becomes Chr of its value, and zero bytes are skipped wherever they
        ' appear, so {65, 0, 66} gives "AB".
        pASCtoStr = ""

        For Each bAsc As Byte In inByte
            If bAsc = 0 Then Continue For

            pASCtoStr = pASCtoStr & Chr(bAsc)
        Next

    End Function
    ''' <summary>
    ''' APIで読み込むデータ型へ
    ''' </summary>
    ''' <param name="inVal">データプロパティ</param>
    ''' <param name="InOfs">識別番号</param>
    ''' <returns></returns>
    ''' <remarks>ASP.NET用</remarks>
    Public Function pBytetoInt(inVal() As Byte, InOfs As Integer) As Single

        ' Reads two 32-bit integers in machine byte order, at InOfs and InOfs + 4, and returns the
        ' first divided by the second as a Single; 10 and 4 give 2.5. A zero divisor returns 0.
        ' The array needs at least InOfs + 8 bytes.
        Dim ans, unitValue As Single
        ans = System.BitConverter.ToInt32(inVal, InOfs)
        unitValue = System.BitConverter.ToInt32(inVal, InOfs + 4)
        If unitValue = 0 Then
            pBytetoInt = 0
        Else
            pBytetoInt = ans / unitValue
        End If

    End Function

#End Region

    ''' <summary>
    ''' プロセスを起動して終了を待つ
    ''' </summary>
    ''' <param name="strFileExe"></param>
    ''' <param name="strCommand"></param>
    ''' <param name="rExitCode"></param>
    ''' <param name="infXyWh">起動位置と大きさ</param>
    ''' <param name="lngWaitTime">秒　0 は無制限</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pProcessWait(strFileExe As String,
                                 Optional strCommand As String = "",
                                 Optional ByRef rExitCode As Integer = -1,
                                 Optional infXyWh As pinfExecutePos = Nothing,
                                 Optional lngWaitTime As Long = 0) As eRetCode

        ' Starts the program and blocks until it exits, or for at most lngWaitTime seconds. On ok,
        ' rExitCode holds the exit code.
        pProcessWait = eRetCode.failed

        Dim proc As System.Diagnostics.Process = Nothing

        '存在確認
        If IO.File.Exists(strFileExe) = False Then
            ' A missing file shows a message box and returns failed before anything is started.
            MsgBox("指定のファイルが存在しません", MsgBoxStyle.Critical, "確認")
            Return eRetCode.failed
        End If

        Try
            'ファイルの実行
            If strCommand.Length = 0 Then
                proc = Process.Start(strFileExe)
            Else
                proc = Process.Start(strFileExe, strCommand)
            End If

            ' infXyWh is a structure, so IsNothing is False for it and bolSet alone decides. The
            ' window is moved once the program is idle for input and a further 100 ms have passed.
            If IsNothing(infXyWh) = False Then
                If infXyWh.bolSet = True Then
                    proc.WaitForInputIdle()
                    System.Threading.Thread.Sleep(100)
                    MoveWindow(proc.MainWindowHandle, infXyWh.x, infXyWh.y, infXyWh.w, infXyWh.h, 1)
                End If
            End If

            '実行中モード遷移
            If lngWaitTime = 0 Then
                proc.WaitForExit()
            Else
                ' Seconds become milliseconds for WaitForExit. If the program is still running
                ' when the wait ends, reading ExitCode throws, so a timeout returns failed with
                ' rExitCode -1 and leaves the program running.
                lngWaitTime = lngWaitTime * 1000
                proc.WaitForExit(lngWaitTime) 'ミリ秒指示
            End If
            rExitCode = proc.ExitCode

            Return eRetCode.ok
        Catch ex As Exception
            rExitCode = -1
            Return eRetCode.failed
        Finally
            ' The Process object is released on every path; this does not stop the program.
            If proc IsNot Nothing Then proc.Dispose()
        End Try

    End Function

#Region "文字コード判別"
    ''' <summary>
    ''' Guesses an encoding from byte patterns, scanning the UTF-16 bytes of the given String. A
    ''' byte up to 6, 0x7F or 0xFF marks the input as binary, and a zero byte followed by one up to
    ''' 0x7F returns Unicode at once. For "AB" the bytes are 41 00 42 00, so the zero at index 1,
    ''' followed by 42, returns Unicode.
    ''' </summary>
    Public Function pGetCode(ByVal strCheck As String) As System.Text.Encoding

        pGetCode = Nothing

        'ASCII、JIS、Unicode、Shift-JIS、EUC、UTF-8を判別する
        '文字列
        Dim s As String = strCheck
        'バイト配列
        Dim bytes() As Byte = System.Text.Encoding.Unicode.GetBytes(s)


        Const bEsc As Byte = &H1B
        Const bAt As Byte = &H40
        Const bDollar As Byte = &H24
        Const bAnd As Byte = &H26
        Const bOpen As Byte = &H28
        Const bB As Byte = &H42
        Const bD As Byte = &H44
        Const bJ As Byte = &H4A
        Const bI As Byte = &H49

        Dim len As Integer = bytes.Length
        Dim b, b1, b2, b3 As Byte

        Dim isBinary As Boolean = False
        For i As Integer = 0 To len - 1
            b = bytes(i)
            If b <= &H6 OrElse b = &H7F OrElse b = &HFF Then
                'バイナリファイルである
                isBinary = True
                If b = &H0 AndAlso i < len - 1 AndAlso bytes(i + 1) <= &H7F Then
                    'Unicodeである
                    Return System.Text.Encoding.Unicode
                End If
            End If
        Next i
        If isBinary Then
            Return Nothing
        End If

        'ASCIIかどうか
        Dim isAscii As Boolean = True
        For i As Integer = 0 To len - 1
            b = bytes(i)
            ' This stage is reached only when the first loop found no such byte. With no ESC and
            ' no byte of 0x80 or above, the text is ASCII.
            If b = &H1B OrElse &H80 <= b Then
                isAscii = False
                Exit For
            End If
        Next i
        If isAscii Then
            Return System.Text.Encoding.ASCII
        End If

        'JISかどうか
        For i As Integer = 0 To len - 3
            b1 = bytes(i)
            b2 = bytes(i + 1)
            b3 = bytes(i + 2)

            ' An ESC followed by one of the listed sequences returns code page 50220. The longer
            ' sequences check the length first so the extra bytes exist.
            If b1 = bEsc Then
                If b2 = bDollar AndAlso b3 = bAt Then
                    'JIS X 0208-1978
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = bDollar AndAlso b3 = bB Then
                    'JIS X 0208-1983
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = bOpen AndAlso (b3 = bB OrElse b3 = bJ) Then
                    'JISX0201ローマ字
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf b2 = bOpen AndAlso b3 = bI Then
                    'JISX0201カナ
                    Return System.Text.Encoding.GetEncoding(50220)
                ElseIf i < len - 3 Then
                    Dim b4 As Byte = bytes(i + 3)
                    If b2 = bDollar AndAlso b3 = bOpen AndAlso b4 = bD Then
                        'JISX0212(補助漢字)
                        Return System.Text.Encoding.GetEncoding(50220)
                    ElseIf i < len - 5 AndAlso b2 = bAnd AndAlso b3 = bAt AndAlso b4 = bEsc AndAlso bytes(i + 4) = bDollar AndAlso bytes(i + 5) = bB Then
                        'JISX0208 1990
                        Return System.Text.Encoding.GetEncoding(50220)
                    End If
                End If
            End If
        Next i

        '漢字コードのチェック
        '参考コード：Jcode.pm

        '漢字コードのバイト数を数える
        Dim sjisCount As Integer = 0
        Dim eucCount As Integer = 0
        Dim utf8Count As Integer = 0
        Dim b4_2 As Byte
        ' Counts byte pairs that fit the lead and trail ranges tested here. Advancing i inside the
        ' For skips the trail byte already counted. The EUC and UTF-8 loops below count the same
        ' way with their own ranges, including three-byte forms.
        For i As Integer = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If (&H81 <= b1 AndAlso b1 <= &H9F) OrElse (&HE0 <= b1 AndAlso b1 <= &HFC) Then
                '拡張コードは考慮していない
                If (&H40 <= b2 AndAlso b2 <= &H7E) OrElse (&H80 <= b2 AndAlso b2 <= &HFC) Then
                    sjisCount += 2
                    i += 1
                End If
            End If
        Next i
        For i As Integer = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If (&HA1 <= b1 AndAlso b1 <= &HFE) AndAlso (&HA1 <= b2 AndAlso b2 <= &HFE) OrElse (b1 = &H8E AndAlso (&HA1 <= b2 AndAlso b2 <= &HDF)) Then
                '拡張コードは考慮していない
                eucCount += 2
                i += 1
            ElseIf i < len - 2 Then
                b4_2 = bytes(i + 2)
                If b1 = &H8F AndAlso (&HA1 <= b2 AndAlso b2 <= &HFE) AndAlso (&HA1 <= b4_2 AndAlso b4_2 <= &HFE) Then
                    '拡張コードは考慮していない
                    eucCount += 3
                    i += 2
                End If
            End If
        Next i
        For i As Integer = 0 To len - 2
            b1 = bytes(i)
            b2 = bytes(i + 1)
            If (&HC0 <= b1 AndAlso b1 <= &HDF) AndAlso (&H80 <= b2 AndAlso b2 <= &HBF) Then
                utf8Count += 2
                i += 1
            ElseIf i < len - 2 Then
                Dim b3_2 As Byte = bytes(i + 2)
                If (&HE0 <= b1 AndAlso b1 <= &HEF) AndAlso (&H80 <= b2 AndAlso b2 <= &HBF) AndAlso (&H80 <= b3_2 AndAlso b3_2 <= &HBF) Then
                    utf8Count += 3
                    i += 2
                End If
            End If
        Next i

        ' The encoding with the strictly largest count wins. A tie for the top, or all counts at
        ' zero, gives Nothing.
        If sjisCount > eucCount AndAlso sjisCount > utf8Count Then
            'Shift_JISである可能性が高い
            Return System.Text.Encoding.GetEncoding(932)
        ElseIf eucCount > sjisCount AndAlso eucCount > utf8Count Then
            'EUC-jpである可能性が高い
            Return System.Text.Encoding.GetEncoding(51932)
        ElseIf utf8Count > sjisCount AndAlso utf8Count > eucCount Then
            'UTF-8である可能性が高い
            Return System.Text.Encoding.UTF8
        End If

        'わからない
        Return Nothing

    End Function

#End Region

#Region "エンコード　WEB"

#End Region
#Region "Network関連"

    Public Function pURLFull2UrlPath(strURL As String) As String


        pURLFull2UrlPath = strURL
        Dim strWk As String
        Dim strUrl2 As String

        Dim intHostEnd As Integer = InStr(InStr(strURL, "//") + 2, strURL, "/")
        If intHostEnd = 0 Then Return strURL
        strWk = Mid(strURL, 1, intHostEnd - 1)
        Dim strUrlWk As String = strURL

        Dim i As Integer = Len(strWk) + 1
        Dim intUrlP As Integer = -1
        Do

            Dim intSt As Integer = InStr(i, strUrlWk, "/")
            If intSt = 0 Then
                Exit Do
            Else
                intUrlP = intSt
                i = intSt + 1
            End If
            If i > Len(strUrlWk) Then Exit Do
        Loop
        If intUrlP <> -1 Then
            strUrl2 = Mid(strUrlWk, 1, intUrlP - 1)
            '最後が/でなければ追加
            If Right(strUrl2, Len(strUrl2)) <> "/" Then
                strUrl2 = strUrl2 & "/"
            End If
            Return strUrl2
        Else
            Return strURL
        End If
    End Function

#End Region

#Region "Base64操作"

    ''' <summary>
    ''' Base64エンコード
    ''' </summary>
    ''' <param name="strIn">Base64　へのエンコードデータ</param>
    ''' <param name="strEnc">エンコード方式 省略時はUTF-8</param>
    ''' <returns>エンコードした文字列</returns>
    ''' <remarks></remarks>
    Public Function pBase64Encord(strIn As String, Optional strEnc As String = "UTF-8") As String


        ' GetEncoding is outside the Try, so an unknown encoding name throws to the caller. A
        ' failure during conversion returns the input unchanged. "abc" in UTF-8 encodes to "YWJj".
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(strEnc)
        Dim bytesOriginalString As Byte()
        Dim bytesEncodedString As String
        Try
            ' Byte配列にする
            bytesOriginalString = enc.GetBytes(strIn)
            bytesEncodedString = System.Convert.ToBase64String(bytesOriginalString)
            pBase64Encord = bytesEncodedString

        Catch ex As Exception
            pBase64Encord = strIn

        End Try


    End Function

    Public Function pBase64Decord(ByVal strIn As String, Optional strEnc As String = "UTF-8") As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding(strEnc)
        Try
            Dim Bytes As [Byte]() = System.Convert.FromBase64String(strIn)
            pBase64Decord = enc.GetString(Bytes)
        Catch ex As Exception
            ' Text that is not valid Base64 comes back unchanged, as given.
            pBase64Decord = strIn
        End Try

    End Function

    ''' <summary>
    ''' 改行を空白に変換する
    ''' </summary>
    ''' <param name="strIn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pReplaseCRLFtoSpace(strIn As String) As String

        ' CR and LF each become a space. Then any run of whitespace, including tabs and the
        ' full-width space that \s matches, collapses to one ASCII space, so "a", CRLF, "b"
        ' becomes "a  b" and then "a b". On an exception, such as Nothing input, the input is
        ' returned.
        pReplaseCRLFtoSpace = strIn

        ' 空白文字列の連続にマッチする正規表現
        Dim sp As String = " "
        Dim regSpace As String = "\s+"
        Try
            strIn = strIn.Replace(vbCr, sp)
            strIn = strIn.Replace(vbLf, sp)
            strIn = strIn.Replace(vbCrLf, sp)
            ' 連続する空白をスペース1つに置き換え
            pReplaseCRLFtoSpace = System.Text.RegularExpressions.Regex.Replace(strIn, regSpace, sp)

        Catch ex As Exception
        End Try

    End Function

#Region "文字列操作"

    ''' <summary>
    ''' 文字列置換
    ''' </summary>
    ''' <param name="strInput"></param>
    ''' <param name="strOldValue"></param>
    ''' <param name="strNewValue"></param>
    ''' <param name="intCount"></param>
    ''' <param name="objCompInfo"></param>
    ''' <param name="objCompOptions"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pStringReplace(strInput As String,
                                   strOldValue As String,
                                   strNewValue As String,
                                   intCount As Integer,
                                   objCompInfo As System.Globalization.CompareInfo,
                                   objCompOptions As System.Globalization.CompareOptions) As String

        ' Replaces up to intCount occurrences from the left. An intCount of 0, or a Nothing or
        ' empty input or old value, returns the input unchanged. A negative count never equals the
        ' running total, so every occurrence is replaced. pStringReplace("a-b-c", "-", "+", 1)
        ' gives "a+b-c".
        If strInput Is Nothing _
                OrElse strInput.Length = 0 _
                    OrElse strOldValue Is Nothing _
                        OrElse strOldValue.Length = 0 _
                            OrElse intCount = 0 Then
            Return strInput
        End If
        '比較情報をnullから解放。比較オプションは単なる素の比較をする
        If objCompInfo Is Nothing Then
            ' Without a CompareInfo, the options are forced to Ordinal as well, whatever was
            ' passed.
            objCompInfo = System.Globalization.CultureInfo.InvariantCulture.CompareInfo
            objCompOptions = System.Globalization.CompareOptions.Ordinal
        End If
        '入力元文字列の長さを記録
        Dim nInputLength As Integer = strInput.Length
        '古い文字列の長さを記録
        Dim nOldValueLength As Integer = strOldValue.Length
        '変換後文字列を格納するメモリを確保
        Dim sbNewString As New System.Text.StringBuilder(nInputLength)
        '変換をした回数を記録
        Dim nConvCount As Integer = 0
        '変換開始位置
        Dim nStartPos As Integer = 0
        '古い文字列が見つかった位置
        Dim nOldValuePos As Integer = -1
        ' The old value is never empty here, so each match moves nStartPos forward by its length
        ' and the loop ends.
        Do
            '古い文字列を検索
            nOldValuePos = objCompInfo.IndexOf(strInput, strOldValue, nStartPos, objCompOptions)
            If nOldValuePos < 0 Then
                '見つからない時は、変換を終了
                sbNewString.Append(strInput.Substring(nStartPos))
                Exit Do
            Else
                '古い文字列が見つかったので、1つ変換する
                '古い文字列の前にある文字を取り出して、戻り値のインスタンスに追加
                sbNewString.Append(strInput.Substring(nStartPos, nOldValuePos - nStartPos))
                '新しい文字列を追加
                sbNewString.Append(strNewValue)
                '変換開始位置を古い文字列の後ろに移動
                nStartPos = nOldValuePos + nOldValueLength
                '変換をした回数をインクリメント
                nConvCount = nConvCount + 1
                If nConvCount = intCount Then
                    '指定回数実行したら終了
                    sbNewString.Append(strInput.Substring(nStartPos))
                    Exit Do
                End If
            End If
            ' Stops when a match ends exactly at the end of the text, leaving nothing to copy.
            If nStartPos >= nInputLength Then
                'ポインタが入力文字列の長さを超えたときは終了
                Exit Do
            End If
        Loop
        Return sbNewString.ToString
    End Function

    Public Function pStringReplace(strInput As String,
                                   strOldValue As String,
                                   strNewValue As String,
                                   intCount As Integer,
                                   bolIgnoreCase As Boolean) As String

        ' bolIgnoreCase True uses OrdinalIgnoreCase, which ignores letter case without applying
        ' culture rules.
        If bolIgnoreCase Then
            '単なる比較をし大文字、小文字を同一視する
            pStringReplace = _
                    pStringReplace(strInput,
                                   strOldValue,
                                   strNewValue,
                                   intCount,
                                   System.Globalization.CultureInfo.InvariantCulture.CompareInfo,
                                   System.Globalization.CompareOptions.OrdinalIgnoreCase)
        Else
            '単なる比較をする
            pStringReplace = _
                    pStringReplace(strInput,
                                   strOldValue,
                                   strNewValue,
                                   intCount,
                                   System.Globalization.CultureInfo.InvariantCulture.CompareInfo,
                                   System.Globalization.CompareOptions.Ordinal)
        End If

    End Function

    ''' <summary>
    ''' Performs case-sensitive ordinal replacement of up to intCount occurrences.
    ''' </summary>
    Public Function pStringReplace(strInput As String,
                                   strOldValue As String,
                                   strNewValue As String,
                                   intCount As Integer) As String

        '単なる比較をする
        pStringReplace = _
                    pStringReplace(strInput,
                                   strOldValue,
                                   strNewValue,
                                   intCount,
                                   System.Globalization.CultureInfo.InvariantCulture.CompareInfo,
                                   System.Globalization.CompareOptions.Ordinal)
    End Function

#End Region

    Public Function pobjStopWatchToTimeString(ByVal objSW As System.Diagnostics.Stopwatch) As String
        Dim result As System.TimeSpan

        result = New TimeSpan
        result = objSW.Elapsed

        ' Days are dropped, and milliseconds are divided by 10 and cut down, so 995 ms shows as
        ' "99".
        Try
            '表示 -> 00:00:00.00
            Return _
                String.Format("{0:00}:{1:00}:{2:00}.{3:00}", result.Hours, result.Minutes, result.Seconds, result.Milliseconds \ 10)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function pCountChar(ByVal strAll As String, ByVal strTarget As Char) As Integer
        If strAll.Length = 0 Then
            pCountChar = 0
            Exit Function
        End If
        ' Counts by removing every copy of the character and comparing lengths: "a,b,,c" with ","
        ' gives 6 - 3 = 3. A Nothing string throws at Length.
        pCountChar = strAll.Length - strAll.Replace(strTarget.ToString, "").Length
    End Function


    ''' <summary>
    ''' 時刻用処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function pNTPTime() As DateTime

        'NTPサーバーの指定(今回はMicrosoft社のサーバーを利用する）

        Dim time As DateTime = CDate("1900/01/01") 'utc
        ' Queries a public NTP server over UDP port 123 and builds the time from the reply's
        ' whole-second field, counted from the 1900 start value. On any failure the start value
        ' itself is returned.
        Dim udpc As System.Net.Sockets.UdpClient
        ' '利用するローカルポートを選択します。Anyを指定すると自動で設定してくれるようです
        Dim sender As New System.Net.IPEndPoint(System.Net.IPAddress.Any, 0)
        ' Binds to any local address on a port the system chooses. Receive later overwrites the
        ' same endpoint variable with the sender's address.
        udpc = New System.Net.Sockets.UdpClient(sender)
        Try
            '送信バッファの確保
            Dim sendBuf(47) As Byte
            ' The request is 48 bytes, all zero except the first.
            sendBuf(0) = 11
            '送信
            udpc.Send(sendBuf, sendBuf.GetLength(0), "time.windows.com", 123) 'Port番号123
            '受信結果を取得する
            ' Without an answer within 5 seconds Receive throws, and the starting value is returned.
            udpc.Client.ReceiveTimeout = 5000
            Dim receiverBuf() As Byte = udpc.Receive(sender)
            ' Bytes 40 to 43 are read as a big-endian unsigned count of seconds. 2 ^ n is a
            ' Double, so the sum is computed as a Double and fits in Long even when byte 40 is 128
            ' or more.
            Dim intpart As Long = receiverBuf(40) * (2 ^ 24) + receiverBuf(41) * (2 ^ 16) + receiverBuf(42) * (2 ^ 8) + receiverBuf(43)
            ' Despite its name, this variable holds whole days. For 90061 seconds it gets 1 day,
            ' the remaining 3661 give 1 hour, and the final 61 give 1 minute and 1 second.
            Dim Second As Long = intpart \ 86400
            Dim Minute As Long
            Dim Hour As Long
            intpart = intpart Mod 86400
            Hour = intpart \ 3600
            intpart = intpart Mod 3600
            Minute = intpart \ 60
            intpart = intpart Mod 60
            time = time.AddDays(Second)
            time = time.AddHours(Hour)
            time = time.AddMinutes(Minute)
            time = time.AddSeconds(intpart)
            ' This offset is fixed and does not follow the machine's time zone setting.
            time = time.AddHours(9) '+9時間

        Catch ex As Exception

        Finally
            udpc.Close()
        End Try

        pNTPTime = time

    End Function

#End Region

End Module
