' Builds a stage-storage table for the owning AeccStagedStorage form from either the contours of a
' chosen surface or polylines the user selects. The Define handler hides this form, gathers
' CoreStuff.PlineData records by one of those two routes, and passes them to ProcessPlines.
' ProcessPlines drops duplicate records, orders them, and fills the owner's LVSSTable with
' formatted elevation, area and volume columns. The precision fields are set at the start of
' ProcessPlines and then read by the two format-string builders. The radio handlers keep
' IsUsingContours and the enabled controls in step with the chosen source.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Imports AeccHydroFeaturesLib
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Imports Autodesk.AECC.Interop.UiLand
Imports Autodesk.AECC.Interop.Land


Public Class AeccVbFormDefineBasins

    ' properties
    Public IsUsingContours As Boolean

    ' data
    Private elevPrec As Integer
    ''' <summary>
    ''' Decimal places for area, elevation and volume, filled by GetSurfacePrecisions in
    ''' ProcessPlines. Until then they are zero, so the format strings carry no decimals.
    ''' </summary>
    Private areaPrec As Integer
    Private volPrec As Integer
    
    ''' <summary>
    ''' Hands control back to the owner, but only when the owner is an AeccStagedStorage; otherwise
    ''' the form is just hidden.
    ''' </summary>
    Private Sub BtnDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDone.Click

        Me.Hide()

        Dim staged As AeccStagedStorage
        staged = TryCast(Me.Owner, AeccStagedStorage)
        If staged IsNot Nothing Then
            staged.Show()
        End If

    End Sub

    Private Sub btnExtractFromSurface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtractFromSurface.Click

        ' Hidden so the user can pick in the drawing. The form is shown again at the end whether
        ' or not a surface was chosen.
        Me.Hide()

        Dim surfaceName As String = ""
        Dim objID As String = ""

        If C3DFuncs.SelectSurface(My.Resources.AeccHF_SelectSingleSurface, surfaceName, objID) Then

            Dim Polylines As New List(Of CoreStuff.PlineData)
            If Not Polylines Is Nothing Then
                Dim Cc As New AeccC3DCOM
                If Not Cc Is Nothing Then
                    Dim setColor As Boolean = CheckBox2.Checked
                    CoreStuff.EnsureLayer(My.Resources.AeccHF_TempPlines)
                    ' Contours go to the temporary polyline layer ensured just above. Only the
                    ' third flag differs from the Define handler's call.
                    Cc.GetSurfaceContours(surfaceName, True, True, setColor, My.Resources.AeccHF_TempPlines, Polylines)
                End If
            End If

        Else
            ' On a failed selection objID carries message text rather than an ID, and an empty
            ' string means there is nothing to show.
            If objID.Length > 0 Then
                MsgBox(objID, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName())
            End If

        End If

        Me.Show()

    End Sub


    Private Sub BtnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnHelp.Click
        AeccC3DCOM.OpenHelp("IDH_AECC_SST_DEFINE_BASIN_FROM_ENTITIES")
    End Sub

    Private Sub AeccVbFormDefineBasins_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case (e.KeyCode)
            Case Keys.F1
                AeccC3DCOM.OpenHelp("IDH_AECC_SST_DEFINE_BASIN_FROM_ENTITIES")
        End Select

    End Sub

    ''' <summary>
    ''' ok tracks each stage. On any failure the form is reshown for another try. On success the
    ''' owner is shown after ProcessPlines has filled its table.
    ''' </summary>
    Private Sub CommandButtonDefine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommandButtonDef.Click

        Dim ok As Boolean = False

        Me.Hide()

        Dim Polylines As New List(Of CoreStuff.PlineData)

        If Not Polylines Is Nothing Then
            Dim objID As String = ""

            If IsUsingContours Then
                Dim surfaceName As String = ""
                ok = C3DFuncs.SelectSurface(My.Resources.AeccHF_SelectSurfaceContainingContours, surfaceName, objID)
                If ok Then
                    Dim Cc As New AeccC3DCOM
                    If Not Cc Is Nothing Then
                        Dim setColor As Boolean = CheckBox2.Checked
                        CoreStuff.EnsureLayer(My.Resources.AeccHF_TempPlines)
                        ' CheckBox2 is disabled in contour mode, but its Checked value is still
                        ' read here as the colour flag.
                        ok = Cc.GetSurfaceContours(surfaceName, True, False, setColor, My.Resources.AeccHF_TempPlines, Polylines)
                    End If
                Else
                    If objID.Length > 0 Then
                        MsgBox(objID, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName())
                    End If
                End If
            Else
                Dim LayerName As String = TextBoxBlay.Text
                ' The typed layer is ensured before the fallback below. A name typed while
                ' CheckBox2 is unchecked is therefore still created.
                CoreStuff.EnsureLayer(LayerName)
                If (CheckBox2.Checked = False) Or (LayerName.Length = 0) Then
                    ' Must have some layer name, so if the Change Layer is unchecked,
                    ' use the layer 0
                    LayerName = "0"
                End If
                ' Selected polylines are placed on LayerName, which is layer 0 unless Change Layer
                ' is checked and a name was given.
                ok = CoreStuff.SelectPolylines(My.Resources.AeccHF_SelectPolylinesRepresentingContours, True, LayerName, Polylines, objID)
                If Not ok AndAlso objID.Length > 0 Then
                    MsgBox(objID, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName())
                End If
            End If

            If ok Then
                ' An empty result is a separate case. The message depends on the mode, and the
                ' owner is left untouched.
                If Polylines.Count > 0 Then
                    ok = ProcessPlines(Polylines)
                Else
                    Dim objIDx As String = My.Resources.AeccHF_NoPolylinesSelected
                    If IsUsingContours Then objIDx = My.Resources.AeccHF_TinSurfaceNotSelected
                    MsgBox(objIDx, MsgBoxStyle.Exclamation, C3DFuncs.GetCivilAppName())
                    Me.Show()
                    Exit Sub
                End If

                Dim staged As AeccStagedStorage
                staged = TryCast(Me.Owner, AeccStagedStorage)
                If staged IsNot Nothing Then
                    staged.Show()
                End If
            Else
                Me.Show()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs when the button is checked and also when it is unchecked, and never reads Checked. The
    ''' pair's final state comes from whichever of the two handlers runs last.
    ''' </summary>
    Private Sub RBUsePolylines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBUsePolylines.CheckedChanged
        IsUsingContours = False
        GroupBox2.Enabled = True
        btnExtractFromSurface.Enabled = True
        CheckBox1.Enabled = True
        CheckBox2.Enabled = True
        Label1.Enabled = True
        TextBoxBlay.Enabled = True
    End Sub

    Private Sub RBUseSurfContours_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBUseSurfContours.CheckedChanged
        IsUsingContours = True
        GroupBox2.Enabled = False
        btnExtractFromSurface.Enabled = False
        CheckBox1.Enabled = False
        CheckBox2.Enabled = False
        Label1.Enabled = False
        TextBoxBlay.Enabled = False
    End Sub

    Private Sub TextBoxBasin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxBasin.TextChanged
        TextBoxBasin.Focus()
    End Sub

    ''' <summary>
    ''' Returns True only when the owner is an AeccStagedStorage and at least one row was written.
    ''' </summary>
    Private Function ProcessPlines(ByVal Polylines As List(Of CoreStuff.PlineData)) As Boolean

        Dim ok As Boolean = False


        Dim Cc As New AeccC3DCOM
        If Not Cc Is Nothing Then
            Cc.GetSurfacePrecisions(areaPrec, elevPrec, volPrec)
        End If

        ' One column per polyline, so numEntries can never exceed the column bound even if no
        ' record is a duplicate.
        Dim Impacts(2, Polylines.Count - 1) As Double
        ' Impacts: 0-Elev
        '          1-Area
        '          2-Plan Distance
        Dim numEntries As Integer = 0

        Dim dElev As Double = 0.0
        Dim dArea As Double = 0.0
        Dim dPlanDist As Double

        Dim planDist As List(Of Double) = Nothing

        Dim Cnt As Integer
        For Cnt = 0 To Polylines.Count - 1
            Dim elem As CoreStuff.PlineData = Polylines(Cnt)
            dElev = elem.Elevation
            dArea = elem.Area

            ' Only the first value of the first coordinate entry takes part in the duplicate test
            ' below.
            planDist = elem.Coordinates(0)

            Dim done As Boolean = False

            'see if already have the impact on the list
            If numEntries > 0 Then
                Dim cnt2 As Integer = 0
                For cnt2 = 0 To numEntries - 1
                    If ((dElev = Impacts(0, cnt2))) Then
                        If dArea = Impacts(1, cnt2) Then
                            If planDist(0) = Impacts(2, cnt2) Then
                                done = True
                            End If
                        End If
                    End If
                Next
            End If

            If Not done Then

                Impacts(0, numEntries) = dElev
                Impacts(1, numEntries) = dArea
                Impacts(2, numEntries) = planDist(0)

                numEntries += 1
            End If
        Next


        ' Only the first numEntries columns are passed. The row loop below takes differences of
        ' consecutive row-0 elevations, so it depends on this ordering.
        SortFunctions.SortByValuesInRow(Impacts, 0, 3, numEntries)

        Dim staged As AeccStagedStorage
        staged = TryCast(Me.Owner, AeccStagedStorage)
        If staged IsNot Nothing Then
            ' Any earlier rows are cleared, so each Define replaces the whole table.
            staged.LVSSTable.Items.Clear()
            Me.Hide()

            Dim cSum, pdSum As Double
            Dim e1, e2, e As Double

            Dim i As Integer

            For i = 0 To numEntries - 1

                dArea = Impacts(1, i)
                dElev = Impacts(0, i)

                Dim sa As String = Format$(dArea, FieldPrecStr(True))
                Dim se As String = Format$(dElev, FieldPrecStr(False))
                Dim aItem As ListViewItem = staged.LVSSTable.Items.Add(se)
                aItem.SubItems.Add(sa)

                ' The first row has no lower neighbour. Its interval and incremental cells read
                ' not-applicable, and each enabled method shows a cumulative 0.
                If i = 0 Then
                    aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)
                    If (staged.sOption = staged.ksBoth) Or (staged.sOption = staged.ksAvgArea) Then
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)
                        aItem.SubItems.Add(Format(0, VolPrecStr()))

                    Else
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)

                    End If

                    If (staged.sOption = staged.ksBoth) Or (staged.sOption = staged.ksConicVol) Then
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)
                        aItem.SubItems.Add(Format(0, VolPrecStr))

                    Else
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)

                    End If

                    cSum = 0.0
                    pdSum = 0.0
                    ok = True


                Else
                    ' The interval is the elevation difference from the previous row. With
                    ' elevations 10 and 12 it is 2.
                    dPlanDist = (Impacts(0, i) - Impacts(0, i - 1))
                    Dim sp As String = Format$(dPlanDist, FieldPrecStr(False))
                    aItem.SubItems.Add(sp)

                    e1 = Impacts(1, i - 1)
                    e2 = Impacts(1, i)

                    ' Average-end-area volume. Areas 100 and 400 over an interval of 2 give
                    ' (100+400)/2*2 = 500.
                    e = (e1 + e2) / 2.0 * dPlanDist

                    Dim ec As Double
                    ' Conic volume. With the same numbers, (100+400+sqrt(40000))*2/3 = 700*2/3 ≈
                    ' 466.67.
                    ec = (e1 + e2 + Math.Sqrt(e1 * e2)) * (dPlanDist / 3)

                    ' cSum accumulates the average-end volumes and pdSum the conic ones. Each
                    ' method's cumulative column is its own running total.
                    cSum += e
                    pdSum += ec

                    Dim sae As String = Format$(e, VolPrecStr)
                    Dim sce As String = Format$(ec, VolPrecStr)

                    Dim scs As String = Format$(cSum, VolPrecStr)
                    Dim capes As String = Format$(pdSum, VolPrecStr)


                    If (staged.sOption = staged.ksBoth) Or (staged.sOption = staged.ksAvgArea) Then
                        aItem.SubItems.Add(sae)
                        aItem.SubItems.Add(scs)

                    Else
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)

                    End If

                    If (staged.sOption = staged.ksBoth) Or (staged.sOption = staged.ksConicVol) Then
                        aItem.SubItems.Add(sce)
                        aItem.SubItems.Add(capes)

                    Else
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)
                        aItem.SubItems.Add(My.Resources.AeccHF_NotApplicable)

                    End If
                    ok = True
                End If

            Next

            ' The temporary layer is deleted only in polyline mode with CheckBox1 checked. In
            ' contour mode it is kept.
            If Not IsUsingContours Then
                If CheckBox1.Checked = True Then
                    CoreStuff.DeleteLayer(My.Resources.AeccHF_TempPlines)
                End If
            End If
        End If

        Return ok

    End Function

    ''' <summary>
    ''' Grouped format with prec zero decimals. For example, prec 2 gives "###,###,##0.00", which
    ''' formats 1234.5 as "1,234.50".
    ''' </summary>
    Private Function FieldPrecStr(ByVal isArea As Boolean) As String
        Dim sPrec As String = "###,###,##0"
        Dim prec As Integer
        If isArea Then
            prec = areaPrec
        Else
            prec = elevPrec
        End If

        If prec > 0 Then
            sPrec += "."
            Dim i As Integer
            For i = 1 To prec
                sPrec += "0"
            Next
        End If
        Return sPrec
    End Function

    ''' <summary>
    ''' Ungrouped volume format. For example, volPrec 3 gives "########0.000", and with 0 it gives
    ''' whole numbers.
    ''' </summary>
    Private Function VolPrecStr() As String
        Dim sPrec As String = "########0"
        If volPrec > 0 Then
            sPrec += "."
            Dim i As Integer
            For i = 1 To volPrec
                sPrec += "0"
            Next
        End If
        Return sPrec
    End Function

    Private Sub AeccVbFormDefineBasins_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Applies the designer's radio state to IsUsingContours and the enabled controls first, so
        ' they agree even if no CheckedChanged event fires below.
        IsUsingContours = RBUseSurfContours.Checked
        If IsUsingContours Then
            RBUseSurfContours_CheckedChanged(sender, e)
        Else
            RBUsePolylines_CheckedChanged(sender, e)
        End If

        ' Forces contour mode on every load. When this changes the selection, the radio handlers
        ' run and update the state again.
        RBUseSurfContours.Checked = True

    End Sub

    Private Sub TextBoxBasin_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxBasin.Leave
        ' The polyline layer name is rebuilt from the basin name each time focus leaves the basin
        ' box, overwriting any name typed into TextBoxBlay.
        TextBoxBlay.Text = My.Resources.AeccHF_HHDash + TextBoxBasin.Text
    End Sub
End Class
