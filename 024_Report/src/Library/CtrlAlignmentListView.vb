Imports Autodesk.AECC.Interop.Land
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.Civil.ApplicationServices
Imports CivilAlignment = Autodesk.Civil.DatabaseServices.Alignment

''' <summary>
''' Lists the drawing's alignments with a check box each. Each row keeps its own station range;
''' the station boxes show and edit the range of the selected row. Tag holds the AeccAlignment.
''' </summary>
Public Class CtrlAlignmentListView
    Inherits CtrlStationListView

    Public Sub New()
        MyBase.New(3)
    End Sub

    ''' <summary>The alignments of the active drawing, as the host's automation objects.</summary>
    Public Shared Function GetAlignments() As List(Of AeccAlignment)
        Dim list As New List(Of AeccAlignment)
        Dim doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        If doc Is Nothing Then Return list
        Using tr As Transaction = doc.TransactionManager.StartTransaction()
            For Each id As ObjectId In CivilApplication.ActiveDocument.GetAlignmentIds()
                Dim a As CivilAlignment = CType(tr.GetObject(id, OpenMode.ForRead), CivilAlignment)
                list.Add(CType(a.AcadObject, AeccAlignment))
            Next
        End Using
        Return list
    End Function

    ''' <summary>Number of alignments in the drawing; with bShowMessage a drawing with none says so.</summary>
    Public Shared Function GetAlignmentCount(ByVal bShowMessage As Boolean) As Integer
        Dim n As Integer = GetAlignments().Count
        If n = 0 AndAlso bShowMessage Then ReportUtilities.ACADMsgBox(My.Resources.ProjectResources.Alignment_Msg_NoAlignment)
        Return n
    End Function

    Protected Overrides Sub FillList(ByVal lv As ListView)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Include, 50)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Name, 120)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Description, 120)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_StartStation, 90)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_EndStation, 90)
        For Each a As AeccAlignment In GetAlignments()
            AddRow(a, {a.Name, a.Description}, a.StartingStation, a.EndingStation)
        Next
    End Sub

    Protected Overrides Function RowAlignment(ByVal item As ListViewItem) As IAeccAlignment
        Return CType(item.Tag, IAeccAlignment)
    End Function
End Class
