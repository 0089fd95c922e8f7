' Runs a small BASIC-like script language given as one string of CrLf-separated lines, with Tolka
' as the entry point. Tolka pulls lines through GetLine by the shared LineNum and cuts them into
' tokens with GetToken at the shared TokenPos. It dispatches on the first token; DO and FOR gather
' their body lines into a new text, call Tolka on it recursively and restore LineNum afterwards.
' Values travel as strings, with quotes marking string values, and HandleExpressions resolves
' calls, & concatenation and arithmetic, the last through clsExpressionParser after AddConstants
' copies numeric variables into it. Every error sets bErr and raises OnError, and each token step
' of Tolka stops on bErr or bEnd at every level of recursion; script statements can also fill and
' show one ScriptForm whose entered values come back as FORM.<name> constants.
Imports System.Threading
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' A host creates one instance, optionally sets ScriptPath, registers names with AddFunc, handles
''' UserFunction and OnError, and then passes the script text to Tolka. Variables, labels, the form
''' and the bErr and bEnd flags live on the instance and are not cleared by Tolka, so a second run
''' on the same instance starts with them as the first run left them.
''' </summary>
Public Class ScriptInterpreter

    Const bDebug As Boolean = False

    ''' <summary>
    ''' Every variable and constant, as an upper-cased name plus a text value. It starts empty
    ''' (upper bound -1) and grows one slot at a time in AddVar; lookups scan it linearly.
    ''' </summary>
    Private Vars(-1) As Var_list
    ''' <summary>
    ''' A label is recorded when its line is executed, or when a GOTO finds it in a later line.
    ''' </summary>
    Private Labels(-1) As Label_list
    ''' <summary>
    ''' Holds the Func_list entries from AddFunc; CheckAndHandleFunctions raises UserFunction for a
    ''' call whose upper-cased name is found here.
    ''' </summary>
    Private Funcs As New ArrayList
    ''' <summary>
    ''' Zero-based index of the next line GetLine returns, so once a line is read it equals that
    ''' line's one-based number. Labels store this value, so jumping to a label resumes at the line
    ''' after it. Each Tolka call restarts it at 0 for its own text.
    ''' </summary>
    Private LineNum As Integer = 0
    ''' <summary>
    ''' Line count of the text most recently split by GetLine; an empty line read with LineNum &gt;=
    ''' iMaxLines marks the end of that text.
    ''' </summary>
    Private iMaxLines As Integer = 0
    ''' <summary>
    ''' One-based character position in the current line where GetToken, GetExpression and
    ''' GetCondition resume. Tolka resets it to 1 for each new line, and GOTO reuses it while
    ''' scanning ahead.
    ''' </summary>
    Private TokenPos As Integer = 1
    ''' <summary>
    ''' Set by EXIT and by a bare END; the DO and FOR cases clear it before running a body and stop
    ''' repeating once it is set.
    ''' </summary>
    Private BreakFlag As Boolean = False
    ''' <summary>
    ''' Parser for the arithmetic in HandleExpressions, reused between calls; ParseCondition builds
    ''' its own.
    ''' </summary>
    Private Parser As New clsExpressionParser
    ''' <summary>
    ''' The single dialog that FORM.ADD... calls fill and FORM.SHOW displays; controls stay on it
    ''' for the life of the instance.
    ''' </summary>
    Private Form As New ScriptForm

    ''' <summary>
    ''' Sticky error flag: once set, Tolka returns False at its next token check, at this level and
    ''' every enclosing one.
    ''' </summary>
    Private bErr As Boolean = False
    ''' <summary>
    ''' Set by a bare END; every Tolka level then returns True at its next token check.
    ''' </summary>
    Private bEnd As Boolean = False
    Private DialogResult As System.Windows.Forms.DialogResult
    ''' <summary>
    ''' Folder that FORM.ADDIMAGE puts in front of image file names; starts as the application's
    ''' startup folder.
    ''' </summary>
    Private sScriptPath As String = Application.StartupPath

    ''' <summary>
    ''' One variable. var is upper-cased and trimmed; value is text, with numbers using a dot
    ''' decimal and strings keeping their surrounding quotes; constant makes UpdateVar refuse
    ''' changes.
    ''' </summary>
    Private Structure Var_list
        Dim var As String
        Dim value As String
        Dim typ As VARTYPES
        Dim constant As Boolean
    End Structure

    ''' <summary>
    ''' Label name without its colon, and the LineNum value to jump to, which is the index of the
    ''' line after the label.
    ''' </summary>
    Private Structure Label_list
        Dim Ident As String
        Dim Line As Integer
    End Structure

    ''' <summary>
    ''' A host-registered function; only Func is compared when calls are resolved.
    ''' </summary>
    Private Structure Func_list
        Dim Func As String
        Dim params() As String
    End Structure

    ''' <summary>
    ''' Type inferred from a value's text: NUMBER if numeric, STR if quoted, UNKNOWN otherwise; VAR
    ''' comes only from VarTyp, for the name of an existing variable.
    ''' </summary>
    Private Enum VARTYPES
        NUMBER = 0
        STR = 1
        UNKNOWN = 2
        VAR = 3
    End Enum

    ''' <summary>
    ''' Error codes handed to OnError; every place that raises one also sets bErr, so the script
    ''' stops after it.
    ''' </summary>
    Enum ERRORS
        SYNTAX_ERROR = 0
        EXPRESSION_EXPECTED = 1
        MISSING_OPERATOR = 2
        MISSING_LABEL = 3
        FOR_WITHOUT_NEXT = 4
        NEXT_WITHOUT_FOR = 5
        DO_WITOUH_LOOP = 6
        LOOP_WITHOUT_DO = 7
        WHILE_WITHOUT_WEND = 8
        WEND_WITHOUT_WHILE = 9
        OPEN_PARENTHESIS = 10
        OPEN_STRING = 11
        ASSIGN_CONSTANT = 12
        MISSING_FUNCTION = 13
        MISSING_THEN = 14
        MISSING_ENDIF = 15
        VARIABLE_UNDEFINED = 16
    End Enum

#Region "Events"
    ''' <summary>
    ''' Raised for calls to names registered with AddFunc, with the upper-cased name and the
    ''' arguments already evaluated and unquoted. The handler sets Result, which goes back into the
    ''' expression as written, so a string result stays a string only if the handler quotes it.
    ''' </summary>
    Public Event UserFunction(ByVal sFunction As String, ByVal sParams() As String, ByRef Result As String)
    Public Event OnPrint(ByVal sParams() As String)
    ''' <summary>
    ''' LineNum is the one-based line within the text that the current Tolka level runs, which
    ''' inside a DO or FOR body counts from the body's first line; the unterminated-block errors
    ''' report the line of the opening keyword instead.
    ''' </summary>
    Public Event OnError(ByVal eError As ScriptInterpreter.ERRORS, ByVal LineNum As Integer)
