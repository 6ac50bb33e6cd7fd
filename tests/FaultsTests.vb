Imports System.IO

Public Class FaultsTests

    ''' <summary>
    ''' A folder dropped from a file manager on the import dialog's folder list is listed and checked.
    ''' The drop is raised as Windows Forms raises it: DragEnter, then DragDrop with the same data.
    ''' </summary>
    <Fact>
    Public Sub DroppedFolderIsListedAndChecked()
        FreshDatabase()
        Dim strDir As String = NewFolder()
        Dim frm As frmImport = Forms.frmImport
        frm.Show()
        Try
            Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {strDir}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            Dim Raise = Sub(strEvent As String) GetType(Control).GetMethod("On" & strEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.LstFolder, {e})
            Raise("DragEnter")
            Assert.Equal(DragDropEffects.Copy, e.Effect)
            Assert.Equal("", AnswerDialogs(Sub() Raise("DragDrop")))
            Dim intLast As Integer = frm.LstFolder.Items.Count - 1
            Assert.Equal(strDir, frm.LstFolder.Items(intLast).ToString())
            Assert.True(frm.LstFolder.GetItemChecked(intLast))
        Finally
            frm.Close()
            Directory.Delete(strDir)
        End Try
    End Sub

End Class
