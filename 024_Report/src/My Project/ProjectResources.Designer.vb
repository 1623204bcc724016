Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>Strings and images of ProjectResources (ProjectResources.resx).</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
    Friend Class ProjectResources
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Report.ProjectResources", GetType(ProjectResources).Assembly)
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

        Friend Shared ReadOnly Property AlignRelationReport_Html_Title() As String
            Get
                Return ResourceManager.GetString("AlignRelationReport_Html_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AlignSta_Html_Align_Name() As String
            Get
                Return ResourceManager.GetString("AlignSta_Html_Align_Name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AlignSta_Html_TblTitle_Direction() As String
            Get
                Return ResourceManager.GetString("AlignSta_Html_TblTitle_Direction", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AlignSta_Html_TblTitle_Distance() As String
            Get
                Return ResourceManager.GetString("AlignSta_Html_TblTitle_Distance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AlignSta_Html_TblTitle_Easting() As String
            Get
                Return ResourceManager.GetString("AlignSta_Html_TblTitle_Easting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AlignSta_Html_TblTitle_Northing() As String
            Get
                Return ResourceManager.GetString("AlignSta_Html_TblTitle_Northing", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AlignSta_Html_TblTitle_Sta() As String
            Get
                Return ResourceManager.GetString("AlignSta_Html_TblTitle_Sta", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AlignSta_Html_Title() As String
            Get
                Return ResourceManager.GetString("AlignSta_Html_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Alignment_Html_Station_Range() As String
            Get
                Return ResourceManager.GetString("Alignment_Html_Station_Range", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Alignment_Msg_NoAlignment() As String
            Get
                Return ResourceManager.GetString("Alignment_Msg_NoAlignment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Alignment_Msg_SelectOneFirst() As String
            Get
                Return ResourceManager.GetString("Alignment_Msg_SelectOneFirst", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Common_Column_Alignment() As String
            Get
                Return ResourceManager.GetString("Common_Column_Alignment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Common_Column_Description() As String
            Get
                Return ResourceManager.GetString("Common_Column_Description", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Common_Column_EndStation() As String
            Get
                Return ResourceManager.GetString("Common_Column_EndStation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Common_Column_Include() As String
            Get
                Return ResourceManager.GetString("Common_Column_Include", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Common_Column_Name() As String
            Get
                Return ResourceManager.GetString("Common_Column_Name", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Common_Column_StartStation() As String
            Get
                Return ResourceManager.GetString("Common_Column_StartStation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Common_Html_Description_One_Param() As String
            Get
                Return ResourceManager.GetString("Common_Html_Description_One_Param", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_Change() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_Change", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_CrestCurve() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_CrestCurve", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_CurveLength() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_CurveLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_Elevation() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_Elevation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_GradeIn() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_GradeIn", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_GradeOut() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_GradeOut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_Header() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_Header", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_HeadlightDistance() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_HeadlightDistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_HighPoint() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_HighPoint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_K() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_K", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_LowPoint() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_LowPoint", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_PVCStation() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_PVCStation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_PVIStation() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_PVIStation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_PVTStation() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_PVTStation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_PassingDistance() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_PassingDistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_ProfileNameLabel() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_ProfileNameLabel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_SagCurve() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_SagCurve", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_StoppingDistance() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_StoppingDistance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_TblTitle_CurveLength() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_TblTitle_CurveLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_TblTitle_GradeOut() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_TblTitle_GradeOut", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_TblTitle_PVI() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_TblTitle_PVI", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_TblTitle_Station() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_TblTitle_Station", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfPVICurve_Html_Title() As String
            Get
                Return ResourceManager.GetString("ProfPVICurve_Html_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfileCriVer_Html_Header() As String
            Get
                Return ResourceManager.GetString("ProfileCriVer_Html_Header", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfileCriVer_Html_ProfileNameLabel() As String
            Get
                Return ResourceManager.GetString("ProfileCriVer_Html_ProfileNameLabel", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProfileCriVer_Html_Title() As String
            Get
                Return ResourceManager.GetString("ProfileCriVer_Html_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Profile_Msg_NoProfile() As String
            Get
                Return ResourceManager.GetString("Profile_Msg_NoProfile", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Profile_Msg_SelectOneFirst() As String
            Get
                Return ResourceManager.GetString("Profile_Msg_SelectOneFirst", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Str_Caption_Civil_3D_Reports() As String
            Get
                Return ResourceManager.GetString("Str_Caption_Civil_3D_Reports", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Str_Msg_Offset_Alignment_Only_One_Alignment() As String
            Get
                Return ResourceManager.GetString("Str_Msg_Offset_Alignment_Only_One_Alignment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property png_generic_check_all() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("png_generic_check_all", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend Shared ReadOnly Property png_generic_uncheck_all() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("png_generic_uncheck_all", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
