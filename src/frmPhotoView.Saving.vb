' Reads and writes this form's layout and checkbox settings in a small text file, saves the
' selected photo's fields to the database, checks that the detail fields are filled in, and
' toggles a photo's dust-box flag. UpdateData gathers the form's controls into one record and
' passes it to pOLEDBWriteTJPGINFO, with flags on the record that say which groups of columns to
' write. ChkFormDetail validates the detail inputs. DustBoxToPhoto keeps the database flag, the
' cached entry in plstFileList and both forms' dust-box buttons in step.
Imports System.IO
Partial Public Class frmPhotoView
    Inherits System.Windows.Forms.Form

#Region "フォーム内設定ファイル"

    ''' <summary>設定ファイルを読み書きする.</summary>
    ''' <param name="bolGet">eGet:読込,      eSave:保存</param>
    Private Sub GetSaveFormSetting(ByVal bolGet As eGetSave)

        'フォルダーの作成
        Dim strDir = pGetPath2GalratecAppSettingExeRoute()

        '入力データ
        Dim strFile As String 'ファイル名
        Dim strLine As String
        Dim intCnt As Integer = 0
        Dim strWork As String '汎用

        Dim strData As String = ""
        Dim bolData As Boolean = False

        FreeFile()

        ' The settings file is named after the running executable and this form's Name, so each
        ' form gets its own file in the settings folder.
        strFile = pAdd_PathFile(strDir, pGetApp2RouteExecuteName() & "_" & Me.Name & ".ini")

        If bolGet = eGetSave.eGet Then

            '読込-----------------------------------------------------------------------------
            If System.IO.File.Exists(strFile) = True Then
                With New System.IO.StreamReader(strFile)
                    Try
                        Do
                            strLine = .ReadLine() '-データ行を読む
                            ' At end of file ReadLine returns Nothing, and VB compares Nothing as
                            ' equal to "", so that line is skipped and the Loop Until test ends
                            ' the loop.
                            If strLine <> "" Then
                                intCnt = InStr(strLine, ":")
                                If intCnt > 0 Then
                                    ' Only the first colon splits the line, and the key keeps its
                                    ' colon. For "WIDTH:820", intCnt is 6, so strWork is "WIDTH:"
                                    ' and strData is "820". Header lines such as "# File Make
                                    ' Date:..." match no Case and are ignored, and the dash lines
                                    ' have no colon.
                                    strWork = Mid(strLine, 1, intCnt)
                                    strData = Mid(strLine, intCnt + 1)
                                    ' Saved Booleans are written with ToString as "True" or
                                    ' "False", so an upper-case compare turns them back into
                                    ' flags. Any other value counts as False.
                                    If UCase(strData) = "TRUE" Then
                                        bolData = True
                                    Else
                                        bolData = False
                                    End If
                                    Select Case strWork
                                        Case "WIDTH:"
                                            Me.Width() = pIn2Number(strData)
                                        Case "ZOOM:"
                                            CmbZoom.Text() = strData
                                        Case "EDITDETAIL:"
                                            ChkEditDetail.Checked() = bolData
                                        Case "PHOTODETAIL:"
                                            ChkPhotoDetail.Checked = bolData
                                        Case "VIEWER:"
                                            ChkViewer.Checked = bolData
                                        Case "OUTPUT:"
                                            ChkOutPut.Checked = bolData
                                        Case "DUSTBOX:"
                                            ChkDustBox.Checked = bolData
                                    End Select

                                End If
                            End If
                        Loop Until strLine Is Nothing
                        .Close()
                    Catch ex As Exception

                    End Try
                End With

                ' The loaded checkbox states are applied to the panel and the grid here. A file
                ' that is missing leaves these controls unchanged.
                PanDetail.Enabled = ChkEditDetail.Checked
                objGrid.Visible = ChkPhotoDetail.Checked


                Exit Sub
            End If
        Else
            '保存-----------------------------------------------------------------------------
            '
            '-ファイルが開かれている時エラー
            If System.IO.File.Exists(strFile) = True Then
                '-存在するファイルを消す.
                Try
                    ' The old file is deleted first to find out whether it is locked. If it still
                    ' exists afterwards, the save is skipped silently rather than overwritten.
                    System.IO.File.Delete(strFile)
                Catch ex As Exception

                End Try
                '削除できているか？
                If System.IO.File.Exists(strFile) = True Then

                    Exit Sub

                End If

            End If

            With New StreamWriter(strFile)
                Try
                    .WriteLine("------------------------------------------------------")
                    ' The dated header lines are only for readers. The loader skips them because
                    ' their keys match no setting.
                    .WriteLine("# File Make Date:" & Format(Now(), "yyyy/MM/dd HH:mm:ss"))
                    .WriteLine("------------------------------------------------------")
                    .WriteLine("WIDTH:" & Me.Width.ToString)
                    .WriteLine("ZOOM:" & CmbZoom.Text.ToString)
                    .WriteLine("EDITDETAIL:" & ChkEditDetail.Checked.ToString)
                    .WriteLine("PHOTODETAIL:" & ChkPhotoDetail.Checked.ToString)
                    .WriteLine("VIEWER:" & ChkViewer.Checked.ToString)
                    .WriteLine("OUTPUT:" & ChkOutPut.Checked.ToString)
                    .WriteLine("DUSTBOX:" & ChkDustBox.Checked.ToString)
                    .Close()

                Catch ex As Exception

                End Try
            End With

        End If

    End Sub

