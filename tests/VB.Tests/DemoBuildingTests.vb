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
End Class
