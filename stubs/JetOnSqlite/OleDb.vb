' STAND-IN (stubs/JetOnSqlite): System.Data.OleDb with the Jet 4.0 provider, as the program uses it.
' Mono's System.Data.OleDb throws NotImplementedException and Jet is Windows COM, so here the photo
' database (PRINERIA.mdb) is an SQLite file opened through Mono.Data.Sqlite. Only the members the
' program calls are here; the Jet SQL it sends is translated by JetSql (JetSql.vb).
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Date] = 7
    End Enum

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As Guid = New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Public Class OleDbConnection

        Private mConn As SqliteConnection
        Private ReadOnly mReaders As New List(Of OleDbDataReader)

        Public Property ConnectionString As String = ""

        Public Sub Open()
            mConn = JetSql.Open(ConnectionString, False)
        End Sub

        ''' <summary>Closes the readers still open on this connection, then the file.</summary>
        Public Sub Close()
            For Each r As OleDbDataReader In mReaders.ToArray()
                r.Close()
            Next
            If mConn IsNot Nothing Then
                mConn.Close()
                mConn.Dispose()
                mConn = Nothing
            End If
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Dim cmd As New OleDbCommand
            cmd.Connection = Me
            Return cmd
        End Function

        ''' <summary>Only OleDbSchemaGuid.Tables with the "TABLE" restriction: the user tables.</summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            Dim dt As New DataTable("Tables")
            dt.Columns.Add("TABLE_NAME", GetType(String))
            dt.Columns.Add("TABLE_TYPE", GetType(String))
            For Each strName As String In JetSql.TableNames(Sqlite)
                dt.Rows.Add(strName, "TABLE")
            Next
            Return dt
        End Function

        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                If mConn Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
                Return mConn
            End Get
        End Property

        Friend Sub AddReader(r As OleDbDataReader)
            mReaders.Add(r)
        End Sub

        Friend Sub RemoveReader(r As OleDbDataReader)
            mReaders.Remove(r)
        End Sub
    End Class

    Public Class OleDbParameter
        Friend Property OleDbType As OleDbType
        Public Property Value As Object
    End Class

    ''' <summary>Bound by position to the ? markers; the names are not used.</summary>
    Public Class OleDbParameterCollection
        Private ReadOnly mList As New List(Of OleDbParameter)

        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Dim p As New OleDbParameter
            p.Value = value
            mList.Add(p)
            Return p
        End Function

        Public Function Add(parameterName As String, oleDbType As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter
            p.OleDbType = oleDbType
            mList.Add(p)
            Return p
        End Function

        Public Sub Clear()
            mList.Clear()
        End Sub

        Friend ReadOnly Property Items As List(Of OleDbParameter)
            Get
                Return mList
            End Get
        End Property
    End Class

    ''' <summary>Usable again after Dispose; its parameters stay across CommandText changes.</summary>
    Public Class OleDbCommand

        Public Property Connection As OleDbConnection
        Public Property CommandText As String = ""
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Function ExecuteReader() As OleDbDataReader
            Dim cmd As SqliteCommand = JetSql.MakeCommand(Connection.Sqlite, CommandText, Parameters.Items)
            Return New OleDbDataReader(Connection, cmd)
        End Function

        ''' <summary>Returns the number of rows affected.</summary>
        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = JetSql.MakeCommand(Connection.Sqlite, CommandText, Parameters.Items)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    ''' <summary>Values come back as Jet gives them: Date for date columns, Integer for Long.</summary>
    Public Class OleDbDataReader

        Private ReadOnly mConn As OleDbConnection
        Private mCmd As SqliteCommand
        Private mReader As SqliteDataReader

        Friend Sub New(conn As OleDbConnection, cmd As SqliteCommand)
            mConn = conn
            mCmd = cmd
            mReader = cmd.ExecuteReader()
            conn.AddReader(Me)
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return mReader.HasRows
            End Get
        End Property

        Public Function Read() As Boolean
            Return mReader.Read()
        End Function

        ''' <summary>The column by name, without regard to case, as Jet finds it.</summary>
        Default Public ReadOnly Property Item(name As String) As Object
            Get
                For i As Integer = 0 To mReader.FieldCount - 1
                    If String.Equals(mReader.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then
                        Return JetSql.ToJetValue(mReader.GetValue(i), mReader.GetDataTypeName(i))
                    End If
                Next
                Throw New IndexOutOfRangeException(name)
            End Get
        End Property

        ''' <summary>May be called more than once.</summary>
        Public Sub Close()
            If mReader IsNot Nothing Then
                mReader.Close()
                mReader = Nothing
                mCmd.Dispose()
                mCmd = Nothing
                mConn.RemoveReader(Me)
            End If
        End Sub
    End Class

End Namespace
