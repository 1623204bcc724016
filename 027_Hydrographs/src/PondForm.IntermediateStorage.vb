' Builds a stage-storage table for pond RNO from grid rows, then spreads it over pond points at
' ten points per row. For computed storage (type 0), incremental volume comes from consecutive
' contour areas and stage steps, is scaled by the voids percentage, and is accumulated. For
' entered storage (type 3), cumulative values are given and differenced. Rows failing the
' positive-value check are zeroed, and EndRow and GridIndex track the last valid row. Results are
' copied to the pond arrays, multiplied back by SFPAC, and interpolated linearly between rows,
' stopping at the first stage that does not rise.
#Region "Option Statements"

Option Explicit On

#End Region

Imports C1.Win.C1FlexGrid
Imports System.Resources
Imports VB = Microsoft.VisualBasic

Partial Friend Class PondForm
    Inherits System.Windows.Forms.Form

#Region "Classic Interopolation Calculation Code"

    Private Sub Intermediate()

#Region "Reservoir"

        If StorageType(0, RNO) = True Then
            ' K skips row 0 when the block starts at row zero, because each row reads the row
            ' before it (I-1).
            Dim K As Short = If(StartRow(0, RNO) > 0, 0S, 1S)
            For I As Short = CShort(StartRow(0, RNO) + K) To GRows
                If HHVal(STG(I).EngValue) > 0 And HHVal(CNT(I).EngValue) > 0 Then
                    Dim DeltaH As Single = STG(I).EngValue - STG(I - 1).EngValue
                    Select Case CVolumeBy(RNO)

                        ' Conic frustum volume (A1 + A2 + sqrt(A1*A2)) * dH / 3: areas 4 and 9
                        ' with dH 2 give (6 + 4 + 9) * 0.3333 * 2 = 12.67 before dividing by
                        ' SFPAC.
                        Case Enums.EnumCVolumeBy.HydroApp_Conic
                            INS(I).EngValue = CSng((CNT(I - 1).EngValue * CNT(I).EngValue) ^ 0.5)
                            INS(I).EngValue = INS(I).EngValue + CNT(I - 1).EngValue + CNT(I).EngValue
                            INS(I).EngValue = CSng(INS(I).EngValue * 0.3333 * DeltaH / SFPAC)

                        Case Else
                            ' Average end area: areas 4 and 9 with dH 2 give 6.5 * 2 = 13 before
                            ' dividing by SFPAC.
                            INS(I).EngValue = (CNT(I - 1).EngValue + CNT(I).EngValue) * 0.5
                            INS(I).EngValue = CSng(INS(I).EngValue * DeltaH / SFPAC)

                    End Select
                    ' CVoids is a percentage, so a value of 40 keeps 40% of the computed volume.
                    INS(I).EngValue = CSng(INS(I).EngValue * CVoids(RNO) * 0.01)
                    TS(I).EngValue = TS(I - 1).EngValue + INS(I).EngValue
                    EndRow(0, RNO) = I
                    GridIndex = I
                Else
                    STG(I).EngValue = 0
                    ELEV(I).EngValue = 0
                    CNT(I).EngValue = 0
                    INS(I).EngValue = 0
                    TS(I).EngValue = 0

                End If

            Next I
        End If

        Dim J As Short

        If StorageType(3, RNO) = True Then

            If StartRow(3, RNO) > 0 Then
                J = 0
                ' A non-positive entered cumulative value at the start row inherits the row above,
                ' so the first increment is not negative.
                If TS(StartRow(3, RNO)).EngValue <= 0 Then
                    TS(StartRow(3, RNO)).EngValue = TS(StartRow(3, RNO) - 1).EngValue
                End If
            Else
                J = 1
            End If

            For I As Short = CShort(StartRow(3, RNO) + J) To GRows
                If HHVal(CStr(STG(I).EngValue)) > 0 And HHVal(CStr(TS(I).EngValue)) > 0 Then
                    Dim DeltaH As Single = STG(I).EngValue - STG(I - 1).EngValue
                    ' Incremental storage here is simply the difference between consecutive
                    ' entered cumulative values.
                    INS(I).EngValue = CSng(TS(I).EngValue - TS(I - 1).EngValue)
                    EndRow(3, RNO) = I
                    GridIndex = I
                Else
                    STG(I).EngValue = 0
                    ELEV(I).EngValue = 0
                    CNT(I).EngValue = 0
                    INS(I).EngValue = 0
                    TS(I).EngValue = 0

                End If

            Next I
        End If

#End Region

#Region "Convert Back to English Units and Check for Error Values"

        Dim Pt As Short
        Dim DeltaE As Object, DeltaS As Object, DeltaA As Object

        For I As Short = 0 To GRows
            ' Each grid row lands on every tenth pond point; the nine points between rows are
            ' filled by the loop below.
            Pt = (I * 10)
            STAG(Pt, RNO).EngValue = STG(I).EngValue
            ELE(Pt, RNO).EngValue = ELEV(I).EngValue
            CTA(I, RNO) = CNT(I).EngValue
            INST(Pt, RNO) = INS(I).EngValue * SFPAC
            ACST(Pt, RNO).EngValue = TS(I).EngValue * SFPAC
        Next I

        For I As Short = 10 To PondPts Step 10

            DeltaS = STAG(I, RNO).EngValue - STAG(I - 10, RNO).EngValue
            ' A stage that does not rise ends the table. The message appears only when both stages
            ' are positive, so a trailing blank row passes silently. This segment's interior
            ' points and every point after it are then cleared.
            If DeltaS <= 0 Then
                If STAG(I, RNO).EngValue > 0 And STAG(I - 10, RNO).EngValue > 0 Then
                    Msg = My.Resources.PondForm_Invalid_stage_values_exist__Please_correct_
                    MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)

                End If
                For J = CShort(I - 9) To PondPts
                    STAG(J, RNO).EngValue = 0
                    ELE(J, RNO).EngValue = 0
                    ACST(J, RNO).EngValue = 0
                    INST(J, RNO) = 0
                Next J
                Exit Sub
            Else
                DeltaA = ACST(I, RNO).EngValue - ACST(I - 10, RNO).EngValue
                ' Linear interpolation in tenths: stages 0 and 5 give steps of 0.5, so point 3
                ' holds 1.5. Elevation advances by the same step as stage, while CTA and INST are
                ' not interpolated.
                DeltaE = DeltaS / 10
                DeltaA = DeltaA / 10

                For J = CShort(I - 9) To CShort(I - 1)
                    STAG(J, RNO).EngValue = CSng(STAG(J - 1, RNO).EngValue + DeltaE)
                    ACST(J, RNO).EngValue = CSng(ACST(J - 1, RNO).EngValue + DeltaA)

                    ELE(J, RNO).EngValue = CSng(ELE(J - 1, RNO).EngValue + DeltaE)

                Next J

            End If

        Next I

#End Region

    End Sub
#End Region

End Class
