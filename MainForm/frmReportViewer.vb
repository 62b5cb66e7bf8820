Option Compare Text

''' <summary>
''' The calculation report of the steel building: the tables chosen in frmReport, read from the
''' imported model's database, and the project data (CustomData), in a grid that lists them.
''' </summary>
Public Class frmReportViewer
    Public Tables As ArrayList
    Public CustomData As DataTable

    Private Sub frmReportViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)
    End Sub

    Public Sub Init()
        Dim report As New DataSet("Report")
        Dim iConn As New ADODB.Connection
        iConn.Open("DRIVER={Microsoft Access Driver (*.mdb)};DBQ=" + MainForm.dbPath)
        For Each name As String In Tables
            If name = CustomData.TableName Then
                report.Tables.Add(CustomData)
                Continue For
            End If
            Dim dt As DataTable = report.Tables.Add(name)
            Dim rs As New ADODB.Recordset
            rs.Open("SELECT * FROM [" & name & "]", iConn)
            If Not rs.EOF Then
                For i As Integer = 0 To rs.Fields.Count - 1
                    dt.Columns.Add(rs.Fields(i).Name, GetType(Object))
                Next
                ' ADO hands the rows back as (column, row).
                Dim rows(,) As Object = rs.GetRows()
                For r As Integer = 0 To rows.GetUpperBound(1)
                    Dim row(rows.GetUpperBound(0)) As Object
                    For i As Integer = 0 To UBound(row)
                        row(i) = rows(i, r)
                    Next
                    dt.Rows.Add(row)
                Next
            End If
            rs.Close()
        Next
        iConn.Close()
        grdReport.DataSource = report
    End Sub
End Class
