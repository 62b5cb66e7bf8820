' Produces Crystal Reports output for a steel connection type chosen by contype, in Greek or
' English. LoadRpt hands the chosen .rpt file to an external converter program, while LoadRptN
' loads the report into the form's viewer after pointing its data tables at Access databases.
' Callers must set contype, LangIsGreek, RPT_folder, matrix1 and newdir before calling either
' routine; the constructor only sets Directory. Logon builds the connection details and runs
' ApplyLogon on the main report and then on each subreport, and ApplyLogon chooses per table
' between the results database and a template database.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class PrintForm

    ''' <summary>
    ''' Folder holding the template .mdb files that LoadRptN passes to Logon as the template server.
    ''' </summary>
    Public Directory As String
    Public OutFolder As String
    Public LangIsGreek As Boolean
    ''' <summary>
    ''' Base file name of the results database, opened by LoadRptN as newdir\mdb\&lt;matrix1&gt;.mdb
    ''' and passed to the converter by LoadRpt.
    ''' </summary>
    Public matrix1 As String
    Public indx2 As Integer
    Public newdir As String
    ''' <summary>
    ''' Connection type key that selects both the .rpt file and the template database; it must match
    ''' a Select Case label exactly.
    ''' </summary>
    Public contype As String
    Public RPT_folder As String

    Public Sub New(ByVal dir As String)
        MyBase.New()

        Directory = dir
    End Sub

    ''' <summary>
    ''' Returns False as soon as one table fails its connectivity test, so later tables keep their
    ''' old logon; True means every table connected.
    ''' </summary>
    Public Function ApplyLogon(ByVal cr As ReportDocument, ByVal ci As ConnectionInfo, _
         ByVal ciTemp As ConnectionInfo) As Boolean
        ' Only the main report is refreshed, because refreshing is what lets OpenSubreport work
        ' afterwards; any error from the refresh is ignored.
        If Not cr.IsSubreport Then
            Try
                cr.Refresh() 'to get the subreports to open
            Catch
            End Try
        End If

        Dim tbl As CrystalDecisions.CrystalReports.Engine.Table
        Dim tblLogon As TableLogOnInfo

        For Each tbl In cr.Database.Tables
            tblLogon = tbl.LogOnInfo
            ' A table whose current server path contains "Template.mdb" is sent to the template
            ' database, and every other table goes to the results database.
            If InStr(tblLogon.ConnectionInfo.ServerName, "Template.mdb") > 0 Then
                tblLogon.ConnectionInfo = ciTemp
            Else
                tblLogon.ConnectionInfo = ci
            End If
            tbl.ApplyLogOnInfo(tblLogon)

            If tbl.TestConnectivity() Then
                ' Drops any owner prefix: "dbo.Results" becomes "Results". A location starting
                ' with "." gives index 0 and is left unchanged.
                If tbl.Location.IndexOf(".") > 0 Then
                    tbl.Location = tbl.Location.Substring(tbl.Location.LastIndexOf(".") + 1)
                Else
                    tbl.Location = tbl.Location
                End If
            Else
                Return False
            End If
        Next
        Return True
    End Function

    Public WithEvents oRpt As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Public WithEvents oRpt1 As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Public WithEvents oRpt2 As CrystalDecisions.CrystalReports.Engine.ReportDocument

    ''' <summary>
    ''' Both connections share the database name, user and password and differ only in server, which
    ''' for Access is the .mdb path.
    ''' </summary>
    Public Function Logon(ByVal cr As CrystalDecisions.CrystalReports.Engine.ReportDocument, _
                      ByVal server As String, ByVal serverTemp As String, _
                      ByVal db As String, ByVal id As String, ByVal pass As String) As Boolean

        Dim ci As New ConnectionInfo
        Dim ciTemp As New ConnectionInfo

        ci.ServerName = server
        ci.DatabaseName = db
        ci.UserID = id
        ci.Password = pass

        ciTemp.ServerName = serverTemp
        ciTemp.DatabaseName = db
        ciTemp.UserID = id
        ciTemp.Password = pass

        ' The main report goes first so its refresh has made the subreports openable before the
        ' loop below.
        If Not ApplyLogon(cr, ci, ciTemp) Then
            Return False
        End If

        Dim ro As ReportObject
        Dim so As SubreportObject

        For Each ro In cr.ReportDefinition.ReportObjects
            If ro.Kind = CrystalDecisions.Shared.ReportObjectKind.SubreportObject Then
                so = ro
                Try
                    ' Any exception while opening or logging on a subreport also counts as failure
                    ' and stops the loop.
                    If Not ApplyLogon(cr.OpenSubreport(so.SubreportName), ci, ciTemp) Then
                        Return False
                    End If
                Catch
                    Return False
                End Try
            End If
        Next

        Return True
    End Function

    'Procedure to load rpt file
    Public Sub LoadRpt()
        Dim cmdText As String
        Dim rptPath As String = ""
        ' Greek reports use the bare file name and English ones add an "En" or "EN" suffix. If
        ' contype matches no case, rptPath stays empty and that empty path is still passed to the
        ' converter.
        If LangIsGreek = True Then
            Select Case contype
                Case "BeamColumnPlate"
                    rptPath = RPT_folder & "\BeamColumnPlate.rpt"
                Case "BeamColumnDoubleCleat"
                    rptPath = RPT_folder & "\BeamColumnDoubleCleat.rpt"
                Case "BeamOnBeam"
                    rptPath = RPT_folder & "\BeamOnBeam.rpt"
                Case "BasePlate"
                    rptPath = RPT_folder & "\BasePlate.rpt"
                Case "EndPlateBeamColumn"
                    rptPath = RPT_folder & "\EndplateBeamColumn.rpt"
                Case "EndPlate_Beam_Splices"
                    rptPath = RPT_folder & "\Endplate_Beam_Splices.rpt"
                Case "BeamsCont"
                    rptPath = RPT_folder & "\BeamsCont.rpt"
                Case "Bracing"
                    rptPath = RPT_folder & "\Bracing.rpt"

            End Select
        Else
            Select Case contype
                Case "BeamColumnPlate"
                    rptPath = RPT_folder & "\BeamColumnPlateEn.rpt"
                Case "BeamColumnDoubleCleat"
                    rptPath = RPT_folder & "\BeamColumnDoubleCleatEn.rpt"
                Case "BeamOnBeam"
                    rptPath = RPT_folder & "\BeamOnBeamEn.rpt"
                Case "BasePlate"
                    rptPath = RPT_folder & "\BasePlateEn.rpt"
                Case "EndPlateBeamColumn"
                    rptPath = RPT_folder & "\EndplateBeamColumnEn.rpt"
                Case "EndPlate_Beam_Splices"
                    rptPath = RPT_folder & "\Endplate_Beam_SplicesEn.rpt"
                Case "BeamsCont"
                    rptPath = RPT_folder & "\BeamsContEn.rpt"
                Case "Bracing"
                    rptPath = RPT_folder & "\BracingEN.rpt"

            End Select
        End If
        ' The report path, matrix1 and newdir are joined with "{" as separators after a " - "
        ' switch.
        cmdText = Application.StartupPath & "\convertrpt.exe" + " - " + "{" & rptPath & "{" & matrix1 & "{" & newdir & ""
        ' Wait is False, so this returns at once while the converter is still running.
        Shell(cmdText, AppWinStyle.MinimizedFocus, False)
    End Sub
    Public Sub LoadRptN()
        Dim langSuffix As String = ""
        ' Gives "" for Greek and "EN" otherwise, so for example "Bracing" loads Bracing.rpt or
        ' BracingEN.rpt.
        If LangIsGreek = False Then
            langSuffix = "EN"
        End If
        oRpt = New CrystalDecisions.CrystalReports.Engine.ReportDocument
        Select Case contype
            Case "BeamColumnPlate"
                oRpt.Load(RPT_folder & "\BeamColumnPlate" & langSuffix & ".rpt")
                Me.InitializeComponent()
                ' With newdir "C:\Job" and matrix1 "M1", the results server is
                ' "C:\Job\mdb\M1.mdb". The user is "Admin" with an empty password and database
                ' name, and the result of Logon is not checked.
                Logon(oRpt, newdir & "\mdb\" & matrix1 & ".mdb", Directory & "\BeamColumnPlate.mdb", "", "Admin", "")
            Case "BeamColumnDoubleCleat"
                oRpt.Load(RPT_folder & "\BeamColumnDoubleCleat" & langSuffix & ".rpt")
                Me.InitializeComponent()
                Logon(oRpt, newdir & "\mdb\" & matrix1 & ".mdb", Directory & "\BeamColumnDoubleCleat.mdb", "", "Admin", "")
            Case "BeamOnBeam"
                oRpt.Load(RPT_folder & "\BeamOnBeam" & langSuffix & ".rpt")
                Me.InitializeComponent()
                Logon(oRpt, newdir & "\mdb\" & matrix1 & ".mdb", Directory & "\BeamOnBeam.mdb", "", "Admin", "")

            Case "BasePlate"
                oRpt.Load(RPT_folder & "\BasePlate" & langSuffix & ".rpt")
                Me.InitializeComponent()
                ' The template database name does not always match the report name; here it is
                ' ColumnBasePlate.mdb.
                Logon(oRpt, newdir & "\mdb\" & matrix1 & ".mdb", Directory & "\ColumnBasePlate.mdb", "", "Admin", "")
            Case "EndPlateBeamColumn"
                oRpt.Load(RPT_folder & "\EndplateBeamColumn" & langSuffix & ".rpt")
                Me.InitializeComponent()
                Logon(oRpt, newdir & "\mdb\" & matrix1 & ".mdb", Directory & "\EndPlateBeamColumn.mdb", "", "Admin", "")
            Case "EndPlate_Beam_Splices"
                oRpt.Load(RPT_folder & "\Endplate_Beam_Splices" & langSuffix & ".rpt")
                Me.InitializeComponent()
                Logon(oRpt, newdir & "\mdb\" & matrix1 & ".mdb", Directory & "\EndPlateBeamSplices.mdb", "", "Admin", "")
            Case "BeamsCont"
                oRpt.Load(RPT_folder & "\BeamsCont" & langSuffix & ".rpt")
                Me.InitializeComponent()
                Logon(oRpt, newdir & "\mdb\" & matrix1 & ".mdb", Directory & "\FlangeWebPlatesBeamsContinue.mdb", "", "Admin", "")
            Case "Bracing"
                oRpt.Load(RPT_folder & "\Bracing" & langSuffix & ".rpt")
                Me.InitializeComponent()
                Logon(oRpt, newdir & "\mdb\" & matrix1 & ".mdb", Directory & "\Bracing.mdb", "", "Admin", "")

        End Select
        ' If contype matched no case, the viewer gets a new report document with nothing loaded
        ' into it.
        CrystalReportViewer1.ReportSource = oRpt
    End Sub
End Class
