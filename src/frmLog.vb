' Keeps a running, timestamped log in a list box and stores it as one file per day in a "log"
' folder under the settings route. pAddLog adds entries; pGetLog reloads today's file into the
' list; pSaveLog rewrites that file from the list. The first FormClosing saves the list and
' deletes log files older than fourteen days. pErrorControl swaps the normal layout for an
' error-report layout whose buttons copy a subject and body to the clipboard or open a mail
' composer.
Option Explicit On

Public Class frmLog
    ''' <summary>
    ''' The numbers are not contiguous. pAddLog maps each value to a text tag, and any value not
    ''' listed there gets an empty tag.
    ''' </summary>
    Public Enum eLogMode As Integer
        LOG_DEL_FILELIST_ONE = 0
        LOG_DEL_FILELIST_ALL = 1
        LOG_FIND_FOLDER = 2
        LOG_ADD_FILE = 3
        LOG_FILE_ANALYZE = 4
        LOG_FILE_NOT_FIND = 5
        LOG_INFO = 10
        LOG_ERR = 99
    End Enum

    ''' <summary>
    ''' Hiding instead of closing keeps the form instance and its list, so later pAddLog calls still
    ''' reach the same entries.
    ''' </summary>
    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Me.Visible = False
    End Sub

    ''' <summary>
    ''' Set on the first FormClosing, so saving and cleanup run only once even if the event is
    ''' raised again.
    ''' </summary>
    Private mfrmClosing As Boolean = False
    Sub frmLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not mfrmClosing Then
            mfrmClosing = True
            pSaveLog()
            DelLogFile()
        End If
    End Sub

    Private Sub frmLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        pRemoveTitleBarCloseButtom(Me)
        Me.Text = "ログ一覧"
        ' Default layout shows only the folder and close buttons. pErrorControl reverses this
        ' choice for error reporting.
        Me.CmdLogFolder.Visible = True
        Me.CmdClose.Visible = True
        Me.CmdSendMail.Visible = False
        Me.CmdSubject.Visible = False
        Me.CmdBody.Visible = False
        Me.TxtMemo.Visible = False
    End Sub

    Private Sub frmLog_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        With Me.ClientSize
            ' The list fills the client area, leaving a right margin half its left offset. For
            ' example, with Left 12 and client width 600 the width is 600 - 18 = 582.
            Me.LstLog.Width = .Width - Me.LstLog.Left * 1.5
            Me.LstLog.Height = .Height - Me.LstLog.Top
            ' Right-aligns the close button with the same 1.5× margin, measured from
            ' CmdLogFolder's left offset.
            Me.CmdClose.Left = .Width - Me.CmdClose.Width - Me.CmdLogFolder.Left * 1.5
            ' Puts the memo box's right edge on the list's right edge, so it overlays the list's
            ' right side at full height.
            Me.TxtMemo.Left = Me.LstLog.Left + Me.LstLog.Width - Me.TxtMemo.Width
            Me.TxtMemo.Height = Me.LstLog.Height
        End With
    End Sub

    Private Sub CmdSendMail_Click(sender As Object, e As EventArgs) Handles CmdSendMail.Click
        SendMailGalratec()
    End Sub

    Private Sub CmdSubject_Click(sender As Object, e As EventArgs) Handles CmdSubject.Click
        CopySubject()
    End Sub

    Private Sub CmdBody_Click(sender As Object, e As EventArgs) Handles CmdBody.Click
        CopyBody()
    End Sub

    Private Sub CmdLogFolder_Click(sender As Object, e As EventArgs) Handles CmdLogFolder.Click
        pOpenExploer(pAdd_PathFile(pGetPath2GalratecAppSettingExeRoute, "log"))
    End Sub

    Sub pAddLog(ByVal strMsg As String, ByVal eMode As eLogMode)
        Dim strMode As String = ""
        Select Case eMode
            Case eLogMode.LOG_DEL_FILELIST_ONE
                strMode = "FILE_LIST_DELETE_ONE"
            Case eLogMode.LOG_DEL_FILELIST_ALL
                strMode = "FILE_LIST_DELETE_ALL"
            Case eLogMode.LOG_FIND_FOLDER
                strMode = "FIND_FOLDER"
            Case eLogMode.LOG_ADD_FILE
                strMode = "ADD_FILE"
            Case eLogMode.LOG_FILE_ANALYZE
                strMode = "FILE_ANALYZE"
            Case eLogMode.LOG_FILE_NOT_FIND
                strMode = "FILE_NOT_FIND"
            Case eLogMode.LOG_ERR
                strMode = "ERROR"
            Case eLogMode.LOG_INFO
                strMode = "INFO"
        End Select

        strMsg = Format(Now, "HH:mm:ss") & vbTab & strMode & vbTab & strMsg

        ' Selecting the new last index scrolls the list to the newest entry.
        Me.LstLog.Items.Add(strMsg)
        '最後の行にカーソルをあわせる
        Me.LstLog.SelectedIndex = Me.LstLog.Items.Count - 1
    End Sub

    Public Sub pErrorControl()
        Me.CmdLogFolder.Visible = True
        Me.CmdClose.Visible = False
        Me.CmdSendMail.Visible = True
        Me.CmdSubject.Visible = True
        Me.CmdBody.Visible = True
        Me.TxtMemo.Visible = True
    End Sub
    Public Sub pSaveLog()
        GetSaveLogList(eGetSave.eSave)
    End Sub
    Public Sub pGetLog()
        GetSaveLogList(eGetSave.eGet)
    End Sub
    ''' <summary>
    ''' The file name comes from today's date (yyyyMMdd.log), so a save after midnight writes to a
    ''' new file rather than the one loaded earlier.
    ''' </summary>
    Private Sub GetSaveLogList(ByVal bolGet As eGetSave)
        Dim strFilen As String
        Dim strPath As String = pAdd_PathFile(pGetPath2GalratecAppSettingExeRoute, "log")
        Dim strLine As String
        Dim sr As System.IO.StreamReader
        Dim sw As System.IO.StreamWriter
        Dim i As Integer

        'パスがない場合は管理者でも作成
        pCreatePath(strPath)
        strFilen = pAdd_PathFile(strPath, Format(Now, "yyyyMMdd") & ".log")

        If bolGet = eGetSave.eGet Then
            ' Clearing first means a reload replaces the list rather than appending to it.
            Me.LstLog.Items.Clear()
            Me.LstLog.BeginUpdate()

            If System.IO.File.Exists(strFilen) = True Then
                sr = New System.IO.StreamReader(strFilen, System.Text.Encoding.GetEncoding("Shift-JIS"))
                Try
                    Do
                        '1行読込
                        strLine = sr.ReadLine
                        ' Blank lines are skipped. ReadLine returns Nothing at end of file, which
                        ' also compares equal to "" and so is never added before the loop exits.
                        If strLine <> "" Then
                            Me.LstLog.Items.Add(strLine)
                        End If
                        If strLine Is Nothing Then Exit Do
                    Loop
                    sr.Close()
                Catch ex As Exception
                    MsgBox("GetSaveLogList、読み込みでエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", vbCritical, "確認")
                End Try
            End If
            Me.LstLog.EndUpdate()
        Else
            ' The old file is removed and rewritten whole, with no append, in the same Shift-JIS
            ' encoding the reader uses.
            pFileChkDelete(strFilen, "")
            sw = New System.IO.StreamWriter(strFilen, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Try
                For i = 0 To Me.LstLog.Items.Count - 1
                    sw.WriteLine(Me.LstLog.Items(i).ToString)
                Next i
                ' The end marker is not filtered on reload, so it comes back as an ordinary list
                ' entry.
                sw.WriteLine("#####End log")
                sw.Close()
            Catch ex As Exception
                MsgBox("GetSaveLogList、保存でエラーがありました." & vbNewLine & " " & ex.Message & vbNewLine & "のエラーがありました.", vbCritical, "確認")
                Exit Sub
            End Try
        End If

    End Sub
    Private Sub DelLogFile()
        Dim strPath As String = pGetPath2GalratecAppSettingExeRoute()
        Dim strFilen As String = ""
        Dim i As Integer = 0
        Dim infFile As New pinfFile
        ' Cutoff is fourteen days before now. Closing at noon on the 20th deletes logs created
        ' before noon on the 6th.
        Dim datBack As DateTime = DateAdd(DateInterval.Day, -14, Now)

        strPath = pAdd_PathFile(strPath, "log")

        Try
            ' Any exception ends the loop, so the remaining files are not checked until the next
            ' close.
            For Each strFilen In System.IO.Directory.GetFiles(strPath)

                'この行でファイル等の情報を取得することが可能
                infFile = pGetFileInfo(strFilen, False, True)

                '２週間前のファイルを削除
                If infFile.DateCreate < datBack And UCase(infFile.Extend) = "LOG" Then
                    pFileDelete(strFilen, "")
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub
    Private Sub SendMailGalratec()
        Dim strGalratecMail As String = "bugreport@developer.example"
        Dim strBody As String = ""
        Dim i As Integer = 0

        '件名、本文を作成
        strBody = "Developer" & vbLf
        strBody &= "下記の不具合が発生しています." & vbLf
        ' Builds the body text with one log entry per LF-terminated line.
        For i = 0 To Me.LstLog.Items.Count - 1
            strBody &= Me.LstLog.Items(i).ToString & vbLf
        Next i

        Try
            '既定のメールソフトでメール作成画面を開く
            Call pStartOpener("mailto:" & strGalratecMail)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CopySubject()
        ' The subject embeds the version string that pGetAppVersion(True) returns.
        Dim strSubject As String = "【不具合報告】:prineRia ver:" & pGetAppVersion(True)
        Try
            ' Clipboard failures are swallowed, so a failed copy gives the user no message.
            Clipboard.Clear()
            'Copy
            Clipboard.SetText(strSubject)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub CopyBody()
        Dim strBody As String = ""
        Dim i As Integer = 0

        '件名、本文を作成
        strBody = "Developer" & vbLf
        strBody &= vbLf
        strBody &= "下記の不具合が発生しています." & vbLf
        strBody &= vbLf
        For i = 0 To Me.LstLog.Items.Count - 1
            strBody &= Me.LstLog.Items(i).ToString & vbLf
        Next i
        Try
            Clipboard.Clear()
            'Copy
            Clipboard.SetText(strBody)
        Catch ex As Exception

        End Try
    End Sub

End Class
