' The program's modules keep their state in shared fields, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Helpers shared by the tests.</summary>
Public Module TestEnv
    ''' <summary>
    ''' Starts a test on a fresh copy of the shipped database: closes the program's connection if
    ''' it is open, deletes the copy in the settings folder and lets the program copy the shipped
    ''' PRINERIA.mdb there again (pChkMDBFiles) and upgrade it (pChkTable), as at the first start.
    ''' </summary>
    Public Sub FreshDatabase()
        If pbolOLEDBConnect AndAlso pOLEDB IsNot Nothing Then
            pOLEDBDisConnectDB(pOLEDB)
        End If
        Dim strFile As String = pGetMDBFile()
        If System.IO.File.Exists(strFile) Then System.IO.File.Delete(strFile)
        pChkMDBFiles()
        Assert.True(System.IO.File.Exists(strFile), "the shipped PRINERIA.mdb was not copied")
        pChkTable()
    End Sub

    ''' <summary>
    ''' Runs the action while a timer on this thread takes, once each, the modal windows it opens
    ''' (found in Application.OpenForms: under Xvfb with no window manager Form.ActiveForm stays
    ''' Nothing), the innermost first. A dialog of the program is handed to fillDialog if given,
    ''' begun from the dialog's own loop so that the timer answers the boxes it opens in turn.
    ''' Any other window, a message box above all, is closed with the result answer gives for it
    ''' and its text (Mono's message box draws its text itself and keeps it in msgbox_text; other
    ''' windows give their caption). Returns the texts of the windows closed so, joined by " / ".
    ''' </summary>
    Public Function AnswerDialogs(action As Action, answer As Func(Of Form, String, DialogResult),
                                  Optional fillDialog As Action(Of Form) = Nothing) As String
        Dim lstTexts As New List(Of String)
        Dim taken As New HashSet(Of Form)
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick,
                Sub()
                    ' A window closed since may be shown again (a default instance) and is taken again.
                    taken.RemoveWhere(Function(x) x.IsDisposed OrElse Not x.Visible)
                    Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso Not taken.Contains(x))
                    If f Is Nothing Then Exit Sub
                    taken.Add(f)
                    Dim fld = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If fld Is Nothing AndAlso fillDialog IsNot Nothing Then
                        f.BeginInvoke(Sub() fillDialog(f))
                        Exit Sub
                    End If
                    Dim strText As String = If(fld Is Nothing, f.Text, CStr(fld.GetValue(f)))
                    lstTexts.Add(strText)
                    f.DialogResult = answer(f, strText)
                End Sub
            tmr.Start()
            Try
                action()
            Finally
                tmr.Stop()
            End Try
        End Using
        Return String.Join(" / ", lstTexts)
    End Function

    ''' <summary>AnswerDialogs closing every window but the dialogs handed to fillDialog with the one result.</summary>
    Public Function AnswerDialogs(action As Action, Optional result As DialogResult = DialogResult.Cancel,
                                  Optional fillDialog As Action(Of Form) = Nothing) As String
        Return AnswerDialogs(action, Function(f, s) result, fillDialog)
    End Function
End Module
