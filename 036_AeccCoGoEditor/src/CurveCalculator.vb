' Works out the elements of a circular curve: central angle, radius, tangent, arc length, chord,
' degree of curvature, external distance and middle ordinate. Only the angle (in radians) and the
' radius are kept as the real state. Each text box's Enter or Leave handler parses its text and
' sets one of those two values. Angle, radius and curvature edits set their value directly. Length
' edits solve for the radius when the angle is held, or for the angle when the radius is held.
' FillText then rebuilds every other value and text box from the angle and radius, and records the
' formatted text so later handlers can skip boxes the user has not touched. ImportData lets a
' caller seed either the angle or the radius and choose which one is held.
Option Explicit On
Option Infer Off

Imports Autodesk.AutoCAD.Runtime

Public Class CurveCalculator
    Inherits System.Windows.Forms.Form
    ' member variables
#Region " Member Variables "
    ''' <summary>
    ''' True while the angle radio is checked, set only by RadioStatus. When true, an edited length
    ''' recomputes dRadius. When false, it recomputes dDelta.
    ''' </summary>
    Private bDelta As Boolean = True
    ''' <summary>
    ''' Central angle in radians. It is fed straight to Math.Sin, Math.Tan and Math.Cos, and degree
    ''' values are converted into it with /180*PI.
    ''' </summary>
    Private dDelta As Double = 0.0
    Private dRadius As Double = 0.0
    Private dTangent As Double = 0.0
    Private dArcLen As Double = 0.0
    Private dChordLen As Double = 0.0
    ''' <summary>
    ''' Degree of curvature in degrees. dDocArc uses the 100-unit-arc definition and dDocChord the
    ''' 100-unit-chord definition; CurvatureDropDown index 0 or 1 picks which one is shown.
    ''' </summary>
    Private dDocArc As Double = 0.0
    Private dDocChord As Double = 0.0
    Private dExternal As Double = 0.0
    Private dMidOrd As Double = 0.0
    ''' <summary>
    ''' Text of each box as FillText last wrote it. Handlers compare the current text with these and
    ''' act only when the user has changed it, so focus leaving a freshly filled box does not
    ''' recompute from rounded display values.
    ''' </summary>
    Private strDelta As String = ""
    Private strRadius As String = ""
    Private strTangent As String = ""
    Private strArcLen As String = ""
    Private strChordLen As String = ""
    Private strDocArc As String = ""
    Private strDocChord As String = ""
    Private strExternal As String = ""
    Private strMidOrd As String = ""
    ''' <summary>
    ''' Chooses how FillText formats the angle. It is set to True when the last typed angle was a
    ''' plain number and False when it parsed through Utilities.GetAngleFromString.
    ''' </summary>
    Private bDeltaIsDecimal As Boolean = False      ' defect 10594
    ''' <summary>
    ''' Created once in RadioStatus from DeltaText's font and reused, so toggling the hold radios
    ''' does not allocate new fonts.
    ''' </summary>
    Private fontRegular As Font = Nothing
    Private fontBold As Font = Nothing
    ''' <summary>
    ''' Smallest difference between a typed number and the stored value that counts as a real edit.
    ''' It stops reformatted values such as 57.2958 vs 57.29577951 from triggering another
    ''' recalculation.
    ''' </summary>
    Const dTolerance As Double = 0.0001
#End Region
#Region " Init "
    ''' <summary>
    ''' Starts with arc-definition curvature and the angle held. Because angle and radius are still
    ''' zero, FillText shows every length as zero at first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Any exception during setup is discarded, so the form still opens with whatever state was
        ' reached before it.
        Try
            ' Add any initialization after the InitializeComponent() call
            CurvatureDropDown.SelectedIndex = 0
            DeltaHold.Checked = True
            RadioStatus()
            FillText()
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Sets the hold radios before writing the value, so RadioStatus updates bDelta first. It then
    ''' runs the same handler a user edit would. The parameter shadows the field; only RadioStatus
    ''' writes the field.
    ''' </summary>
    Public Sub ImportData(ByVal sVal As String, ByVal bDelta As Boolean)
        DeltaHold.Checked = bDelta
        RadiusHold.Checked = Not bDelta
        RadioStatus()
        If bDelta Then
            DeltaText.Text = sVal
            DeltaTextChanged()
        Else
            RadiusText.Text = sVal
            RadiusTextChange()
        End If
    End Sub
