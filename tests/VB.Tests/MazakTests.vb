Imports MazView
Imports F = MazView.clsMazak.cMazFormat

Public Class MazakTests

    Friend Shared Function Data(ByVal sName As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "maz", sName)
    End Function

    ''' <summary>
    ''' A file with the given extension and text; "{HDR}" stands for a 128-character M32 header
    ''' record, "{n}" for Chr(n).
    ''' </summary>
    Private Shared Function Make(ByVal sExt As String, ByVal sText As String) As String
        Dim f As String = Path.Combine(Path.GetTempPath, "maz" & Guid.NewGuid.ToString("N") & sExt)
        sText = sText.Replace("{HDR}", "110001" & New String("0"c, 118) & "2101")
        sText = Text.RegularExpressions.Regex.Replace(sText, "\{(\d+)\}", Function(m) Chr(CInt(m.Groups(1).Value)))
        File.WriteAllBytes(f, Encoding.Default.GetBytes(sText))
        Return f
    End Function

    <Theory>
    <InlineData(".t6m", "x", F.T6MBIN)>
    <InlineData(".pbd", "x", F.MATRIXMILL)>
    <InlineData(".pbf", "x", F.MATRIXTURN)>
    <InlineData(".pbh", "x", F.SMART)>
    <InlineData(".m6m", "x", F.M6MBIN)>
    <InlineData(".m32", "x", F.M32BIN)>
    <InlineData(".tps", "x", F.T32BIN)>
    <InlineData(".maz", "{1}{0}{0}{0}", F.MATRIXMILLMAZ)>
    <InlineData(".txt", "§§§§§§ 0100", F.XNET)>
    <InlineData(".maz", "(C)[]{13}{13}{10}{12}{13}{13}{10}{2}{HDR}{3}00{4}{13}{13}{10}", F.STELLA_NEW_WITH_CRCRLF)>
    <InlineData(".txt", "TAPE_MARK{13}{10}{HDR}{13}{10}", F.CIMCO_NEW)>
    <InlineData(".txt", "{22}{HDR}{13}{10}", F.CIMCO_2)>
    <InlineData(".txt", "{HDR}{13}{10}{HDR}{13}{10}", F.CIMCO_OLD)>
    <InlineData(".txt", "{30}{2}{HDR}{13}{10}", F.FACIT1060)>
    <InlineData(".txt", "p2_100{13}{10}", F.MZ)>
    <InlineData(".txt", "{4}p08{2}{HDR}{3}", F.STELLA_OLD_T1)>
    <InlineData(".txt", "{2}{HDR}{3}00{4}", F.STELLA_OLD)>
    <InlineData(".txt", "TAPE_MARK{10}{10}{10}{10}{10}{10}{10}{10}{10}{10}", F.MAZAK_CMT)>
    <InlineData(".txt", "xxxxxxxxxxxxxxxx", F.LYDDEKKER)>
    <InlineData(".txt", "{HDR}{3}{4}", F.LYDDEKKER_OLD)>
    <InlineData(".txt", "N10 G01 X1.{13}{10}", F.EIA)>
    <InlineData(".txt", "N10 G01 X1. é{13}{10}", F.NOT_VALID)>
    Public Sub FileFormatDetected(ByVal sExt As String, ByVal sText As String, ByVal expected As clsMazak.cMazFormat)
        Dim f As String = Make(sExt, sText)
        Try
            Assert.Equal(expected, clsMazak.CheckFileFormat(f))
        Finally
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub MissingFileIsNotValid()
        Assert.Equal(F.C_FORMAT_UNKNOWN, clsMazak.CheckFileFormat(Data("missing.maz")))
    End Sub

    <Theory>
    <InlineData(".maz", "(C)[]{13}{13}{10}{12}{13}{13}{10}{2}{HDR}{3}00{4}{13}{13}{10}")>
    <InlineData(".txt", "TAPE_MARK{10}{10}{10}{10}{10}{10}{10}{10}{10}{10}")>
    Public Sub FormatWithoutConverterIsNotConverted(ByVal sExt As String, ByVal sText As String)
        Dim f As String = Make(sExt, sText)
        Try
            Assert.False(clsMazak.ConvertMazakProg(f, f & ".out"))
            Assert.False(File.Exists(f & ".out"))
        Finally
            File.Delete(f)
        End Try
    End Sub

    <Fact>
    Public Sub ShortT1TableListsOnlyItsEntries()
        Dim f As String = Make(".txt", "X0A1E{13}{10}")
        Try
            Dim nums() As String = Nothing, names() As String = Nothing, sizes() As String = Nothing, dates() As String = Nothing
            Assert.Equal(1, New clsMazak().GetProgramNumbers(f, clsMazak.cMazTypes.T1, nums, names, sizes, dates))
            Assert.Equal({"1"}, nums)
            Assert.Equal({"20"}, sizes)
        Finally
            File.Delete(f)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the work and closes each message box that it shows, so that a failed conversion fails
    ''' the test instead of waiting; returns how many were closed.
    ''' </summary>
    Private Shared Function BoxesClosed(ByVal work As Action) As Integer
        Dim n As Integer = 0
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.OfType(Of Form).ToList
                                       n += 1
                                       f.Close()
                                   Next
                               End Sub
            t.Start()
            work()
        End Using
        Return n
    End Function

    ''' <summary>
    ''' As the program's Mazak tab does it: convert to a temporary file, find the machine type
    ''' there, and show that file in ctlMazFileView.
    ''' </summary>
    <Theory>
    <InlineData("m32.maz")>
    <InlineData("cimco.txt")>
    <InlineData("cimconew.txt")>
    Public Sub ConvertedAndShown(ByVal sName As String)
        Dim tmp As String = Path.GetTempFileName
        Try
            Assert.Equal(0, BoxesClosed(Sub() Assert.True(clsMazak.ConvertMazakProg(Data(sName), tmp))))
            Assert.Equal(F.STELLA_NEW, clsMazak.CheckFileFormat(tmp))
            Dim eType As clsMazak.cMazTypes = clsMazak.GetMachineType(tmp)
            Assert.Equal(clsMazak.cMazTypes.M32, eType)
            Using view As New ctlMazFileView
                view.Filename = tmp
                view.MazakType = clsMazak.MazTypeToStr(eType)
                view.ShowFile(False)
                Dim list = view.Controls.OfType(Of ListView).Single
                Assert.Equal(1, list.Items.Count)
            End Using
        Finally
            File.Delete(tmp)
        End Try
    End Sub

End Class
