''' <summary>
''' Opens and closes Jet 4.0 OLE DB connections to Access files, creates an empty MDB through ADOX,
''' and rewrites quote characters in strings bound for the database. The public flag
''' pbolOLEDBConnect is shared state: pOLEDBConnectDB sets it only after Open succeeds, and
''' pOLEDBDisConnectDB clears it. A caller passes the same ByRef connection variable to both
''' functions, connecting first and disconnecting after. Failures never propagate as exceptions;
''' they are shown in a MsgBox and returned as eRetCode.failed.
''' </summary>
Module basAccessDB
    Public pbolOLEDBConnect As Boolean = False
    Private pRetCode As eRetCode = eRetCode.failed

    ''' <summary>
    ''' OLEDBデータベース接続処理.
    ''' </summary>
    ''' <param name="strFile">対象データベースファイル</param>
    ''' <param name="rOLEDB">取得OLEDB</param>
    ''' <param name="bolMsgPut">メッセージ出力 TRUE->出力/FALSE->出力せず</param>
    ''' <returns>戻り値 eRetCode.ok 成功/eRetCode.failed 失敗</returns>
    ''' <remarks></remarks>
    Public Function pOLEDBConnectDB(ByVal strFile As String,
                                 ByRef rOLEDB As System.Data.OleDb.OleDbConnection,
                        Optional ByVal strUser As String = "",
                        Optional ByVal strPass As String = "",
                        Optional ByVal bolMsgPut As Boolean = True) As eRetCode

        '-----------------------------------------------------------
        '内部変数
        '-----------------------------------------------------------
        Dim strMsg As String = ""
        Dim strSourceAccess As String = ""

        '-----------------------------------------------------------
        '初期処理
        '-----------------------------------------------------------
        pbolOLEDBConnect = False
        ' The file is checked before any connection is built, so a missing path fails without an
        ' OLE DB exception. With bolMsgPut False, the caller sees only the failed return code.
        If pChk_File(strFile) = eRetCode.failed Then
            strMsg = "pDAOConnectDBで処理エラーがありました."
            strMsg = strMsg & vbCrLf & "指定ファイルがありません."
            If bolMsgPut Then
                MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            End If

            pOLEDBConnectDB = eRetCode.failed
            Exit Function
        End If

        Try
            ' The connection string holds only the provider and path. For "data.mdb" it becomes
            ' "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=data.mdb".
            strSourceAccess = "Provider=Microsoft.Jet.OLEDB.4.0;"
            strSourceAccess = strSourceAccess & " Data Source=" & strFile

            ' The new connection is assigned to the ByRef argument, so the caller's variable
            ' receives it even if Open then throws.
            rOLEDB = New System.Data.OleDb.OleDbConnection
            rOLEDB.ConnectionString = strSourceAccess
            rOLEDB.Open()
            ' The flag turns True only after Open returns without an exception.
            pbolOLEDBConnect = True
            pOLEDBConnectDB = eRetCode.ok
        Catch ex As Exception
            '---OLEDB Connecting Error---
            strMsg = "pDAOConnectDBで処理エラーがありました."
            strMsg = strMsg & vbCrLf & " " & ex.Message
            strMsg = strMsg & vbCrLf & "のエラーがありました."
            If bolMsgPut Then
                MsgBox(strMsg, MsgBoxStyle.Critical, "確認")
            End If
            pOLEDBConnectDB = eRetCode.failed
            pbolOLEDBConnect = False
        End Try

    End Function

    ''' <summary>
    ''' OLEDBデータベース切断処理.
    ''' </summary>
    ''' <param name="objOLEDB">OLEDBオブジェクト</param>
    ''' <returns>戻り値 eRetCode.ok 成功/eRetCode.failed 失敗</returns>
    ''' <remarks></remarks>
    Public Function pOLEDBDisConnectDB(ByRef objOLEDB As System.Data.OleDb.OleDbConnection) As eRetCode
        '-----------------------------------------------------------
        '初期処理
        '-----------------------------------------------------------

        Try

            '-----------------------------------------------------------
            'OLEDBオブジェクトの解放
            '-----------------------------------------------------------
            objOLEDB.Close()
            ' Setting the ByRef argument to Nothing also clears the caller's variable.
            objOLEDB = Nothing

            pbolOLEDBConnect = False
            pOLEDBDisConnectDB = eRetCode.ok

        Catch ex As Exception

            '---OLEDB Disconnecting Error---
            MsgBox("pOLEDBDisConnectDBで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
            ' If Close threw on a live object, the connection is treated as still open. If the
            ' caller passed Nothing, Close raises a null reference and the flag ends False.
            If Not objOLEDB Is Nothing Then
                pbolOLEDBConnect = True
            Else
                pbolOLEDBConnect = False
            End If
            pOLEDBDisConnectDB = eRetCode.failed
        End Try

    End Function

    ''' <summary>
    ''' ADOXで新規データベースの作成.
    ''' </summary>
    ''' <param name="strFileMDB">対象MDBファイル</param>
    ''' <returns>戻り値 eRetCode.ok 成功/eRetCode.failed 失敗</returns>
    ''' <remarks></remarks>
    Public Function pADOXCreateMDB(ByVal strFileMDB As String) As eRetCode
        Dim objADOX As ADOX.Catalog
        Dim strSectionMDB As String
        '初期処理
        strSectionMDB = ""

        ' The path gets ".mdb" appended unless the pGetFileName2ExtendName result, upper-cased, is
        ' "MDB". So "data" becomes "data.mdb", while "data.Mdb" is left unchanged.
        If UCase(pGetFileName2ExtendName(strFileMDB)) <> "MDB" Then
            strFileMDB = strFileMDB & ".mdb"
        End If

        strSectionMDB = "Provider=Microsoft.Jet.OLEDB.4.0;"
        ' Jet OLEDB:Engine Type=5 makes the new database use the Jet 4.0 file format.
        strSectionMDB = strSectionMDB & "Data Source=" & strFileMDB & ";Jet OLEDB:Engine Type=5;"
        pRetVal = pChk_File(strFileMDB)
        ' An existing file counts as success and is left untouched, so repeated calls are
        ' harmless.
        If pRetVal = eRetCode.ok Then
            Return eRetCode.ok
        End If

        Try
            objADOX = New ADOX.Catalog
            objADOX.Create(strSectionMDB)
            ' Closing the catalog's connection releases its hold on the new file, so a later open
            ' or compaction can use it.
            If objADOX.ActiveConnection IsNot Nothing Then objADOX.ActiveConnection.Close()

            Return eRetCode.ok
        Catch ex As Exception
            MsgBox("pADOXCreateMDBで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
            Return eRetCode.failed
        End Try
    End Function

    ''' <summary>
    ''' シングル・クォーテーションから｜へ置換.
    ''' </summary>
    ''' <param name="inStrA">入力文字列</param>
    ''' <returns>置換後文字列</returns>
    ''' <remarks></remarks>
    Public Function pReplaceSingleQuotation2Fugo(ByVal inStrA As String) As String
        ' Every single quote becomes "|", so "O'Neil" yields "O|Neil".
        If InStr(inStrA, "'") > 0 Then
            pReplaceSingleQuotation2Fugo = Replace(inStrA, "'", "|")
        Else
            pReplaceSingleQuotation2Fugo = inStrA
        End If
    End Function

    ''' <summary>
    ''' ｜からシングル・クォーテーションへ置換.
    ''' </summary>
    ''' <param name="inStrA">入力文字列</param>
    ''' <returns>置換後文字列</returns>
    ''' <remarks></remarks>
    Public Function pReplaceFugo2SingleQuotation(ByVal inStrA As String) As String
        ' This reverses the quote swap, but it also turns any "|" that was in the original text
        ' into a quote.
        If InStr(inStrA, "|") > 0 Then
            pReplaceFugo2SingleQuotation = Replace(inStrA, "|", "'")
        Else
            pReplaceFugo2SingleQuotation = inStrA
        End If
    End Function
    ''' <summary>
    ''' DBフィールドに使用出来ない文字列の全角への置き換え
    ''' </summary>
    ''' <param name="strIn">文字列</param>
    ''' <returns>string 置き換え後の文字列</returns>
    Public Function pReplaceStringInvlidDbFildChar(ByVal strIn As String) As String
        Dim strRet As String
        '初期処理
        strRet = strIn
        Try

            'シングルクォートを全角へ置き換える.   '
            If strIn.IndexOf("'") > -1 Then
                ' StrConv with VbStrConv.Wide gives the full-width form of the quote, so the text
                ' keeps a visible quote that is no longer the ASCII delimiter.
                strRet = Replace(strIn, "'", StrConv("'", VbStrConv.Wide))
            End If
            'ダブルクォートを全角へ置き換える.    "
            If strIn.IndexOf(""""c) > -1 Then
                ' This works on strRet rather than strIn, so a string holding both quote kinds
                ' keeps the first replacement.
                strRet = Replace(strRet, Chr(34), StrConv("""", VbStrConv.Wide))
            End If

        Catch ex As Exception
        End Try
        ' If an exception occurs, the string is returned as far as it was converted, or unchanged.
        pReplaceStringInvlidDbFildChar = strRet
    End Function

End Module
