Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' A project file (.ecp): the model together with the connection design parameters, written and
''' read with the BinaryFormatter. Params may be Nothing when the connection library is missing.
''' </summary>
<Serializable()> _
Public Class SaveOpen
    Public Model As ModelDB.Model
    Public Params As ECPraxis3JForEtabs.DesignParameters

    Public Sub Save(ByVal path As String)
        Dim stream As New FileStream(path, FileMode.Create)
        Try
            Dim formatter As New BinaryFormatter
            formatter.Serialize(stream, Me)
        Finally
            stream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills Model and Params from the file. Throws when the file can't be opened or holds no
    ''' project, and then leaves both as they were.
    ''' </summary>
    Public Sub Open(ByVal path As String)
        Dim stream As New FileStream(path, FileMode.Open, FileAccess.Read)
        Try
            Dim formatter As New BinaryFormatter
            Dim saved As SaveOpen = CType(formatter.Deserialize(stream), SaveOpen)
            Model = saved.Model
            Params = saved.Params
        Finally
            stream.Close()
        End Try
    End Sub
End Class
