Imports System.IO
Imports ModelDB
Imports Xunit

Public Class DemoBuildingTests
    ''' <summary>
    ''' A project saved and opened again keeps its members, areas, loads and design parameters; a file
    ''' that is not a project is refused.
    ''' </summary>
    <Fact> Public Sub SavedProjectOpensAgainWhole()
        Dim saved As New MainForm.SaveOpen, opened As New MainForm.SaveOpen
        saved.Open(Path.Combine(Path.GetDirectoryName(GetType(DemoBuildingTests).Assembly.Location), "demobuilding.ecp"))
        saved.Params.ECPraxis3JFolder = "folder"
        Dim file As String = Path.GetTempFileName()
        saved.Save(file)
        opened.Open(file)
        Assert.Equal(CType(saved.Model.LinearMemberList(7), LinearMember).Section.Name, CType(opened.Model.LinearMemberList(7), LinearMember).Section.Name)
        Assert.Equal({264, 33, 34}, {opened.Model.LinearMemberList.Count, opened.Model.AreaElementList.Count, opened.Model.Loads.Count})
        Assert.Equal("folder", opened.Params.ECPraxis3JFolder)
        IO.File.WriteAllText(file, "not a project")
        Assert.ThrowsAny(Of Exception)(Sub() opened.Open(file))
        IO.File.Delete(file)
    End Sub
End Class
