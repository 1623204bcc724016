' Implements a reverse-Polish calculator form whose MemoryStack top plays the X register and is
' mirrored as text in TextBoxDisplay. Digit, back-space, sign and clear keys edit that text and
' keep the stack top in step with it, while bEnterPressed and bCalculated decide whether the next
' number overwrites the top or is pushed above it. Enter duplicates X, and DoMath pops one or two
' operands, computes, pushes the result and reformats it with sFormatString from PercisionList.
' TrigList picks the angle unit (index 0 degrees, 1 radians, 2 grads) for trig keys and unit
' conversions, and toolstrip buttons exchange values with the active AutoCAD document through the
' ACAD alias and Utilities.
Imports ACAD = Autodesk.AutoCAD.ApplicationServices.Core.Application
Public Class FormRPNCalc
    ' Form Level Variables
    Private strText As String
    ''' <summary>
    ''' First operand and the result of the last DoMath, and the value PercisionList shows while the
    ''' stack is empty.
    ''' </summary>
    Private d1 As Double
    ''' <summary>
    ''' X operand popped by DoMath, also reused as scratch by the angle conversion buttons.
    ''' </summary>
    Private d2 As Double
    ''' <summary>
    ''' Set after Enter, ClearX or a back space to an empty value, so the next digit starts a fresh
    ''' number that replaces the stack top.
    ''' </summary>
    Private bEnterPressed As Boolean = False
    ''' <summary>
    ''' Set after a result or stack move, so the next digit starts a fresh number that is pushed
    ''' above the result instead of replacing it.
    ''' </summary>
    Private bCalculated As Boolean = False
    ''' <summary>
    ''' Its top always corresponds to the value in TextBoxDisplay; every editing handler pops and
    ''' re-pushes to keep the two in step.
    ''' </summary>
    Private stack As MemoryStack
    ''' <summary>
    ''' Numeric format pattern taken as the PercisionList text and used for every value written to
    ''' the display.
    ''' </summary>
    Private sFormatString As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        stack = New MemoryStack()
        ' Setting these indexes raises the SelectedIndexChanged handlers, so the stack must exist
        ' first because the precision handler checks stack.IsEmpty and loads sFormatString here.
        TrigList.SelectedIndex = 0
        PercisionList.SelectedIndex = 4
    End Sub

   'Digital Button Call
   Private Sub ButtonPress(ByVal sNum As String)
      ' Appends one key's character to the display text and mirrors the result onto the stack top.
      strText = TextBoxDisplay.Text
      '  If lacking a value or display is formatted clear out input 
      If bEnterPressed OrElse bCalculated OrElse strText = sFormatString Then
         strText = ""
      End If

      ' Handle case where entering a decimal but nothing is yet in the display box
      If strText = "" AndAlso sNum = "." Then
         ' Typing "." first gives "0.", which IsNumeric accepts, so the stack top becomes 0.
         strText = "0"
      End If

      ' Only one decimal allowed and Don't pop the stack
      If sNum = "." AndAlso strText.Contains(".") Then
         ' A second point leaves text and stack as they are but still clears both flags, so later
         ' digits append to the current entry.
         TextBoxDisplay.Text = strText
         bEnterPressed = False
         bCalculated = False
         Exit Sub
      End If

      ' Only text that IsNumeric accepts reaches the stack; the display still shows whatever was
      ' typed.
      strText = strText & sNum
      If IsNumeric(strText) Then
         ' While typing or just after Enter the top holds the value being edited (after Enter, the
         ' duplicate), so it is popped and replaced; after a result the new number is pushed above
         ' it, lifting the result into Y.
         If Not bCalculated Then
            stack.Pop()
         End If
         stack.Push(CDbl(strText))
      End If

      TextBoxDisplay.Text = strText
      bEnterPressed = False
      bCalculated = False
   End Sub


   ' Back Space editing
   Private Sub ButtonBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBack.Click
      strText = TextBoxDisplay.Text

      If String.IsNullOrEmpty(strText) Then Exit Sub

      ' Handle case where contents just entered
      If strText = sFormatString Then
         ' The display is already a formatted zero, so the stack top is set to 0 and the next
         ' digit starts a new entry.
         bEnterPressed = True
         stack.Pop()
         stack.Push(0)
         Exit Sub
      End If

      ' If enter has been pressed, or this was just a calculated answer 
      ' blank the display 

      If bEnterPressed OrElse bCalculated Then
         ' After Enter or a result the whole value is discarded rather than edited one character
         ' at a time.
         TextBoxDisplay.Text = 0.ToString(sFormatString)
         stack.Pop()
         stack.Push(0)
         Exit Sub
      End If

      ' Need to check to see if the item removed made the value invalid 
      ' and see if you get back into range 
      strText = strText.Remove(Len(strText) - 1, 1)
      ' Removing the last digit of "5" or "-5" leaves "" or "-", which are not numbers, so the
      ' display falls back to a formatted zero and the next digit starts afresh.
      If strText = "-" OrElse strText = "" Then
         strText = 0.ToString(sFormatString)
         bEnterPressed = True
      End If

      ' For "12.5" the back space gives "12.", which is numeric, so the stack top becomes 12.
      If IsNumeric(strText) Then
         stack.Pop()
         stack.Push(CDbl(strText))
      End If
      TextBoxDisplay.Text = strText
   End Sub

   ''' <summary>
   ''' Each digit handler passes its character to ButtonPress, which does all stack and display
   ''' updates.
   ''' </summary>
   Private Sub Button0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button0.Click
      ButtonPress("0")
   End Sub

   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
      ButtonPress("1")
   End Sub

   Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
      ButtonPress("2")
   End Sub

   Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
      ButtonPress("3")
   End Sub

   Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
      ButtonPress("4")
   End Sub

   Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
      ButtonPress("5")
   End Sub

   Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
      ButtonPress("6")
   End Sub

   Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
      ButtonPress("7")
   End Sub

   Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
      ButtonPress("8")
   End Sub

   Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
      ButtonPress("9")
   End Sub

   Private Sub ButtonDecimal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDecimal.Click
      ButtonPress(".")
   End Sub

   ' Change sign Change sign of number
   Private Sub ButtonCHS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCHS.Click
      ' Toggles a leading minus on the display text and writes the signed value onto the stack
      ' top; the flags are left as they were.
      strText = TextBoxDisplay.Text
      ' If the value is zero 
      If IsNumeric(strText) AndAlso CDbl(strText) = 0 Then Exit Sub

      ' If it starts with a - just remove it
      If strText.StartsWith("-", StringComparison.Ordinal) Then
         ' Removing the first character turns "-7.5" back into "7.5".
         strText = strText.Remove(0, 1)
      Else
         ' otherwise add one
         strText = "-" & strText
      End If

      ' After Enter the top holds the duplicate, so the sign change lands on that copy and a
      ' following digit, with bEnterPressed still set, pops it again.
      stack.Pop()
      stack.Push(CDbl(strText))

      TextBoxDisplay.Text = strText
   End Sub

   ' Clear X
   Private Sub ButtonClearX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClearX.Click
      ' Replaces X with 0 while leaving Y and lower levels untouched.
      TextBoxDisplay.Text = 0.ToString(sFormatString)
      stack.Pop()
      stack.Push(0)
      ' With bEnterPressed set and bCalculated cleared, the next digit pops this 0 and pushes the
      ' new number in its place.
      bEnterPressed = True
      bCalculated = False
   End Sub

   ''' <summary>
   ''' Pushes the displayed value again; since the top already holds it, X is copied into Y.
   ''' Example: 3 gives [3], Enter gives [3, 3], 4 replaces the copy giving [3, 4], and + gives 7.
   ''' </summary>
   Private Sub ButtonEnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnter.Click
      strText = TextBoxDisplay.Text
      If IsNumeric(strText) Then
         d1 = CDbl(strText)   'need to confirm that this is a valid number first
         stack.Push(d1)
         bEnterPressed = True
         ' Rewrites the typed text in the chosen format, so "3" may show as "3.0000" and later
         ' reads as a formatted value.
         TextBoxDisplay.Text = d1.ToString(sFormatString)
      End If
   End Sub

   ''' <summary>
   ''' Pops X into d2, and for binary operations Y into d1, computes into d1 and pushes it as the
   ''' new X.
   ''' </summary>
   Private Sub DoMath(ByVal strOperation As String, Optional ByVal bBinary As Boolean = False, Optional ByVal bAngle As Boolean = False)
      Dim iUnits As Integer

      strText = TextBoxDisplay.Text

      '  Need to check that the input is valid and the stack isn't empty 

      If IsNumeric(strText) Then
         ' An empty stack leaves the display and stack unchanged.
         If stack.IsEmpty() Then Exit Sub
         d2 = CDbl(stack.Pop()) ' second number
         ' A binary operation with only one entry uses 0 as Y, so 5 + on [5] gives 5.
         If bBinary Then
            If Not stack.IsEmpty() Then
               d1 = CDbl(stack.Pop()) 'first number
            Else
               d1 = 0
            End If
         End If

         ' Trig inputs are converted to radians for Math; index 1 means radians already and is
         ' left alone.
         If bAngle Then
            iUnits = TrigList.SelectedIndex
            ' Need to convert degrees or grads to radians for input to math functions 
            Select Case iUnits
               Case 0 ' Decimal Degrees
                  d2 = d2 * Math.PI / 180
               Case 2  ' Grads
                  ' Grads pass through degrees: 100 grads gives 90 degrees, then π/2 radians.
                  d2 = d2 * 360 / 400 * Math.PI / 180
            End Select
         End If

         ' See what it is we are having to do
         Select Case strOperation
            ' Y / X: 8 Enter 2 / gives 4.
            Case "/"
               If d2 <> 0 Then
                  d1 /= d2
               Else
                  ' On a zero divisor both operands are pushed back in their original order, so
                  ' the stack matches what it was before the key.
                  MsgBox(Global.AeccCoGoEditor.My.Resources.Resources.AECCTRT_STR_ERROR_DIVIDED_BY_ZERO)
                  stack.Push(d1)
                  stack.Push(d2)
                  Exit Sub
               End If
            Case "*"
               d1 *= d2
            Case "+"
               d1 += d2
            Case "-"
               d1 -= d2
            ' Unary operations read only d2 and overwrite d1, so Y stays on the stack untouched.
            Case "sqrt"
               d1 = Math.Sqrt(d2)
            Case "x2"
               d1 = Math.Pow(d2, 2)
            Case "ex"
               d1 = Math.Pow(Math.E, d2)
            Case "10x"
               d1 = Math.Pow(10, d2)
            ' Y raised to the X power: 2 Enter 3 gives 8.
            Case "yx"
               d1 = Math.Pow(d1, d2)
            ' No zero check here; Double division of 1 by 0 gives Infinity, which is pushed and
            ' displayed.
            Case "1/x"
               d1 = 1 / d2
            Case "ln"
               d1 = Math.Log(d2, Math.E)
            Case "log"
               d1 = Math.Log(d2, 10)
            Case "sin"
               d1 = Math.Sin(d2)
            Case "cos"
               d1 = Math.Cos(d2)
            Case "tan"
               d1 = Math.Tan(d2)
            Case "asin"
               d1 = Math.Asin(d2)
            Case "acos"
               d1 = Math.Acos(d2)
            Case "atan"
               d1 = Math.Atan(d2)
            ' Y percent of X: 200 Enter 15 gives 30.
            Case "percent"
               d1 = d1 * d2 / 100
            ' Percentage change from Y to X: 50 Enter 60 gives (60 - 50) * 100 / 50 = 20.
            Case "deltapercent"
               If d1 <> 0 Then
                  d1 = (d2 - d1) * 100 / d1
               Else
                  MsgBox(Global.AeccCoGoEditor.My.Resources.Resources.AECCTRT_STR_ERROR_DIVIDED_BY_ZERO)
                  stack.Push(d1)
                  stack.Push(d2)
                  Exit Sub
               End If
            Case "int"
               ' Int rounds toward negative infinity, so -10.5 first becomes -11.
               d1 = Int(d2)
               ' A negative value with a fraction gets 1 added, so -10.5 ends as -10 and the
               ' result truncates toward zero; -10.0 has no fraction and stays -10.
               If Math.Abs(d1 - d2) > 0 AndAlso d1 < 0 Then d1 += 1 ' get around problem of -10 = int(-10.0)      fails
         End Select

         ' Inverse trig keys pass bAngle False because their input is a ratio; only their radian
         ' result is converted to the selected unit.
         If strOperation = "asin" OrElse strOperation = "acos" OrElse strOperation = "atan" Then
            ' Need to convert the radians result back to degrees or grads 
            iUnits = TrigList.SelectedIndex
            Select Case iUnits
               Case 0 ' Decimal Degrees
                  d1 = d1 * 180 / Math.PI
               Case 2  ' Grads
                  ' Radians to grads: π/2 gives 100.
                  d1 = d1 * 200 / Math.PI
            End Select
         End If
         stack.Push(d1)

         ' Marks the result so a following digit lifts it into Y instead of overwriting it.
         bCalculated = True
         TextBoxDisplay.Text = d1.ToString(sFormatString)
      End If
   End Sub

#Region "Four maths operators"
   Private Sub ButtonDivide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDivide.Click
      ' The two True/False arguments mark a binary operation with no angle conversion.
      DoMath("/", True, False)
   End Sub

   Private Sub ButtonMultiply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMultiply.Click
      DoMath("*", True, False)
   End Sub

   Private Sub ButtonMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMinus.Click
      DoMath("-", True)
   End Sub

   Private Sub ButtonPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPlus.Click
      DoMath("+", True)
   End Sub
#End Region

#Region "x2 sqrt Button"
   Private Sub ButtonSqrt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSqrt.Click
      DoMath("sqrt")
   End Sub
   Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
      DoMath("x2")
   End Sub
#End Region

#Region "% Δ% Int Button"
   Private Sub ButtonPercent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPercent.Click
      ' Percent and delta percent are binary because they need both Y and X.
      DoMath("percent", True)
   End Sub

   Private Sub ButtonDeltaPercent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDeltaPercent.Click
      DoMath("deltapercent", True)
   End Sub

   Private Sub ButtonInt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInt.Click
      ' Int is unary and works on X only.
      DoMath("int")
   End Sub
#End Region

#Region "Pi, ln, log Button"
   Private Sub ButtonPI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPI.Click
      ' π is rounded to the display format before being stored, so the stack holds the shown
      ' value, such as 3.1416 with four decimals.
      TextBoxDisplay.Text = Math.PI.ToString(sFormatString)
      If bEnterPressed OrElse bCalculated Then
         ' Like a typed number, π is pushed above X after Enter or a result and replaces X
         ' otherwise.
         stack.Push(CDbl(TextBoxDisplay.Text))
      Else
         stack.Pop()
         stack.Push(CDbl(TextBoxDisplay.Text))
      End If
      ' Setting the unit list to radians means a following sin or cos treats π as radians.
      TrigList.SelectedIndex = 1        'set trig units to radians 
      bEnterPressed = False
      bCalculated = False
   End Sub

   Private Sub ButtonEx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEx.Click
      DoMath("ex")
   End Sub

   Private Sub Button10x_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10x.Click
      DoMath("10x")
   End Sub

   Private Sub ButtonyYx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonyYx.Click
      ' Binary: Y is the base and X the exponent.
      DoMath("yx", True)
   End Sub

   Private Sub Button1overX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1overX.Click
      DoMath("1/x")
   End Sub

   Private Sub ButtonLN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLN.Click
      DoMath("ln")
   End Sub

   Private Sub ButtonLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLog.Click
      DoMath("log")
   End Sub
#End Region

#Region "Sin Cos Tan Button"
   Private Sub ButtonSin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSin.Click
      ' Trig functions convert X from the selected unit to radians before calling Math.
      DoMath("sin", False, True)
   End Sub

   Private Sub ButtonCos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCos.Click
      DoMath("cos", False, True)
   End Sub

   Private Sub ButtonTan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTan.Click
      DoMath("tan", False, True)
   End Sub

   Private Sub ButtonASin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonASin.Click
      DoMath("asin", False, False)
   End Sub

   Private Sub ButtonAcos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAcos.Click
      DoMath("acos", False, False)
   End Sub

   Private Sub ButtonAtan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAtan.Click
      DoMath("atan", False, False)
   End Sub
#End Region

#Region "Percision Change of display"

   ''' <summary>
   ''' Also runs from the constructor, which sets the first sFormatString, so a format must be
   ''' selected before any value is shown.
   ''' </summary>
   Private Sub PercisionList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PercisionList.SelectedIndexChanged
      sFormatString = PercisionList.Text
      ' This reformats X, the value on top of the stack, or d1 while the stack is empty. The
      ' stack keeps the same entries.
      If stack.IsEmpty() Then
         TextBoxDisplay.Text = d1.ToString(sFormatString)
      Else
         ' Popping and pushing back reads the top without changing the stack.
         Dim dTop As Double = CDbl(stack.Pop())
         stack.Push(dTop)
         TextBoxDisplay.Text = dTop.ToString(sFormatString)
      End If
   End Sub
#End Region

#Region "Angle Conversion Buttons"
   ''' <summary>
   ''' Converts the displayed X to degrees from the current unit and then switches the unit list to
   ''' degrees so later trig keys read it correctly.
   ''' </summary>
   Private Sub ButtonDegrees_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDegrees.Click

      '  need to take the contents of the display and convert from radians to degrees
      Select Case TrigList.SelectedIndex
         Case 0 ' already degrees
         Case 1 ' radians to degrees
            strText = TextBoxDisplay.Text
            ' A non-numeric display jumps to the end label and changes nothing.
            If Not IsNumeric(strText) Then GoTo 555
            d2 = CDbl(strText)
            ' π radians gives 180 degrees.
            d2 = d2 / Math.PI * 180
            TextBoxDisplay.Text = d2.ToString(sFormatString)
            stack.Pop()
            stack.Push(d2)
            TrigList.SelectedIndex = 0
         Case 2 ' grads to degress
            strText = TextBoxDisplay.Text
            If IsNumeric(strText) Then
               d2 = CDbl(strText)
               ' 200 grads gives 180 degrees.
               d2 = d2 / 400 * 360
               TextBoxDisplay.Text = d2.ToString(sFormatString)
               stack.Pop()
               stack.Push(d2)
               TrigList.SelectedIndex = 0
            End If
      End Select
555:
   End Sub

   ''' <summary>
   ''' Converts the displayed X to radians from the current unit and then switches the unit list to
   ''' radians.
   ''' </summary>
   Private Sub ButtonRads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRads.Click
      '  need to take the contents of the display and convert from grads to deg to rad
      Select Case TrigList.SelectedIndex
         Case 0 ' degress to radians
            strText = TextBoxDisplay.Text
            If Not IsNumeric(strText) Then GoTo 555
            d2 = CDbl(strText)
            ' 180 degrees gives π radians.
            d2 = d2 * Math.PI / 180
            TextBoxDisplay.Text = d2.ToString(sFormatString)
            stack.Pop()
            stack.Push(d2)
            TrigList.SelectedIndex = 1 'set trig units to radians 
         Case 1 ' already radians
         Case 2 ' grads to radians
            strText = TextBoxDisplay.Text
            If IsNumeric(strText) Then
               d2 = CDbl(strText)
               ' 200 grads gives π radians.
               d2 = d2 * Math.PI / 200
               TextBoxDisplay.Text = d2.ToString(sFormatString)
               stack.Pop()
               stack.Push(d2)
               TrigList.SelectedIndex = 1 'set trig units to radians 
            End If
      End Select
555:
   End Sub

   ''' <summary>
   ''' Converts the displayed X to grads from the current unit and then switches the unit list to
   ''' grads.
   ''' </summary>
   Private Sub ButtonGrads_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGrads.Click
      '  need to take the contents of the display and convert from rad to deg to grads
      Select Case TrigList.SelectedIndex
         Case 0 ' degress to grads
            strText = TextBoxDisplay.Text
            If Not IsNumeric(strText) Then GoTo 555
            d2 = CDbl(strText)
            ' 90 degrees gives 100 grads.
            d2 = d2 * 400 / 360
            TextBoxDisplay.Text = d2.ToString(sFormatString)
            stack.Pop()
            stack.Push(d2)
            TrigList.SelectedIndex = 2 'set trig units to grads
         Case 1 ' rad to grads
            strText = TextBoxDisplay.Text
            If IsNumeric(strText) Then
               d2 = CDbl(strText)
               ' π radians gives 200 grads.
               d2 = d2 * 200 / Math.PI
               TextBoxDisplay.Text = d2.ToString(sFormatString)
               stack.Pop()
               stack.Push(d2)
               TrigList.SelectedIndex = 2 'set trig units to grads
            End If
         Case 2 ' already grads
      End Select
555:
   End Sub
#End Region

#Region "Polar Rectangular Buttons"
   Private Sub Button2Rectangular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2Rectangular.Click
   End Sub

   Private Sub Button2Polar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2Polar.Click
   End Sub
#End Region

#Region "Memory Stuff"
   Private Sub ButtonStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStore.Click
   End Sub

   Private Sub ButtonRecall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRecall.Click
   End Sub
#End Region

#Region "Stack manipulation"
   ' Swap X and Y
   Private Sub ButtonXYSwap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonXYSwap.Click
      ' Exchanges X and Y; missing levels are read as 0, so [5] becomes [5, 0] and an empty stack
      ' becomes [0, 0].
      Dim dx As Double = 0
      Dim dy As Double = 0

      If Not stack.IsEmpty() Then
         dx = CDbl(stack.Pop())
         If Not stack.IsEmpty() Then
            dy = CDbl(stack.Pop())
         End If
      End If
      ' Pushing old X then old Y leaves old Y on top: [.., 3, 4] becomes [.., 4, 3].
      stack.Push(dx)
      stack.Push(dy)

      TextBoxDisplay.Text = dy.ToString(sFormatString)
      ' Marking the swap as a result makes the next number push above the new X instead of
      ' overwriting it.
      bCalculated = True
   End Sub
#End Region

#Region "Stack Roll Down/Up"
   ' Roll the stack down   
   Private Sub ButtonRollDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRollDown.Click
      ' Treats the top four entries as X, Y, Z, T (p0 to p3) and fills missing levels with 0, so a
      ' shorter stack grows to four; entries below T are not touched.
      Dim p0 As Double = 0
      Dim p1 As Double = 0
      Dim p2 As Double = 0
      Dim p3 As Double = 0

      If Not stack.IsEmpty() Then
         p0 = CDbl(stack.Pop())
         If Not stack.IsEmpty() Then
            p1 = CDbl(stack.Pop())
            If Not stack.IsEmpty() Then
               p2 = CDbl(stack.Pop())
               If Not stack.IsEmpty() Then
                  p3 = CDbl(stack.Pop())
               End If
            End If
         End If
      End If
      ' Rebuilds the stack so that each value moves down one level and X wraps to T: T=1, Z=2,
      ' Y=3, X=4 becomes T=4, Z=1, Y=2, X=3.
      stack.Push(p0)
      stack.Push(p3)
      stack.Push(p2)
      stack.Push(p1)

      ' The new X is the old Y.
      TextBoxDisplay.Text = p1.ToString(sFormatString)
      bCalculated = True
   End Sub

   ' Roll the stack up   
   Private Sub ButtonRollUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRollUp.Click
      ' Uses the same four-level read as roll down, with missing levels read as 0.
      Dim p0 As Double = 0
      Dim p1 As Double = 0
      Dim p2 As Double = 0
      Dim p3 As Double = 0

      If Not stack.IsEmpty() Then
         p0 = CDbl(stack.Pop())
         If Not stack.IsEmpty() Then
            p1 = CDbl(stack.Pop())
            If Not stack.IsEmpty() Then
               p2 = CDbl(stack.Pop())
               If Not stack.IsEmpty() Then
                  p3 = CDbl(stack.Pop())
               End If
            End If
         End If
      End If
      ' Each value moves up one level and T wraps to X: T=1, Z=2, Y=3, X=4 becomes T=2, Z=3, Y=4,
      ' X=1.
      stack.Push(p2)                 'interchange
      stack.Push(p1)
      stack.Push(p0)
      stack.Push(p3)

      ' The new X is the old T.
      TextBoxDisplay.Text = p3.ToString(sFormatString)
      bCalculated = True
   End Sub

#End Region

#Region "Paint Buttons to allow special symbols "
   ' Get around limitation of easy text output to form
   '--Enter Arrow
   Private Sub ButtonEnter_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles ButtonEnter.Paint
      ' Draws a bitmap resource on the button to show a symbol its text cannot, with white made
      ' transparent.
      Dim bmp As Bitmap = My.Resources.enter

      bmp.MakeTransparent(Color.White)

      ' Centers the image; a 41-pixel button with a 20-pixel image gives 10.5, which CInt rounds
      ' to even, giving 10.
      Dim xBound As Integer = CInt((ButtonEnter.Width - bmp.Width) / 2)
      Dim yBound As Integer = CInt((ButtonEnter.Height - bmp.Height) / 2)

      e.Graphics.DrawImage(bmp, xBound, yBound)
      ' The bitmap is disposed after each paint and loaded again on the next one.
      bmp.Dispose()
   End Sub

   ' Pi
   Private Sub ButtonPI_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
   Handles ButtonPI.Paint
      Dim bmp As Bitmap = My.Resources.PI

      bmp.MakeTransparent(Color.White)

      Dim xBound As Integer = CInt((ButtonPI.Width - bmp.Width) / 2)
      Dim yBound As Integer = CInt((ButtonPI.Height - bmp.Height) / 2)

      e.Graphics.DrawImage(bmp, xBound, yBound)
      bmp.Dispose()
      ' Clearing the caption leaves the image as the only label on the button.
      ButtonPI.Text = ""
   End Sub

   ' Rectangular
   Private Sub Button2Rectangular_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
   Handles Button2Rectangular.Paint
      Dim bmp As Bitmap = My.Resources.rect

      bmp.MakeTransparent(Color.White)

      Dim xBound As Integer = CInt((Button2Rectangular.Width - bmp.Width) / 2)
      Dim yBound As Integer = CInt((Button2Rectangular.Height - bmp.Height) / 2)

      e.Graphics.DrawImage(bmp, xBound, yBound)
      bmp.Dispose()
      Button2Rectangular.Text = ""
   End Sub

   ' Ten to the power of X ie 10X
   Private Sub Button10x_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
   Handles Button10x.Paint
      Dim bmp As Bitmap = My.Resources.tenX

      bmp.MakeTransparent(Color.White)

      Dim xBound As Integer = CInt((Button10x.Width - bmp.Width) / 2)
      Dim yBound As Integer = CInt((Button10x.Height - bmp.Height) / 2)

      e.Graphics.DrawImage(bmp, xBound, yBound)
      bmp.Dispose()
      Button10x.Text = ""
   End Sub
#End Region

#Region "Make sure the user can't change text with the keyboard"
   Private Sub TextBoxDisplay_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxDisplay.KeyPress
      ' Blocking typed keys keeps the display changing only through the handlers, which keep it in
      ' step with the stack.
      e.Handled = True
   End Sub

   Private Sub TextBoxDisplay_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDisplay.GotFocus
      ' Removing focus from the display keeps its caret hidden.
      Me.ActiveControl = Nothing 'Hide the caret from the keypad textbox
   End Sub
#End Region

#Region "ToolStrip Button Click Subs"
   Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
      strText = TextBoxDisplay.Text
      ' An empty display sends nothing to the command line.
      If Not String.IsNullOrEmpty(strText) Then
         ' Paste the value of the display into the command line 
         ' but don't leave it hanging as there needs to be a trailing space 

         ACAD.DocumentManager.MdiActiveDocument.Editor.WriteMessage(strText & ControlChars.NewLine)
      End If
   End Sub

   ''' <summary>
   ''' Asks Utilities for a distance as text formatted with the current pattern and loads it as X.
   ''' </summary>
   Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
      ' Retrieve the distance between two points in the current user units
      strText = Utilities.GetDistanceFromPoints(sFormatString)
      ' Non-numeric or empty text, as when no distance comes back, leaves display and stack
      ' unchanged.
      If strText <> "" AndAlso IsNumeric(strText) Then
         TextBoxDisplay.Text = strText
         ' Follows the same lift or replace rule as a typed number.
         If bEnterPressed OrElse bCalculated Then
            stack.Push(CDbl(TextBoxDisplay.Text))
         Else
            stack.Pop()
            stack.Push(CDbl(TextBoxDisplay.Text))
         End If
         ' With both flags cleared, a following digit key appends to the loaded text and replaces
         ' X, as if the value had been typed.
         bEnterPressed = False
         bCalculated = False
      End If
   End Sub

   ''' <summary>
   ''' Loads the angle of a line between two picked points as X in the unit chosen in TrigList.
   ''' </summary>
   Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
      ' Retrieve the angle of a line as defined by two points 
      ' always takes as given in the drawing and converts to current unit
      Dim sAngle As String = Utilities.GetAngleFromPoints(1)
      ' Filled by GetAngleFromString and treated by the code below as radians.
      Dim d As Double = 0
      Dim dDD As Double
      Dim dG As Double

      ' A False return leaves display and stack unchanged.
      If Utilities.GetAngleFromString(sAngle, d) Then
         ' turn the radians resulting into degrees and grads as each could be used
         dDD = d / Math.PI * 180
         ' For d = π/2 this gives 90 degrees and 100 grads.
         dG = dDD * 400 / 360

         ' Only the value for the selected unit is displayed and stored.
         Select Case TrigList.SelectedIndex
            Case 0 ' Degrees
               TextBoxDisplay.Text = dDD.ToString(sFormatString)
            Case 1 ' Radians
               TextBoxDisplay.Text = d.ToString(sFormatString)
            Case 2 ' Grads
               TextBoxDisplay.Text = dG.ToString(sFormatString)
         End Select

         ' The stored value is parsed back from the display, so it carries the display's rounding.
         If bEnterPressed OrElse bCalculated Then
            stack.Push(CDbl(TextBoxDisplay.Text))
         Else
            stack.Pop()
            stack.Push(CDbl(TextBoxDisplay.Text))
         End If
         bEnterPressed = False
         bCalculated = False
      End If
   End Sub
#End Region

   Private Sub TrigList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrigList.SelectedIndexChanged

   End Sub

   ''' <summary>
   ''' Formats decimal degrees as degrees, minutes and seconds text; the local d1 hides the form
   ''' field d1, which is left unchanged.
   ''' </summary>
   Private Function DDtoDMS(ByVal dDD As Double) As String

      ' The sign is removed before splitting and put back at the end, so negative angles split the
      ' same as positive ones.
      Dim bPos As Boolean = (dDD >= 0)       ' need to check if value is negative 
      Dim dDD1 As Double = Math.Abs(dDD)     ' Remove any -ve
      ' For -12.5125: absolute 12.5125, 12 degrees, then 0.5125 * 60 = about 30.75 minutes.
      Dim d1 As Double = Math.Floor(dDD1)     ' Retrieve the integer
      Dim m1 As Double = (dDD1 - d1) * 60    ' Remove the integer and multiply by 60
      Dim m2 As Double = Math.Floor(m1)        ' Retrieve the integer
      ' The seconds are rounded to a whole number: 0.75 * 60 gives 45, so the result is -12° 30'
      ' 45".
      Dim s1 As Double = Math.Round((m1 - m2) * 60)   ' Remove the integer and multiply by 60 and round
      Dim sD As String = d1.ToString
      Dim sM As String = m2.ToString
      Dim sS As String = s1.ToString
      ' The doubled quote inside the literal writes one " character as the seconds mark.
      Dim sDMS1 As String = sD & "° " & sM & "' " & sS & """"
      Dim sDMS As String

      If bPos Then
         sDMS = sDMS1
      Else
         sDMS = "-" & sDMS1
      End If

      Return sDMS

   End Function

End Class
