' STAND-IN (stubs/JetOnSqlite): the Jet side of the database stand-in. Opens the .mdb file as an
' SQLite database through Mono.Data.Sqlite and turns the Jet SQL the program sends into SQLite SQL:
' #date# literals, Format$(...), UPDATE ... AS t SET t.x, full-width spaces. Dates are stored as text
' "yyyy/MM/dd HH:mm:ss" in columns declared DATETEXT and read back as Date.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetSql
        ''' <summary>Declared type of the date columns: TEXT affinity, Mono.Data.Sqlite leaves it as text.</summary>
        Friend Const DATE_TYPE As String = "DATETEXT"
        Friend Const DATE_FORMAT As String = "yyyy/MM/dd HH:mm:ss"
        ''' <summary>Jet's day zero: a time-only literal such as #0:00:00# falls on it.</summary>
        Private Shared ReadOnly mZeroDay As New Date(1899, 12, 30)

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(JetFormatFunction))
        End Sub

        ''' <summary>The file named by "Data Source=" in a Jet connection string.</summary>
        Friend Shared Function FileOf(strConnect As String) As String
            For Each strPart As String In strConnect.Split(";"c)
                Dim i As Integer = strPart.IndexOf("="c)
                If i > 0 AndAlso String.Equals(strPart.Substring(0, i).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Dim strFile As String = strPart.Substring(i + 1).Trim()
                    If Path.DirectorySeparatorChar = "/"c Then strFile = strFile.Replace("\"c, "/"c)
                    Return strFile
                End If
            Next
            Throw New ArgumentException("No Data Source in the connection string.")
        End Function

        ''' <summary>Opens the file; like Jet, a missing file is an error unless bolCreate.</summary>
        Friend Shared Function Open(strConnect As String, bolCreate As Boolean) As SqliteConnection
            Dim strFile As String = FileOf(strConnect)
            If Not bolCreate AndAlso Not File.Exists(strFile) Then
                Throw New FileNotFoundException("Could not find file '" & strFile & "'.", strFile)
            End If
            Dim conn As New SqliteConnection("Data Source=" & strFile & ";Version=3")
            conn.Open()
            Return conn
        End Function

        Friend Shared Function TableNames(conn As SqliteConnection) As List(Of String)
            Dim lst As New List(Of String)
            Using cmd As SqliteCommand = conn.CreateCommand()
                cmd.CommandText = "SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY name"
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        lst.Add(r.GetString(0))
                    End While
                End Using
            End Using
            Return lst
        End Function

        ''' <summary>An SQLite command for the Jet SQL, the parameters bound by position to the ? markers.</summary>
        Friend Shared Function MakeCommand(conn As SqliteConnection, strJet As String, params As List(Of OleDbParameter)) As SqliteCommand
            Dim intMarkers As Integer = 0
            Dim cmd As SqliteCommand = conn.CreateCommand()
            cmd.CommandText = Translate(strJet, intMarkers)
            If params.Count < intMarkers Then
                cmd.Dispose()
                Throw New InvalidOperationException("No value given for one or more required parameters.")
            End If
            For i As Integer = 0 To intMarkers - 1
                Dim p As New SqliteParameter
                p.Value = ToSqliteValue(params(i))
                cmd.Parameters.Add(p)
            Next
            Return cmd
        End Function

        Private Shared Function ToSqliteValue(p As OleDbParameter) As Object
            Dim v As Object = p.Value
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If TypeOf v Is Date Then Return DateText(DirectCast(v, Date))
            If TypeOf v Is Boolean Then Return If(DirectCast(v, Boolean), -1, 0)
            If p.OleDbType = OleDbType.Date AndAlso TypeOf v Is String Then
                Dim d As Date
                If TryParseDate(DirectCast(v, String), d) Then Return DateText(d)
            End If
            Return v
        End Function

        ''' <summary>A value read from SQLite as Jet would give it.</summary>
        Friend Shared Function ToJetValue(v As Object, strDeclType As String) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If TypeOf v Is Long Then
                Dim l As Long = DirectCast(v, Long)
                If l >= Integer.MinValue AndAlso l <= Integer.MaxValue Then Return CInt(l)
                Return v
            End If
            If TypeOf v Is String AndAlso String.Equals(strDeclType, DATE_TYPE, StringComparison.OrdinalIgnoreCase) Then
                Dim d As Date
                If TryParseDate(DirectCast(v, String), d) Then Return d
            End If
            ' An aggregate such as MIN(更新日) has no declared type; its stored date text is still a date.
            If TypeOf v Is String AndAlso String.IsNullOrEmpty(strDeclType) Then
                Dim d As Date
                If Date.TryParseExact(DirectCast(v, String), DATE_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return d
            End If
            Return v
        End Function

        Friend Shared Function DateText(d As Date) As String
            Return d.ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Reads a Jet date: "yyyy/MM/dd[ H:mm:ss]", a culture's date text, or a time alone (on day zero).</summary>
        Friend Shared Function TryParseDate(s As String, ByRef d As Date) As Boolean
            s = s.Trim()
            If s.Length = 0 Then Return False
            Dim formats() As String = {DATE_FORMAT, "yyyy/M/d H:m:s", "yyyy/M/d H:m", "yyyy/M/d", "yyyy-M-d H:m:s", "yyyy-M-d"}
            If Date.TryParseExact(s, formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, d) Then Return True
            If s.IndexOfAny(New Char() {"/"c, "-"c, "."c, "年"c}) < 0 Then
                Dim t As Date
                If Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.NoCurrentDateDefault, t) OrElse
                   Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault, t) Then
                    d = mZeroDay.Add(t.TimeOfDay)
                    Return True
                End If
                Return False
            End If
            Return Date.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, d) OrElse
                   Date.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, d)
        End Function

        ''' <summary>
        ''' Jet SQL to SQLite SQL. Outside quotes and [names]: #date# becomes 'yyyy/MM/dd HH:mm:ss',
        ''' Format$( and Format( become jetformat(, a full-width space a space; ? markers are counted.
        ''' "UPDATE x AS t SET t.a = ..., t.b = ..." loses the t. on the left of the assignments.
        ''' </summary>
        Friend Shared Function Translate(strJet As String, ByRef intMarkers As Integer) As String
            Dim sb As New StringBuilder(strJet.Length + 16)
            Dim i As Integer = 0
            Dim n As Integer = strJet.Length
            intMarkers = 0
            While i < n
                Dim c As Char = strJet(i)
                If c = "'"c OrElse c = """"c Then
                    Dim j As Integer = i + 1
                    While j < n
                        If strJet(j) = c Then
                            If j + 1 < n AndAlso strJet(j + 1) = c Then
                                j += 2
                                Continue While
                            End If
                            Exit While
                        End If
                        j += 1
                    End While
                    Dim strLit As String = strJet.Substring(i, Math.Min(j + 1, n) - i)
                    If c = """"c Then
                        ' Jet takes "text" as a string; SQLite would first look for a column of that name.
                        strLit = "'" & strLit.Substring(1, Math.Max(strLit.Length - 2, 0)).Replace("""""", """").Replace("'", "''") & "'"
                    End If
                    sb.Append(strLit)
                    i = j + 1
                ElseIf c = "["c Then
                    Dim j As Integer = strJet.IndexOf("]"c, i)
                    If j < 0 Then j = n - 1
                    sb.Append(strJet, i, j - i + 1)
                    i = j + 1
                ElseIf c = "#"c Then
                    Dim j As Integer = strJet.IndexOf("#"c, i + 1)
                    Dim d As Date
                    If j < 0 OrElse Not TryParseDate(strJet.Substring(i + 1, j - i - 1), d) Then
                        Throw New InvalidOperationException("Syntax error in date in query expression '" & strJet.Substring(i) & "'.")
                    End If
                    sb.Append("'").Append(DateText(d)).Append("'")
                    i = j + 1
                ElseIf c = ChrW(&H3000) Then
                    sb.Append(" "c)
                    i += 1
                ElseIf c = "?"c Then
                    intMarkers += 1
                    sb.Append(c)
                    i += 1
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim j As Integer = i
                    While j < n AndAlso (Char.IsLetterOrDigit(strJet(j)) OrElse strJet(j) = "_"c OrElse strJet(j) = "$"c)
                        j += 1
                    End While
                    Dim strWord As String = strJet.Substring(i, j - i)
                    Dim k As Integer = j
                    While k < n AndAlso Char.IsWhiteSpace(strJet(k))
                        k += 1
                    End While
                    If k < n AndAlso strJet(k) = "("c AndAlso
                       (String.Equals(strWord, "Format$", StringComparison.OrdinalIgnoreCase) OrElse
                        String.Equals(strWord, "Format", StringComparison.OrdinalIgnoreCase)) Then
                        sb.Append("jetformat")
                    Else
                        sb.Append(strWord)
                    End If
                    i = j
                Else
                    sb.Append(c)
                    i += 1
                End If
            End While
            Return UnqualifySet(sb.ToString())
        End Function

        Private Shared ReadOnly mUpdateAs As New Regex("^\s*UPDATE\s+\S+\s+AS\s+(\w+)\s+SET\s", RegexOptions.IgnoreCase)

        Private Shared Function UnqualifySet(strSql As String) As String
            Dim m As Match = mUpdateAs.Match(strSql)
            If Not m.Success Then Return strSql
            Dim intSet As Integer = m.Index + m.Length
            Dim mWhere As Match = Regex.Match(strSql.Substring(intSet), "\sWHERE\s", RegexOptions.IgnoreCase)
            Dim intEnd As Integer = If(mWhere.Success, intSet + mWhere.Index, strSql.Length)
            Dim strSet As String = strSql.Substring(intSet, intEnd - intSet)
            strSet = Regex.Replace(strSet, "(^|,)(\s*)" & Regex.Escape(m.Groups(1).Value) & "\.", "$1$2")
            Return strSql.Substring(0, intSet) & strSet & strSql.Substring(intEnd)
        End Function

        ''' <summary>Access's Format$(value, format) for dates: the result is text; Null stays Null.</summary>
        <SqliteFunction(Name:="jetformat", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class JetFormatFunction
            Inherits SqliteFunction

            Public Overrides Function Invoke(args() As Object) As Object
                Dim v As Object = args(0)
                If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
                Dim strFormat As String = Convert.ToString(args(1), CultureInfo.InvariantCulture)
                Dim d As Date
                If TypeOf v Is String Then
                    If Not TryParseDate(DirectCast(v, String), d) Then Return v
                ElseIf TypeOf v Is Double OrElse TypeOf v Is Long Then
                    d = Date.FromOADate(Convert.ToDouble(v, CultureInfo.InvariantCulture))
                Else
                    Return Convert.ToString(v, CultureInfo.InvariantCulture)
                End If
                Return d.ToString(NetFormat(strFormat), CultureInfo.InvariantCulture)
            End Function

            ''' <summary>
            ''' Access format codes to .NET: y and d as .NET has them; m (or M) is the month unless an h
            ''' stands before it or an s after it (then the minute); n is the minute.
            ''' </summary>
            Private Shared Function NetFormat(strFormat As String) As String
                Dim sb As New StringBuilder
                Dim i As Integer = 0
                While i < strFormat.Length
                    Dim c As Char = Char.ToLowerInvariant(strFormat(i))
                    Dim j As Integer = i
                    While j < strFormat.Length AndAlso Char.ToLowerInvariant(strFormat(j)) = c
                        j += 1
                    End While
                    Dim intLen As Integer = j - i
                    Select Case c
                        Case "y"c, "d"c
                            sb.Append(c, intLen)
                        Case "n"c
                            sb.Append("m"c, intLen)
                        Case "m"c
                            Dim strBefore As String = strFormat.Substring(0, i).TrimEnd(":"c, " "c)
                            Dim strAfter As String = strFormat.Substring(j).TrimStart(":"c, " "c)
                            If strBefore.EndsWith("h", StringComparison.OrdinalIgnoreCase) OrElse
                               strAfter.StartsWith("s", StringComparison.OrdinalIgnoreCase) Then
                                sb.Append("m"c, intLen)
                            Else
                                sb.Append("M"c, intLen)
                            End If
                        Case Else
                            sb.Append(strFormat, i, intLen)
                    End Select
                    i = j
                End While
                If sb.Length = 1 Then sb.Insert(0, "%")
                Return sb.ToString()
            End Function
        End Class
    End Class

End Namespace
