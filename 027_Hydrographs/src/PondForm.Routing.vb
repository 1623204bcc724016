' Routes an inflow hydrograph through a pond for each active return-period event with the
' storage-indication method, then shows the per-event results in a grid. RouteIt reads the pond
' table rows (ACST, DIS, ELE, RiserHG for route RNO) and the inflow ordinates in H. For each event
' it writes peak outflow QPK, peak storage MSTOR, peak elevation MEL and MaxRiser at index 0, and
' may then replace QPK after exfiltration is removed. RtGridUpdate only reads those results, so it
' shows current values only after RouteIt has run. A QPK of -1 is the shared marker for an event
' whose inflow overran the pond table, and the grid prints it as the NS text.
Imports C1.Win.C1FlexGrid

Imports System.Math

Partial Friend Class PondForm
  Inherits System.Windows.Forms.Form

#Disable Warning IDE0044 ' Add readonly modifier
#Enable Warning IDE0044 ' Add readonly modifier

  Private Sub RouteIt()

    Dim pointIdx, stageRow, routeStep, hasPondData As Short
    Dim peakOutflow, carryOutflow, peakIndicator, upperInd, lowerInd, dischargeDelta, slope, indicatorDelta, interpOutflow, elevationDelta As Single
    Dim freqIdx, savedHN, savedRN As Short

    ' Only every tenth stage row (0, 10, ... GRows*10) is sampled, and one such row with positive
    ' stage, storage and discharge is enough to proceed.
    For routeStep = 0 To GRows
      stageRow = routeStep * 10
      If STAG(stageRow, RNO).EngValue > 0 And ACST(stageRow, RNO).EngValue > 0 And DIS(stageRow, RNO).EngValue > 0 Then hasPondData = 1
    Next routeStep
    If hasPondData = 0 Then
      Msg = My.Resources.HydroApp_Insufficient_pond_data_
      MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
      Exit Sub
    End If

    ' A zero duration would divide by zero in the indication terms below, and an OGR of NONE means
    ' there is no inflow hydrograph to route.
    If DUR(Inflow) = 0 Or OGR(Inflow) = Enums.EnumOGR.NONE Then
      Msg = My.Resources.PondForm_Invalid_inflow_hydrograph_
      MsgBox(Msg, MsgBoxStyle.Exclamation, My.Resources.HydroApp_Data_Error)
      INFLOWHYD.Focus()
      Exit Sub
    End If
    ProgressBar.Maximum = PN
    ProgressBar.Minimum = 0

    For freqIdx = 1 To IDF
      If ACTIVEP(freqIdx) = True Then
        ' The per-event arrays are reallocated and zeroed, so HW(0), S2(0) and i(0) stay 0 and
        ' routing starts from an empty pond with no outflow.
        ReDim S2(PN)
        ReDim i(PN) 'STATIC i() expected value for outfow through pond Q = S - 2W
        ReDim HW(PN)
        carryOutflow = 0
        peakOutflow = 0
        peakIndicator = 0
        upperInd = 0
        lowerInd = 0
        slope = 0
        dischargeDelta = 0
        indicatorDelta = 0
        interpOutflow = 0
        elevationDelta = 0
        QPK(0, freqIdx).EngValue = 0
        MSTOR(0, freqIdx).EngValue = 0
        MEL(0, freqIdx).EngValue = 0
        For routeStep = 1 To PN
          ProgressBar.Value = routeStep
          ' Storage-indication step: (2S/dt + O) at the end of the step equals I1 + I2 plus the
          ' (2S/dt - O) value carried from the previous step.
          S2(routeStep) = H(routeStep - 1, Inflow, freqIdx) + H(routeStep, Inflow, freqIdx) + carryOutflow
          If S2(routeStep) < 0 Then S2(routeStep) = 0
          ' Finds the first table interval whose upper indication value 2*storage/dt + discharge
          ' reaches S2, with dt = DUR(Inflow)*60; with DUR 5 the step is 300, so storage 3000 and
          ' discharge 10 give an indication of 30.
          For pointIdx = 1 To PondPts
            upperInd = 2 * ACST(pointIdx, RNO).EngValue / (DUR(Inflow) * 60) + DIS(pointIdx, RNO).EngValue
            lowerInd = 2 * ACST(pointIdx - 1, RNO).EngValue / (DUR(Inflow) * 60) + DIS(pointIdx - 1, RNO).EngValue
            If upperInd >= S2(routeStep) Then Exit For
          Next
          ' Running past the last point means the inflow exceeds the pond table, so -1 in QPK
          ' marks the event as not sufficient and the step loop stops.
          If pointIdx > PondPts Then
            MEL(0, freqIdx).EngValue = 0
            QPK(0, freqIdx).EngValue = -1
            MSTOR(0, freqIdx).EngValue = 0
            MaxRiser(0, freqIdx) = 0
            ProgressBar.Value = 0
            Exit For
          End If
          dischargeDelta = DIS(pointIdx, RNO).EngValue - DIS(pointIdx - 1, RNO).EngValue
          indicatorDelta = upperInd - lowerInd
          ' A flat or falling indication interval gets zero slope instead of a division by zero,
          ' so outflow holds at the lower row's discharge.
          If indicatorDelta <= 0 Then
            slope = 0
          Else
            slope = dischargeDelta / indicatorDelta
          End If
          ' Linear interpolation: lower indication 30 with discharge 10, upper 50 with discharge
          ' 20 and S2 of 40 give slope 0.5, outflow 15, and a carried value of 40 - 2*15 = 10.
          interpOutflow = DIS(pointIdx - 1, RNO).EngValue + slope * (S2(routeStep) - lowerInd)
          If interpOutflow < 0 Then interpOutflow = 0
          HW(routeStep) = interpOutflow
          carryOutflow = S2(routeStep) - 2 * HW(routeStep)
          i(routeStep) = carryOutflow
          If HW(routeStep) > peakOutflow Then peakOutflow = HW(routeStep)
          If S2(routeStep) > peakIndicator Then peakIndicator = S2(routeStep)
        Next routeStep
        If QPK(0, freqIdx).EngValue <> -1 Then
          QPK(0, freqIdx).EngValue = peakOutflow
          ' Storage follows from the indication definition S = (indication - O) * dt / 2, i.e.
          ' times DUR*30; peak indication 40, peak outflow 15 and DUR 5 give 25*150 = 3750. Both
          ' peaks are the largest values seen, tracked separately rather than from one step.
          MSTOR(0, freqIdx).EngValue = (peakIndicator - peakOutflow) * DUR(Inflow) * 30
          ' Finds the first pond row whose storage reaches the peak storage; past the table the
          ' last row is used, so the interval below it still exists.
          For routeStep = 1 To PondPts
            If ACST(routeStep, RNO).EngValue >= MSTOR(0, freqIdx).EngValue Then Exit For
          Next routeStep
          If routeStep > PondPts Then routeStep = PondPts
          indicatorDelta = DIS(routeStep, RNO).EngValue - DIS(routeStep - 1, RNO).EngValue
          ' Elevation is normally interpolated on discharge; when the interval's discharge is flat
          ' and the peak outflow is zero, it is interpolated on storage instead.
          If indicatorDelta = 0 And QPK(0, freqIdx).EngValue = 0 Then
            indicatorDelta = ACST(routeStep, RNO).EngValue - ACST(routeStep - 1, RNO).EngValue
            elevationDelta = ELE(routeStep, RNO).EngValue - ELE(routeStep - 1, RNO).EngValue
            MEL(0, freqIdx).EngValue = elevationDelta * (MSTOR(0, freqIdx).EngValue - ACST(routeStep - 1, RNO).EngValue) / indicatorDelta + ELE(routeStep - 1, RNO).EngValue
          Else
            elevationDelta = ELE(routeStep, RNO).EngValue - ELE(routeStep - 1, RNO).EngValue
            MEL(0, freqIdx).EngValue = elevationDelta * (QPK(0, freqIdx).EngValue - DIS(routeStep - 1, RNO).EngValue) / indicatorDelta + ELE(routeStep - 1, RNO).EngValue
          End If
          ' Takes the riser value at the found row, stepping back one row when that value lies
          ' above the computed peak elevation.
          MaxRiser(0, freqIdx) = RiserHG(routeStep, RNO)
          If MaxRiser(0, freqIdx) > MEL(0, freqIdx).EngValue And routeStep > 0 Then
            MaxRiser(0, freqIdx) = RiserHG(routeStep - 1, RNO)
          End If
        End If
      End If 'active (2010-12-22)

      ' Exfiltration applies only to active events with a valid peak. The routed outflow is copied
      ' into hydrograph slot 0 of H for event FI, since RemoveExfil and ExtractExfilOutflow work
      ' through the globals HN, RN and FI.
      If (EXFILRATE(RNO).EngValue > 0) And (ACTIVEP(freqIdx) = True) And (QPK(0, freqIdx).EngValue <> -1) Then 'exfil (2010-12-22)
        ' The current hydrograph number and its route number are saved first and restored
        ' afterwards, leaving the caller's selection unchanged.
        savedHN = MAINMOD1.HN
        savedRN = RN(HN)
        HN = 0
        RN(HN) = RNO
        FI = freqIdx
        HN = 0
        For routeStep = 0 To PN
          H(routeStep, HN, FI) = HW(routeStep)
        Next
        RemoveExfil()
        ' When extraction succeeds, only QPK is replaced by the maximum of the reduced hydrograph;
        ' MSTOR, MEL and MaxRiser keep their routed values.
        If ExtractExfilOutflow(RNO) = True Then
          QPK(0, freqIdx).EngValue = 0
          For routeStep = 0 To PN
            If H(routeStep, HN, FI) > QPK(0, freqIdx).EngValue Then QPK(0, freqIdx).EngValue = H(routeStep, HN, FI)
          Next routeStep
        End If
        HN = savedHN
        RN(HN) = savedRN
      End If
    Next freqIdx
    ProgressBar.Value = 0
  End Sub
  ''' <summary>
  ''' Rebuilds the results grid from scratch: two fixed header rows, then one row per active event
  ''' with return period, peak flow, peak elevation and peak storage.
  ''' </summary>
  Private Sub RtGridUpdate()
    Dim activeRow, colIdx As Short
    RtGrid.BackColorFixed = ColorTranslator.FromOle(RGB(53, 138, 206))
    RtGrid.ForeColorFixed = Color.White
    RtGrid.FontBold = False
    RtGrid.FontSize = 8
    ' Painting is suspended while the grid is rebuilt; both exit paths set flexRDDirect again.
    RtGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
    RtGrid.Clear()
    RtGrid.Cols = 1
    RtGrid.FixedRows = 2
    RtGrid.FixedCols = 0
    RtGrid.Clear()
    RtGrid.Cols = 4
    If GridRowAlt = True Then RtGrid.BackColorAlternate = SystemColors.Control Else RtGrid.BackColorAlternate = SystemColors.Window
    RtGrid.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeColWidth
    ' Only fixed cells merge, so writing the same title into all four cells of row 0 yields one
    ' merged title across the grid.
    RtGrid.MergeCells = C1.Win.C1FlexGrid.Classic.MergeSettings.flexMergeFixedOnly
    RtGrid.MergeRow(0) = True
    RtGrid.Row = 0
    RtGrid.RowHeight(0) = 16
    For colIdx = 0 To RtGrid.Cols - 1
      RtGrid.Col = colIdx
      RtGrid.Text = My.Resources.PondForm_Actuals
      RtGrid.CellFontBold = True
    Next colIdx
    RtGrid.Row = 1
    RtGrid.RowHeight(1) = 36
    RtGrid.Col = 0
    RtGrid.Text = My.Resources.PondForm_Event & vbCrLf & My.Resources.PondForm__yrs_
    RtGrid.ColWidth(0) = 36
    RtGrid.Col = 1
    RtGrid.Text = My.Resources.PondForm_Qp & vbCrLf & String.Format(My.Resources.HydroApp_format_p0p, FlowCfs2Cms.Unit)
    RtGrid.ColWidth(1) = 38
    RtGrid.Col = 2
    RtGrid.Text = My.Resources.PondForm_Max_El & vbCrLf & String.Format(My.Resources.HydroApp_format_p0p, LengthFt2M.Unit)
    RtGrid.ColWidth(2) = 48
    RtGrid.Col = 3
    If UnitConvertersManager.IsSI Then
      RtGrid.Text = My.Resources.PondForm_Max_Stor & vbCrLf & My.Resources.HydroApp__cum_
    ElseIf AcreFeet = True Then
      RtGrid.Text = My.Resources.PondForm_Max_Stor & vbCrLf & My.Resources.HydroApp__acft_
    Else
      RtGrid.Text = My.Resources.PondForm_Max_Stor & vbCrLf & My.Resources.HydroApp__cuft_
    End If
    ' If 80 percent of the grid width in twips exceeds the summed column widths divided by 0.06,
    ' the columns are spread to equal shares of the grid width.
    If (VB6Compatability.PixelsToTwipsX(RtGrid.Width) * 0.8) > (RtGrid.ColWidth(0) + RtGrid.ColWidth(1) + RtGrid.ColWidth(2) + RtGrid.ColWidth(3)) / 0.06 Then
      For colIdx = 0 To RtGrid.Cols - 1
        RtGrid.ColWidth(colIdx) = CInt(VB6Compatability.PixelsToTwipsX(RtGrid.Width) / RtGrid.Cols * 0.06)
      Next colIdx
    End If
    ' Active events are counted first to size the grid; with none, only the header rows remain.
    activeRow = 0
    For FIndex = 1 To IDF
      If ACTIVEP(FIndex) = True Then activeRow = activeRow + 1
    Next FIndex
    If activeRow = 0 Then
      RtGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
      Exit Sub
    End If
    RtGrid.Rows = activeRow + 2
    For colIdx = 0 To RtGrid.Cols - 1
      RtGrid.ColAlignment(colIdx) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
      RtGrid.FixedAlignment(colIdx) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
    Next colIdx
    activeRow = 1
    For FIndex = 1 To IDF
      If ACTIVEP(FIndex) = True Then 'active(2010-12-22)

        activeRow = activeRow + 1
        RtGrid.Row = activeRow
        ' Each data row gets a third of the height left after the two header rows and a 65-twip
        ' margin, scaled back by 0.066, so about three events fit without scrolling.
        RtGrid.RowHeight(activeRow) = CInt((VB6Compatability.PixelsToTwipsY(RtGrid.Height) - 65 - RtGrid.RowHeight(0) / 0.066 - RtGrid.RowHeight(1) / 0.066) / 3 * 0.066)
        RtGrid.Col = 0
        RtGrid.Text = HHVB6.Format(RetPd(FIndex), "0")
        RtGrid.Col = 1
        ' A QPK of -1 from RouteIt prints NS in the flow, elevation and storage columns alike.
        If QPK(0, FIndex).EngValue = -1 Then
          RtGrid.Text = My.Resources.PondForm_NS
        Else
          RtGrid.Text = HHVB6.Format(QPK(0, FIndex).Value, Printmod2.FormatCode(QPK(0, FIndex).Value))
        End If
        RtGrid.Col = 2
        If QPK(0, FIndex).EngValue = -1 Then
          RtGrid.Text = My.Resources.PondForm_NS
        Else
          RtGrid.Text = HHVB6.Format(MEL(0, FIndex).Value, "0.00")
        End If
        RtGrid.Col = 3
        If QPK(0, FIndex).EngValue = -1 Then
          RtGrid.Text = My.Resources.PondForm_NS
        Else
          ' AcreFeet chooses three decimals versus whole numbers with grouping; in non-SI mode the
          ' stored EngValue is divided by SFPAC, in SI mode the converted Value is shown.
          If AcreFeet = True Then
            If Not UnitConvertersManager.IsSI Then
              RtGrid.Text = HHVB6.Format((MSTOR(0, FIndex).EngValue / SFPAC), "0.000")
            Else
              RtGrid.Text = HHVB6.Format((MSTOR(0, FIndex).Value), "0.000")
            End If
          Else
            If Not UnitConvertersManager.IsSI Then
              RtGrid.Text = HHVB6.Format((MSTOR(0, FIndex).EngValue / SFPAC), "#,##0")
            Else
              RtGrid.Text = HHVB6.Format((MSTOR(0, FIndex).Value), "#,##0")
            End If
          End If
        End If
      End If
    Next FIndex
    ' Only columns 1 to 3 are auto-sized, so the event column keeps its set width.
    RtGrid.AutoSize(1, RtGrid.Cols - 1)
    RtGrid.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
  End Sub
End Class
