' Reads the header block of a Mazak data file and names what it holds: for program blocks, the
' program number and its filename comment; for other data blocks, a fixed label. The block must
' start with STX followed by "110", and the six characters after STX then select the case within
' each machine type. Program numbers are read as hexadecimal text, converted to decimal and
' left-padded with zeros. Most labels come from _language.GetText with a Swedish default, though
' some machine types use fixed text. Any block or machine type that matches nothing yields an
' empty string.
#Region "Imports"

Imports System.Math

#End Region

Partial Public Class clsMazak

#Region "Funktioner"

    'Plocka ut information om filnamn
#Region "GetProgram"
    ''' <summary>
    ''' Returns one of three things for a program block, checked in this order: the filename comment
    ''' when bOnlyFirst is True, the padded program number when bOnlyProgNo is True, otherwise
    ''' "Program " followed by the number. For non-program blocks both flags are ignored and only
    ''' the label is returned. A block that does not begin with STX &amp; "110", or a machine type
    ''' not listed below, gives "". Offsets and lengths differ per machine type, so a new type needs
    ''' its own Case with its own positions.
    ''' </summary>
    Public Function GetProgram(ByVal sMazBlock As String, ByVal eMazakType As cMazTypes, Optional ByVal bOnlyProgNo As Boolean = False, Optional ByVal bOnlyFirst As Boolean = False) As String
        'Dekarera variabler
        Dim sKommentar As String = ""
        ' Holds the decimal program number as text, zero-padded to 4 digits for the older types
        ' and to 8 for MPLUS, TPLUS, M640 and the T640 group.
        Dim sBlock As String = ""
        ' Visual Basic names are not case-sensitive, so every sHEX below is this same variable; it
        ' holds "&h" plus the hex digits so that Val, CLng or CDbl read it as hexadecimal.
        Dim sHex As String
        ' sHEX1 and sHEX2 are used only by the byte-swapping types (T2, T3, T4, M2): sHEX2 takes
        ' the first pair of hex characters and sHEX1 the second, and they are joined as sHEX1 &
        ' sHEX2.
        Dim sHEX1 As String
        Dim sHEX2 As String
        ' Length in characters of the plain-text comment; set only by the T640 group, where it is
        ' read from a two-digit hex field.
        Dim iLength As Integer

        'Kolla om det är kommentarsblock
        If Left(sMazBlock, 4) = STX & "110" Then
            'Plocka blockets typ
            Select Case eMazakType
                ' T1 shares its layout with T32 and M32: a 4-digit hex program number at position
                ' 16 and a 22-character hex-encoded comment at position 24.
                Case cMazTypes.T1
                    ' Position 2 is the first character after STX, so these six characters are the
                    ' "110" already checked plus three more that give the block kind.
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110001", "110002"
                            'Kolla var programnr finns
                            sHEX = "&h" & Mid$(sMazBlock, 16, 4)
                            ' The four hex digits are read big-endian as written: "00FF" gives
                            ' Val("&h00FF") = 255, Trim turns it into "255", and Right$("0000255",
                            ' 4) gives "0255". A value wider than four decimal digits keeps only
                            ' its last four.
                            sBlock = Right$("0000" & Trim(Val(sHEX)), 4)

                            'Plocka ut filnamnskommentar
                            sKommentar = RkHex2Text(Mid$(sMazBlock, 24, 22))

                            ' bOnlyFirst wins over bOnlyProgNo when both are True, so callers that
                            ' want the number must leave bOnlyFirst False.
                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    ' Only the T1, T2 and T3 branches translate this caption
                                    ' through _language; all other types build "Program " & number
                                    ' directly.
                                    Return String.Format(_language.GetText("Program", "Program {0}"), sBlock)
                                End If
                            End If
                        ' Non-program blocks carry no program number, so only the translated label
                        ' is returned, whatever the two flags say.
                        Case "110101"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110301"
                            sKommentar = _language.GetText("UserParameters", "Kundparametrar")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110401"
                            sKommentar = _language.GetText("ToolComp", "Verktygskompensering")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110601"
                            sKommentar = _language.GetText("ChuckData", "Chuckdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110701"
                            sKommentar = _language.GetText("CutData", "Skärdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110302"
                            sKommentar = _language.GetText("MachineParameters", "Maskinparametrar")
                            sBlock = "0000"
                            Return sKommentar
                        ' Any other code starting with "110" still counts as a valid header for T1
                        ' and is reported as unknown data rather than as "".
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "0000"
                            Return sKommentar
                    End Select
                ' T2 and T3 share one layout: the program number sits at positions 10 to 13 with
                ' its bytes stored low byte first, and the comment starts at position 64.
                Case cMazTypes.T2, cMazTypes.T3
                    Select Case Mid$(sMazBlock, 2, 6)
                        ' Three block codes mark a program for these types; all three are decoded
                        ' the same way.
                        Case "110001", "110005", "110009"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX2 = Mid$(sMazBlock, 10, 2)
                            ' The two hex pairs are swapped before conversion. For example,
                            ' characters "E803" at position 10 give sHEX2 = "E8" and sHEX1 = "03",
                            ' so the value read is &H03E8 = 1000, and the result is "1000".
                            sHEX1 = Mid$(sMazBlock, 12, 2)
                            ' Str$ puts a leading space before a positive number, so Trim is
                            ' needed here; without it the space would count in the Right$ and
                            ' "0010" would become " 10" for the value 10.
                            sBlock = Right$("0000" & Trim(Str$(Val("&H" & sHEX1 & sHEX2))), 4)

                            'Plocka ut filnamnskommentar
                            sKommentar = RkHex2Text(Mid$(sMazBlock, 64, 22))

                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return String.Format(_language.GetText("Program", "Program {0}"), sBlock)
                                End If
                            End If
                        ' These three codes all map to the same tool-data label.
                        Case "110200", "110300", "110400"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110500"
                            sKommentar = _language.GetText("CutData", "Skärdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110600"
                            sKommentar = _language.GetText("Parameters", "Parametrar")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110700"
                            sKommentar = _language.GetText("ChuckData", "Chuckdata")
                            sBlock = "0000"
                            Return sKommentar
                        ' These codes return their label without setting sKommentar or sBlock,
                        ' unlike the neighbouring cases; the effect is the same because the
                        ' function returns at once.
                        Case "110101", "110105", "110109"
                            Return _language.GetText("OtherData", "Annan data")
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "0000"
                            Return sKommentar
                    End Select
                ' T4 uses the same swapped-byte number field at positions 10 to 13 as T2 and T3,
                ' but its program block holds no comment field, and its filename comment lives in
                ' the separate 110400 block.
                Case cMazTypes.T4
                    'Plocka blockets typ
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110081", "110083"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX2 = Mid$(sMazBlock, 10, 2)
                            sHEX1 = Mid$(sMazBlock, 12, 2)
                            ' CInt reads the "&H"-prefixed string as hexadecimal. With "0A00" at
                            ' position 10 the string is "&H000A", giving 10, and Right$("000010",
                            ' 4) gives "0010". No Trim is needed because CInt's text has no
                            ' leading space.
                            sBlock = Right$("0000" & CInt("&H" & sHEX1 & sHEX2), 4)
                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    ' This branch and every type after it build the caption as a
                                    ' fixed literal, so it is not translated.
                                    Return "Program " & sBlock
                                End If
                            End If
                        ' The comment is read from position 34 of this block and returned
                        ' directly, ignoring bOnlyFirst and bOnlyProgNo.
                        Case "110400"
                            'Plocka ut filnamnskommentar
                            sKommentar = RkHex2Text(Mid$(sMazBlock, 34, 22))
                            Return sKommentar
                        Case "110100"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110200"
                            sKommentar = _language.GetText("CutData", "Skärdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110300"
                            sKommentar = _language.GetText("Parameters", "Parametrar")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110800"
                            sKommentar = _language.GetText("ChuckData", "Chuckdata")
                            sBlock = "0000"
                            Return sKommentar
                        ' These codes return a fixed Swedish literal instead of a _language
                        ' lookup.
                        Case "110500", "110600", "110700"
                            Return "Annan data"
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "0000"
                            Return sKommentar
                    End Select
                ' M2 blocks carry the program number little-endian at positions 16 to 19 and no
                ' comment text; the first item returned is a fixed word naming the block kind.
                Case cMazTypes.M2
                    'Plocka blockets typ
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110001"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX2 = Mid$(sMazBlock, 16, 2)
                            ' Same swap as the T2 branch but four characters further on:
                            ' characters "2C01" at position 16 become "&H012C" = 300, giving
                            ' "0300".
                            sHEX1 = Mid$(sMazBlock, 18, 2)
                            sBlock = Right$("0000" & Trim(Str$(Val("&H" & sHEX1 & sHEX2))), 4)

                            ' With bOnlyFirst, code 110001 yields "DIALOG" and code 110002 yields
                            ' "EIA", so callers can tell the two program kinds apart.
                            sKommentar = "DIALOG"

                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return "Program " & sBlock
                                End If
                            End If
                        ' Decoded exactly like 110001; only the fixed word in sKommentar differs.
                        Case "110002"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX2 = Mid$(sMazBlock, 16, 2)
                            sHEX1 = Mid$(sMazBlock, 18, 2)
                            sBlock = Right$("0000" & Trim(Str$(Val("&H" & sHEX1 & sHEX2))), 4)

                            sKommentar = "EIA"

                            ' bOnlyFirst is checked before bOnlyProgNo, as for block code 110001.
                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return "Program " & sBlock
                                End If
                            End If
                        Case "110101"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110200"
                            sKommentar = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110300"
                            sKommentar = _language.GetText("Parameters", "Parametrar")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110400"
                            sKommentar = _language.GetText("ToolComp", "Verktygskompensering")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110500"
                            sKommentar = "KOMP.DETALJ"
                            sBlock = "0000"
                            Return sKommentar
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "0000"
                            Return sKommentar
                    End Select
                ' T32 matches T1 in layout and block codes; the only difference is the
                ' untranslated "Program " caption.
                Case cMazTypes.T32
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110001", "110002"
                            'Kolla var programnr finns
                            sHEX = "&h" & Mid$(sMazBlock, 16, 4)
                            ' Example: "1234" at position 16 is &h1234 = 4660, so the result is
                            ' "4660".
                            sBlock = Right$("0000" & (Trim(Val(sHEX))), 4)
                            sKommentar = RkHex2Text(Mid$(sMazBlock, 24, 22))

                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return "Program " & sBlock
                                End If
                            End If
                        Case "110101"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110301"
                            sKommentar = _language.GetText("UserParameters", "Kundparametrar")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110401"
                            sKommentar = _language.GetText("ToolComp", "Verktygskompensering")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110601"
                            sKommentar = _language.GetText("ChuckData", "Chuckdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110701"
                            sKommentar = _language.GetText("CutData", "Skärdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110302"
                            sKommentar = _language.GetText("MachineParameters", "Maskinparametrar")
                            sBlock = "0000"
                            Return sKommentar
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "0000"
                            Return sKommentar
                    End Select
                ' M32 reads program blocks like T1 and T32, but its data-block codes differ:
                ' 110100 for tool data, plus codes for fixture position, macro variables and a
                ' fixed "INGREPPSTID" label.
                Case cMazTypes.M32
                    'Kollar typ av block
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110001", "110002"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX = "&h" & Mid$(sMazBlock, 16, 4)
                            ' Val reads "&h" plus four hex digits; Trim turns the Double result
                            ' into text without a leading space before it is padded to four
                            ' digits.
                            sBlock = Right$("0000" & Trim(Val(sHEX)), 4)

                            'Plocka ut filnamnskommentar
                            sKommentar = RkHex2Text(Mid$(sMazBlock, 24, 22))

                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return "Program " & sBlock
                                End If
                            End If
                        Case "110100"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110201"
                            sKommentar = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110301"
                            sKommentar = _language.GetText("Parameters", "Parametrar")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110401"
                            sKommentar = _language.GetText("ToolComp", "Verktygskompensering")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110501"
                            sKommentar = _language.GetText("FixturePos", "Fixture position")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110801"
                            sKommentar = _language.GetText("MacroData", "Macro Variabler")
                            sBlock = "0000"
                            Return sKommentar
                        Case "110901"
                            sKommentar = "INGREPPSTID"
                            sBlock = "0000"
                            Return sKommentar
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "0000"
                            Return sKommentar
                    End Select
                ' MPLUS uses a wider 8-digit hex program number at position 16 and a 32-character
                ' comment at position 28, and pads all numbers, including the "00000000" set for
                ' data blocks, to eight digits.
                Case cMazTypes.MPLUS
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110001", "110002"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX = "&h" & Mid$(sMazBlock, 16, 8)
                            ' CLng reads up to eight hex digits. For example, "000003E8" gives
                            ' 1000, "0000000" & "1000" is "00000001000", and Right$ keeps
                            ' "00001000". Seven padding zeros are enough because the number always
                            ' has at least one digit.
                            sBlock = Right$("0000000" & Trim(CStr(CLng(sHEX))), 8)

                            'Plocka ut filnamnskommentar
                            sKommentar = RkHex2Text(Mid$(sMazBlock, 28, 32))

                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return "Program " & sBlock
                                End If
                            End If
                        Case "110101"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110201"
                            sKommentar = _language.GetText("ToolComp", "Verktygskompensering")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110301"
                            sKommentar = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110501"
                            sKommentar = _language.GetText("CutData", "Skärdata")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110601"
                            sKommentar = _language.GetText("FixturePos", "Fixture position")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110701"
                            sKommentar = _language.GetText("UserParameters", "Kundparametrar")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110702"
                            sKommentar = _language.GetText("MachineParameters", "Maskinparametrar")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110801"
                            sKommentar = _language.GetText("ExtraFixturePos", "Extra Fixturläge")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110901"
                            sKommentar = _language.GetText("MacroData", "Macro Variabler")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110C01"
                            sKommentar = _language.GetText("ServiceData", "Service")
                            sBlock = "00000000"
                            Return sKommentar
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "00000000"
                            Return sKommentar
                    End Select
                ' TPLUS pads to eight digits like MPLUS but reads only four hex digits at position
                ' 16, and its comment is 32 characters from position 24.
                Case cMazTypes.TPLUS
                    'Kollar typ av block
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110001", "110002"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX = "&h" & Mid$(sMazBlock, 16, 4)
                            ' A four-hex-digit field can reach at most 65535, so with eight-digit
                            ' padding the result always keeps at least three leading zeros, such
                            ' as "00065535".
                            sBlock = Right$("0000000" & Trim(Val(sHEX)), 8)

                            'Plocka ut filnamnskommentar
                            sKommentar = RkHex2Text(Mid$(sMazBlock, 24, 32))

                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return "Program " & sBlock
                                End If
                            End If
                        Case "110101"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110201"
                            sKommentar = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110301"
                            sKommentar = _language.GetText("UserParameters", "Kundparametrar")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110302"
                            sKommentar = _language.GetText("MachineParameters", "Maskinparametrar")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110401"
                            sKommentar = _language.GetText("ToolComp", "Verktygskompensering")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110501"
                            sKommentar = "VISA FIXTUR"
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110601"
                            sKommentar = _language.GetText("ChuckData", "Chuckdata")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110701"
                            sKommentar = _language.GetText("CutData", "Skärdata")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110901"
                            sKommentar = "VERKTYGSLIV"
                            sBlock = "00000000"
                            Return sKommentar
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "00000000"
                            Return sKommentar
                    End Select
                ' M640 follows the MPLUS layout and block codes exactly except that the
                ' hex-encoded comment is 96 characters long.
                Case cMazTypes.M640
                    'Kollar typ av block
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110001", "110002"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX = "&h" & Mid$(sMazBlock, 16, 8)
                            ' Same 8-digit conversion as MPLUS: "0001E240" gives 123456 and the
                            ' result "00123456".
                            sBlock = Right$("0000000" & Trim(CStr(CLng(sHEX))), 8)

                            'Plocka ut filnamnskommentar
                            sKommentar = RkHex2Text(Mid$(sMazBlock, 28, 96))

                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return "Program " & sBlock
                                End If
                            End If
                        Case "110101"
                            sKommentar = _language.GetText("ToolData", "Verktygsdata")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110201"
                            sKommentar = _language.GetText("ToolComp", "Verktygskompensering")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110301"
                            sKommentar = _language.GetText("ToolLibrary", "Verktygsbibliotek")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110501"
                            sKommentar = _language.GetText("CutData", "Skärdata")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110601"
                            sKommentar = _language.GetText("FixturePos", "Fixture position")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110701"
                            sKommentar = _language.GetText("UserParameters", "Kundparametrar")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110702"
                            sKommentar = _language.GetText("MachineParameters", "Maskinparametrar")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110801"
                            sKommentar = _language.GetText("ExtraFixturePos", "Extra Fixturläge")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110901"
                            sKommentar = _language.GetText("MacroData", "Macro Variabler")
                            sBlock = "00000000"
                            Return sKommentar
                        Case "110C01"
                            sKommentar = _language.GetText("ServiceData", "Service")
                            sBlock = "00000000"
                            Return sKommentar
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "00000000"
                            Return sKommentar
                    End Select
                ' These five types share one layout: an 8-digit hex number at position 16, then a
                ' one-byte length at position 28 followed by the comment as plain text. Only
                ' program blocks are recognised; every other code is reported as unknown.
                Case cMazTypes.T640, cMazTypes.MT640, cMazTypes.MATRIXMILL, cMazTypes.MATRIXTURN, clsMazak.cMazTypes.SMART
                    'Kollar typ av block
                    Select Case Mid$(sMazBlock, 2, 6)
                        Case "110001", "110002"
                            'Kolla var programnr finns

                            'Om det är hex talla om det
                            sHEX = "&h" & Mid$(sMazBlock, 16, 8)
                            ' CDbl reads the "&h"-prefixed string as hexadecimal, and Trim
                            ' converts the Double to text before padding, so "00000064" gives 100
                            ' and the result "00000100".
                            sBlock = Right$("0000000" & Trim(CDbl(sHEX)), 8)

                            ' Assigning the string to an Integer converts "&h" plus two hex digits
                            ' implicitly. For example, "0A" gives iLength = 10, so the comment is
                            ' the 10 characters from position 30, and "00" gives an empty comment.
                            iLength = "&h" & Mid$(sMazBlock, 28, 2)
                            ' Unlike the other types, the comment here is taken as plain
                            ' characters and is not passed through RkHex2Text.
                            sKommentar = Mid$(sMazBlock, 30, iLength)

                            If bOnlyFirst Then
                                Return sKommentar
                            Else
                                If bOnlyProgNo Then
                                    Return sBlock
                                Else
                                    Return "Program " & sBlock
                                End If
                            End If
                        ' Data blocks for these types are not broken down by code, so any
                        ' non-program block gets the unknown-data label.
                        Case Else
                            sKommentar = _language.GetText("UnknownData", "Okänd data")
                            sBlock = "00000000"
                            Return sKommentar
                    End Select
                ' Machine types not listed above produce "", the same result as a block without
                ' the header, so callers cannot tell the two cases apart from the return value.
                Case Else
                    Return ""
            End Select
        Else
            ' Returned when the block does not begin with STX followed by "110", for example a
            ' data line rather than a file header.
            Return ""
        End If
    End Function
#End Region

#End Region

End Class