#End Region

    Public Property ScriptPath() As String
        Get
            Return sScriptPath
        End Get
        Set(ByVal Value As String)
            sScriptPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Predefines the line-break and boolean constants; TRUE is -1, the same value FORM.SHOW stores
    ''' for a checked box. The en-GB culture is set on the calling thread, so later implicit
    ''' string-to-number conversions, such as FOR bounds and control positions, read a dot as the
    ''' decimal point; it stays in force for all other code on that thread too.
    ''' </summary>
    Public Sub New()
        AddVar("vbCrLf", vbCrLf, True)
        AddVar("vbLf", vbLf, True)
        AddVar("vbCr", vbCr, True)
        AddVar("TRUE", "-1", True)
        AddVar("FALSE", "0", True)

        Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-GB")

    End Sub

    ''' <summary>
    ''' Splits the whole text on every call, returns the line at LineNum and advances LineNum. An
    ''' empty string comes back both for a blank line and past the end, so callers tell the end
    ''' apart by LineNum &gt;= iMaxLines.
    ''' </summary>
    Private Function GetLine(ByRef Lines As String, Optional ByRef iLine As Integer = -1) As String
        Dim arrLines() As String = Split(Lines, vbCrLf)

        iMaxLines = arrLines.Length
        If iLine = -1 Then
            iLine = LineNum
        End If
        If LineNum > arrLines.Length - 1 Then
            Return "" 'Finns ingen rad att läsa. Vi är i else slutet av koden.
        Else
            Dim sLine As String = arrLines(LineNum)
            LineNum += 1
            Return sLine
        End If

    End Function

    ''' <summary>
    ''' Fixed nine decimals with a dot, so 0.5 becomes "0.500000000"; every computed number travels
    ''' through the interpreter in this form.
    ''' </summary>
    Private Function FixDouble(ByVal d As Double) As String
        Return d.ToString("F9", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns the next token from TokenPos. Spaces and tabs end a token only outside strings and
    ''' parentheses; inside parentheses they are dropped, so MSGBOX("a b", x) comes back as the
    ''' single token MSGBOX("a b",x). A colon outside a string ends the token and stays in it, which
    ''' is how label definitions arrive. TokenPos is usually left on the token's last or delimiting
    ''' character, and the next call skips that space. Example: "A=5" gives "A", then "=", then "5".
    ''' </summary>
    Private Function GetToken(ByRef sLine As String) As String
        Dim sToken As String = ""
        Dim sChar As String
        Dim iDepth As Integer = 0
        Dim InString As Boolean = False

        ' Past the end of the line there are no more tokens; Tolka treats the empty token as the
        ' end of the statement.
        If TokenPos > sLine.Length Then
            Return ""
        End If

        For iChar As Integer = TokenPos To sLine.Length
            sChar = Mid(sLine, iChar, 1)

            Select Case sChar
                Case """" : InString = Not InString : sToken &= sChar : TokenPos = iChar
                Case " ", vbTab ' Just breaks or mark the end of a token if we're not puting together a string
                    If InString Then
                        sToken &= sChar : TokenPos = iChar + 1
                    Else
                        Select Case iDepth
                            Case 0 ' If we arent in parenthesis this is a delimiter
                                ' return valid tokens:
                                If sToken <> "" Then TokenPos = iChar : Return sToken
                        End Select
                    End If
                ' Outside parentheses each of = < > & comes back as a one-character token, so "<="
                ' arrives as two tokens.
                Case "=", "<", ">", "&" ' Handle all operators
                    If InString OrElse iDepth > 0 Then
                        sToken &= sChar : TokenPos = iChar + 1
                    Else
                        If sToken = "" Then
                            sToken &= sChar : TokenPos = iChar + 1 : Return sToken
                        Else
                            TokenPos = iChar : Return sToken
                        End If
                    End If
                ' An apostrophe is kept in the token, inside a string or out. A first token beginning
                ' with one is a comment to Tolka.
                Case "'"
                    sToken &= sChar : TokenPos = iChar + 1
                Case "(" ' Handle parenthesis for arguments
                    If Not InString Then
                        iDepth += 1 : sToken &= sChar : TokenPos = iChar
                    Else
                        sToken &= sChar : TokenPos = iChar + 1
                    End If
                Case ")"
                    If Not InString Then
                        iDepth -= 1 : sToken &= sChar : TokenPos = iChar
                    Else
                        sToken &= sChar : TokenPos = iChar + 1
                    End If
                Case ":" ' Handle label definitions
                    If Not InString Then
                        sToken &= sChar : TokenPos = iChar + 1 : Return sToken
                    Else
                        sToken &= sChar : TokenPos = iChar + 1
                    End If
                Case Else
                    'Kika på nästa bokstav
                    sToken &= sChar : TokenPos = iChar
            End Select
        Next
        ' Having reached the end of the line, the next call returns an empty token.
        TokenPos = sLine.Length + 1

        Return sToken
    End Function

    ''' <summary>
    ''' Reads from TokenPos to the first colon outside a string, dropping spaces and tabs outside
    ''' strings, and leaves TokenPos just after that colon. Example: in "X = A + 1 : Y = 2", after
    ''' the "=" token it returns "A+1", and the assignment code sees TokenPos short of the line end
    ''' and runs "Y = 2" next.
    ''' </summary>
    Private Function GetExpression(ByRef sLine As String) As String
        Dim sToken As String = ""
        Dim sChar As String
        Dim InString As Boolean = False

        If TokenPos > sLine.Length Then
            Return ""
        End If

        For iChar As Integer = TokenPos To sLine.Length
            sChar = Mid(sLine, iChar, 1)

            Select Case sChar
                Case """" : InString = Not InString : sToken &= sChar : TokenPos = iChar
                Case " ", vbTab
                    If InString Then sToken &= sChar
                    TokenPos = iChar
                Case ":"
                    If Not InString Then
                        TokenPos = iChar + 1 : Return sToken
                    Else
                        sToken &= sChar : TokenPos = iChar
                    End If
                Case Else
                    sToken &= sChar : TokenPos = iChar
            End Select
        Next

        Return sToken
    End Function

