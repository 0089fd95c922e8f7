' Works out which machine type a program file belongs to, checks and edits its line layout, and
' turns raw bytes into display strings. GetMachineType first picks a path by file format,
' converting to a temporary file when asked, then reads at most 35 lines and passes them to
' MachineType. MachineType scans the rows that start with STX for header tags. ValidFormat and the
' comment routines treat the whole file as text lines, where lines starting with "(" or a form
' feed are not data rows. The byte helpers read values at an offset, with byte order and decimal
' scaling chosen per call.
Option Strict On
Option Explicit On

Imports System.Text
Imports System.IO

Partial Public Class clsMazak

    ''' <summary>
    ''' Scans the text for STX rows. A recognised header row decides the type at once; otherwise
    ''' flags are gathered and settled after the loop. Line order matters: bG108 only blocks the M2
    ''' shortcut if its row comes before the header row.
    ''' </summary>
    Public Shared Function MachineType(sData As String) As cMazTypes
        ' Splitting on vbLf alone leaves any vbCr at the end of each line, because the readers
        ' build the text with AppendLine.
        Dim lines() As String = Split(sData, vbLf)
        Dim sRow As String
        Dim sSub As String
        Dim bG108 As Boolean = False
        Dim b310 As Boolean = False
        Dim bM2 As Boolean = False
        Dim bT1 As Boolean = False
        Dim bT2 As Boolean = False


        For Each line As String In lines
            If Mid$(line, 1, 1) = STX Then
                ' Taking at most 128 characters after STX drops the tail of a 133-character line,
                ' including any trailing vbCr. Right$ below then reads characters 126 to 129 of
                ' the raw line.
                sRow = Mid$(line, 2, 128)
                sSub = Left$(sRow, 4)
                Dim tag As String = Left(sRow, 6)

                ' Any row whose first four characters are 3100 sets b310, whatever its full tag.
                If sSub = "3100" Then b310 = True

                Select Case tag
                    Case "320000" ' G108
                        bG108 = True
                    Case "110083"
                        ' Tag 110083 is not one of the header tags below, so its last four
                        ' characters are never checked. It only steers the final choice toward T4.
                        b310 = True
                        bT2 = True
                    Case "110001", "110002", "110301", "110101"
                        ' The last four characters of the row select the type. The first match
                        ' returns, so later rows are never looked at.
                        Dim btSub As String = Right$(sRow, 4)
                        Dim sIndextypeY As String = Mid$(sRow, 69, 2) ' För att se ändringar i typ.

                        Select Case btSub

                            Case "1501"
                                Return cMazTypes.TPLUS
                            Case "1101"
                                Return cMazTypes.T32
                            Case "2101", "2102"
                                Return cMazTypes.M32
                            Case "2201"
                                Return cMazTypes.MPLUS
                            Case "2301"
                                Return cMazTypes.M640
                            Case "1701"
                                Return cMazTypes.MT640
                            Case "1801", "1802"
                                Return cMazTypes.MT640PRO
                            Case "2500", "2501"
                                Return cMazTypes.MATRIXMILL
                            Case "4000", "4001"
                                Return cMazTypes.SMART

                            Case Else
                                ' Reached only for header rows whose last four characters match
                                ' none of the cases above.
                                If ((tag = "110001" Or tag = "110002") AndAlso sIndextypeY = "01") And Not bG108 Then
                                    Return cMazTypes.M2
                                End If
                                ' Unlike the branch above, this sets a flag instead of returning,
                                ' so a later header row can still return a type first.
                                If tag = "110101" And btSub = "0000" Then
                                    bM2 = True
                                End If
                        End Select


                End Select
                Select Case sSub
                    Case "8100"
                        ' Rows starting with 8100 only matter when no 3100 or 110083 row and no
                        ' bM2 row were seen.
                        bT1 = True ' Om vi finner denna så är det Statussignaler på.
                End Select
            End If
        Next

        ' Order of precedence after the scan: b310 gives T4 or T2, then bM2 gives M2, then bT1
        ' gives T1. Anything else is Unknown.
        If b310 Then
            If bT2 Then
                Return cMazTypes.T4
            Else
                Return cMazTypes.T2
            End If
        Else
            If bM2 Then
                Return cMazTypes.M2
            ElseIf bT1 Then
                Return cMazTypes.T1
            End If
        End If

        Return cMazTypes.Unknown
    End Function

    ''' <summary>
    ''' EIA files are never read. STELLA_NEW files are read as they are. Any other format is read as
    ''' it is, or first converted to a temporary file when Convert is True.
    ''' </summary>
    Public Shared Function GetMachineType(sFilename As String, Convert As Boolean) As cMazTypes
        Dim eType As cMazTypes
        Dim sTmpFile As String = ""


        Select Case CheckFileFormat(sFilename)
            Case cMazFormat.EIA
                eType = cMazTypes.EIA
            Case cMazFormat.STELLA_NEW
                eType = GetMachineType(sFilename)
            Case Else
                If Convert Then
                    ' GetTempFileName creates an empty file. ConvertMazakProg writes into it, and
                    ' the file is deleted once the type has been read.
                    sTmpFile = Path.GetTempFileName
                    ConvertMazakProg(sFilename, sTmpFile)
                    sFilename = sTmpFile
                End If

                eType = GetMachineType(sFilename)
        End Select

        Try
            ' sTmpFile stays empty unless a conversion took place, so the original file is never
            ' deleted.
            If sTmpFile <> "" AndAlso IO.File.Exists(sTmpFile) Then IO.File.Delete(sTmpFile)
        Catch ex As Exception
            ' A failed delete is only written to the console; the detected type is still returned.
            Console.WriteLine("Exception")
        End Try

        Return eType
    End Function
    ''' <summary>
    ''' Reads no more than the first 35 lines, so any header rows further down never reach
    ''' MachineType.
    ''' </summary>
    Public Function GetMachineTypeFast(ByVal sFilename As String) As cMazTypes
        Dim sr As New StreamReader(sFilename)
        Dim sb As New StringBuilder
        Dim I As Integer = 0

        While Not sr.EndOfStream

            ' The check comes before the read, so exactly 35 lines are added when the file is
            ' longer.
            If I >= 35 Then Exit While
            sb.AppendLine(sr.ReadLine)
            I += 1
        End While
        sr.Close()
        sr.Dispose()
        sr = Nothing

        Return MachineType(sb.ToString)
    End Function


    ''' <summary>
    ''' Same 35-line limit as GetMachineTypeFast, but Shared, so it can be called without an
    ''' instance.
    ''' </summary>
    Public Shared Function GetMachineType(sFilename As String) As cMazTypes

        Dim sr As New StreamReader(sFilename)
        Dim sb As New StringBuilder
        Dim I As Integer = 0

        While Not sr.EndOfStream

            If I >= 35 Then Exit While
            sb.AppendLine(sr.ReadLine)
            I += 1
        End While
        sr.Close()
        sr.Dispose()
        sr = Nothing
        Return MachineType(sb.ToString)


    End Function
    'Here goes the string functions
    Private Shared Function RkHex2Byte(sHexData As String) As Byte
        Try
            ' Only the first two characters are parsed; empty or non-hex input gives 0. Example:
            ' "4A..." gives 74.
            Return CByte(CInt("&H" & Mid$(sHexData, 1, 2)))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Shared Function RkHex2Text(sHexData As String) As String

        Dim sRet As String = ""
        Try



            ' Each pair of hex digits becomes one character, so "4142" gives "AB". With an odd
            ' length the last single digit is parsed alone.
            For i = 1 To Len(sHexData) Step 2
                sRet &= Chr(CInt("&H" & Mid$(sHexData, i, 2)))
            Next
        Catch ex As Exception
            ' One bad pair throws away the whole result, not just that character.
            Return ""
        End Try
        Return sRet
    End Function

    ''' <summary>
    ''' Looks only at the first line of the file. A missing file, an empty first line or any
    ''' exception returns "".
    ''' </summary>
    Public Shared Function RkGetComment(FileName As String) As String
        Try


            Dim iStart As Integer
            Dim iEnd As Integer
            If Not File.Exists(FileName) Then Return ""
            Dim Indata As StreamReader = New StreamReader(FileName, System.Text.Encoding.Default)
            Dim sLine As String = Indata.ReadLine

            iStart = InStr(sLine, "(")
            If iStart > 0 Then
                ' The search starts at the "(" itself, which is never ")", so any hit lies past
                ' iStart.
                iEnd = InStr(iStart, sLine, ")")
                If iEnd > iStart Then
                    Indata.Close()
                    Indata.Dispose()
                    Indata = Nothing
                    ' Returns the text between the brackets. "(PART A) X" gives "PART A".
                    Return Mid$(sLine, iStart + 1, iEnd - iStart - 1)
                End If
                Indata.Close()
                Indata.Dispose()
                Indata = Nothing
                ' With no closing bracket, the rest of the line is returned with its leading "(".
                ' "(PART A" gives "(PART A".
                Return Mid$(sLine, iStart)
            End If
            Indata.Close()
            Indata.Dispose()
            Indata = Nothing
            Return ""
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' A first line starting with a form feed gets a new comment line inserted before it. A first
    ''' line starting with "(" is replaced. Any other file is written back unchanged. The function
    ''' returns True whenever no exception is thrown.
    ''' </summary>
    Public Shared Function ChangeComment(Filename As String, Comment As String) As Boolean
        Dim Prog() As String = IO.File.ReadAllLines(Filename, System.Text.Encoding.Default)
        Dim al As New ArrayList

        al.AddRange(Prog)

        ' VB Trim strips only spaces, so a form feed counts here only if nothing but spaces comes
        ' before it.
        If Left(Trim(al(0).ToString), 1) = vbFormFeed Then
            al.Insert(0, "(" & Comment & ")")
        Else
            If Left(Trim(al(0).ToString), 1) = "(" Then
                al(0) = "(" & Comment & ")"
            End If
        End If

        Prog = DirectCast(al.ToArray(GetType(String)), String())
        If Prog IsNot Nothing Then
            ' Writing with Encoding.Default, the same encoding used for reading, keeps the
            ' unchanged lines' characters as they were read.
            IO.File.WriteAllLines(Filename, Prog, System.Text.Encoding.Default)
        End If
        Return True

    End Function
    ''' <summary>
    ''' Rule for a valid file: every line that does not start with "(" or a form feed is exactly 133
    ''' characters long. Every type except T1 must also end with a footer row.
    ''' </summary>
    Public Function ValidFormat(Filename As String, MazType As cMazTypes) As Boolean
        Dim bChksum As Boolean = True
        Dim bLineLen As Boolean = False
        Dim bFooter As Boolean = False
        Dim prog() As String = IO.File.ReadAllLines(Filename)

        If prog.Length = 0 Then
            MsgBox("Filen är tom", MsgBoxStyle.Critical)
            Return False
        Else
            ' Trailing empty lines are dropped before the last line is checked as the footer. A
            ' file of only empty lines returns False without a message.
            Do While prog.Length > 0 AndAlso prog(prog.Length - 1) = ""
                ReDim Preserve prog(prog.Length - 2)
            Loop
            If prog.Length = 0 Then Return False
        End If


        bLineLen = True
        For Each s In prog
            If Left$(s, 1) <> "(" And Left$(s, 1) <> vbFormFeed Then
                ' Returns at the first data row of the wrong length, so later rows are not
                ' checked.
                bLineLen = s.Length = 133
                If Not bLineLen Then Return False
            End If
        Next
        ' The footer test compares the first six characters of the last line against STX followed
        ' by 20000.
        bFooter = Left(prog(prog.Length - 1), 6) = STX & "20000"

        If MazType = cMazTypes.T1 Then
            If Not bChksum Or Not bLineLen Then
                Return False
            Else
                Return True
            End If
        Else
            If Not bChksum Or Not bFooter Or Not bLineLen Then
                Return False
            Else
                Return True
            End If
        End If


    End Function

    Private Shared Function Bit(b As Byte, mask As Byte) As String
        If (b And mask) <> 0 Then
            Return "1"
        Else
            Return "0"
        End If
    End Function

    Public Shared Function bBit(ba() As Byte, StartPos As Integer) As String
        Return bBit(ba(StartPos))
    End Function

    Public Shared Function bBit(b As Byte) As String
        ' Builds the eight bits from the highest to the lowest, so 5 gives "00000101".
        Return Bit(b, 128) & Bit(b, 64) & Bit(b, 32) & Bit(b, 16) & Bit(b, 8) & Bit(b, 4) & Bit(b, 2) & Bit(b, 1)
    End Function

    Public Shared Function bByte(ba() As Byte, StartPos As Byte) As String
        Return bByte(ba(StartPos))
    End Function

    Public Shared Function bByte(b1 As Byte) As String
        ' Formats the byte as hex through lz, then parses that text back as hex to get a decimal
        ' string.
        Return CStr(CInt("&H" & lz(Hex(b1), 2)))
    End Function

    Public Shared Function bInt(ba() As Byte, StartPos As Byte, Optional bBigEndian As Boolean = False) As String
        Return bInt(ba(StartPos), ba(StartPos + 1), bBigEndian)
    End Function

    ''' <summary>
    ''' bBigEndian chooses whether the hex text of b1 or of b2 comes first before the combined text
    ''' is parsed as one number.
    ''' </summary>
    Public Shared Function bInt(b1 As Byte, b2 As Byte, Optional bBigEndian As Boolean = False) As String
        If bBigEndian Then
            Return CStr(CInt("&H" & lz(Hex(b1), 2) & lz(Hex(b2), 2)))
        Else
            Return CStr(CInt("&H" & lz(Hex(b2), 2) & lz(Hex(b1), 2)))
        End If
    End Function

    Public Shared Function bLng(ba() As Byte, StartPos As Byte, Optional bBigEndian As Boolean = False) As String
        Return bLng(ba(StartPos), ba(StartPos + 1), ba(StartPos + 2), ba(StartPos + 3), bBigEndian)
    End Function

    Public Shared Function bLng(b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte, Optional bBigEndian As Boolean = False) As String
        If bBigEndian Then
            ' CLng is used because four bytes of hex can be too large for an Integer.
            Return CStr(CLng("&H" & lz(Hex(b1), 2) & lz(Hex(b2), 2) & lz(Hex(b3), 2) & lz(Hex(b4), 2)))
        Else
            Return CStr(CLng("&H" & lz(Hex(b4), 2) & lz(Hex(b3), 2) & lz(Hex(b2), 2) & lz(Hex(b1), 2)))
        End If
    End Function

    Public Shared Function bSng(ba() As Byte, StartPos As Byte, bBigEndian As Boolean, Decimals As Integer) As String
        Return bSng(ba(StartPos), ba(StartPos + 1), bBigEndian, Decimals)
    End Function

    ''' <summary>
    ''' Reads the two bytes as a signed 16-bit value, then divides by 10 to the power of Decimals.
    ''' Little-endian bytes 39h 30h are 12345, so with Decimals 2 the result is 123.45.
    ''' </summary>
    Public Shared Function bSng(b1 As Byte, b2 As Byte, bBigEndian As Boolean, Decimals As Integer) As String
        Dim i As Integer
        Dim iDiv As Integer = 1
        For i = 1 To Decimals
            iDiv *= 10
        Next
        Dim bytes(1) As Byte
        bytes(0) = b1
        bytes(1) = b2
        If bBigEndian Then
            ' BitConverter uses the platform's byte order. Reversing treats b1 as the high byte on
            ' a little-endian machine.
            Array.Reverse(bytes)
            i = BitConverter.ToInt16(bytes, 0)
            Return CStr(i / iDiv)
        Else
            i = BitConverter.ToInt16(bytes, 0)
            Return CStr(i / iDiv)
        End If
    End Function

    Public Shared Function bSmp(ba() As Byte, StartPos As Integer, Optional bBigEndian As Boolean = False) As String
        Return bSmp(ba(StartPos), ba(StartPos + 1), ba(StartPos + 2), ba(StartPos + 3), bBigEndian)
    End Function

    ''' <summary>
    ''' Signed 32-bit value divided by a fixed 100. Decimals plays no part here.
    ''' </summary>
    Public Shared Function bSmp(b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte, Optional bBigEndian As Boolean = False) As String
        Dim bytes(3) As Byte
        bytes(0) = b1
        bytes(1) = b2
        bytes(2) = b3
        bytes(3) = b4
        If bBigEndian Then
            Array.Reverse(bytes)
            Return CStr(BitConverter.ToInt32(bytes, 0) / 100)
        Else
            Return CStr(BitConverter.ToInt32(bytes, 0) / 100)
        End If
    End Function

    ''' <summary>
    ''' Tools 4, 5 and 6 have their own layouts; every other tool falls back to bReal. Tool 5 with
    ''' bytes x,2,3,4 gives "PF 3Q-4", and with x,2,3,0 gives "PF 3Q".
    ''' </summary>
    Public Shared Function bToolReal(Tool As Byte, ba() As Byte, StartPos As Byte, bBigEndian As Boolean, Decimals As Integer) As String
        Select Case Tool
            Case 4
                If ba(StartPos) = 1 Then
                    ' The value comes from the third and fourth bytes, read as an unsigned 16-bit
                    ' number and divided by 10.
                    Return "M " & CStr(CInt(bInt(ba(StartPos + 2), ba(StartPos + 3), bBigEndian)) / 10)
                Else
                    Return ""
                End If
            Case 5
                If ba(StartPos + 1) = 2 Then
                    If ba(StartPos + 3) <> 0 Then
                        Return "PF " & CStr(ba(StartPos + 2)) & "Q-" & CStr(ba(StartPos + 3))
                    Else
                        Return "PF " & CStr(ba(StartPos + 2)) & "Q"
                    End If
                Else
                    ' When the second byte is not 2, only the fourth byte is shown.
                    Return "PF -" & CStr(ba(StartPos + 3))
                End If
            Case 6
                If ba(StartPos + 1) = 2 Then
                    If ba(StartPos + 3) <> 0 Then
                        Return "PT " & CStr(ba(StartPos + 2)) & "Q-" & CStr(ba(StartPos + 3))
                    Else
                        Return "PT " & CStr(ba(StartPos + 2)) & "Q"
                    End If
                Else
                    Return "PT -" & CStr(ba(StartPos + 3))
                End If
            Case Else
                Return bReal(ba(StartPos), ba(StartPos + 1), ba(StartPos + 2), ba(StartPos + 3), bBigEndian, Decimals)
        End Select
    End Function

    Public Shared Function bReal(ba() As Byte, StartPos As Byte, bBigEndian As Boolean, Decimals As Integer) As String
        Return bReal(ba(StartPos), ba(StartPos + 1), ba(StartPos + 2), ba(StartPos + 3), bBigEndian, Decimals)
    End Function

    ''' <summary>
    ''' iDiv starts at 10, not 1, so the divisor is 10 to the power of Decimals+1. With the default
    ''' Decimals 3, a raw value of 10000 becomes "1".
    ''' </summary>
    Public Shared Function bReal(b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte, Optional bBigEndian As Boolean = False, Optional Decimals As Integer = 3) As String
        Dim i As Integer
        Dim bytes(3) As Byte
        Dim iDiv As Integer = 10
        For i = 1 To Decimals
            iDiv *= 10
        Next
        bytes(0) = b1
        bytes(1) = b2
        bytes(2) = b3
        bytes(3) = b4
        If bBigEndian Then
            Array.Reverse(bytes)
            i = BitConverter.ToInt32(bytes, 0)
            Return CStr(i / iDiv)
        Else
            i = BitConverter.ToInt32(bytes, 0)
            Return CStr(i / iDiv)
        End If
    End Function

    Public Shared Function bExt(ba() As Byte, StartPos As Integer, Optional bBigEndian As Boolean = False, Optional Decimals As Integer = 3) As String
        Return bExt(ba(StartPos), ba(StartPos + 1), ba(StartPos + 2), ba(StartPos + 3), bBigEndian, Decimals)
    End Function

    ''' <summary>
    ''' Divides by a fixed 100000 whatever Decimals is. Little-endian bytes A0h 86h 01h 00h are
    ''' 100000 and give "1".
    ''' </summary>
    Public Shared Function bExt(b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte, Optional bBigEndian As Boolean = False, Optional Decimals As Integer = 3) As String
        Dim bytes(3) As Byte
        bytes(0) = b1
        bytes(1) = b2
        bytes(2) = b3
        bytes(3) = b4
        If bBigEndian Then
            Array.Reverse(bytes)
            Return CStr(BitConverter.ToInt32(bytes, 0) / 100000)
        Else
            Return CStr(BitConverter.ToInt32(bytes, 0) / 100000)
        End If
    End Function

    Public Shared Function bDbl(ba() As Byte, StartPos As Byte, bBigEndian As Boolean, Decimals As Integer) As String
        Return bDbl(ba(StartPos), ba(StartPos + 1), ba(StartPos + 2), ba(StartPos + 3), bBigEndian, Decimals)
    End Function

    ''' <summary>
    ''' Same as bReal except that the divisor is exactly 10 to the power of Decimals. A raw value of
    ''' 1234 with Decimals 2 gives "12.34".
    ''' </summary>
    Public Shared Function bDbl(b1 As Byte, b2 As Byte, b3 As Byte, b4 As Byte, bBigEndian As Boolean, Decimals As Integer) As String
        Dim i As Integer
        Dim iDiv As Integer = 1
        For i = 1 To Decimals
            iDiv *= 10
        Next
        Dim bytes(3) As Byte
        bytes(0) = b1
        bytes(1) = b2
        bytes(2) = b3
        bytes(3) = b4
        If bBigEndian Then
            Array.Reverse(bytes)
            i = BitConverter.ToInt32(bytes, 0)
            Return CStr(i / iDiv)
        Else
            i = BitConverter.ToInt32(bytes, 0)
            Return CStr(i / iDiv)
        End If
    End Function

    Public Shared Function bHex(bA() As Byte, iStart As Integer, iLen As Integer) As String
        Dim sRet As String = ""
        For i As Integer = 0 To iLen - 1
            ' Each byte becomes two characters, so the result is 2×iLen long.
            sRet &= lz(Hex(bA(i + iStart)), 2)
        Next
        Return sRet
    End Function

    ''' <summary>
    ''' Reads up to iLen bytes and stops at the first zero byte. Running off the end of the array
    ''' returns "", not the characters gathered so far.
    ''' </summary>
    Public Shared Function bStr(bA() As Byte, iStart As Integer, Optional iLen As Integer = 50) As String
        Try
            Dim sRet As String = ""
            For i As Integer = 0 To iLen - 1
                If bA(i + iStart) = 0 Then Exit For
                sRet &= Chr(bA(i + iStart))
            Next
            Return sRet
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Keeps only STX rows, after first stripping one leading RS character. Each kept row gets the
    ''' AddCheckSum result and EOT appended. The header line and a form feed line come first, and
    ''' the lines are joined with CRLF plus one trailing CRLF.
    ''' </summary>
    Private Shared Sub ConvFromFacit1060ToStellaNew(sInfile As String, sOutFile As String)
        Try
            Dim sHeader As String = "( ) [ ]"
            Dim bStarted As Boolean
            Dim al As New ArrayList
            Dim lines() As String = IO.File.ReadAllLines(sInfile)
            al.Add(sHeader)
            al.Add(vbFormFeed)
            bStarted = False
            Dim sOut As String
            For Each sLine As String In lines
                If Left(sLine, 1) = RS Then
                    sLine = Mid(sLine, 2, sLine.Length)
                End If
                If Left(sLine, 1) = STX Then
                    If Left(sLine, 4) = STX & "110" Then
                        ' A row starting with 110 gets a form feed line before it only if an
                        ' earlier STX row was already kept, so the first block does not get a
                        ' second separator.
                        If bStarted Then
                            al.Add(vbFormFeed)
                        End If
                    End If
                    ' A row starting with 200000 always gets a form feed line before it, even if
                    ' it is the first kept row.
                    If Left(sLine, 7) = STX & "200000" Then
                        al.Add(vbFormFeed)
                    End If
                    al.Add(sLine & AddCheckSum(sLine) & EOT)
                    bStarted = True
                End If
            Next
            sOut = Join(al.ToArray(), vbCrLf) & vbCrLf
            IO.File.WriteAllText(sOutFile, sOut)
        Catch ex As Exception
            ' Any failure, in reading or in writing, only shows this message, so the output file
            ' may be missing or left as it was.
            MsgBox("Problem vid konverteringen från Facit format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub

End Class
