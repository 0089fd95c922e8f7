' Builds a list of the programs and data blocks held in a saved machine transfer file, decoding
' each reply line according to the control type passed in. GetProgramNumbers walks the file's
' lines and skips those starting with "(" or a form feed. Each remaining line whose header is STX
' and "110" becomes one entry of four parallel arrays: number, name, size and date. Fields sit at
' fixed positions as hex digits, in a layout that differs per control type, and names come from
' RkHex2Text, the raw line text, or localized labels from _language. Values built on one line can
' carry over to the next (T4), because they are cleared only after an entry is stored.
Option Explicit On

Partial Public Class clsMazak


#Region "   GetProgramNumbers"
    ''' <summary>
    ''' Returns the number of entries written, and the four ByRef arrays are grown in step so index
    ''' n of each describes the same entry. A missing file returns 0 and leaves the arrays as passed
    ''' in, and so does a file with no matching lines. Entries are stored in file order, with no
    ''' removal of duplicates.
    ''' </summary>
    Public Function GetProgramNumbers(ByVal sCheckFileName As String, ByVal eMazakType As cMazTypes, ByRef ProgramNumbers() As String, ByRef ProgramString() As String, ByRef Sizes() As String, ByRef Dates() As String) As Integer
        Dim iSize As Integer
        ' iCurProg is both the next free array index and the running count that is returned.
        Dim iCurProg As Integer = 0
        Dim strHex As String, strHex2 As String
        ' These four hold the entry under construction. They are cleared only after an entry is
        ' appended, so a field that no reply case sets keeps its empty value, or for T4 a value
        ' taken from an earlier line.
        Dim sProgramString As String = "", sProgNo As String = "", sDate As String = "", sSize As String = ""
        Dim bReadNext As Boolean = False
        Dim strReply As String
        Dim Upper As String


        If System.IO.File.Exists(sCheckFileName) = False Then Return (0)

        Dim FileData() As String = ReadLines(sCheckFileName, 10000)
        Dim StartLine As String = ""
        For Each line As String In FileData

            ' Lines beginning with "(" or a form feed are passed over entirely and never produce
            ' an entry.
            If Left(line, 1) <> "(" And Left(line, 1) <> vbFormFeed Then
                If StartLine = "" Then StartLine = line
                bReadNext = False

                ' T1 holds a single table on the first examined line. It has 16 entries of 4
                ' characters each, starting at position 2: a 2-digit hex start value followed by a
                ' 2-digit hex end value. An entry is listed when either value is not "00" and both
                ' read as hex, and its program number is its position in the table, from 1 to 16.
                If eMazakType = cMazTypes.T1 Then
                    For i As Integer = 0 To 15
                        strHex = Mid(line, i * 4 + 2, 2)
                        strHex2 = Mid(line, i * 4 + 2 + 2, 2)
                        If strHex <> "00" Or strHex2 <> "00" Then
                            sProgNo = CStr(i + 1)
                            ' Every T1 entry gets the same label, the localized "Program {0}"
                            ' format filled with an empty argument, and a date of "*".
                            sProgramString = String.Format(_language.GetText("Program", "Program {0}"), "")
                            sDate = "*"
                            Try
                                ' Size is end minus start. Example: "103A" at positions 2-5 gives
                                ' 0x3A - 0x10 = 58 - 16 = 42. If either value does not read as
                                ' hex, CInt throws, the Catch drops that entry, and the arrays are
                                ' not grown for it.
                                sSize = CStr(CInt("&H" & strHex2) - CInt("&H" & strHex))
                                ' All four arrays are grown together before filling, which keeps
                                ' them the same length.
                                ReDim Preserve ProgramNumbers(iCurProg)
                                ReDim Preserve ProgramString(iCurProg)
                                ReDim Preserve Dates(iCurProg)
                                ReDim Preserve Sizes(iCurProg)
                                ProgramNumbers(iCurProg) = sProgNo
                                ProgramString(iCurProg) = sProgramString
                                Dates(iCurProg) = sDate
                                Sizes(iCurProg) = sSize
                                iCurProg = iCurProg + 1
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                    ' T1 returns after the first line that is not skipped, so later lines in the
                    ' file are never read.
                    Return (iCurProg)
                End If

                ' A line is decoded only when its first four characters are STX followed by "110",
                ' because bReadNext has just been set False for this line.
                If Left(line, 4) = STX & "110" Or bReadNext = True Then
                    ' The reply code is the six characters after STX, such as "110001", and it
                    ' selects how the rest of the line is read.
                    strReply = Mid(line, 2, 6)
                    ' Unlike the T1 path, none of the conversions below sit inside a Try. A field
                    ' that does not read as hex therefore makes the conversion throw out of the
                    ' function.
                    Select Case eMazakType
                        Case cMazTypes.T2, cMazTypes.T3
                            Select Case strReply
                                Case "110001", "110005", "110009"
                                    ' Numeric fields here store two bytes with the low byte first:
                                    ' the pair at 10-11 is the low byte and the pair at 12-13 is
                                    ' the high byte. The pairs are swapped back before conversion.
                                    strHex2 = Mid(line, 10, 2)
                                    strHex = Mid(line, 12, 2)
                                    ' Example: characters 10-13 reading "E803" become "&H03E8" =
                                    ' 1000, giving "1000", and a value of 42 becomes "0042". Str
                                    ' puts a leading space before positive numbers, hence the Trim
                                    ' before padding to four digits.
                                    sProgNo = Right("0000" & Trim(Str(Val("&H" & strHex & strHex2))), 4)
                                    ' The name is the 22 characters from position 64, passed
                                    ' through RkHex2Text.
                                    sProgramString = RkHex2Text(Mid(line, 64, 22))
                                    strHex2 = Mid(line, 18, 2)
                                    strHex = Mid(line, 20, 2)
                                    ' Size uses the same low-byte-first order, taken from
                                    ' positions 18-21.
                                    sSize = CStr(CInt("&H" & strHex & strHex2))
                                Case "110200", "110300", "110400"
                                    ' Non-program blocks get a localized label and the fixed
                                    ' program number "0000".
                                    sProgramString = _language.GetText("ToolData", "Verktygsdata") 'Get Tool data
                                    sProgNo = "0000"
                                Case "110500"
                                    sProgramString = _language.GetText("CutData", "Skärdata")
                                    sProgNo = "0000"
                                Case "110600"
                                    sProgramString = _language.GetText("Parameters", "Parametrar")
                                    sProgNo = "0000"
                                Case "110700"
                                    sProgramString = _language.GetText("ChuckData", "Chuckdata")
                                    sProgNo = "0000"
                                ' These reply codes skip the rest of the loop body, so they add no
                                ' entry.
                                Case "110101", "110105", "110109"
                                    'Next block
                                    Continue For
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "0000"
                            End Select

                        Case cMazTypes.T4
                            Select Case strReply
                                ' For T4 a program spans two lines. This header line supplies the
                                ' number (positions 10-13) and the size (30-33), both low byte
                                ' first. Continue For then leaves them in sProgNo and sSize
                                ' without storing an entry.
                                Case "110081", "110083"
                                    strHex2 = Mid(line, 10, 2)
                                    strHex = Mid(line, 12, 2)
                                    ' CStr adds no leading space, so no Trim is needed before
                                    ' padding to four digits.
                                    sProgNo = Right("0000" & CStr(CInt("&H" & strHex & strHex2)), 4)
                                    strHex2 = Mid(line, 30, 2)
                                    strHex = Mid(line, 32, 2)
                                    sSize = CStr(CInt("&H" & strHex & strHex2))
                                    Continue For
                                ' The "110400" line that follows supplies the 22-character name
                                ' from position 34. It is then stored together with the number and
                                ' size kept from the header line. If no header came before it,
                                ' number and size are empty.
                                Case "110400"
                                    sProgramString = RkHex2Text(Mid(line, 34, 22))
                                Case "110100"
                                    sProgramString = _language.GetText("ToolData", "Verktygsdata") 'Get Tool data
                                    sProgNo = "0000"
                                Case "110200"
                                    sProgramString = _language.GetText("CutData", "Skärdata")
                                    sProgNo = "0000"
                                Case "110300"
                                    sProgramString = _language.GetText("Parameters", "Parametrar")
                                    sProgNo = "0000"
                                Case "110800"
                                    sProgramString = _language.GetText("ChuckData", "Chuckdata")
                                    sProgNo = "0000"
                                ' These reply codes add no entry.
                                Case "110500", "110600", "110700"
                                    'Next block
                                    Continue For
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "0000"
                            End Select

                        Case cMazTypes.M2
                            Select Case strReply
                                Case "110001"

                                    ' M2 headers hold the program number at positions 16-19 and
                                    ' the size at 8-11, each as two bytes with the low byte first,
                                    ' as for T2.
                                    strHex2 = Mid(line, 16, 2)
                                    strHex = Mid(line, 18, 2)
                                    sProgNo = Right("0000" & Trim(Str(Val("&H" & strHex & strHex2))), 4)
                                    strHex2 = Mid(line, 8, 2)
                                    strHex = Mid(line, 10, 2)
                                    sSize = Trim(CStr(CInt("&H" & strHex & strHex2)))
                                    sProgramString = _language.GetText("DialogData", "Dialog")

                                Case "110002"
                                    strHex2 = Mid(line, 16, 2)
                                    strHex = Mid(line, 18, 2)
                                    sProgNo = Right("0000" & Trim(Str(Val("&H" & strHex & strHex2))), 4)
                                    ' EIA entries read no size, so Sizes gets an empty string for
                                    ' them.
                                    sProgramString = "EIA"
                                Case "110101"
                                    sProgramString = _language.GetText("ToolData", "Verktygsdata")
                                    sProgNo = "0000"
                                Case "110200"
                                    sProgramString = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                                    sProgNo = "0000"
                                Case "110300"
                                    sProgramString = _language.GetText("Parameters", "Parametrar")
                                    sProgNo = "0000"
                                Case "110400"
                                    sProgramString = _language.GetText("ToolComp", "Verktygskompensering")
                                    sProgNo = "0000"
                                Case "110500"
                                    sProgramString = "KOMP.DETALJ"
                                    sProgNo = "0000"
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "0000"
                            End Select

                        Case cMazTypes.T32
                            Select Case strReply
                                Case "110001", "110002", "110003"
                                    ' T32 reads four hex digits directly, in the order written,
                                    ' without swapping byte pairs. For example, "&h" followed by
                                    ' "03E8" gives 1000, padded to "1000".
                                    Upper = "&h" & Mid(line, 16, 4)
                                    sProgNo = Right("0000" & CStr(CInt(Upper)), 4)
                                    sProgramString = RkHex2Text(Mid(line, 24, 22))
                                    ' Size comes from positions 8-11 and a date value from 20-23,
                                    ' both read as plain four-digit hex. The date is stored as its
                                    ' decimal number, not as a formatted date. Apart from the "*"
                                    ' of T1, this is the only case that fills Dates.
                                    Upper = "&h" & Mid(line, 8, 4)
                                    sSize = CStr(CInt(Upper))
                                    Upper = "&h" & Mid(line, 20, 4)
                                    sDate = CStr(CInt(Upper))

                                Case "110101"
                                    sProgramString = _language.GetText("ToolData", "Verktygsdata") 'Get Tool data
                                    sProgNo = "0000"
                                Case "110301"
                                    sProgramString = _language.GetText("UserParameters", "Kundparametrar")
                                    sProgNo = "0000"
                                Case "110401"
                                    sProgramString = _language.GetText("ToolComp", "Verktygskompensering")
                                    sProgNo = "0000"
                                Case "110601"
                                    sProgramString = _language.GetText("ChuckData", "Chuckdata")
                                    sProgNo = "0000"
                                Case "110701"
                                    sProgramString = _language.GetText("CutData", "Skärdata")
                                    sProgNo = "0000"
                                Case "110302"
                                    sProgramString = _language.GetText("MachineParameters", "Maskinparametrar")
                                    sProgNo = "0000"
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "0000"
                            End Select

                        Case cMazTypes.M32
                            Select Case strReply
                                Case "110001", "110002"
                                    ' Same layout as T32 but without the date, so Dates gets an
                                    ' empty string.
                                    Upper = "&h" & Mid(line, 16, 4)
                                    sProgNo = Right("0000" & CStr(CInt(Upper)), 4)
                                    sProgramString = RkHex2Text(Mid(line, 24, 22))
                                    Upper = "&h" & Mid(line, 8, 4)
                                    sSize = CStr(CInt(Upper))
                                Case "110100"
                                    sProgramString = _language.GetText("ToolData", "Verktygsdata") 'Get Tool data
                                    sProgNo = "0000"
                                Case "110201"
                                    sProgramString = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                                    sProgNo = "0000"
                                Case "110301"
                                    sProgramString = _language.GetText("Parameters", "Parametrar")
                                    sProgNo = "0000"
                                Case "110401"
                                    sProgramString = _language.GetText("ToolComp", "Verktygskompensering")
                                    sProgNo = "0000"
                                Case "110501"
                                    sProgramString = _language.GetText("FixturePos", "Fixture position")
                                    sProgNo = "0000"
                                Case "110801"
                                    sProgramString = _language.GetText("MacroData", "Macro Variabler")
                                    sProgNo = "0000"
                                Case "110901"
                                    sProgramString = "INGREPPSTID"
                                    sProgNo = "0000"
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "0000"
                            End Select

                        Case cMazTypes.MPLUS
                            Select Case strReply
                                Case "110001", "110002"
                                    ' MPLUS program numbers are eight hex digits from position 16,
                                    ' converted with CLng because eight hex digits can exceed the
                                    ' Integer range, then padded to eight digits. For example,
                                    ' "000003E8" gives "00001000".
                                    Upper = "&h" & Mid(line, 16, 8)
                                    sProgNo = Right("0000000" & Trim(CStr(CLng(Upper))), 8)
                                    ' The name is 32 characters from position 28, passed through
                                    ' RkHex2Text. No size is read, so Sizes stays empty for these
                                    ' entries.
                                    sProgramString = RkHex2Text(Mid(line, 28, 32))
                                Case "110101"
                                    sProgramString = _language.GetText("ToolData", "Verktygsdata") 'Get Tool data
                                    ' Data blocks use the eight-digit "00000000" to match the
                                    ' width of program numbers for this type.
                                    sProgNo = "00000000"
                                Case "110201"
                                    sProgramString = _language.GetText("ToolComp", "Verktygskompensering")
                                    sProgNo = "00000000"
                                Case "110301"
                                    sProgramString = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                                    sProgNo = "00000000"
                                Case "110501"
                                    sProgramString = _language.GetText("CutData", "Skärdata")
                                    sProgNo = "00000000"
                                Case "110601"
                                    sProgramString = _language.GetText("FixturePos", "Fixture position")
                                    sProgNo = "00000000"
                                Case "110701"
                                    sProgramString = _language.GetText("UserParameters", "Kundparametrar")
                                    sProgNo = "00000000"
                                Case "110702"
                                    sProgramString = _language.GetText("MachineParameters", "Maskinparametrar")
                                    sProgNo = "00000000"
                                Case "110801"
                                    sProgramString = _language.GetText("ExtraFixturePos", "Extra Fixturläge")
                                    sProgNo = "00000000"
                                Case "110901"
                                    sProgramString = _language.GetText("MacroData", "Macro Variabler")
                                    sProgNo = "00000000"
                                Case "110C01"
                                    sProgramString = _language.GetText("ServiceData", "Service")
                                    sProgNo = "00000000"
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "00000000"
                            End Select

                        Case cMazTypes.TPLUS
                            Select Case strReply
                                Case "110001", "110002"
                                    ' TPLUS reads only four hex digits for the number but pads it
                                    ' to eight like the other PLUS types, and Val parses the "&h"
                                    ' prefix. For example, "03E8" gives "00001000".
                                    Upper = "&h" & Mid(line, 16, 4)
                                    sProgNo = Right("0000000" & Trim(CStr(Val(Upper))), 8)
                                    ' The name is 32 characters from position 24, and no size is
                                    ' read.
                                    sProgramString = RkHex2Text(Mid(line, 24, 32))
                                Case "110101"
                                    sProgramString = _language.GetText("ToolData", "Verktygsdata") 'Get Tool data
                                    sProgNo = "00000000"
                                Case "110201"
                                    sProgramString = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                                    sProgNo = "00000000"
                                Case "110301"
                                    sProgramString = _language.GetText("UserParameters", "Kundparametrar")
                                    sProgNo = "00000000"
                                Case "110302"
                                    sProgramString = _language.GetText("MachineParameters", "Maskinparametrar")
                                    sProgNo = "00000000"
                                Case "110401"
                                    sProgramString = _language.GetText("ToolComp", "Verktygskompensering")
                                    sProgNo = "00000000"
                                Case "110501"
                                    sProgramString = "VISA FIXTUR"
                                    sProgNo = "00000000"
                                Case "110601"
                                    sProgramString = _language.GetText("ChuckData", "Chuckdata")
                                    sProgNo = "00000000"
                                Case "110701"
                                    sProgramString = _language.GetText("CutData", "Skärdata")
                                    sProgNo = "00000000"
                                Case "110901"
                                    sProgramString = "VERKTYGSLIV"
                                    sProgNo = "00000000"
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "00000000"
                            End Select

                        Case cMazTypes.M640
                            Select Case strReply
                                Case "110001", "110002"
                                    ' Same number layout as MPLUS, but the name field is 96
                                    ' characters from position 28.
                                    Upper = "&h" & Mid(line, 16, 8)
                                    sProgNo = Right("0000000" & Trim(CStr(CLng(Upper))), 8)
                                    sProgramString = RkHex2Text(Mid(line, 28, 96))
                                Case "110101"
                                    sProgramString = _language.GetText("ToolData", "Verktygsdata") 'Get Tool data
                                    sProgNo = "00000000"
                                Case "110201"
                                    sProgramString = _language.GetText("ToolComp", "Verktygskompensering")
                                    sProgNo = "00000000"
                                Case "110301"
                                    sProgramString = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                                    sProgNo = "00000000"
                                Case "110501"
                                    sProgramString = _language.GetText("CutData", "Skärdata")
                                    sProgNo = "00000000"
                                Case "110601"
                                    sProgramString = _language.GetText("FixturePos", "Fixture position")
                                    sProgNo = "00000000"
                                Case "110701"
                                    sProgramString = _language.GetText("UserParameters", "Kundparametrar")
                                    sProgNo = "00000000"
                                Case "110702"
                                    sProgramString = _language.GetText("MachineParameters", "Maskinparametrar")
                                    sProgNo = "00000000"
                                Case "110801"
                                    sProgramString = _language.GetText("ExtraFixturePos", "Extra Fixturläge")
                                    sProgNo = "00000000"
                                Case "110901"
                                    sProgramString = _language.GetText("MacroData", "Macro Variabler")
                                    sProgNo = "00000000"
                                Case "110C01"
                                    sProgramString = _language.GetText("ServiceData", "Service")
                                    sProgNo = "00000000"
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "00000000"
                            End Select

                        Case cMazTypes.T640, cMazTypes.MT640, cMazTypes.MT640PRO, cMazTypes.MATRIXMILL, cMazTypes.MATRIXTURN, cMazTypes.SMART
                            Select Case strReply
                                Case "110001", "110002"
                                    Upper = "&h" & Mid(line, 16, 8)
                                    ' For this group the number is eight hex digits converted with
                                    ' CDbl, then padded to eight digits.
                                    sProgNo = Right("0000000" & Trim(CStr(CDbl(Upper))), 8)
                                    ' The name is length-prefixed: the two hex digits at 28-29
                                    ' give its length, and that many characters from position 30
                                    ' are taken as they stand, without RkHex2Text. Example: "0A"
                                    ' takes 10 characters, positions 30-39.
                                    iSize = CInt("&h" & Mid(line, 28, 2))
                                    sProgramString = Mid(line, 30, iSize)
                                    ' Size is four hex digits at positions 8-11, read in written
                                    ' order.
                                    Upper = "&h" & Mid(line, 8, 4)
                                    sSize = CStr(CInt(Upper))
                                ' Every other reply code for these types is still stored, as
                                ' unknown data with number "00000000".
                                Case Else
                                    sProgramString = _language.GetText("UnknownData", "Okänd data")
                                    sProgNo = "00000000"
                            End Select
                    End Select


                    ' Each decoded line that reaches here appends one entry. ReDim Preserve grows
                    ' each array to iCurProg+1 elements, keeping earlier entries and keeping the
                    ' four arrays equal in length.
                    ReDim Preserve ProgramNumbers(iCurProg)
                    ReDim Preserve ProgramString(iCurProg)
                    ReDim Preserve Dates(iCurProg)
                    ReDim Preserve Sizes(iCurProg)
                    ProgramNumbers(iCurProg) = sProgNo
                    ProgramString(iCurProg) = sProgramString
                    Dates(iCurProg) = sDate
                    Sizes(iCurProg) = sSize
                    ' Clearing after storing stops one entry's fields from leaking into the next.
                    ' It is also why the T4 header values survive only until their name line is
                    ' stored.
                    sProgNo = "" : sProgramString = "" : sDate = "" : sSize = ""
                    iCurProg = iCurProg + 1
                End If
            End If
        Next
        ' Returns how many entries were appended. When at least one was added, this equals the
        ' length of each array.
        Return (iCurProg)


    End Function
#End Region

End Class
