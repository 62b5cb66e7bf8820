Imports System.IO
Imports ModelDB
Imports Xunit

Public Class DemoBuildingTests
    ''' <summary>
    ''' The demo building the build leaves beside MainForm.exe opens through SaveOpen and passes every
    ''' check of MainForm's DemoBuildingIsOpen; its composite beams lie on floors, as composite design
    ''' needs, and it carries the design parameters of the connection design.
    ''' </summary>
    <Fact> Public Sub DemoBuildingOpensAsTheDemoBuilding()
        Dim project As New MainForm.SaveOpen
        project.Open(Path.Combine(Path.GetDirectoryName(GetType(DemoBuildingTests).Assembly.Location), "demobuilding.ecp"))
        Dim m As Model = project.Model
        Assert.Equal({264, 33, 34}, {m.LinearMemberList.Count, m.AreaElementList.Count, m.Loads.Count})
        Assert.Equal(18.0, CType(m.Nodes(33), Node).Y)
        Assert.Equal(99, m.LinearMemberList.Cast(Of LinearMember).Count(Function(lm) lm.IsComposite And lm.INode.Area > -1 And lm.JNode.Area > -1))
        Assert.NotNull(project.Params)
    End Sub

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
