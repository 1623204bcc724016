' Gives shared access to the current menu instance and to a lazily created VB6-style printer, and
' breaks text into lines that fit a width, measured with the Tips control's font.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Threading
Imports C1.Win.C1FlexGrid

Partial Public Class MainMenu
    Inherits System.Windows.Forms.UserControl

    Public WithEvents Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents GridCR As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    Public Shared ReadOnly Property GetCurrentInstance() As MainMenu
        Get
            Return _currentInstance
        End Get
    End Property

    ''' <summary>
    ''' Created on first read, so assigning Nothing makes the next read build a new printer.
    ''' </summary>
    Public Shared Property Printer() As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
        Get
            If ExpressPrinter Is Nothing Then
                ExpressPrinter = New Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer
            End If

            Return ExpressPrinter
        End Get
        Set(Value As Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6.Printer)
            ExpressPrinter = Value
        End Set
    End Property

    Public Function WrapText(str As String, W As Single) As String
        'Long wrap text to accommodate the width of the container
        Dim dc As Graphics = Tips.CreateGraphics
        Dim intLoop As Integer
        Dim words() As String = str.Split(" "c)
        Dim spaceWidth As Single = dc.MeasureString(" ", Tips.Font).Width
        ' The first word always starts the output unbroken, even if wider than W; an empty str
        ' returns empty.
        Dim s As String = words(0)
        Dim tmpString As String = words(0)
        For intLoop = 1 To words.Count - 1
            ' A word fits when line plus word plus one space stays within W, e.g. 60+30+5=95
            ' against W=100.
            If dc.MeasureString(tmpString, Tips.Font).Width + dc.MeasureString(words(intLoop), Tips.Font).Width + spaceWidth <= W Then
                s &= " " & words(intLoop)
                tmpString &= " " & words(intLoop)
            Else
                ' Otherwise a carriage return starts a new line, and tmpString restarts from this
                ' word.
                s &= vbCr & words(intLoop)
                tmpString = words(intLoop)
            End If
        Next intLoop
        dc.Dispose()
        WrapText = s
    End Function

End Class