#End Region

#Region "DBI/O"

    Private Sub UpdateData(strKey As String, bolUpDate1 As Boolean)

        Dim objInfo1 As pInftJPGinf = Nothing

        '保存中-------------------------------------------
        pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, True, "保存中...", 3)

        'DBのデータを束縛する
        If bolUpDate1 = True Then

            ' Latitude and longitude come from column 1, rows 6 and 7 of the grid. Brightness
            ' comes from the slider. All three are written only on an explicit save.
            objInfo1.dblIdo = pIn2Number(objGrid.Item(1, 6).Value)
            objInfo1.dblKeido = pIn2Number(objGrid.Item(1, 7).Value)
            objInfo1.int明るさ = objBrightness.Value
            objInfo1.bolUpDateIdoKeido = True
            objInfo1.bolUpDateBriteness = True
            objInfo1.bolUpdateAllFeild = True


            If strKey.Length = 0 Then
                MsgBox("画像が選択されていません.", MsgBoxStyle.Critical, "確認")
                pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "保存中...", 3)
                Exit Sub
            ElseIf objInfo1.dblIdo = 0 And objInfo1.dblKeido = 0 Then
                MsgBox("緯度DB・経度DBが、0(ゼロ)です.", MsgBoxStyle.Critical, "確認")

            End If

        Else
            ' On an implicit save, such as when moving between photos, the coordinates, brightness
            ' and comment flags tell the writer to leave those columns alone. The other fields are
            ' still collected below.
            objInfo1.bolUpDateIdoKeido = False
            objInfo1.bolUpDateBriteness = False
            objInfo1.bolUpdateAllFeild = True
            objInfo1.bolNotUpDateComment = True

        End If

        objInfo1.bolUpdateAttribute = True

        '"移動の際は生かす
        objInfo1.strKey = strKey
        objInfo1.strアルバム名 = pIn2String(TxtAlbum.Text, False, "")
        objInfo1.str分類 = pIn2String(txtBunrui.Text, False, "")
        objInfo1.str施設店舗 = pIn2String(TxtTenpo.Text, False, "")
        objInfo1.strコメント = pIn2String(TxtComment.Text, False, "")
        objInfo1.strURL = pIn2String(TxtURL.Text, False, "")
        objInfo1.str星 = pIn2String(CmbStar.Text, False, "")

        ' The Good checkbox is stored as 1 or 0.
        If ChkGood.Checked = True Then
            objInfo1.intいいね = 1
        Else
            objInfo1.intいいね = 0

        End If

        objInfo1.strColor = CmbColor.Text

        '回転
        objInfo1.int回転角度 = pGetRotation()

        ' Detail fields are copied, and bolUpdateDetail is set, only while detail editing is
        ' turned on. Otherwise the record's detail members stay unset.
        If ChkEditDetail.Checked = True Then
            objInfo1.bolUpdateDetail = True

            objInfo1.strおススメ度 = pIn2String(CmbOsusume.Text, False, "")
            objInfo1.str食べたもの = pIn2String(TxtTabeta.Text, False, "")
            objInfo1.int価格 = pIn2Number(TxtPrice.Text)
            objInfo1.str味 = pIn2String(CmbAji.Text, False, "")
            objInfo1.strだし = pIn2String(CmbDashi.Text, False, "")
            objInfo1.strあっさりこってり = pIn2String(CmbAsari.Text, False, "")
            objInfo1.strめん = pIn2String(CmbMen.Text, False, "")
            objInfo1.str辛さ = pIn2String(CmbKarai.Text, False, "")
            objInfo1.strとっぴんぐ = pIn2String(TxtTopping.Text, False, "")
            objInfo1.str混み具合 = pIn2String(CmbKomiguai.Text, False, "")
            objInfo1.str待ち時間 = pIn2String(CmbMachiTime.Text, False, "")
            objInfo1.strTEL = pIn2String(TxtTEL.Text, False, "")

            ' The combo boxes are refreshed through SetDb2ComboBox after the detail values have
            ' been read, so the current text has already been captured.
            SetDb2ComboBox()

        End If

        '保存
        pOLEDBWriteTJPGINFO(strKey, objInfo1)

        '保存しました.
        If bolUpDate1 = True Then
            ' The confirmation message and the clearing of the "saving" label happen only on
            ' explicit saves.
            MsgBox("保存しました.", MsgBoxStyle.Information, "確認")

            pShowMessageLabel(frmPhotoMDI, frmPhotoMDI.lblMessage, False, "保存中...", 3)

        End If

    End Sub

