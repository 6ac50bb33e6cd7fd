Imports System.IO
Imports System.Text

''' <summary>
''' Stand-in for the kernel32 profile functions GetPrivateProfileString and
''' WritePrivateProfileString, which do not exist off Windows. It covers the calls basFile makes:
''' one section and one key at a time. Names are matched ignoring case as Windows does, and the
''' file is kept in Shift-JIS like the program's other settings files.
''' </summary>
Module PrivateProfile

    Private ReadOnly mEnc As Encoding = Encoding.GetEncoding("shift_jis")

    ''' <summary>
    ''' Copies the key's value, or lpDefault when the section or key is missing, to the start of
    ''' lpReturnedString, cut to nSize - 1 characters and followed by Chr(0). The rest of the
    ''' buffer is left as it was. Returns the number of characters copied.
    ''' </summary>
    Function GetPrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim iKey As Integer = FindKey(lines, lpAppName, lpKeyName, 0)
        Dim strValue As String = lpDefault
        If iKey >= 0 Then strValue = lines(iKey).Substring(lines(iKey).IndexOf("="c) + 1).Trim
        If strValue.Length > nSize - 1 Then strValue = strValue.Substring(0, nSize - 1)
        lpReturnedString = strValue & Chr(0) & Mid(lpReturnedString, strValue.Length + 2)
        Return strValue.Length
    End Function

    ''' <summary>
    ''' Sets the key to lpString, replacing its line, adding it at the end of its section, or
    ''' adding the section at the end of the file. The file is created when missing.
    ''' </summary>
    Function WritePrivateProfileString(ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadLines(lpFileName)
        Dim iEnd As Integer = -1
        Dim iKey As Integer = FindKey(lines, lpAppName, lpKeyName, iEnd)
        If iKey >= 0 Then
            lines(iKey) = lpKeyName & "=" & lpString
        ElseIf iEnd >= 0 Then
            lines.Insert(iEnd, lpKeyName & "=" & lpString)
        Else
            lines.Add("[" & lpAppName & "]")
            lines.Add(lpKeyName & "=" & lpString)
        End If
        File.WriteAllLines(lpFileName, lines, mEnc)
        Return 1
    End Function

    Private Function ReadLines(strFile As String) As List(Of String)
        ReadLines = New List(Of String)
        If File.Exists(strFile) Then ReadLines.AddRange(File.ReadAllLines(strFile, mEnc))
    End Function

    ''' <summary>
    ''' Returns the line of the key in the first section of that name, or -1. rEnd is set to the
    ''' line after the section's last entry, or stays as given when the section is missing.
    ''' </summary>
    Private Function FindKey(lines As List(Of String), strSection As String, strKey As String, ByRef rEnd As Integer) As Integer
        Dim bolIn As Boolean = False
        FindKey = -1
        For i As Integer = 0 To lines.Count - 1
            Dim s As String = lines(i).Trim
            If s.StartsWith("[") Then
                If bolIn Then Exit For
                bolIn = String.Equals(s.Substring(1).Split("]"c)(0).Trim, strSection, StringComparison.OrdinalIgnoreCase)
                If bolIn Then rEnd = i + 1
            ElseIf bolIn AndAlso s <> "" Then
                rEnd = i + 1
                If FindKey < 0 AndAlso s.IndexOf("="c) > 0 AndAlso String.Equals(s.Split("="c)(0).Trim, strKey, StringComparison.OrdinalIgnoreCase) Then FindKey = i
            End If
        Next
    End Function

End Module
