Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>Strings and images of LocalizedStrings (LocalizedStrings.resx).</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Class LocalizedStrings
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("BreakingReports.LocalizedStrings", GetType(LocalizedStrings).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Column_Description() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Column_Description", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Column_Include() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Column_Include", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Column_Name() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Column_Name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Column_Path() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Column_Path", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Group_Title() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Group_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Msg_NoSurface() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Msg_NoSurface", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Msg_NoSurveyDB() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Msg_NoSurveyDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Msg_NoSurveyFig() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Msg_NoSurveyFig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Radio_Surface() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Radio_Surface", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Radio_SurveyDB() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Radio_SurveyDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_Radio_SurveyFig() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_Radio_SurveyFig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_ToolTip_Surface() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_ToolTip_Surface", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_ToolTip_SurveyDB() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_ToolTip_SurveyDB", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheckList_ToolTip_SurveyFig() As String
            Get
                Return ResourceManager.GetString("BreakingCheckList_ToolTip_SurveyFig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Column_BreaklineName() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Column_BreaklineName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Column_EndEasting() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Column_EndEasting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Column_EndElevation() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Column_EndElevation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Column_EndNorthing() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Column_EndNorthing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Column_Problem() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Column_Problem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Column_StartEasting() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Column_StartEasting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Column_StartElev() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Column_StartElev", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Column_StartNorthing() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Column_StartNorthing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_DrawingName() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_DrawingName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_SurfaceDesc() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_SurfaceDesc", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_SurfaceName() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_SurfaceName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_SurveyDBName() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_SurveyDBName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_SurveyDBPath() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_SurveyDBPath", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_Html_Title() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_Html_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_ToolTip_ElevationDifferenceThreshold() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_ToolTip_ElevationDifferenceThreshold", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_ToolTip_MaxDeltaZ() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_ToolTip_MaxDeltaZ", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_ToolTip_MaxElev() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_ToolTip_MaxElev", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_ToolTip_MaxLen() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_ToolTip_MaxLen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_ToolTip_MinElev() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_ToolTip_MinElev", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_UI_Label_MaxDeltaZ() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_UI_Label_MaxDeltaZ", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_UI_Label_MaxElev() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_UI_Label_MaxElev", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_UI_Label_MaxLen() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_UI_Label_MaxLen", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_UI_Label_MinElev() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_UI_Label_MinElev", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property BreakingCheck_UI_MaxGreaterMin() As String
            Get
                Return ResourceManager.GetString("BreakingCheck_UI_MaxGreaterMin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Breakingcheck_UI_MinLessMax() As String
            Get
                Return ResourceManager.GetString("Breakingcheck_UI_MinLessMax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property C3D_Msg_InitErr() As String
            Get
                Return ResourceManager.GetString("C3D_Msg_InitErr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property C3D_Msg_Title() As String
            Get
                Return ResourceManager.GetString("C3D_Msg_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CrossingBreakline_Html_Breakline1() As String
            Get
                Return ResourceManager.GetString("CrossingBreakline_Html_Breakline1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CrossingBreakline_Html_Breakline2() As String
            Get
                Return ResourceManager.GetString("CrossingBreakline_Html_Breakline2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CrossingBreakline_Html_Easting() As String
            Get
                Return ResourceManager.GetString("CrossingBreakline_Html_Easting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CrossingBreakline_Html_ElevDiff() As String
            Get
                Return ResourceManager.GetString("CrossingBreakline_Html_ElevDiff", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CrossingBreakline_Html_Northing() As String
            Get
                Return ResourceManager.GetString("CrossingBreakline_Html_Northing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CrossingBreakline_Html_Title() As String
            Get
                Return ResourceManager.GetString("CrossingBreakline_Html_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ReportUtilitie_Msg_Title() As String
            Get
                Return ResourceManager.GetString("ReportUtilitie_Msg_Title", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
