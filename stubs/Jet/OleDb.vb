' Stand-in for System.Data.OleDb over the Jet 4.0 provider (Mono's OleDb throws NotImplementedException).
' A ".mdb" path names an SQLite database file, read through Mono.Data.Sqlite, as in ADODB.cs: the given SQL
' stays; [Table]![Column] becomes [Table].[Column] and text literals and parameters compare without case.
' Friend classes linked into each VB project that uses OleDb: a type in the project's own source wins over
' System.Data's, where a second assembly declaring them would be ambiguous.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Enum OleDbType
        [Integer]
        [Double]
        [Boolean]
        VarWChar
        LongVarChar
    End Enum

    Friend Class OleDbConnection
        Friend Native As SqliteConnection
        Private ReadOnly path As String

        ' Reads the file path from "Data Source="; backslashes become '/', because MONO_IOMAP does not
        ' reach the native SQLite library.
        Public Sub New(ByVal connectionString As String)
            Dim m As Match = Regex.Match(connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase)
            path = m.Groups(1).Value.Trim().Replace("\"c, "/"c)
        End Sub

        Public Sub Open()
            If Not File.Exists(path) Then Throw New FileNotFoundException("Could not find file '" & path & "'.", path)
            Native = New SqliteConnection("Data Source=" & path & ";Version=3")
            Native.Open()
        End Sub

        Public Sub Close()
            If Native IsNot Nothing Then Native.Close()
            Native = Nothing
        End Sub

        Friend Shared Function ToSqlite(ByVal sql As String) As String
            Return Regex.Replace(sql.Replace("]![", "].["), "'(?:[^']|'')*'|\?", "$0 COLLATE NOCASE")
        End Function
    End Class

    Friend Class OleDbParameter
        Public Value As Object
        Friend Type As OleDbType

        ' The value as the column type given to Add stores it (an Integer rounds, a Boolean is 0 or 1).
        Friend Function Bound() As Object
            If Value Is Nothing OrElse Value Is DBNull.Value Then Return DBNull.Value
            Select Case Type
                Case OleDbType.Integer : Return CInt(Value)
                Case OleDbType.Double : Return CDbl(Value)
                Case OleDbType.Boolean : Return CBool(Value)
                Case Else : Return CStr(Value)
            End Select
        End Function
    End Class

    ' Positional ("?") parameters; the names are ignored, as OLE DB ignores them.
    Friend Class OleDbParameterCollection
        Friend ReadOnly List As New List(Of OleDbParameter)

        Public Function Add(ByVal name As String, ByVal type As OleDbType) As OleDbParameter
            Dim p As New OleDbParameter With {.Type = type}
            List.Add(p)
            Return p
        End Function
    End Class

    Friend Class OleDbCommand
        Public CommandType As CommandType = CommandType.Text
        Public ReadOnly Parameters As New OleDbParameterCollection
        Private ReadOnly sql As String
        Private ReadOnly connection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            sql = cmdText
            Me.connection = connection
        End Sub

        Friend Function Native() As SqliteCommand
            Dim cmd As New SqliteCommand(OleDbConnection.ToSqlite(sql), connection.Native)
            For Each p As OleDbParameter In Parameters.List
                cmd.Parameters.Add(New SqliteParameter With {.Value = p.Bound()})
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Native()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Native().ExecuteReader())
        End Function
    End Class

    Friend Class OleDbDataReader
        Private ReadOnly reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.reader = reader
        End Sub

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return reader.GetValue(ordinal)
            End Get
        End Property

        Public Sub Close()
            reader.Close()
        End Sub
    End Class

    Friend Class OleDbDataAdapter
        Private ReadOnly command As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal connection As OleDbConnection)
            command = New OleDbCommand(selectCommandText, connection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using adapter As New SqliteDataAdapter(command.Native())
                Return adapter.Fill(dataSet, srcTable)
            End Using
        End Function
    End Class

End Namespace
