' Draws a page title block on the shared printer object OPr, in page units set at the start. It
' frames the page, writes the heading and a right-aligned product and version line above the
' frame, and fills a footer strip with the project title and today's date.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Module PrintMod3
   Dim Points As Short, QMax As Single, YMAXV As Single, YMINV As Single, XMINV As Single, XMAXV As Single, DATUM As Single, HT As Single
   Dim Ix As Single, Iy As Single, Bottom As Single, SX1 As Single, SY1 As Single, SY2 As Single, SX2 As Single
   Dim IncV As Single, YScaleTicks As Single, YSCALE As Single, InterYScale As Single, PADX As Single, StartY As Short, LIMIT As Short, SCX As Single, ElevAdjust As Single, XXaxisTicks As Short
   Dim StorageIndex As Short
   Dim BottomTitle As String
   Dim XFormat As String
   
   Public Sub TitleBlock(ByRef TBlockText As String)
      Dim s As String
      ' Later coordinates are in these units: 83 across and 108 down from the top-left.
      OPr.Scale(0, 0, 83, 108)
      ' Printer settings are applied only when not previewing.
      If Not Preview Then ConfigPrinter(OPr)
      OPr.FontSize = 12 * FontScale
      OPr.FontBold = False
      OPr.DrawStyle = 0
      OPr.DrawWidth = PLineWidth
      OPr.FillStyle = 1
      OPr.Line(3, 8, 80, 8)
      ' Given only an end point, Line continues from the previous segment's end, closing the
      ' frame.
      OPr.Line(80, 106)
      OPr.Line(3, 106)
      OPr.Line(3, 8)
      OPr.Line(3, 102, 80, 102)
      OPr.CurrentX = 3
      OPr.CurrentY = 4
      OPr.FontBold = True
      OPr.FontSize = 18 * FontScale
      OPr.Write(TBlockText)
      OPr.FontBold = False
      OPr.CurrentY = 6
      OPr.FontSize = 8 * FontScale
      ' Minor and revision are joined without a separator, so version 3.1.2 becomes Val("3.12").
      s = My.Resources.HydroApp_Hydraflow_Hydrographs_Extension_for_Civil_3D & My.Resources.HydroApp__by_Autodesk__Inc__v & _
         Val(My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & My.Application.Info.Version.Revision)
      ' Subtracting the measured width makes the text end at the frame's right edge, x = 80.
      OPr.CurrentX = 80 - TextWidthInPrinter(graphics, s, strFormat, OPr)
      OPr.Write(s)
      OPr.FontSize = 10 * FontScale
      OPr.CurrentX = 4
      OPr.CurrentY = 103
      OPr.Write(My.Resources.HydroApp_Project__ + Title)
      ' This divider at x = 57 splits the footer strip, with the date written just right of it.
      OPr.Line(57, 102, 57, 106)
      OPr.CurrentX = 58.5
      OPr.CurrentY = 103
      s = HHVB6.Format(Today, DateFormatString)
      OPr.Write(s)
   End Sub
End Module