#End Region
#Region " Updates "
    ''' <summary>
    ''' Recomputes every element from dRadius and dDelta, then writes all boxes. Example R=100,
    ''' Δ=π/2: arc 157.08, tangent 100, chord 141.42, cos(Δ/2)=0.7071, external 41.42, middle
    ''' ordinate 29.29. Any exception is reported through Utilities.PrintError instead of
    ''' propagating.
    ''' </summary>
    Private Sub FillText()
        Try
            dArcLen = dRadius * dDelta
            dTangent = dRadius * Math.Tan(dDelta / 2)
            dChordLen = 2 * dRadius * Math.Sin(dDelta / 2)
            ' cant equal 90
            Dim value As Double
            value = Math.Cos(dDelta / 2)
            ' The secant needs cos(Δ/2) strictly between 0 and 1, so Δ is neither 0 nor 180°.
            ' At Δ = 0 it is zero; otherwise outside that range dExternal keeps its previous value.
            If (value < 1 And value > 0) Then
                dExternal = dRadius * (1 / value - 1)
            ElseIf value = 1 Then
                dExternal = 0.0
            End If
            dMidOrd = dRadius * (1 - Math.Cos(dDelta / 2))
            If dRadius > 0.0 Then
                ' Arc definition, D = 36000/(2πR). With R=100 this gives 36000/628.32 = 57.30
                ' degrees.
                dDocArc = 36000.0 / (2 * Math.PI * dRadius)
                ' Chord definition, D = 2·asin(50/R) in degrees. With R=100, asin(0.5)=30°, so
                ' D=60. Both curvatures keep their old values while the radius is zero.
                dDocChord = 2 * Math.Asin(50.0 / dRadius) * 180.0 / Math.PI
            End If

            ' An angle typed as a plain number is redisplayed through Converter.AngleToString in
            ' degrees. Otherwise it goes through Utilities.RadianAngleToDegreeString, both at the
            ' global angle precision.
            Dim sDelta As String = ""
            ' defect 10594
            If bDeltaIsDecimal = True Then
                sDelta = Converter.AngleToString(dDelta, AngularUnitFormat.Degrees, DialogBase.g_formatAnglePrec)
            Else
                sDelta = Utilities.RadianAngleToDegreeString(dDelta, DialogBase.g_formatAnglePrec)
            End If

            DeltaText.Text = sDelta
            RadiusText.Text = Format(dRadius, DialogBase.g_formatDist)
            TangentText.Text = Format(dTangent, DialogBase.g_formatDist)
            ArcLengthText.Text = Format(dArcLen, DialogBase.g_formatDist)
            ChordText.Text = Format(dChordLen, DialogBase.g_formatDist)
            Dim strFormat As String
            strFormat = Utilities.setPrecision(DialogBase.g_formatAnglePrec)
            ' Only the curvature for the selected definition is written, and only its snapshot is
            ' refreshed. The other definition's snapshot keeps its earlier text.
            If CurvatureDropDown.SelectedIndex = 0 Then
                CurvatureText.Text = dDocArc.ToString(strFormat)
                strDocArc = CurvatureText.Text
            Else
                CurvatureText.Text = dDocChord.ToString(strFormat)
                strDocChord = CurvatureText.Text
            End If
            ExtText.Text = Format(dExternal, DialogBase.g_formatDist)
            MidText.Text = Format(dMidOrd, DialogBase.g_formatDist)

            ' Record exactly what was displayed. The edit handlers rely on these strings to tell
            ' user edits apart from this method's own output.
            strDelta = DeltaText.Text
            strRadius = RadiusText.Text
            strTangent = TangentText.Text
            strArcLen = ArcLengthText.Text
            strChordLen = ChordText.Text
            strExternal = ExtText.Text
            strMidOrd = MidText.Text
        Catch
            Utilities.PrintError("FillGrid")
        End Try

    End Sub
