''' <summary>
''' Runs one query on an open connection and hands back its rows as plain values (String, Double,
''' Long, DBNull), so they can be kept in serialized objects. Values given after the SQL fill its ?
''' placeholders in order.
''' </summary>
Public Class dbReader
    Private cn As ADODB.Connection
    Private sql As String
    Private values() As Object
    Private rs As ADODB.Recordset
    Private rowCount As Integer

    Public Sub New(ByVal cn As ADODB.Connection, ByVal sql As String, ByVal ParamArray values() As Object)
        Me.cn = cn
        Me.sql = sql
        Me.values = values
    End Sub

    Public Sub Open()
        If values.Length = 0 Then
            rs = New ADODB.Recordset
            rs.Open(sql, cn)
        Else
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = cn
            cmd.CommandText = sql
            rs = cmd.Execute(Nothing, values)
        End If
    End Sub

    Public Sub Close()
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' All rows of the opened query as (row, column), or Nothing when it returned none.
    ''' </summary>
    Public Function GetTable() As Object(,)
        rowCount = 0
        If rs.EOF Then Return Nothing
        ' ADO hands the rows back as (column, row).
        Dim cols(,) As Object = rs.GetRows()
        rowCount = cols.GetLength(1)
        Dim table(rowCount - 1, cols.GetLength(0) - 1) As Object
        For i As Integer = 0 To rowCount - 1
            For j As Integer = 0 To cols.GetLength(0) - 1
                table(i, j) = cols(j, i)
            Next
        Next
        Return table
    End Function

    ''' <summary>
    ''' One Object() per row, or Nothing when the query returned none.
    ''' </summary>
    Public Function GetRows() As ArrayList
        Dim table(,) As Object = GetTable()
        If table Is Nothing Then Return Nothing
        Dim rows As New ArrayList
        For i As Integer = 0 To rowCount - 1
            Dim row(table.GetLength(1) - 1) As Object
            For j As Integer = 0 To UBound(row)
                row(j) = table(i, j)
            Next
            rows.Add(row)
        Next
        Return rows
    End Function

    ''' <summary>
    ''' The number of rows the last GetTable or GetRows read.
    ''' </summary>
    Public Function GetRowCount() As Integer
        Return rowCount
    End Function

    ''' <summary>
    ''' The names of the user tables, in their exact case. Needs no Open; the query is not run.
    ''' </summary>
    Public Function GetTableNames() As ArrayList
        Dim names As New ArrayList
        Dim schema As ADODB.Recordset = cn.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
        Do Until schema.EOF
            If schema.Fields("TABLE_TYPE").Value = "TABLE" Then names.Add(CStr(schema.Fields("TABLE_NAME").Value))
            schema.MoveNext()
        Loop
        schema.Close()
        Return names
    End Function
End Class
