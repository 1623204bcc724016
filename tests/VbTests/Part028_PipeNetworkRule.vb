Imports System.Linq
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.Civil.DatabaseServices
Imports Autodesk.Civil.DDEntityManagement
Imports Autodesk.Civil.Runtime
Imports Xunit
Imports CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application

''' <summary>
''' The structure-drop rule, created by its class name and run by the host's rule engine on a
''' junction structure with one pipe flowing in and one flowing out.
''' </summary>
Public Class Part028_PipeNetworkRule

    ''' <summary>
    ''' The structure is kept by id, not by object, so each test reopens it to read the results and
    ''' messages the rule wrote onto it.
    ''' </summary>
    Private ReadOnly structureId As ObjectId
    Private ReadOnly pipeIn As Pipe
    Private ReadOnly pipeOut As Pipe

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from this same structure and
    ''' pipe pair in the current space, with the structure at Z 110.
    ''' </summary>
    Public Sub New()
        Dim db As Database = CoreApp.DocumentManager.MdiActiveDocument.Database
        Dim ms As BlockTableRecord = CType(db.CurrentSpaceId.GetObject(OpenMode.ForWrite), BlockTableRecord)
        Dim s As New [Structure]() With {.Position = New Point3d(0, 0, 110)}
        structureId = ms.AppendEntity(s)
        ' Both pipes flow from their start toward their end (In); the structure is between them.
        pipeIn = New Pipe() With {.StartPoint = New Point3d(-50, 0, 100.5), .EndPoint = New Point3d(0, 0, 100.0), .EndStructureId = structureId, .InnerDiameterOrWidth = 1.0}
        ' The outflow pipe leaves the structure at 99.0 and falls 0.5 over its 50 length; its
        ' diameter 1.5 gives the 0.75 radius used in the Apply tests.
        pipeOut = New Pipe() With {.StartPoint = New Point3d(0, 0, 99.0), .EndPoint = New Point3d(50, 0, 98.5), .StartStructureId = structureId, .InnerDiameterOrWidth = 1.5}
        ms.AppendEntity(pipeIn)
        ms.AppendEntity(pipeOut)
    End Sub

    ''' <summary>
    ''' Every test starts from these parameters: a 0.5 maximum drop, a 0.1 drop to apply and
    ''' reference location 0; one test changes the location to 2.
    ''' </summary>
    Private Function State() As PipeNetworkState
        Dim st As New PipeNetworkState() With {.CurrentStructureId = structureId}
        st.ParamsDouble.Add("Maximum Drop Value", 0.5)
        st.ParamsDouble.Add("Drop Value", 0.1)
        st.ParamsLong.Add("Drop Reference Location", 0)
        Return st
    End Function

    <Fact> Public Sub ValidateMeasuresTheDropAndFlagsItOverTheMaximum()
        ' The third argument is False here and True in the Apply tests, which expect the pipes to
        ' move.
        PipeNetworkRules.Run("PipeNetworkRule", "PipeNetworkRule.StructureDrop", False, State())
        Dim s As [Structure] = CType(structureId.GetObject(OpenMode.ForRead), [Structure])
        ' Lowest inflow end 100.0 less highest outflow end 99.0.
        Assert.Equal(1.0, s.RuleResults("Maximum Drop Value"), 9)
        ' The 1.0 drop is over the 0.5 maximum, so a message is recorded under the same key as the
        ' result.
        Assert.Equal("The maximum drop is exceeded.", s.RuleMessages("Maximum Drop Value"))
    End Sub

    <Fact> Public Sub ValidateLeavesADropWithinTheMaximumUnflagged()
        ' Raising the outflow start to 99.8 gives a drop of 100.0 - 99.8 = 0.2, inside the 0.5
        ' maximum.
        pipeOut.StartPoint = New Point3d(0, 0, 99.8)
        PipeNetworkRules.Run("PipeNetworkRule", "PipeNetworkRule.StructureDrop", False, State())
        Dim s As [Structure] = CType(structureId.GetObject(OpenMode.ForRead), [Structure])
        Assert.Equal(0.2, s.RuleResults("Maximum Drop Value"), 9)
        ' Within the maximum the result is still written but no message key exists.
        Assert.False(s.RuleMessages.ContainsKey("Maximum Drop Value"))
    End Sub

    <Fact> Public Sub ApplyMatchesCrownsLessTheDropAndDeepensTheStructure()
        Dim st As PipeNetworkState = PipeNetworkRules.Run("PipeNetworkRule", "PipeNetworkRule.StructureDrop", True, State())
        ' Crown match: 100.0 + 0.5 (inflow radius) - 0.75 (outflow radius) - 0.1 (drop).
        Assert.Equal(99.65, pipeOut.StartPoint.Z, 9)
        ' Only the end at the structure moves; the far end keeps 98.5.
        Assert.Equal(98.5, pipeOut.EndPoint.Z, 9)
        ' The state returned by Run reports the new outflow elevation, 99.65.
        Assert.Equal(99.65, st.LastPipeElevation, 9)
        Dim s As [Structure] = CType(structureId.GetObject(OpenMode.ForRead), [Structure])
        ' The sump sits SumpDepth below the outflow pipe's bottom, 99.65 - 0.75 = 98.9.
        Assert.Equal(99.65 - 0.75 - s.SumpDepth, s.SumpElevation, 9)
    End Sub

    <Fact> Public Sub ApplyMatchingInvertsLevelsAReversedSlope()
        Dim st As PipeNetworkState = State()
        ' Location 2 selects invert matching in place of the crown matching that location 0 gave.
        st.ParamsLong("Drop Reference Location") = 2
        ' Raising the far end to 100.5 makes the outflow pipe rise away from the structure.
        pipeOut.EndPoint = New Point3d(50, 0, 100.5)
        PipeNetworkRules.Run("PipeNetworkRule", "PipeNetworkRule.StructureDrop", True, st)
        ' Invert match: 100.0 - 0.5 + 0.75 - 0.1; the far end, higher, is brought down to it.
        Assert.Equal(100.15, pipeOut.StartPoint.Z, 9)
        Assert.Equal(100.15, pipeOut.EndPoint.Z, 9)
    End Sub

End Class