#End Region
#Region " Form Events "
    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
    End Sub
#End Region
#Region " Radio Buttons "
    Private Sub DeltaHold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeltaHold.CheckedChanged
        RadioStatus()
    End Sub

    Private Sub RadiusHold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadiusHold.CheckedChanged
        RadioStatus()
    End Sub


    ''' <summary>
    ''' Bolds the boxes that hold the fixed quantity and sets bDelta to match. If neither radio is
    ''' checked, all three boxes stay regular and bDelta keeps its last value.
    ''' </summary>
    Private Sub RadioStatus()
        If fontRegular Is Nothing Then
            fontRegular = New Font(DeltaText.Font, FontStyle.Regular)
            fontBold = New Font(DeltaText.Font, FontStyle.Bold)
        End If
        DeltaText.Font = fontRegular
        RadiusText.Font = fontRegular
        CurvatureText.Font = fontRegular
        If DeltaHold.Checked Then
            DeltaText.Font = fontBold
            bDelta = True
        ElseIf RadiusHold.Checked Then
            RadiusText.Font = fontBold
            ' Curvature is bolded with the radius because both describe the same held value:
            ' curvature edits only ever set dRadius.
            CurvatureText.Font = fontBold
            bDelta = False
        End If
    End Sub

    ' updates
    Private Sub DeltaText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DeltaText.KeyPress
        ' ChrW(13) is the Enter key, so pressing Enter applies the edit without leaving the box.
        If e.KeyChar = ChrW(13) Then
            DeltaTextChanged()
        End If
    End Sub
    ''' <summary>
    ''' Despite its name, this handler is wired to Leave, not TextChanged, so parsing happens once
    ''' when focus moves away rather than on every keystroke.
    ''' </summary>
    Private Sub DeltaText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeltaText.Leave
        DeltaTextChanged()
    End Sub
    ''' <summary>
    ''' Tries a plain number first and then the current angle format. On success, it changes dDelta
    ''' and keeps dRadius regardless of the hold mode. Text that parses in neither way is cleared.
    ''' </summary>
    Private Sub DeltaTextChanged()
        Dim dtest As Double
        Try
            If IsNumeric(DeltaText.Text) Then
                ' Assume ANGLE units mode is DECIMAL DEGREE
                ' would not convert "45.3265" to 45.3265 degrees in DMS
                bDeltaIsDecimal = True      ' defect 10594
                dtest = Converter.StringToAngle(DeltaText.Text, AngularUnitFormat.Degrees)
                ' Both checks must pass: the text differs from what FillText wrote, and the value
                ' moved by more than 0.0001 rad. Only then is FillText run, which overwrites the
                ' box with the reformatted angle.
                If (DeltaText.Text <> strDelta) Then
                    If (Math.Abs(dtest - dDelta) > dTolerance) Then
                        dDelta = dtest
                        FillText()
                    End If
                End If

            Else
                ' let's try to convert the string to angle using the current ANGLE mode.
                ' we should be able to convert a string such as "30d40'50" to angle value.
                dtest = 0.0
                If Utilities.GetAngleFromString(DeltaText.Text, dtest) Then
                    bDeltaIsDecimal = False
                    If (DeltaText.Text <> strDelta) Then
                        If (Math.Abs(dtest - dDelta) > dTolerance) Then
                            dDelta = dtest
                            FillText()
                        End If
                    End If
                Else
                    DeltaText.Text = ""
                End If
            End If
        Catch
            Utilities.PrintError("deltaAngle")
        End Try
    End Sub

    Private Sub RadiusText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RadiusText.KeyPress
        If e.KeyChar = ChrW(13) Then
            RadiusTextChange()
        End If
    End Sub
    Private Sub RadiusText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadiusText.Leave
        RadiusTextChange()
    End Sub
    ''' <summary>
    ''' Sets dRadius and keeps the current angle, whatever the hold mode. Subtraction and assignment
    ''' convert the text to Double implicitly. Non-numeric text is cleared without recalculating.
    ''' </summary>
    Private Sub RadiusTextChange()
        Try
            If Not (IsNumeric(RadiusText.Text)) Then
                RadiusText.Text = ""
            Else
                If IsNumeric(RadiusText.Text) Then
                    If RadiusText.Text <> strRadius Then
                        If Math.Abs(RadiusText.Text - dRadius) > dTolerance Then
                            dRadius = RadiusText.Text
                            FillText()
                        End If
                    End If
                End If
            End If
        Catch
            Utilities.PrintError("radius")
        End Try
    End Sub

    Private Sub CurvatureText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CurvatureText.KeyPress
        If e.KeyChar = ChrW(13) Then
            CurvatureTextUpdate()
        End If
    End Sub
    Private Sub CurvatureText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CurvatureText.Leave
        CurvatureTextUpdate()
    End Sub
    ''' <summary>
    ''' Turns a typed degree of curvature into a radius under the selected definition, then refills
    ''' everything. Chord example: D=60 gives sin(30°)=0.5, so R=|50/0.5|=100. Arc example:
    ''' D=57.2958 gives R=36000/(2π·57.2958)=100.
    ''' </summary>
    Private Sub CurvatureTextUpdate()
        If IsNumeric(CurvatureText.Text) Then
            If CurvatureDropDown.SelectedIndex = 1 Then
                Try
                    'dDocChord = Degree
                    If CurvatureText.Text <> strDocChord Then
                        ' added a tolerance - otherwise degree curvature of values slightly changes from input each time
                        If Math.Abs(CurvatureText.Text - dDocChord) > dTolerance Then
                            dDocChord = CurvatureText.Text
                            Dim dRad As Double
                            dRad = dDocChord
                            dRad = dRad / 180.0 * Math.PI
                            Dim val As Double
                            val = Math.Sin(dRad / 2.0)
                            ' Skips the division when D is a multiple of 360. The radius then
                            ' stays unchanged, but FillText still runs and replaces the typed
                            ' value with the recomputed curvature.
                            If val > 0.0 Or val < 0.0 Then
                                dRadius = Math.Abs(50.0 / val)
                            End If
                            FillText()
                        End If
                    End If
                Catch
                    Utilities.PrintError("DegreeChord")
                End Try
            Else
                Try
                    'dDocArc = Degree
                    If CurvatureText.Text <> strDocArc Then
                        ' added a tolerance - otherwise degree curvature of values slightly changes from input each time
                        If Math.Abs(CurvatureText.Text - dDocArc) > dTolerance Then
                            dDocArc = CurvatureText.Text
                            ' Zero or negative arc curvature leaves the radius as it was.
                            If dDocArc > 0.0 Then
                                dRadius = 36000.0 / (2 * Math.PI * dDocArc)
                            End If
                            FillText()
                        End If
                    End If
                Catch
                    Utilities.PrintError("DegreeArc")
                End Try
            End If
        Else
            CurvatureText.Text = ""
        End If
    End Sub

    Private Sub ArcLengthText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ArcLengthText.KeyPress
        If e.KeyChar = ChrW(13) Then
            ArcLength()
        End If
    End Sub
    Private Sub ArcLengthText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ArcLengthText.Leave
        ArcLength()
    End Sub


    ''' <summary>
    ''' With the angle held and positive, R = L/Δ; for example L=157.08 and Δ=π/2 give R=100. With
    ''' the radius held and positive, Δ = L/R. If the needed divisor is not positive, only dArcLen
    ''' changes, and FillText then rewrites it from the old angle and radius.
    ''' </summary>
    Private Sub ArcLength()
        Try
            If Not (IsNumeric(ArcLengthText.Text)) Then
                ArcLengthText.Text = ""
            Else
                If IsNumeric(ArcLengthText.Text) Then
                    If ArcLengthText.Text <> strArcLen Then
                        If Math.Abs(ArcLengthText.Text - dArcLen) > dTolerance Then
                            dArcLen = ArcLengthText.Text
                            If bDelta Then
                                If dDelta > 0.0 Then
                                    dRadius = dArcLen / dDelta
                                End If
                            Else
                                If dRadius > 0.0 Then
                                    dDelta = dArcLen / dRadius
                                End If
                            End If
                            FillText()
                        End If
                    End If
                End If
            End If
        Catch
            Utilities.PrintError("ArcDistance")
        End Try
    End Sub

    Private Sub ChordText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ChordText.KeyPress
        If e.KeyChar = ChrW(13) Then
            ChordTextChanged()
        End If
    End Sub
    Private Sub ChordText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChordText.Leave
        ChordTextChanged()
    End Sub
    ''' <summary>
    ''' With the angle held, R = C/(2·sin(Δ/2)), guarded against a zero sine. With the radius held,
    ''' Δ = 2·asin(C/2R); for example C=141.42 and R=100 give asin(0.7071)=45°, so Δ=90°.
    ''' </summary>
    Private Sub ChordTextChanged()
        Try
            If Not (IsNumeric(ChordText.Text)) Then
                ChordText.Text = ""
            Else
                If IsNumeric(ChordText.Text) Then
                    If ChordText.Text <> strChordLen Then
                        If Math.Abs(ChordText.Text - dChordLen) > dTolerance Then
                            dChordLen = ChordText.Text
                            If bDelta Then
                                If Math.Sin(dDelta / 2) > 0 Then
                                    dRadius = dChordLen / (2 * Math.Sin(dDelta / 2))
                                End If
                            Else
                                If dRadius > 0 Then
                                    dDelta = 2 * Math.Asin(dChordLen / 2 / dRadius)
                                End If
                            End If
                            FillText()
                        End If
                    End If
                End If
            End If
        Catch
            Utilities.PrintError("ChordDist")
        End Try
    End Sub

    Private Sub TangentText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TangentText.KeyPress
        If e.KeyChar = ChrW(13) Then
            TangentTextChange()
        End If
    End Sub
    Private Sub TangentText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TangentText.Leave
        TangentTextChange()
    End Sub
    ''' <summary>
    ''' With the angle held, R = T/tan(Δ/2). With the radius held, Δ = 2·atan(T/R); for example
    ''' T=100 and R=100 give 2·45° = 90°.
    ''' </summary>
    Private Sub TangentTextChange()
        Try
            If Not (IsNumeric(TangentText.Text)) Then
                TangentText.Text = ""
            Else
                If IsNumeric(TangentText.Text) Then
                    If TangentText.Text <> strTangent Then
                        If Math.Abs(TangentText.Text - dTangent) > dTolerance Then
                            dTangent = TangentText.Text
                            If bDelta Then
                                If Math.Tan(dDelta / 2) > 0 Then
                                    dRadius = dTangent / Math.Tan(dDelta / 2)
                                End If
                            Else
                                If dRadius > 0 Then
                                    dDelta = 2 * Math.Atan(dTangent / dRadius)
                                End If
                            End If
                            FillText()
                        End If
                    End If
                End If
            End If
        Catch
            Utilities.PrintError("TangentDistance")
        End Try
    End Sub

    Private Sub ExtText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ExtText.KeyPress
        If e.KeyChar = ChrW(13) Then
            ExtTextChanged()
        End If
    End Sub
    Private Sub ExtText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExtText.Leave
        ExtTextChanged()
    End Sub
    ''' <summary>
    ''' With the angle held, R = E/(sec(Δ/2)−1), skipped at Δ=0 where the divisor is zero. With the
    ''' radius held, Δ = 2·acos(1/(1+E/R)); for example E=41.42 and R=100 give acos(0.7071)=45°, so
    ''' Δ=90°.
    ''' </summary>
    Private Sub ExtTextChanged()
        Try
            If Not (IsNumeric(ExtText.Text)) Then
                ExtText.Text = ""
            Else
                If IsNumeric(ExtText.Text) Then
                    If ExtText.Text <> strExternal Then
                        If Math.Abs(ExtText.Text - dExternal) > dTolerance Then
                            dExternal = ExtText.Text
                            If bDelta Then
                                If Math.Cos(dDelta / 2) < 1 Then
                                    dRadius = dExternal / (1 / Math.Cos(dDelta / 2) - 1)
                                End If
                            Else
                                If dRadius > 0 Then
                                    dDelta = 2 * Math.Acos(1 / (1 + dExternal / dRadius))
                                End If
                            End If
                            FillText()
                        End If
                    End If
                End If
            End If
        Catch
            Utilities.PrintError("ExternalDist")
        End Try
    End Sub

    Private Sub MidText_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MidText.KeyPress
        If e.KeyChar = ChrW(13) Then
            MidTextChanged()
        End If
    End Sub
    Private Sub MidText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MidText.Leave
        MidTextChanged()
    End Sub
    ''' <summary>
    ''' With the angle held, R = M/(1−cos(Δ/2)), skipped at Δ=0. With the radius held, Δ =
    ''' 2·acos((R−M)/R); for example R=100 and M=29.29 give acos(0.7071)=45°, so Δ=90°.
    ''' </summary>
    Private Sub MidTextChanged()
        Try
            If Not (IsNumeric(MidText.Text)) Then
                MidText.Text = ""
            Else
                If IsNumeric(MidText.Text) Then
                    If MidText.Text <> strMidOrd Then
                        If Math.Abs(MidText.Text - dMidOrd) > dTolerance Then
                            dMidOrd = MidText.Text
                            If bDelta Then
                                If Math.Cos(dDelta / 2) < 1 Then
                                    dRadius = dMidOrd / (1 - Math.Cos(dDelta / 2))
                                End If
                            Else
                                If dRadius > 0 Then
                                    dDelta = 2 * Math.Acos((dRadius - dMidOrd) / dRadius)
                                End If
                            End If
                            FillText()
                        End If
                    End If
                End If
            End If
        Catch
            Utilities.PrintError("MidOrd")
        End Try
    End Sub

    ''' <summary>
    ''' On load, repeats the chord calculation on whatever the chord box already holds, without the
    ''' snapshot or tolerance checks, and then refills every box.
    ''' </summary>
    Private Sub Calc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsNumeric(ChordText.Text) Then
            dChordLen = ChordText.Text
            If bDelta Then
                If Math.Sin(dDelta / 2) > 0 Then
                    dRadius = dChordLen / (2 * Math.Sin(dDelta / 2))
                End If
            Else
                If dRadius > 0 Then
                    dDelta = 2 * Math.Asin(dChordLen / 2 / dRadius)
                End If
            End If
            FillText()
        End If
    End Sub
    ''' <summary>
    ''' Switching definitions reinterprets the number already in the box under the new definition
    ''' and recomputes the radius, without the snapshot or tolerance checks. For example, 57.30
    ''' switched to chord gives R=50/sin(28.65°), about 104.3, so the radius changes.
    ''' </summary>
    Private Sub CurvatureDropDown_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CurvatureDropDown.SelectedIndexChanged
        If IsNumeric(CurvatureText.Text) Then
            If CurvatureDropDown.SelectedIndex = 1 Then
                Try
                    dDocChord = CurvatureText.Text
                    Dim dRad As Double
                    dRad = dDocChord
                    dRad = dRad / 180 * Math.PI
                    Dim val As Double
                    val = Math.Sin(dRad / 2)
                    If val > 0 Or val < 0 Then
                        dRadius = Math.Abs(50 / val)
                    End If
                    FillText()
                Catch
                    Utilities.PrintError("DegreeChord")
                End Try
            Else
                Try
                    dDocArc = CurvatureText.Text
                    If dDocArc > 0 Then
                        dRadius = 36000 / (2 * Math.PI * dDocArc)
                    End If
                    FillText()
                Catch
                    Utilities.PrintError("DegreeArc")
                End Try
            End If
        End If
    End Sub
    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
    End Sub

    ''' <summary>
    ''' Centers the button pair: OK ends 4 pixels left of the form's midline and Close starts 8
    ''' pixels after OK's right edge, which leaves a gap that straddles the center.
    ''' </summary>
    Private Sub CurveCalculator_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        OKButton.Left = Me.Width / 2.0 - 4 - OKButton.Width
        CloseButton.Left = OKButton.Right + 8
    End Sub
#End Region
End Class
