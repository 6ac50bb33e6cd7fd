' Reads photo data from an OLE DB database into the UI and into in-memory structures: the caption
' texts from M_TITLE, file and folder lists from T_JPGINFO, a full record list and a photo count.
' Each function follows the same sequence: open the shared connection pOLEDB if the flag
' pbolOLEDBConnect says it is not open, run one SELECT through a data reader, and close the
' reader. It then closes the connection only if this call opened it. Errors are shown in a message
' box and reported through the eRetCode result, never rethrown.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.Media



Partial Module basprineRia

    ''' <summary>
    ''' Fills rInfT with the eight caption texts, starting from built-in defaults that rows of
    ''' M_TITLE with ID 1 to 8 overwrite; rows with any other ID change nothing. When bolGetDefault
    ''' is True the result is ok unless the connection fails, because nothing later sets failed
    ''' again. Otherwise the result is ok only if at least one row was read. For example, a table
    ''' holding only ID 9 still returns ok while every caption keeps its default.
    ''' </summary>
    Public Function pOLEDBGetMTITLE(ByRef rInfT As pinfDetailTitle, Optional bolGetDefault As Boolean = False) As eRetCode
        Const procName As String = "pOLEDBGetMTITLE"
        pOLEDBGetMTITLE = eRetCode.failed
        Dim cmd As New OleDbCommand
        Dim rs As OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim bolConnect As Boolean = False
        Dim intRecCnt As Integer = 0

        ' Defaults are assigned before connecting, so rInfT holds usable captions even when the
        ' connection or the query fails.
        rInfT.strTitle01 = "おすすめ度"
        rInfT.strTitle02 = "食べたもの"
        rInfT.strTitle03 = "味(スープ)"
        rInfT.strTitle04 = "だし"
        rInfT.strTitle05 = "あっさりこってり度"
        rInfT.strTitle06 = "めん"
        rInfT.strTitle07 = "辛さ"
        rInfT.strTitle08 = "一言"

        If bolGetDefault = True Then
            '初期値を取得
            pOLEDBGetMTITLE = eRetCode.ok
        End If

        ' bolConnect records that this call opened the connection, so only that case is closed at
        ' the end and a connection the caller already holds stays open.
        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Return eRetCode.failed
            End If
            bolConnect = True
        End If

        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "タイトルを取得中です...", 3)

        Try
            cmd.Connection = pOLEDB

            strSQL = "Select "
            strSQL &= " * "
            strSQL &= " From M_TITLE "

            cmd.CommandText = strSQL
            rs = cmd.ExecuteReader()

            If rs.HasRows Then

                Do While rs.Read
                    Select Case pIn2Number(rs.Item("ID"))
                        Case 1
                            rInfT.strTitle01 = pIn2String(rs.Item("タイトル"), False, "")
                        Case 2
                            rInfT.strTitle02 = pIn2String(rs.Item("タイトル"), False, "")
                        Case 3
                            rInfT.strTitle03 = pIn2String(rs.Item("タイトル"), False, "")
                        Case 4
                            rInfT.strTitle04 = pIn2String(rs.Item("タイトル"), False, "")
                        Case 5
                            rInfT.strTitle05 = pIn2String(rs.Item("タイトル"), False, "")
                        Case 6
                            rInfT.strTitle06 = pIn2String(rs.Item("タイトル"), False, "")
                        Case 7
                            rInfT.strTitle07 = pIn2String(rs.Item("タイトル"), False, "")
                        Case 8
                            rInfT.strTitle08 = pIn2String(rs.Item("タイトル"), False, "")

                    End Select
                    ' Counts every row, including IDs that match no Case, and this count alone
                    ' decides the ok result.
                    intRecCnt += 1
                Loop

            End If
            rs.Close()

        Catch ex As Exception
            MsgBox(procName & "でエラーがありました." & " " & ex.Message &
                   "のエラーがありました.", vbCritical, "確認")
        Finally
            cmd.Dispose()
        End Try

        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "", 3)
        If bolConnect = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

        frmPhotoMDI.pPutToolBarMessage("")
        If intRecCnt > 0 Then
            pOLEDBGetMTITLE = eRetCode.ok
        End If

    End Function

    ''' <summary>
    ''' Fills objLst with one tab-separated line per live photo, meaning the deletion flag is 0 and
    ''' the trash flag is not 1. The result is ok only if the list ends up non-empty. If the
    ''' connection fails, the function exits before clearing the list, so the old items stay.
    ''' </summary>
    Public Function pOLEDBGetTJPINFO2FileList(objLst As ListBox, intListPattarn As Integer) As eRetCode
        Const procName As String = "pOLEDBGetTJPINFO2FileList"
        pOLEDBGetTJPINFO2FileList = eRetCode.failed
        Dim cmd As New OleDbCommand
        Dim rs As OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim strLine As String = ""
        Dim pathfile As String = ""
        Dim bolConnect As Boolean = False

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolConnect = True
        End If

        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "一覧を作成中です...", 3)

        Try
            objLst.Items.Clear()
            ' BeginUpdate suspends redrawing while rows are added; the matching EndUpdate comes
            ' after the Try block, so it also runs when the query throws.
            objLst.BeginUpdate()
            cmd.Connection = pOLEDB

            strSQL = "Select "
            strSQL &= " * "
            strSQL &= " From T_JPGINFO "
            strSQL &= " Where ファイル削除フラグ = 0 "
            strSQL &= " And ごみ箱フラグ <> 1 "

            cmd.CommandText = strSQL
            rs = cmd.ExecuteReader()

            If rs.HasRows Then

                Do While rs.Read
                    ' The full path is built once per row and always becomes the fourth field of
                    ' the line.
                    pathfile = pAdd_PathFile(pIn2String(rs.Item("パス名"), False, ""), pIn2String(rs.Item("ファイル名"), False, ""))
                    ' Pattern 0 puts the file name first, as in name, date, size, path. Any other
                    ' value swaps the first two fields, as in date, name, size, path. Code that
                    ' splits these lines on tabs must use the same pattern.
                    If intListPattarn = 0 Then

                        strLine = pIn2String(rs.Item("ファイル名"), False, "") & vbTab & Format(rs.Item("撮影日DB"), "yyyy/MM/dd HH:mm:ss")
                        strLine &= vbTab & pIn2String(rs.Item("ファイルサイズ"), False, "") & vbTab & pathfile
                    Else
                        strLine = Format(rs.Item("撮影日DB"), "yyyy/MM/dd HH:mm:ss") & vbTab & pIn2String(rs.Item("ファイル名"), False, "")
                        strLine &= vbTab & pIn2String(rs.Item("ファイルサイズ"), False, "") & vbTab & pathfile
                    End If
                    objLst.Items.Add(strLine)
                Loop

            End If
            rs.Close()

        Catch ex As Exception
            MsgBox(procName & "でエラーがありました." & " " & ex.Message &
                   "のエラーがありました.", vbCritical, "確認")
        Finally
            cmd.Dispose()
        End Try

        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "ファイルリストを作成中です...", 3)

        If bolConnect = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        objLst.EndUpdate()
        frmPhotoMDI.pPutToolBarMessage("")
        If objLst.Items.Count > 0 Then
            pOLEDBGetTJPINFO2FileList = eRetCode.ok
        End If

    End Function
    ''' <summary>
    ''' Builds rList from the same live rows of T_JPGINFO, one pInftJPGinf per row, mapping the
    ''' database columns to fields. rList is replaced with a new list before the query, so earlier
    ''' contents are dropped. The result is ok once the reader finishes, even with zero rows. An
    ''' exception leaves the rows read so far in rList and returns failed.
    ''' </summary>
    Public Function pOLEDBGetTJPINFO2FileListArrayList(ByRef rList As List(Of pInftJPGinf)) As eRetCode
        Const procName As String = "pOLEDBGetTJPINFO2FileListArrayList"
        pOLEDBGetTJPINFO2FileListArrayList = eRetCode.failed
        Dim cmd As New OleDbCommand
        Dim rs As OleDbDataReader = Nothing
        Dim strSQL As String = ""

        Dim bolConnect As Boolean = False

        ' One infp is declared before the loop, and each row's values are written into it before
        ' rList.Add.
        Dim infp As New pInftJPGinf

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolConnect = True
        End If

        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "一覧を作成中です...", 3)

        Try
            rList = New List(Of pInftJPGinf)
            cmd.Connection = pOLEDB

            strSQL = "Select "
            strSQL &= " * "
            strSQL &= " From T_JPGINFO "
            strSQL &= " Where ファイル削除フラグ = 0 "
            strSQL &= " And ごみ箱フラグ <> 1 "

            cmd.CommandText = strSQL
            rs = cmd.ExecuteReader()

            If rs.HasRows Then

                Do While rs.Read

                    infp.strId = pIn2String(rs.Item("ID"), False, "")
                    infp.infJPG.strMakerName = pIn2String(rs.Item("メーカー名"), False, "")
                    infp.infJPG.strDeviceName = pIn2String(rs.Item("カメラ機種"), False, "")
                    ' The latitude and longitude text is stored in both the display fields and the
                    ' DB fields, so both start out the same.
                    infp.infJPG.strIdo = pIn2String(rs.Item("緯度文字列"), False, "")
                    infp.infJPG.strKeido = pIn2String(rs.Item("経度文字列"), False, "")
                    infp.infJPG.strIdoDB = pIn2String(rs.Item("緯度文字列"), False, "")
                    infp.infJPG.strKeidoDB = pIn2String(rs.Item("経度文字列"), False, "")
                    infp.infJPG.dblIdo = pIn2Number(rs.Item("緯度数値"))
                    infp.infJPG.dblKeido = pIn2Number(rs.Item("経度数値"))
                    ' CDate here and CDbl on the size string below throw on a null date or an
                    ' empty size text; that lands in the Catch and stops reading further rows.
                    infp.infJPG.datPhoto = CDate(rs.Item("撮影日DB"))
                    infp.infJPG.objBmp = Nothing

                    infp.infJPG.infF.FullName = pAdd_PathFile(pIn2String(rs.Item("パス名"), False, ""), pIn2String(rs.Item("ファイル名"), False, ""))
                    infp.infJPG.infF.Name = pIn2String(rs.Item("ファイル名"), False, "")
                    infp.infJPG.infF.Size = CDbl(pIn2String(rs.Item("ファイルサイズ"), False, ""))

                    ' The numeric coordinates are also copied to infp's own fields, next to the
                    ' copies inside infJPG.
                    infp.dblIdo = infp.infJPG.dblIdo
                    infp.dblKeido = infp.infJPG.dblKeido

                    infp.int明るさ = CInt(pIn2Number(rs.Item("明るさ")))
                    infp.strKey = pIn2String(rs.Item("ファイルキー"), False, "")
                    infp.strアルバム名 = pIn2String(rs.Item("アルバム名"), False, "")

                    infp.intいいね = CInt(pIn2Number(rs.Item("いいねフラグ")))

                    infp.str分類 = pIn2String(rs.Item("分類名"), False, "")
                    infp.str施設店舗 = pIn2String(rs.Item("施設店舗名"), False, "")
                    infp.strコメント = pIn2String(rs.Item("コメント"), False, "")
                    infp.strURL = pIn2String(rs.Item("URL"), False, "")
                    infp.str星 = pIn2String(rs.Item("ほし"), False, "")
                    infp.strTEL = pIn2String(rs.Item("TEL"), False, "")
                    infp.strおススメ度 = pIn2String(rs.Item("おススメ度"), False, "")
                    infp.str食べたもの = pIn2String(rs.Item("食べたもの"), False, "")
                    infp.int価格 = CInt(pIn2Number(rs.Item("価格")))
                    infp.str味 = pIn2String(rs.Item("味"), False, "")
                    infp.strだし = pIn2String(rs.Item("だし"), False, "")
                    infp.strあっさりこってり = pIn2String(rs.Item("あっさりこってり度"), False, "")
                    infp.strめん = pIn2String(rs.Item("めん"), False, "")
                    infp.str辛さ = pIn2String(rs.Item("辛さ"), False, "")
                    infp.strとっぴんぐ = pIn2String(rs.Item("とっぴんぐ"), False, "")
                    infp.str混み具合 = pIn2String(rs.Item("行ったときの混み具合"), False, "")
                    infp.str待ち時間 = pIn2String(rs.Item("待ち時間"), False, "")
                    infp.intDustBoxFlg = CInt(pIn2Number(rs.Item("ごみ箱フラグ")))
                    infp.int回転角度 = CInt(pIn2Number(rs.Item("回転角度")))

                    rList.Add(infp)

                Loop

            End If
            rs.Close()
            ' ok is set only after every row has been read and the reader closed; any exception
            ' before this point keeps the result failed.
            pOLEDBGetTJPINFO2FileListArrayList = eRetCode.ok
        Catch ex As Exception
            MsgBox(procName & "でエラーがありました." & " " & ex.Message &
                   "のエラーがありました.", vbCritical, "確認")
        Finally
            ' Closes the reader when an exception skipped the Close inside the Try.
            If rs IsNot Nothing Then rs.Close()
            cmd.Dispose()
        End Try

        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "ファイルリストを作成中です...", 3)

        If bolConnect = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        frmPhotoMDI.pPutToolBarMessage("")
    End Function

    ''' <summary>
    ''' Lists each distinct folder path of live photos, using GROUP BY so that each path appears
    ''' once. Unlike the other functions, it always opens and closes the connection itself and does
    ''' not check pbolOLEDBConnect. On connection failure it clears objLst and returns failed,
    ''' because the list is then empty.
    ''' </summary>
    Public Function pOLEDBGetTJPINFO2FolderList(objLst As ListBox) As eRetCode
        Const procName As String = "pOLEDBGetTJPINFO2FolderList"
        pOLEDBGetTJPINFO2FolderList = eRetCode.failed
        Dim cmd As New OleDbCommand
        Dim rs As OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim strFolder As String = ""

        ' Because the connection is always opened here and closed at the end, calling this while
        ' another routine holds pOLEDB open will close that connection as well.
        pRetVal = pConnectPhotoInfoMDB(pOLEDB)
        If pRetVal = eRetCode.failed Then
            MsgBox("データベース接続に失敗しました.", vbCritical, "確認")
            objLst.Items.Clear()
        Else

            pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "フォルダリストを作成中です...", 3)

            Try
                objLst.Items.Clear()
                objLst.BeginUpdate()
                cmd.Connection = pOLEDB

                strSQL = "Select "
                strSQL &= " パス名 "
                strSQL &= " From T_JPGINFO "
                strSQL &= " Where ファイル削除フラグ = 0 "
                strSQL &= " And   ごみ箱フラグ <> 1 "
                strSQL &= " Group By パス名"

                cmd.CommandText = strSQL
                rs = cmd.ExecuteReader()

                If rs.HasRows Then

                    Do While rs.Read
                        strFolder = pIn2String(rs.Item("パス名"), False, "")
                        objLst.Items.Add(strFolder)
                    Loop

                End If
                rs.Close()

            Catch ex As Exception
                MsgBox(procName & "でエラーがありました." & " " & ex.Message &
                       "のエラーがありました.", vbCritical, "確認")
            Finally
                cmd.Dispose()
            End Try

            pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "フォルダリストを作成中です...", 3)

            pOLEDBDisConnectDB(pOLEDB)
            objLst.EndUpdate()
            frmPhotoMDI.pPutToolBarMessage("")
        End If

        ' The result depends only on whether the list has items, so an empty folder set reports
        ' failed even when the query succeeded.
        If objLst.Items.Count > 0 Then
            pOLEDBGetTJPINFO2FolderList = eRetCode.ok
        End If
    End Function

    ''' <summary>
    ''' Stores in rCount the number of live photos, counted by their file key. An aggregate query
    ''' without GROUP BY returns exactly one row, so the loop assigns rCount once. rCount is left
    ''' untouched when the connection or the query fails. No progress label is shown here, only the
    ''' toolbar message is cleared.
    ''' </summary>
    Public Function pOLEDBGetTJPINFO2PhotoCount(ByRef rCount As Integer) As eRetCode
        Const procName As String = "pOLEDBGetTJPINFO2PhotoCount"
        pOLEDBGetTJPINFO2PhotoCount = eRetCode.failed
        Dim cmd As New OleDbCommand
        Dim rs As OleDbDataReader = Nothing
        Dim strSQL As String = ""
        Dim bolConnect As Boolean = False

        If pbolOLEDBConnect = False Then
            pRetVal = pConnectPhotoInfoMDB(pOLEDB)
            If pRetVal = eRetCode.failed Then
                Exit Function
            End If
            bolConnect = True
        End If

        Try
            cmd.Connection = pOLEDB

            strSQL = "Select "
            strSQL &= " COUNT(ファイルキー) as 件数 "
            strSQL &= " From T_JPGINFO "
            ' The filter matches the list functions, so rCount equals the number of lines those
            ' functions produce for the same data.
            strSQL &= " Where ごみ箱フラグ <> 1 "
            strSQL &= " AND ファイル削除フラグ = 0"

            cmd.CommandText = strSQL
            rs = cmd.ExecuteReader()

            If rs.HasRows Then

                Do While rs.Read
                    rCount = CInt(pIn2Number(rs.Item("件数")))
                Loop

            End If
            rs.Close()
            pOLEDBGetTJPINFO2PhotoCount = eRetCode.ok
        Catch ex As Exception
            MsgBox(procName & "でエラーがありました." & " " & ex.Message &
                   "のエラーがありました.", vbCritical, "確認")
        Finally
            cmd.Dispose()
        End Try

        frmPhotoMDI.pPutToolBarMessage("")

        ' Closes the connection only when this call opened it, and does so after the toolbar
        ' update, so a caller's open connection survives the call.
        If bolConnect = True Then
            pOLEDBDisConnectDB(pOLEDB)
        End If

    End Function

End Module
