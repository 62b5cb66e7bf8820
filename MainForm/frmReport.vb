' Fills a checked list with the table names found in both a bundled template database and the
' current model database, all checked at first. One ADODB connection is opened twice in turn, and
' each Finally closes it so it can be reopened. If the model lacks the steel design tables named
' below, or the two databases share no names, a warning is shown and the dialog result is set to
' Cancel. Captions come from the resource manager in the selected language.
Option Compare Text

Imports ADODB
Imports ADODB.DataTypeEnum

Public Class frmReport

    Public Tables As ArrayList
    Public TablesTemp As ArrayList
    Public TablesTemp2 As ArrayList
    Dim i As Integer
    Private Sub frmReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GetLocale()
        chlTables.Items.Clear()
        Dim iConn As New ADODB.Connection
        Dim i As Integer
        Dim strTemplateDb As String = My.Application.Info.DirectoryPath & "\mdb_templates\template_small.mdb"
        iConn.Open("DRIVER={Microsoft Access Driver (*.mdb)};DBQ=" + strTemplateDb)

        'Get loads from template
        Dim sql As String = "SELECT COUNT(*) FROM [Developed Elevations]"
        Try
            TablesTemp = MainForm.Model.GetTableNames(iConn, sql)
            TablesTemp.Sort()
        Finally
            iConn.Close()
        End Try

        'Get loads from model
        iConn.Open("DRIVER={Microsoft Access Driver (*.mdb)};DBQ=" + MainForm.dbPath)
        sql = "SELECT COUNT(*) FROM [Developed Elevations]"
        Try
            Tables = MainForm.Model.GetTableNames(iConn, sql)
            Tables.Sort()
        Finally
            iConn.Close()
        End Try

        ' Items are removed from a clone while the loop walks TablesTemp, so the loop indices stay
        ' valid. The result is the sorted template names that the model also has.
        TablesTemp2 = TablesTemp.Clone

        For i = 0 To TablesTemp.Count - 1
            If Not Tables.Contains(TablesTemp(i)) Then
                TablesTemp2.Remove(TablesTemp(i))
            End If
        Next
        TablesTemp = TablesTemp2.Clone
        TablesTemp2.Clear()

        For i = 0 To TablesTemp.Count - 1
            chlTables.Items.Add(CStr(TablesTemp(i)), True)
        Next


        'Kill if no’s
        If (Tables.Contains("Steel Material Property and Design Data - EUROCODE 3-1993") _
            Or Tables.Contains("Steel Material Property and Design Data")) And Tables.Contains("Preferences - Steel Frame Design - EUROCODE 3-1993") _
            And TablesTemp.Count <> 0 Then
        Else
            MessageBox.Show(MainForm.resMan.GetString("NoEUROCODE", MainForm.language), MainForm.resMan.GetString("Warning", MainForm.language), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' A caller that reads DialogResult sees Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If


    End Sub

    Private Sub GetLocale()

    	Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)

    	For Each ctrl As Control In Me.Controls
    		' Option Compare Text makes these type-name comparisons case-insensitive. Only the
    		' form's direct child controls are translated, not controls nested in containers.
    		If ctrl.GetType.Name = "Button" Or ctrl.GetType.Name = "Label" Then
    			ctrl.Text = MainForm.resMan.GetString(ctrl.Name, MainForm.language)
    		End If
    	Next

    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Clearing the list leaves no tables checked for any later reader of chlTables.
        chlTables.Items.Clear()

    End Sub
End Class
