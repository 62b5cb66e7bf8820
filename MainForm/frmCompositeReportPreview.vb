Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class frmCompositeReportPreview

    Public Directory As String
    Public LanguageIsGreek As Boolean
    Public WithEvents oRpt As ReportDocument

    Public Sub New(ByVal dir As String, ByVal _LanguageIsGreek As Boolean)
        'LanguageIsGreek
        LanguageIsGreek = _LanguageIsGreek
        'Initialisation
        Directory = dir
        'Load report
        oRpt = New ReportDocument()
        ' The language chooses which .rpt file is loaded from Directory. Both layouts go through
        ' the same logon below.
        If LanguageIsGreek Then
            oRpt.Load(Directory & "\CompositeReport.rpt")
        Else
            oRpt.Load(Directory & "\CompositeReportEN.rpt")
        End If
        'Necessary for correct installation
        InitializeComponent()
        'Report Login
        Logon(oRpt, Directory & "\_CompositeBeamDesign.mdb", Directory & "\CompositeBeamDesign.mdb", "", "Admin", "")
        'Show report
        CrystalReportViewer1.ReportSource = oRpt
    End Sub

    ''' <summary>
    ''' Applies the logon to one report's tables. Returns False at the first table that fails its
    ''' connectivity test, leaving the remaining tables unchanged.
    ''' </summary>
    Public Function ApplyLogon(ByVal cr As ReportDocument, ByVal ci As ConnectionInfo, ByVal ciTemp As ConnectionInfo) As Boolean
        Try
            If cr.IsSubreport = False Then
                cr.Refresh()
            Else
                ' Nothing here. A runtime error occurs if a refresh is attempted on a subreport that does not have any tables
            End If
        Catch
            ' Nothing here. A runtime error occurs if a refresh is attempted on a subreport that does not have any tables
        End Try

        For Each tb As Table In cr.Database.Tables

            Dim tbLogonInfo As TableLogOnInfo = tb.LogOnInfo

            ' Case-insensitive match: tables stored against a Template.mdb path are sent to
            ' ciTemp, and all others to ci.
            If InStr(tbLogonInfo.ConnectionInfo.ServerName, "Template.mdb", CompareMethod.Text) > 0 Then
                tbLogonInfo.ConnectionInfo = ciTemp
            Else
                tbLogonInfo.ConnectionInfo = ci
            End If

            ' Apply the connection information and test the connectivity
            tb.ApplyLogOnInfo(tbLogonInfo)
            ' A table is kept only after its new connection tests good.
            If tb.TestConnectivity() = True Then
                ' Test if there is a qualifier as part of the table location where the qualifier is separated from the location by a "."
                If (tb.Location.IndexOf(".") > 0) Then
                    'Set the table location (note the table name is the substring after the last "." in the location)
                    tb.Location = tb.Location.Substring(tb.Location.LastIndexOf(".") + 1)
                Else
                    tb.Location = tb.Location
                End If
            Else
                Return (False)
            End If
        Next
        Return (True)
    End Function

    ''' <summary>
    ''' Returns False on the first failure in the main report or in any subreport, without trying
    ''' the rest.
    ''' </summary>
    Public Function Logon(ByVal cr As ReportDocument, ByVal server As String, ByVal serverTemp As String, ByVal db As String, ByVal id As String, ByVal pass As String) As Boolean
        Dim ci As New ConnectionInfo()
        Dim ciTemp As New ConnectionInfo()

        ci.ServerName = server
        ci.DatabaseName = db
        ci.UserID = id
        ci.Password = pass

        ciTemp.ServerName = serverTemp
        ciTemp.DatabaseName = db
        ciTemp.UserID = id
        ciTemp.Password = pass

        ' Apply the logon information to the main report document
        If Not (ApplyLogon(cr, ci, ciTemp)) Then
            Return False
        End If

        ' Apply the logon information to any subreports held by the report document. Note the IsSubreport property is used to 
        ' avoid unnecessary refresh errors.
        For Each reportObject As ReportObject In cr.ReportDefinition.ReportObjects
            If (reportObject.Kind = ReportObjectKind.SubreportObject) Then
                Dim subReportObject As SubreportObject = CType(reportObject, SubreportObject)
                Try
                    ' An exception while opening a subreport also counts as a failed logon.
                    If Not (ApplyLogon(cr.OpenSubreport(subReportObject.SubreportName), ci, ciTemp)) Then
                        Return False
                    End If
                Catch
                    Return False
                End Try
            End If
        Next

        Return True
    End Function

    Private Sub frmCompositeReportPreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Replaces the Greek designer title with the localized string once the form loads.
        Me.Text = My.Forms.MainForm.resMan.GetString("frmCompositeReportPreview", My.Forms.MainForm.language)
    End Sub
End Class
