Imports Autodesk.AECC.Interop.Land

''' <summary>
''' Lists the profiles of the drawing's alignments with a check box each and a station range per
''' row; the station boxes edit the range of the selected row. Tag holds the AeccProfile.
''' </summary>
Public Class CtrlProfileListView
    Inherits CtrlStationListView

    Public Sub New()
        MyBase.New(4)
    End Sub

    Public Shared Function GetProfiles() As List(Of AeccProfile)
        Dim list As New List(Of AeccProfile)
        For Each a As AeccAlignment In CtrlAlignmentListView.GetAlignments()
            For Each p As AeccProfile In a.Profiles
                list.Add(p)
            Next
        Next
        Return list
    End Function

    ''' <summary>Number of profiles of the type; with bShowMessage a drawing with none says so.</summary>
    Public Shared Function GetProfileCount(ByVal type As AeccProfileType, ByVal bShowMessage As Boolean) As Short
        Dim n As Short = 0
        For Each p As AeccProfile In GetProfiles()
            If p.Type = type Then n += 1S
        Next
        If n = 0 AndAlso bShowMessage Then ReportUtilities.ACADMsgBox(My.Resources.ProjectResources.Profile_Msg_NoProfile)
        Return n
    End Function

    Protected Overrides Sub FillList(ByVal lv As ListView)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Include, 50)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Name, 110)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Description, 110)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_Alignment, 90)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_StartStation, 80)
        lv.Columns.Add(My.Resources.ProjectResources.Common_Column_EndStation, 80)
        For Each p As AeccProfile In GetProfiles()
            AddRow(p, {p.Name, p.Description, p.Alignment.Name}, p.StartingStation, p.EndingStation)
        Next
    End Sub

    Protected Overrides Function RowAlignment(ByVal item As ListViewItem) As IAeccAlignment
        Return CType(item.Tag, AeccProfile).Alignment
    End Function
End Class
