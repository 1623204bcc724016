Option Strict On
Option Explicit On

' The project's string resources (My Project/Resources.resx), read through My.Resources.
Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("AeccHydroFeaturesLib.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AeccHFL_Area() As String
            Get
                Return ResourceManager.GetString("AeccHFL_Area", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_AvgEnd() As String
            Get
                Return ResourceManager.GetString("AeccHFL_AvgEnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_BankDash() As String
            Get
                Return ResourceManager.GetString("AeccHFL_BankDash", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_C3DAppName() As String
            Get
                Return ResourceManager.GetString("AeccHFL_C3DAppName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_Conic() As String
            Get
                Return ResourceManager.GetString("AeccHFL_Conic", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_Depth() As String
            Get
                Return ResourceManager.GetString("AeccHFL_Depth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_Elev() As String
            Get
                Return ResourceManager.GetString("AeccHFL_Elev", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_Feet() As String
            Get
                Return ResourceManager.GetString("AeccHFL_Feet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_IncVol() As String
            Get
                Return ResourceManager.GetString("AeccHFL_IncVol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_LeftBankDash() As String
            Get
                Return ResourceManager.GetString("AeccHFL_LeftBankDash", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_Meters() As String
            Get
                Return ResourceManager.GetString("AeccHFL_Meters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_MoreThanOneAlignmentSelected() As String
            Get
                Return ResourceManager.GetString("AeccHFL_MoreThanOneAlignmentSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_MoreThanOnePLineOrAlignmentSelected() As String
            Get
                Return ResourceManager.GetString("AeccHFL_MoreThanOnePLineOrAlignmentSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_MoreThanOneSurfaceSelected() As String
            Get
                Return ResourceManager.GetString("AeccHFL_MoreThanOneSurfaceSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_NoAlignmentsSelected() As String
            Get
                Return ResourceManager.GetString("AeccHFL_NoAlignmentsSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_NoPlineOrAlignmentSelected() As String
            Get
                Return ResourceManager.GetString("AeccHFL_NoPlineOrAlignmentSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_NoPlineSelected() As String
            Get
                Return ResourceManager.GetString("AeccHFL_NoPlineSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_NoSections_Exiting() As String
            Get
                Return ResourceManager.GetString("AeccHFL_NoSections_Exiting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_NoSurfacesSelected() As String
            Get
                Return ResourceManager.GetString("AeccHFL_NoSurfacesSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_None() As String
            Get
                Return ResourceManager.GetString("AeccHFL_None", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_PickPointForTable() As String
            Get
                Return ResourceManager.GetString("AeccHFL_PickPointForTable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_RightBankDash() As String
            Get
                Return ResourceManager.GetString("AeccHFL_RightBankDash", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_StageStorageTable() As String
            Get
                Return ResourceManager.GetString("AeccHFL_StageStorageTable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_StreamExportedTo() As String
            Get
                Return ResourceManager.GetString("AeccHFL_StreamExportedTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_TotalVol() As String
            Get
                Return ResourceManager.GetString("AeccHFL_TotalVol", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_cu_ft() As String
            Get
                Return ResourceManager.GetString("AeccHFL_cu_ft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_cu_m() As String
            Get
                Return ResourceManager.GetString("AeccHFL_cu_m", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_ft() As String
            Get
                Return ResourceManager.GetString("AeccHFL_ft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_m() As String
            Get
                Return ResourceManager.GetString("AeccHFL_m", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_sq_ft() As String
            Get
                Return ResourceManager.GetString("AeccHFL_sq_ft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHFL_sq_m() As String
            Get
                Return ResourceManager.GetString("AeccHFL_sq_m", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
