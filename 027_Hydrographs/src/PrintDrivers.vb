Option Strict Off
Option Explicit On
''' <summary>
''' The report driver that PRINTMENU's choices start (PRINTSUB) and the pages it and the plot
''' windows print: a hydrograph's summary and plot, its hyetograph, a pond's table and its
''' stage-storage plot. OPr is the printer, or a preview page when Preview is set.
''' </summary>
Module PrintDrivers

    Private pagesStarted As Boolean

    ''' <summary>Starts a page: the next preview page, or a new printer page after the first.</summary>
    Public Sub StartPage()
        If Preview Then
            PvIndex += 1
            If PrintPreview.PreviewPic.Count - 1 < PvIndex Then
                PrintPreview.PreviewPic.Add(PrintPreview.NewPage())
                DirectCast(PrintPreview.PreviewPic.Item(PvIndex), HydroPictureBox).CreateHydroGraphics()
            End If
            OPr = PrintPreview.PreviewPic.Item(PvIndex)
        ElseIf pagesStarted Then
            OPr.NewPage()
        End If
        pagesStarted = True
    End Sub

    ''' <summary>Prints the sections chosen in PRINTMENU, in report order.</summary>
    Public Sub PRINTSUB()
        Dim hx, p As Short
        ' PrintPageNo counts up before it prints: the first page shows the start page, and a
        ' print after the preview numbers from it again.
        Dim firstPage As Short = RPageNo
        If RPageNo > 0 Then RPageNo -= 1S
        pagesStarted = False
        If Not Preview Then
            OPr = mainmen1.Printer
            ConfigPrinter(OPr)
        End If
        GetLineWidths()
        If SumPage Then
            ' The summary table is of return period FI: one for each active period.
            For FI = 1 To IDF
                If ACTIVEP(FI) Then
                    If pagesStarted And Not Preview Then OPr.NewPage()
                    Printmod2.SummaryPrint()
                    pagesStarted = True
                End If
            Next FI
        End If
        If ReCap Then
            If pagesStarted And Not Preview Then OPr.NewPage()
            Printmod2.SummaryByReturnPeriod()
            pagesStarted = True
        End If
        If MAINMOD1.Hydrographs Then
            For hx = Math.Max(1S, FromHyd) To Math.Min(DX, ToHyd)
                If OGR(hx) <> EnumOGR.NONE Then
                    For p = 1 To IDF
                        If ACTIVEP(p) And QPK(hx, p).EngValue >= Minflow Then
                            StartPage()
                            PRINTSUMMARYSUB(hx, 0, p)
                            If PrintGraphs Then PrintPlot.PrintHyd(hx, 0, VolumeOn, 0, PN, 0, 1, ReqStorOn, p)
                        End If
                    Next p
                End If
            Next hx
        End If
        If PondReport Then
            For p = 1 To MaxPonds
                If RV(p) <> String.Empty Then
                    Dim keep As Short = RNO
                    RNO = p
                    StartPage()
                    PRINTPOND()
                    If PondReportGraph Then
                        StartPage()
                        PrintMod3.PrintStageStor()
                    End If
                    RNO = keep
                End If
            Next p
        End If
        If PrintIDF Then
            If pagesStarted And Not Preview Then OPr.NewPage()
            Printmod2.IDFReport()
            pagesStarted = True
        End If
        RPageNo = firstPage
        If Not Preview Then OPr.EndDoc()
    End Sub

    ''' <summary>The heading block of hydrograph hx for return period index freq: type, description, peak, time to peak, volume.</summary>
    Public Sub PRINTSUMMARYSUB(ByVal hx As Short, ByVal graphType As Short, ByVal freq As Short)
        PrintMod3.TitleBlock(My.Resources.HydroApp_Hyd__No__ & CStr(hx))
        OPr.FontSize = 10 * FontScale
        OPr.CurrentX = 5
        OPr.CurrentY = 12
        OPr.Print(EnumFuncs.EnumToString(GetType(EnumOGR), OGR(hx), True) & " - " & HYDID(hx))
        OPr.CurrentX = 5
        OPr.Print(CStr(RetPd(freq)) & " yr  Qp = " & HHVB6.Format(QPK(hx, freq).EngValue * SIQFactor, Printmod2.FormatCode(QPK(hx, freq).EngValue)) & " " & UnitQ & _
                  "  Tp = " & CStr(TPK(hx, freq)) & " min  Vol = " & HHVB6.Format(Vol(hx, freq).EngValue * SIQFactor / SFPAC, AcreText) & " " & UnitVol)
    End Sub

    ''' <summary>Prints the table of pond RNO: stage, elevation, storage and discharge.</summary>
    Public Sub PRINTPOND()
        Dim z As Short
        ' One column every 12 units from the left margin.
        Dim row As Action(Of String()) = Sub(cells)
                                             For c As Integer = 0 To 3
                                                 OPr.CurrentX = 5 + 12 * c
                                                 OPr.Write(cells(c))
                                             Next c
                                             OPr.Print()
                                         End Sub
        PrintMod3.TitleBlock(My.Resources.HydroApp_Reservoir & " " & RNO & " - " & RV(RNO))
        OPr.FontSize = 8 * FontScale
        OPr.CurrentY = 12
        row({My.Resources.HydroApp_Stage & " (" & LengthFt2M.Unit & ")", My.Resources.HydroApp_Elevation & " (" & LengthFt2M.Unit & ")", My.Resources.HydroApp_Storage & " (" & VolCuft2Cum.Unit & ")", My.Resources.HydroApp_Discharge & " (" & FlowCfs2Cms.Unit & ")"})
        For z = 0 To PondPts Step Math.Max(1S, TFactor)
            If z > 0 And ELE(z, RNO).EngValue = 0 Then Exit For
            row({HHVB6.Format(STAG(z, RNO).Value, "0.00"), HHVB6.Format(ELE(z, RNO).Value, "0.00"), HHVB6.Format(ACST(z, RNO).Value, "#,##0"), HHVB6.Format(DIS(z, RNO).Value, "0.00")})
        Next z
    End Sub

    ''' <summary>Draws series y(0..n) against x(0..n) in the plot frame 10..75 x 20..95 of a page, with their ranges in xUnit and yUnit.</summary>
    Friend Sub PlotSeries(ByVal x() As Single, ByVal y() As Single, ByVal n As Integer, ByVal color As Integer, ByVal xUnit As String, ByVal yUnit As String)
        Dim k As Integer
        Dim xMax As Single = 0.0001!, yMax As Single = 0.0001!
        For k = 0 To n
            xMax = Math.Max(xMax, x(k))
            yMax = Math.Max(yMax, y(k))
        Next k
        OPr.Line(10, 95, 75, 95)
        OPr.Line(10, 95, 10, 20)
        For k = 1 To n
            OPr.Line(10 + 65 * x(k - 1) / xMax, 95 - 75 * y(k - 1) / yMax, 10 + 65 * x(k) / xMax, 95 - 75 * y(k) / yMax, color)
        Next k
        OPr.CurrentX = 10
        OPr.CurrentY = 97
        OPr.Print("0 - " & HHVB6.Format(xMax, "0.##") & " " & xUnit & "   max " & HHVB6.Format(yMax, "0.##") & " " & yUnit)
    End Sub

