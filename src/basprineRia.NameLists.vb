' Reads and writes the photo database's lookup tables through the shared OLE DB connection pOLEDB.
' The methods fill WinForms ListBox controls or a string array, register ComboBox values, delete
' rows, and insert or update an address row. Each method follows the same path. If
' basAccessDB.pbolOLEDBConnect is False, it opens pOLEDB through pConnectPhotoInfoMDB and notes
' that it did; it then runs its SQL with positional ? parameters, and closes the connection
' afterwards only if it opened it. Errors in the main statement are caught and shown in a MsgBox,
' so callers get eRetCode.failed instead of an exception. Every value read back passes through
' pIn2String.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Module basprineRia

    ''' <summary>
    ''' ComboBoxの項目をM_NAMELISTに登録する(未登録の値のみ)
    ''' </summary>
    ''' <returns>eRetCode</returns>
    Public Function pOLEDBWriteMNameList2ComboBox(ByVal strKeyName As String, ByRef objCmbBox As ComboBox) As eRetCode
        ' The result turns ok only after the whole loop finishes. An exception on any item leaves
        ' it failed, even though items handled earlier may already have been inserted.
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        ' True only when this call opened pOLEDB. The connection is then closed at the end, so a
        ' connection the caller already held stays open.
        Dim mbolDBConnect As Boolean = False
        Dim bolread As Boolean = False
        Dim mintList As Integer = 0
        ' Sums the row counts returned by each INSERT, so it counts newly registered items.
        Dim intInsCount As Integer = 0

        ' A failed connect returns at once, before any work. The outcome is also left in the
        ' shared pRetVal.
        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If

        Try
            mcmd.Connection = pOLEDB
            ' Each item is checked and, if absent, inserted before the next one is read, so a
            ' value repeated in the ComboBox is inserted once. Example: items A, B, A with only A
            ' stored for the key: A is found, B is inserted, the second A is found, and
            ' intInsCount ends at 1.
            For mintList = 0 To objCmbBox.Items.Count - 1
                bolread = False
                mSQL = "Select "
                mSQL = mSQL & " 値 "
                mSQL = mSQL & " From M_NAMELIST "
                mSQL = mSQL & " Where 分類 = ? "
                mSQL = mSQL & " And 値 = ? "
                mcmd.CommandText = mSQL
                ' The one command object is reused for the SELECT and the INSERT on every pass, so
                ' old parameters must be cleared. OLE DB binds ? by position, so AddWithValue
                ' calls must follow placeholder order; the @ names are ignored.
                mcmd.Parameters.Clear()
                ' A Nothing key is sent as an empty string, not as NULL.
                mcmd.Parameters.AddWithValue("@分類", If(strKeyName, ""))
                ' The value is normalized by pIn2String in both the lookup and the insert, so the
                ' stored text is exactly what was searched for.
                mcmd.Parameters.AddWithValue("@値", pIn2String(objCmbBox.Items.Item(mintList).ToString, False))
                mRs = mcmd.ExecuteReader

                ' Only existence matters: the first row read sets bolread and the loop exits at
                ' once.
                If mRs.HasRows = True Then
                    Do While mRs.Read
                        bolread = True
                        Exit Do
                    Loop
                End If
                ' Closed before the INSERT, because an OLE DB connection cannot run another
                ' command while a data reader is open on it.
                mRs.Close()

                If bolread = False Then

                    mSQL = "InSert Into M_NAMELIST ("
                    mSQL = mSQL & " 分類"
                    mSQL = mSQL & " ,値"
                    mSQL = mSQL & " ,作成日"
                    mSQL = mSQL & " ,更新日" & vbCrLf
                    mSQL = mSQL & " )Values ("
                    mSQL = mSQL & " ? "
                    mSQL = mSQL & ",? "
                    ' Both timestamps are inlined as quoted text in yyyy/MM/dd HH:mm:ss form. Now
                    ' is read separately for each column, so the two can differ when a second
                    ' ticks over between the reads.
                    mSQL = mSQL & ",'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "' "
                    mSQL = mSQL & ",'" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "' "
                    mSQL = mSQL & ") "
                    mcmd.CommandText = mSQL
                    mcmd.Parameters.Clear()
                    mcmd.Parameters.AddWithValue("@分類", If(strKeyName, ""))
                    mcmd.Parameters.AddWithValue("@値", pIn2String(objCmbBox.Items.Item(mintList).ToString, False))
                    intInsCount = intInsCount + mcmd.ExecuteNonQuery
                End If
            Next
            If mRs IsNot Nothing Then mRs.Close()
            mRetVal = eRetCode.ok
        Catch ex As Exception
            ' Shows the error to the user; mRetVal keeps its failed value.
            MsgBox("pOLEDBWriteMNameList2ComboBoxで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mcmd.Dispose()
        End Try
        ' Placed after the Try, so the connection this call opened is closed whether or not an
        ' error occurred.
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        Return mRetVal
    End Function

    ''' <summary>
    ''' M_NAMELIST、キーと値のデータを削除する
    ''' </summary>
    Public Function pOLEDBDeleteMNameList2Atai(ByVal strKeyName As String, ByVal strAtai As String) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        Try
            mcmd.Connection = pOLEDB

            ' Deletes every row matching both key and value. Zero matches is not an error and
            ' still returns ok.
            mSQL = "Delete "
            mSQL = mSQL & " From M_NAMELIST "
            mSQL = mSQL & " Where 分類 = ? "
            mSQL = mSQL & " And 値 = ? "
            mcmd.CommandText = mSQL
            ' Positional binding: 分類 first, 値 second, matching the placeholder order.
            mcmd.Parameters.AddWithValue("@分類", If(strKeyName, ""))
            ' strAtai is normalized the same way as in pOLEDBWriteMNameList2ComboBox, so a value
            ' registered there is matched here. A Nothing strAtai throws on ToString, which the
            ' Catch turns into failed.
            mcmd.Parameters.AddWithValue("@値", pIn2String(strAtai.ToString, False))
            mcmd.ExecuteNonQuery()

            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBDeleteMNameList2Ataiで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        Return mRetVal
    End Function

    ''' <summary>
    ''' S_PHOTEFRAMEから該当出力名のデータ全てを削除する
    ''' </summary>
    Public Function pOLEDBDeleteSPHOTEFRAME2Name(ByVal strName As String) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        Try
            mcmd.Connection = pOLEDB

            ' Removes every S_PHOTEFRAME row carrying this output name, however many there are. No
            ' match still returns ok.
            mSQL = "Delete "
            mSQL = mSQL & " From S_PHOTEFRAME "
            mSQL = mSQL & " WHERE 出力名 = ? "
            mcmd.CommandText = mSQL
            ' A Nothing name becomes an empty string, so only rows with an empty 出力名 would match.
            mcmd.Parameters.AddWithValue("@出力名", If(strName, ""))
            mcmd.ExecuteNonQuery()

            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBDeleteSPHOTEFRAME2Nameで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        Return mRetVal
    End Function

    ''' <summary>
    ''' M_PREFECTUREの都道府県名をListBoxに設定する
    ''' </summary>
    ''' <returns>eRetCode</returns>
    Public Function pOLEDBGetMPREFECTURE2ListBox(ByVal objList As ListBox) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False

        ' On a connect failure the method returns before Clear, so the ListBox keeps its previous
        ' items.
        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        ' BeginUpdate suspends repainting until EndUpdate, which runs after the disconnect whether
        ' or not the query failed.
        objList.Items.Clear()
        objList.BeginUpdate()
        Try
            mcmd.Connection = pOLEDB

            mSQL = "Select "
            mSQL = mSQL & " 都道府県名 "
            mSQL = mSQL & " From M_PREFECTURE "
            mcmd.CommandText = mSQL
            ' No ORDER BY, so items appear in the order the provider returns them.
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    ' Unlike the other ListBox loaders, blank names are added too.
                    objList.Items.Add(pIn2String(mRs.Item("都道府県名"), False))
                Loop
            End If
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBGetMPREFECTURE2ListBosで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            If mRs IsNot Nothing Then mRs.Close()
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        objList.EndUpdate()
        Return mRetVal
    End Function

    ''' <summary>
    ''' M_PREFECTUREからstring[]のリストを作成(都道府県名)
    ''' </summary>
    ''' <returns>eRetCode</returns>
    Public Function pOLEDBGetMPREFECTURE2Name(ByRef rPrif() As String) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        ' Replaces the caller's array with a single element. Index 0 is not filled by this method.
        ReDim rPrif(0)
        Try
            mcmd.Connection = pOLEDB

            mSQL = "Select "
            mSQL = mSQL & " 都道府県名 "
            mSQL = mSQL & " From M_PREFECTURE "
            mcmd.CommandText = mSQL
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    ' mintstrPrif is declared outside this method. It is incremented per row and
                    ' becomes the new upper bound, so the array grows by one element per row.
                    ' Example: if it is 0 on entry and three rows come back, names land in indices
                    ' 1 to 3 and the array has four elements.
                    mintstrPrif = mintstrPrif + 1
                    ReDim Preserve rPrif(mintstrPrif)
                    rPrif(mintstrPrif) = pIn2String(mRs.Item("都道府県名"), False)
                Loop
            End If
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBGetMPREFECTURE2Nameで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mRs.Close()
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        Return mRetVal
    End Function

    ''' <summary>
    ''' ブックマークList取得
    ''' </summary>
    ''' <param name="objList"></param>
    Public Function pOLEDBGetBookMark2ListBox(ByVal objList As ListBox, Optional bolClose As Boolean = False) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False
        Dim strAdd As String = ""

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        objList.Items.Clear()
        objList.BeginUpdate()
        ' The close entry is added before any data, so it is always index 0. It remains even if
        ' the query then fails.
        If bolClose = True Then
            objList.Items.Add(pMSG_CLOSE)
        End If
        Try
            mcmd.Connection = pOLEDB

            mSQL = "Select "
            mSQL = mSQL & " お気に入り,緯度数値,経度数値 "
            mSQL = mSQL & " From M_GEOINFO "
            ' The SQL drops NULL favourites; empty strings are dropped later in the loop.
            mSQL = mSQL & " Where お気に入り is not null"
            mcmd.CommandText = mSQL
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    strAdd = pIn2String(mRs.Item("お気に入り"), False)
                    If strAdd <> "" Then
                        ' Example: favourite Home at latitude 35.1 and longitude 139.2 gives Home,
                        ' a tab, pSPASE_100, 35.1, a tab, then 139.2. The three fields are
                        ' separated by tab characters.
                        strAdd = strAdd & ControlChars.Tab & pSPASE_100 & pIn2String(mRs.Item("緯度数値"), False) & ControlChars.Tab & pIn2String(mRs.Item("経度数値"), False)
                        objList.Items.Add(strAdd)
                    End If
                Loop
            End If
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBGetBookMark2ListBoxで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mRs.Close()
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        objList.EndUpdate()
        Return mRetVal
    End Function

    ''' <summary>
    ''' ALBUM取得
    ''' </summary>
    ''' <param name="objList"></param>
    Public Function pOLEDBGetAlbum2ListBox(ByVal objList As ListBox) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False
        Dim strAdd As String = ""

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        objList.Items.Clear()
        objList.BeginUpdate()
        Try
            mcmd.Connection = pOLEDB

            ' GROUP BY yields one row per distinct album name. It uses only files whose ファイル削除フラグ
            ' is 0 and whose ごみ箱フラグ is not 1. No ORDER BY is given.
            mSQL = "Select "
            mSQL = mSQL & " アルバム名 "
            mSQL = mSQL & " From T_JPGINFO "
            mSQL = mSQL & " Where アルバム名 is not null"
            mSQL = mSQL & " And ファイル削除フラグ = 0 "
            mSQL = mSQL & " And ごみ箱フラグ <> 1 "
            mSQL = mSQL & " Group by アルバム名 "
            mcmd.CommandText = mSQL
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    strAdd = pIn2String(mRs.Item("アルバム名"), False)
                    ' A name that pIn2String turns into an empty string is skipped.
                    If strAdd <> "" Then
                        objList.Items.Add(strAdd)
                    End If
                Loop
            End If
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBGetAlbum2ListBoxで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mRs.Close()
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        objList.EndUpdate()
        Return mRetVal
    End Function

    ''' <summary>
    ''' 分類取得
    ''' </summary>
    ''' <param name="objList"></param>
    Public Function pOLEDBGetBunrui2ListBox(ByVal objList As ListBox) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False
        Dim strAdd As String = ""

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        objList.Items.Clear()
        objList.BeginUpdate()
        Try
            mcmd.Connection = pOLEDB

            ' Same shape as the album query, applied to 分類名: one entry per distinct classification
            ' among files not deleted and not flagged 1 in ごみ箱フラグ.
            mSQL = "Select "
            mSQL = mSQL & " 分類名 "
            mSQL = mSQL & " From T_JPGINFO "
            mSQL = mSQL & " Where 分類名 is not null"
            mSQL = mSQL & " And ファイル削除フラグ = 0 "
            mSQL = mSQL & " And ごみ箱フラグ <> 1 "
            mSQL = mSQL & " Group by 分類名 "
            mcmd.CommandText = mSQL
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    strAdd = pIn2String(mRs.Item("分類名"), False)
                    If strAdd <> "" Then
                        objList.Items.Add(strAdd)
                    End If
                Loop
            End If
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBGetBunrui2ListBoxで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mRs.Close()
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        objList.EndUpdate()
        Return mRetVal
    End Function

    ''' <summary>
    ''' 店舗取得
    ''' </summary>
    ''' <param name="objList"></param>
    Public Function pOLEDBGetTenpo2ListBox(ByVal objList As ListBox, Optional ByVal bol都道府県 As Boolean = False, Optional bol閉じる As Boolean = False) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False
        Dim strAdd As String = ""

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        objList.Items.Clear()
        objList.BeginUpdate()
        ' As in the bookmark list, the close entry goes first, so data items start at index 1 when
        ' it is present.
        If bol閉じる = True Then
            objList.Items.Add(pMSG_CLOSE)
        End If
        Try
            mcmd.Connection = pOLEDB

            ' Selects between two queries: plain distinct store names, or distinct prefecture and
            ' store pairs.
            If bol都道府県 = False Then
                mSQL = "Select "
                mSQL = mSQL & " 施設店舗名 "
                mSQL = mSQL & " From T_JPGINFO "
                mSQL = mSQL & " Where 施設店舗名 is not null"
                mSQL = mSQL & " And ファイル削除フラグ = 0 "
                ' This branch requires ごみ箱フラグ = 0, a stricter test than the <> 1 used by the album
                ' and classification lists.
                mSQL = mSQL & " And ごみ箱フラグ  = 0"
                mSQL = mSQL & " Group by 施設店舗名 "
            Else
                ' The inner join matches T_JPGINFO and M_GEOINFO on exact equality of both
                ' coordinates, so a photo without an identical M_GEOINFO point is left out. Each
                ' distinct pair appears once. HAVING removes pairs with an empty prefecture or
                ' store, and rows are sorted by prefecture.
                mSQL = "SELECT "
                mSQL = mSQL & " m.都道府県名"
                mSQL = mSQL & " , t.施設店舗名"
                mSQL = mSQL & " FROM "
                mSQL = mSQL & "   T_JPGINFO AS t "
                mSQL = mSQL & "       INNER JOIN M_GEOINFO AS m "
                mSQL = mSQL & "           ON  t.経度数値 = m.経度数値 "
                mSQL = mSQL & "           AND t.緯度数値 = m.緯度数値 "
                mSQL = mSQL & " WHERE t.ファイル削除フラグ  = 0"
                mSQL = mSQL & " And   t.ごみ箱フラグ  = 0"
                mSQL = mSQL & " GROUP BY m.都道府県名, t.施設店舗名"
                mSQL = mSQL & " HAVING m.都道府県名 <>''"
                mSQL = mSQL & "  AND   t.施設店舗名 <>''"
                mSQL = mSQL & " ORDER BY m.都道府県名"
            End If

            mcmd.CommandText = mSQL
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    If bol都道府県 = False Then
                        strAdd = pIn2String(mRs.Item("施設店舗名"), False)
                    Else
                        ' Example: prefecture P with store S becomes the item P:S.
                        strAdd = pIn2String(mRs.Item("都道府県名"), False) & ":" & pIn2String(mRs.Item("施設店舗名"), False)
                    End If
                    If strAdd <> "" Then
                        objList.Items.Add(strAdd)
                    End If
                Loop
            End If
            mRs.Close()
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBGetTenpo2ListBoxで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        objList.EndUpdate()
        Return mRetVal
    End Function

    ''' <summary>
    ''' 写真枠の名前を取得
    ''' </summary>
    ''' <param name="objList"></param>
    Public Function pOLEDBGetSPHOTEFRAME2NameListBox(ByVal objList As ListBox) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False
        Dim strAdd As String = ""

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        objList.Items.Clear()
        objList.BeginUpdate()
        Try
            mcmd.Connection = pOLEDB

            ' One entry per distinct 出力名 in S_PHOTEFRAME, in provider order; blank names are
            ' skipped below.
            mSQL = "SELECT "
            mSQL = mSQL & " s.出力名"
            mSQL = mSQL & " FROM "
            mSQL = mSQL & "   S_PHOTEFRAME AS s "
            mSQL = mSQL & " GROUP BY s.出力名"

            mcmd.CommandText = mSQL
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    strAdd = pIn2String(mRs.Item("出力名"), False)
                    If strAdd <> "" Then
                        objList.Items.Add(strAdd)
                    End If
                Loop
            End If
            mRs.Close()
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBGetSPHOTEFRAMEName2ListBoxで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        objList.EndUpdate()
        Return mRetVal
    End Function

    ''' <summary>
    ''' 写真枠の出力名に該当するファイルを取得
    ''' </summary>
    ''' <param name="strName">出力名</param>
    ''' <param name="objListFile">ファイル一覧</param>
    Public Function pOLEDBGetSPHOTEFRAME2NameFileListBox(ByVal strName As String, ByVal objListFile As ListBox) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        Dim mbolDBConnect As Boolean = False
        Dim strAdd As String = ""

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        objListFile.Items.Clear()
        objListFile.BeginUpdate()
        Try
            mcmd.Connection = pOLEDB

            mSQL = "SELECT "
            mSQL = mSQL & " s.* "
            mSQL = mSQL & " FROM "
            mSQL = mSQL & "   S_PHOTEFRAME AS s "
            mSQL = mSQL & " WHERE s.出力名 = ? "

            mcmd.CommandText = mSQL
            ' A Nothing name is matched as an empty string.
            mcmd.Parameters.AddWithValue("@出力名", If(strName, ""))
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    ' The photo date is passed to pIn2String with the format yy/MM/dd. Every
                    ' matching row is added, with no blank filter.
                    strAdd = pIn2String(mRs.Item("写真日付"), False, "yy/MM/dd")
                    strAdd = strAdd & ControlChars.Tab & pIn2String(mRs.Item("ファイルキー"), False)
                    ' The third field is pSPASE_100 followed by the path and file name joined by
                    ' pAdd_PathFile. Each item has the form date, tab, file key, tab, path.
                    strAdd = strAdd & ControlChars.Tab & pSPASE_100 & pAdd_PathFile(pIn2String(mRs.Item("パス名"), False), pIn2String(mRs.Item("出力ファイル名"), False))
                    objListFile.Items.Add(strAdd)
                Loop
            End If
            mRs.Close()
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBGetSPHOTEFRAME2NameFileListBoxで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        objListFile.EndUpdate()
        Return mRetVal
    End Function

    ''' <summary>
    ''' Records coordinates for an address name in M_ADDRESS. It looks the name up after
    ''' DeleteAddressNameKeyWord, inserts a new row when none is found, and otherwise updates the
    ''' coordinates and 更新日 of the matching rows.
    ''' </summary>
    Public Function pOLEDBWriteMAddress(ByVal dblIdo As Double, ByVal dblKeido As Double, ByVal strName As String) As eRetCode
        Dim mRetVal As eRetCode = eRetCode.failed
        Dim mcmd As OleDb.OleDbCommand = New OleDb.OleDbCommand
        Dim mRs As OleDb.OleDbDataReader = Nothing
        Dim mSQL As String = ""
        ' True means insert. It is set False only when the lookup finds a row.
        Dim mbolread As Boolean = True
        Dim mbolDBConnect As Boolean = False

        If basAccessDB.pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then Return eRetCode.failed
            mbolDBConnect = True
        End If
        mcmd.Connection = pOLEDB

        Try
            mSQL = "Select "
            mSQL = mSQL & " 住所名 "
            mSQL = mSQL & " From M_ADDRESS "
            mSQL = mSQL & " Where 住所名 = ? "
            mcmd.CommandText = mSQL
            mcmd.Parameters.Clear()
            ' The name is cleaned by DeleteAddressNameKeyWord before the lookup, so names
            ' differing only in what that function removes count as the same.
            mcmd.Parameters.AddWithValue("@住所名", If(DeleteAddressNameKeyWord(strName), ""))
            mRs = mcmd.ExecuteReader

            If mRs.HasRows = True Then
                Do While mRs.Read
                    mbolread = False
                    Exit Do
                Loop
            End If
        Catch ex As Exception

        Finally
            If mRs IsNot Nothing Then mRs.Close()
            mcmd.Dispose()
        End Try
        ' Second phase: after the lookup, the command is pointed at pOLEDB again for the write.
        mcmd.Connection = pOLEDB
        Try
            mcmd.Parameters.Clear()
            If mbolread = True Then
                ' The insert stores the name after DeleteAddressNameKeyWord, and the lookup and
                ' the update match that same name.
                mSQL = " InSert Into M_ADDRESS ( "
                mSQL = mSQL & " 緯度数値 "
                mSQL = mSQL & " ,経度数値 "
                mSQL = mSQL & " ,住所名 "
                mSQL = mSQL & " ) Values ("
                ' Coordinates are written as literals from Double.ToString, not as parameters.
                ' Only the name is bound.
                mSQL = mSQL & " " & dblIdo.ToString
                mSQL = mSQL & " ," & dblKeido.ToString
                mSQL = mSQL & " ,?"
                mSQL = mSQL & " ) "
                mcmd.Parameters.AddWithValue("@住所名", If(DeleteAddressNameKeyWord(strName), ""))
            Else
                ' The UPDATE changes every row with this cleaned name, not just the first one
                ' found.
                mSQL = " UpDate M_ADDRESS Set "
                mSQL = mSQL & " 緯度数値 = " & dblIdo.ToString
                mSQL = mSQL & " ,経度数値 = " & dblKeido.ToString
                ' In Access SQL the # characters delimit a date literal, unlike the quoted text
                ' used for M_NAMELIST timestamps.
                mSQL = mSQL & " ,更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
                mSQL = mSQL & " Where 住所名 = ?"
                mcmd.Parameters.AddWithValue("@住所名", If(DeleteAddressNameKeyWord(strName), ""))
            End If
            mcmd.CommandText = mSQL
            mcmd.ExecuteNonQuery()
            ' ok is set only after the write succeeds. A lookup error alone does not stop an ok
            ' result.
            mRetVal = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBWriteMAddressで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
        Finally
            mcmd.Dispose()
        End Try
        If mbolDBConnect = True Then Call pOLEDBDisConnectDB(pOLEDB)
        Return mRetVal
    End Function

End Module
