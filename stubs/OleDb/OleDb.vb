' Stand-in for System.Data.OleDb (Mono's is not implemented): a Jet (.mdb) file is a SQLite database
' opened with Mono.Data.Sqlite. Markers (? or @name) bind by position, as in OLE DB.
Namespace System.Data.OleDb
    Public Enum OleDbType
        [Integer] = 3
        [Date] = 7
        Binary = 128
        [Char] = 129
    End Enum

    Public Class OleDbParameter
        ''' <summary>
        ''' Type and size are ignored, unlike System.Data.OleDb, where the parameter keeps them as
        ''' OleDbType and Size.
        ''' </summary>
        Public Sub New(ByVal name As String, ByVal type As OleDbType, Optional ByVal size As Integer = 0)
            ParameterName = name
        End Sub
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits Global.System.Collections.Generic.List(Of OleDbParameter)
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As OleDbParameter
            Get
                ' An unknown name gives Nothing here, unlike System.Data.OleDb, which throws
                ' IndexOutOfRangeException.
                Return Find(Function(p) String.Equals(p.ParameterName, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class OleDbConnection
        Friend Db As Global.Mono.Data.Sqlite.SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim b As New Common.DbConnectionStringBuilder()
            b.ConnectionString = connectionString
            ' Provider is ignored here, unlike System.Data.OleDb, which loads the named provider.
            Db = New Global.Mono.Data.Sqlite.SqliteConnection("Data Source=" & CStr(b("data source")) & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            Db.Open()
        End Sub

        Public Sub Close()
            Db.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly Sql As String, Conn As OleDbConnection

        Public Sub New(ByVal text As String, ByVal connection As OleDbConnection)
            Sql = text
            Conn = connection
        End Sub

        Public ReadOnly Property Parameters As New OleDbParameterCollection()

        Private Function Sqlite() As Global.Mono.Data.Sqlite.SqliteCommand
            Dim c As New Global.Mono.Data.Sqlite.SqliteCommand(Global.System.Text.RegularExpressions.Regex.Replace(Sql, "'[^']*'|\?|@\w+", _
                Function(m) If(m.Value.StartsWith("'"), m.Value, "?")), Conn.Db)
            For Each p As OleDbParameter In Parameters
                c.Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter() With {.Value = If(p.Value, DBNull.Value)})
            Next
            Return c
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using c = Sqlite()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Sqlite().ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Rdr As Global.Mono.Data.Sqlite.SqliteDataReader

        Friend Sub New(ByVal reader As Global.Mono.Data.Sqlite.SqliteDataReader)
            Rdr = reader
        End Sub

        Public Function Read() As Boolean
            Return Rdr.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Rdr(name)
            End Get
        End Property
    End Class
End Namespace
