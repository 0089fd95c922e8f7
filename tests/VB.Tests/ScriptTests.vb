Imports BraroNia

Public Class ScriptTests

    ''' <summary>
    ''' Runs a script through ScriptInterpreter.Tolka and collects what it hands to the host
    ''' function REPORT, and the errors it raises.
    ''' </summary>
    Private Shared Function RunScript(ByVal sScript As String, ByRef errors As List(Of String)) As List(Of String)
        Dim reports As New List(Of String)
        Dim errs As New List(Of String)
        Dim si As New ScriptInterpreter
        si.AddFunc("REPORT", 1)
        AddHandler si.UserFunction, Sub(f As String, p As String(), ByRef r As String) reports.Add(p(0))
        AddHandler si.OnError, Sub(e As ScriptInterpreter.ERRORS, line As Integer) errs.Add(e.ToString & "@" & line)
        si.Tolka(sScript)
        errors = errs
        Return reports
    End Function

    ''' <summary>RunScript on another thread; the script must end within 10 seconds.</summary>
    Private Shared Function RunScriptInTime(ByVal sScript As String, ByRef errors As List(Of String)) As List(Of String)
        Dim errs As List(Of String) = Nothing
        Dim r As List(Of String) = Nothing
        Dim run = Threading.Tasks.Task.Run(Sub() r = RunScript(sScript, errs))
        Assert.True(run.Wait(10000), "the script did not end: " & sScript)
        errors = errs
        Return r
    End Function

    <Fact>
    Public Sub ScriptEvaluatesExpressionsThroughTheParser()
        Dim errs As List(Of String) = Nothing
        Dim r = RunScript("a = 1.5" & vbCrLf & "B = (A + 2.5) * -2 ^ 2" & vbCrLf & "REPORT(b)", errs)
        Assert.Empty(errs)
        Assert.Equal(-16.0, Double.Parse(r.Single, Globalization.CultureInfo.InvariantCulture))
    End Sub

    <Fact>
    Public Sub ParserKeepsPrecedenceCultureAndNames()
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("sv-SE")
        Try
            Dim p As New clsExpressionParser
            p.AddConstant("FORM.X", 4)
            Assert.Equal(10.5, p.ParseExpression("2 + form.x * 2.125", False))
            Assert.Equal(-9.0, p.ParseExpression("-3^2", True))
            Assert.Equal(0.25, p.ParseExpression("2^-(1+1)", True))
            Assert.Throws(Of ArgumentException)(Function() p.ParseExpression("FORM.Y + 1", True))
            Assert.ThrowsAny(Of Exception)(Function() p.ParseExpression("(1 + 2", True))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub

    <Fact>
    Public Sub StatementsAfterLoopNextAndEndSubRun()
        Dim errs As List(Of String) = Nothing
        Dim r = RunScript(String.Join(vbCrLf, "N = 0", "DO", "N = N + 1", "IF N > 2 THEN EXIT DO", "LOOP", "REPORT(N)",
                                      "FOR I = 1 TO 3", "N = N + I", "NEXT", "REPORT(N)",
                                      "SUB SKIPPED", "REPORT(99)", "END SUB", "REPORT(N + 1)"), errs)
        Assert.Empty(errs)
        Assert.Equal({3.0, 9.0, 10.0}, r.Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray)
    End Sub

    <Fact>
    Public Sub AmpersandInsideACallJoinsItsArgument()
        Dim errs As List(Of String) = Nothing
        Dim r = RunScript(String.Join(vbCrLf, "N = 3", "REPORT(""N="" & N)", "REPORT(TRIM(""x "") & N)"), errs)
        Assert.Empty(errs)
        Assert.Equal({"N=3", "x3"}, r)
    End Sub

    <Fact>
    Public Sub ErrorInsideDoEndsTheScript()
        Dim errs As List(Of String) = Nothing
        Dim r = RunScriptInTime(String.Join(vbCrLf, "DO", "X = 1", "X = NOSUCH(1)", "LOOP", "REPORT(1)"), errs)
        Assert.Empty(r)
        Assert.Equal({"MISSING_FUNCTION@2"}, errs)
    End Sub

    <Fact>
    Public Sub GotoJumpsForwardAndStopsOnAMissingLabel()
        Dim errs As List(Of String) = Nothing
        Dim r = RunScript(String.Join(vbCrLf, "GOTO SKIP", "REPORT(""A"")", "SKIP:", "REPORT(""B"")"), errs)
        Assert.Empty(errs)
        Assert.Equal({"B"}, r)
        r = RunScript(String.Join(vbCrLf, "GOTO NOWHERE", "REPORT(""A"")"), errs)
        Assert.Empty(r)
        Assert.Equal({"MISSING_LABEL@1"}, errs)
    End Sub

    <Fact>
    Public Sub QuotedTextAndCallResultsKeepTheirCharacters()
        Dim errs As List(Of String) = Nothing
        Dim r = RunScript(String.Join(vbCrLf, "N = 3", "REPORT(""it's  ok"")", "S = ""a&b"" & N", "REPORT(S)",
                                      "REPORT(TRIM("" x, y ""))", "C = CHR(65)", "REPORT(C)", "REPORT(ROUND(N / 8, 1))",
                                      "T = TRIM(""t"")  ", "REPORT(T)"), errs)
        Assert.Empty(errs)
        Assert.Equal({"it's  ok", "a&b3", "x, y", "A", "0.4", "t"}, r)
    End Sub

    <Fact>
    Public Sub UnclosedBlocksEndTheScriptWithTheirError()
        For Each c In {({"DO", "X = 1"}, "DO_WITOUH_LOOP@1"), ({"N = 1", "FOR I = 1 TO 2", "X = 1"}, "FOR_WITHOUT_NEXT@2"),
                       ({"IF 1 > 2 THEN", "REPORT(1)"}, "MISSING_ENDIF@1"), ({"SUB S", "REPORT(1)"}, "")}
            Dim errs As List(Of String) = Nothing
            Dim r = RunScriptInTime(String.Join(vbCrLf, c.Item1), errs)
            Assert.Empty(r)
            Assert.Equal(c.Item2, String.Join(",", errs))
        Next
    End Sub

    <Fact>
    Public Sub LowercaseLoopsAndUnspacedCommentsRun()
        Dim errs As List(Of String) = Nothing
        Dim r = RunScriptInTime(String.Join(vbCrLf, "'REPORT(2)", "//REPORT(3)", "do", "exit do", "loop", "REPORT(1)"), errs)
        Assert.Empty(errs)
        Assert.Equal({"1"}, r)
    End Sub

    <Fact>
    Public Sub FormFontIsAStatement()
        Dim errs As List(Of String) = Nothing
        Dim r = RunScript(String.Join(vbCrLf, "FORM.FONT(""Arial"", 12)", "REPORT(1)"), errs)
        Assert.Empty(errs)
        Assert.Equal({"1"}, r)
    End Sub

    <Fact>
    Public Sub ASecondFormShowGivesItsOwnValues()
        Dim shown As Integer = 0
        Dim errs As List(Of String) = Nothing
        Dim r As List(Of String)
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.OfType(Of ScriptForm).Where(Function(x) x.Visible).ToList
                                       shown += 1
                                       f.Controls.OfType(Of CheckBox).Single.Checked = shown = 2
                                       CType(f.Controls("BtnOk"), Button).PerformClick()
                                   Next
                               End Sub
            t.Start()
            r = RunScript(String.Join(vbCrLf, "FORM.ADDCHECKBOX(""C"", ""c"")", "FORM.SHOW", "REPORT(FORM.C)", "FORM.SHOW", "REPORT(FORM.C)"), errs)
        End Using
        Assert.Empty(errs)
        Assert.Equal({"0", "-1"}, r)
    End Sub

End Class
