''' <summary>
''' Recursive-descent evaluator. iIndex is a shared cursor passed ByRef and advanced past each
''' consumed character. Precedence runs from EvalAddExpr (+ -) through EvalMulExpr (* / %) to
''' EvalNumExpr (numbers, unary minus, groups).
''' </summary>
Friend Class FloatMathApp
    'Functions performing the calculation of a double data type expression
    Public Function EvalAddExpr(ByVal sExpression As String, ByRef iIndex As Integer, ByVal iDepth As Integer) As Double
        ' iDepth counts open parentheses. A ")" ends a level only when iDepth > 0; at depth 0 a
        ' stray ")" throws. Terms combine left to right, so "10-2-3" gives 5, not 11.
        Dim finalnumber As Double
        Dim secondnumber As Double

        'Get the first number in expression
        finalnumber = EvalMulExpr(sExpression, iIndex, iDepth)

        Do
            'Skip all space between number and its operator
            Do While iIndex < sExpression.Length
                If Char.IsWhiteSpace(sExpression, iIndex) = False Then
                    Exit Do
                End If
                iIndex = iIndex + 1
            Loop

            'If all of expression is solved return the value of finalnumber
            If (iIndex >= sExpression.Length) OrElse (iDepth > 0 AndAlso sExpression(iIndex) = ")"c) Then
                EvalAddExpr = finalnumber
                Exit Function
            End If

            'If there is no all expression solved then it should find plus or minus operator
            Select Case sExpression(iIndex)
                Case "+"c, "-"c
                    'Skip operator character
                    Dim op As Char = sExpression(iIndex)
                    iIndex = iIndex + 1
                    'Get the next term in expression
                    secondnumber = EvalMulExpr(sExpression, iIndex, iDepth)
                    'Accumulate the value from left to right
                    If op = "-"c Then
                        finalnumber = finalnumber - secondnumber
                    Else
                        finalnumber = finalnumber + secondnumber
                    End If
                Case Else
                    Throw New Exception("Unexpected character encountered in expression")
            End Select
        Loop
    End Function 'EvalAddExpr

    ''' <summary>
    ''' Stops at "+" or "-" without consuming them, leaving them to EvalAddExpr, so "2+3*4" gives
    ''' 14.
    ''' </summary>
    Public Function EvalMulExpr(ByVal sExpression As String, ByRef iIndex As Integer, ByVal iDepth As Integer) As Double
        Dim tempnumber As Double
        Dim finalnumber As Double

        'Get first number
        finalnumber = EvalNumExpr(sExpression, iIndex, iDepth)

        Do
            'Skip all space between number and operator
            Do While iIndex < sExpression.Length
                If Char.IsWhiteSpace(sExpression, iIndex) = False Then
                    Exit Do
                End If
                iIndex = iIndex + 1
            Loop

            'If there is all expression solved return finalnumber
            If (iIndex >= sExpression.Length) OrElse (iDepth > 0 AndAlso sExpression(iIndex) = ")"c) OrElse (sExpression(iIndex) = "+"c) OrElse (sExpression(iIndex) = "-"c) Then
                Return finalnumber
            End If

            'Next number should follow a multiplication/division/modulus
            Select Case sExpression(iIndex)
                Case "*"c, "/"c, "%"c
                    Dim op As Char = sExpression(iIndex)
                    iIndex = iIndex + 1
                    tempnumber = EvalNumExpr(sExpression, iIndex, iDepth)
                    If op = "*"c Then
                        finalnumber = finalnumber * tempnumber
                    Else
                        ' The zero check covers both "/" and "%". Mod on doubles keeps the
                        ' fraction, e.g. "7.5%2" gives 1.5.
                        If tempnumber = 0 Then Throw New DivideByZeroException("Integer division by zero")
                        If op = "%"c Then
                            finalnumber = finalnumber Mod tempnumber
                        Else
                            finalnumber = finalnumber / tempnumber
                        End If
                    End If
                Case Else
                    Throw New Exception("Unexpected character encountered in expression")
            End Select
        Loop
    End Function 'EvalMulExpr

    Public Function EvalNumExpr(ByVal sExpression As String, ByRef iIndex As Integer, ByVal iDepth As Integer) As Double
        'Skip spaces before number encountered
        Do While iIndex < sExpression.Length
            If Char.IsWhiteSpace(sExpression, iIndex) = False Then
                Exit Do
            End If
            iIndex = iIndex + 1
        Loop

        'If there is not have a numbers encountered send an error
        If iIndex >= sExpression.Length Then
            Throw New Exception("Unexpected end of expression encountered")

            'Is number is negative
        ElseIf sExpression(iIndex) = "-"c Then
            iIndex = iIndex + 1
            ' Recursion allows repeated signs and signed groups: "--3" gives 3, "-(2+1)" gives -3.
            Return -EvalNumExpr(sExpression, iIndex, iDepth)

            'Is number group in parantheses
        ElseIf sExpression(iIndex) = "("c Then
            Dim tempnumber As Double
            iIndex = iIndex + 1
            tempnumber = EvalAddExpr(sExpression, iIndex, iDepth + 1)
            ' EvalAddExpr returns at ")" or at end of text, so reaching the end here means the
            ' group was never closed, e.g. "(2+1".
            If (iIndex >= sExpression.Length) OrElse (sExpression(iIndex) <> ")"c) Then
                Throw New Exception("Expected closing parentheses not found")
            End If
            iIndex = iIndex + 1
            Return tempnumber

        ElseIf Char.IsDigit(sExpression, iIndex) = True Then
            'Get start and end of the number
            Dim numstart As Integer
            numstart = iIndex
            Do While iIndex < sExpression.Length
                If IsFloatDigit(sExpression, iIndex) = False Then
                    Exit Do
                End If
                iIndex = iIndex + 1
            Loop
            'Single out the number and return it
            Return Double.Parse(sExpression.Substring(numstart, iIndex - numstart), System.Globalization.CultureInfo.InvariantCulture)
        ElseIf sExpression(iIndex) = "+"c Then
            iIndex = iIndex + 1
            Return EvalNumExpr(sExpression, iIndex, iDepth)
        Else
            'Error in format so send an error
            Throw New Exception("Unexpected character encountered in expression")
        End If

    End Function 'EvalNumExpr

    'Check is digit or decimal point
    Public Function IsFloatDigit(ByVal sExpression As String, ByVal iIndex As Integer) As Boolean
        'Return true if char is number
        If Char.IsDigit(sExpression, iIndex) Then
            ' A number must start with a digit. After that, "." or "E" is accepted only right
            ' after a digit, and a sign only right after "E". "2E+3" therefore scans as one number
            ' (2000), while in "3-2" the "-" stays an operator.
            Return True
        ElseIf iIndex > 0 Then
            'Return true is it a decimal point or scientific notation
            If Char.IsDigit(sExpression, iIndex - 1) Then
                Return (sExpression(iIndex) = ".") OrElse (UCase(sExpression(iIndex)) = "E")
            ElseIf UCase(sExpression(iIndex - 1)) = "E" Then
                Return (sExpression(iIndex) = "+") OrElse (sExpression(iIndex) = "-")
            End If
        End If
        'Else, return false
        Return False
    End Function 'IsFloatDigit
End Class
