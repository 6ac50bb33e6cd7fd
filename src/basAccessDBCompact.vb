''' <summary>
''' Compacts an Access MDB in place using the JRO JetEngine. The original is copied to a backup,
''' compacted into a temporary file, and the temporary file is opened through pOLEDBConnectDB to
''' confirm it contains at least one user table. Only then is the original deleted, replaced by a
''' copy of the temporary file, and both the temporary and backup files removed. Any failed step
''' jumps to the closing label, which returns failed and can leave the backup or temporary file
''' behind.
''' </summary>
Module basAccessDBCompact
    ''' <summary>
    ''' Access97以前のファイル最適化処理.
    ''' </summary>
    ''' <param name="strFileMDB">対象MDBファイル</param>
    ''' <returns>戻り値 eRetCode.ok 成功/eRetCode.failed 失敗</returns>
    ''' <remarks></remarks>
    Public Function pCompactDatabase40(ByVal strFileMDB As String) As eRetCode
        Dim rRetVal As eRetCode = eRetCode.failed
        Dim objJRO As New JRO.JetEngine
        Dim strFileName As String = pGetFileName2ExtendName(strFileMDB)
        ' Both extra names extend the full path. If pGetFileName2ExtendName returns "mdb" for
        ' "x.mdb", the temporary file is "x.mdb.temp.mdb" and the backup is "x.mdb.backup".
        Dim strFileNameTemp As String = strFileMDB & ".temp." & strFileName
        Dim strFileNameBackup As String = strFileMDB & ".backup"
        Dim objOLEDB As System.Data.OleDb.OleDbConnection = Nothing
        Dim rsSub As System.Data.DataTable = Nothing
        Dim bolExist As Boolean = False

        ' The backup is taken before anything else touches the original.
        pRetVal = pFileCopy(strFileMDB, strFileNameBackup)
        If pRetVal = eRetCode.failed Then
            MsgBox("ファイル最適化に失敗しました." & vbCrLf & "ファイルバックアップできませんでした.", MsgBoxStyle.Critical, "確認")
            GoTo err_pCompactDatabase40
        End If

        Try
            ' CompactDatabase will not overwrite an existing target, so a leftover temporary file
            ' from an earlier run is deleted first.
            If System.IO.File.Exists(strFileNameTemp) Then
                System.IO.File.Delete(strFileNameTemp)
            End If
            objJRO.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileMDB, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileNameTemp)

            pRetVal = pChk_File(strFileNameTemp)
            If pRetVal = eRetCode.failed Then
                MsgBox("ファイル最適化に失敗しました." & vbCrLf & "作業用MDBファイルが作成できませんでした.", MsgBoxStyle.Critical, "確認")
                GoTo err_pCompactDatabase40
            End If

            pRetVal = pOLEDBConnectDB(strFileNameTemp, objOLEDB, "", "", True)
            If pRetVal = eRetCode.failed Then
                GoTo err_pCompactDatabase40
            End If
            Try

                ' // テーブルの取得.
                rsSub = objOLEDB.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                '存在チェック
                If rsSub.Rows.Count > 0 Then
                    bolExist = True
                End If
            Catch ex As Exception
                MsgBox("ファイル最適化に失敗しました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
            Finally
                If rsSub IsNot Nothing Then
                    rsSub.Dispose()
                End If

            End Try

            ' The connection is closed before the file operations, so the temporary file is not
            ' held open while it is copied and deleted.
            pRetVal = pOLEDBDisConnectDB(objOLEDB)

            ' If no user table was found, the original stays untouched and the result remains
            ' failed.
            If bolExist = True Then
                pRetVal = pFileDelete(strFileMDB, "")
                If pRetVal = eRetCode.failed Then
                    MsgBox("ファイル最適化に失敗しました." & vbCrLf & "最適化ファイルを削除できませんでした.", MsgBoxStyle.Critical, "確認")
                    GoTo err_pCompactDatabase40
                End If

                ' If this copy fails, the original is already gone, and only the backup and
                ' temporary files hold the data.
                pRetVal = pFileCopy(strFileNameTemp, strFileMDB)
                If pRetVal = eRetCode.failed Then
                    MsgBox("ファイル最適化に失敗しました." & vbCrLf & "作業用ファイルの複写に失敗しました.", MsgBoxStyle.Critical, "確認")
                    GoTo err_pCompactDatabase40
                End If

                '作業用ファイル・一時ファイルの削除
                pRetVal = pFileDelete(strFileNameTemp, "")
                ' Results of the cleanup deletions are not checked.
                pRetVal = pFileDelete(strFileNameBackup, "")

                rRetVal = eRetCode.ok
            End If

        Catch ex As Exception
            MsgBox("ファイル最適化に失敗しました." & vbCrLf & " " & ex.Message & vbCrLf & "のエラーがありました.", MsgBoxStyle.Critical, "確認")
            pCompactDatabase40 = eRetCode.failed
        Finally
            objJRO = Nothing
        End Try

' Both the GoTo jumps and normal completion arrive here. The returned value is rRetVal, which
' becomes ok only after the full replacement succeeds.
err_pCompactDatabase40:
        pCompactDatabase40 = rRetVal

    End Function

End Module
