''' <summary>
''' Evaluates arithmetic: + - * / ^, parentheses, unary minus, numbers with "." as the decimal
''' point whatever the culture, and named constants (letters, digits, "." and "_", matched
''' case-insensitively). An unknown name or bad syntax throws, which the callers report.
''' </summary>
Public Class clsExpressionParser

    Private ReadOnly Constants As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
    Private sExpr As String
    Private iPos As Integer

    Public Function ConstExists(ByRef sName As String) As Boolean
        Return Constants.ContainsKey(sName.Trim)
    End Function

    Public Sub RemoveConstant(ByRef sName As String)
        Constants.Remove(sName.Trim)
    End Sub

    Public Sub AddConstant(ByRef sName As String, ByRef dValue As Double)
        Constants(sName.Trim) = dValue
    End Sub

    ''' <summary>
    ''' The callers pass a flag (True from the script interpreter, False from the input form)
    ''' whose meaning they don't show; it changes nothing here.
    ''' </summary>
    Public Function ParseExpression(ByRef sExpression As String, ByVal bFlag As Boolean) As Double
        sExpr = sExpression
        iPos = 0
        Dim d As Double = ParseSum()
        SkipSpaces()
        If iPos < sExpr.Length Then Throw New FormatException("Unexpected '" & sExpr.Substring(iPos) & "' in " & sExpr)
        Return d
    End Function

    Private Sub SkipSpaces()
        While iPos < sExpr.Length AndAlso Char.IsWhiteSpace(sExpr(iPos))
            iPos += 1
        End While
    End Sub

    Private Function Peek() As Char
        SkipSpaces()
        If iPos < sExpr.Length Then Return sExpr(iPos)
        Return ChrW(0)
    End Function

    Private Function ParseSum() As Double
        Dim d As Double = ParseProduct()
        Do
            Select Case Peek()
                Case "+"c : iPos += 1 : d += ParseProduct()
                Case "-"c : iPos += 1 : d -= ParseProduct()
                Case Else : Return d
            End Select
        Loop
    End Function

    Private Function ParseProduct() As Double
        Dim d As Double = ParseUnary()
        Do
            Select Case Peek()
                Case "*"c : iPos += 1 : d *= ParseUnary()
                Case "/"c : iPos += 1 : d /= ParseUnary()
                Case Else : Return d
            End Select
        Loop
    End Function

    ''' <summary>
    ''' A sign binds looser than ^, so -2^2 is -4, and 2^-1 is 0.5.
    ''' </summary>
    Private Function ParseUnary() As Double
        Select Case Peek()
            Case "-"c : iPos += 1 : Return -ParseUnary()
            Case "+"c : iPos += 1 : Return ParseUnary()
        End Select
        Dim d As Double = ParsePrimary()
        If Peek() = "^"c Then
            iPos += 1
            Return Math.Pow(d, ParseUnary())
        End If
        Return d
    End Function

    Private Function ParsePrimary() As Double
        Dim c As Char = Peek()
        If c = "("c Then
            iPos += 1
            Dim d As Double = ParseSum()
            If Peek() <> ")"c Then Throw New FormatException("Missing ')' in " & sExpr)
            iPos += 1
            Return d
        End If
        Dim iStart As Integer = iPos
        If Char.IsDigit(c) OrElse c = "."c Then
            While iPos < sExpr.Length AndAlso (Char.IsDigit(sExpr(iPos)) OrElse sExpr(iPos) = "."c)
                iPos += 1
            End While
            Return Double.Parse(sExpr.Substring(iStart, iPos - iStart), NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture)
        End If
        If Char.IsLetter(c) OrElse c = "_"c Then
            While iPos < sExpr.Length AndAlso (Char.IsLetterOrDigit(sExpr(iPos)) OrElse sExpr(iPos) = "."c OrElse sExpr(iPos) = "_"c)
                iPos += 1
            End While
            Dim sName As String = sExpr.Substring(iStart, iPos - iStart)
            Dim d As Double
            If Constants.TryGetValue(sName, d) Then Return d
            Throw New ArgumentException("Unknown name '" & sName & "' in " & sExpr)
        End If
        Throw New FormatException("Expression expected in " & sExpr)
    End Function

End Class
