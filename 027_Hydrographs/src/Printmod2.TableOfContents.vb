' Draws the Hydraflow table of contents page either into the preview picture boxes or onto the
' printer, through the shared OPr drawing target. In preview, each call moves PvIndex to the next
' preview page and creates that page when the list is too short, so pages appear in call order.
' The header sits on a page scaled to 80 by 105 units: the heading on the left, Title
' right-aligned at x 75, then the version and date under the rule. Each column of Contents then
' becomes one line. Row 3 sets the indent and font, row 1 gives the text and row 2 the
' right-aligned page number.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports Microsoft.Win32

Partial Module Printmod2

    Public Sub PrintTableOfContents()
        Dim i As Short, J As Short, H As String 'Loop counters and temp string
        'SETUP THE PICTUREBOX(ES) AS NECESSARY (DEPENDS ON Preview or Direct Print requested)
        If Preview Then
            ' Existing preview pages are reused. A new page is added and given its graphics object
            ' only when PvIndex runs past the end of the list.
            PvIndex += 1
            If PvIndex > PrintPreview.PreviewPic.Count - 1 Then
                PrintPreview.PreviewPic.Add(PrintPreview.NewPage())
                DirectCast(PrintPreview.PreviewPic(PvIndex), HydroPictureBox).CreateHydroGraphics() 'Create the Hydro Graphics Object
            End If

            OPr = PrintPreview.PreviewPic(PvIndex)

        End If

        ' Direct printing configures the printer here instead, because in preview OPr already
        ' points at the page box.
        If Not Preview Then ConfigPrinter(OPr)
        'Print Title
        OPr.FontName = "Arial" 'Letter style
        ' All positions below use these units, 80 wide by 105 tall, so x 75 is the right edge used
        ' for every right alignment.
        OPr.Scale(0, 0, 80, 105)
        OPr.FontBold = True
        OPr.FontSize = 18 * FontScale
        OPr.DrawStyle = 0
        OPr.DrawWidth = 2 * PLineWidth
        OPr.FillStyle = 1
        OPr.Line(4, 7, 75, 7)
        OPr.DrawWidth = 1 * PLineWidth
        OPr.CurrentX = 4
        OPr.CurrentY = 3
        OPr.Print(My.Resources.Printmod2_Hydraflow_Table_of_Contents)
        OPr.FontSize = 8 * FontScale
        OPr.FontBold = False
        OPr.CurrentX = 75 - TextWidthInPrinter(graphics, Title, strFormat, OPr)
        OPr.CurrentY = 5 - TextHeightInPrinter(graphics, Title, strFormat, OPr)
        OPr.Print(Title)
        ' The version is built as Major "." Minor followed by Revision with no separator, then
        ' passed through Val. For example, 10, 3, 0 gives "10.30", which prints as 10.3.
        H = My.Resources.HydroApp_Hydraflow_Hydrographs_Extension_for_Civil_3D & My.Resources.HydroApp__by_Autodesk__Inc__v & CStr(Val(CStr(My.Application.Info.Version.Major) & "." & CStr(My.Application.Info.Version.Minor) & CStr(My.Application.Info.Version.Revision)))
        OPr.CurrentX = 4
        OPr.CurrentY = 7.5
        OPr.Write(H)
        H = HHVB6.Format(Today, DateFormatString)
        OPr.CurrentX = 75 - TextWidthInPrinter(graphics, H, strFormat, OPr)
        OPr.Print(H) 'Date
        OPr.Print()
        'Assume the Total Contents (50), will fit on a 1 page, but JUST in case...
        For i = 1 To UBound(Contents, 2)
            ' Once the line position reaches 100 of 105, a continuation page with a smaller header
            ' is started, either on the next preview box or on a new printer page.
            If OPr.CurrentY >= 100 Then
                If Preview Then
                    PvIndex += 1
                    If PvIndex > PrintPreview.PreviewPic.Count - 1 Then
                        PrintPreview.PreviewPic.Add(PrintPreview.NewPage())
                        DirectCast(PrintPreview.PreviewPic(PvIndex), HydroPictureBox).CreateHydroGraphics() 'Create the Hydro Graphics Object
                    End If

                    OPr = PrintPreview.PreviewPic(PvIndex)

                Else
                    OPr.NewPage()
                End If
                OPr.FontName = "Arial" 'Letter style
                OPr.Scale(0, 0, 80, 105)
                OPr.DrawWidth = 1 * PLineWidth
                OPr.Line(4, 7, 75, 7)
                OPr.FontSize = 14 * FontScale
                OPr.FontBold = False
                OPr.CurrentX = 4
                OPr.CurrentY = 3
                OPr.Print(My.Resources.Printmod2_Contents_continued___)
                OPr.FontSize = 8 * FontScale
                OPr.CurrentX = 75 - TextWidthInPrinter(graphics, Title, strFormat, OPr)
                OPr.CurrentY = 5 - TextHeightInPrinter(graphics, Title, strFormat, OPr)
                OPr.Print(Title)
                OPr.Print()
                OPr.FontSize = 12 * FontScale
                OPr.Print()
            End If

            ' A level not listed here keeps the indent and font of the previous line.
            Select Case Contents(3, i)
                Case "1", "1.5"
                    OPr.Print()
                    OPr.CurrentX = 5
                    OPr.FontSize = 14 * FontScale
                    OPr.FontBold = True
                Case "2"
                    OPr.CurrentX = 8
                    OPr.FontSize = 12 * FontScale
                    OPr.FontBold = True
                Case "3"
                    OPr.CurrentX = 10
                    OPr.FontSize = 12 * FontScale
                    OPr.FontBold = False
                Case "4"
                    OPr.CurrentX = 12
                    OPr.FontSize = 12 * FontScale
                    OPr.FontBold = False
            End Select

            OPr.Write(Contents(1, i) & " ")

            If HHVal(Contents(3, i)) > 1 Then 'Only allow the sub level dots
                H = Contents(2, i)
                ' J only caps the number of passes. Dots are written while the cursor is more than
                ' one unit left of where the right-aligned page number will start.
                For J = OPr.CurrentX To 300 'Write * this is just the largest allowed
                    If OPr.CurrentX < 75 - TextWidthInPrinter(graphics, H, strFormat, OPr) - 1 Then
                        OPr.Write(".")
                    End If
                Next J
                ' The page number is placed so its right edge sits at x 75, in line with the title
                ' and the date.
                OPr.CurrentX = 75 - TextWidthInPrinter(graphics, H, strFormat, OPr)
                OPr.Print(H) 'Sub level numbers
            Else
                OPr.Print()
            End If

        Next i

    End Sub

End Module
