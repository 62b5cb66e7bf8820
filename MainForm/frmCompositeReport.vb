Option Compare Text

Imports System.Data.OleDb

Public Class frmCompositeReport

#Region "$Properties"
    ''' <summary>
    ''' The form reads these values only on Load and never writes the edited text back to them.
    ''' </summary>
    Public _ProjectName As String
    Public _EmployerName As String
    Public _EngineerName As String
    Public _Location As String
    Public __Date As String
    ''' <summary>
    ''' These defaults are not applied to the checkboxes. The checkboxes start checked from the
    ''' designer.
    ''' </summary>
    Public _PrintProjectElements As Boolean = True
    Public _PrintGeneralData As Boolean = True
    Public _PrintAnalysisDescription As Boolean = True
    Public _PrintAnalysisResults As Boolean = True
    Public LanguageIsGreek As Boolean

    Property ProjectName() As String
        Get
            Return Me._ProjectName
        End Get
        Set(ByVal value As String)
            Me._ProjectName = value
        End Set
    End Property

    Property EmployerName() As String
        Get
            Return Me._EmployerName
        End Get
        Set(ByVal value As String)
            Me._EmployerName = value
        End Set
    End Property

    Property EngineerName() As String
        Get
            Return Me._EngineerName
        End Get
        Set(ByVal value As String)
            Me._EngineerName = value
        End Set
    End Property

    Property Location() As String
        Get
            Return Me._Location
        End Get
        Set(ByVal value As String)
            Me._Location = value
        End Set
    End Property

    Property _Date() As String
        Get
            Return Me.__Date
        End Get
        Set(ByVal value As String)
            Me.__Date = value
        End Set
    End Property

    Property PrintGeneralData() As Boolean
        Get
            Return Me._PrintGeneralData
        End Get
        Set(ByVal value As Boolean)
            Me._PrintGeneralData = value
        End Set
    End Property

    Property PrintProjectElements() As Boolean
        Get
            Return Me._PrintProjectElements
        End Get
        Set(ByVal value As Boolean)
            Me._PrintProjectElements = value
        End Set
    End Property

    Property PrintAnalysisDescription() As Boolean
        Get
            Return Me._PrintAnalysisDescription
        End Get
        Set(ByVal value As Boolean)
            Me._PrintAnalysisDescription = value
        End Set
    End Property

    Property PrintAnalysisResults() As Boolean
        Get
            Return Me._PrintAnalysisResults
        End Get
        Set(ByVal value As Boolean)
            Me._PrintAnalysisResults = value
        End Set
    End Property

#End Region

    'Handles the Load event of the frmCompositeReport control.
    'No parameters.
    'No return value.
    Private Sub frmCompositeReport_Load(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles MyBase.Load

        'Update the user interface according to the current language
        Call GetLocale()

        'General data for MDB
        TextBox1.Text = Me.ProjectName
        TextBox2.Text = Me.EmployerName
        TextBox3.Text = Me.EngineerName
        TextBox4.Text = Me.Location
        TextBox5.Text = Me._Date

    End Sub


    'Writes User defined values to the appropriate MDB 
    'No parameters.
    'No return value.
    Private Sub MDB()

        Dim _connection As OleDbConnection
        Dim _stringTemplatePath As String
        Dim _stringTemplateMDBFileName As String
        Dim _templateMDBFullName As String
        Dim _workingMDBFullName As String

        'Path is the same as application path and "\mdb_templates" it is a subfolder.
        _stringTemplatePath = Application.StartupPath + "\mdb_templates"

        _connection = Nothing

        _stringTemplateMDBFileName = "CompositeBeamDesign.mdb"
        _templateMDBFullName = _stringTemplatePath + "\" + _stringTemplateMDBFileName
        ' Example: with the startup path C:\App, the working file is
        ' C:\App\mdb_templates\_CompositeBeamDesign.mdb.
        _workingMDBFullName = _stringTemplatePath + "\_" + _stringTemplateMDBFileName

        If System.IO.File.Exists(_templateMDBFullName) = False Then
            Throw New ApplicationException( _
            _templateMDBFullName + " template file was not found in application directory.")
        End If

        ' The connection opens the underscore-prefixed working file beside the template. The
        ' existence check above covers only the template, not this file.
        Try
            'Connection to MDB
            _connection = New OleDbConnection( _
            "Provider=Microsoft.Jet.OLEDB.4.0;" & _
            "Data Source=" & _workingMDBFullName)
            _connection.Open()
            Dim _countQuery As String
            Dim _Dataset As DataSet
            Dim _DataAdapter As OleDbDataAdapter
            Dim _Command As OleDbCommand
            Dim _insertQuery As String
            _countQuery = "SELECT COUNT(*) FROM [PrintData]"
            _Dataset = New DataSet
            _DataAdapter = New OleDbDataAdapter(_countQuery, _connection)
            _DataAdapter.Fill(_Dataset, "PrintData")
            ' The row of an earlier click on this working file is deleted, so the insert below
            ' writes the values entered now.
            If _Dataset.Tables(0).Rows(0)(0).ToString = "1" Then
                _Command = New OleDbCommand("DELETE FROM [PrintData]", _connection)
                _Command.ExecuteNonQuery()
            End If
            _insertQuery = _
                   "INSERT INTO [PrintData] ([ID],[ProjectName],[EmployerName],[EngineerName],[Location],[Date],[PrintGeneralData],[PrintProjectElements],[PrintAnalysisDescription],[PrintAnalysisResults]) VALUES (?,?,?,?,?,?,?,?,?,?)"
            _Command = New OleDbCommand(_insertQuery, _connection)
            _Command.CommandType = CommandType.Text
            With _Command.Parameters
                ' OLE DB binds each ? by position and ignores the empty names, so the order of
                ' these Add calls decides which column gets each value.
                .Add("", OleDbType.VarWChar).Value = "1"
                ' LongVarChar is used for the text columns, so the values are not limited to a
                ' short text length.
                .Add("", OleDbType.LongVarChar).Value = TextBox1.Text
                .Add("", OleDbType.LongVarChar).Value = TextBox2.Text
                .Add("", OleDbType.LongVarChar).Value = TextBox3.Text
                .Add("", OleDbType.LongVarChar).Value = TextBox4.Text
                .Add("", OleDbType.LongVarChar).Value = TextBox5.Text

                .Add("", OleDbType.Boolean).Value = chbGeneralData.Checked
                .Add("", OleDbType.Boolean).Value = chbProjectElements.Checked
                .Add("", OleDbType.Boolean).Value = chbAnalysisDescription.Checked
                .Add("", OleDbType.Boolean).Value = chbResultsCompBeams.Checked
            End With
            _Command.ExecuteNonQuery()
        Catch ex As Exception
            Throw ex
        Finally
            _connection.Close()
        End Try


    End Sub

    'Handles the Click event of the btnClose control.
    'Closes the form.
    'No return value.
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

    'Handles the Click event of the btnCompositeBeamResults control.
    'Opens "Composite beam report Preview" form.
    'No return value.
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompositeBeamResults.Click

        ' The wait form stays open while the database write and the preview form construction run.
        Dim WaitForm As New frmWaitForm(True)
        WaitForm.Show()

        'User defined values to dataset
        Call MDB()

        'create an instance of frmCompositeReportPreview
        Dim frm As New frmCompositeReportPreview(Application.StartupPath + "\mdb_templates", LanguageIsGreek)

        WaitForm.Close()

        'open the form as modeless dialog
        frm.Show()

    End Sub

    'GetLocale updates the form texts according to the current language.
    'It changes the texts of the form, its Labels, Buttons and GroupBoxes,
    'and of the Labels and CheckBoxes inside the GroupBoxes whose Tag is not "No".
    Private Sub GetLocale()

        ' Resource strings are looked up by control Name, so renaming a control changes its lookup
        ' key.
        Me.Text = My.Forms.MainForm.resMan.GetString(Me.Name, My.Forms.MainForm.language)

        'All Labels ,Buttons etc--------------------------
        Dim ctl, ctl1 As Windows.Forms.Control

        For Each ctl In Me.Controls()
            ' Types are matched by their exact class name, so a class derived from Label or Button
            ' is not translated.
            If (ctl.GetType.Name = "Label") Or ctl.GetType.Name = "Button" Then
                ctl.Text = My.Forms.MainForm.resMan.GetString(ctl.Name, My.Forms.MainForm.language)
            ElseIf ctl.GetType.Name = "GroupBox" Then
                ctl.Text = My.Forms.MainForm.resMan.GetString(ctl.Name, My.Forms.MainForm.language)

                For Each ctl1 In CType(ctl, GroupBox).Controls
                    ' A Tag of "No" skips the control, and Option Compare Text makes this test
                    ' case-insensitive. An untagged control has a Nothing Tag, which compares as
                    ' an empty string, so it is translated. TextBoxes are never touched, so the
                    ' entered values stay.
                    If (ctl1.GetType.Name = "Label" And ctl1.Tag <> "No") Or _
                    (ctl1.GetType.Name = "CheckBox" And ctl1.Tag <> "No") Then
                        ctl1.Text = My.Forms.MainForm.resMan.GetString(ctl1.Name, My.Forms.MainForm.language)
                    End If
                Next
            End If
        Next

    End Sub
End Class
