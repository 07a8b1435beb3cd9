' Stand-in for System.Data.OleDb off Windows, where no OLE DB provider (Jet) can be had. It holds
' only the members MST Catalog calls and hands the real work on to SQLite through Mono.Data.Sqlite:
' the connection string's Data Source names the database file, and "?" parameters bind in order.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb

    Public Class OleDbConnection
        Friend Connection As SqliteConnection
        Public Property ConnectionString As String

        Public Sub Open()
            Dim Builder As New Common.DbConnectionStringBuilder()
            Builder.ConnectionString = ConnectionString
            Connection = New SqliteConnection("Data Source=" & Builder("Data Source").ToString())
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly Command As SqliteCommand
        Public ReadOnly Property Parameters As OleDbParameterCollection

        Public Sub New(ByVal CommandText As String, ByVal Connection As OleDbConnection)
            Command = New SqliteCommand(CommandText, Connection.Connection)
            Parameters = New OleDbParameterCollection(Command)
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Return Command.ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Command.ExecuteReader())
        End Function
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly Command As SqliteCommand

        Friend Sub New(ByVal Command As SqliteCommand)
            Me.Command = Command
        End Sub

        ' OLE DB binds by position, so the name is not passed on.
        Public Sub AddWithValue(ByVal ParameterName As String, ByVal Value As Object)
            Command.Parameters.Add(New SqliteParameter() With {.Value = Value})
        End Sub
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal Reader As SqliteDataReader)
            Me.Reader = Reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal Ordinal As Integer) As Object
            Get
                Return Reader(Ordinal)
            End Get
        End Property

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class

End Namespace
