Option Compare Text

''' <summary>
''' The About box: the program's version and, for each design library, its version or that it is
''' not installed. MainForm fills the fields at start-up and shows the same instance each time.
''' </summary>
Public Class frmAbout
    Public ECPraxis As Boolean
    Public ECPraxis3J As Boolean
    Public ECPraxis4B As Boolean
    Public ECPraxisVersion As String
    Public ECPraxis3JVersion As String
    Public ECPraxis4BVersion As String

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetLocale()
        lblProgramVersion.Text = VersionText(ECPraxis, ECPraxisVersion)
        lblConnectionsVersion.Text = VersionText(ECPraxis3J, ECPraxis3JVersion)
        lblCompositeVersion.Text = VersionText(ECPraxis4B, ECPraxis4BVersion)
    End Sub

    Private Function VersionText(ByVal installed As Boolean, ByVal version As String) As String
        If installed Then
            Return version
        Else
            Return MainForm.resMan.GetString("NotInstalled", MainForm.language)
        End If
    End Function

    Private Sub GetLocale()
        Me.Text = MainForm.resMan.GetString(Me.Name, MainForm.language)
        For Each c As Control In Me.Controls
            ' The version labels are filled from the fields, not from the resources.
            If c.Name.StartsWith("lblAbout") Or c.GetType().Name = "Button" Then
                c.Text = MainForm.resMan.GetString(c.Name, MainForm.language)
            End If
        Next
    End Sub
End Class