#Region "Get expressions and conditions"
    ''' <summary>
    ''' Text before the comparison operator with spaces, tabs and operator characters removed, so "A
    ''' + 1 &gt;= 5" gives "A+1". The operator is looked for as &lt;&gt; first, then &gt;, &lt;, =,
    ''' each by its first occurrence; a condition with none of them raises SYNTAX_ERROR.
    ''' </summary>
    Private Function GetLeftExpression(ByRef sLine As String) As String
        Dim sToken As String = ""
        Dim sChar As String

        Dim operatorpos As Integer

        If InStr(sLine, "<>") > 0 Then
            operatorpos = InStr(sLine, "<>")
        ElseIf InStr(sLine, ">") > 0 Then
            operatorpos = InStr(sLine, ">") - 1
        ElseIf InStr(sLine, "<") > 0 Then
            operatorpos = InStr(sLine, "<") - 1
        ElseIf InStr(sLine, "=") > 0 Then
            operatorpos = InStr(sLine, "=") - 1
        Else
            RaiseEvent OnError(ScriptInterpreter.ERRORS.SYNTAX_ERROR, LineNum)
            bErr = True
            Return ""
        End If

        If operatorpos > sLine.Length Then
            Return ""
        End If

        For iChar As Integer = 1 To operatorpos
            sChar = Mid(sLine, iChar, 1)
            If sChar = "<" OrElse sChar = ">" OrElse sChar = "=" OrElse sChar = " " OrElse sChar = vbTab Then
            Else
                sToken &= sChar
            End If
        Next

        Return sToken
    End Function

    ''' <summary>
    ''' Text after the operator with spaces and tabs removed. operatorpos first lands one past the
    ''' operator's first character and moves one further if that is also an operator character, so
    ''' "A &gt;= 5" gives "5".
    ''' </summary>
    Private Function GetRightExpression(ByRef sLine As String) As String
        Dim sToken As String = ""
        Dim sChar As String
        Dim operatorpos As Integer

        If InStr(sLine, "<>") > 0 Then
            operatorpos = InStr(sLine, "<>") + 1
        ElseIf InStr(sLine, ">") > 0 Then
            operatorpos = InStr(sLine, ">") + 1
        ElseIf InStr(sLine, "<") > 0 Then
            operatorpos = InStr(sLine, "<") + 1
        ElseIf InStr(sLine, "=") > 0 Then
            operatorpos = InStr(sLine, "=") + 1
        End If
        sChar = Mid(sLine, operatorpos, 1)

        If InStr("<>=", sChar) > 0 Then
            operatorpos += 1
        End If

        If operatorpos > sLine.Length Then
            Return ""
        End If

        For iChar As Integer = operatorpos To sLine.Length
            sChar = Mid(sLine, iChar, 1)
            If sChar = " " OrElse sChar = vbTab Then

            Else
                sToken &= sChar
            End If
        Next

        Return sToken
    End Function

    ''' <summary>
    ''' Collects the run of &lt;, &gt; and = characters starting where the same search order finds
    ''' the operator, so "A &gt;= 5" gives "&gt;=" and "A &lt;&gt; B" gives "&lt;&gt;".
    ''' ParseCondition calls it only after GetLeftExpression has found an operator.
    ''' </summary>
    Private Function GetOperator(ByRef sLine As String) As String
        Dim sToken As String = ""
        Dim sChar As String
        Dim operatorpos As Integer

        If InStr(sLine, "<>") > 0 Then
            operatorpos = InStr(sLine, "<>")
        ElseIf InStr(sLine, ">") > 0 Then
            operatorpos = InStr(sLine, ">")
        ElseIf InStr(sLine, "<") > 0 Then
            operatorpos = InStr(sLine, "<")
        ElseIf InStr(sLine, "=") > 0 Then
            operatorpos = InStr(sLine, "=")
        End If

        For iChar As Integer = operatorpos To sLine.Length
            sChar = Mid(sLine, iChar, 1)
            If sChar = "<" OrElse sChar = ">" OrElse sChar = "=" Then
                sToken &= sChar
            Else
                Return sToken
            End If
        Next

        Return sToken
    End Function

    ''' <summary>
    ''' Returns the text from TokenPos up to the space before the first THEN, in any case, and
    ''' leaves TokenPos just before that space. With no THEN the loop does not run and the result is
    ''' empty.
    ''' </summary>
    Private Function GetCondition(ByRef sLine As String) As String
        Dim sToken As String = ""
        Dim sChar As String

        If TokenPos > sLine.Length Then
            Return ""
        End If

        Dim ThenPos As Integer = InStr(sLine.ToUpper, " THEN")

        For iChar As Integer = TokenPos To ThenPos - 1
            sChar = Mid(sLine, iChar, 1)
            sToken &= sChar
            TokenPos = iChar
        Next

        Return sToken
    End Function

    ''' <summary>
    ''' Returns what follows THEN on the same line. ThenPos points at the space before THEN, so
    ''' ThenPos + 6 skips " THEN" and one more character: "IF A&gt;1 THEN PRINT A" gives "PRINT A".
    ''' An empty result means a block IF.
    ''' </summary>
    Private Function GetThen(ByRef sLine As String) As String
        Dim sToken As String = ""
        Dim sChar As String

        Dim ThenPos As Integer = InStr(sLine.ToUpper, " THEN")
        If ThenPos = 0 Then
            bErr = True
            RaiseEvent OnError(ERRORS.MISSING_THEN, LineNum)
            Return ""
        End If

        For iChar As Integer = ThenPos + 6 To sLine.Length
            sChar = Mid(sLine, iChar, 1)
            sToken &= sChar
        Next

        Return sToken
    End Function
#End Region

    ''' <summary>
    ''' Joins every remaining token of the line with nothing between them, so spaces outside strings
    ''' vanish: PRINT "a" &amp; B passes "a"&amp;B on.
    ''' </summary>
    Private Function GetParameter(ByRef sLine As String) As String
        Dim sParams As String = ""
        Dim sToken As String = ""

        Do
            sToken = GetToken(sLine)
            sParams &= sToken
        Loop Until sToken = ""
        Return sParams
    End Function

    ''' <summary>
    ''' True when the text holds any arithmetic character or parenthesis, without regard to quotes;
    ''' HandleExpressions checks for numbers and quoted strings before asking.
    ''' </summary>
    Private Function NeedCalc(ByRef sValue As String) As Boolean
        For Each s As Char In sValue
            Select Case s
                Case "/"c, "("c, ")"c, "+"c, "-"c, "*"c
                    Return True
            End Select
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when sFind appears outside double quotes; parentheses are not considered.
    ''' </summary>
    Function InTokens(ByRef sFind As Char, ByRef sStr As String) As Boolean
        Dim InString As Boolean = False

        For iChar As Integer = 1 To sStr.Length
            Dim sChar As Char = CType(Mid(sStr, iChar, 1), Char)
            If sChar = """"c Then
                InString = Not InString
            ElseIf sChar = sFind Then
                If Not InString Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Splits sStr at each sFind outside quotes and parentheses, e.g. "a,b",F(1,2) on "," gives
    ''' "a,b" and F(1,2).
    ''' </summary>
    Private Function SplitTokens(ByVal sStr As String, ByVal sFind As Char) As String()
        Dim Parts As New ArrayList
        Dim InString As Boolean = False
        Dim iDepth As Integer = 0
        Dim iStart As Integer = 0

        For iChar As Integer = 0 To sStr.Length - 1
            Select Case sStr(iChar)
                Case """"c : InString = Not InString
                Case "("c : If Not InString Then iDepth += 1
                Case ")"c : If Not InString Then iDepth -= 1
                Case sFind
                    If Not InString AndAlso iDepth = 0 Then
                        Parts.Add(sStr.Substring(iStart, iChar - iStart)) : iStart = iChar + 1
                    End If
            End Select
        Next
        ' The text after the last separator is always added, so the result has at least one part
        ' and empty parts are kept, e.g. "a,,b" gives three.
        Parts.Add(sStr.Substring(iStart))

        Return Parts.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' Evaluates an expression string to its value string. Each outermost parenthesised group is
    ''' cut out, its comma-separated parts are evaluated recursively, and the group is replaced by a
    ''' function result or, with no name in front, by its evaluated content; scanning then restarts.
    ''' Once no groups remain, &amp; joins the unquoted parts into one quoted string, numbers and
    ''' quoted strings pass through, anything with an operator goes to the parser, and a bare name
    ''' is looked up. sExpression is ByRef and is rewritten in place.
    ''' </summary>
    Function HandleExpressions(ByRef sExpression As String) As String
        Dim sToken As String = ""
        Dim sChar As Char
        Dim sPrevChar As String
        Dim iOpenPos As Integer = 0
        Dim iStartOpen As Integer = 0
        Dim iEndOpen As Integer = 0
        Dim iDepth As Integer = 0
        Dim InString As Boolean = False

        If sExpression Is Nothing Then
            Return ""
        End If

        sExpression = sExpression.Trim

        Dim iChar As Integer = 1
        While iChar <= sExpression.Length

            sChar = CType(Mid(sExpression, iChar, 1), Char)
            Select Case sChar
                Case "/"c, "+"c, "-"c, "*"c, "&"c
                    If Not InString Then sToken = ""
                Case """"c
                    InString = Not InString
                    sToken &= sChar
                Case "("c
                    If Not InString Then
                        ' iOpenPos is the one-based position of the outermost "(", kept until its
                        ' group closes.
                        If iOpenPos = 0 Then iOpenPos = iChar
                        iDepth += 1
                        sToken &= sChar
                    Else
                        sToken &= sChar
                    End If
                Case ")"c
                    If Not InString Then
                        iDepth -= 1
                        sToken &= sChar
                        iEndOpen = iChar

                        ' Worked example for "(1+2)*3": the inner text "1+2" is evaluated to
                        ' "3.000000000" and put back, the backward scan finds no name, and Remove
                        ' and Insert swap "(3.000000000)" for its content, leaving "3.000000000*3"
                        ' for the parser, which gives "9.000000000".
                        If iDepth = 0 Then
                            ' Parametern med parenteserna
                            Dim sParam As String = sExpression.Substring(iOpenPos, iEndOpen - iOpenPos - 1)
                            ' Ta bort parametern inklusive parenteserna
                            sExpression = sExpression.Remove(iOpenPos, iEndOpen - iOpenPos - 1)

                            ' Substring with zero-based start iOpenPos begins just after the
                            ' one-based "(", so sParam is the text between the parentheses. Its
                            ' arguments are evaluated one by one and rejoined, so F(1+1,"a,b")
                            ' carries 2.000000000,"a,b" onward.
                            Dim arrParams() As String = SplitTokens(sParam, ","c)
                            For i As Integer = 0 To arrParams.Length - 1
                                arrParams(i) = HandleExpressions(arrParams(i))
                            Next
                            sParam = Join(arrParams, ",")

                            sExpression = sExpression.Insert(iOpenPos, sParam)

                            ' The backward walk from the "(" stops at an operator character or the
                            ' start; its first step sees the "(" itself, so iStartOpen ends on the
                            ' name's first character and sFuncName is the text up to the "(". In
                            ' "2*SIN(0)" this gives iStartOpen 3 and SIN.
                            Dim sFuncName As String = ""
                            ' Leta bakåt efter operator
                            For it As Integer = iOpenPos To 1 Step -1
                                sPrevChar = Mid(sExpression, it, 1)
                                Select Case sPrevChar
                                    Case "+", "-", "*", "/", "=", "<", ">", "&" : Exit For
                                End Select
                                iStartOpen = it
                                sFuncName = Mid(sExpression, it, iOpenPos - it)
                            Next

                            Dim sFuncResult As String
                            ' The call text passed on is name, "(", evaluated arguments and ")",
                            ' e.g. "SIN(0)", whose length is iOpenPos - iStartOpen + 1 +
                            ' Len(sParam) + 1.
                            If sFuncName <> "" Then
                                sFuncResult = CheckAndHandleFunctions(Mid(sExpression, iStartOpen, iOpenPos - iStartOpen + 1 + Len(sParam) + 1))
                            Else
                                sFuncResult = sParam
                            End If

                            ' The same span, at the zero-based index iStartOpen - 1, is replaced
                            ' by the result: "2*SIN(0)" becomes "2*0.000000000".
                            sExpression = sExpression.Remove(iStartOpen - 1, iOpenPos - iStartOpen + 1 + Len(sParam) + 1)
                            sExpression = sExpression.Insert(iStartOpen - 1, sFuncResult)
                            iOpenPos = 0
                            ' The scan restarts at the first character with its counters cleared,
                            ' because positions after the replacement have shifted.
                            iChar = 1
                            sToken = ""
                            iDepth = 0
                            Continue While
                        End If
                    Else
                        sToken &= sChar
                    End If
                Case Else
                    sToken &= sChar
            End Select
            iChar += 1
        End While
        ' With & outside quotes each part is evaluated on its own and loses its quotes before
        ' joining, e.g. "n="&N with N holding 3 gives "n=3" in quotes.
        If InTokens("&"c, sExpression) Then
            Dim arrExpressions() As String = SplitTokens(sExpression, "&"c)
            Dim sResult As String = ""
            For i As Integer = 0 To arrExpressions.Length - 1
                Dim sPart As String = HandleExpressions(arrExpressions(i))
                sResult &= RemoveQuotes(sPart)
            Next
            Return """" & sResult & """"
        ElseIf IsNumeric(sExpression) Then
            Return sExpression
        ElseIf Left(sExpression, 1) = """" And Right(sExpression, 1) = """" Then
            Return sExpression
        ElseIf NeedCalc(sExpression) Then
            Dim DoubleExp As String
            ' Numeric and unknown-typed variables are loaded into the shared parser just before
            ' the call so it sees current values; an exception from the parser is reported as
            ' VARIABLE_UNDEFINED.
            AddConstants(Parser)
            Try
                DoubleExp = FixDouble(Parser.ParseExpression(sExpression, True))
            Catch Ex As Exception
                RaiseEvent OnError(ERRORS.VARIABLE_UNDEFINED, LineNum)
                bErr = True
                Return ""
            End Try
            Return DoubleExp
        Else
            ' A bare name returns its stored text, so a string variable comes back with its quotes
            ' and an unknown name gives "".
            Dim Exp As String = VarValue(sExpression)
            Return Exp
        End If
    End Function

    Private Function GetAndParseParameters(ByRef sLine As String) As String()
        Dim sParam As String = ""
        Dim Parameters As New ArrayList

        Do
            sParam = GetParameter(sLine)
            If sParam <> "" Then
                sParam = HandleExpressions(sParam)
                Parameters.Add(sParam)
            End If
        Loop Until sParam = ""

        Return Parameters.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' Used by PRINT: the rest of the line, tokens joined, evaluated as one expression.
    ''' </summary>
    Private Function GetAndParseParameter(ByRef sLine As String) As String
        Dim sParam As String = GetParameter(sLine)
        Return HandleExpressions(sParam)
    End Function

#Region "Helper functions: Vars, Labels"
    ''' <summary>
    ''' sVar is ByRef and is upper-cased in the caller. Commas in numbers become dots so
    ''' AddConstants can parse them with the invariant culture. An entry of the same name takes
    ''' the new value, so a second FORM.SHOW replaces the first one's values.
    ''' </summary>
    Private Sub AddVar(ByRef sVar As String, ByRef sValue As String, Optional ByVal Constant As Boolean = False)
        sVar = sVar.ToUpper.Trim
        Dim iVar As Integer = Vars.Length
        ' The scan runs from the end down and keeps the lowest matching index; iVar stays at
        ' Vars.Length when the name is new.
        For i As Integer = Vars.Length - 1 To 0 Step -1
            If sVar = Vars(i).var Then iVar = i
        Next

        ' Vars(-1) has length 0, so the first name needs a one-slot array; later names grow it by
        ' one, putting the new slot at the old length.
        If iVar < Vars.Length Then
            ' The entry of this name is overwritten below.
        ElseIf Vars.Length = 0 Then
            ReDim Vars(0)
        Else
            ReDim Preserve Vars(Vars.Length)
        End If

        With Vars(iVar)
            .var = sVar
            .value = sValue

            ' The type follows the value text: "" and unquoted words are UNKNOWN, numbers NUMBER,
            ' quoted text STR.
            If sValue = "" Then
                .typ = VARTYPES.UNKNOWN
            ElseIf IsNumeric(sValue) Then
                .typ = VARTYPES.NUMBER
                .value = Replace(sValue, ",", ".")
            ElseIf Left(sValue, 1) = """" And Right(sValue, 1) = """" Then
                .typ = VARTYPES.STR
            Else
                .typ = VARTYPES.UNKNOWN
            End If

            ' The flag is taken from this call even when an existing entry is overwritten; AddVar
            ' does not check whether that entry was a constant.
            .constant = Constant
        End With


    End Sub

    ''' <summary>
    ''' Appends a label without checking for an earlier one of the same name; LabelToNum returns the
    ''' first match. sLabel is ByRef, so the caller's string loses its trailing colon.
    ''' </summary>
    Private Sub AddLabel(ByRef sLabel As String, ByRef iLine As Integer)
        If Labels.Length = 0 Then
            ReDim Labels(0)
        Else
            ReDim Preserve Labels(Labels.Length)
        End If
        If Right(sLabel, 1) = ":" Then
            sLabel = Left(sLabel, sLabel.Length - 1)
        End If

        With Labels(Labels.Length - 1)
            .Ident = sLabel
            .Line = iLine
        End With
    End Sub

    ''' <summary>
    ''' Case-insensitive search in recording order. A miss sets bErr and raises MISSING_LABEL; GOTO
    ''' then returns before any line is read at the -1.
    ''' </summary>
    Private Function LabelToNum(ByRef sLabel As String) As Integer
        If Right(sLabel, 1) = ":" Then
            sLabel = Left(sLabel, sLabel.Length - 1)
        End If

        For Each L As Label_list In Labels
            If Not L.Ident Is Nothing Then
                If sLabel.ToUpper = L.Ident.ToUpper Then
                    Return L.Line
                End If
            End If
        Next
        bErr = True ' Sätt bErr flaggan så skriptet avbryter 
        RaiseEvent OnError(ERRORS.MISSING_LABEL, LineNum)
        Return -1
    End Function

    ''' <summary>
    ''' ByRef: the caller's name is upper-cased and trimmed as a side effect, which the assignment
    ''' code relies on for its FORM.CAPTION test.
    ''' </summary>
    Private Function VarExist(ByRef sVar As String) As Boolean
        sVar = sVar.ToUpper.Trim
        For Each var As Var_list In Vars
            If Not var.var Is Nothing Then
                If sVar = var.var.ToUpper.Trim Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' A constant raises ASSIGN_CONSTANT; a name not in Vars is left alone with no error, so
    ''' callers test VarExist first and fall back to AddVar. Values are typed as in AddVar, with
    ''' commas in numbers turned into dots.
    ''' </summary>
    Public Sub UpdateVar(ByRef sVar As String, ByRef sValue As String)
        sVar = sVar.ToUpper.Trim
        For i As Integer = 0 To Vars.Length - 1

            If Not Vars(i).var Is Nothing Then

                If sVar.ToUpper = Vars(i).var.ToUpper Then

                    If Vars(i).constant = False Then

                        If sValue = "" Then
                            Vars(i).typ = VARTYPES.UNKNOWN
                            Vars(i).value = sValue
                        ElseIf IsNumeric(sValue) Then
                            Vars(i).typ = VARTYPES.NUMBER
                            Vars(i).value = Replace(sValue, ",", ".")
                        ElseIf Left(sValue, 1) = """" And Right(sValue, 1) = """" Then
                            Vars(i).typ = VARTYPES.STR
                            Vars(i).value = sValue
                        Else
                            Vars(i).typ = VARTYPES.UNKNOWN
                            Vars(i).value = sValue
                        End If
                        Exit Sub
                    Else
                        bErr = True
                        RaiseEvent OnError(ERRORS.ASSIGN_CONSTANT, LineNum)
                        Exit Sub
                    End If

                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' A quoted value is STR even when the NUMBER test passed before it; VAR is tried only when
    ''' neither matched.
    ''' </summary>
    Private Function VarTyp(ByRef sValue As String) As VARTYPES
        Dim typ As VARTYPES = VARTYPES.UNKNOWN

        If IsNumeric(sValue) Then
            typ = VARTYPES.NUMBER
        End If

        If Left(sValue, 1) = """" And Right(sValue, 1) = """" Then
            typ = VARTYPES.STR
        End If

        If typ = VARTYPES.UNKNOWN Then
            If VarExist(sValue) Then
                typ = VARTYPES.VAR
            End If
        End If

        Return typ
    End Function

    ''' <summary>
    ''' Returns the stored text of the first entry with this name, quotes included for strings, or
    ''' "" when the name is unknown. sVar is upper-cased in place.
    ''' </summary>
    Private Function VarValue(ByRef sVar As String) As String
        Dim typ As VARTYPES

        sVar = sVar.ToUpper.Trim
        For Each var As Var_list In Vars
            If Not var.var Is Nothing Then
                If var.var.ToUpper = sVar.ToUpper Then
                    typ = var.typ
                    Return var.value
                End If
            End If
        Next
        Return ""

    End Function

    ''' <summary>
    ''' Copies NUMBER variables by value and UNKNOWN ones as 0 into the parser under their
    ''' upper-case names, removing any constant of the same name first so later calls see current
    ''' values; STR variables are not copied. Double.Parse with the invariant culture relies on
    ''' AddVar and UpdateVar having turned commas into dots.
    ''' </summary>
    Private Sub AddConstants(ByRef Parser As clsExpressionParser)
        For Each Variable As Var_list In Vars
            If Not Variable.var Is Nothing Then
                If Variable.typ = VARTYPES.NUMBER Then
                    If Parser.ConstExists(Variable.var.ToUpper) Then
                        Parser.RemoveConstant(Variable.var.ToUpper)
                    End If
                    Parser.AddConstant(Variable.var.ToUpper, Double.Parse(Variable.value, System.Globalization.CultureInfo.InvariantCulture))
                End If
                If Variable.typ = VARTYPES.UNKNOWN Then
                    If Parser.ConstExists(Variable.var.ToUpper) Then
                        Parser.RemoveConstant(Variable.var.ToUpper)
                    End If
                    Parser.AddConstant(Variable.var.ToUpper, 0)
                End If

            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' Splits "left op right", evaluates both sides with a fresh parser loaded by AddConstants and
    ''' compares them as numbers, e.g. "A &gt;= 5" with A holding 7 gives True. The sides go
    ''' straight to the parser, not through HandleExpressions. A failed split or parse sets bErr and
    ''' returns False; an operator string other than the six listed gives False.
    ''' </summary>
    Private Function ParseCondition(ByRef sCondition As String) As Boolean
        Dim sLeftExp As String
        Dim sRightExp As String
        Dim sOperator As String
        Dim Parser As clsExpressionParser
        Dim Left As Double
        Dim Right As Double

        sLeftExp = GetLeftExpression(sCondition)
        If bErr Then Return False
        sRightExp = GetRightExpression(sCondition)
        If bErr Then Return False
        sOperator = GetOperator(sCondition)
        If bErr Then Return False

        Parser = New clsExpressionParser
        AddConstants(Parser)

        Try
            Left = Parser.ParseExpression(sLeftExp, True)
            Right = Parser.ParseExpression(sRightExp, True)
        Catch Ex As Exception
            bErr = True
            RaiseEvent OnError(ERRORS.VARIABLE_UNDEFINED, LineNum)
            Return False
        End Try

        Select Case sOperator
            Case ">"
                Return Left > Right
            Case "<"
                Return Left < Right
            Case "="
                Return Left = Right
            Case ">="
                Return Left >= Right
            Case "<="
                Return Left <= Right
            Case "<>"
                Return Left <> Right
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Runs the given text from its first line; DO and FOR call it again on their body text.
    ''' Returns True at the end of the text or on EXIT, and False on error or at the level where a
    ''' bare END runs, after which enclosing levels return True through bEnd.
    ''' </summary>
    Public Function Tolka(ByRef sLines As String) As Boolean
        Dim sLine As String
        Dim sToken As String
        Dim bHandleExpression As Boolean = False
        Dim StartTime As Integer = Environment.TickCount
        BreakFlag = False
        LineNum = 0

        Do

NextLine:
            sLine = GetLine(sLines)
' A one-line IF jumps here with sLine replaced by the text after THEN, so that statement is
' tokenised from its first character.
ThisLine:
            TokenPos = 1

            Do

                If bErr Then Return False
                If bEnd Then Return True
                sToken = GetToken(sLine)
                ' A token beginning with "'" or "//", or REM, makes the rest of the line a comment.
                If Left(sToken, 1) = "'" Or sToken.ToUpper = "REM" Or Left(sToken, 2) = "//" Then GoTo NextLine

                If sToken <> "" Then
                    ' Keywords match in any case, and the first token of a line decides the
                    ' statement.
                    Select Case sToken.ToUpper.Trim

                            ' Evaluate statements
                        Case "BEEP" : Beep()
                        ' The body runs to the first line whose first token is "LOOP" (any case), so
                        ' DO blocks do not nest. Without one the script stops with DO_WITOUH_LOOP.
                        Case "DO"
                            Dim sDoCode As String = ""
                            Dim sDoToken As String = ""
                            ' The DO line's number, reported if no LOOP follows.
                            Dim iDoLine As Integer = LineNum
                            Do
                                sLine = GetLine(sLines)
                                ' A blank line inside the body also reads as "", so only the
                                ' LineNum test marks the end of the text.
                                If sLine = "" And LineNum >= iMaxLines Then bErr = True : RaiseEvent OnError(ERRORS.DO_WITOUH_LOOP, iDoLine) : Return False
                                TokenPos = 1
                                sDoToken = GetToken(sLine).ToUpper
                                If sDoToken = "LOOP" Then Exit Do
                                ' Body lines are rejoined with CrLf so the nested Tolka can split
                                ' them again; the LOOP line itself is left out.
                                sDoCode &= sLine & vbCrLf
                            Loop Until sDoToken = "LOOP"

                            ' LineNum now points past LOOP; the nested runs reset it, so it is
                            ' restored after the loop.
                            Dim iResumeLine As Integer = LineNum
                            BreakFlag = False
                            ' The body repeats until EXIT DO or END runs inside it, or an error stops it.
                            Do
                                Tolka(sDoCode)
                            Loop Until BreakFlag OrElse bErr

                            LineNum = iResumeLine

                        ' Shows every entry of Vars in a message box, constants included.
                        Case "DUMPVARS"
                            Dim sVars As String = ""
                            For Each var As Var_list In Vars
                                sVars &= var.var & " -> " & var.value & vbCrLf
                            Next
                            MessageBox.Show(sVars)
                        ' END IF does nothing here, since a true block IF just runs on; a bare END
                        ' stops the script at every level through bEnd; END followed by any other
                        ' word is reported as MISSING_ENDIF.
                        Case "END"
                            Select Case GetToken(sLine).ToUpper
                                Case "IF"
                                Case "" : BreakFlag = True : bEnd = True : Return False
                                Case Else
                                    bErr = True
                                    RaiseEvent OnError(ERRORS.MISSING_ENDIF, LineNum)
                                    Return False
                            End Select
                        ' EXIT leaves only the current body pass, and the enclosing DO or FOR sees
                        ' BreakFlag.
                        Case "EXIT"
                            ' Any other word after EXIT, or none, does nothing.
                            Select Case GetToken(sLine).ToUpper
                                Case "FOR", "WHILE", "DO"
                                    BreakFlag = True : Return True
                            End Select
                        ' Reads FOR var = start TO end [word step]; each bound and the step is a
                        ' single token, so an expression in them must have no spaces outside
                        ' parentheses. A missing "=" or TO ends the statement without an error.
                        ' The variable is created or set to the start value before the body is
                        ' collected.
                        Case "FOR"
                            Dim sVar, sStartValue, sEndValue, sStep, sRes As String
                            sVar = GetToken(sLine)
                            If GetToken(sLine) <> "=" Then Exit Select
                            sStartValue = HandleExpressions(GetToken(sLine))
                            If VarExist(sVar) Then
                                UpdateVar(sVar, sStartValue)
                            Else
                                AddVar(sVar, sStartValue)
                            End If
                            If GetToken(sLine).ToUpper <> "TO" Then Exit Select
                            sEndValue = HandleExpressions(GetToken(sLine))
                            ' The word after the end value is not checked; any token there,
                            ' normally STEP, makes the following token the step, so FOR I = 1 TO
                            ' 10 STEP 2 gives step 2.
                            sRes = GetToken(sLine)
                            sStep = "1"
                            If sRes <> "" Then
                                sStep = HandleExpressions(GetToken(sLine))
                            End If

                            Dim sForCode As String = ""
                            Dim sForToken As String = ""

                            'Läs rader tills vi stöter på next
                            Dim iForLine As Integer = LineNum
                            Do
                                ' Collection stops at the first NEXT (any case), so FOR blocks do
                                ' not nest. Without one the script stops with FOR_WITHOUT_NEXT.
                                sLine = GetLine(sLines)
                                If sLine = "" And LineNum >= iMaxLines Then bErr = True : RaiseEvent OnError(ERRORS.FOR_WITHOUT_NEXT, iForLine) : Return False
                                TokenPos = 1
                                sForToken = GetToken(sLine).ToUpper
                                If sForToken = "NEXT" Then Exit Do
                                sForCode &= sLine & vbCrLf
                            Loop Until sForToken = "NEXT"

                            ' LineNum points past NEXT here and is restored after the nested runs
                            ' reset it.
                            Dim iResumeLine As Integer = LineNum
                            BreakFlag = False

                            'Loopa olika varianter
                            Dim i As Integer
                            ' The string bounds and step convert to Integer under the thread
                            ' culture, so a computed bound such as "2.500000000" becomes a whole
                            ' number. Before each pass the variable is set to the counter's text,
                            ' so assignments to it inside the body do not change the count.
                            For i = sStartValue To sEndValue Step sStep
                                UpdateVar(sVar, i.ToString)
                                Tolka(sForCode)
                                If BreakFlag Then Exit For
                            Next
                            LineNum = iResumeLine

                        Case "GOTO"
                            ' Anything after the label on the GOTO line is ignored.
                            Dim label As String = GetToken(sLine)
                            ' A label further down is recorded from the first later line that
                            ' starts with it, as if that line had run; one recorded before wins.
                            Dim arrLines() As String = Split(sLines, vbCrLf)
                            ' The scan starts at LineNum, the line after the GOTO, and resets
                            ' TokenPos for each line because GetToken reads from it. Both "GOTO
                            ' Done" and "GOTO Done:" match a line starting with "Done:".
                            For i As Integer = LineNum To arrLines.Length - 1
                                TokenPos = 1
                                ' i + 1 is recorded so the jump lands on the line after the label,
                                ' the same as for a label that has run.
                                If UCase(GetToken(arrLines(i))) = UCase(label).TrimEnd(":"c) & ":" Then AddLabel(label, i + 1) : Exit For
                            Next
                            ' The next GetLine reads from here once this statement ends.
                            LineNum = LabelToNum(label)
                            If bErr Then Return False
                        ' "IF cond THEN stmt" runs stmt on the same line. Without a statement, a
                        ' false condition skips lines up to the first END IF, and without one the
                        ' script stops with MISSING_ENDIF. There is no nesting or ELSE.
                        Case "IF"
                            Dim bResult As Boolean
                            ' GetCondition leaves TokenPos near THEN; GetThen takes the statement
                            ' after THEN, or raises MISSING_THEN when there is no THEN.
                            Dim sCondition As String = GetCondition(sLine)
                            Dim sThen As String = GetThen(sLine)
                            Try
                                bResult = ParseCondition(sCondition)

                                ' True with a statement runs it as if it were its own line; true
                                ' without one carries on with the following lines, whose END IF
                                ' does nothing.
                                If bResult Then
                                    If sThen <> "" Then
                                        'If på samma rad
                                        sLine = sThen
                                        GoTo ThisLine
                                    End If
                                Else
                                    If bErr Then Return False
                                    If sThen = "" Then
                                        Dim End_TOKEN As String = ""
                                        Dim iIfLine As Integer = LineNum
                                        'Scanna efter End If
                                        Do
                                            ' Each skipped line is only tokenised to look for END
                                            ' and IF as its first two tokens; nothing on it runs.
                                            sLine = GetLine(sLines)
                                            If sLine = "" And LineNum >= iMaxLines Then bErr = True : RaiseEvent OnError(ERRORS.MISSING_ENDIF, iIfLine) : Return False
                                            TokenPos = 1
                                            End_TOKEN = GetToken(sLine).ToUpper
                                            If End_TOKEN = "END" Then
                                                End_TOKEN = GetToken(sLine).ToUpper
                                                If End_TOKEN = "IF" Then
                                                    Exit Do 'Testa nästa rad
                                                End If
                                            End If
                                        Loop
                                    Else
                                        ' A false one-line IF: TokenPos moves past the end of the
                                        ' line so nothing more of it is read.
                                        TokenPos = 999 'Gå över till nästa sats
                                    End If
                                End If

                            Catch Ex As Exception
                                bErr = True
                                RaiseEvent OnError(ScriptInterpreter.ERRORS.SYNTAX_ERROR, LineNum)
                            End Try
                        ' LOOP and NEXT lines are consumed by DO and FOR when they gather bodies;
                        ' met on their own they do nothing.
                        Case "LOOP", "NEXT"

                            'Print a string to the console
                        Case "PRINT"
                            ' Output goes to the console; when the evaluated text ends in ";", no
                            ' line break is written.
                            Dim sMsg As String = GetAndParseParameter(sLine)
                            If Right(sMsg, 1) = ";" Then
                                Console.Write(sMsg)
                            Else
                                Console.WriteLine(sMsg)
                            End If

                        ' Lines up to END SUB, or to the end of the text, are skipped, not run.
                        Case "SUB"

                            Do
                                sLine = GetLine(sLines)
                                ' TokenPos is reset so the two GetToken calls in the test read the
                                ' line's first and second tokens; the END SUB line is consumed as
                                ' well.
                                TokenPos = 1
                            Loop Until sLine = "" And LineNum >= iMaxLines OrElse GetToken(sLine).ToUpper = "END" AndAlso GetToken(sLine).ToUpper = "SUB"

                        Case "FORM.SHOW"
                            'This is a way to show the form
                            Form.ClientSize = New System.Drawing.Size(Form.Width, NextControlPos() + 40)
                            DialogResult = Form.ShowDialog()

                            If DialogResult = System.Windows.Forms.DialogResult.OK Then
                                Dim i As Integer = 1
                                ' On OK each text box, radio button and checkbox becomes the
                                ' constant FORM.<name>. Checked values are -1 or 0.
                                For Each c As Control In Form.Controls
                                    If TypeOf (c) Is TextBox Then
                                        AddVar("FORM." & c.Name, c.Text, True)
                                        i += 1
                                    End If
                                    If TypeOf (c) Is RadioButton Then
                                        AddVar("FORM." & c.Name, (CType(CType(c, RadioButton).Checked, Integer)).ToString, True)
                                        i += 1
                                    End If
                                    If TypeOf (c) Is CheckBox Then
                                        AddVar("FORM." & c.Name, (CType(CType(c, CheckBox).Checked, Integer)).ToString, True)
                                        i += 1
                                    End If
                                Next
                            End If
                            ' Set after every FORM.SHOW, OK or not: -1 for OK and 0 otherwise.
                            ' Like the control values it is stored as a constant, so a script
                            ' assignment to it raises ASSIGN_CONSTANT.
                            AddVar("FORM.DIALOGRESULT", CType(Form.DialogResult = System.Windows.Forms.DialogResult.OK, Integer).ToString, True)

                        ' Remaining statements: a token ending in ")" is a call whose name must
                        ' touch its "("; one ending in ":" defines a label; anything else is tried
                        ' as an assignment.
                        Case Else
                            If Right(sToken, 1) = ")" Then
                                Dim sFuncName As String = GetFuncName(sToken).ToUpper.Trim
                                Dim sParams() As String = GetFuncParams(sToken)

                                ' Arguments are evaluated and unquoted, so controls receive plain
                                ' text, an unquoted control name is looked up as a variable, and
                                ' computed numbers arrive as e.g. "10.000000000", which the
                                ' implicit conversions to Integer accept.
                                For i As Integer = 0 To sParams.Length - 1
                                    sParams(i) = HandleExpressions(sParams(i))
                                    sParams(i) = RemoveQuotes(sParams(i))
                                Next

                                If sFuncName = "CLIPBOARD.SETTEXT" Then
                                    Clipboard.SetText(sParams(0))

                                ElseIf sFuncName = "MSGBOX" Then
                                    MessageBox.Show(sParams(0))

                                ElseIf sFuncName = "FORM.ADDIMAGE" Then
                                    ' Loads the file from sScriptPath plus a backslash plus the
                                    ' given name; the default position is 300, 10, and the form's
                                    ' width becomes the image's right edge.
                                    Dim c As New PictureBox
                                    If sParams.Length > 0 Then c.Image = New Bitmap(sScriptPath & "\" & sParams(0))
                                    If sParams.Length > 1 Then c.Left = sParams(1) Else c.Left = 300
                                    If sParams.Length > 2 Then c.Top = sParams(2) Else c.Top = 10
                                    c.Width = c.Image.Width
                                    c.Height = c.Image.Height
                                    c.Visible = True
                                    Form.Width = c.Left + c.Width
                                    Form.Controls.Add(c)

                                ElseIf sFuncName = "FORM.ADDLABEL" Then
                                    Dim c As New Label
                                    c.Visible = True
                                    ' GetFuncParams returns at least one entry, so for
                                    ' FORM.ADDLABEL() the first test holds and Name is set to an
                                    ' empty string.
                                    If sParams.Length > 0 Then c.Name = sParams(0) Else c.Name = "Label" & (Form.Controls.Count + 1).ToString
                                    If sParams.Length > 1 Then c.Text = sParams(1) Else c.Text = "Label" & (Form.Controls.Count + 1).ToString
                                    If sParams.Length > 2 Then c.Left = sParams(2) Else c.Left = 50
                                    ' Without a Top the label goes to NextControlPos, the bottom
                                    ' edge of the lowest control so far.
                                    If sParams.Length > 3 Then c.Top = sParams(3) Else c.Top = NextControlPos()
                                    Form.Controls.Add(c)

                                ElseIf sFuncName = "FORM.ADDTEXTBOX" Then
                                    Dim c As New TextBox
                                    c.Visible = True
                                    If sParams.Length > 0 Then c.Name = sParams(0) Else c.Name = "Text" & (Form.Controls.Count + 1).ToString
                                    If sParams.Length > 1 Then c.Text = sParams(1) Else c.Text = "Text" & (Form.Controls.Count + 1).ToString
                                    If sParams.Length > 2 Then c.Left = sParams(2) Else c.Left = 50
                                    If sParams.Length > 3 Then c.Top = sParams(3) Else c.Top = NextControlPos()
                                    Form.Controls.Add(c)

                                ElseIf sFuncName = "FORM.ADDCHECKBOX" Then
                                    Dim c As New CheckBox
                                    c.Visible = True
                                    If sParams.Length > 0 Then c.Name = sParams(0) Else c.Name = "Checkbox" & (Form.Controls.Count + 1).ToString
                                    If sParams.Length > 1 Then c.Text = sParams(1) Else c.Text = "Checkbox" & (Form.Controls.Count + 1).ToString
                                    ' Here an empty position argument also falls back to the
                                    ' default, so FORM.ADDCHECKBOX("c","Text",,,TRUE) sets only
                                    ' the name, text and check state.
                                    If sParams.Length > 2 AndAlso sParams(2) <> "" Then c.Left = sParams(2) Else c.Left = 50
                                    If sParams.Length > 3 AndAlso sParams(3) <> "" Then c.Top = sParams(3) Else c.Top = NextControlPos()
                                    ' The text converts to Boolean, so -1 (TRUE) checks the box
                                    ' and 0 leaves it clear.
                                    If sParams.Length > 4 AndAlso sParams(4) <> "" Then c.Checked = sParams(4)
                                    Form.Controls.Add(c)

                                ElseIf sFuncName = "FORM.ADDRADIOBUTTON" Then
                                    Dim c As New RadioButton
                                    c.Visible = True
                                    If sParams.Length > 0 Then c.Name = sParams(0) Else c.Name = "Radio" & (Form.Controls.Count + 1).ToString
                                    If sParams.Length > 1 Then c.Text = sParams(1) Else c.Text = "Radio" & (Form.Controls.Count + 1).ToString
                                    If sParams.Length > 2 AndAlso sParams(2) <> "" Then c.Left = sParams(2) Else c.Left = 50
                                    If sParams.Length > 3 AndAlso sParams(3) <> "" Then c.Top = sParams(3) Else c.Top = NextControlPos()
                                    If sParams.Length > 4 AndAlso sParams(4) <> "" Then c.Checked = sParams(4)
                                    Form.Controls.Add(c)

                                ElseIf sFuncName = "FORM.ADDINPUT" Then
                                    Dim l As New Label
                                    l.Visible = True
                                    l.Left = 50
                                    l.Top = NextControlPos()
                                    l.Text = sParams(1)
                                    l.AutoSize = True

                                    Dim t As New TextBox
                                    t.Visible = True
                                    t.Left = 175
                                    t.Top = NextControlPos()
                                    t.Text = sParams(2)
                                    t.Name = sParams(0)

                                    Form.Controls.Add(l)
                                    Form.Controls.Add(t)

                                Else
                                    ' FORM.FONT(name, size) keeps the current font's name or size
                                    ' for whichever is not given; the size string converts
                                    ' implicitly to a number.
                                    If sFuncName = "FORM.FONT" Then
                                        Dim sFont As String = Form.Font.Name
                                        Dim sSize As String = Form.Font.Size
                                        If sParams.Length > 0 Then sFont = sParams(0)
                                        If sParams.Length > 1 Then sSize = sParams(1)
                                        Form.Font = New Font(sFont, sSize)
                                    Else
                                        ' Any other call, host functions included, goes through
                                        ' HandleExpressions for its effect and the result is
                                        ' dropped; an unknown name raises MISSING_FUNCTION.
                                        HandleExpressions(sToken)
                                    End If
                                End If

                            ElseIf Right(sToken, 1) = ":" Then
                                ' LineNum is already the index of the next line, so a later GOTO
                                ' resumes after this one. Anything after the label's colon on this
                                ' line is not run.
                                AddLabel(sToken, LineNum)
                            Else
                                Dim sOperator As String
                                sOperator = GetToken(sLine)
                                ' Only "=" makes a statement here; a line whose second token is
                                ' anything else does nothing.
                                Select Case sOperator
                                    Case "=" ' Sätt ett värde till en variabel
                                        sOperator = GetExpression(sLine)
                                        ' Text remains after a colon, so the inner loop reads
                                        ' another statement from this line; only an assignment can
                                        ' be followed this way.
                                        If Me.TokenPos < sLine.Length Then
                                            bHandleExpression = True
                                        End If
                                        ' Creating the name first makes it known as UNKNOWN, and
                                        ' so 0 to the parser, while its own right side is
                                        ' evaluated: a first N = N + 1 gives 1.000000000.
                                        If Not VarExist(sToken) Then
                                            AddVar(sToken, "")
                                        End If
                                        Dim result As String = HandleExpressions(sOperator)
                                        ' VarExist or AddVar has upper-cased sToken in place, so
                                        ' FORM.CAPTION matches in any case; the caption is also
                                        ' kept as a variable.
                                        If sToken = "FORM.CAPTION" Then
                                            Form.Text = RemoveQuotes(result)
                                        End If
                                        If VarExist(sToken) Then
                                            UpdateVar(sToken, result)
                                        Else
                                            AddVar(sToken, result)
                                        End If
                                End Select
                            End If

                    End Select
                End If
                ' The same line is read again only when an assignment left more text after a
                ' colon.
                If bHandleExpression Then
                    bHandleExpression = False
                Else
                    Exit Do
                End If

            Loop

        Loop Until sLine = "" And LineNum >= iMaxLines

        Return True

    End Function

    ''' <summary>
    ''' Bottom edge of the lowest control on the form, skipping the control named BtnOk and any
    ''' Panel, or 10 when there is none. Example: a label at Top 10 with Height 23 gives 33, so the
    ''' next control sits right below it.
    ''' </summary>
    Function NextControlPos() As Integer
        Dim c_top As Integer = 0
        For Each c As Control In Form.Controls
            If c.Name <> "BtnOk" And Not TypeOf c Is Panel Then
                If c.Top + c.Height > c_top Then c_top = c.Top + c.Height
            End If
        Next
        If c_top = 0 Then c_top = 10
        Return c_top
    End Function

#Region "Funktionshantering"
    ''' <summary>
    ''' Names are stored upper-cased, matching the upper-cased call name in CheckAndHandleFunctions;
    ''' a registered name is tried before the built-ins, so it can take over SIN or ROUND.
    ''' </summary>
    Public Sub AddFunc(ByVal sName As String, ByVal iNumParams As Integer)
        Dim Func As Func_list

        Func.Func = sName.ToUpper
        ReDim Func.params(iNumParams)

        Funcs.Add(Func)
    End Sub
    ''' <summary>
    ''' Text before the first "(", e.g. "SIN" from "SIN(0)"; callers trim and upper-case it.
    ''' </summary>
    Private Function GetFuncName(ByVal sFunc As String) As String
        Dim Open As Integer = InStr(sFunc, "(")
        Return Mid(sFunc, 1, Open - 1)

    End Function

    ''' <summary>
    ''' charNr is the parenthesis depth; the first "(" opens the argument list and is dropped, and
    ''' its matching ")" ends the scan, so text after it is ignored. For F() the single entry stays
    ''' Nothing.
    ''' </summary>
    Private Function GetFuncParams(ByVal sFunc As String) As String()
        Dim iOpenPos As Integer = InStr(sFunc, "(")
        Dim charNr As Integer = 0
        Dim arrParams() As String
        Dim inString As Boolean = False

        ReDim arrParams(0)

        ' Splits on commas outside quotes and inner parentheses, e.g. F(a,"x,y",G(1,2)) gives a,
        ' "x,y" and G(1,2). The outer parentheses are dropped.
        For iChar As Integer = iOpenPos To sFunc.Length
            Dim sChar As String = Mid(sFunc, iChar, 1)
            Select Case sChar
                Case """"
                    inString = Not inString
                    arrParams(UBound(arrParams)) &= sChar
                Case "("
                    If Not inString Then
                        charNr += 1
                        If charNr > 1 Then
                            arrParams(UBound(arrParams)) &= sChar
                        End If
                    Else
                        arrParams(UBound(arrParams)) &= sChar
                    End If
                Case ")"
                    If Not inString Then
                        charNr -= 1
                        If charNr = 0 Then Exit For
                        arrParams(UBound(arrParams)) &= sChar
                    Else
                        arrParams(UBound(arrParams)) &= sChar
                    End If
                Case ","
                    If Not inString AndAlso charNr = 1 Then
                        ReDim Preserve arrParams(UBound(arrParams) + 1)
                    Else
                        arrParams(UBound(arrParams)) &= sChar
                    End If
                Case Else
                    arrParams(UBound(arrParams)) &= sChar
            End Select
        Next

        Return arrParams

    End Function

    Public Function AddQuotes(ByVal sStr As String) As String
        Return """" & sStr & """"
    End Function
    ''' <summary>
    ''' Strips one pair of quotes only when the text both starts and ends with one, so a quoted abc
    ''' gives abc; anything else comes back unchanged.
    ''' </summary>
    Public Function RemoveQuotes(ByVal sStr As String) As String
        If Left(sStr, 1) = """" And Right(sStr, 1) = """" Then
            Return Mid(sStr, 2, sStr.Length - 2)
        Else
            Return sStr
        End If
    End Function

    ''' <summary>
    ''' Receives NAME(args) with args already evaluated by HandleExpressions, splits them again and
    ''' strips their quotes. Host functions come first through UserFunction; otherwise the built-ins
    ''' run on invariant-culture numbers, and an unknown name or a ROUND with other than one or two
    ''' arguments sets bErr and raises MISSING_FUNCTION.
    ''' </summary>
    Private Function CheckAndHandleFunctions(ByVal sToken As String) As String
        Dim sFuncName As String = GetFuncName(sToken).ToUpper.Trim
        Dim sParams() As String = GetFuncParams(sToken)

        For i As Integer = 0 To sParams.Length - 1
            sParams(i) = RemoveQuotes(sParams(i))
        Next

        For Each F As Func_list In Funcs
            If sFuncName = F.Func Then
                Dim Result As String = ""
                RaiseEvent UserFunction(sFuncName, sParams, Result)
                Return Result
            End If
        Next

        Select Case sFuncName
            Case "SIN" : Return FixDouble(Math.Sin(Double.Parse(sParams(0), System.Globalization.CultureInfo.InvariantCulture)))
            Case "COS" : Return FixDouble(Math.Cos(Double.Parse(sParams(0), System.Globalization.CultureInfo.InvariantCulture)))
            Case "ABS" : Return FixDouble(Math.Abs(Double.Parse(sParams(0), System.Globalization.CultureInfo.InvariantCulture)))
            ' CHR and TRIM return quoted strings so HandleExpressions keeps them as strings; ASC
            ' gives the code of the first character.
            Case "CHR" : Return AddQuotes(Chr(CInt(sParams(0))))
            Case "ASC" : Return Asc(sParams(0)).ToString
            Case "ROUND"
                Select Case sParams.Length
                    ' ROUND uses Double.ToString under the thread culture rather than FixDouble,
                    ' so ROUND(2.567,2) gives "2.57", not nine decimals.
                    Case 1 : Return Math.Round(Double.Parse(sParams(0), System.Globalization.CultureInfo.InvariantCulture)).ToString
                    Case 2 : Return Math.Round(Double.Parse(sParams(0), System.Globalization.CultureInfo.InvariantCulture), Integer.Parse(sParams(1))).ToString
                    Case Else
                        bErr = True
                        RaiseEvent OnError(ERRORS.MISSING_FUNCTION, LineNum)
                        Return ""
                End Select
            Case "TRIM" : Return AddQuotes(RemoveQuotes(sParams(0)).Trim)
            Case Else
                bErr = True
                RaiseEvent OnError(ERRORS.MISSING_FUNCTION, LineNum)
                Return ""
        End Select
    End Function
#End Region


End Class