End Module

Partial Module PrintPlot

    ''' <summary>Prints the hydrograph hx of return period freq as a plot of flow against time.</summary>
    Public Sub PrintHyd(ByVal hx As Short, ByVal graphType As Short, ByVal volumeOn As Boolean, ByVal xMinMod As Short, ByVal maxXPoints As Short, ByVal timeUnit As Short, ByVal scx As Single, ByVal reqStorOn As Boolean, ByVal freq As Short)
        Dim n As Integer = Math.Min(PN, Math.Max(1, CInt(maxXPoints)))
        Dim t(n), q(n) As Single
        Dim k As Integer
        Dim last As Integer = 1
        For k = 0 To n
            t(k) = k * DUR(hx)
            q(k) = H(k, hx, freq) * SIQFactor
            If q(k) > 0 Then last = k
        Next k
        PlotSeries(t, q, Math.Min(n, last + 1), LColor(0), My.Resources.HydroApp__min, UnitQ)
    End Sub

    ''' <summary>Prints the rainfall of hydrograph hx for return period freq, incremental or cumulative (style 1).</summary>
    Public Sub PrintHyetograph(ByVal hx As Short, ByVal style As Short, ByVal volumeOn As Boolean, ByVal xMinMod As Short, ByVal maxXPoints As Short, ByVal timeUnit As Short, ByVal scx As Single, ByVal freq As Short)
        Dim n As Integer = Math.Min(PN, Math.Max(1, CInt(maxXPoints)))
        Dim t(n), p(n) As Single
        Dim k As Integer
        For k = 0 To n
            t(k) = k * DUR(hx)
            p(k) = If(style = 1, PT(k, freq), PR(k, freq)) * SIPrecipFactor
        Next k
        PlotSeries(t, p, n, LColor(1), My.Resources.HydroApp__min, UnitIn)
    End Sub

End Module

Partial Module PrintMod3

    ''' <summary>Prints the stage-storage curve of pond RNO.</summary>
    Public Sub PrintStageStor()
        Dim k As Integer
        Dim n As Integer = 0
        For k = 1 To PondPts
            If ELE(k, RNO).EngValue = 0 Then Exit For
            n = k
        Next k
        Dim s(n), e(n) As Single
        For k = 0 To n
            s(k) = ACST(k, RNO).EngValue
            e(k) = STAG(k, RNO).EngValue
        Next k
        TitleBlock(My.Resources.HydroApp_Storage & " - " & RV(RNO))
        If n > 0 Then PlotSeries(s, e, n, LColor(1), My.Resources.HydroApp_cuft, My.Resources.HydroApp_ft)
    End Sub

End Module
