' Reads and updates photo records in T_JPGINFO and lookup data in M_GEOINFO and M_NAMELIST over
' the shared OLE DB connection pOLEDB. Every function follows one pattern. If pbolOLEDBConnect is
' False, it opens pOLEDB through pConnectPhotoInfoMDB and closes it again before returning.
' Otherwise it borrows the connection the caller already opened, so a caller can open once around
' a batch of calls. Each function builds its SQL as text with ? placeholders bound by position,
' shows errors in a MsgBox instead of throwing, and reports back through an eRetCode, ByRef
' outputs or a returned string. Photo rows and addresses are linked by exact equality of the
' numeric latitude and longitude columns.
Partial Module basprineRia
    '--------------------------------------------------------------------------------------------------------
    '（機能）T_JPGINFOを取得する
    '（引数）strKey：キー
    '（戻値）True:成功    False:失敗
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBGetTJPGINFO(ByVal strKey As String, ByRef rInfJPG As pInftJPGinf) As eRetCode
        ' Starts as failed and becomes ok only after every field has been copied. An exception
        ' part-way, for example CDate on an unreadable 撮影日DB, leaves failed with rInfJPG partly
        ' filled. When no row matches, rInfJPG is left untouched.
        pOLEDBGetTJPGINFO = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pDR As OleDb.OleDbDataReader = Nothing
        Dim pSQL As String = ""
        ' True only when this call opened the connection itself. It decides whether the connection
        ' is closed at the end, so a connection opened by the caller stays open for the caller's
        ' next call.
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            ' pRetVal is a module-level variable, not a local, so every function that connects
            ' overwrites it.
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBGetTJPGINFO = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        Try
            '----< 指定対象を取得　>-----
            pCmd.Connection = pOLEDB
            pSQL = "Select "
            pSQL = pSQL & " t.* "
            pSQL = pSQL & " ,m.住所名 as 住所"
            pSQL = pSQL & " From T_JPGINFO as t"
            ' The LEFT OUTER JOIN keeps the photo even when no M_GEOINFO row has the same
            ' coordinates, and 住所 is then null. Both 経度数値 and 緯度数値 must be numerically equal for
            ' the address to attach.
            pSQL = pSQL & "   LEFT OUTER JOIN M_GEOINFO as m"
            pSQL = pSQL & "        ON t.経度数値 = m.経度数値"
            pSQL = pSQL & "        AND t.緯度数値 = m.緯度数値"
            pSQL = pSQL & " Where t.ファイルキー = ? "
            pCmd.CommandText = pSQL
            ' OleDb binds ? by position and ignores the name. A Nothing key is sent as an empty
            ' string, which matches only rows whose key is empty.
            pCmd.Parameters.AddWithValue("@ファイルキー", If(strKey, ""))
            pDR = pCmd.ExecuteReader()
            If pDR.HasRows Then
                ' Only the first row is used. Exit Do ends the loop after one record, even if the
                ' key appears more than once.
                Do While (pDR.Read())
                    rInfJPG.strId = pIn2String(pDR.Item("ID")) 'id自動採番id
                    rInfJPG.infJPG.strMakerName = pIn2String(pDR.Item("メーカー名")) 'String=15
                    rInfJPG.infJPG.strDeviceName = pIn2String(pDR.Item("カメラ機種")) 'String=16
                    ' The same 緯度文字列 and 経度文字列 columns fill both the display pair and the DB pair,
                    ' so right after loading the two pairs are equal.
                    rInfJPG.infJPG.strIdo = pIn2String(pDR.Item("緯度文字列")) 'String=8
                    rInfJPG.infJPG.strKeido = pIn2String(pDR.Item("経度文字列")) 'String=9
                    rInfJPG.infJPG.strIdoDB = pIn2String(pDR.Item("緯度文字列")) 'String=8
                    rInfJPG.infJPG.strKeidoDB = pIn2String(pDR.Item("経度文字列")) 'String=9
                    rInfJPG.infJPG.dblIdo = pIn2Number(pDR.Item("緯度数値")) 'String=8
                    rInfJPG.infJPG.dblKeido = pIn2Number(pDR.Item("経度数値")) 'String=9                    
                    rInfJPG.infJPG.datPhoto = CDate(pDR.Item("撮影日DB")) 'Date=6
                    ' The image itself is not loaded here and is always left as Nothing.
                    rInfJPG.infJPG.objBmp = Nothing '写真
                    ' The full path is joined from the stored folder and file name, so relocating
                    ' a file only needs パス名 changed, which pOLEDBUpdateTJPGINFO2Folder does.
                    rInfJPG.infJPG.infF.FullName = pAdd_PathFile(pIn2String(pDR.Item("パス名")), pIn2String(pDR.Item("ファイル名")))
                    rInfJPG.infJPG.infF.Name = pIn2String(pDR.Item("ファイル名"))
                    rInfJPG.infJPG.infF.Size = CDbl(pIn2String(pDR.Item("ファイルサイズ")))
                    rInfJPG.dblIdo = rInfJPG.infJPG.dblIdo
                    rInfJPG.dblKeido = rInfJPG.infJPG.dblKeido
                    rInfJPG.int明るさ = pIn2Number(pDR.Item("明るさ")) '8
                    rInfJPG.strColor = pIn2String(pDR.Item("色変換")) '8
                    ' The key comes from the argument, not from the row.
                    rInfJPG.strKey = strKey
                    rInfJPG.strアルバム名 = pIn2String(pDR.Item("アルバム名"))
                    rInfJPG.intいいね = pIn2Number(pDR.Item("いいねフラグ"))
                    rInfJPG.str分類 = pIn2String(pDR.Item("分類名"))
                    rInfJPG.str施設店舗 = pIn2String(pDR.Item("施設店舗名"))
                    rInfJPG.strコメント = pIn2String(pDR.Item("コメント"))
                    rInfJPG.strURL = pIn2String(pDR.Item("URL"))
                    rInfJPG.str星 = pIn2String(pDR.Item("ほし"))
                    rInfJPG.strTEL = pIn2String(pDR.Item("TEL"))
                    rInfJPG.strおススメ度 = pIn2String(pDR.Item("おススメ度"))
                    rInfJPG.str食べたもの = pIn2String(pDR.Item("食べたもの"))
                    rInfJPG.int価格 = pIn2Number(pDR.Item("価格"))
                    rInfJPG.str味 = pIn2String(pDR.Item("味"))
                    rInfJPG.strだし = pIn2String(pDR.Item("だし"))
                    rInfJPG.strあっさりこってり = pIn2String(pDR.Item("あっさりこってり度"))
                    rInfJPG.strめん = pIn2String(pDR.Item("めん"))
                    rInfJPG.str辛さ = pIn2String(pDR.Item("辛さ"))
                    rInfJPG.strとっぴんぐ = pIn2String(pDR.Item("とっぴんぐ"))
                    rInfJPG.str混み具合 = pIn2String(pDR.Item("行ったときの混み具合"))
                    rInfJPG.str待ち時間 = pIn2String(pDR.Item("待ち時間"))
                    rInfJPG.intDustBoxFlg = pIn2Number(pDR.Item("ごみ箱フラグ"))
                    ' Read from the 住所 alias produced by the join, not from a T_JPGINFO column.
                    rInfJPG.str住所名 = pIn2String(pDR.Item("住所"))
                    rInfJPG.int回転角度 = pIn2Number(pDR.Item("回転角度"))
                    pOLEDBGetTJPGINFO = eRetCode.ok
                    Exit Do
                Loop
            End If

        Catch ex As Exception
            MsgBox("pOLEDBTJPGINFOで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            ' The reader is closed before the command is disposed and before the connection may be
            ' closed below.
            If pDR IsNot Nothing Then pDR.Close()
            pCmd.Dispose()
        End Try
        'もし、元がバラバラだったら、切断する

        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function
    '--------------------------------------------------------------------------------------------------------
    '（機能）T_JPGINFOのごみ箱フラグを更新する（出力対象から除外にしている分）
    '（引数）strKey:キー全体Is nothing か "" なら 全件を対象とする
    '（戻値）True:成功    False:失敗
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBUpdateTJPGINFO2OutPutDustBoxFlag(ByVal strKey As String, Optional ByVal bolSetDustBoxFlg As Boolean = False, Optional ByVal bolFileDelFlg As Boolean = False) As eRetCode
        ' Starts as failed and becomes ok only if ExecuteNonQuery completes without throwing.
        pOLEDBUpdateTJPGINFO2OutPutDustBoxFlag = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFO2OutPutDustBoxFlag = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        Try
            '指定されたレコードのごみ箱フラグを更新する
            pCmd.Connection = pOLEDB
            pSQL = "UpDate T_JPGINFO"
            pSQL = pSQL & " Set "
            ' There are three outcomes. With bolSetDustBoxFlg False, both flags become 0
            ' (restore). With it True and bolFileDelFlg True, both become 1. With True and False,
            ' the row goes to the dust box with ファイル削除フラグ 0. Example: (key, True, False) builds
            ' "Set ファイル削除フラグ = 0 ,ごみ箱フラグ = 1 , 更新日 = #...#".
            If bolSetDustBoxFlg = True Then
                If bolFileDelFlg = True Then
                    pSQL = pSQL & " ファイル削除フラグ = 1 "
                Else
                    pSQL = pSQL & " ファイル削除フラグ = 0 "
                End If
                pSQL = pSQL & ",ごみ箱フラグ = 1 "
            Else
                pSQL = pSQL & " ファイル削除フラグ = 0 "
                pSQL = pSQL & ",ごみ箱フラグ = 0 "
            End If
            ' The timestamp is written as an Access date literal between # signs, taken from local
            ' time via Now.
            pSQL = pSQL & ", 更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
            ' In VB a Nothing string compares equal to "", so both Nothing and "" leave out the
            ' WHERE clause and update every row of T_JPGINFO.
            If strKey = "" Then
                '全件更新
            Else
                pSQL = pSQL & " Where ファイルキー = ? "
                ' The parameter is added only when the WHERE placeholder exists, so the number of
                ' ? marks and parameters stays equal.
                pCmd.Parameters.AddWithValue("@ファイルキー", strKey)
            End If
            pCmd.CommandText = pSQL
            pCmd.ExecuteNonQuery()
            pOLEDBUpdateTJPGINFO2OutPutDustBoxFlag = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFO2OutPutDustBoxFlagで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            pCmd.Dispose()
        End Try

        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function
    '--------------------------------------------------------------------------------------------------------
    '（機能）T_JPGINFOのごみ箱フラグ NULLを0に更新する
    '（引数）
    '（戻値）True:成功    False:失敗
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBUpdateTJPGINFO2DustBoxFlagNull2Zero() As eRetCode
        ' Turns NULL flags into 0 because NULL never satisfies a SQL test such as ごみ箱フラグ = 0. Rows
        ' already holding 0 or 1 are not touched and keep their 更新日.
        pOLEDBUpdateTJPGINFO2DustBoxFlagNull2Zero = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFO2DustBoxFlagNull2Zero = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        Try
            'ごみ箱フラグがNULLのレコードを更新する
            pCmd.Connection = pOLEDB
            pSQL = "UpDate T_JPGINFO"
            pSQL = pSQL & " Set "
            pSQL = pSQL & " ごみ箱フラグ = 0 "
            pSQL = pSQL & ", 更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
            ' No parameters are needed; the whole statement is fixed text apart from the
            ' timestamp.
            pSQL = pSQL & " Where ごみ箱フラグ Is Null"
            pCmd.CommandText = pSQL
            pCmd.ExecuteNonQuery()
            pOLEDBUpdateTJPGINFO2DustBoxFlagNull2Zero = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFO2DustBoxFlagNull2Zeroで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            pCmd.Dispose()
        End Try

        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function
    '--------------------------------------------------------------------------------------------------------
    '（機能）T_JPGINFOのファイル削除フラグ NULLを0に更新する
    '（引数）
    '（戻値）True:成功    False:失敗
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBUpdateTJPGINFO2FileDelFlagNull2Zero() As eRetCode
        ' Same NULL-to-0 conversion for ファイル削除フラグ, which lets such rows pass the ファイル削除フラグ = 0
        ' filter in pOLEDBGetIdoKeido2File.
        pOLEDBUpdateTJPGINFO2FileDelFlagNull2Zero = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFO2FileDelFlagNull2Zero = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        Try
            'ファイル削除フラグがNULLのレコードを更新する
            pCmd.Connection = pOLEDB
            pSQL = "UpDate T_JPGINFO"
            pSQL = pSQL & " Set "
            ' Unlike the dust-box version, this statement does not stamp 更新日.
            pSQL = pSQL & " ファイル削除フラグ = 0 "
            pSQL = pSQL & " Where ファイル削除フラグ Is Null"
            pCmd.CommandText = pSQL
            pCmd.ExecuteNonQuery()
            pOLEDBUpdateTJPGINFO2FileDelFlagNull2Zero = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFO2FileDelFlagNull2Zeroで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            pCmd.Dispose()
        End Try

        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function

    '--------------------------------------------------------------------------------------------------------
    '（機能）T_JPGINFOの明るさを更新する
    '（引数）strKey：キー
    '       intBrightness:明るさ
    '（戻値）True:成功    False:失敗
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBUpdateTJPGINFO2Brightness(ByVal strKey As String, ByVal intBrightness As Integer) As eRetCode
        ' Updates a single row's 明るさ and 更新日. A key that matches no row still returns ok, because
        ' the affected-row count is not checked.
        pOLEDBUpdateTJPGINFO2Brightness = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFO2Brightness = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        Try
            '指定されたレコードの明るさを更新する
            pCmd.Connection = pOLEDB
            pSQL = "UpDate T_JPGINFO"
            pSQL = pSQL & " Set "
            ' The brightness is written into the SQL as integer text, so -20 gives "明るさ = -20".
            ' Only the key is a bound parameter.
            pSQL = pSQL & " 明るさ = " & intBrightness.ToString
            pSQL = pSQL & ", 更新日 = #" & Format(Now, "yyyy/MM/dd HH:mm:ss") & "#"
            pSQL = pSQL & " Where ファイルキー = ? "
            pCmd.CommandText = pSQL
            pCmd.Parameters.AddWithValue("@ファイルキー", If(strKey, ""))
            pCmd.ExecuteNonQuery()
            pOLEDBUpdateTJPGINFO2Brightness = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFO2Brightnessで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            pCmd.Dispose()
        End Try

        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function
    '--------------------------------------------------------------------------------------------------------
    '（機能）T_JPGINFOのフォルダを更新する
    '（引数）strKey：キー
    '       strFolder:フォルダ
    '（戻値）True:成功    False:失敗
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBUpdateTJPGINFO2Folder(ByVal strKey As String, ByVal strFolder As String) As eRetCode
        ' Moving a photo to a new folder is recorded by rewriting パス名 for that key.
        pOLEDBUpdateTJPGINFO2Folder = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBUpdateTJPGINFO2Folder = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        Try
            '指定されたレコードのフォルダを更新する
            pCmd.Connection = pOLEDB
            pSQL = "UpDate T_JPGINFO"
            pSQL = pSQL & " Set "
            pSQL = pSQL & " パス名 = ?"
            ' A new folder also resets ファイル削除フラグ to 0, so the row counts as a present file again.
            ' 更新日 is not changed here.
            pSQL = pSQL & ", ファイル削除フラグ = 0 "
            pSQL = pSQL & " Where ファイルキー = ? "
            pCmd.CommandText = pSQL
            ' Parameters are added in placeholder order, パス名 then ファイルキー. OleDb ignores the names,
            ' so swapping these two lines would swap the values.
            pCmd.Parameters.AddWithValue("@パス名", If(strFolder, ""))
            pCmd.Parameters.AddWithValue("@ファイルキー", If(strKey, ""))
            pCmd.ExecuteNonQuery()
            pOLEDBUpdateTJPGINFO2Folder = eRetCode.ok
        Catch ex As Exception
            MsgBox("pOLEDBUpdateTJPGINFO2Folderで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            pCmd.Dispose()
        End Try

        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function
    '--------------------------------------------------------------------------------------------------------
    '（機能）M_GEOINFOから、住所名の緯度経度を取得する
    '（引数）住所名:ByRef stirng
    '        住所名:ByRef stirng
    '（戻値）pOLEDBGetAddressName2IdoKeido
    '        住所名はセット済みinputで入ってきている
    '        緯度：ByRef Double
    '        経度：ByRef Double
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBGetAddressName2IdoKeido(ByRef strAddressName As String, ByRef rIdo As Double, ByRef rKeido As Double) As eRetCode
        ' Returns ok only when both found coordinates are non-zero (checked at the end). A missing
        ' name, a query error and a stored 0 therefore all give failed. Example: a row with 緯度数値
        ' 35.6 and 経度数値 0 still returns failed.
        pOLEDBGetAddressName2IdoKeido = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pDR As OleDb.OleDbDataReader = Nothing
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBGetAddressName2IdoKeido = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        ' The outputs are reset only after connecting succeeds. If connecting fails, the caller's
        ' previous values stay in rIdo and rKeido.
        rIdo = 0
        rKeido = 0

        Try
            '----< 指定対象を取得　>-----
            pCmd.Connection = pOLEDB
            pSQL = "Select "
            pSQL = pSQL & " 緯度数値,経度数値 "
            pSQL = pSQL & " From M_GEOINFO "
            pSQL = pSQL & " Where 住所名 = ? "
            pCmd.CommandText = pSQL
            ' strAddressName is ByRef but only read. The match on 住所名 is exact text equality.
            pCmd.Parameters.AddWithValue("@住所名", If(strAddressName, ""))
            pDR = pCmd.ExecuteReader()
            If pDR.HasRows Then
                ' Only the first matching row is taken when several rows share the same address
                ' name.
                Do While (pDR.Read())
                    rIdo = pIn2Number(pDR.Item("緯度数値"))
                    rKeido = pIn2Number(pDR.Item("経度数値"))
                    Exit Do
                Loop
            End If


        Catch ex As Exception
            MsgBox("pOLEDBGetIdoKeido2AddressNameで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            If pDR IsNot Nothing Then pDR.Close()
            pCmd.Dispose()
        End Try
        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        If (rIdo <> 0) And (rKeido <> 0) Then
            pOLEDBGetAddressName2IdoKeido = eRetCode.ok
        End If
    End Function
    '--------------------------------------------------------------------------------------------------------
    '（機能）ファイル情報から、住所、都道府県と、Bookmarkの設定を取得する
    '（引数）
    '（戻値）True:成功    False:失敗
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBGetIdoKeido2AddressName(ByVal dblIdo As Double, ByVal dblKeido As Double, ByRef rName As String, ByRef rPrif As String, ByRef rBookMark As String) As eRetCode
        ' Looks up the address, prefecture and お気に入り for exact coordinates. When the stored
        ' prefecture is empty, it also writes a derived one back into M_GEOINFO.
        pOLEDBGetIdoKeido2AddressName = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pDR As OleDb.OleDbDataReader = Nothing
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        ' Set only when the prefecture had to be derived. It triggers the write-back in Finally.
        Dim bolUpdatePrif As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBGetIdoKeido2AddressName = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        ' Cleared before the query, so no match or an error hands the caller empty strings. These
        ' are the values that decide the return at the end.
        rName = ""
        rPrif = ""
        rBookMark = ""

        Try
            '----< 指定対象を取得　>-----
            pCmd.Connection = pOLEDB
            pSQL = "Select "
            pSQL = pSQL & " 住所名 "
            pSQL = pSQL & ",都道府県名 "
            pSQL = pSQL & ",お気に入り "
            pSQL = pSQL & " From M_GEOINFO "
            ' Coordinates are inserted as Double.ToString text and compared for exact equality, so
            ' a value rounded differently from the stored number finds no row.
            pSQL = pSQL & " Where 緯度数値 = " & dblIdo.ToString()
            pSQL = pSQL & " And 経度数値 = " & dblKeido.ToString()
            pCmd.CommandText = pSQL
            pDR = pCmd.ExecuteReader()
            If pDR.HasRows Then
                Do While (pDR.Read())
                    rName = pIn2String(pDR.Item("住所名"))
                    rPrif = pIn2String(pDR.Item("都道府県名"))
                    rBookMark = pIn2String(pDR.Item("お気に入り"))
                    '2021.2.22
                    If rPrif.Length <> 0 Then
                    Else
                        '都道府県が取れてない場合は、住所を元に取得する
                        rPrif = getAddressName2Prif(rName)
                        ' Marks that the derived prefecture is missing from M_GEOINFO and must be
                        ' saved.
                        bolUpdatePrif = True
                    End If
                    Exit Do
                Loop
            End If

        Catch ex As Exception
            MsgBox("pOLEDBGetIdoKeido2AddressNameで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            ' The reader must be closed before the same command and connection can run the UPDATE
            ' below.
            If pDR IsNot Nothing Then pDR.Close()
            ' This runs in Finally, so the write-back happens whenever the flag was set. It has
            ' its own Try, so a failed write shows a message without changing the lookup outputs
            ' already filled.
            If bolUpdatePrif = True Then
                '都道府県が取れて居なかったので、都道府県を更新する
                pSQL = "Update M_GEOINFO"
                pSQL = pSQL & " Set "
                pSQL = pSQL & " 都道府県名 = ? "
                pSQL = pSQL & " Where 緯度数値 = " & dblIdo.ToString()
                pSQL = pSQL & " And 経度数値 = " & dblKeido.ToString()
                pCmd.CommandText = pSQL
                ' The SELECT bound no parameters, so this is the only one on pCmd and it binds to
                ' the single ?.
                pCmd.Parameters.AddWithValue("@都道府県名", If(rPrif, ""))
                Try
                    pCmd.ExecuteNonQuery()
                Catch ex2 As Exception
                    MsgBox("pOLEDBGetIdoKeido2AddressNameで処理エラーがありました." & vbCrLf & " " & ex2.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
                End Try
            End If
            pCmd.Dispose()
        End Try
        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        ' Success depends only on a non-empty address name, not on the prefecture or on whether
        ' the write-back worked.
        If rName <> "" Then
            pOLEDBGetIdoKeido2AddressName = eRetCode.ok
        End If
    End Function
    '--------------------------------------------------------------------------------------------------------
    '（機能）M_NAMELISTから、KeyNameに該当する値を取得し、ComboBoxのリストにセットする
    '（引数）
    '（戻値）True:成功    False:失敗
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBGetMNameList2ComboBox(ByRef strKeyName As String, ByRef rCmbBox As ComboBox) As eRetCode
        ' Fills the combo box with every 値 whose 分類 equals strKeyName, in whatever order the
        ' database returns them, since the query has no ORDER BY.
        pOLEDBGetMNameList2ComboBox = eRetCode.failed
        Dim pCmd As New OleDb.OleDbCommand
        Dim pDR As OleDb.OleDbDataReader = Nothing
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBGetMNameList2ComboBox = eRetCode.failed
                Exit Function
            End If
            bolConnected = True
        End If
        ' The list is cleared before querying, so a query error leaves it empty. If connecting
        ' fails, the function returns earlier and the list keeps its old items.
        rCmbBox.Items.Clear()

        Try
            '----< 指定対象を取得　>-----
            pCmd.Connection = pOLEDB
            pSQL = "Select "
            pSQL = pSQL & " 値 "
            pSQL = pSQL & " From M_NAMELIST "
            pSQL = pSQL & " Where 分類 = ? "
            pCmd.CommandText = pSQL
            pCmd.Parameters.AddWithValue("@分類", If(strKeyName, ""))
            pDR = pCmd.ExecuteReader()
            If pDR.HasRows Then
                Do While (pDR.Read())
                    ' Every row is added, including duplicates and values converted from null by
                    ' pIn2String.
                    rCmbBox.Items.Add(pIn2String(pDR.Item("値")))
                Loop
            End If
            pDR.Close()


        Catch ex As Exception
            MsgBox("pOLEDBGetMNameList2ComboBoxで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            pCmd.Dispose()
        End Try
        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        ' The return reflects only the item count. An empty category gives failed even though the
        ' query ran, the same as an error.
        If rCmbBox.Items.Count > 0 Then
            pOLEDBGetMNameList2ComboBox = eRetCode.ok
        End If
    End Function
    '--------------------------------------------------------------------------------------------------------
    '（機能）ファイルがない座標を取得する
    '（引数）
    '（戻値）ファイル名
    '（備考）
    '--------------------------------------------------------------------------------------------------------
    Public Function pOLEDBGetIdoKeido2File() As String
        ' Returns "" on connect failure, error or no usable row. Otherwise it returns the first
        ' candidate path that passes pChk_File.
        pOLEDBGetIdoKeido2File = ""
        Dim pCmd As New OleDb.OleDbCommand
        Dim pDR As OleDb.OleDbDataReader = Nothing
        Dim pSQL As String = ""
        Dim bolConnected As Boolean = False
        'すでに接続済みかを確認する
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                pOLEDBGetIdoKeido2File = ""
                Exit Function
            End If
            bolConnected = True
        End If

        Try

            '----< 指定対象を取得　>-----
            pCmd.Connection = pOLEDB
            pSQL = "Select "
            pSQL = pSQL & " ファイル名,パス名 "
            pSQL = pSQL & " From T_JPGINFO "
            ' Rows qualify when both original coordinates 緯度数値ORG and 経度数値ORG are non-zero and
            ' ファイル削除フラグ is exactly 0. A NULL flag fails that test, which is why
            ' pOLEDBUpdateTJPGINFO2FileDelFlagNull2Zero exists.
            pSQL = pSQL & " WHERE 緯度数値ORG <> 0"
            pSQL = pSQL & " AND   経度数値ORG <> 0"
            pSQL = pSQL & " AND   ファイル削除フラグ = 0"
            pCmd.CommandText = pSQL
            pDR = pCmd.ExecuteReader()
            If pDR.HasRows Then
                Do While (pDR.Read())
                    ' The raw column objects are passed to pAdd_PathFileNet without the pIn2String
                    ' conversion used elsewhere.
                    pOLEDBGetIdoKeido2File = pAdd_PathFileNet(pDR.Item("パス名"), pDR.Item("ファイル名"))
                    ' The loop stops at the first path for which pChk_File returns 0, keeping that
                    ' path as the result.
                    If pChk_File(pOLEDBGetIdoKeido2File) = 0 Then
                        Exit Do
                    End If
                    ' The result is reset after each rejected candidate, so running out of rows
                    ' returns "" rather than the last path tried.
                    pOLEDBGetIdoKeido2File = ""
                Loop
            End If

        Catch ex As Exception
            MsgBox("pOLEDBGetIdoKeido2Fileで処理エラーがありました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", vbCritical, "確認")
        Finally
            If pDR IsNot Nothing Then pDR.Close()
            pCmd.Dispose()
        End Try
        ' The connection is closed only if this call opened it, following the same rule as the
        ' other functions.
        If bolConnected = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
    End Function

End Module
