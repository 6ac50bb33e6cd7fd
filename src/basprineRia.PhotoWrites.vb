' Writes photo data into an Access database over OLE DB. It inserts frame output rows, fills in
' address and prefecture names in M_GEOINFO from stored latitude and longitude, and updates single
' T_JPGINFO rows: attributes, like flag, shooting date, coordinates and rotation. Every function
' shares the module-level connection pOLEDB; when pbolOLEDBConnect shows none is open, the
' function opens one with pConnectPhotoInfoMDB and closes it again at its end, otherwise it leaves
' the caller's connection open. Errors inside the database work are shown in a message box and
' returned as eRetCode.failed. Text values go in as positional ? parameters, while dates and
' numbers are written as literals into the SQL text.
Option Strict Off
Option Explicit On
Imports System.Web
'
Partial Module basprineRia
    '【アップデート】
    '***********************************************
    '   OLE DBの設定 Access
    '***********************************************
    '***********************************************************************************
    'pOLEDBAddSPHOTEFRAME
    '   機能： 新規に追加
    '   変数： 
    '           strName     : 処理名
    '           strKey      : キー
    '           strFileFull : フォルダ名 + ファイル名
    '           strDate     : 日付：　形式エラーの場合無視
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBAddSPHOTEFRAME(ByVal strName As String, ByVal strKey As String, ByVal strFileFull As String, ByVal strDate As String) As basComm.eRetCode
        ' The result stays failed unless ExecuteNonQuery returns without throwing, so any
        ' exception in the Try ends as eRetCode.failed.
        Dim eReturn As eRetCode = eRetCode.failed
        ' Set only when this call opened the connection itself, so that only then is it closed at
        ' the end; a connection the caller already holds stays open.
        Dim bolDBConnect As Boolean = False
        Dim strSQL As String = ""
        Dim dbCommand As New OleDb.OleDbCommand()
        ' strFileFull is split by the two helpers into folder and file name, which end up in パス名
        ' and 出力ファイル名.
        Dim strWorkPath As String = pGetFilePathName2PathNameNet(strFileFull)
        Dim strWorkFileName As String = pGetFilePathName2FileNameNet(strFileFull)

        ' If no connection is open, one is opened into pOLEDB, and a failure to open returns
        ' failed before anything else is done.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBAddSPHOTEFRAME = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        ' Any text IsDate rejects, an empty string included, is dropped so that the photo date is
        ' written as Null rather than failing the insert.
        If IsDate(strDate) = False Then
            strDate = Nothing
        End If

        Try
            dbCommand.Connection = pOLEDB
            ' The four ? marks are positional: OLE DB binds them in the order the parameters are
            ' added below, not by their @ names, so 出力名, ファイルキー, 出力ファイル名 and パス名 must be added in
            ' exactly this order.
            strSQL = " InSert Into S_PHOTEFRAME ( "
            strSQL = strSQL + " 出力名"
            strSQL = strSQL + " ,ファイルキー"
            strSQL = strSQL + " ,出力ファイル名"
            strSQL = strSQL + " ,パス名"
            strSQL = strSQL + " ,作成日"
            strSQL = strSQL + " ,更新日"
            strSQL = strSQL + " ,写真日付"
            strSQL = strSQL + " ) Values ("
            strSQL = strSQL + "  ?"
            strSQL = strSQL + " ,? "
            strSQL = strSQL + " ,? "      ' 出力ファイル名
            strSQL = strSQL + " ,? "          ' パス名
            ' Creation and update dates are written as Access # literals holding today's date in
            ' yyyy/MM/dd form, without a time of day.
            strSQL = strSQL + " ,#" & Format(Now, "yyyy/MM/dd") & "#"    ' 作成日
            strSQL = strSQL + " ,#" & Format(Now, "yyyy/MM/dd") & "#"    ' 更新日
            If strDate Is Nothing Then
                strSQL = strSQL + " ,Null "    ' 写真日付
            Else
                ' A valid strDate in any form IsDate accepts is turned into the same yyyy/MM/dd
                ' literal form by CDate and Format.
                strSQL = strSQL + " ,#" & Format(CDate(strDate), "yyyy/MM/dd") & "# "    ' 写真日付
            End If
            strSQL = strSQL + " ) "

            ' Appending "" turns a Nothing argument into an empty string, so no parameter carries
            ' a null value.
            dbCommand.Parameters.AddWithValue("@出力名", strName & "")
            dbCommand.Parameters.AddWithValue("@ファイルキー", strKey & "")
            dbCommand.Parameters.AddWithValue("@出力ファイル名", strWorkFileName & "")
            dbCommand.Parameters.AddWithValue("@パス名", strWorkPath & "")
            dbCommand.CommandText = strSQL
            dbCommand.ExecuteNonQuery()
            eReturn = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBAddSPHOTEFRAMEでエラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            ' The command is disposed on every path; the connection is left alone here and only
            ' closed below when this call opened it.
            dbCommand.Dispose()
        End Try
        ' Because the close depends on bolDBConnect, a caller that opened the connection first can
        ' run several of these functions on it without reconnecting.
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)
        pOLEDBAddSPHOTEFRAME = eReturn
    End Function
    '***********************************************************************************
    'pOLEDBSetMGEOINFO2住所名
    '   機能： 
    '   変数： 
    '           緯度数値, 経度数値から住所を取得
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBSetMGEOINFO2住所名() As basComm.eRetCode
        ' Fills 住所名 for geo rows that have none by looking up each row's coordinates, then runs
        ' the prefecture pass so the new addresses also get a 都道府県名.
        Dim eReturn As eRetCode = eRetCode.failed
        Dim bolDBConnect As Boolean = False
        Dim strSQL As String = ""
        Dim dbCommand As New OleDb.OleDbCommand
        ' A second command is needed because dbCommand stays busy with the open reader while rows
        ' are updated.
        Dim dbCommand2 As New OleDb.OleDbCommand
        Dim dbReader As OleDb.OleDbDataReader = Nothing
        Dim intUpdateCount As Integer = 0
        Dim db緯度数値 As Double = 0
        Dim db経度数値 As Double = 0
        Dim str住所名 As String = ""
        Dim str都道府県 As String = ""
        Dim str住所貼別名 As String = ""

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBSetMGEOINFO2住所名 = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        Try
            dbCommand.Connection = pOLEDB
            dbCommand2.Connection = pOLEDB
            '
            '--------------------------------------------------
            '   写真情報
            '--------------------------------------------------
            strSQL = "Select "
            strSQL = strSQL + " * "
            strSQL = strSQL + " From M_GEOINFO "
            ' Both Null and empty-string addresses count as missing.
            strSQL = strSQL + " Where 住所名 Is Null "
            strSQL = strSQL + " OR 住所名 = ''"
            dbCommand.CommandText = strSQL
            dbReader = dbCommand.ExecuteReader
            If dbReader.HasRows = True Then
                Do While dbReader.Read()
                    ' pIn2Number turns the field values into Double, used both for the zero test
                    ' and as the update's parameters.
                    db緯度数値 = pIn2Number(dbReader("緯度数値"))
                    db経度数値 = pIn2Number(dbReader("経度数値"))
                    str住所名 = ""
                    ' A zero latitude or longitude is taken as no position, so no lookup is made
                    ' for that row.
                    If db緯度数値 = 0 Or db経度数値 = 0 Then
                        Continue Do
                    End If
                    ' Looks up the address for this pair with the last argument False, unlike the
                    ' bulk pass further down; on any result other than ok the row is left
                    ' unchanged and the loop moves on.
                    pRetVal = pYahooIdoKeido2AddressName(db緯度数値, db経度数値, str住所名, str都道府県, str住所貼別名, False)
                    If pRetVal <> basComm.eRetCode.ok Then
                        Continue Do
                    End If
                    ' The update matches on the exact Double coordinates read from the row, so
                    ' every M_GEOINFO row sharing that pair gets the same address.
                    strSQL = " UpDate M_GEOINFO Set "
                    strSQL = strSQL + " 住所名 = ? "                      ' 住所名 = 都道府県以降
                    ' This 更新日 literal includes the time of day, unlike the date-only values
                    ' written by pOLEDBAddSPHOTEFRAME.
                    strSQL = strSQL + " ,更新日 = #" + Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                    strSQL = strSQL + " Where 緯度数値 = ?"
                    strSQL = strSQL + " And 経度数値 = ?"
                    ' dbCommand2 is reused on each row, so its parameters are cleared first;
                    ' otherwise the positional list would keep growing and bind stale values to
                    ' the ? marks.
                    dbCommand2.Parameters.Clear()
                    ' The looked-up address is passed through DeleteAddressNameKeyWord before it
                    ' is stored.
                    dbCommand2.Parameters.AddWithValue("@住所名", DeleteAddressNameKeyWord(str住所名) & "")
                    dbCommand2.Parameters.AddWithValue("@緯度数値", db緯度数値)
                    dbCommand2.Parameters.AddWithValue("@経度数値", db経度数値)
                    dbCommand2.CommandText = strSQL
                    intUpdateCount = intUpdateCount + dbCommand2.ExecuteNonQuery
                Loop
            End If
            ' Reaching here means no exception was thrown; zero matching rows or skipped lookups
            ' still give ok.
            eReturn = eRetCode.ok

        Catch ex As Exception
            MsgBox("pOLEDBAddTJPGINFO2MGEOINFOでエラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dbReader IsNot Nothing Then dbReader.Close()
            dbCommand.Dispose()
            dbCommand2.Dispose()
        End Try
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)

        ' intUpdateCount starts at 0 and only has update counts added, so the prefecture pass runs
        ' whenever this point is reached, even after an error, and its own result is not passed
        ' back.
        If intUpdateCount > -1 Then
            Call pOLEDBSetMGEOINFO2都道府県名()
        End If
        '
        pOLEDBSetMGEOINFO2住所名 = eReturn
    End Function
    '***********************************************************************************
    'pOLEDBSetMGEOINFO2都道府県名
    '   機能： 
    '   変数： 
    '           緯度数値, 経度数値から住所を取得
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBSetMGEOINFO2都道府県名() As basComm.eRetCode
        ' Works in two phases: first every name in M_PREFECTURE is loaded into strPREFECTURE, then
        ' for each name the geo rows whose address contains it get that name in 都道府県名. Errors in
        ' the second phase are caught per prefecture, so one failing name does not stop the
        ' others.
        Dim eReturn As eRetCode = eRetCode.failed
        Dim bolDBConnect As Boolean = False
        Dim strSQL As String = ""
        Dim dbCommand As New OleDb.OleDbCommand
        Dim dbCommand2 As New OleDb.OleDbCommand
        Dim dbReader As OleDb.OleDbDataReader = Nothing
        Dim intUpdateCount As Integer = 0
        Dim strPREFECTURE() As String = Nothing
        ' X is the last filled index of strPREFECTURE; it stays -1 when no name was read, which
        ' skips the second phase.
        Dim X As Integer = -1
        Dim i As Integer = 0
        Dim J As Integer = 0

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBSetMGEOINFO2都道府県名 = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        Try
            dbCommand.Connection = pOLEDB
            dbCommand = pOLEDB.CreateCommand()
            '
            '--------------------------------------------------
            '   写真情報
            '--------------------------------------------------
            strSQL = "Select "
            strSQL = strSQL + " * "
            strSQL = strSQL + " From M_PREFECTURE "
            dbCommand.CommandText = strSQL
            dbReader = dbCommand.ExecuteReader
            If dbReader.HasRows = True Then
                Do While dbReader.Read()
                    X = X + 1
                    ' The array grows by one slot per row, so after n rows its indexes run from 0
                    ' to n-1 and X is n-1.
                    ReDim Preserve strPREFECTURE(X)
                    strPREFECTURE(X) = pIn2String(dbReader("都道府県名"), False, "")
                Loop
            End If
            eReturn = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBSetMGEOINFO2都道府県名でエラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If dbReader IsNot Nothing Then dbReader.Close()
            dbCommand.Dispose()
            dbCommand2.Dispose()
        End Try
        '
        If X > -1 Then
            dbCommand2.Connection = pOLEDB
            For i = 0 To X
                dbCommand.Connection = pOLEDB
                ' A fresh command is created for each prefecture, so its parameter list starts
                ' empty, and it is disposed in the Finally.
                dbCommand = pOLEDB.CreateCommand()
                Try
                    strSQL = "SELECT"
                    strSQL = strSQL + " m.緯度数値,m.経度数値 "
                    strSQL = strSQL + " FROM M_GEOINFO AS m"
                    strSQL = strSQL + " WHERE m.住所名 Like(?)"
                    strSQL = strSQL + " AND m.ID > 0"
                    ' The name is wrapped in % wildcards so Like matches it anywhere in the
                    ' address; if an address contains two names, the update for the later name in
                    ' the array runs last and its value is what remains.
                    dbCommand.Parameters.AddWithValue("@住所名", "%" & strPREFECTURE(i) & "%")
                    dbCommand.CommandText = strSQL
                    dbReader = dbCommand.ExecuteReader
                    If dbReader.HasRows = True Then
                        Do While dbReader.Read()
                            strSQL = "Update M_GEOINFO "
                            strSQL = strSQL + " Set "
                            strSQL = strSQL + " 都道府県名 = ? "
                            strSQL = strSQL + " ,更新日 = #" + Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                            ' The WHERE uses the coordinates of the current row, written into the
                            ' text as numbers, so all rows sharing that pair are updated, not only
                            ' the one that matched.
                            strSQL = strSQL + " Where 緯度数値 = " & pIn2Number(dbReader("緯度数値"))
                            strSQL = strSQL + " And   経度数値 = " & pIn2Number(dbReader("経度数値"))
                            ' dbCommand2 is reused for every row and every prefecture, so its
                            ' single positional parameter is reset before each update.
                            dbCommand2.Parameters.Clear()
                            dbCommand2.Parameters.AddWithValue("@都道府県名", strPREFECTURE(i) & "")
                            dbCommand2.CommandText = strSQL
                            intUpdateCount = intUpdateCount + dbCommand2.ExecuteNonQuery
                        Loop
                    End If
                Catch ex As Exception
                    ' A failure on one prefecture marks the whole result as failed, but the loop
                    ' carries on with the next name.
                    eReturn = eRetCode.failed
                    MsgBox("pOLEDBSetMGEOINFO2都道府県名でエラーがありました." _
                    & vbCrLf & " " & ex.Message & vbCrLf _
                    & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
                Finally
                    dbReader.Close()
                    dbCommand.Dispose()
                End Try
            Next i
            dbCommand2.Dispose()
        End If
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)

        pOLEDBSetMGEOINFO2都道府県名 = eReturn
    End Function
    '***********************************************************************************
    'pOLEDBWriteTJPGINFO
    '   機能： 
    '   変数： 
    '           strKey   : キー
    '          infRec   : レコード 
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBWriteTJPGINFO(ByVal strKey As String, ByVal infRec As pInftJPGinf) As basComm.eRetCode
        ' Builds one UPDATE for the row keyed by strKey, with a SET list that depends on the flags
        ' in infRec. Each parameter is added right beside its ? mark so the positional binding
        ' lines up, and ファイルキー comes last to match the WHERE clause.
        Dim eReturn As eRetCode = eRetCode.failed
        Dim dbCommand As New OleDb.OleDbCommand()
        Dim strSQL As String = ""
        Dim bolDBConnect As Boolean = False

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBWriteTJPGINFO = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        dbCommand.Connection = pOLEDB
        Try
            '
            '   データ整形 ダブルクオーテーションは全角に　シングルクオーテーションは全角に変換する
            '           コメントのみシングルクォーテーションは許可
            '
            infRec.str分類 = Replace(infRec.str分類, Chr(34), StrConv(Chr(34), VbStrConv.Wide))
            infRec.str施設店舗 = Replace(infRec.str施設店舗, Chr(34), StrConv(Chr(34), VbStrConv.Wide))
            infRec.strコメント = Replace(infRec.strコメント, Chr(34), StrConv(Chr(34), VbStrConv.Wide))
            ' Single quotes are widened in 分類 and 施設店舗 on every call, but in コメント only when the
            ' comment is to be written.
            infRec.str分類 = Replace(infRec.str分類, "'", StrConv("'", VbStrConv.Wide))
            infRec.str施設店舗 = Replace(infRec.str施設店舗, "'", StrConv("'", VbStrConv.Wide))
            '
            If infRec.bolNotUpDateComment = False Then
                infRec.strコメント = Replace(infRec.strコメント, "'", StrConv("'", VbStrConv.Wide))
            End If
            '
            strSQL = " UpDate T_JPGINFO "
            strSQL = strSQL + " Set "
            ' 更新日, いいねフラグ and 色変換 are set on every call; 色変換 is the first ? mark, so its parameter
            ' must be added before any other.
            strSQL = strSQL + " 更新日 = #" + Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
            '-----------------------------------
            '   明るさ変更があった場合   2021/05/31 発想の抜き
            '-----------------------------------
            If infRec.bolUpDateBriteness = True Then
                strSQL = strSQL + " ,明るさ = " & infRec.int明るさ.ToString
            End If

            strSQL = strSQL + " ,いいねフラグ = " & infRec.intいいね.ToString
            strSQL = strSQL + " ,色変換 = ? "
            dbCommand.Parameters.AddWithValue("@色変換", infRec.strColor & "")
            '
            '   撮影日の場合
            '
            If infRec.bolUpDate撮影日Only = True Then
                strSQL = strSQL + ", 撮影日DB = #" & Format(infRec.dat撮影日, "yyyy/MM/dd HH:mm:ss") & "#"
            Else
                If infRec.bolUpDateIdoKeido = True Then
                    ' Coordinates are written as numeric literals only when bolUpDateIdoKeido is
                    ' set, and never in the shooting-date-only case.
                    strSQL = strSQL & " ,緯度数値 = " & infRec.dblIdo.ToString
                    strSQL = strSQL & " ,経度数値 = " & infRec.dblKeido.ToString
                End If
                '
                '   Chr(34)はダブルクォーテーション
                '
                If infRec.bolUpdateAttribute = True Then
                    If infRec.bolUpdateAllFeild = True Then
                        If infRec.str星 = "" Then
                            strSQL = strSQL + " ,ほし = null "
                        Else
                            strSQL = strSQL + " ,ほし = ?"
                            dbCommand.Parameters.AddWithValue("@ほし", infRec.str星)
                        End If

                        If infRec.strアルバム名 = "" Then
                            strSQL = strSQL + " ,アルバム名 = null "
                        Else
                            strSQL = strSQL + " ,アルバム名 = ?"
                            dbCommand.Parameters.AddWithValue("@アルバム名", infRec.strアルバム名)
                        End If

                        If infRec.str分類 = "" Then
                            strSQL = strSQL + " ,分類名 = null "
                        Else
                            strSQL = strSQL + " ,分類名 = ?"
                            dbCommand.Parameters.AddWithValue("@分類名", infRec.str分類)
                        End If

                        If infRec.str施設店舗 = "" Then
                            strSQL = strSQL + " ,施設店舗名 = null "
                        Else
                            strSQL = strSQL + " ,施設店舗名 = ?"
                            dbCommand.Parameters.AddWithValue("@施設店舗名", infRec.str施設店舗)
                        End If

                        If infRec.strURL = "" Then
                            strSQL = strSQL + " ,URL = null "
                        Else
                            strSQL = strSQL + " ,URL = ?"
                            dbCommand.Parameters.AddWithValue("@URL", infRec.strURL)
                        End If
                        ' When bolNotUpDateComment is set, the stored comment is left untouched.
                        If infRec.bolNotUpDateComment = False Then
                            strSQL = strSQL + " ,コメント = ?"
                            dbCommand.Parameters.AddWithValue("@コメント", infRec.strコメント & "")
                        End If
                    Else
                        ' In this partial mode an empty string leaves the column as it is, so this
                        ' branch cannot clear a value.
                        If infRec.str星 <> "" Then
                            strSQL = strSQL + " ,ほし = ?"
                            dbCommand.Parameters.AddWithValue("@ほし", infRec.str星)
                        End If
                        If infRec.strアルバム名 <> "" Then
                            strSQL = strSQL + " ,アルバム名 = ?"
                            dbCommand.Parameters.AddWithValue("@アルバム名", infRec.strアルバム名)
                        End If
                        If infRec.str分類 <> "" Then
                            strSQL = strSQL + " ,分類名 = ?"
                            dbCommand.Parameters.AddWithValue("@分類名", infRec.str分類)
                        End If
                        If infRec.str施設店舗 <> "" Then
                            strSQL = strSQL + " ,施設店舗名 = ?"
                            dbCommand.Parameters.AddWithValue("@施設店舗名", infRec.str施設店舗)
                        End If
                        If infRec.bolNotUpDateComment = False Then
                            If infRec.strコメント <> "" Then
                                strSQL = strSQL + " ,コメント = ?"
                                dbCommand.Parameters.AddWithValue("@コメント", infRec.strコメント)
                            End If
                        End If
                        If infRec.strURL <> "" Then
                            strSQL = strSQL + " ,URL = ?"
                            dbCommand.Parameters.AddWithValue("@URL", infRec.strURL)
                        End If
                    End If
                    ' Sets the module-level flag pbolUpDateAttribute whenever attributes went into
                    ' the statement; it is not reset here.
                    pbolUpDateAttribute = True
                End If
                ' The detail set is written as a whole: every detail column is overwritten, empty
                ' strings included, and 価格 goes in as a literal integer.
                If infRec.bolUpdateDetail = True Then
                    strSQL = strSQL + " ,TEL = ?"
                    dbCommand.Parameters.AddWithValue("@TEL", infRec.strTEL & "")
                    strSQL = strSQL + " ,おススメ度 = ?"
                    dbCommand.Parameters.AddWithValue("@おススメ度", infRec.strおススメ度 & "")
                    strSQL = strSQL + " ,食べたもの = ?"
                    dbCommand.Parameters.AddWithValue("@食べたもの", infRec.str食べたもの & "")
                    strSQL = strSQL + " ,価格 = " & infRec.int価格.ToString
                    strSQL = strSQL + " ,味 = ?"
                    dbCommand.Parameters.AddWithValue("@味", infRec.str味 & "")
                    strSQL = strSQL + " ,だし = ?"
                    dbCommand.Parameters.AddWithValue("@だし", infRec.strだし & "")
                    strSQL = strSQL + " ,あっさりこってり度 = ?"
                    dbCommand.Parameters.AddWithValue("@あっさりこってり度", infRec.strあっさりこってり & "")
                    strSQL = strSQL + " ,めん = ?"
                    dbCommand.Parameters.AddWithValue("@めん", infRec.strめん & "")
                    strSQL = strSQL + " ,辛さ = ?"
                    dbCommand.Parameters.AddWithValue("@辛さ", infRec.str辛さ & "")
                    strSQL = strSQL + " ,とっぴんぐ = ?"
                    dbCommand.Parameters.AddWithValue("@とっぴんぐ", infRec.strとっぴんぐ & "")
                    strSQL = strSQL + " ,行ったときの混み具合 = ?"
                    dbCommand.Parameters.AddWithValue("@行ったときの混み具合", infRec.str混み具合 & "")
                    strSQL = strSQL + " ,待ち時間 = ?"
                    dbCommand.Parameters.AddWithValue("@待ち時間", infRec.str待ち時間 & "")
                End If
            End If
            ' The key is added last because it is the final ? mark in the text; a key that matches
            ' no row updates nothing and still returns ok.
            strSQL = strSQL + " Where ファイルキー = ?"
            dbCommand.Parameters.AddWithValue("@ファイルキー", strKey & "")
            dbCommand.CommandText = strSQL
            dbCommand.ExecuteNonQuery()
            eReturn = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBWriteTJPGINFO2IdoKeidoで処理エラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            dbCommand.Dispose()
        End Try
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)
        pOLEDBWriteTJPGINFO = eReturn
    End Function
    '***********************************************************************************
    'pOLEDBUpdateTJPGINFOGood
    '   機能： 
    '   変数： 
    '           strKey   : キー
    '           intWork   : Goodカウント
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBUpdateTJPGINFOGood(ByVal strKey As String, ByVal intいいねフラグ As Integer) As basComm.eRetCode
        ' Overwrites only いいねフラグ and 更新日 for the keyed row; the flag is written as a literal
        ' integer, so the key is the only positional parameter.
        Dim eReturn As eRetCode = eRetCode.failed
        Dim dbCommand As New OleDb.OleDbCommand()
        Dim strSQL As String = ""
        Dim bolDBConnect As Boolean = False

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFOGood = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        dbCommand.Connection = pOLEDB
        Try
            strSQL = " UpDate T_JPGINFO "
            strSQL = strSQL + " Set "
            strSQL = strSQL + " 更新日 = #" + Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
            strSQL = strSQL & " ,いいねフラグ = " & intいいねフラグ.ToString

            strSQL = strSQL + " Where ファイルキー = ?"
            dbCommand.Parameters.AddWithValue("@ファイルキー", strKey & "")
            dbCommand.CommandText = strSQL
            dbCommand.ExecuteNonQuery()
            eReturn = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFOGoodで処理エラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            dbCommand.Dispose()
        End Try
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)
        pOLEDBUpdateTJPGINFOGood = eReturn
    End Function
    '***********************************************************************************
    'pOLEDBUpdateTJPGINFOPthoDateDb
    '   機能： 
    '   変数： 
    '           strKey   : キー
    '           datDate   : 日付
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBUpdateTJPGINFOPthoDateDb(ByVal strKey As String, ByVal datDate As Date) As basComm.eRetCode
        ' Writes datDate as the 撮影日DB literal for the keyed row, keeping hours, minutes and
        ' seconds, together with a fresh 更新日.
        Dim eReturn As eRetCode = eRetCode.failed
        Dim dbCommand As New OleDb.OleDbCommand()
        Dim strSQL As String = ""
        Dim bolDBConnect As Boolean = False

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFOPthoDateDb = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        dbCommand.Connection = pOLEDB
        Try
            strSQL = " UpDate T_JPGINFO "
            strSQL = strSQL + " Set "
            strSQL = strSQL + " 更新日 = #" + Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
            strSQL = strSQL + " ,撮影日DB = #" & Format(datDate, "yyyy/MM/dd HH:mm:ss") & "#"
            strSQL = strSQL + " Where ファイルキー = ?"
            dbCommand.Parameters.AddWithValue("@ファイルキー", strKey & "")
            dbCommand.CommandText = strSQL
            dbCommand.ExecuteNonQuery()
            eReturn = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFOPthoDateDbで処理エラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            dbCommand.Dispose()
        End Try
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)
        pOLEDBUpdateTJPGINFOPthoDateDb = eReturn
    End Function
    '***********************************************************************************
    'pOLEDBTJPGINFOIdoKeidoToInSertMGEOINFO
    '   機能： T_JPGINFOの緯度,経度から住所情報作成
    '   変数： 
    '           なし;
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBTJPGINFOIdoKeidoToInSertMGEOINFO(ByRef rCount As Integer, Optional ByVal objProgressBar As ToolStripProgressBar = Nothing) As basComm.eRetCode
        ' Walks every coordinate pair in T_JPGINFO that has no address in M_GEOINFO and passes it
        ' to pYahooIdoKeido2AddressName with its last argument True; this function writes no row
        ' itself. rCount is ByRef and is added to, not reset, so the caller sees a running total.
        Dim eReturn As eRetCode = eRetCode.failed
        Dim bolDBConnect As Boolean = False
        Dim strSQL As String = ""
        Dim dbCommand As New OleDb.OleDbCommand
        Dim dbCommand2 As New OleDb.OleDbCommand
        Dim dbReader As OleDb.OleDbDataReader = Nothing


        Dim strWork住所名 As String = ""
        Dim str都道府県 As String = ""
        Dim str住所貼別名 As String = ""
        Dim flgProgressBar As Boolean = False
        Dim lngTotalCount As Long = 0

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBTJPGINFOIdoKeidoToInSertMGEOINFO = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        ' The progress bar is optional; when given, it is shown and zeroed, and Maximum stays 0
        ' unless the count query finds rows.
        If IsNothing(objProgressBar) Then
            flgProgressBar = False
        Else
            flgProgressBar = True
            objProgressBar.Visible = True
            objProgressBar.Value = 0
            objProgressBar.Minimum = 0
            objProgressBar.Maximum = 0
        End If
        dbCommand.Connection = pOLEDB
        dbCommand = pOLEDB.CreateCommand()
        Try
            '
            '   使用件数
            '
            If flgProgressBar = True Then
                strSQL = "SELECT  "
                strSQL = strSQL + " COUNT(t.緯度数値) as 件数 "
                strSQL = strSQL + " FROM T_JPGINFO As t "
                strSQL = strSQL + "    LEFT JOIN M_GEOINFO As m "
                strSQL = strSQL + "        On (t.経度数値 = m.経度数値) "
                strSQL = strSQL + "        And (t.緯度数値 = m.緯度数値) "
                ' The LEFT JOIN with 住所名 Is Null keeps photos with no matching M_GEOINFO row as
                ' well as those whose matching row has no address; 緯度数値 <> 0 drops photos without
                ' a position.
                strSQL = strSQL + " WHERE m.住所名 Is Null "
                strSQL = strSQL + " And   t.緯度数値 <> 0 "
                dbCommand.CommandText = strSQL
                dbReader = dbCommand.ExecuteReader()
                If dbReader.HasRows = True Then
                    dbReader.Read()
                    lngTotalCount = pIn2Number(dbReader("件数"))
                End If
                dbReader.Close()
                If lngTotalCount > 0 Then
                    ' The +1 keeps Maximum above the count; for example, 25 rows give a Maximum of
                    ' 26.
                    objProgressBar.Maximum = lngTotalCount + 1
                End If
            End If
            '
            '   データ取得 & insert
            '
            strSQL = "SELECT  "
            strSQL = strSQL + " t.緯度数値, t.経度数値 "
            strSQL = strSQL + " FROM T_JPGINFO As t "
            strSQL = strSQL + "    LEFT JOIN M_GEOINFO As m "
            strSQL = strSQL + "        On (t.経度数値 = m.経度数値) "
            strSQL = strSQL + "        And (t.緯度数値 = m.緯度数値) "
            strSQL = strSQL + " WHERE m.住所名 Is Null "
            strSQL = strSQL + " And   t.緯度数値 <> 0 "
            ' GROUP BY makes each coordinate pair appear once, so each pair is looked up once
            ' however many photos share it.
            strSQL = strSQL + " GROUP BY t.緯度数値, t.経度数値"

            dbCommand.CommandText = strSQL
            dbReader = dbCommand.ExecuteReader()
            If dbReader.HasRows = True Then
                Do While dbReader.Read()
                    ' The lookup result in pRetVal is not checked; every pair adds one to rCount
                    ' whether the lookup succeeded or not.
                    pRetVal = pYahooIdoKeido2AddressName(dbReader("緯度数値"), dbReader("経度数値"), strWork住所名, str都道府県, str住所貼別名, True)
                    rCount = rCount + 1
                    If flgProgressBar = True Then
                        objProgressBar.Value = rCount
                        ' Application.DoEvents runs on every tenth row (rows 10, 20, 30 and so
                        ' on), so the window can repaint the bar and handle input during a long
                        ' run.
                        If (rCount Mod 10) = 0 Then
                            Application.DoEvents()
                        End If
                    End If
                Loop
            End If
            eReturn = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBTJPGINFOIdoKeidoToInSertMGEOINFOで処理エラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")

        End Try
        ' The reader is closed after the Try, which has no Finally, so this also covers the case
        ' where the loop threw.
        If dbReader IsNot Nothing Then dbReader.Close()
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)
        If flgProgressBar = True Then
            objProgressBar.Visible = False
        End If
        pOLEDBTJPGINFOIdoKeidoToInSertMGEOINFO = eReturn
    End Function
    '***********************************************************************************
    'pOLEDBUpdateTJPGINFOIdoKeido
    '   機能： 
    '   変数： 
    '           なし;
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBUpdateTJPGINFOIdoKeido(ByVal strKey As String, ByVal strIdo As String, ByVal strKeido As String) As basComm.eRetCode
        ' Stores both the parsed numbers and the original text for the keyed photo. Double.Parse
        ' with the invariant culture expects a dot as decimal separator, so "35.6812" becomes
        ' 35.6812 whatever the regional settings; text it cannot parse throws, which is caught and
        ' returns failed with nothing written.
        Dim eReturn As eRetCode = eRetCode.failed
        Dim dbCommand As New OleDb.OleDbCommand
        Dim strSQL As String = ""
        Dim bolDBConnect As Boolean = False
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFOIdoKeido = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        dbCommand.Connection = pOLEDB
        Try
            strSQL = " UpDate T_JPGINFO "
            strSQL = strSQL + " Set "
            strSQL = strSQL + " 更新日 = #" + Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
            ' The four value parameters and the key are added in the same order as their ? marks,
            ' which is the order OLE DB binds them in.
            strSQL = strSQL + " ,緯度数値 = ?"
            dbCommand.Parameters.AddWithValue("@緯度数値", Double.Parse(strIdo, System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL + " ,経度数値 = ?"
            dbCommand.Parameters.AddWithValue("@経度数値", Double.Parse(strKeido, System.Globalization.CultureInfo.InvariantCulture))
            strSQL = strSQL + " ,緯度文字列 = ?"
            dbCommand.Parameters.AddWithValue("@緯度文字列", strIdo)
            strSQL = strSQL + " ,経度文字列 = ?"
            dbCommand.Parameters.AddWithValue("@経度文字列", strKeido)
            strSQL = strSQL + " Where ファイルキー = ?"
            dbCommand.Parameters.AddWithValue("@ファイルキー", strKey & "")
            dbCommand.CommandText = strSQL
            dbCommand.ExecuteNonQuery()
            eReturn = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFOIdoKeidoで処理エラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            dbCommand.Dispose()
        End Try
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)
        pOLEDBUpdateTJPGINFOIdoKeido = eReturn
    End Function
    '***********************************************************************************
    'pOLEDBUpdateTJPGINFORotation
    '   機能： 
    '   変数： 
    '           キー
    '   戻り値：
    '           eRetCode.ok,
    '           eRetCode.failed, 
    '***********************************************************************************
    Public Function pOLEDBUpdateTJPGINFORotation(ByVal strKey As String, ByVal int回転角度 As Integer) As basComm.eRetCode
        ' Sets 回転角度 from the integer argument as a literal, together with 更新日, for the keyed row;
        ' the key is the only positional parameter, and no range check is made on the angle.
        Dim eReturn As eRetCode = eRetCode.failed
        Dim dbCommand As New OleDb.OleDbCommand()
        Dim strSQL As String = ""
        Dim bolDBConnect As Boolean = False

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFORotation = eRetCode.failed
                Exit Function
            End If
            bolDBConnect = True
        End If
        dbCommand.Connection = pOLEDB
        Try
            strSQL = " UpDate T_JPGINFO "
            strSQL = strSQL + " Set "
            strSQL = strSQL + " 更新日 = #" + Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
            strSQL = strSQL + " ,回転角度 = " & int回転角度.ToString
            strSQL = strSQL + " Where ファイルキー = ?"
            dbCommand.Parameters.AddWithValue("@ファイルキー", strKey & "")
            dbCommand.CommandText = strSQL
            dbCommand.ExecuteNonQuery()
            eReturn = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFORotationで処理エラーがありました." _
           & vbCrLf & " " & ex.Message & vbCrLf _
           & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            dbCommand.Dispose()
        End Try
        If bolDBConnect = True Then pOLEDBDisConnectDB(pOLEDB)
        pOLEDBUpdateTJPGINFORotation = eReturn
    End Function
End Module
