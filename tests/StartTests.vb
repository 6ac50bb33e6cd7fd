Imports System.Collections.Generic

Public Class StartTests
    ''' <summary>
    ''' The program's own start (My.Application, main form frmPhotoMDI with its child windows) on a
    ''' fresh database with no photo opens the import dialog; closing the main window ends the run.
    ''' </summary>
    <Fact>
    Public Sub StartOnAnEmptyDatabaseOpensTheImportDialog()
        FreshDatabase()
        Dim modals As New List(Of String)
        Dim children As New List(Of String)
        Dim ticks As Integer = 0
        ' Once the import dialog has been closed (or after 30 s) and no modal window is open, a timer
        ' notes the main window's children and closes it.
        Using tmr As New Timer With {.Interval = 300}
            AddHandler tmr.Tick, Sub()
                                     If Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal) Then Exit Sub
                                     ticks += 1
                                     If modals.Contains("frmImport") OrElse ticks > 100 Then
                                         children.AddRange(talviLor.My.MyProject.Forms.frmPhotoMDI.MdiChildren.Select(Function(c) c.Name))
                                         tmr.Stop()
                                         talviLor.My.MyProject.Forms.frmPhotoMDI.Close()
                                     End If
                                 End Sub
            tmr.Start()
            AnswerDialogs(Sub() talviLor.My.MyApplication.Main(New String() {}),
                          Function(f, s)
                              modals.Add(f.Name)
                              Return DialogResult.Cancel
                          End Function)
        End Using
        Assert.Contains("frmImport", modals)
        Assert.Contains("frmClass", children)
        Assert.Contains("frmPhotoView", children)
        Assert.Contains("frmMap", children)
    End Sub
End Class
