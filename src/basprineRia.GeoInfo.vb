' Keeps the M_GEOINFO table of an OLE DB database in step with photo coordinates. Each row is
' keyed by the pair 緯度数値/経度数値 and holds 住所名, 都道府県名 and a bookmark in お気に入り, while
' pOLEDBWriteMTITLE fills the eight rows of M_TITLE. Every public method checks pbolOLEDBConnect
' first: if it is False, the method opens the shared pOLEDB through pConnectPhotoInfoMDB and
' closes it again at the end; otherwise it borrows the open connection. Most writers first run a
' SELECT on the coordinate pair to choose between INSERT and UPDATE, then send text values through
' ? placeholders. New addresses pass through DeleteAddressNameKeyWord to drop a road designation,
' and pOLEDBAddTJPGINFO2MGEOINFO seeds missing coordinate pairs from T_JPGINFO before handing on
' to pOLEDBSetMGEOINFO2住所名.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Management
Imports System.Text.RegularExpressions
Imports System.Web

Imports myCommonForms
Imports myAccessDB
Imports ISH.ExifLib
Imports MetadataExtractor
Imports MetadataExtractor.Formats.Exif
Imports Directory = System.IO.Directory


Partial Module basprineRia

    '*************************************************************
    '機能：MGEOINFOのお気に入りのﾌﾞｯｸﾏｰｸの更新
    '
    '引数：
    '戻値：eRetCode,エラー時はfailed
    '備考：
    '***************************************************************
    Public Function pOLEDBUpdateMGEOINFOBookMark( _
                        ByVal dblIdo As Double, _
                        ByVal dblKeido As Double, _
                        ByVal strBookMark As String _
                                                 ) As eRetCode

        ' The result starts as failed and becomes ok only after the final statement runs without
        ' throwing; a failed connection attempt returns failed at once.
        pOLEDBUpdateMGEOINFOBookMark = eRetCode.failed

        Dim pCmd As New OleDb.OleDbCommand
        Dim pRs As OleDb.OleDbDataReader
        pRs = Nothing

        Dim strSQL As String = ""
        Dim bolInsert As Boolean = True
        Dim bolNeedClose As Boolean = False
        ' When no shared connection is open, one is opened here and bolNeedClose makes the method
        ' close it before returning; a connection that was already open is left open for the
        ' caller.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolNeedClose = True
        End If
        pCmd.Connection = pOLEDB
        Try
            'レコード存在チェック
            strSQL = "Select "
            strSQL = strSQL & " 住所名 "
            strSQL = strSQL & " From M_GEOINFO "
            ' Rows are matched by exact equality on both coordinate columns, with the doubles
            ' written into the SQL as text, so callers must pass the same values that were stored.
            strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
            strSQL = strSQL & " And   経度数値 = " & dblKeido.ToString
            pCmd.CommandText = strSQL
            pRs = pCmd.ExecuteReader
            ' One row is enough: bolInsert turns False on the first row read and the loop stops.
            ' An exception in this check is swallowed and leaves bolInsert True.
            If pRs.HasRows Then
                Do Until pRs.Read = False
                    bolInsert = False   'レコードが存在する
                    Exit Do
                Loop
            End If
            pRs.Close()
        Catch ex As Exception

        Finally
            pCmd.Dispose()
        End Try
        pCmd.Connection = pOLEDB
        Try
            ' Only an existing row receives the bookmark; no INSERT is built here, so a coordinate
            ' pair with no M_GEOINFO row gets no bookmark.
            If bolInsert = False Then
                '更新の場合
                strSQL = " UpDate M_GEOINFO "
                strSQL = strSQL & " Set "
                strSQL = strSQL & " お気に入り = ?"
                ' 更新日 is written as an Access date literal between # signs, built from the current
                ' time, rather than as a parameter.
                strSQL = strSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
                strSQL = strSQL & " And   経度数値 = " & dblKeido.ToString
                ' If(strBookMark, "") turns Nothing into an empty string; OleDb binds parameters
                ' by position, so this value fills the single ? placeholder whatever its name.
                pCmd.Parameters.AddWithValue("@お気に入り", If(strBookMark, ""))
            End If
            pCmd.CommandText = strSQL
            pCmd.ExecuteNonQuery()
            pOLEDBUpdateMGEOINFOBookMark = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateMGEOINFOBookMarkで処理エラーがありました." & vbCrLf _
                   & " " & ex.Message & vbCrLf _
                   & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            pCmd.Dispose()
        End Try
        If bolNeedClose = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function

    '*************************************************************
    '機能：MGEOINFOの住所名を更新するﾒｿｯﾄﾞ
    '
    '引数：
    '戻値：eRetCode,エラー時はfailed
    '備考：
    '***************************************************************
    Public Function pOLEDBUpdateMGEOINFOAddressName() As eRetCode

        ' Returns ok once every matching row has been read and handled; an exception stops the
        ' pass, and rows already updated stay changed.
        pOLEDBUpdateMGEOINFOAddressName = eRetCode.failed

        Dim pCmdRead As New OleDb.OleDbCommand
        Dim pCmdWrite As New OleDb.OleDbCommand
        Dim pRs As OleDb.OleDbDataReader
        pRs = Nothing

        Dim strSQL As String = ""
        Dim intRet As Integer = 0
        Dim bolNeedClose As Boolean = False
        Dim strName As String = ""
        Dim strAddressName As String = ""
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolNeedClose = True
        End If
        pCmdRead.Connection = pOLEDB
        ' Two commands share pOLEDB: pCmdRead keeps the reader open over the SELECT while
        ' pCmdWrite sends the updates row by row.
        pCmdWrite.Connection = pOLEDB
        Try
            strSQL = "SELECT m.* "
            strSQL = strSQL & " FROM M_GEOINFO As m "
            ' The LIKE filter narrows the scan to names that contain 県道, 国道 or 市道;
            ' DeleteAddressNameKeyWord still decides whether anything is removed.
            strSQL = strSQL & " WHERE m.住所名 Like '%県道%' "
            strSQL = strSQL & " OR m.住所名 Like '%国道%' "
            strSQL = strSQL & " OR m.住所名 Like '%市道%' "
            pCmdRead.CommandText = strSQL
            pRs = pCmdRead.ExecuteReader
            If pRs.HasRows Then
                Do Until pRs.Read = False
                    strName = pIn2String(pRs.Item("住所名"), False, "")
                    strAddressName = DeleteAddressNameKeyWord(strName)
                    ' Only names that actually changed are written back, so 更新日 is stamped just on
                    ' those rows.
                    If strName <> strAddressName Then
                        strSQL = " UpDate M_GEOINFO "
                        strSQL = strSQL & " Set "
                        strSQL = strSQL & " 住所名 = ?"
                        strSQL = strSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                        ' The WHERE coordinates come from the row the reader is positioned on, so
                        ' each update targets exactly that pair.
                        strSQL = strSQL & " Where 緯度数値 = " & pRs.Item("緯度数値").ToString
                        strSQL = strSQL & " And   経度数値 = " & pRs.Item("経度数値").ToString

                        ' The same pCmdWrite is reused for every row, so its parameters are
                        ' cleared first; otherwise the collection would grow by one value per
                        ' updated row.
                        pCmdWrite.Parameters.Clear()
                        ' The trimmed name is stored, dropping spaces the cut can leave at either
                        ' end, e.g. "国道1号線 港区" becomes " 港区" after the cut and is written as "港区".
                        pCmdWrite.Parameters.AddWithValue("@住所名", strAddressName.Trim)
                        pCmdWrite.CommandText = strSQL
                        ' intRet adds up the rows affected across all updates in this pass.
                        intRet = intRet + pCmdWrite.ExecuteNonQuery()
                    End If
                Loop
            End If
            pRs.Close()
            pOLEDBUpdateMGEOINFOAddressName = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateMGEOINFOAddressNameで処理エラーがありました." & vbCrLf _
                   & " " & ex.Message & vbCrLf _
                   & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            ' The reader is closed here as well, so it is released even when the loop throws.
            If pRs IsNot Nothing Then pRs.Close()
            pCmdRead.Dispose()
            pCmdWrite.Dispose()
        End Try
        If bolNeedClose = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function
    Private Function DeleteAddressNameKeyWord(ByVal strIn As String) As String

        ' Removes the first route designation found, trying 国道, then 県道, then 市道. Returns the
        ' input unchanged when no keyword is followed by 号線. The cut runs from the keyword to the
        ' end of the first 号線 after it, and Replace drops every copy of that text.
        DeleteAddressNameKeyWord = strIn

        Dim intFrom As Integer = 0
        Dim intStrIn As Integer = 0
        Dim intTo As Integer = 0
        Dim strWk As String = ""
        Dim strKeyword As String = ""

        ' The keyword order sets the priority: a 国道 span is removed even when a 県道 or 市道 span
        ' appears earlier in the string.
        For intStrIn = 0 To 2
            strWk = ""
            Select Case intStrIn
                Case 0
                    strKeyword = "国道"
                Case 1
                    strKeyword = "県道"
                Case 2
                    strKeyword = "市道"
            End Select
            intFrom = strIn.IndexOf(strKeyword)
            If intFrom <> -1 Then
                ' The search for 号線 starts at the keyword, so an earlier 号線 is ignored; a keyword
                ' with no 号線 after it falls through to the next keyword.
                intTo = strIn.IndexOf("号線", intFrom)
                If intTo <> -1 Then
                    ' The length intTo + 2 - intFrom also covers the two characters of 号線. For
                    ' "港区県道3号線付近", intFrom is 2 and intTo is 5, so Substring(2, 5) gives "県道3号線"
                    ' and the result is "港区付近".
                    strWk = strIn.Substring(intFrom, intTo + 2 - intFrom)
                    DeleteAddressNameKeyWord = strIn.Replace(strWk, "")
                    Exit Function
                End If
            End If
        Next
    End Function

    '*************************************************************
    '機能：MGEOINFOの住所名を格納するﾒｿｯﾄﾞ
    '
    '引数：
    '戻値：eRetCode,エラー時はfailed
    '備考：
    '***************************************************************
    Public Function pOLEDBWriteMGEOINFO( _
                        ByVal dblIdo As Double, _
                        ByVal dblKeido As Double, _
                        ByVal strAddressName As String, _
                        ByVal strPrif As String, _
                        ByVal strBookMark As String, _
                        Optional ByVal bolUpdateWhereKeyName As Boolean = False _
                                                 ) As eRetCode

        ' The result becomes ok after the chosen INSERT or UPDATE runs without throwing, even when
        ' the WHERE clause matched no row.
        pOLEDBWriteMGEOINFO = eRetCode.failed

        Dim pCmd As New OleDb.OleDbCommand
        Dim pRs As OleDb.OleDbDataReader
        pRs = Nothing

        Dim strSQL As String = ""
        Dim bolInsert As Boolean = True
        Dim bolNeedClose As Boolean = False
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolNeedClose = True
        End If
        pCmd.Connection = pOLEDB
        ' When bolUpdateWhereKeyName is True the existence check is skipped, because that mode
        ' selects rows by お気に入り and never inserts.
        If bolUpdateWhereKeyName = False Then
            Try
                'レコード存在チェック
                strSQL = "Select "
                strSQL = strSQL & " 住所名 "
                strSQL = strSQL & " From M_GEOINFO "
                strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
                strSQL = strSQL & " And   経度数値 = " & dblKeido.ToString
                pCmd.CommandText = strSQL
                pRs = pCmd.ExecuteReader
                If pRs.HasRows Then
                    Do Until pRs.Read = False
                        bolInsert = False   'レコードが存在する
                        Exit Do
                    Loop
                End If
                pRs.Close()
            Catch ex As Exception

            Finally
                pCmd.Dispose()
            End Try
        End If
        pCmd.Connection = pOLEDB
        Try
            ' This mode moves a bookmark: every row whose お気に入り equals strBookMark gets the new
            ' coordinates and a fresh 更新日, while 住所名 and 都道府県名 keep their old values.
            If bolUpdateWhereKeyName = True Then
                '更新の場合
                strSQL = " UpDate M_GEOINFO "
                strSQL = strSQL & " Set "
                strSQL = strSQL & "  緯度数値 = " & dblIdo.ToString
                strSQL = strSQL & " ,経度数値 = " & dblKeido.ToString
                strSQL = strSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                strSQL = strSQL & " Where お気に入り = ?"
                ' A Nothing bookmark becomes an empty string, so it matches rows whose お気に入り holds
                ' empty text, not rows where the column is null.
                pCmd.Parameters.AddWithValue("@お気に入り", If(strBookMark, ""))
            ElseIf bolInsert = True Then
                'Insert文
                strSQL = " InSert Into M_GEOINFO ( "
                strSQL = strSQL & " 緯度数値 "
                strSQL = strSQL & " ,経度数値 "
                strSQL = strSQL & " ,住所名 "
                strSQL = strSQL & " ,都道府県名 "
                strSQL = strSQL & " ,お気に入り "
                strSQL = strSQL & " ) Values ("
                strSQL = strSQL & " " & dblIdo.ToString
                strSQL = strSQL & " ," & dblKeido.ToString
                strSQL = strSQL & " ,?"
                strSQL = strSQL & " ,?"
                strSQL = strSQL & " ,?"
                strSQL = strSQL & " ) "
                ' Nothing is replaced by an empty string before DeleteAddressNameKeyWord runs, so
                ' IndexOf there always has a string to search. The three AddWithValue calls must
                ' stay in the order of the three ? placeholders, because OleDb binds by position.
                pCmd.Parameters.AddWithValue("@住所名", DeleteAddressNameKeyWord(If(strAddressName, "")))
                pCmd.Parameters.AddWithValue("@都道府県名", If(strPrif, ""))
                pCmd.Parameters.AddWithValue("@お気に入り", If(strBookMark, ""))
            Else
                '更新の場合
                strSQL = " UpDate M_GEOINFO "
                strSQL = strSQL & " Set "
                strSQL = strSQL & " 住所名 = ?"
                strSQL = strSQL & " ,都道府県名 = ?"
                strSQL = strSQL & " ,お気に入り = ?"
                strSQL = strSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
                strSQL = strSQL & " And   経度数値 = " & dblKeido.ToString
                ' The update branch stores strAddressName as given, without stripping road
                ' keywords, and also overwrites お気に入り, so an empty bookmark clears an existing
                ' one.
                pCmd.Parameters.AddWithValue("@住所名", If(strAddressName, ""))
                pCmd.Parameters.AddWithValue("@都道府県名", If(strPrif, ""))
                pCmd.Parameters.AddWithValue("@お気に入り", If(strBookMark, ""))
            End If
            pCmd.CommandText = strSQL
            pCmd.ExecuteNonQuery()
            pOLEDBWriteMGEOINFO = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBWriteMGEOINFOで処理エラーがありました." & vbCrLf _
                   & " " & ex.Message & vbCrLf _
                   & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            pCmd.Dispose()
        End Try
        If bolNeedClose = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function

    ''' <summary>
    ''' Upserts 住所名 and 都道府県名 for one coordinate pair without touching お気に入り; unlike
    ''' pOLEDBWriteMGEOINFO, it reports ok only when the write affected at least one row.
    ''' </summary>
    Public Function pOLEDBWriteMGEOINFOIdoKeidoToAddressName( _
                        ByVal dblIdo As Double, _
                        ByVal dblKeido As Double, _
                        ByVal strAddressName As String, _
                        ByVal strPrif As String _
                                                 ) As eRetCode

        pOLEDBWriteMGEOINFOIdoKeidoToAddressName = eRetCode.failed

        Dim pCmd As New OleDb.OleDbCommand
        Dim pRs As OleDb.OleDbDataReader
        pRs = Nothing

        Dim strSQL As String = ""
        Dim bolInsert As Boolean = True
        Dim bolNeedClose As Boolean = False
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolNeedClose = True
        End If
        pCmd.Connection = pOLEDB
        Try
            'レコード存在チェック
            strSQL = "Select "
            strSQL = strSQL & " 住所名 "
            strSQL = strSQL & " From M_GEOINFO "
            strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
            strSQL = strSQL & " And   経度数値 = " & dblKeido.ToString
            pCmd.CommandText = strSQL
            pRs = pCmd.ExecuteReader
            If pRs.HasRows Then
                Do Until pRs.Read = False
                    bolInsert = False   'レコードが存在する
                    Exit Do
                Loop
            End If
            pRs.Close()
        Catch ex As Exception

        Finally
            pCmd.Dispose()
        End Try
        pCmd.Connection = pOLEDB
        Try
            If bolInsert = True Then
                'Insert文
                strSQL = " InSert Into M_GEOINFO ( "
                strSQL = strSQL & " 緯度数値 "
                strSQL = strSQL & " ,経度数値 "
                strSQL = strSQL & " ,住所名 "
                strSQL = strSQL & " ,都道府県名 "
                strSQL = strSQL & " ) Values ("
                strSQL = strSQL & " " & dblIdo.ToString
                strSQL = strSQL & " ," & dblKeido.ToString
                strSQL = strSQL & " ,?"
                strSQL = strSQL & " ,?"
                strSQL = strSQL & " ) "
                ' Only the insert strips road keywords from the address; the update branch below
                ' stores it unchanged.
                pCmd.Parameters.AddWithValue("@住所名", DeleteAddressNameKeyWord(strAddressName))
                pCmd.Parameters.AddWithValue("@都道府県名", If(strPrif, ""))
            Else
                '更新の場合
                strSQL = " UpDate M_GEOINFO "
                strSQL = strSQL & " Set "
                strSQL = strSQL & " 住所名 = ?"
                strSQL = strSQL & " ,都道府県名 = ?"
                strSQL = strSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
                strSQL = strSQL & " And   経度数値 = " & dblKeido.ToString
                pCmd.Parameters.AddWithValue("@住所名", If(strAddressName, ""))
                pCmd.Parameters.AddWithValue("@都道府県名", If(strPrif, ""))
            End If
            pCmd.CommandText = strSQL
            ' ExecuteNonQuery returns the affected row count, so an UPDATE that matched nothing
            ' leaves the result at failed and shows no message.
            If pCmd.ExecuteNonQuery() > 0 Then
                pOLEDBWriteMGEOINFOIdoKeidoToAddressName = eRetCode.ok
            End If
        Catch ex As Exception
            MsgBox("pOLEDBWriteMGEOINFOで処理エラーがありました." & vbCrLf _
                   & " " & ex.Message & vbCrLf _
                   & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            pCmd.Dispose()
        End Try
        If bolNeedClose = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function
    '*************************************************************
    '機能：MGEOINFOの住所名をｸﾘｱするﾒｿｯﾄﾞ
    '
    '引数：
    '戻値：eRetCode,エラー時はfailed
    '備考：
    '***************************************************************
    Public Function pOLEDBDeleteIdoKeidoMGEOINFO( _
                        ByVal dblIdo As Double, _
                        ByVal dblKeido As Double _
                                                 ) As eRetCode

        pOLEDBDeleteIdoKeidoMGEOINFO = eRetCode.failed

        Dim pCmd As New OleDb.OleDbCommand

        Dim strSQL As String = ""
        Dim bolNeedClose As Boolean = False
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolNeedClose = True
        End If
        pCmd.Connection = pOLEDB
        Try
            ' Every row with exactly this coordinate pair is deleted; ok is returned even when
            ' nothing was deleted, since the affected count is not checked.
            strSQL = "Delete From M_GEOINFO"
            strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
            strSQL = strSQL & " And 経度数値 = " & dblKeido.ToString
            pCmd.CommandText = strSQL
            pCmd.ExecuteNonQuery()
            pOLEDBDeleteIdoKeidoMGEOINFO = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBDeleteIdoKeidoで処理エラーがありました." & vbCrLf _
                   & " " & ex.Message & vbCrLf _
                   & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            pCmd.Dispose()
        End Try
        If bolNeedClose = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function
    ''' <summary>
    ''' Adds a coordinate pair with its address, or fills only the empty 住所名 and 都道府県名 of an
    ''' existing row, and hands back through rPrif the prefecture it used.
    ''' </summary>
    Public Function pOLEDBWriteIdoKeido2AddressName( _
                                           ByVal dblIdo As Double, _
                                           ByVal dblKeido As Double, _
                                           ByVal strName As String, _
                                           ByRef rPrif As String) As eRetCode

        'MGEOIFOに緯度･経度をWriteするﾒｿｯﾄﾞ
        pOLEDBWriteIdoKeido2AddressName = eRetCode.failed

        Dim pCmd As New OleDb.OleDbCommand
        Dim pRs As OleDb.OleDbDataReader
        pRs = Nothing
        Dim strSQL As String = ""
        Dim bolInsert As Boolean = True
        Dim bolNeedClose As Boolean = False
        ' strPrif starts as the caller's prefecture and is replaced only when rPrif is empty and a
        ' prefecture name is found inside strName.
        Dim strPrif As String = rPrif
        Dim intI As Integer = 0
        Dim bolStraddressName As Boolean = False
        Dim bolStrPrif As Boolean = False
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolNeedClose = True
        End If
        pCmd.Connection = pOLEDB
        Try
            'レコード存在チェック
            strSQL = "Select "
            strSQL = strSQL & " 住所名 "
            strSQL = strSQL & ",都道府県名 "
            strSQL = strSQL & " From M_GEOINFO "
            strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
            strSQL = strSQL & " And 経度数値 = " & dblKeido.ToString
            pCmd.CommandText = strSQL
            pRs = pCmd.ExecuteReader
            ' For an existing row, the two flags record which of 住所名 and 都道府県名 read back as empty
            ' text; only those columns are written later.
            If pRs.HasRows Then
                Do Until pRs.Read = False
                    bolInsert = False   'レコードが存在する
                    If pIn2String(pRs.Item("住所名"), False, "") = "" Then
                        bolStraddressName = True
                    End If
                    If pIn2String(pRs.Item("都道府県名"), False, "") = "" Then
                        bolStrPrif = True
                    End If
                    Exit Do
                Loop
            End If
        Catch ex As Exception

        Finally
            If pRs IsNot Nothing Then pRs.Close()
            pCmd.Dispose()
        End Try
        ' mintstrPrif = -1 marks the prefecture list in mstrPrif as not loaded yet. It is checked
        ' again after the load attempt, and if it is still -1 no match is tried.
        If rPrif = "" Then
            If mintstrPrif = -1 Then
                pRetVal = pOLEDBGetMPREFECTURE2Name(mstrPrif)
            End If
            If mintstrPrif > -1 Then
                ' The first prefecture in list order whose name occurs anywhere in strName wins;
                ' e.g. with strName "東京都港区" and a list holding "東京都", both strPrif and rPrif
                ' become "東京都". When nothing matches, strPrif keeps its incoming value.
                For intI = 0 To mintstrPrif
                    If strName IsNot Nothing AndAlso strName.IndexOf(mstrPrif(intI)) > -1 Then
                        strPrif = mstrPrif(intI)
                        rPrif = mstrPrif(intI)
                        Exit For
                    End If
                Next
            End If
        End If
        pCmd.Connection = pOLEDB
        Try
            strSQL = ""
            If bolInsert = True Then
                'Insert文
                strSQL = " InSert Into M_GEOINFO ( "
                strSQL = strSQL & " 緯度数値 "
                strSQL = strSQL & " ,経度数値 "
                strSQL = strSQL & " ,住所名 "
                strSQL = strSQL & " ,都道府県名 "
                strSQL = strSQL & " ) Values ("
                strSQL = strSQL & " " & dblIdo.ToString
                strSQL = strSQL & " ," & dblKeido.ToString
                strSQL = strSQL & " ,?"
                strSQL = strSQL & " ,?"
                strSQL = strSQL & " ) "
                pCmd.Parameters.AddWithValue("@住所名", DeleteAddressNameKeyWord(strName))
                ' A new row gets the stripped address; strPrif can still be an empty string here
                ' when no prefecture was found.
                pCmd.Parameters.AddWithValue("@都道府県名", strPrif)
            ElseIf bolStraddressName = True Or bolStrPrif = True Then
                '更新の場合
                strSQL = "Update M_GEOINFO"
                ' Columns that already hold text are never overwritten, because only the flagged
                ' ones enter the SET list, and the address written here is strName unstripped. If
                ' both columns are filled, strSQL stays empty, nothing runs and the result is
                ' still ok.
                strSQL = strSQL & " Set "
                If bolStraddressName = True And bolStrPrif = False Then
                    strSQL = strSQL & " 住所名 = ? "
                    pCmd.Parameters.AddWithValue("@住所名", If(strName, ""))
                ElseIf bolStraddressName = False And bolStrPrif = True Then
                    strSQL = strSQL & " 都道府県名 = ? "
                    ' If the prefecture column is empty and no prefecture was found, this writes
                    ' an empty string back and the column stays empty.
                    pCmd.Parameters.AddWithValue("@都道府県名", strPrif)
                ElseIf bolStraddressName = True And bolStrPrif = True Then
                    strSQL = strSQL & " 住所名 = ? "
                    strSQL = strSQL & ",都道府県名 = ? "
                    pCmd.Parameters.AddWithValue("@住所名", If(strName, ""))
                    pCmd.Parameters.AddWithValue("@都道府県名", strPrif)
                End If
                strSQL = strSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                strSQL = strSQL & " Where 緯度数値 = " & dblIdo.ToString
                strSQL = strSQL & " And 経度数値 = " & dblKeido.ToString
            End If
            If strSQL <> "" Then
                pCmd.CommandText = strSQL
                pCmd.ExecuteNonQuery()
            End If
            pOLEDBWriteIdoKeido2AddressName = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBWriteIdoKeido2AddressNameで処理エラーがありました." & vbCrLf _
                       & " " & ex.Message & vbCrLf _
                       & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
            ' After a failed write rPrif is reset to empty, so the caller sees no prefecture.
            rPrif = ""
        Finally
            pCmd.Dispose()
        End Try

        If bolNeedClose = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function

    ''' <summary>
    ''' Writes the eight titles of infT to the M_TITLE rows with ID 1 to 8. A missing row is
    ''' inserted with 作成日 and 更新日 both set to now; an existing row has only タイトル and 更新日 updated.
    ''' </summary>
    Public Function pOLEDBWriteMTITLE(ByVal infT As pinfDetailTitle) As eRetCode
        pOLEDBWriteMTITLE = eRetCode.failed

        Dim pCmd As New OleDb.OleDbCommand
        Dim pRs As OleDb.OleDbDataReader
        pRs = Nothing
        Dim strSQL As String = ""
        Dim bolInsert As Boolean = True
        Dim bolNeedClose As Boolean = False
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolNeedClose = True
        End If
        pCmd.Connection = pOLEDB

        Dim intI As Integer = 0
        Dim bolErr As Boolean = False
        Dim strTitle As String = ""
        ' Each slot is handled on its own: bolInsert is reset and the parameters cleared, so the
        ' @タイトル value of the previous slot does not carry over.
        For intI = 1 To 8
            bolInsert = True
            pCmd.Parameters.Clear()
            Select Case intI
                Case 1
                    strTitle = infT.strTitle01
                Case 2
                    strTitle = infT.strTitle02
                Case 3
                    strTitle = infT.strTitle03
                Case 4
                    strTitle = infT.strTitle04
                Case 5
                    strTitle = infT.strTitle05
                Case 6
                    strTitle = infT.strTitle06
                Case 7
                    strTitle = infT.strTitle07
                Case 8
                    strTitle = infT.strTitle08
            End Select
            Try
                'レコード存在チェック
                strSQL = "Select "
                strSQL = strSQL & " タイトル "
                strSQL = strSQL & " From M_TITLE "
                strSQL = strSQL & " Where ID = " & intI.ToString
                pCmd.CommandText = strSQL
                pRs = pCmd.ExecuteReader
                If pRs.HasRows Then
                    Do Until pRs.Read = False
                        bolInsert = False   'レコードが存在する
                        Exit Do
                    Loop
                End If
                pRs.Close()
            Catch ex As Exception

            Finally
                pCmd.Dispose()
            End Try
            pCmd.Connection = pOLEDB
            Try
                If bolInsert = True Then
                    'Insert文
                    strSQL = "InSert Into M_TITLE("
                    strSQL = strSQL & " ID "
                    strSQL = strSQL & ",タイトル "
                    strSQL = strSQL & ",作成日 "
                    strSQL = strSQL & ",更新日 "
                    strSQL = strSQL & ")Values("
                    strSQL = strSQL & " " & intI.ToString
                    strSQL = strSQL & " ,? "
                    strSQL = strSQL & " ,#" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                    strSQL = strSQL & " ,#" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                    strSQL = strSQL & ")"
                Else
                    '更新の場合
                    strSQL = " UpDate M_TITLE Set "
                    strSQL = strSQL & " タイトル = ?"
                    strSQL = strSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                    strSQL = strSQL & " Where ID = " & intI.ToString
                End If
                ' The title is added after the SQL is chosen, because the INSERT and the UPDATE
                ' each have exactly one ? placeholder; a Nothing title is stored as an empty
                ' string.
                pCmd.Parameters.AddWithValue("@タイトル", If(strTitle, ""))
                pCmd.CommandText = strSQL
                pCmd.ExecuteNonQuery()
                pOLEDBWriteMTITLE = eRetCode.ok
            Catch ex As Exception
                MsgBox("pOLEDBWriteMTITLEで処理エラーがありました." & vbCrLf _
                       & " " & ex.Message & vbCrLf _
                       & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
                bolErr = True
            Finally
                pCmd.Dispose()
            End Try
            ' The loop stops at the first slot whose write throws, so later slots keep their old
            ' titles.
            If bolErr = True Then Exit For
        Next
        If bolNeedClose = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        If bolErr = False Then pOLEDBWriteMTITLE = eRetCode.ok
    End Function


    ''' <summary>
    ''' Adds to M_GEOINFO each coordinate pair from T_JPGINFO that the table does not hold yet,
    ''' first from the 緯度数値ORG/経度数値ORG columns and then from 緯度数値/経度数値. Only after that does it call
    ''' pOLEDBSetMGEOINFO2住所名.
    ''' </summary>
    Public Function pOLEDBAddTJPGINFO2MGEOINFO() As eRetCode
        pOLEDBAddTJPGINFO2MGEOINFO = eRetCode.failed

        Dim bolNeedClose As Boolean = False
        Dim strSQL As String = ""
        Dim pCmd As New OleDb.OleDbCommand
        Dim intCount As Integer = 0
        Dim intAdded As Integer = 0

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolNeedClose = True
        End If
        Try
            'Insert文
            pCmd.Connection = pOLEDB
            ' WK_M_GEOINFO is emptied before each pass, so it holds only the pairs found by that
            ' pass.
            strSQL = "Delete From WK_M_GEOINFO"
            pCmd.CommandText = strSQL
            intCount = pCmd.ExecuteNonQuery()
            strSQL = "INSERT INTO WK_M_GEOINFO ( "
            strSQL = strSQL & " 緯度数値,経度数値  "
            strSQL = strSQL & ")" & vbCrLf
            strSQL = strSQL & " SELECT "
            strSQL = strSQL & " t.緯度数値ORG , t.経度数値ORG "
            strSQL = strSQL & " FROM T_JPGINFO AS t"
            strSQL = strSQL & "   LEFT OUTER JOIN M_GEOINFO as m"
            strSQL = strSQL & "       ON t.緯度数値ORG = m.緯度数値 "
            strSQL = strSQL & "       AND t.経度数値ORG = m.経度数値 "
            ' The LEFT OUTER JOIN with m.経度数値 is null keeps only pairs that have no M_GEOINFO row.
            ' Pairs whose longitude is 0 are skipped, but a zero latitude alone is not filtered,
            ' and GROUP BY lists each pair once even when many photos share it.
            strSQL = strSQL & " Where t.経度数値ORG <> 0"
            strSQL = strSQL & " And m.経度数値 is null"
            strSQL = strSQL & " GROUP BY t.緯度数値ORG, t.経度数値ORG "
            pCmd.CommandText = strSQL
            intCount = pCmd.ExecuteNonQuery()
            ' ExecuteNonQuery returns the number of staged rows; the copy into M_GEOINFO runs only
            ' when at least one pair was staged.
            If intCount > 0 Then
                strSQL = "INSERT INTO M_GEOINFO ( "
                strSQL = strSQL & "  緯度数値, 経度数値 "
                strSQL = strSQL & ")" & vbCrLf
                strSQL = strSQL & " SELECT "
                strSQL = strSQL & "  t.緯度数値 , t.経度数値"
                strSQL = strSQL & " FROM WK_M_GEOINFO AS t"
                pCmd.CommandText = strSQL
                intCount = pCmd.ExecuteNonQuery()
                ' intAdded accumulates across both passes, e.g. 3 new ORG pairs and 2 new pairs
                ' from the other columns give 5.
                intAdded = intAdded + intCount
            End If

            pCmd.Connection = pOLEDB
            strSQL = "Delete From WK_M_GEOINFO"
            pCmd.CommandText = strSQL
            intCount = pCmd.ExecuteNonQuery()
            strSQL = "INSERT INTO WK_M_GEOINFO ( "
            strSQL = strSQL & " 緯度数値,経度数値  "
            strSQL = strSQL & ")" & vbCrLf
            strSQL = strSQL & " SELECT "
            strSQL = strSQL & " t.緯度数値 , t.経度数値 "
            strSQL = strSQL & " FROM T_JPGINFO AS t"
            strSQL = strSQL & "   LEFT OUTER JOIN M_GEOINFO as m"
            strSQL = strSQL & "       ON t.緯度数値 = m.緯度数値 "
            strSQL = strSQL & "       AND t.経度数値 = m.経度数値 "
            ' The second pass runs after the first pass has written its rows into M_GEOINFO, so a
            ' pair already added from the ORG columns is found by the join and is not added again.
            strSQL = strSQL & " Where t.経度数値 <> 0"
            strSQL = strSQL & " And m.経度数値 is null"
            strSQL = strSQL & " GROUP BY t.緯度数値, t.経度数値 "
            pCmd.CommandText = strSQL
            intCount = pCmd.ExecuteNonQuery()
            If intCount > 0 Then
                strSQL = "INSERT INTO M_GEOINFO ( "
                strSQL = strSQL & "  緯度数値, 経度数値 "
                strSQL = strSQL & ")" & vbCrLf
                strSQL = strSQL & " SELECT "
                strSQL = strSQL & "  t.緯度数値 , t.経度数値"
                strSQL = strSQL & " FROM WK_M_GEOINFO AS t"
                pCmd.CommandText = strSQL
                intCount = pCmd.ExecuteNonQuery()
                intAdded = intAdded + intCount
            End If
            ' ok is set only when both passes finish without throwing.
            pOLEDBAddTJPGINFO2MGEOINFO = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBAddTJPGINFO2MGEOINFOでエラーがありました." & vbCrLf _
                   & " " & ex.Message & vbCrLf _
                   & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            pCmd.Dispose()
        End Try
        ' intAdded holds the number of rows inserted into M_GEOINFO by both passes. The result of
        ' pOLEDBSetMGEOINFO2住所名 replaces ok.
        If intAdded > 0 Then
            pOLEDBAddTJPGINFO2MGEOINFO = pOLEDBSetMGEOINFO2住所名()
        End If
        ' The connection opened here is closed only after pOLEDBSetMGEOINFO2住所名 has returned.
        If bolNeedClose = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function
End Module
