Imports Autodesk.AutoCAD.Runtime

Namespace Global.BreakingToolsWrap
    ''' <summary>
    ''' The commands of the breaking tools module: each opens its report dialog through the entry
    ''' the dialog offers.
    ''' </summary>
    Public Class BreakingToolsCommands
        Private Const sGroup As String = "AeccBreakingTools"

        <CommandMethod(sGroup, "AeccReportBreaklineCheck", CommandFlags.Modal)>
        Public Shared Sub ReportBreaklineCheck()
            BreakingReports.UI_BreakingCheck.BreaklineCheck_RunReport()
        End Sub

        <CommandMethod(sGroup, "AeccReportCrossingBreaklines", CommandFlags.Modal)>
        Public Shared Sub ReportCrossingBreaklines()
            BreakingReports.UI_CrossingBreakline.CrossingBreakline_RunReport()
        End Sub
    End Class
End Namespace
