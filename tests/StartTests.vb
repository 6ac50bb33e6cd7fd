Imports System.Collections.Generic
Imports System.IO

Public Class StartTests
    ''' <summary>
    ''' Runs the program's own start (My.Application, main form frmPhotoMDI with its child windows)
    ''' on a fresh database with no photo, which opens the import dialog; its modal windows are
    ''' closed. Once the import dialog has been closed (or after 30 s) and no modal window is open,
    ''' a timer hands the main window to atIdle, which ends the run. Returns the modal windows' names;
    ''' strTexts gets their texts.
    ''' </summary>
    Private Shared Function RunTheProgram(atIdle As Action(Of frmPhotoMDI), Optional ByRef strTexts As String = "") As List(Of String)
        Dim modals As New List(Of String)
        Dim ticks As Integer = 0
        Using tmr As New Timer With {.Interval = 300}
            AddHandler tmr.Tick, Sub()
                                     If Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal) Then Exit Sub
                                     ticks += 1
                                     If modals.Contains("frmImport") OrElse ticks > 100 Then
                                         tmr.Stop()
                                         atIdle(talviLor.My.MyProject.Forms.frmPhotoMDI)
                                     End If
                                 End Sub
            tmr.Start()
            strTexts = AnswerDialogs(Sub() talviLor.My.MyApplication.Main(New String() {}),
                                     Function(f, s)
                                         modals.Add(f.Name)
                                         Return DialogResult.Cancel
                                     End Function)
        End Using
        Return modals
    End Function

    ''' <summary>
    ''' The start on a fresh database with no photo opens the import dialog; closing the main window
    ''' ends the run.
    ''' </summary>
    <Fact>
    Public Sub StartOnAnEmptyDatabaseOpensTheImportDialog()
        FreshDatabase()
        Dim children As New List(Of String)
        Dim modals As List(Of String) = RunTheProgram(Sub(m)
                                                          children.AddRange(m.MdiChildren.Select(Function(c) c.Name))
                                                          m.Close()
                                                      End Sub)
        Assert.Contains("frmImport", modals)
        Assert.Contains("frmClass", children)
        Assert.Contains("frmPhotoView", children)
        Assert.Contains("frmMap", children)
    End Sub

    ''' <summary>
    ''' ファイル → 終了 writes the main window's layout file and its settings file; the next start puts
    ''' the main window back at the size and place it had.
    ''' </summary>
    <Fact>
    Public Sub ExitSavesTheLayoutTheNextStartRestores()
        FreshDatabase()
        Dim strDir As String = pGetPath2GalratecAppSettingExeRoute()
        Dim strFiles() As String = {Path.Combine(strDir, "frmPhotoMDI_frm.ini"), Path.Combine(strDir, pGetApp2RouteExecuteName() & "_frmPhotoMDI.ini")}
        For Each strFile As String In strFiles
            File.Delete(strFile)
        Next
        Dim rect As New Rectangle(30, 40, 900, 700)
        RunTheProgram(Sub(m)
                          m.Bounds = rect
                          m.objMenuFileClose.PerformClick()
                      End Sub)
        Assert.All(strFiles, Sub(f) Assert.True(File.Exists(f), f))
        Dim restored As Rectangle
        RunTheProgram(Sub(m)
                          restored = m.Bounds
                          m.Close()
                      End Sub)
        Assert.Equal(rect, restored)
    End Sub

    ''' <summary>
    ''' With no photo database in the settings folder and none shipped beside the exe, the start
    ''' says so and shows the log in its error mode, its lines naming the missing file; メール hands
    ''' the report address to the desktop's opener, ログフォルダ the log folder. The close saves
    ''' the log as today's file, which the next start reads back ahead of its own lines.
    ''' </summary>
    <Fact>
    Public Sub StartWithoutTheDatabaseOpensTheLogToReportIt()
        FreshDatabase()
        IO.File.Delete(pGetMDBFile())
        Dim strShipped As String = IO.Path.Combine(pGetExePath(), pFILE_MDB)
        Dim strLogDir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Galratec", "talviLor", "log")
        Dim strLogFile As String = Path.Combine(strLogDir, Format(Now, "yyyyMMdd") & ".log")
        File.Delete(strLogFile)
        IO.File.Move(strShipped, strShipped & ".away")
        Try
            Dim strTexts As String = ""
            Dim bolShown() As Boolean = Nothing
            Dim strLines As String = ""
            Dim strMail As String = ""
            Dim strFolder As String = ""
            RunTheProgram(Sub(m)
                              Dim lg As frmLog = talviLor.My.MyProject.Forms.frmLog
                              bolShown = {lg.Visible, lg.CmdSendMail.Visible, lg.CmdSubject.Visible, lg.CmdBody.Visible, lg.CmdClose.Visible}
                              strLines = String.Join(vbLf, lg.LstLog.Items.Cast(Of Object))
                              strMail = Opened(Sub() lg.CmdSendMail.PerformClick())
                              strFolder = Opened(Sub() lg.CmdLogFolder.PerformClick())
                              m.Close()
                          End Sub, strTexts)
            Assert.Contains("写真情報を格納するファイルが存在しません.", strTexts)
            Assert.Equal({True, True, True, True, False}, bolShown)
            Assert.Contains(vbTab & "ERROR" & vbTab & " MotoFile:" & strShipped & vbLf, strLines)
            Assert.Contains(vbTab & "ERROR" & vbTab & "   Checked:ファイルが存在しない", strLines)
            Assert.Equal("mailto:bugreport@developer.example", strMail)
            Assert.Equal(strLogDir, strFolder)
            Dim strSaved As String = File.ReadAllText(strLogFile, Text.Encoding.GetEncoding("Shift-JIS"))
            Assert.Equal(strLines & vbLf & "#####End log" & vbLf, strSaved.Replace(vbCrLf, vbLf))
            Dim strNext As String = ""
            RunTheProgram(Sub(m)
                              strNext = String.Join(vbLf, talviLor.My.MyProject.Forms.frmLog.LstLog.Items.Cast(Of Object))
                              m.Close()
                          End Sub)
            Assert.StartsWith(strLines & vbLf & "#####End log" & vbLf, strNext)
            Assert.Contains(vbTab & "ERROR" & vbTab & "   Checked:ファイルが存在しない", strNext.Substring(strLines.Length))
        Finally
            IO.File.Move(strShipped & ".away", strShipped)
        End Try
    End Sub
End Class
