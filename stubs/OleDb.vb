' Stand-in for System.Data.OleDb and the Jet database engine, which Mono does not have: the
' members that dllforscurityplus calls, handing the SQL to SQLite through Mono.Data.Sqlite. It is
' compiled into the library off Windows only, where it is taken ahead of System.Data's types.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly sqlite As SqliteConnection

        ''' <summary>Opens the file named by Data Source, where a backslash is a separator; a missing file fails, as in Jet.</summary>
        Public Sub New(connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            Dim file As String = CStr(builder("Data Source")).Replace("\"c, Path.DirectorySeparatorChar)
            sqlite = New SqliteConnection("Data Source=" & file & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            sqlite.Open()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly command As SqliteCommand

        ''' <summary>Jet's yes and no literals, outside quoted strings, become SQLite's TRUE and FALSE.</summary>
        Public Sub New(cmdText As String, connection As OleDbConnection)
            Dim sql As String = Regex.Replace(cmdText, "'[^']*'|\b(yes|no)\b", AddressOf jet_literal, RegexOptions.IgnoreCase)
            command = New SqliteCommand(sql, connection.sqlite)
            Parameters = New OleDbParameterCollection(command)
        End Sub

        Private Shared Function jet_literal(m As Match) As String
            If Not m.Groups(1).Success Then Return m.Value
            Return If(m.Value.ToLower() = "yes", "TRUE", "FALSE")
        End Function

        Public ReadOnly Property Parameters As OleDbParameterCollection

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(command.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return command.ExecuteNonQuery()
        End Function
    End Class

    ''' <summary>As in OleDb, parameters bind to the ? marks in the order they are added; their names are not used.</summary>
    Public Class OleDbParameterCollection
        Private ReadOnly command As SqliteCommand

        Friend Sub New(command As SqliteCommand)
            Me.command = command
        End Sub

        Public Sub AddWithValue(parameterName As String, value As Object)
            command.Parameters.Add(New SqliteParameter With {.Value = value})
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(reader As SqliteDataReader)
            Me.reader = reader
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return reader.HasRows
            End Get
        End Property

        Default Public ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return reader(ordinal)
            End Get
        End Property

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public Sub Close()
            reader.Close()
        End Sub
    End Class
End Namespace
