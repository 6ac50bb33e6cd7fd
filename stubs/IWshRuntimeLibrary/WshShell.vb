Imports System.IO

''' <summary>
''' Stand-in for the Windows Script Host shortcut objects, which do not exist off Windows. Only the
''' members basWSHObjectModel calls are here. Save writes a plain text file at the path asked,
''' holding the target, so the program's check for the shortcut file finds it.
''' </summary>
Namespace Global.IWshRuntimeLibrary

    Public Class WshShell
        Public Function CreateShortcut(ByVal PathLink As String) As Object
            Return New IWshShortcut With {.FullName = PathLink}
        End Function
    End Class

    Public Class IWshShortcut
        Public FullName As String
        Public TargetPath As String
        Public Arguments As String
        Public WorkingDirectory As String
        Public Hotkey As String
        Public WindowStyle As Integer
        Public Description As String
        Public IconLocation As String

        ''' <summary>
        ''' The desktop folder always exists on Windows but not in a new Linux account, so it is
        ''' made first.
        ''' </summary>
        Public Sub Save()
            Directory.CreateDirectory(Path.GetDirectoryName(FullName))
            File.WriteAllText(FullName, TargetPath)
        End Sub
    End Class

End Namespace