#End Region

#Region "詳細の入力チェック"
    ''' <summary>[01]おススメ度~待ち時間 未入力チェック</summary>
    ''' <returns>0=OK -1=エラーメッセージ</returns>
    Public Function ChkFormDetail() As Integer

        Dim strMes As String = ""

        ' Checks run in a fixed order and only the first empty field is reported. For example, if
        ' both おススメ度 and 価格 are empty, only おススメ度 is named. A price of 0 counts as missing.
        ' Topping and TEL are not checked.
        If pIn2String(CmbOsusume.Text, False, "") = "" Then
            strMes = "おススメ度が未設定です."
        ElseIf pIn2Number(TxtPrice.Text) = 0 Then
            strMes = "価格が未設定です."
        ElseIf pIn2String(CmbAsari.Text, False, "") = "" Then
            strMes = "あっさりこってり度が未設定です."
        ElseIf pIn2String(CmbMen.Text, False, "") = "" Then
            strMes = "めんが未設定です."
        ElseIf pIn2String(CmbKarai.Text, False, "") = "" Then
            strMes = "辛さが未設定です."
        ElseIf pIn2String(CmbKomiguai.Text, False, "") = "" Then
            strMes = "混み具合が未設定です."
        ElseIf pIn2String(CmbMachiTime.Text, False, "") = "" Then
            strMes = "待ち時間が未設定です."
        ElseIf pIn2String(TxtTabeta.Text, False, "") = "" Then
            strMes = "食べたものが未設定です."
        ElseIf pIn2String(CmbAji.Text, False, "") = "" Then
            strMes = "味が未設定です."
        ElseIf pIn2String(CmbDashi.Text, False, "") = "" Then
            strMes = "だしが未設定です."

        End If

        ' Any failure shows one message that also tells the user to clear the detail-edit checkbox
        ' to skip these checks, and returns -1. Callers treat 0 as passing.
        If strMes <> "" Then
            strMes = strMes & vbCrLf & "詳細編者うのチェックがあるときは"
            strMes = strMes & vbCrLf & "詳細の入力チェックをします."
            strMes = strMes & vbCrLf & "詳細を入力しないときは、詳細編集のチェックを外してください."
            MsgBox(strMes, MsgBoxStyle.Critical, "確認")
            Return -1
        End If

        Return 0

    End Function

#End Region

#Region "ごみ箱に移動"

    Private Sub DustBoxToPhoto()

        '操作確認-------------------------------------------------------------
        Dim strKey As String = pIn2String(lblKey.Text, False, "")

        If strKey.Length = 0 Then
            MsgBox("画像が選択されていません.", MsgBoxStyle.Critical, "確認")
            Exit Sub
        End If

        ' The cached file-list entry is found through the selection in frmClass's list, so that
        ' selection has to match the photo shown on this form.
        Dim intIndex As Integer = frmClass.LstFile.SelectedIndex
        Dim infList As pinfLine = plstFileList(intIndex)

        Dim bol As Boolean = True
        ' The button caption holds the current direction. If it shows pMSG_DUSTBOX_IN, the photo
        ' is being put into the dust box; otherwise it is being taken out.
        If CmdDustBox.Text = pMSG_DUSTBOX_IN Then
            bol = True
        Else
            bol = False
        End If

        pRetVal = pOLEDBUpdateTJPGINFO2OutPutDustBoxFlag(strKey, bol, False)

        ' The changed entry is written back to plstFileList so the cached list carries the same
        ' flag as the database.
        infList.bolDustBox = bol
        plstFileList(intIndex) = infList

        ' The caption flips to the opposite action, and a silver background marks a photo that is
        ' in the dust box.
        If bol = True Then
            CmdDustBox.Text = pMSG_DUSTBOX_OUT
            CmdDustBox.BackColor = Color.Silver

        Else
            CmdDustBox.Text = pMSG_DUSTBOX_IN
            CmdDustBox.BackColor = Me.BackColor
        End If

        ' The matching button on frmClass takes the same color, so both forms show the same state.
        frmClass.cmdDustBox.BackColor = CmdDustBox.BackColor

    End Sub

#End Region


End Class
