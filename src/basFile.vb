' Provides file and folder helpers for a Windows Forms program that also runs under Mono. They
' build and split paths, clean file names, change attributes and time stamps, and copy, move or
' delete files. They also open files and folders, read and write an ini file, and list the files
' under a folder as strings or pinfFile records. Most functions report through eRetCode and turn
' exceptions into failed instead of throwing. pGetFileInfo builds one pinfFile record per file;
' the recursive scans pGetPath2FileList and pGetPath2MatchFileList gather those records into a
' local buffer per folder, merge each child folder's results into it, and copy it to the caller's
' array at the end. Module state is shared between calls: pStopFileSerch cancels running scans,
' mRetVal keeps the last status of several functions, and miniFileName caches the ini path after
' its first use.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Reflection
Imports System.Text

Module basFile

  ''' <summary>
  ''' ファイル情報
  ''' </summary>
  ''' <remarks></remarks>
  Structure pinfFile
    ''' <summary>
    ''' Set to ok by pGetFileInfo only after the size, name, times, attributes, extension and folder
    ''' fields have all been read. A missing file, or a failure while reading them, leaves failed.
    ''' The version fields may still be filled in that case.
    ''' </summary>
    Dim retCode As eRetCode
    Dim Attributes As Integer           ' ファイルの属性
    Dim FullName As String              ' 完全修飾パスとファイルの名前
    Dim Name As String                  ' ファイルの名前
    ''' <summary>
    ''' pGetFileInfo stores this in lower case without its leading dot, so "a.JPG" gives "jpg". This
    ''' is the form the extension filters of the scans compare against.
    ''' </summary>
    Dim Extend As String                ' ファイルの名前の拡張子
    ''' <summary>
    ''' Filled from FileInfo.Length, which is a Long. A Double holds byte counts exactly up to 2^53.
    ''' </summary>
    Dim Size As Double                  ' ファイルのバイト数 
    Dim Type As Integer                 ' VB6のGetAttr関数の値
    Dim IsReadOnly As Boolean           ' 読み取り専用
    Dim DateAccess As DateTime          ' このファイルにアクセスした日付
    Dim DateCreate As DateTime          ' 作成日付
    Dim DateWrite As DateTime           ' 最後にこのファイルを書いた時刻
    Dim Folder As String                ' ファイルの親となるフォルダオブジェクトのパス
    ''' <summary>
    ''' Example: "C:\data\sub\f.txt" gives "C:\data". A file lying directly in the root, such as
    ''' "C:\f.txt", gives only the root "C:\".
    ''' </summary>
    Dim FolderTop As String             ' ファイルの親となるフォルダオブジェクトのパスの先頭部分
    '-----
    Dim bolGetFileVerInfo As Boolean
    ''' <summary>
    ''' ファイルのバージョン: Major.Minor.Build.Revision (「2.1.3.23」など)
    ''' </summary>
    ''' <remarks></remarks>
    Dim FileVersion As String
    ''' <summary>
    ''' メジャーバージョン番号
    ''' </summary>
    ''' <remarks></remarks>
    Dim FileMajorPart As String
    ''' <summary>
    ''' マイナーバージョン番号
    ''' </summary>
    ''' <remarks></remarks>
    Dim FileMinorPart As String
    ''' <summary>
    ''' プライベートパーツ番号
    ''' </summary>
    ''' <remarks></remarks>
    Dim FilePrivatePart As String
    ''' <summary>
    ''' ビルド番号
    ''' </summary>
    ''' <remarks></remarks>
    Dim FileBuildPart As String
    '
    Dim FileVersionStr As String
    ''' <summary>
    ''' カスタムバージョン情報
    ''' </summary>
    ''' <remarks></remarks>
    Dim PrivateBuild As String
    ''' <summary>
    ''' 特別なビルド
    ''' </summary>
    ''' <remarks></remarks>
    Dim SpecialBuild As String
    ''' <summary>
    ''' ファイルの説明
    ''' </summary>
    ''' <remarks></remarks>
    Dim FileDescription As String
    ''' <summary>
    ''' 法的著作権
    ''' </summary>
    ''' <remarks></remarks>
    Dim LegalCopyright As String
    ''' <summary>
    ''' 会社名
    ''' </summary>
    ''' <remarks></remarks>
    Dim CompanyName As String
    ''' <summary>
    ''' コメント
    ''' </summary>
    ''' <remarks></remarks>
    Dim Comments As String
    ''' <summary>
    ''' 内部名
    ''' </summary>
    ''' <remarks></remarks>
    Dim InternalName As String
    ''' <summary>
    ''' 言語
    ''' </summary>
    ''' <remarks></remarks>
    Dim Language As String
    ''' <summary>
    ''' 法的商標
    ''' </summary>
    ''' <remarks></remarks>
    Dim LegalTrademarks As String
    ''' <summary>
    ''' 元のファイル名
    ''' </summary>
    ''' <remarks></remarks>
    Dim OriginalFilename As String
    '-----
    Dim bolGetProductInfo As Boolean
    ''' <summary>
    ''' 製品名称
    ''' </summary>
    ''' <remarks></remarks>
    Dim ProductName As String
    ''' <summary>
    ''' 製品のバージョン: Major.Minor.Build.Revision (「2.1.3.23」など)
    ''' </summary>
    ''' <remarks></remarks>
    Dim ProductVersion As String
    ''' <summary>
    ''' メジャーバージョン番号
    ''' </summary>
    ''' <remarks></remarks>
    Dim ProductMajorPart As String
    ''' <summary>
    ''' マイナーバージョン番号
    ''' </summary>
    ''' <remarks></remarks>
    Dim ProductMinorPart As String
    ''' <summary>
    ''' プライベートパーツ番号
    ''' </summary>
    ''' <remarks></remarks>
    Dim ProductPrivatePart As String
    ''' <summary>
    ''' ビルド番号
    ''' </summary>
    ''' <remarks></remarks>
    Dim ProductBuildPart As String
    Dim ProductVersionStr As String
  End Structure

  ''' <summary>
  ''' Shows the shell's property sheet for pszObjectName. One of the SHOP_ flags below says what
  ''' kind of name it is, and pszPropertyPage picks the page. Both strings are passed as wide
  ''' strings, and False means the sheet could not be shown.
  ''' </summary>
  Declare Function SHObjectProperties Lib "shell32.dll" (ByVal hwnd As UInteger, ByVal shopObjectType As UInteger,
  <MarshalAs(UnmanagedType.LPWStr)> ByVal pszObjectName As String,
  <MarshalAs(UnmanagedType.LPWStr)> ByVal pszPropertyPage As String) As Boolean
  ''' <summary>
  ''' Only SHOP_FILEPATH is passed by this module; the other two flags are declared alongside it for
  ''' completeness of the flag set.
  ''' </summary>
  Private Const SHOP_PRINTERNAME As Int32 = &H1     ' pszObjectName はプリンタ名
  Private Const SHOP_FILEPATH As Int32 = &H2        ' pszObjectName はパス名
  Private Const SHOP_VOLUMEGUID As Int32 = &H4      ' pszObjectName はボリューム GUID

  ' GetPrivateProfileString and WritePrivateProfileString come from stubs/kernel32, as kernel32 is
  ' not there off Windows.

  Private Structure NETRESOURCE
    ''' <summary>
    ''' Field order follows the Win32 NETRESOURCE layout that WNetAddConnection2 reads. The Declare
    ''' has no Unicode modifier and names the A entry point, so the strings go out as ANSI.
    ''' </summary>
    Dim dwScope As Integer
    Dim dwType As Integer
    Dim dwDisplayType As Integer
    Dim dwUsage As Integer
    Dim lpLocalName As String
    Dim lpRemoteName As String
    Dim lpComment As String
    Dim lpProvider As String
  End Structure

  ''' <summary>
  ''' RESOURCETYPE_ANY lets the network provider accept any resource kind. CONNECT_INTERACTIVE
  ''' allows the system to prompt the user for credentials.
  ''' </summary>
  Private Const RESOURCETYPE_ANY As Integer = &H0
  Private Const CONNECT_INTERACTIVE As Integer = &H8

  ''' <summary>
  ''' Returns 0 on success and a Win32 error code otherwise; pConnectShare reduces this to ok or
  ''' failed.
  ''' </summary>
  Private Declare Function WNetAddConnection2 Lib "mpr.dll" Alias "WNetAddConnection2A" (ByRef lpNetResource As NETRESOURCE, ByVal lpPassword As String, ByVal lpUserName As String, ByVal dwFlags As IntPtr) As Integer

  ''' <summary>
  ''' Module-wide status slot, overwritten by pGetPath2AppData and by the recursive scans. Functions
  ''' that declare their own local mRetVal shadow it and leave it untouched.
  ''' </summary>
  Private mRetVal As eRetCode = eRetCode.failed
  ''' <summary>
  ''' Cancel flag for pGetPath2FileList and pGetPath2MatchFileList. Each top-level call clears it.
  ''' The scan loops stop after the current file or subfolder once it turns True, so other code can
  ''' set it while a scan runs.
  ''' </summary>
  Public pStopFileSerch As Boolean = False

  ''' <summary>
  ''' ファイル名に使用できない文字列が含まれている場合"failed"を返す
  ''' </summary>
  ''' <param name="strFile">ファイル名</param>
  ''' <param name="bolPutMessage">message出力するtrue</param>
  ''' <returns>失敗failed</returns>
  ''' <remarks></remarks>
  Public Function pChkFileName2InvalidChar(ByVal strFile As String, Optional bolPutMessage As Boolean = False) As eRetCode
    ' Starts as failed, so ok is returned only when no character from Path.GetInvalidFileNameChars
    ' occurs. That character set comes from the running platform.
    pChkFileName2InvalidChar = eRetCode.failed

    ' 無効な文字が格納されているか調べる.
    Dim arr As Char() = Path.GetInvalidFileNameChars()
    ' IndexOfAny gives -1 when no character of the set occurs, so an empty name passes as valid.
    If strFile.IndexOfAny(arr) < 0 Then
      pChkFileName2InvalidChar = eRetCode.ok
    Else
      If bolPutMessage Then
        ' The message always lists the Windows set of characters, whatever the platform actually
        ' rejects.
        MsgBox("設定名に使えない文字が含まれています." & vbNewLine & "\ / : * ? "" < > | " & vbNewLine & "は使えません", MsgBoxStyle.Critical, "確認")
      End If
    End If

  End Function

  ''' <summary>
  ''' ファイル名に使用できない文字列が見つかった場合全角に置換する
  ''' </summary>
  ''' <param name="strIn">対象ファイル名</param>
  ''' <returns>置換後のファイル名</returns>
  ''' <remarks></remarks>
  Public Function pReplaceInvalidChar(ByVal strIn As String) As String
    Dim strName As String = strIn
    Dim arr As Char() = Path.GetInvalidFileNameChars()
    ' The extension is taken from the name as passed in, before any replacement, and without its
    ' dot. The bracket rule below therefore depends on the original name.
    Dim strExtend As String = pGetFileName2ExtendNameNet(strIn)

    For i As Int32 = 0 To arr.Length - 1
      ' StrConv with VbStrConv.Wide maps each forbidden half-width character to its full-width
      ' form, so the name stays readable but becomes legal. Example: "a?b.txt" becomes "a？b.txt".
      strName = Replace(strName, arr(i).ToString, StrConv(arr(i).ToString, VbStrConv.Wide))
    Next

    ' Any extension that contains xls (xls, xlsx, xlsm and so on) also gets [ and ] widened.
    ' Example: "r[1].xlsx" becomes "r［1］.xlsx". Other files keep their brackets.
    If strExtend.ToLower.IndexOf("xls") > -1 Then
      ' Replace
      strName = Replace(strName, "[", StrConv("[", VbStrConv.Wide))
      strName = Replace(strName, "]", StrConv("]", VbStrConv.Wide))
    End If

    Return strName

  End Function
  ''' <summary>
  ''' ファイル名に使用できない文字列が見つかった場合全角に置換する
  ''' </summary>
  ''' <param name="strName">対象ファイル名</param>
  ''' <returns>置換後のファイル名</returns>
  ''' <remarks></remarks>
  Public Function pReplaceInvalidCharA(ByVal strName As String) As String

    Dim arr As Char() = Path.GetInvalidFileNameChars()
    Dim strNameTemp As String = strName
    Dim i As Int32 = 0
    Dim strWord As String = ""

    ' A name without invalid characters comes back unchanged, brackets included. The deletions and
    ' widenings below apply only when at least one invalid character is present.
    If strName.IndexOfAny(arr) < 0 Then
      Return strName
    Else
      Try
        ' These eight characters are deleted outright rather than widened, whether or not the
        ' platform's invalid set contains them. [ and ] are among them.
        strNameTemp = Replace(strNameTemp, """", "")
        strNameTemp = Replace(strNameTemp, "[", "")
        strNameTemp = Replace(strNameTemp, "]", "")
        strNameTemp = Replace(strNameTemp, ":", "")
        strNameTemp = Replace(strNameTemp, "\", "")
        strNameTemp = Replace(strNameTemp, "?", "")
        strNameTemp = Replace(strNameTemp, "/", "")
        strNameTemp = Replace(strNameTemp, "*", "")
        ' Widens whatever invalid characters remain, such as <, > and |. The presence test looks
        ' at the original name, and replacing a character that was already deleted simply finds
        ' nothing. Example: "a:b<c" becomes "ab＜c".
        While i <= arr.Length - 1
          strWord = arr(i).ToString
          If strName.IndexOf(strWord) > -1 Then
            strNameTemp = Replace(strNameTemp, strWord, StrConv(strWord, VbStrConv.Wide))
          End If
          i += 1
        End While
      Catch ex As Exception
      End Try
      ' An exception during the replacements is ignored, and the text as far as it got is
      ' returned.
      Return strNameTemp
    End If

  End Function

  ''' <summary>ファイルがReadOnlyならOK</summary>
  Public Function pChkFile2ReadOnly(ByVal strfile As String) As eRetCode
    ' Returns ok only for an existing file whose ReadOnly bit is set. A missing file and a
    ' writable file both give failed. This local mRetVal shadows the module-level one.
    Dim mRetVal As eRetCode = eRetCode.failed
    If File.Exists(strfile) Then
      If (File.GetAttributes(strfile) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
        ' ReadOnly ファイルです
        mRetVal = eRetCode.ok
      End If
    End If
    pChkFile2ReadOnly = mRetVal
  End Function

  ''' <summary>
  ''' Connects to the network resource named by strShare with the given credentials. lpLocalName is
  ''' left empty, so no drive letter is assigned. ok means WNetAddConnection2 returned 0; an
  ''' exception is shown in a message box and gives failed.
  ''' </summary>
  Function pConnectShare(ByVal strShare As String, ByVal strUser As String, ByVal strPass As String) As eRetCode
    Dim lRetVal As Integer
    Dim tNETRESOURCE As NETRESOURCE
    pConnectShare = eRetCode.failed

    Try
      ' Assigning Nothing zeroes every field of the structure, so dwScope, dwDisplayType, dwUsage
      ' and lpComment reach the API as 0 or null.
      tNETRESOURCE = Nothing
      tNETRESOURCE.dwType = RESOURCETYPE_ANY
      tNETRESOURCE.lpLocalName = Nothing
      tNETRESOURCE.lpRemoteName = strShare
      tNETRESOURCE.lpProvider = Nothing

      ' The password comes before the user name, matching the API's parameter order. The flag
      ' value 8 is passed through the IntPtr parameter.
      lRetVal = WNetAddConnection2(tNETRESOURCE, strPass, strUser, CONNECT_INTERACTIVE)

      If lRetVal = 0 Then
        pConnectShare = eRetCode.ok
      End If
    Catch ex As Exception
      MsgBox("pConnectShare.でエラーがありました" & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
    End Try
  End Function

  Public Function pFile2SetNotReadOnly(ByVal strFile As String) As eRetCode
    Dim mRetVal As eRetCode = eRetCode.failed
    Dim fAttr As FileAttributes
    If File.Exists(strFile) Then
      fAttr = File.GetAttributes(strFile)
      If (fAttr And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
        ' ReadOnly ファイルです
        Try
          ' ReadOnly ビットだけを除去する.
          fAttr = fAttr And &HFFFFFFFE
          ' The attributes written back are the originals with bit 0 cleared, which is
          ' FileAttributes.ReadOnly (value 1); every other bit is kept. Example: ReadOnly plus
          ' Archive (&H21) becomes Archive (&H20).
          System.IO.File.SetAttributes(strFile, fAttr)
          mRetVal = eRetCode.ok
        Catch ex As Exception

        End Try
      End If

    End If
    ' ok only when the bit was actually cleared. A missing file, a file that was already writable,
    ' or a failed SetAttributes all give failed, so failed alone does not mean the file is still
    ' read-only.
    pFile2SetNotReadOnly = mRetVal

  End Function

  Public Function pFile2SetReadOnly(ByVal strFile As String) As eRetCode
    Dim mRetVal As eRetCode = eRetCode.failed
    Dim fAttr As FileAttributes
    If File.Exists(strFile) Then
      fAttr = File.GetAttributes(strFile)
      ' Only a writable file is changed. A file that is already read-only gives failed even though
      ' it is in the requested state.
      If (fAttr And FileAttributes.ReadOnly) <> FileAttributes.ReadOnly Then
        Try
          ' ReadOnly 属性を付加する.
          fAttr = fAttr Or System.IO.FileAttributes.ReadOnly
          ' OR keeps the other attribute bits. Example: Archive (&H20) becomes &H21.
          System.IO.File.SetAttributes(strFile, fAttr)
          mRetVal = eRetCode.ok
        Catch ex As Exception

        End Try
      End If
    End If
    pFile2SetReadOnly = mRetVal
  End Function


  '''<summary>
  ''' APPDATA\Roamingフォルダの実行ファイル名を保持するディレクトリの指定(オンライン) OK
  ''' </summary>
  Public Function pGetPath2AppDataRoamingGalratecAppExeRoute() As String
    ' Returns the per-program settings folder under the user's application data, named after the
    ' executable without its extension. The folder is created on every call.
    pGetPath2AppDataRoamingGalratecAppExeRoute = pGetPath2GalratecAppSettingExeRoute()
  End Function

  '''<summary>
  ''' アプリケーション設定ファイルを保持するディレクトリの名前 NG 使ってない
  ''' </summary>
  Public Function pGetPath2GalratecAppExeRoute() As String
    ' Same result and the same folder-creating side effect as the function above.
    pGetPath2GalratecAppExeRoute = pGetPath2GalratecAppSettingExeRoute()
  End Function

  '''<summary>
  ''' 実行ファイル名を取得する OK
  ''' </summary>
  Public Function pGetApp2RouteName() As String
    ' Returns the executable's file name without its extension, as derived by
    ' pGetApp2RouteExecuteName.
    pGetApp2RouteName = pGetApp2RouteExecuteName()
  End Function

  ''' <summary>
  ''' アプリケーションのパスを返す
  ''' run from a UNC using a mapped drive
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function pAppPath() As String
    ' CodeBase is a URI, not a file path. The directory text taken from it carries a file: prefix,
    ' which the steps below remove when the text starts with file:\.
    Dim USB_path As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().GetName().CodeBase)
    ' InStr is 1-based, so the test asks whether file:\ begins the lower-cased text.
    If InStr(LCase(USB_path), "file:\") = 1 Then
      ' Drops the six-character prefix. Example: "file:\C:\Apps" becomes "C:\Apps".
      USB_path = Mid(USB_path, 7)
      ' A bare drive such as "C:" gets a trailing \ so that it names the root, not the drive's
      ' current folder. Right is given the string "1", which converts to the count 1.
      If Right(USB_path, "1") = ":" Then USB_path = USB_path + "\"
      ' With no colon left there is no drive letter, so the text is treated as a share path and
      ' gets a leading \\. Example: "server\share\app" becomes "\\server\share\app".
      If USB_path.IndexOf(":") <= -1 Then
        USB_path = "\\" + USB_path
      End If
    End If

    ' Text that did not start with file:\ is returned just as GetDirectoryName produced it.
    pAppPath = USB_path
  End Function

  ''' <summary>
  ''' アプリケーションのパスを返す
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function pGetAppPath() As String
    pGetAppPath = pAppPath()
  End Function

  ''' <summary>
  ''' アプリケーションのパスを返す
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pGetPath2Exe() As String
    pGetPath2Exe = pAppPath()
  End Function

  ''' <summary>
  ''' フォルダとファイル名を合成する(\を自動でつける)
  ''' </summary>
  ''' <param name="strPath"></param>
  ''' <param name="strFile"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function pAdd_PathFile(ByVal strPath As String, ByVal strFile As String) As String

    Dim strLastWord As String = ""

    ' 最後が"\"マークを調べる
    strLastWord = Right(strPath, 1)
    ' A folder that already ends in \ is joined as is: "C:\a\" and "b.txt" give "C:\a\b.txt". Only
    ' a trailing \ counts here, so a folder ending in / gets the system separator added after it.
    ' An empty folder yields the separator followed by the file name.
    If strLastWord = "\" Then
      pAdd_PathFile = strPath & strFile
      Exit Function
    End If

    If strLastWord = "\" Then
      pAdd_PathFile = strPath & strFile
      Exit Function
    Else
      ' The separator is the system's: under Mono the picture files are opened by libgdiplus,
      ' which does not map "\" as the managed file calls do.
      pAdd_PathFile = strPath & Path.DirectorySeparatorChar & strFile
      Exit Function
    End If

  End Function

  ''' <summary>
  ''' フォルダとファイル名を合成する(\を自動でつける)
  ''' </summary>
  ''' <param name="strPath"></param>
  ''' <param name="strFile"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pAdd_PathFileNet(ByVal strPath As String, ByVal strFile As String) As String
    ' Path.Combine adds the platform separator only when needed. It returns strFile alone when
    ' strFile is itself rooted, so ("C:\a", "D:\b.txt") gives "D:\b.txt".
    Return Path.Combine(strPath, strFile)
  End Function

  ''' <summary>
  ''' フルパスのファイル名からファイルがあるかチェック
  ''' </summary>
  ''' <param name="strFile">フルパスのファイル名</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pChk_File(ByVal strFile As String) As eRetCode
    ' ファイルの存在をチェック
    If File.Exists(strFile) Then
      ' File.Exists returns False rather than throwing for a folder path, for an empty or invalid
      ' name, and for a file the caller may not read. All of these give failed.
      pChk_File = eRetCode.ok
    Else
      pChk_File = eRetCode.failed
    End If
  End Function

  ''' <summary>
  ''' フルパスのファイル名からファイルが利用可能かチェック
  ''' </summary>
  ''' <param name="strFileFull">フルパスのファイル名</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pChk_FileUsing(ByVal strFileFull As String) As eRetCode
    ' The result is the reverse of the other checks: ok means the file is in use or could not be
    ' renamed. failed means the file is free or does not exist.
    Dim fi As FileInfo
    fi = New FileInfo(strFileFull)
    ' The probe renames the file to its name plus _BK_ and a timestamp, then moves it back.
    ' strName keeps the full original path. Because it is rooted, Path.Combine returns it
    ' unchanged, so the second move restores the exact original location. If the first move
    ' succeeds but the move back fails, the file stays under the temporary name and ok is
    ' returned.
    Dim strName As String = strFileFull

    If fi.Exists Then
    Else
      ' 存在しないので戻る.
      pChk_FileUsing = eRetCode.failed
      Exit Function
    End If

    ' 移動する.（一旦,移動でFileがUsing確認できる.）
    Try
      '-----------------------
      ' 一時的に名称変更してUsingならそのまま戻す
      fi.MoveTo(Path.Combine(fi.DirectoryName, fi.Name & "_BK_" & Format(Now, "yyyyMMddhhmmss")))
      '   　ここでエラーが発生しなければ、ファイルはUsingされていない
      ' 元に戻す.
      fi.MoveTo(Path.Combine(fi.DirectoryName, strName))
      '
      pChk_FileUsing = eRetCode.failed

    Catch ex As Exception
      ' エラーが発生したらファイルは使用中と判断
      pChk_FileUsing = eRetCode.ok
    End Try

  End Function

  ''' <summary>
  ''' フォルダの存在をチェック
  ''' </summary>
  ''' <param name="strFoloder">フォルダ名</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pChk_Folder(ByVal strFoloder As String) As eRetCode
    ' フォルダの存在をチェック
    If System.IO.Directory.Exists(strFoloder) Then
      pChk_Folder = eRetCode.ok
    Else
      pChk_Folder = eRetCode.failed
    End If
  End Function

  ''' <summary>ショートカットファイルの存在チェック</summary>
  Function pChk_ShortcutMyApp(ByVal strShotCutNameJPN As String) As eRetCode
    ' Looks for <name>.lnk only on the current user's desktop folder; shortcuts on the shared
    ' public desktop are not found.
    Return pChk_File(System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), strShotCutNameJPN & ".lnk"))
  End Function

  ''' <summary>
  ''' フォルダの作成
  ''' </summary>
  ''' <param name="strFolder">フォルダ名</param>
  ''' <remarks></remarks>
  Sub pCreateFolder(ByVal strFolder As String)
    ' pCreatePath ignores failures, so the folder may still be missing afterwards. A caller that
    ' depends on it can confirm with pChk_Folder.
    pCreatePath(strFolder)
  End Sub

  ''' <summary>実行ファイル拡張子が入っていればOK</summary>
  ''' <param name="strExtend"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' <history>
  '''  2020/03/14
  ''' </history>
  Function pChkExecuteExtend(ByVal strExtend As String) As eRetCode
    ' Compared in lower case and without a leading dot. "EXE" gives ok, while ".exe" and "exe "
    ' give failed. The result starts as ok and only the Case Else branch turns it to failed.
    pChkExecuteExtend = eRetCode.ok
    Select Case strExtend.ToLower

      Case "exe", "com", "bat", "cmd", "vbs", "vbe", "js", "jse", "wsf", "wsh", "msc", "jar", "hta", "ps1"
      ' 実行できる.
      Case Else
        pChkExecuteExtend = eRetCode.failed
    End Select
  End Function
  ''' <summary>フォルダの作成_DirectoryName指定ならそこまで</summary>
  ''' <param name="strPath"></param>
  ''' <remarks></remarks>
  Sub pCreatePath(ByVal strPath As String)

    ' CreateDirectory also creates every missing parent, so "C:\a\b\c" works when only "C:\a"
    ' exists. Any failure, such as a bad name or missing permission, is ignored, so the folder may
    ' not exist afterwards.
    If Not Directory.Exists(strPath) Then
      Try
        Directory.CreateDirectory(strPath)
      Catch ex As Exception
      End Try
    End If
    Exit Sub

  End Sub

  ''' <summary>ユーザーフォルダのパスを返す(Win7です) XP:OK 7:OK</summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' <history>
  '''  2021/01/06  調整
  ''' </history>
  Public Function pGetPath2AppData() As String
    Dim pinfOs As basSystemInfo.pinfOs
    pinfOs = Nothing

    ' The OS check's status goes into the module-level mRetVal and is not looked at. pinfOs.OSver
    ' alone chooses the branch.
    mRetVal = basSystemInfo.pGetOSVersionInfo(pinfOs)

    If pinfOs.OSver = basSystemInfo.eOsVersion.winXP Then
      ' On XP the folder is the application folder joined with the value of pGetUserName, which
      ' gives each user a subfolder next to the program.
      pGetPath2AppData = pAdd_PathFile(pAppPath, pGetUserName)
    Else
      ' On every other version it is the current user's roaming application data folder.
      pGetPath2AppData = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    End If

  End Function

  ''' <summary>デスクトップフォルダのパスを返す XP OK 7 OK</summary>
  Function pGetPath2DeskTop() As String
    pGetPath2DeskTop = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
  End Function

  ''' <summary>ドキュメントフォルダのパスを返す</summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pGetPath2MyDocuments() As String
    pGetPath2MyDocuments = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
  End Function

  ''' <summary>My Pictures フォルダのパスを返す．</summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pGetPath2MyPictures() As String
    'OK:XP & WIN8.1 & WIN10
    Return System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
  End Function

  ''' <summary> Temp フォルダのパスを返す．</summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pGetPath2Temp() As String
    'OK:XP & WIN8.1 & WIN10
    Return System.IO.Path.GetTempPath
  End Function

  ''' <summary>フルパス名より拡張子を抜き出し</summary>
  Function pGetFileName2ExtendName(ByVal FileName As String) As String
    ' Mid from position 2 drops the dot that GetExtension keeps. "a.txt" gives "txt", and "a"
    ' gives "" because GetExtension is empty there.
    Return Mid(Path.GetExtension(FileName), 2)
  End Function

  ''' <summary>
  ''' フルパス名よりファイル名を抜き出し
  ''' Function [pGetFilePathName2FileName] 
  ''' </summary>
  ''' <param name="strFileFull">フルパス名</param>
  ''' <returns>ファイル名</returns>
  ''' <remarks></remarks>
  ''' <history>
  ''' </history>
  Function pGetFilePathName2FileNameNet(ByVal strFileFull As String) As String
    Try
      ' GetFileName takes the text after the last separator. If it throws, the input comes back
      ' unchanged instead.
      Return Path.GetFileName(strFileFull)
    Catch ex As Exception
      Return strFileFull
    End Try
  End Function

  ''' <summary>
  ''' フルパス名よりフォルダ名を抜き出し
  ''' Function [pGetFilePathName2PathName] 
  ''' </summary>
  ''' <param name="strFileFull">フルパス名</param>
  ''' <returns>フォルダ名</returns>
  ''' <remarks></remarks>
  ''' <history>
  ''' </history>
  Function pGetFilePathName2PathNameNet(ByVal strFileFull As String) As String
    Try
      ' "C:\a\b.txt" gives "C:\a". For a root such as "C:\", GetDirectoryName gives Nothing. If it
      ' throws, the input comes back unchanged.
      Return Path.GetDirectoryName(strFileFull)
    Catch ex As Exception
      Return strFileFull
    End Try
  End Function

  ''' <summary>フルパスの拡張子を除いたファイル名を取得する</summary>
  ''' <param name="strFileFull">フルパス名</param>
  ''' <returns>拡張子なしファイル名</returns>
  ''' <remarks></remarks>
  Function pGetFileName2NoExtendNet(ByVal strFileFull As String) As String
    Try
      ' Only the last extension is removed: "C:\x\a.tar.gz" gives "a.tar".
      Return System.IO.Path.GetFileNameWithoutExtension(strFileFull)
    Catch ex As Exception
      Return strFileFull
    End Try
  End Function
  ''' <summary>フルパスより拡張子まで取得する</summary>
  ''' <param name="strFileFull">フルパス名</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' <history>
  '''  2021/07/01
  ''' </history>
  Function pGetFileName2ExtendNameNet(ByVal strFileFull As String) As String
    Try
      pGetFileName2ExtendNameNet = System.IO.Path.GetExtension(strFileFull)
      ' GetExtension keeps the dot. InStr = 1 confirms the dot is the first character before it is
      ' cut, so "b.JPG" gives "JPG" with its case kept, and "b" gives "".
      If InStr(pGetFileName2ExtendNameNet, ".") = 1 Then
        pGetFileName2ExtendNameNet = Mid(pGetFileName2ExtendNameNet, 2, Len(pGetFileName2ExtendNameNet))
      End If

    Catch ex As Exception
      ' On an exception the whole input comes back, not an extension. pReplaceInvalidChar's xls
      ' test then runs against the full name.
      Return strFileFull
    End Try
  End Function


  Function pGetFilePathName2LastPathNameNet(ByVal strFileFull As String) As String
    Try
      ' Returns the name of the file's parent folder: "C:\a\b\c.txt" gives "b". For a file in the
      ' root, the folder is "C:\" and its file-name part is empty.
      pGetFilePathName2LastPathNameNet = System.IO.Path.GetDirectoryName(strFileFull)
      pGetFilePathName2LastPathNameNet = System.IO.Path.GetFileName(pGetFilePathName2LastPathNameNet)
    Catch ex As Exception
      Return strFileFull
    End Try
  End Function

  ''' <summary>
  ''' ファイル名からサブフォルダがあればファイル名とする
  ''' Function [pGetFilePathName2FileName] 
  ''' </summary>
  ''' <param name="filePathName"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' <history>
  ''' </history>
  Public Function pGetFilePathName2FileName(ByVal filePathName As String) As String
    Dim lfilePos As Integer = 0               ' ファイル名の開始
    Dim llen As Integer = 0               ' ファイル名の開始
    Dim lPos As Integer = 0               ' ファイル名の開始
    Dim strT As String = ""
    Dim llenT As Integer = 0

    ' Text after the last separator: "C:\a\b" gives "b", whether b is a file or a folder.
    pGetFilePathName2FileName = System.IO.Path.GetFileName(filePathName)
  End Function


  Public Function pGetPath2Galratec() As String
    Dim strT As String = ""

    strT = pGetPath2AppData() & "\Galratec"
    If Not Directory.Exists(strT) Then
      Try
        Directory.CreateDirectory(strT)
      Catch ex As Exception
        MsgBox("pGetPath2Nasubyで処理エラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
      End Try
    End If
    pGetPath2Galratec = strT
  End Function
  Public Function pGetPath2GalratecAppSettingExeRoute() As String
    ' Builds AppData\Galratec\<exe name without extension> and creates it on every call.
    pGetPath2GalratecAppSettingExeRoute = pGetPath2AppData() & "\Galratec\" & pGetApp2RouteExecuteName()
    Call pCreatePath(pGetPath2GalratecAppSettingExeRoute)
  End Function
  Public Function pGetPath2AppTemp() As String
    ' GetTempPath already ends with a separator, so "Galratec\" follows directly. The folder is
    ' created on every call.
    pGetPath2AppTemp = pGetPath2Temp() & "Galratec\" & pGetApp2RouteExecuteName()
    pCreatePath(pGetPath2AppTemp)
  End Function


  '''<summary>SendToフォルダのパスを返す</summary>
  Function pGetPath2SendTo() As String
    pGetPath2SendTo = System.Environment.GetFolderPath(Environment.SpecialFolder.SendTo)
  End Function

  Function pGetPath2InternetCache() As String
    pGetPath2InternetCache = System.Environment.GetFolderPath(Environment.SpecialFolder.InternetCache)
  End Function


  ''' <summary>
  ''' フルパスファイル名より最後のフォルダ名を取得する
  ''' </summary>
  ''' <param name="filePathName">フルパスのファイル名</param>
  ''' <returns>フォルダ名</returns>
  ''' <remarks></remarks>
  ''' <history>
  ''' </history>
  Public Function pGetFilePathName2LastPathName(ByVal filePathName As String) As String
    ' On Error Resume Next skips every failing statement. A missing path therefore leaves filAttr
    ' at 0 and takes the file branch.
    On Error Resume Next

    Dim filAttr As Integer
    Dim strLast As String
    Dim strFolder As String

    filAttr = GetAttr(filePathName)
    ' The folder branch is taken only when the attribute value equals vbDirectory (16) exactly. A
    ' folder that also carries another bit, such as archive or read-only, goes down the file
    ' branch and yields its parent's name.
    If (filAttr = vbDirectory) Then
      '- フォルダ名が指定された場合
      strLast = pGetFilePathName2FileName(filePathName)
    Else
      '- ファイルの場合
      strFolder = pGetFilePathName2PathName(filePathName)
      ' For "C:\a\b\c.txt" the folder "C:\a\b" is cut off first, and then its last name "b" is
      ' returned.
      strLast = pGetFilePathName2FileName(strFolder)
    End If
    pGetFilePathName2LastPathName = strLast
  End Function

  ''' <summary>
  ''' ファイル名からフォルダ名を抜き出し
  ''' Function [pGetFilePathName2PathName] 
  ''' </summary>
  ''' <param name="filePathName">ファイルPATH名</param>
  ''' <returns>フォルダ名</returns>
  ''' <remarks></remarks>
  ''' <history>
  ''' </history>
  Public Function pGetFilePathName2PathName(ByVal filePathName As String) As String
    Dim strFolder As String       ' ディレクトリ名
    Dim lPos As Integer            ' ファイル名の開始位置
    Dim lF As Integer
    Dim lLastPos As Integer
    Dim strFull As String
    strFull = filePathName

    ' With no backslash or slash in the input, it is returned as is.
    pGetFilePathName2PathName = strFull

    '- 検索開始位置の設定
    lPos = 1
    lLastPos = -1

    '- ディレクトリ名の終端位置（＝ファイル名の開始位置）を検索
    Do
      ' Replacing / with \ before each search makes both separators count. The search resumes one
      ' past each hit, so lLastPos ends at the last separator.
      lF = InStr(lPos, Replace(strFull, "/", "\"), "\", CompareMethod.Binary)

      If lF = 0 Then
        Exit Do
      End If
      lLastPos = lF
      ' The loop also stops when the hit is the final character. Example: "C:\a\" ends with
      ' lLastPos 5 and gives "C:\a".
      lPos = lF + 1

      ' ファイル名全部を調査したらExit
      If lPos > Len(strFull) Then
        Exit Do
      End If

    Loop

    ' Cuts at the last backslash or slash. "C:\a\b.txt" gives "C:\a" and "/a/b.txt" gives "/a";
    ' "C:\b.txt" gives "C:", which gets "\" appended to name the drive root.
    If lLastPos <> -1 Then
      strFolder = Mid(strFull, 1, lLastPos - 1)
      If InStr(Replace(strFolder, "/", "\"), "\", CompareMethod.Binary) = 0 Then
        strFolder = strFolder & "\"
      End If
      Return strFolder
    End If
  End Function

  '''<summary>実行しているアプリケーション名称を取得する (msgbox.exeが返される)</summary>
  Public Function pGetAppExeName() As String
    Dim strAppExeName As String = ""
    Try
      ' Location is the full path of the loaded assembly file. Only its file name with extension
      ' is returned, or an empty string when Location throws.
      Return Path.GetFileName(Assembly.GetExecutingAssembly.Location)
    Catch ex As Exception
    End Try
    Return strAppExeName
  End Function
  ''' <summary>実行しているアプリケーション名称を取得する (full名称を返す)</summary>
  Public Function pGetAppExeNameFull() As String
    Dim strAppExeName As String = ""
    Try
      ' Location is empty for an assembly that was not loaded from a file, and then the empty
      ' string comes back.
      Return Assembly.GetExecutingAssembly.Location
    Catch ex As Exception
    End Try
    Return strAppExeName
  End Function

  ''' <summary>
  ''' ファイル名の拡張子部分を除去する.
  ''' </summary>
  ''' <remarks></remarks>
  Public Function pGetFileName2NoExtend(ByVal FileName As String) As String

    Dim strFile As String
    Dim lLenPos As Integer
    With FileName
      Dim lPos As Integer = 0
      Dim bolEnd As Boolean        ' 最後の拡張子判断した
      'ファイル名の中にピリオドが2つ以上あると、拡張子の注意
      ' 拡張子の判断は一番最初出てくるピリオドではなく、一番最後に出てくるピリオドと判断すべきである。
      strFile = FileName
      ' lLenPos walks from the first dot to each later one until none follows. strFile is reset
      ' each round to the text before the current dot, so it ends as the text before the last dot.
      ' Example "a.b.txt": the dot at 2 gives "a", the dot at 4 gives "a.b", and no dot follows,
      ' so the result is "a.b".
      lLenPos = InStr(FileName, ".")
      ' With no dot, the whole name is returned. Dots in folder names count too, so "C:\v1.2\app"
      ' gives "C:\v1".
      If lLenPos <> 0 Then
        Do Until bolEnd = True      ' Until条件式を指定します。
          strFile = Mid(FileName, 1, lLenPos - 1)
          ' A name ending in a dot stops here: "abc." gives "abc". A leading dot, as in ".ini",
          ' gives an empty string.
          If Len(FileName) < (lLenPos + 1) Then
            bolEnd = True
          Else
            If InStr(lLenPos + 1, FileName, ".") = 0 Then
              bolEnd = True
            Else
              lLenPos = InStr(lLenPos + 1, FileName, ".")
            End If
          End If
          lPos += 1
          ' lPos only caps the loop at ten million rounds; for any real name the dot search ends
          ' it long before that.
          If lPos > 10000000 Then Exit Do
        Loop
      End If
    End With
    pGetFileName2NoExtend = strFile

  End Function

  ''' <summary>実行するアプリケーション名称を取得する</summary>
  Public Function pGetApp2RouteExecuteName() As String
    ' This name is used for the per-program settings and temp folders and for the ini file, so
    ' renaming the executable moves all of them.
    pGetApp2RouteExecuteName = pGetFileName2NoExtend(pGetAppExeName)
  End Function

  ''' <summary>
  ''' ファイル・フォルダ・URLを既定のプログラムで開く. Off Windows Mono's shell execute hands
  ''' nothing on, so the desktop's opener xdg-open gets the target as its one argument (Mono splits
  ''' the arguments as a shell does: in double quotes \ and " are escaped). A local file or folder
  ''' (found through MONO_IOMAP) gets / for the code's \ separators.
  ''' </summary>
  Sub pStartOpener(ByVal strTarget As String)
    If Environment.OSVersion.Platform = PlatformID.Win32NT Then
      ' On Windows, Process.Start with a lone path relies on shell execute, the default on .NET
      ' Framework, to open the target with its associated program.
      System.Diagnostics.Process.Start(strTarget)
    Else
      If System.IO.File.Exists(strTarget) OrElse System.IO.Directory.Exists(strTarget) Then strTarget = strTarget.Replace("\", "/")
      ' Backslashes are doubled before the quotes are escaped, so the backslash added for each
      ' quote is not doubled again. Example: a target a"b\c that is not a local file becomes the
      ' argument "a\"b\\c".
      System.Diagnostics.Process.Start("xdg-open", """" & strTarget.Replace("\", "\\").Replace("""", "\""") & """")
    End If
  End Sub

  ''' <summary>ファイルを起動する</summary>
  Sub pExecuteFile(ByVal stFrile As String)
    ' An empty path is ignored. A failure from the opener is shown in a message box instead of
    ' being thrown.
    If stFrile = "" Then Exit Sub
    Try
      pStartOpener(stFrile)
    Catch ex As Exception
      MsgBox("pExecuteFile.でエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
    End Try
  End Sub

  ''' <summary>bat起動する 221014</summary>
  ''' <param name="strFile"></param>
  Sub pExecuteFileBatHidden(ByVal strFile As String)
    ' pRetVal is a status variable shared across procedures, and it is overwritten here. A missing
    ' file shows its folder and name and returns without starting anything.
    pRetVal = pChk_File(strFile)
    If pRetVal = eRetCode.failed Then
      MsgBox("pExecuteFileBatHidden.でエラーがありました." & vbNewLine & " 指定のファイルが存在しません." & vbNewLine & " フォルダ:" & pGetFilePathName2PathNameNet(strFile) & vbNewLine & " ファイル:" & pGetFilePathName2FileNameNet(strFile) & vbNewLine & "のエラーがありました.",
             MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
      Exit Sub
    End If
    Try
      Dim info As New System.Diagnostics.ProcessStartInfo()
      info.FileName = strFile
      info.CreateNoWindow = True
      ' UseShellExecute False starts the file directly as a process, which is what lets
      ' CreateNoWindow hide the console window.
      info.UseShellExecute = False
      ' WaitForExit blocks the calling thread, including the UI thread when called from a form,
      ' until the started process ends.
      System.Diagnostics.Process.Start(info).WaitForExit()
    Catch ex As Exception
      MsgBox("pExecuteFileBatHidden.でエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
    End Try
  End Sub

  ''' <summary>フォルダを開く</summary>
  Sub pOpenExploer(ByVal strPath As String)
    If strPath = "" Then Exit Sub
    Try
      pStartOpener(strPath)
    Catch ex As Exception
      ' If the path cannot be opened, the C: drive root is opened instead (Windows only: Mono
      ' has no C: and would throw out of the caller).
      If Environment.OSVersion.Platform = PlatformID.Win32NT Then Process.Start("C:\")
    End Try
  End Sub

  ''' <summary>ファイルのプロパティを表示する</summary>
  ''' <param name="strFile"></param>
  Sub pOpenFileProperties(ByVal strFile As String)
    Try

      ' SHOP_FILEPATH marks strFile as a path. The empty page name leaves the choice of page to
      ' the shell. A False result and an exception lead to different messages.
      If SHObjectProperties(IntPtr.Zero, SHOP_FILEPATH, strFile, String.Empty) = False Then
        MsgBox("pOpenFileProperties.でエラーがありました.", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
      End If
    Catch ex As Exception
      MsgBox("pExecuteFile.でエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical)
    End Try
  End Sub


  ''' <summary>
  ''' ファイル情報をPINFO_FILE構造体に取得する()<br/>
  ''' </summary>
  ''' <param name="strFile">ファイル名</param>
  ''' <returns>PINFO_FILE構造体</returns>
  ''' <remarks></remarks>
  Function pGetFileInfo(ByVal strFile As String, Optional ByVal bolWait As Boolean = False, Optional ByVal bolFileVer As Boolean = True) As pinfFile

    ' Returns a record in every case. FullName holds the path, retCode says whether the
    ' file-system details were read, and bolGetFileVerInfo and bolGetProductInfo say whether the
    ' version fields were filled.
    Dim pinfoFile As New pinfFile
    Dim strExtend As String = pGetFileName2ExtendName(strFile)
    Dim strExtendU As String = UCase(strExtend)
    Dim s As String = ""
    Dim strDrive As String = ""
    Dim iPos As Integer = 0

    pinfoFile.retCode = eRetCode.failed
    pinfoFile.FullName = strFile

    ' A missing file, or a path that names a folder, skips every read. The record comes back with
    ' failed and only FullName filled.
    If File.Exists(strFile) = True Then
      Try
        ' ファイル属性を取得する.
        Dim fi As FileInfo
        fi = New FileInfo(strFile)
        pinfoFile.Size = fi.Length                ' ファイルのバイト数
        pinfoFile.Name = fi.Name                  ' ファイル名
        pinfoFile.DateAccess = fi.LastAccessTime  ' このファイルにアクセスした日付
        pinfoFile.DateCreate = fi.CreationTime    ' 作成日付
        pinfoFile.DateWrite = fi.LastWriteTime    ' 最後に上書き修正した日付
        pinfoFile.IsReadOnly = fi.IsReadOnly
        pinfoFile.Attributes = fi.Attributes
        If Not IsNull(fi.Extension, True) Then
          ' The extension is lower-cased and its dot removed, giving the form the scans compare
          ' against: ".JPG" becomes "jpg".
          pinfoFile.Extend = LCase(fi.Extension)    ' 拡張子
          If Left(pinfoFile.Extend, 1) = "." Then
            pinfoFile.Extend = Mid(pinfoFile.Extend, 2)
          End If
        Else
          pinfoFile.Extend = ""
        End If
        pinfoFile.Folder = pGetFilePathName2PathNameNet(pinfoFile.FullName)
        strDrive = Path.GetPathRoot(pinfoFile.FullName)
        ' Removing the root text leaves the relative part. Its first \ ends the top folder name
        ' that FolderTop receives. Only \ is searched, so a path written with / yields the root
        ' alone.
        s = pinfoFile.FullName.Replace(strDrive, "")
        iPos = s.IndexOf("\")
        If iPos = -1 Then
          pinfoFile.FolderTop = strDrive
        Else
          pinfoFile.FolderTop = strDrive & s.Substring(0, iPos)
        End If
        pinfoFile.retCode = eRetCode.ok
      Catch ex As Exception
      End Try

      ' Version data is read whenever the file exists, even if the block above failed. A failure
      ' stops the filling at that point, but a flag already set to True before it stays True.
      If bolFileVer Then
        Try
          ' ファイルが持つバージョン情報を取得する
          Dim fvinfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(strFile)
          pinfoFile.FileVersion = basComm.pIn2String(fvinfo.FileVersion, False, "")
          pinfoFile.FileMajorPart = basComm.pIn2String(fvinfo.FileMajorPart, False, "")
          pinfoFile.FileMinorPart = basComm.pIn2String(fvinfo.FileMinorPart, False, "")
          pinfoFile.FilePrivatePart = basComm.pIn2String(fvinfo.FilePrivatePart, False, "")
          pinfoFile.FileBuildPart = basComm.pIn2String(fvinfo.FileBuildPart, False, "")
          '
          If pinfoFile.FileVersion.Length = 0 Then
            pinfoFile.FileVersionStr = ""
          Else
            ' FileVersionStr joins three numbers with dots, each formatted without decimals: the
            ' numeric form of the full FileVersion text, then FileMajorPart, then FileMinorPart.
            ' An empty FileVersion gives an empty FileVersionStr.
            pinfoFile.FileVersionStr = basComm.pIn2Number(pinfoFile.FileVersion).ToString("0") & "." &
                basComm.pIn2Number(pinfoFile.FileMajorPart).ToString("0") & "." &
                basComm.pIn2Number(pinfoFile.FileMinorPart).ToString("0")
          End If
          '
          pinfoFile.bolGetFileVerInfo = True
          pinfoFile.PrivateBuild = basComm.pIn2String(fvinfo.PrivateBuild, False, "")
          pinfoFile.SpecialBuild = basComm.pIn2String(fvinfo.SpecialBuild, False, "")
          pinfoFile.FileDescription = basComm.pIn2String(fvinfo.FileDescription, False, "")
          pinfoFile.LegalCopyright = basComm.pIn2String(fvinfo.LegalCopyright, False, "")
          pinfoFile.CompanyName = basComm.pIn2String(fvinfo.CompanyName, False, "")
          pinfoFile.Comments = basComm.pIn2String(fvinfo.Comments, False, "")
          pinfoFile.InternalName = basComm.pIn2String(fvinfo.InternalName, False, "")
          pinfoFile.Language = basComm.pIn2String(fvinfo.Language, False, "")
          pinfoFile.LegalTrademarks = basComm.pIn2String(fvinfo.LegalTrademarks, False, "")
          pinfoFile.OriginalFilename = basComm.pIn2String(fvinfo.OriginalFilename, False, "")
          pinfoFile.ProductName = basComm.pIn2String(fvinfo.ProductName, False, "")
          pinfoFile.ProductVersion = basComm.pIn2String(fvinfo.ProductVersion, False, "")
          pinfoFile.ProductMajorPart = basComm.pIn2String(fvinfo.ProductMajorPart, False, "")
          pinfoFile.ProductMinorPart = basComm.pIn2String(fvinfo.ProductMinorPart, False, "")
          pinfoFile.ProductPrivatePart = basComm.pIn2String(fvinfo.ProductPrivatePart, False, "")
          pinfoFile.ProductBuildPart = basComm.pIn2String(fvinfo.ProductBuildPart, False, "")
          '
          If pinfoFile.ProductVersion.Length = 0 Then
            pinfoFile.ProductVersionStr = ""
          Else
            ' Built the same way as FileVersionStr, from ProductVersion, ProductMajorPart and
            ' ProductMinorPart. An empty ProductVersion gives an empty string.
            pinfoFile.ProductVersionStr = basComm.pIn2Number(pinfoFile.ProductVersion).ToString("0") & "." &
                  basComm.pIn2Number(pinfoFile.ProductMajorPart).ToString("0") & "." &
                  basComm.pIn2Number(pinfoFile.ProductMinorPart).ToString("0")
          End If
          pinfoFile.bolGetProductInfo = True

        Catch ex As Exception
        End Try
      End If

    End If

    ' bolWait adds a 20 ms pause after each file. The scans pass their bolWaitMode here, so a long
    ' listing takes 20 ms more per file.
    If bolWait Then
      System.Threading.Thread.Sleep(20)
    End If
    pGetFileInfo = pinfoFile

  End Function

  ''' <summary>
  ''' Counts files matching *.&lt;strExtend&gt;, either at the top level or in all subfolders. Any
  ''' error, such as a missing folder or a denied subfolder, gives 0 rather than a partial count.
  ''' </summary>
  Public Function pGetPath2FileCount(ByVal strPath As String, ByVal strExtend As String, ByVal bolSubFolder As Boolean) As Long

    Dim lngCnt As Long = 0
    Dim strFiles() As String = Nothing

    Try
      If bolSubFolder Then
        strFiles = System.IO.Directory.GetFiles(strPath, "*." & strExtend, System.IO.SearchOption.AllDirectories)
      Else
        strFiles = System.IO.Directory.GetFiles(strPath, "*." & strExtend, System.IO.SearchOption.TopDirectoryOnly)
      End If
      lngCnt = strFiles.Length
    Catch ex As Exception
    End Try
    pGetPath2FileCount = lngCnt
  End Function

  ''' <summary>
  ''' 指定フォルダ以下のファイル情報を取得する型 新しめ
  ''' </summary>
  ''' <param name="strPath">検索開始フォルダ(フルパス)名<br/>(O)</param>
  ''' <param name="rInfFiles">取得情報(用意済みの配列を渡す)<br/>ByRefの為直接呼び出し側の変数の内容がセットされる(I/O)</param>
  ''' <param name="rTimeSecond"></param>
  ''' <param name="bolSubFolder"></param>
  ''' <param name="strExtend"></param>
  ''' <param name="bolSaiki">再起処理の場合True指定</param>
  ''' <returns></returns>
  Function pGetPath2FileListNet(ByVal strPath As String, ByRef rInfFiles() As pinfFile, ByRef rTimeSecond As Double, _
                                Optional ByVal bolSubFolder As Boolean = False, _
                                Optional ByVal strExtend As String = "", _
                                Optional ByVal bolSaiki As Boolean = False, _
                                Optional ByVal bolWaitMode As Boolean = True, _
                                Optional ByVal lblMessage As Object = Nothing, _
                                Optional ByVal datWhere As Date = Nothing,
                                Optional ByRef rMsg As String = "") As eRetCode

    Dim i As Int32 = 0
    Dim ii As Int32 = 0
    Dim iii As Int32 = 0
    Dim Extends As String() = Nothing
    Dim aExtends As String() = Nothing
    Dim f As String() = Nothing


    pGetPath2FileListNet = eRetCode.failed


    ' No extension list gives the single pattern *.*. Otherwise "jpg,png," loses its trailing
    ' comma and becomes *.jpg and *.png.
    If strExtend = "" Then
      ReDim Extends(0)
      Extends(0) = "*.*"
    Else
      ' 最後が","なら除去する
      If Mid(strExtend, LenB(strExtend), 1) = "," Then
        ' LenB serves as the position of the last character, both for testing for the trailing
        ' comma and for cutting it.
        strExtend = Mid(strExtend, 1, LenB(strExtend) - 1)
      End If
      aExtends = Split(strExtend, ",", , CompareMethod.Binary)
      ReDim Extends(UBound(aExtends))
      For i = 0 To UBound(aExtends)
        Extends(i) = "*." & aExtends(i)
      Next i
    End If

    For i = 0 To UBound(Extends)
      ' An empty item, as in "jpg,,png", produces *. and is skipped.
      If Extends(i) <> "*." Then
        Try
          If bolSubFolder Then
            ' The pattern is matched in any letter case (Mono's GetFiles pattern is case-sensitive,
            ' cameras write .JPG). Items that overlap list a file more than once.
            f = Array.FindAll(System.IO.Directory.GetFiles(strPath, "*", System.IO.SearchOption.AllDirectories), Function(s) LCase(s) Like LCase(Extends(i)))
          Else
            ' Like compares the pattern with the whole lower-cased path, which makes the match
            ' case-insensitive. *.jpg admits any path ending in .jpg. *.* admits any path with a
            ' dot anywhere, including a dot found only in a folder name.
            f = Array.FindAll(System.IO.Directory.GetFiles(strPath, "*", System.IO.SearchOption.TopDirectoryOnly), Function(s) LCase(s) Like LCase(Extends(i)))
          End If
          If f.Length <> 0 Then
            ' The array is resized to hold everything found so far, writing from index 0; iii is
            ' the running count. Entries the caller's array had beyond that point are cut off. If
            ' nothing matches, the caller's array is left as it was.
            ReDim Preserve rInfFiles(iii + UBound(f))
            For ii = 0 To UBound(f)
              rInfFiles(iii + ii) = pGetFileInfo(f(ii), False, True)
            Next ii

            iii = iii + UBound(f) + 1
            ' ok as soon as any pattern finds a file. An error in one pattern is shown in a
            ' message box and in rMsg, and the next pattern is still tried.
            pGetPath2FileListNet = eRetCode.ok
          End If
        Catch ex As Exception
          rMsg = "pGetPath2FileListNet.でエラーがありました."
          rMsg = rMsg & vbNewLine & " " & ex.Message
          rMsg = rMsg & vbNewLine & "のエラーがありました."
          MessageBox.Show(rMsg, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
      End If
    Next
  End Function

  ''' <summary>
  ''' 指定フォルダ以下のファイル情報(FullPathName)を取得する型 新しめ
  ''' </summary>
  ''' <param name="strPath">検索開始フォルダ(フルパス)名<br/>(O)</param>
  ''' <param name="rfileFull">取得情報(用意済みの配列を渡す)<br/>ByRefの為直接呼び出し側の変数の内容がセットされる(I/O)</param>
  ''' <param name="rTimeSecond"></param>
  ''' <param name="bolSubFolder"></param>
  ''' <param name="strExtend"></param>
  ''' <param name="bolSaiki">再起処理の場合True指定</param>
  ''' <returns></returns>
  Function pGetPath2FileFullNameListNet(ByVal strPath As String, ByRef rfileFull() As String, ByRef rTimeSecond As Double, Optional ByVal bolSubFolder As Boolean = False, _
                                        Optional ByVal strExtend As String = "", _
                                        Optional ByVal bolSaiki As Boolean = False, _
                                        Optional ByVal bolWaitMode As Boolean = True, _
                                        Optional ByVal lblMessage As Object = Nothing, _
                                        Optional ByVal datWhere As Date = Nothing) As eRetCode

    Dim ii As Int32 = 0
    Dim extends() As String = Nothing
    Dim aExtends As String() = Nothing

    pGetPath2FileFullNameListNet = eRetCode.failed

    If strExtend = "" Then
      ReDim extends(0)
      extends(0) = "*.*"
    Else
      ' 最後が","なら除去する
      If Mid(strExtend, LenB(strExtend), 1) = "," Then
        strExtend = Mid(strExtend, 1, LenB(strExtend) - 1)
      End If
      aExtends = Split(strExtend, ",", , CompareMethod.Binary)
      ReDim extends(UBound(aExtends))
      For ii = 0 To UBound(aExtends)
        extends(ii) = "*." & aExtends(ii)
      Next ii
    End If

    ' The files of every pattern are gathered in turn.
    ReDim rfileFull(-1)
    ' The array was emptied just above, and each pattern's matches are appended with Concat into a
    ' new array. A file that matches two patterns appears twice.
    For ii = 0 To UBound(extends)
      If extends(ii) <> "*." Then
        Try
          If bolSubFolder Then
            ' GetFiles applies the pattern itself here, so letter case follows the platform's
            ' matching, unlike the Like test in pGetPath2FileListNet.
            rfileFull = rfileFull.Concat(System.IO.Directory.GetFiles(strPath, extends(ii), System.IO.SearchOption.AllDirectories)).ToArray()
          Else
            rfileFull = rfileFull.Concat(System.IO.Directory.GetFiles(strPath, extends(ii), System.IO.SearchOption.TopDirectoryOnly)).ToArray()
          End If

          If rfileFull.Length <> 0 Then
            ' ok once the gathered list is non-empty. An error in one pattern keeps the earlier
            ' results and moves on.
            pGetPath2FileFullNameListNet = eRetCode.ok
          End If
        Catch ex As Exception
          MessageBox.Show("pGetPath2FileFullNameListNet.でエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
      End If
    Next
  End Function


  ''' <summary>
  ''' 指定フォルダ以下のファイル情報(FullPathName)を取得する型 超新しめ(2022/10/13) 
  ''' </summary>
  ''' <param name="strPath">検索開始フォルダ(フルパス)名<br/>(O)</param>
  ''' <param name="rfileFull">取得情報(用意済みの配列を渡す)<br/>ByRefの為直接呼び出し側の変数の内容がセットされる(I/O)</param>
  ''' <param name="rTimeSecond"></param>
  ''' <param name="bolSubFolder"></param>
  ''' <param name="strExtend"></param>
  ''' <param name="bolSaiki">再起処理の場合True指定</param>
  ''' <returns></returns>
  Function pGetPath2FileFullNameListNetEnum(ByVal strPath As String, ByRef rfileFull() As String, ByRef rTimeSecond As Double, Optional ByVal bolSubFolder As Boolean = False, _
                                        Optional ByVal strExtend As String = "", _
                                        Optional ByVal bolSaiki As Boolean = False, _
                                        Optional ByVal bolWaitMode As Boolean = True, _
                                        Optional ByVal lblMessage As Object = Nothing, _
                                        Optional ByVal datWhere As Date = Nothing) As eRetCode
    Dim extends() As String = Nothing
    Dim tagExtenc As Int32 = -1
    Dim fs() As String = Nothing
    Dim i As Int32 = 0
    Dim ii As Int32 = 0
    Dim cnt As Double = -1
    Dim direcs As IEnumerable(Of String) = Nothing
    Dim direc As String = ""
    Dim serchExte As String() = Nothing
    Dim serchExtention As String = ""
    Dim bolFind As Boolean = False

    pGetPath2FileFullNameListNetEnum = eRetCode.failed

    ' Extensions are kept without *. and in lower case for exact comparison. tagExtenc is the last
    ' index, or -1, which means every file matches.
    If strExtend = "" Then
      ReDim extends(0)
      extends(0) = "*.*"
      tagExtenc = -1
    Else
      ' 最後が","なら除去する
      If Mid(strExtend, LenB(strExtend), 1) = "," Then
        strExtend = Mid(strExtend, 1, LenB(strExtend) - 1)
      End If
      serchExte = Split(strExtend, ",", , CompareMethod.Binary)
      tagExtenc = serchExte.Length - 1
      ReDim extends(tagExtenc)
      For i = 0 To tagExtenc
        extends(i) = serchExte(i).ToLower
      Next i
    End If

    ' Starts with one empty slot and cnt at -1, and the first match re-dims to index 0, replacing
    ' that slot. With no match the caller gets a one-element array holding Nothing together with
    ' failed.
    ReDim rfileFull(0)
    ' This listing is outside the Try, so a missing or unreadable strPath throws out of the
    ' function.
    fs = System.IO.Directory.GetFiles(strPath, "*", System.IO.SearchOption.TopDirectoryOnly)

    Try
      For i = 0 To fs.Length - 1
        If tagExtenc = -1 Then
          bolFind = True
        Else
          bolFind = False
          ' Extensions are compared without the dot and in lower case, so a.JPG matches "jpg". A
          ' file without an extension matches only when the list holds an empty item, as in
          ' "jpg,,png".
          serchExtention = pGetFileName2ExtendNameNet(fs(i)).ToLower
          For ii = 0 To tagExtenc
            If serchExtention = extends(ii) Then
              bolFind = True
              Exit For
            End If
          Next
        End If
        If bolFind Then
          cnt += 1
          ReDim Preserve rfileFull(cnt)
          rfileFull(cnt) = fs(i)
        End If
      Next
    Catch ex As Exception
    End Try

    If bolSubFolder Then
      ' Each immediate subfolder is walked with all its descendants, so these results never
      ' overlap the top-level files read above. This part has no Try, so an access error while
      ' enumerating throws out of the function.
      direcs = System.IO.Directory.EnumerateDirectories(strPath, "*", System.IO.SearchOption.TopDirectoryOnly)
      For Each direc In direcs
        Dim di As New System.IO.DirectoryInfo(direc)
        Dim fInfos As IEnumerable(Of System.IO.FileInfo) = di.EnumerateFiles("*", System.IO.SearchOption.AllDirectories)
        For Each fi As System.IO.FileInfo In fInfos
          bolFind = False
          ' Mid from position 2 strips the dot of FileInfo.Extension, giving the same form used
          ' for the top-level files.
          serchExtention = Mid(fi.Extension, 2).ToLower
          If tagExtenc = -1 Then
            bolFind = True
          Else
            For ii = 0 To tagExtenc
              If serchExtention = extends(ii) Then
                bolFind = True
                Exit For
              End If
            Next
          End If
          If bolFind Then
            cnt += 1
            ReDim Preserve rfileFull(cnt)
            rfileFull(cnt) = fi.FullName
          End If
        Next
      Next
    End If


    If cnt >= 0 Then pGetPath2FileFullNameListNetEnum = eRetCode.ok
  End Function


  ''' <summary>
  ''' 指定フォルダ以下のファイル情報(FullPathName)を取得する型 超新しめ(2023/06/13)
  ''' </summary>
  ''' <param name="strPath">検索開始フォルダ(フルパス)名<br/>(O)</param>
  ''' <param name="rfileFull">取得情報(用意済みの配列を渡す)<br/>ByRefの為直接呼び出し側の変数の内容がセットされる(I/O)</param>
  ''' <param name="rTimeSecond"></param>
  ''' <param name="bolSubFolder"></param>
  ''' <param name="strExtend"></param>
  ''' <param name="bolSaiki">再起処理の場合True指定</param>
  ''' <returns></returns>
  Function pGetPath2FileFullNameListNetEnumerateFiles(ByVal strPath As String, ByRef rfileFull As List(Of String), ByRef rTimeSecond As Double, Optional ByVal bolSubFolder As Boolean = False, _
                                        Optional ByVal strExtend As String = "", _
                                        Optional ByVal bolSaiki As Boolean = False, _
                                        Optional ByVal bolWaitMode As Boolean = True, _
                                        Optional ByVal lblMessage As Object = Nothing, _
                                        Optional ByVal datWhere As Date = Nothing) As eRetCode
    Dim ii As Int32 = 0
    Dim iiii As Int64 = 0
    Dim Extends As String() = Nothing
    Dim aExtends As String() = Nothing
    Dim direcs As IEnumerable(Of String) = Nothing
    Dim f As String() = Nothing
    Dim bolMsg As Boolean = False
    Dim strT As String = ""
    Dim bolT As Boolean = False

    pGetPath2FileFullNameListNetEnumerateFiles = eRetCode.failed

    ' An empty list means the single pattern *. Otherwise each comma item goes to GetFiles
    ' unchanged, so items must be full patterns such as *.jpg. An item "jpg" matches only a file
    ' named exactly jpg.
    If strExtend = "" Then
      ReDim Extends(0)
      Extends(0) = "*"
    Else
      ' 最後が","なら除去する
      If Mid(strExtend, LenB(strExtend), 1) = "," Then
        strExtend = Mid(strExtend, 1, LenB(strExtend) - 1)
      End If
      aExtends = Split(strExtend, ",", , CompareMethod.Binary)
      ReDim Extends(UBound(aExtends))
      For ii = 0 To UBound(aExtends)
        Extends(ii) = aExtends(ii)
      Next ii
    End If
    '
    If Not IsNothing(lblMessage) Then
      ' lblMessage is used late-bound, so any object with visible and text members works. Its
      ' state is saved here and restored at the end. DoEvents lets the label repaint while the
      ' scan holds the UI thread.
      bolMsg = True
      bolT = lblMessage.visible
      lblMessage.visible = True
      strT = CStr(lblMessage.text)
      Application.DoEvents()
    End If
    ' フォルダのトップのみ
    Try
      For ii = 0 To Extends.Length - 1
        If Not bolSubFolder Then
          ' Both branches read only the top folder; subfolders are handled below, so the two parts
          ' never list the same file. Results are appended to the caller's list, which must
          ' already exist and is not cleared.
          f = System.IO.Directory.GetFiles(strPath, Extends(ii), System.IO.SearchOption.TopDirectoryOnly)
        Else
          f = System.IO.Directory.GetFiles(strPath, Extends(ii), System.IO.SearchOption.TopDirectoryOnly)
        End If
        If f.Length <> 0 Then
          For iiii = 0 To f.Length - 1
            rfileFull.Add(f(iiii))
          Next
        End If
      Next
      ' ok once every pattern has been tried at the top level, even if nothing was found.
      pGetPath2FileFullNameListNetEnumerateFiles = eRetCode.ok
    Catch ex As Exception
      MessageBox.Show("pGetPath2FileFullNameListNetEnumerateFiles.TopFolder.でエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Try

    ' フォルダ以下のサブフォルダ
    If bolSubFolder Then
      Try
        ' Patterns form the outer loop, so the immediate subfolders are enumerated once per
        ' pattern. Results come grouped by pattern first and by subfolder second.
        For ii = 0 To Extends.Length - 1
          direcs = System.IO.Directory.EnumerateDirectories(strPath, "*", System.IO.SearchOption.TopDirectoryOnly)
          For Each direc As String In direcs
            Try
              If bolMsg Then
                lblMessage.text = "[..\" & pGetFilePathName2FileNameNet(direc) & "]処理中..."
                lblMessage.visible = True
                Application.DoEvents()
              End If
              ' Each immediate subfolder is searched with all its descendants. An error in one
              ' subfolder is ignored and the next subfolder is tried.
              f = System.IO.Directory.GetFiles(direc, Extends(ii), System.IO.SearchOption.AllDirectories)
              If f.Length <> 0 Then
                If bolMsg Then
                  lblMessage.text = "[..\" & pGetFilePathName2FileNameNet(direc) & "]-(" & f.Length.ToString("#,##0") & ")"
                  lblMessage.visible = True
                  Application.DoEvents()
                End If
                For iiii = 0 To f.Length - 1
                  rfileFull.Add(f(iiii))
                Next
              End If
            Catch ex As Exception
            End Try

          Next
        Next
        pGetPath2FileFullNameListNetEnumerateFiles = eRetCode.ok
      Catch ex As Exception
        MessageBox.Show("pGetPath2FileFullNameListNetEnumerateFiles.SubFolder.でエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      End Try

    End If

    If bolMsg Then
      ' Puts back the visibility and text saved before the scan, so the label looks as it did
      ' before the call.
      lblMessage.visible = bolT
      lblMessage.text = strT
      Application.DoEvents()
    End If
  End Function


  ''' <summary>
  ''' 指定フォルダ以下のファイル情報を取得する<br/>
  ''' </summary>
  ''' <param name="strPath">検索開始フォルダ(フルパス)名<br/>(O)</param>
  ''' <param name="rInfFiles">取得情報(用意済みの配列を渡す)<br/>ByRefの為直接呼び出し側の変数の内容がセットされる(I/O)</param>
  ''' <param name="bolSubFolder"></param>
  ''' <param name="strExtend"></param>
  ''' <param name="bolSaiki">再起処理の場合True指定</param>
  ''' <returns></returns>
  Function pGetPath2FileList(ByVal strPath As String, ByRef rInfFiles() As pinfFile, ByRef rTimeSecond As Double, Optional ByVal bolSubFolder As Boolean = False, _
                             Optional ByVal strExtend As String = "", _
                             Optional ByVal bolSaiki As Boolean = False, _
                             Optional ByVal bolWaitMode As Boolean = True, _
                             Optional ByVal lblMessage As Object = Nothing, _
                             Optional ByVal datWhere As Date = Nothing) As eRetCode
    ' Works in two levels. A top-level call (bolSaiki False) resets rInfFiles and the stop flag
    ' and times the scan. Each subfolder is handled by a recursive call with bolSaiki True, which
    ' appends its matches to the calling level's local buffer f. Only at the end is f copied into
    ' rInfFiles.
    Dim strT As String = ""
    Dim i As Integer = 0
    Dim ii As Integer = 0
    Dim iiii As Integer = 0
    Dim f() As pinfFile
    Dim pinfoFile As pinfFile
    pinfoFile = Nothing
    Dim LastPos As Integer = -1
    Dim lastPosReTurn As Integer = 0
    Dim strExtends() As String
    Dim bolExtend As Boolean = False
    Dim bolRtn As Boolean = False
    Dim datStart As Date = Nothing
    Dim datStop As Date = Nothing
    Dim dblTimeSecond As Double = 0
    Dim bolYMD As Boolean = False
    Dim datNow As Date = Now
    ' The string converts to the earliest Date. A Date parameter left as Nothing holds that same
    ' value, so it marks that no date filter was given.
    Dim compDate As Date = "00:00:00"
    Dim messageText As Boolean = False

    ' A recursive call stops here once the scan is cancelled. A top-level call goes on to the
    ' reset further down, so a cancel left over from an earlier scan does not stop a new one.
    If bolSaiki AndAlso pStopFileSerch Then
      pGetPath2FileList = eRetCode.failed
      Exit Function
    End If

    If IsNothing(lblMessage) Then
    Else
      messageText = True
      lblMessage.Text = "Serch : " & strPath
      lblMessage.refresh()
    End If

    ' 日付が入ってればチェック
    If Not IsNothing(datWhere) Then
      ' IsNothing is False for any Date because Date is a value type. The filter is therefore
      ' switched on here and switched off again when the date part equals the earliest Date.
      bolYMD = True
      datNow = datWhere.Date
      If Date.Compare(compDate, datNow) = 0 Then
        bolYMD = False
      End If
    End If

    ' f starts with one default slot and LastPos at -1; the first kept file re-dims f to index 0
    ' and replaces that slot.
    ReDim f(0)
    ReDim strExtends(0)

    rTimeSecond = 0

    If strExtend = "" Then
    Else
      ' The list is lower-cased to match the lower-cased Extend field and then split on commas.
      ' Items must be bare extensions such as jpg, with no dot or wildcard.
      strExtend = LCase(strExtend)
      bolExtend = True
      strExtends = Split(strExtend, ",", , CompareMethod.Binary)
    End If
    ' フォルダ内ファイル検索
    LastPos = -1
    If bolSaiki Then
    Else
      ' A top-level call starts rInfFiles from one default entry and clears the stop flag before
      ' any folder is read.
      ReDim rInfFiles(0)
      datStart = Now
      pStopFileSerch = False
      Application.DoEvents()
    End If
    Try
      ' An error while listing or reading this folder's files silently ends this folder's file
      ' loop, keeping what was found so far.
      Dim strReFiles() As String = System.IO.Directory.GetFiles(strPath)

      For iiii = 0 To UBound(strReFiles)
        strT = strReFiles(iiii).ToString
        pinfoFile = pGetFileInfo(strT, bolWaitMode, True)
        If pinfoFile.retCode <> eRetCode.failed Then
          bolRtn = False
          If bolExtend = False Then
            bolRtn = True
          Else
            For ii = 0 To UBound(strExtends)
              If pinfoFile.Extend = strExtends(ii) Then
                bolRtn = True
                Exit For
              End If
            Next
          End If
          If bolRtn And bolYMD Then
            ' Files last written on a later day than datWhere are dropped. The time of day is
            ' ignored, so a file written at any hour of datWhere's own day is kept.
            If DateTime.Compare(pinfoFile.DateWrite.Date, datNow.Date) > 0 Then
              ' 日付が指定日付(datNow)以降ならbolRtnはFalse
              bolRtn = False
            End If
          End If
          If bolRtn Then
            LastPos += 1
            ReDim Preserve f(LastPos)
            f(LastPos) = pinfoFile
            ' The label changes only on every tenth kept file (LastPos 0, 10, 20 ...), which
            ' limits repainting.
            If LastPos Mod 10 = 0 Then
              If messageText Then
                lblMessage.Text = "Files : " & strT
              End If
            End If
          End If
        End If
        ' Checked after each file, so a cancel takes effect within one file.
        If pStopFileSerch Then Exit For
      Next iiii
    Catch ex As Exception
    End Try


    ' フォルダ以下のサブフォルダ

    If bolSubFolder Then

      Try
        For Each dir As String In Directory.GetDirectories(strPath)
          ' サブフォルダの場合
          If (File.GetAttributes(dir) And FileAttributes.Directory) = FileAttributes.Directory Then
            ' The local buffer f is passed as the child's rInfFiles. The child appends its matches
            ' after f's last entry, or from index 0 while f still holds only its default slot, so
            ' LastPos is read again from UBound afterwards. The child's time goes to a throwaway
            ' local.
            mRetVal = pGetPath2FileList(dir, f, dblTimeSecond, bolSubFolder, strExtend, True, bolWaitMode, lblMessage, datWhere)
            If mRetVal = eRetCode.ok Then
              LastPos = UBound(f)
            End If
          Else
            ' サブフォルダ以下の総ファイル数調査
            Dim strReFiles() As String = System.IO.Directory.GetFiles(dir)
            For iiii = 0 To UBound(strReFiles)
              strT = strReFiles(iiii).ToString
              pinfoFile = pGetFileInfo(strT, bolWaitMode, True)
              If pinfoFile.retCode = eRetCode.ok Then
                bolRtn = False
                If bolExtend = False Then
                  bolRtn = True
                Else
                  For ii = 0 To UBound(strExtends)
                    If pinfoFile.Extend = strExtends(ii) Then
                      bolRtn = True
                      Exit For

                    End If
                  Next
                End If

                If bolRtn And bolYMD Then
                  If DateTime.Compare(pinfoFile.DateWrite.Date, datNow) > 0 Then
                    ' 日付が指定日付(datNow)以降ならbolRtnはFalse
                    bolRtn = False
                  End If
                End If

                If bolRtn Then
                  LastPos += 1
                  ReDim Preserve f(LastPos)
                  f(LastPos) = pinfoFile
                End If
              End If
              '
              If pStopFileSerch Then Exit For
            Next
          End If
          If pStopFileSerch Then Exit For
        Next
      Catch ex As Exception
      End Try
    End If
    If LastPos >= 0 Then
      If Not bolSaiki Then
        ' A top-level call writes from index 0, replacing the single default entry made at the
        ' start.
        lastPosReTurn = -1
      Else
        Try
          ' A recursive call appends after the buffer it was given. A first entry with an empty
          ' Name (VB compares Nothing as equal to "") means the buffer still holds only its
          ' default slot, so writing starts at 0.
          If rInfFiles(0).Name = "" Then
            lastPosReTurn = -1
          Else
            lastPosReTurn = UBound(rInfFiles)
          End If
        Catch ex As Exception
        End Try
      End If
      ' The array grows by one element per copied record. Example: two matches in the root plus
      ' one in a subfolder leave f with three entries and LastPos 2. rInfFiles(0 to 2) then holds
      ' the two root files followed by the subfolder's file.
      For i = 0 To LastPos
        lastPosReTurn += 1
        ReDim Preserve rInfFiles(lastPosReTurn)
        rInfFiles(lastPosReTurn) = f(i)
      Next i
    End If

    If Not bolSaiki Then
      datStop = Now
      ' Whole seconds from start to finish, set only by the top-level call; the week arguments
      ' have no effect on a seconds interval.
      rTimeSecond = DateDiff(DateInterval.Second, datStart, datStop, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
    End If

    If bolSaiki Then
      If LastPos >= 0 Then
        ' A recursive call reports ok when it collected any file in its folder or below, which
        ' tells the parent to read the buffer size again.
        pGetPath2FileList = eRetCode.ok
      Else
        pGetPath2FileList = eRetCode.failed
      End If
    Else
      If pStopFileSerch Then
        ' A cancelled top-level scan returns failed, even though rInfFiles already holds what was
        ' found before the cancel.
        pGetPath2FileList = eRetCode.failed
      Else
        If LastPos >= 0 Then
          pGetPath2FileList = eRetCode.ok
        Else
          pGetPath2FileList = eRetCode.failed
        End If
      End If
    End If
  End Function


  Function pGetPath2MatchFileList(ByVal strPath As String, ByRef rInfFiles() As pinfFile, ByRef rTimeSecond As Double, Optional ByVal bolSubFolder As Boolean = False, _
                                  Optional ByVal strMatchFile As String = "", _
                                  Optional ByVal bolSaiki As Boolean = False, _
                                  Optional ByVal bolWaitMode As Boolean = True, _
                                  Optional ByVal lblMessage As Object = Nothing, _
                                  Optional ByVal datWhere As Date = Nothing) As eRetCode
    ' Same two-level scan and buffer merging as pGetPath2FileList. Files are chosen by the
    ' GetFiles search pattern strMatchFile, such as *.log, instead of an extension list, and the
    ' label shows only the folder being searched.
    Dim ii As Integer = 0
    Dim iiii As Integer = 0
    Dim f() As pinfFile
    Dim pinfoFile As pinfFile
    pinfoFile = Nothing
    Dim LastPos As Integer = -1
    Dim lastPosReTurn As Integer = 0
    Dim bolRtn As Boolean = False
    Dim datStart As Date = Nothing
    Dim datStop As Date = Nothing
    Dim dblTimeSecond As Double = 0
    Dim bolYMD As Boolean = False
    Dim datNow As Date = Now
    Dim compDate As Date = "00:00:00"

    If bolSaiki AndAlso pStopFileSerch Then
      pGetPath2MatchFileList = eRetCode.failed
      Exit Function
    End If
    If Not IsNothing(lblMessage) Then
      lblMessage.Text = "Serch : " & strPath
      lblMessage.refresh()
      Application.DoEvents()
    End If
    ' 日付が入ってればチェック
    If Not IsNothing(datWhere) Then
      bolYMD = True
      datNow = datWhere.Date
      If Date.Compare(compDate, datNow) = 0 Then
        bolYMD = False
      End If
    End If

    ReDim f(0)

    rTimeSecond = 0

    LastPos = -1
    If Not bolSaiki Then
      ReDim rInfFiles(0)
      datStart = Now
      pStopFileSerch = False
      Application.DoEvents()
    End If
    Try
      ' GetFiles applies the pattern, so its wildcard and letter-case rules are those of the file
      ' system.
      Dim strReFiles() As String = System.IO.Directory.GetFiles(strPath, strMatchFile)

      For iiii = 0 To UBound(strReFiles)
        pinfoFile = pGetFileInfo(strReFiles(iiii).ToString, bolWaitMode, True)
        If pinfoFile.retCode = eRetCode.ok Then
          bolRtn = True
        End If
        If bolRtn And bolYMD Then
          If DateTime.Compare(pinfoFile.DateWrite.Date, datNow.Date) > 0 Then
            ' 日付が指定日付(datNow)以降ならbolRtnはFalse
            bolRtn = False
          End If
        End If
        If bolRtn Then
          LastPos += 1
          ReDim Preserve f(LastPos)
          f(LastPos) = pinfoFile
        End If
        If pStopFileSerch Then Exit For
      Next iiii
    Catch ex As Exception
    End Try


    ' フォルダ以下のサブフォルダ

    If bolSubFolder Then
      Try
        For Each dir As String In Directory.GetDirectories(strPath)
          ' サブフォルダの場合
          If (File.GetAttributes(dir) And FileAttributes.Directory) = FileAttributes.Directory Then
            ' The local buffer f goes to the child and is extended by it, with the same append
            ' rule as in pGetPath2FileList.
            mRetVal = pGetPath2MatchFileList(dir, f, dblTimeSecond, bolSubFolder, strMatchFile, True, bolWaitMode, lblMessage, datWhere)
            If mRetVal = eRetCode.ok Then LastPos = UBound(f)
          Else
            Dim strDirFiles() As String
            ' サブフォルダ以下の総ファイル数調査
            strDirFiles = System.IO.Directory.GetFiles(dir, strMatchFile)
            For iiii = 0 To UBound(strDirFiles)
              pinfoFile = pGetFileInfo(strDirFiles(iiii).ToString, bolWaitMode, True)
              If pinfoFile.retCode = eRetCode.ok Then
                bolRtn = True
                If bolRtn And bolYMD Then
                  If DateTime.Compare(pinfoFile.DateWrite.Date, datNow) > 0 Then
                    ' 日付が指定日付(datNow)以降ならbolRtnはFalse
                    bolRtn = False
                  End If
                End If
                If bolRtn Then
                  LastPos += 1
                  ReDim Preserve f(LastPos)
                  f(LastPos) = pinfoFile
                End If
              End If
              If pStopFileSerch Then Exit For
            Next
          End If
          If pStopFileSerch Then Exit For
        Next
      Catch ex As Exception
      End Try
    End If
    If LastPos >= 0 Then
      If Not bolSaiki Then
        lastPosReTurn = -1
      Else
        Try
          If rInfFiles(0).Name = "" Then
            lastPosReTurn = -1
          Else
            lastPosReTurn = UBound(rInfFiles)
          End If
        Catch ex As Exception
        End Try
      End If
      For ii = 0 To LastPos
        lastPosReTurn += 1
        ReDim Preserve rInfFiles(lastPosReTurn)
        rInfFiles(lastPosReTurn) = f(ii)
      Next ii
    End If

    If Not bolSaiki Then
      datStop = Now
      rTimeSecond = DateDiff(DateInterval.Second, datStart, datStop, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
    End If

    If bolSaiki Then
      If LastPos >= 0 Then
        pGetPath2MatchFileList = eRetCode.ok
      Else
        pGetPath2MatchFileList = eRetCode.failed
      End If
    Else
      If pStopFileSerch Then
        ' As in pGetPath2FileList, a cancelled top-level scan returns failed while keeping the
        ' records already copied.
        pGetPath2MatchFileList = eRetCode.failed
      Else
        If LastPos >= 0 Then
          pGetPath2MatchFileList = eRetCode.ok
        Else
          pGetPath2MatchFileList = eRetCode.failed
        End If
      End If
    End If

  End Function


  ''' <summary>
  ''' フォルダトップのパス名を通知する
  ''' </summary>
  ''' <param name="strPathRoot"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' <history>
  '''  2018/04   字下げ追加
  ''' </history>
  Function pGetPath2PathList(ByVal strPathRoot As String, ByRef rPath() As String, ByVal bolMoto As Boolean, Optional bolGetSubPath As Boolean = False) As eRetCode
    ' Lists folder paths under strPathRoot depth first; with bolGetSubPath each folder is followed
    ' by all its descendants. Example: a root holding A (which holds A1) and B gives A, A\A1, B as
    ' full paths.
    pGetPath2PathList = eRetCode.ok
    Dim iPos As Integer = -1
    Dim i As Integer = 0
    ' bolMoto False starts a fresh list whose single empty slot is replaced by the first folder
    ' found. bolMoto True appends after rPath's last entry, which is how the recursive call adds
    ' to the same array.
    If Not bolMoto Then
      ReDim rPath(0)
      rPath(0) = ""
      iPos = -1
    Else
      iPos = UBound(rPath)
    End If

    Try
      Dim strDir As String() = System.IO.Directory.GetDirectories(strPathRoot)
      Dim dir As String
      For i = 0 To UBound(strDir)
        dir = strDir(i)
        iPos += 1
        ReDim Preserve rPath(iPos)
        rPath(iPos) = dir
        If bolGetSubPath Then
          ' The recursive call's result is ignored. iPos is read again so that the next sibling
          ' goes after the descendants just added.
          pGetPath2PathList(dir, rPath, True, True)
          iPos = UBound(rPath)
        End If
      Next
    Catch ex As Exception

    End Try
    ' failed only for a top-level call that found no folder, in which case rPath holds one empty
    ' string. An error while listing any folder ends that folder's loop and keeps what was
    ' gathered.
    If Not bolMoto And iPos = -1 Then
      pGetPath2PathList = eRetCode.failed
    End If
  End Function

  ''' <summary>
  ''' ステータス設定ファイル名称を取得する
  ''' </summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Function pGetIniFileNameFull() As String
    Dim strFolder As String = pPath2NasubyAppSettingDataRoute
    ' The ini file is named after the executable without its extension plus .ini. It goes in the
    ' folder read on the line above, which is created first.
    Dim strIniName As String = pGetApp2RouteExecuteName() & ".ini"
    pCreatePath(strFolder)
    pGetIniFileNameFull = pAdd_PathFile(strFolder, strIniName)
  End Function

  ''' <summary>
  ''' Win環境のini(プロファイル)ファイルからデータを取得する<BR>
  ''' 定義されていないニームはVB6の場合文字長255毎に繰り返しnTimesにデータが帰ってくる<BR>
  ''' Name "*.ini" (使われている名称です)
  ''' </summary>
  ''' <param name="strSectionName">セクション=Key(Key)=の、Keyに合致する文字列・文字列が[name]内に複数ある場合下位のみヒット</param>
  ''' <param name="strKeyName">Key(Key)=***の***部分にデータがセットされます</param>
  ''' <returns>取得データ<br>コード(6)　ファイル(1)　ホスト名(1)　ポート番号(1)　ドライブ(3)　フォルダ(3)</returns>

  Function pAPIGetIni(ByVal strSectionName As String, ByVal strKeyName As String) As String

    Dim strData As String
    Dim lSize As Long
    Dim strWk As String
    Dim lRtn As Integer
    Dim strDefault As String

    ' A 255-character buffer receives the value, so a longer value comes back cut to fit.
    strData = Space(255)
    strDefault = ""

    ' The ini path is worked out once and kept in miniFileName; every later read or write keeps
    ' using it.
    If miniFileName = "" Then
      miniFileName = pGetIniFileNameFull()
    End If

    ' strDefault, an empty string, is passed as the value to give back for a missing entry.
    lRtn = GetPrivateProfileString(strSectionName, strKeyName, strDefault, strData, Len(strData), miniFileName)

    If Not strData = "" Then
      ' The value ends at the first Chr(0), and the rest of the buffer is dropped.
      strData = Left(strData, InStr(strData, Chr(0)) - 1)
    End If

    pAPIGetIni = strData

  End Function

  ''' <summary>
  ''' Stays empty until the first ini read or write fills it. Reading and writing share it, so both
  ''' use the same file.
  ''' </summary>
  Private miniFileName As String = ""

  ''' <summary>
  ''' Win環境のini(プロファイル)ファイルへのデータ保存<BR>
  ''' Name "*.ini" (使われているデータ名称です) (*.ini | *.ini" 引用符を含む場合？)<BR>
  ''' Init : 戻り"ok"
  ''' </summary>
  ''' <param name="strSectionName">セクション=Key(Key)=の、Keyに合致する文字列・文字列が[name]内に複数ある場合下位のみヒット</param>
  ''' <param name="strKeyName">Key(Key)=***の***部分にデータがセットされます</param>
  ''' <param name="strData">セットするデータ</param>
  ''' <returns>処理成否(eRetCode.failed / eRetCode.ok)</returns>

  Function pAPISaveIni(ByVal strSectionName As String, ByVal strKeyName As String, ByVal strData As String) As eRetCode

    If miniFileName = "" Then
      miniFileName = pGetIniFileNameFull()
    End If
    ' The write's own result is not looked at, and ok is returned whatever it did.
    WritePrivateProfileString(strSectionName, strKeyName, strData, miniFileName)

    pAPISaveIni = eRetCode.ok

  End Function


  ''' <summary>
  ''' ファイルコピー<BR>
  ''' コピー先のファイルが存在しない時のみコピー<BR>
  ''' Init : 戻り"failed"(コピー先が存在している時)
  ''' </summary>
  ''' <param name="strfileFrom">コピー元 フルパスファイル名</param>
  ''' <param name="strFileTo">コピー先 フルパスファイル名</param>
  ''' <returns></returns>

  Function pFileCopy(ByVal strfileFrom As String, ByVal strFileTo As String) As eRetCode

    pFileCopy = eRetCode.failed
    Try
      ' コピー先ファイルチェック
      pRetVal = pChk_File(strFileTo)
      ' An existing target gives failed without copying. File.Copy is also called without
      ' overwrite, so a target that appears in between makes it throw, which also gives failed.
      If pRetVal = eRetCode.ok Then
        ' コピー先があったらエラー
        pFileCopy = eRetCode.failed
        Exit Function
      End If
      File.Copy(strfileFrom, strFileTo)
      pFileCopy = eRetCode.ok
    Catch ex As Exception
      pFileCopy = eRetCode.failed
    End Try

  End Function


  ''' <summary>
  ''' ファイルコピー<BR>
  ''' コピー先のファイルが存在する時は削除してコピー<BR>
  ''' </summary>
  ''' <param name="strfileFrom">コピー元 フルパスファイル名</param>
  ''' <param name="strFileTo">コピー先(削除してから) フルパスファイル名</param>
  ''' <returns></returns>

  Function pFileDeleteCopy(ByVal strfileFrom As String, ByVal strFileTo As String) As eRetCode

    ' コピー先ファイルチェック
    pRetVal = pChk_File(strFileTo)
    If pRetVal = eRetCode.ok Then
      ' A failed delete is not reported here. The copy then throws because the target still
      ' exists, so the result is failed.
      pRetVal = pFileDelete(strFileTo)
    End If

    Try
      File.Copy(strfileFrom, strFileTo)
      pFileDeleteCopy = eRetCode.ok
    Catch ex As Exception
      pFileDeleteCopy = eRetCode.failed
    End Try

  End Function

  ''' <summary>
  ''' ファイル削除
  ''' </summary>
  ''' <param name="strFile">削除対象ファイル</param>
  ''' <param name="rErrMsg">エラー要因</param>
  ''' <returns>処理結果(ok/failed)</returns>
  ''' <remarks></remarks>
  Function pFileChkDelete(ByVal strFile As String, Optional ByRef rErrMsg As String = "") As eRetCode
    pFileChkDelete = eRetCode.failed
    ' A missing file returns failed at once and leaves rErrMsg unchanged; only a failed delete
    ' fills rErrMsg.
    pFileChkDelete = pChk_File(strFile)
    If pFileChkDelete = eRetCode.failed Then Exit Function

    pFileChkDelete = pFileDelete(strFile, rErrMsg)
  End Function
  ''' <summary>
  ''' ファイル削除
  ''' </summary>
  ''' <param name="strfile">削除対象ファイル</param>
  ''' <param name="rErrMsg">エラー要因</param>
  ''' <returns></returns>
  ''' <remarks></remarks>

  Function pFileDelete(ByVal strfile As String, Optional ByRef rErrMsg As String = "") As eRetCode


    Try
      ' File.Delete does not throw for a file that does not exist, so a missing file also gives
      ' ok.
      File.Delete(strfile)
      pFileDelete = eRetCode.ok
    Catch ex As Exception
      rErrMsg = ex.Message
      pFileDelete = eRetCode.failed
    End Try

  End Function

  ''' <summary>
  ''' ファイル削除(ゴミ箱へ)
  ''' </summary>
  ''' <param name="strfile">削除対象ファイル</param>
  ''' <returns></returns>
  ''' <remarks></remarks>

  Function pFileDeleteDustBox(ByVal strfile As String) As eRetCode

    Try
      ' AllDialogs shows the shell's confirmation and progress. A cancel by the user throws and is
      ' returned as failed. FileIO.FileSystem: on Mono My.Computer.FileSystem.DeleteFile with
      ' these options deletes a directory of that name instead.
      FileIO.FileSystem.DeleteFile(strfile, UIOption.AllDialogs, RecycleOption.SendToRecycleBin)
      pFileDeleteDustBox = eRetCode.ok
    Catch ex As Exception
      pFileDeleteDustBox = eRetCode.failed
    End Try

  End Function

  ''' <summary>
  ''' フォルダーの下のすべてのファイル削除
  ''' </summary>
  ''' <param name="strPath"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pFolderFileDelete(ByVal strPath As String) As eRetCode
    Dim mRtn As eRetCode = eRetCode.ok
    Dim f As String
    ' Deletes only the files directly inside strPath; subfolders and their files stay. Every file
    ' is tried even after a failure. The listing is outside the Try, so a missing folder throws to
    ' the caller.
    For Each f In IO.Directory.GetFiles(strPath)
      ' ファイル名全部を削除...
      Try
        File.Delete(f) 'このファイルを削除
      Catch ex As Exception
        mRtn = eRetCode.failed
      End Try
    Next
    pFolderFileDelete = mRtn
  End Function


  ''' <summary>
  ''' ファイルの移動
  ''' </summary>
  ''' <param name="strfileFrom">移動元のファイル</param>
  ''' <param name="strFileTo">移動先のファイル</param>
  ''' <returns>処理結果(ok:成功/failed:失敗)</returns>
  ''' <remarks></remarks>
  Function pFileMove(ByVal strfileFrom As String, ByVal strFileTo As String) As eRetCode

    Try
      ' move先のファイルがない場合
      pRetVal = pChk_File(strFileTo)
      ' An existing target gives failed without touching the source.
      If pRetVal = eRetCode.ok Then
        ' moveしようとしたfileがあった場合()
        pFileMove = eRetCode.failed
        Exit Function
      End If
      File.Move(strfileFrom, strFileTo)
      pFileMove = eRetCode.ok
    Catch ex As Exception
      pFileMove = eRetCode.failed
    End Try

  End Function


  Function pFileRename(ByVal strfileFrom As String, ByVal strFileTo As String, Optional bolMsg As Boolean = False) As eRetCode

    pFileRename = eRetCode.failed
    Try
      ' Rename also moves the file when the two paths name different folders on the same drive.
      ' Errors are shown in a message box only when bolMsg is True, and return failed either way.
      Microsoft.VisualBasic.FileSystem.Rename(strfileFrom, strFileTo)
      pFileRename = eRetCode.ok
    Catch ex As System.IO.IOException
      If bolMsg Then
        MsgBox("pFileRename.でエラーがありました." & vbNewLine & "System.IO.IOException." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.")
      End If
    Catch ex As Exception
      If bolMsg Then
        MsgBox("pFileRename.でエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.")
      End If
    End Try

  End Function

  ''' <summary>
  ''' フォルダの削除 Directory削除
  ''' </summary>
  ''' <param name="strFolder">削除したいフォルダを指定する</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pFolderDelete(ByVal strFolder As String) As eRetCode

    Try
      ' True removes all contents recursively. On any failure failed is returned, and whatever was
      ' removed before the failure stays removed.
      System.IO.Directory.Delete(strFolder, True)
      pFolderDelete = eRetCode.ok
    Catch ex As Exception
      pFolderDelete = eRetCode.failed
    End Try

  End Function

  ''' <summary>ファイル情報の日時をファイルに設定する</summary>
  ''' <param name="strFileFull"></param>
  ''' <param name="pinfF"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pSetFile2FileDateTimeInfo(ByVal strFileFull As String, ByVal pinfF As pinfFile) As eRetCode
    Dim datA As Date = Nothing

    Try
      ' 作成日時
      If Date.Compare(pinfF.DateCreate, datA) <> 0 Then
        IO.File.SetCreationTime(strFileFull, pinfF.DateCreate)
      End If
      ' 更新日付
      If Date.Compare(pinfF.DateWrite, datA) <> 0 Then
        IO.File.SetLastWriteTime(strFileFull, pinfF.DateWrite)
      End If
      ' アクセス日付
      If Date.Compare(pinfF.DateAccess, datA) <> 0 Then
        IO.File.SetLastAccessTime(strFileFull, pinfF.DateAccess)
      End If
      pSetFile2FileDateTimeInfo = eRetCode.ok
    Catch ex As Exception
      pSetFile2FileDateTimeInfo = eRetCode.failed
    End Try
  End Function

  ''' <summary>
  ''' 固定ドライブの一覧を取得する(WinOSでのみ使用可能)
  ''' </summary>
  ''' <returns>ドライブ名</returns>
  ''' <remarks></remarks>
  Function pGetHDDDriveList() As String()
    Dim ds As System.IO.DriveInfo() = IO.DriveInfo.GetDrives()
    Dim strDrives As String() = Nothing
    Dim LastPos As Integer = -1

    ' The list starts as {"C"}. The first fixed drive found replaces it as LastPos goes from -1 to
    ' 0, so the bare "C" remains only when no fixed drive is found. Found drives are listed by
    ' name, such as "C:\".
    ReDim strDrives(0)
    strDrives(0) = "C"
    '
    Try
      For Each d As System.IO.DriveInfo In ds
        ' A drive must also appear in GetLogicalDrives under its first letter to be considered.
        pRetVal = pDriveExists(Mid(d.Name, 1, 1))
        If pRetVal = eRetCode.failed Then
        Else
          ' Every drive type other than Fixed falls into an empty case and is left out.
          Select Case d.DriveType
            Case IO.DriveType.Unknown
            Case IO.DriveType.NoRootDirectory
            Case IO.DriveType.Removable
            Case IO.DriveType.Network
            Case IO.DriveType.CDRom
            Case IO.DriveType.Ram
            Case IO.DriveType.Fixed
              ' Reading TotalSize throws for a drive that is not ready, which skips that drive.
              Try
                ' ローカルディスク(ハードディスク)
                ' 総容量
                Dim dblSizeTotal As Long = d.TotalSize
                LastPos += 1
                ReDim Preserve strDrives(LastPos)
                strDrives(LastPos) = d.Name
              Catch ex As Exception
              End Try
          End Select
        End If
      Next
    Catch ex As Exception
    End Try
    pGetHDDDriveList = strDrives
  End Function

  ''' <summary>
  ''' ドライブが存在しているかの確認
  ''' </summary>
  ''' <param name="strDrive"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  ''' <history>
  ''' </history>
  Function pDriveExists(ByVal strDrive As String) As eRetCode
    'ドライブ一覧を取得する
    Dim drives As String() = System.IO.Directory.GetLogicalDrives()
    Dim ii As Integer = 0
    Dim mRetVal As eRetCode = eRetCode.failed
    'ドライブを列挙する
    strDrive = UCase(strDrive)
    For ii = 0 To UBound(drives)
      ' Compares the whole upper-cased strDrive with each drive's first character. "d" matches
      ' "D:\", but "D:" never matches because it is two characters long.
      If strDrive = UCase(Mid(drives(ii), 1, 1)) Then
        mRetVal = eRetCode.ok
        Exit For
      End If
    Next
    pDriveExists = mRetVal
  End Function


  ''' <summary>ファイルデータタイムに設定する</summary>
  ''' <param name="strFileFull"></param>
  ''' <param name="datDate"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pSetFileDateTime(ByVal strFileFull As String, ByVal datDate As Date) As eRetCode

    ' Sets creation, last write and last access all to datDate. If one call fails, the times
    ' already set stay applied and failed is returned.
    Try
      ' 作成日時
      IO.File.SetCreationTime(strFileFull, datDate)
      ' 更新日付
      IO.File.SetLastWriteTime(strFileFull, datDate)
      ' アクセス日付
      IO.File.SetLastAccessTime(strFileFull, datDate)
      pSetFileDateTime = eRetCode.ok
    Catch ex As Exception
      pSetFileDateTime = eRetCode.failed
    End Try

  End Function

  ''' <summary>テキストファイルを保存する</summary>
  ''' <param name="strFileFull"></param>
  ''' <param name="strText"></param>
  ''' <param name="bolAppend"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pSaveFileText(ByVal strFileFull As String, ByVal strText As String, _
                         ByVal bolAppend As Boolean) As eRetCode
    Dim strM As String = ""
    ' フォルダ作成
    pCreatePath(pGetFilePathName2PathName(strFileFull))
    ' The parent folder is created first. Without append, an existing file is deleted; if it is
    ' still there afterwards, failed is returned without writing.
    If Not bolAppend Then
      If IO.File.Exists(strFileFull) Then
        IO.File.Delete(strFileFull)
        If IO.File.Exists(strFileFull) Then
          Return eRetCode.failed
        End If
      End If
    End If
    ' Text is written in Shift-JIS. The writer is opened outside the Try, so an error opening the
    ' file throws to the caller instead of showing the message.
    Dim sW As StreamWriter = New StreamWriter(strFileFull, bolAppend, Encoding.GetEncoding("Shift-JIS"))
    Try
      ' WriteLine adds a line break after strText, so each appended call ends in its own line.
      sW.WriteLine(strText)
      sW.Close()
    Catch ex As System.MissingMethodException
      strM = ex.Message
    Catch ex As Exception
      strM = ex.Message
    End Try
    If Not strM = "" Then
      strM = "保存に失敗しました." & vbNewLine & strM
      MsgBox(strM, MsgBoxStyle.Critical, "確認")
      Return eRetCode.failed
    End If
    Return eRetCode.ok
  End Function


  ''' <summary>exeのパスを返す pGetExePath 集約していく予定</summary>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Function pGetExePath() As String
    Dim strPath As String = ""

    Try
      ' Returns the folder of the running assembly's file, found with this module's own path
      ' splitter; it is empty when Location throws.
      strPath = pGetFilePathName2PathName(Assembly.GetExecutingAssembly.Location)
    Catch ex As Exception
    End Try
    Return strPath
  End Function

End Module
