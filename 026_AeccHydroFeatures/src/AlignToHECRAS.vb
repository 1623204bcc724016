' Builds a Windows Forms dialog that collects a surface, site, reach alignment and sample line
' group from the drawing and hands them to ExportHECRASInfo to write a .geo file. The choices
' cascade: changing the site reloads the alignments, changing the alignment reloads the sample
' line groups and clears any picked banks, and Export is enabled only when both a group and a
' surface are chosen. The pick buttons hide the dialog while the user selects in the drawing, then
' sync the combo boxes to the result. Option Compare Text makes the name matches in this file
' case-insensitive.
Option Compare Text

Imports AeccHydroFeaturesLib.C3DFuncs
Imports AeccHydroFeaturesLib.CoreStuff
Imports AeccHydroFeaturesLib.Utility
Imports Autodesk.AutoCAD.Geometry
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.IO

Public Class AlignToHECRAS
    ''' <summary>
    ''' j holds the index found by the pick handlers' searches; it is reset to 0 before each search,
    ''' so the first combo item is selected when no name matches.
    ''' </summary>
    Dim j As Integer = 0, k As Integer = 0
#Region "Form Functions"
    ''' <summary>
    ''' Setting SelectedIndex here raises the combo boxes' SelectedIndexChanged handlers, so
    ''' selecting the first site already loads that site's alignments and, through them, the sample
    ''' line groups.
    ''' </summary>
    Private Sub AlignToHECRAS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ''This gets the first list of C3D surfaces
        Dim SurfList() As String = LoadC3DObjectList(eC3DObjectType.kSurfaces, Nothing, Nothing)
        If SurfList.Length > 0 Then
            SurfaceCB.Items.AddRange(SurfList)
            SurfaceCB.SelectedIndex = 0
        End If
        
        SiteCB.Items.Clear()
        Dim SiteList() As String = LoadC3DObjectList(eC3DObjectType.kSites, Nothing, Nothing)
        If SiteList.Length > 0 Then
            SiteCB.Items.AddRange(SiteList)
            SiteCB.SelectedIndex = 0
        End If

        ''This checks to see if there are any sites
        ''created which are filled with nothing but set to 
        ''this variable
        Dim NoneSite As String = GetNoneName() '(check for nonsite)
        ' The none entry is appended after the real sites, so SelectedIndex 0 never picks it while
        ' any real site exists.
        If Not SiteCB.Items.Contains(NoneSite) Then SiteCB.Items.Add(NoneSite)
        ' Only under the none site is the alignment list loaded with no site filter, which offers
        ' every alignment in the drawing.
        If SiteCB.Text = NoneSite Then
            ReachAlignCB.Items.Clear()
            Dim AlignList() As String = LoadC3DObjectList(eC3DObjectType.kAlignments, Nothing, Nothing)
            If AlignList.Length > 0 Then
                ReachAlignCB.Items.AddRange(AlignList)
                ReachAlignCB.SelectedIndex = 0
            End If
        End If

        ' Bank selection starts off, and both bank toggles stay disabled until CHKBanks is
        ' checked.
        IsUsingBanks = False
        TB_LeftBank.Enabled = IsUsingBanks
        TB_RightBank.Enabled = IsUsingBanks

    End Sub
    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.Close()
    End Sub
    Private Sub BNHelp_Click(sender As Object, e As EventArgs) Handles BNHelp.Click
        AeccC3DCOM.OpenHelp("IDH_AECC_EXTENSION_HEC_RAS_EXPORT_ALIGNMENT")
    End Sub
    Private Sub AlignToHECRAS_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                AeccC3DCOM.OpenHelp("IDH_AECC_EXTENSION_HEC_RAS_EXPORT_ALIGNMENT")
        End Select

    End Sub
    Private Sub UserForm_QueryClose(ByVal Cancel As Integer, ByVal CloseMode As Integer)
        AeccC3DCOM.OpenHelp("IDH_AECC_EXTENSION_HEC_RAS_EXPORT_ALIGNMENT")
    End Sub
    ''' <summary>
    ''' The dialog stays hidden through the file dialog and the export and is shown again on every
    ''' path out.
    ''' </summary>
    Private Sub Export_Click(sender As Object, e As EventArgs) Handles Export.Click
        Me.Hide()
        Dim ExportFile As String = ""
        Dim Path As String = GetDwgPath()
        ' The HECRAS subfolder is created only when the drawing path is longer than three
        ' characters; CreateDirectory does nothing if the folder already exists.
        If Path.Length > 3 Then
            Path = Path & "\HECRAS\"
            Directory.CreateDirectory(Path)
        End If
        Dim szFilter As String = My.Resources.AeccHF_GeoFileFilters
        Dim szTitleCommonDailogHeader As String = My.Resources.AeccHF_ExportDataToGeoFile
        Dim sFileNameWithoutExt As String = AeccShowCommonDialogs.ShowFileDlg(Me, False, szFilter, Path, szTitleCommonDailogHeader)
        ' ".geo" is appended to whatever FRS returns, so the export file always ends in that
        ' extension.
        If sFileNameWithoutExt.Length > 3 Then
            sFileNameWithoutExt = FRS(sFileNameWithoutExt, ".geo", "")
            ExportFile = sFileNameWithoutExt & ".geo"
            If ExportFile.Length > 3 Then

                ''Need the reach aligngheight 
                Dim Reach As String = ReachAlignCB.Text
                Dim RiverName As String = EBRiverName.Text
                Dim Site As String = SiteCB.Text
                Dim SectionGroup As String = SectGrpCB.Text
                Dim ActiveSurface As String = SurfaceCB.Text

                ' Each argument is the visible text of its control, so the export receives the
                ' names exactly as they are displayed.
                ExportHECRASInfo(ExportFile, RiverName, ActiveSurface, Reach, Site, SectionGroup)
            End If
        End If
        Me.Show()
    End Sub
    Private Sub CHKBanks_CheckedChanged(sender As Object, e As EventArgs) Handles CHKBanks.CheckedChanged
        IsUsingBanks = CHKBanks.Checked
        TB_LeftBank.Enabled = IsUsingBanks
        TB_RightBank.Enabled = IsUsingBanks
    End Sub
    Private Sub TB_LeftBank_CheckedChanged(sender As Object, e As EventArgs) Handles TB_LeftBank.CheckedChanged
        BankSelector(0, TB_LeftBank)
    End Sub
    Private Sub TB_RightBank_CheckedChanged(sender As Object, e As EventArgs) Handles TB_RightBank.CheckedChanged
        BankSelector(1, TB_RightBank)
    End Sub
    ''' <summary>
    ''' Index 0 is the left bank and 1 the right. A failed pick sets Checked to False inside this
    ''' same CheckedChanged chain, so the handler runs again with Checked False and clears that
    ''' bank's selection set. On failure Handle carries the error text that is shown to the user.
    ''' </summary>
    Public Sub BankSelector(Index As Integer, TgBtn As CheckBox)
        If TgBtn.Checked = True Then
            Me.Hide()
            Dim Handle As String = ""
            If SelectSinglePolylineOrAlignment(My.Resources.AeccHF_SelectSinglePlineOrAlignment, Index, Handle) = True Then
                TgBtn.Checked = True
            Else
                TgBtn.Checked = False
                If Handle.Length > 0 Then
                    MsgBox(Handle, vbExclamation, GetCivilAppName())
                End If
            End If
            Me.Show()
        Else
            ClearSelectionSet(Index)
        End If
    End Sub
    ''' <summary>
    ''' Unchecking a toggle that was checked re-enters BankSelector, which clears that selection set
    ''' a second time; the result is the same.
    ''' </summary>
    Private Sub ClearBanks()
        ClearSelectionSet(0)
        ClearSelectionSet(1)
        TB_LeftBank.Checked = False
        TB_RightBank.Checked = False
    End Sub
    Private Sub SectGrpCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SectGrpCB.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Any surface the user picks is matched by name against the list; a name that is not listed
    ''' selects the first surface.
    ''' </summary>
    Private Sub BNPickSurface_Click(sender As Object, e As EventArgs) Handles BNPickSurface.Click
        Me.Hide()
        ' ------ allow the selection of surface in a drawing
        Dim Pickpoint As String = ""
        Dim SelectSurfaceString As String = My.Resources.AeccHF_SelectSingleSurface
        Dim ErrMsg As String = ""
        If SelectSurface(SelectSurfaceString, Pickpoint, ErrMsg) Then
            Dim ElementCount As Integer = SurfaceCB.Items.Count()
            Dim i As Integer
            j = 0
            For i = 0 To ElementCount - 1
                Dim str As String = SurfaceCB.GetItemText(SurfaceCB.Items(i))
                If (str = Pickpoint) Then
                    j = i
                    Exit For
                End If
            Next
            SurfaceCB.SelectedIndex = j
            ' The explicit call makes the refresh run even when the index did not change; when the
            ' index did change, the handler runs twice.
            SurfaceCB_SelectedIndexChanged(sender, e)
        Else
            If ErrMsg.Length > 0 Then
                MsgBox(ErrMsg, vbExclamation, GetCivilAppName())
            End If
        End If
        Me.Show()
    End Sub
    ''' <summary>
    ''' The reach refresh reloads the sample line groups, and with them it clears any picked banks.
    ''' </summary>
    Private Sub SurfaceCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SurfaceCB.SelectedIndexChanged
        Dim HasSections As Boolean = SectGrpCB.Text.Length > 0
        Export.Enabled = HasSections
        If HasSections Then
            ''tieing the ReachAlignCB only for visual effect about the reach Align and it does not disturb the 
            'functionality
            ReachAlignCB_SelectedIndexChanged(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' The list is rebuilt every time it opens, so surfaces added to the drawing meanwhile appear.
    ''' With no surfaces left, the dialog closes. The surface chosen stays chosen (the first where it is gone), without
    ''' the reach reload that would clear the picked banks.
    ''' </summary>
    Private Sub SurfaceCB_DropDown(sender As Object, e As EventArgs) Handles SurfaceCB.DropDown
        Dim Current As String = SurfaceCB.Text
        ' The handler is detached so that reselecting the surface does not trigger the reach
        ' refresh that clears the banks.
        RemoveHandler SurfaceCB.SelectedIndexChanged, AddressOf SurfaceCB_SelectedIndexChanged
        SurfaceCB.Items.Clear()
        Dim SurfList() As String = LoadC3DObjectList(eC3DObjectType.kSurfaces, Nothing, Nothing)
        If SurfList.Length = 0 Then
            MsgBox(My.Resources.AeccHF_NoSurfaces_Exiting, vbExclamation, Application.ProductName)
            Me.Close()
            Exit Sub
        End If
        SurfaceCB.Items.AddRange(SurfList)
        ' IndexOf returns -1 for a surface that is no longer present, and Math.Max turns that into
        ' 0.
        SurfaceCB.SelectedIndex = Math.Max(0, SurfaceCB.Items.IndexOf(Current))
        AddHandler SurfaceCB.SelectedIndexChanged, AddressOf SurfaceCB_SelectedIndexChanged
    End Sub
    Private Sub SiteCB_DropDown(sender As Object, e As EventArgs) Handles SiteCB.DropDown
    End Sub
    ''' <summary>
    ''' Setting SelectedIndex to 0 raises ReachAlignCB_SelectedIndexChanged, which reloads the
    ''' groups for the new site's first alignment.
    ''' </summary>
    Private Sub SiteCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SiteCB.SelectedIndexChanged
        ReachAlignCB.Items.Clear()
        Dim AlignList() As String = LoadC3DObjectList(eC3DObjectType.kAlignments, SiteCB.Text, Nothing)
        If AlignList.Length > 0 Then
            ReachAlignCB.Items.AddRange(AlignList)
            ReachAlignCB.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Export is disabled first and turned back on only when a group has loaded and a surface is
    ''' chosen, so it never stays enabled for a reach that has no groups.
    ''' </summary>
    Private Sub ReachAlignCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ReachAlignCB.SelectedIndexChanged
        If (Not (ReachAlignCB.Text Is Nothing)) Then
            SectGrpCB.Items.Clear()
            Export.Enabled = False
            Dim SectionViewGroupList() As String = LoadC3DObjectList(eC3DObjectType.kSampleLineGroup, SiteCB.Text, ReachAlignCB.Text)
            If SectionViewGroupList.Length > 0 Then
                SectGrpCB.Items.AddRange(SectionViewGroupList)
                SectGrpCB.SelectedIndex = 0
                Export.Enabled = SurfaceCB.Text.Length > 0
                ' Banks are cleared only when groups load, because picks made for the previous
                ' reach would no longer apply.
                ClearBanks()
            End If
        End If
    End Sub
    Private Sub BNPickReach_Click(sender As Object, e As EventArgs) Handles BNPickReach.Click
        Me.Hide()
        Dim Pickpoint2 As String = ""
        Dim SiteName As String = ""
        Dim SelectReachString As String = My.Resources.AeccHF_SelectSingleAlignment
        Dim ErrorMessage As String = ""
        ' This count is the number of sites; it is read again after the site change reloads the
        ' alignment list.
        Dim ElementCount As Integer = SiteCB.Items.Count()

        If SelectAlignment(SelectReachString, Pickpoint2, SiteName, ErrorMessage) Then
            ' we need to preset the visible selection of the Site
            Dim i As Integer

            j = 0
            For i = 0 To ElementCount - 1
                Dim SiteNameCheck As String = SiteCB.GetItemText(SiteCB.Items(i))
                If (SiteNameCheck = SiteName) Then
                    j = i
                    Exit For
                End If
            Next i

            SiteCB.SelectedIndex = j
            ' The explicit call reloads the alignments even when the site index did not change, so
            ' the search below sees that site's list.
            SiteCB_SelectedIndexChanged(sender, e)

            ' present the actual selected alignment
            ElementCount = ReachAlignCB.Items.Count()
            j = 0
            For i = 0 To ElementCount - 1
                Dim Str As String = ReachAlignCB.GetItemText(ReachAlignCB.Items(i))
                If (Str = Pickpoint2) Then
                    j = i
                    Exit For
                End If
            Next i

            ReachAlignCB.SelectedIndex = j

        Else
            If ErrorMessage.Length > 0 Then
                MsgBox(ErrorMessage, vbExclamation, GetCivilAppName())
            End If
        End If
        ' This runs on both success and failure, so even a cancelled pick reloads the groups and,
        ' if any exist, clears the banks.
        ReachAlignCB_SelectedIndexChanged(sender, e)
        Me.Show()
    End Sub
#End Region
    ''' <summary>
    ''' This declares the Win32 ShellExecute function through its ANSI entry point; the SW_
    ''' constants below are the standard show-window codes for its ShowCmd argument.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" ( _
                    ByVal hwnd As Long, _
                    ByVal lpOperation As String, _
                    ByVal lpFile As String, _
                    ByVal lpParameters As String, _
                    ByVal lpDirectory As String, _
                    ByVal ShowCmd As Long) As Long

    Private Const SW_SHOW As Integer = 5
    Private Const SW_SHOWDEFAULT As Integer = 10
    Private Const SW_SHOWMAXIMIZED As Integer = 3
    Private Const SW_SHOWMINIMIZED As Integer = 2
    Private Const SW_SHOWMINNOACTIVE As Integer = 7
    Private Const SW_SHOWNA As Integer = 8
    Private Const SW_SHOWNOACTIVATE As Integer = 4
    Private Const SW_SHOWNORMAL As Integer = 1
End Class
