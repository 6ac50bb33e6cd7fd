' STAND-IN (stubs/JetOnSqlite): ADODB, ADOX and JRO, the Windows COM libraries the program uses to
' upgrade (pChkTable), create (pADOXCreateMDB) and compact (pCompactDatabase40) the photo database.
' They work on the SQLite file that stands in for the .mdb (see OleDb.vb and JetSql.vb). Only the
' members the program calls are here.
Option Strict On
Option Explicit On

Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.OleDb
Imports Mono.Data.Sqlite

Namespace Global.ADODB

    Public Class Connection
        Friend Sqlite As SqliteConnection

        Public Sub Open(ConnectionString As String)
            Sqlite = JetSql.Open(ConnectionString, False)
        End Sub

        Public Sub Close()
            ' Closing a connection that is not open does nothing in this stub, unlike ADO, which
            ' raises an error.
            If Sqlite IsNot Nothing Then
                Sqlite.Close()
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
        End Sub
    End Class

End Namespace

Namespace Global.ADOX

    Public Enum DataTypeEnum
        adInteger = 3
        adCurrency = 6
        adDate = 7
        adWChar = 130
        adVarWChar = 202
    End Enum

    Public Enum ColumnAttributesEnum
        adColFixed = 1
        adColNullable = 2
    End Enum

    Public Class Catalog
        Private mConn As ADODB.Connection
        Private ReadOnly mTables As New Tables(Me)

        ''' <summary>An open ADODB.Connection.</summary>
        Public Property ActiveConnection As Object
            Get
                Return mConn
            End Get
            Set(value As Object)
                ' Only an ADODB.Connection is accepted here, so a connection string fails the
                ' cast, unlike ADOX, which also takes a string.
                mConn = DirectCast(value, ADODB.Connection)
            End Set
        End Property

        Public ReadOnly Property Tables As Tables
            Get
                Return mTables
            End Get
        End Property

        ''' <summary>Creates a new, empty database file; like Jet, an existing file is an error.</summary>
        Public Sub Create(ConnectionString As String)
            Dim strFile As String = JetSql.FileOf(ConnectionString)
            If IO.File.Exists(strFile) Then Throw New InvalidOperationException("Database already exists.")
            JetSql.Open(ConnectionString, True).Dispose()
        End Sub

        Friend Sub Execute(strSql As String)
            Using cmd As SqliteCommand = mConn.Sqlite.CreateCommand()
                cmd.CommandText = strSql
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Friend ReadOnly Property Sqlite As SqliteConnection
            Get
                Return mConn.Sqlite
            End Get
        End Property
    End Class

    Public Class Tables
        Implements IEnumerable(Of Table)

        Private ReadOnly mCat As Catalog

        Friend Sub New(cat As Catalog)
            mCat = cat
        End Sub

        ''' <summary>The table as it stands in the file; throws when there is none of that name.</summary>
        Default Public ReadOnly Property Item(Name As String) As Table
            Get
                For Each t As Table In Me
                    If String.Equals(t.Name, Name, StringComparison.OrdinalIgnoreCase) Then Return t
                Next
                Throw New ArgumentException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
            End Get
        End Property

        ''' <summary>Creates the table in the file with its columns and primary key.</summary>
        Public Sub Append(Item As Table)
            Dim lst As New List(Of String)
            For Each c As Column In Item.Columns
                lst.Add(c.Definition(True))
            Next
            ' Only the primary key is created in this stub, and other indexes in Item.Indexes are
            ' ignored, unlike ADOX, which creates them all.
            For Each ix As Index In Item.Indexes
                If ix.PrimaryKey Then
                    Dim keys As New List(Of String)
                    For Each c As Column In ix.Columns
                        keys.Add(Quote(c.Name))
                    Next
                    lst.Add("PRIMARY KEY (" & String.Join(", ", keys) & ")")
                End If
            Next
            mCat.Execute("CREATE TABLE " & Quote(Item.Name) & " (" & String.Join(", ", lst) & ")")
            Item.Attach(mCat)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Table) Implements IEnumerable(Of Table).GetEnumerator
            Dim lst As New List(Of Table)
            For Each strName As String In JetSql.TableNames(mCat.Sqlite)
                Dim t As New Table
                t.Name = strName
                Using cmd As SqliteCommand = mCat.Sqlite.CreateCommand()
                    cmd.CommandText = "PRAGMA table_info(" & Quote(strName) & ")"
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        While r.Read()
                            Dim c As New Column
                            ' Columns read back carry only their names, so Type stays adVarWChar
                            ' and DefinedSize 0 whatever the file holds, unlike ADOX, which
                            ' reports each column's real type and size.
                            c.Name = Convert.ToString(r("name"))
                            t.Columns.Add(c)
                        End While
                    End Using
                End Using
                t.Attach(mCat)
                lst.Add(t)
            Next
            Return lst.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        Friend Shared Function Quote(strName As String) As String
            Return """" & strName.Replace("""", """""") & """"
        End Function
    End Class

    Public Class Table
        Private mCat As Catalog
        Private ReadOnly mColumns As New Columns(Me)
        Private ReadOnly mIndexes As New Indexes

        Public Property Name As String = ""

        Public ReadOnly Property Columns As Columns
            Get
                Return mColumns
            End Get
        End Property

        Public ReadOnly Property Indexes As Indexes
            Get
                Return mIndexes
            End Get
        End Property

        Friend Sub Attach(cat As Catalog)
            mCat = cat
        End Sub

        Friend ReadOnly Property Catalog As Catalog
            Get
                Return mCat
            End Get
        End Property
    End Class

    ''' <summary>The columns of a table, or the column names of an index.</summary>
    Public Class Columns
        Implements IEnumerable(Of Column)

        Private ReadOnly mTable As Table
        Private ReadOnly mList As New List(Of Column)

        Friend Sub New(Optional t As Table = Nothing)
            mTable = t
        End Sub

        ''' <summary>
        ''' Item is a Column (its own Type and DefinedSize count) or a column name. On a table that
        ''' stands in the catalog the column is added to the file at once.
        ''' </summary>
        Public Sub Append(Item As Object, Optional Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional DefinedSize As Integer = 0)
            Dim c As Column = TryCast(Item, Column)
            If c Is Nothing Then
                c = New Column
                c.Name = Convert.ToString(Item)
                c.Type = Type
                c.DefinedSize = DefinedSize
            End If
            If mTable IsNot Nothing AndAlso mTable.Catalog IsNot Nothing Then
                mTable.Catalog.Execute("ALTER TABLE " & Tables.Quote(mTable.Name) & " ADD COLUMN " & c.Definition(False))
            End If
            mList.Add(c)
        End Sub

        Friend Sub Add(c As Column)
            mList.Add(c)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Column) Implements IEnumerable(Of Column).GetEnumerator
            Return mList.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Column
        Public Property Name As String = ""
        Public Property Type As DataTypeEnum = DataTypeEnum.adVarWChar
        Public Property DefinedSize As Integer
        Public Property Attributes As ColumnAttributesEnum

        ''' <summary>The SQLite column definition; text compares without case as in Jet.</summary>
        Friend Function Definition(bolNotNull As Boolean) As String
            Dim strType As String
            Select Case Type
                Case DataTypeEnum.adInteger : strType = "INTEGER"
                Case DataTypeEnum.adCurrency : strType = "CURRENCY"
                Case DataTypeEnum.adDate : strType = JetSql.DATE_TYPE
                ' DefinedSize is ignored, so text columns get no length limit in this stub, unlike
                ' ADOX, where it sets the field size.
                Case Else : strType = "TEXT COLLATE NOCASE"
            End Select
            If bolNotNull AndAlso (Attributes And ColumnAttributesEnum.adColNullable) = 0 Then strType &= " NOT NULL"
            Return Tables.Quote(Name) & " " & strType
        End Function
    End Class

    Public Class Indexes
        Implements IEnumerable(Of Index)

        Private ReadOnly mList As New List(Of Index)

        Public Sub Append(Item As Index)
            ' The index is only listed and never written to the file, even on a table already in
            ' the catalog, unlike ADOX, which creates it on Append.
            mList.Add(Item)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Index) Implements IEnumerable(Of Index).GetEnumerator
            Return mList.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class Index
        Private ReadOnly mColumns As New Columns

        Public Property Name As String = ""
        Public Property PrimaryKey As Boolean

        Public ReadOnly Property Columns As Columns
            Get
                Return mColumns
            End Get
        End Property
    End Class

End Namespace

Namespace Global.JRO

    Public Class JetEngine
        ''' <summary>Writes a compacted copy of the source database to the destination file.</summary>
        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Using conn As SqliteConnection = JetSql.Open(SourceConnection, False)
                Using cmd As SqliteCommand = conn.CreateCommand()
                    cmd.CommandText = "VACUUM INTO ?"
                    cmd.Parameters.Add(New SqliteParameter With {.Value = JetSql.FileOf(Destconnection)})
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

End Namespace
