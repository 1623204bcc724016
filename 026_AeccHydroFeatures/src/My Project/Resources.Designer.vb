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
                    resourceMan = New Global.System.Resources.ResourceManager("AeccHydroFeatures.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property AeccHF_ExportDataToGeoFile() As String
            Get
                Return ResourceManager.GetString("AeccHF_ExportDataToGeoFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_GeoFileFilters() As String
            Get
                Return ResourceManager.GetString("AeccHF_GeoFileFilters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_HHDash() As String
            Get
                Return ResourceManager.GetString("AeccHF_HHDash", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_NoPolylinesSelected() As String
            Get
                Return ResourceManager.GetString("AeccHF_NoPolylinesSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_NoSurfaces_Exiting() As String
            Get
                Return ResourceManager.GetString("AeccHF_NoSurfaces_Exiting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_NotAHECRASExport() As String
            Get
                Return ResourceManager.GetString("AeccHF_NotAHECRASExport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_NotApplicable() As String
            Get
                Return ResourceManager.GetString("AeccHF_NotApplicable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_RASimport() As String
            Get
                Return ResourceManager.GetString("AeccHF_RASimport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_SDFFileFilters() As String
            Get
                Return ResourceManager.GetString("AeccHF_SDFFileFilters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_SDFImportCompleted() As String
            Get
                Return ResourceManager.GetString("AeccHF_SDFImportCompleted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_SelectPolylinesRepresentingContours() As String
            Get
                Return ResourceManager.GetString("AeccHF_SelectPolylinesRepresentingContours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_SelectSDFToImport() As String
            Get
                Return ResourceManager.GetString("AeccHF_SelectSDFToImport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_SelectSingleAlignment() As String
            Get
                Return ResourceManager.GetString("AeccHF_SelectSingleAlignment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_SelectSinglePlineOrAlignment() As String
            Get
                Return ResourceManager.GetString("AeccHF_SelectSinglePlineOrAlignment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_SelectSingleSurface() As String
            Get
                Return ResourceManager.GetString("AeccHF_SelectSingleSurface", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_SelectSurfaceContainingContours() As String
            Get
                Return ResourceManager.GetString("AeccHF_SelectSurfaceContainingContours", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_TempPlines() As String
            Get
                Return ResourceManager.GetString("AeccHF_TempPlines", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AeccHF_TinSurfaceNotSelected() As String
            Get
                Return ResourceManager.GetString("AeccHF_TinSurfaceNotSelected", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
