' Turns machine program files into one text layout of STX-framed records, each ending with a
' checksum and EOT, written one per line with CrLf. Every converter writes a parenthesised comment
' line first, then a form feed, then the records, and puts form feeds between sections. The binary
' converters build header records themselves and dump the input bytes as hex. The text converters
' re-frame or filter records already in the input. Swap2 and Swap4 reorder bytes in place for
' types 4 and 5, and SaveMazFile writes received text under a comment line and can pass the file
' to HandleVersions.
Imports System.IO
Imports System.Text

Partial Public Class clsMazak

    ''' <summary>
    ''' Reads the whole input and writes the converted text to sOutFile. Type 6 is handed to
    ''' MazakConvert, and nothing else in this method runs for it. Other types produce the comment
    ''' line, a form feed, header records chosen by iType, the input bytes 60 at a time as hex
    ''' records, then fixed closing records. An iType above 6 gets no header but still gets the data
    ''' and closing records.
    ''' </summary>
    Public Shared Sub ConvFromBinToStellaNew(ByVal sInfile As String, ByVal sOutFile As String, Optional ByVal iType As Integer = 0)
        Dim sComment As String

        'iType:
        '0 = LTHBin
        '1 = HMCBin
        '2 = VMCBin
        '3 = VMCBin slow feed
        '4 = MABBin VMC
        '5 = MABBin HMC
        '6 = M32Bin

        Dim MyArrayList As New ArrayList
        Dim Data() As Byte
        Dim iProgNmr As Integer = 0
        ' StartBlock counts 60-byte chunks skipped at the front. StartLine is a byte offset added
        ' before them. Both are set per type below.
        Dim StartBlock As Integer = 0 'Varje block = 60 byte.
        Dim StartPos As Integer = 0 'Varje block har 4 bytes data först som inte skall med.
        Dim StartLine As Integer = 0
        Dim Name As String
        Dim Number As Long
        Dim Machine As Integer
        Dim LineNr As Integer

        ' Type 6 is decided before the file is read, so a failed MazakConvert call only shows the
        ' message and writes nothing from this method.
        If iType = 6 Then
            Dim oConvert As New MazakConvert
            If Not oConvert.Convert(sInfile, sOutFile, MazakConvert.MazakFileTypes.M32Bin) Then
                MsgBox("Okänd funktion vid konvertering. Konvertingen avbröts!", MsgBoxStyle.Critical)
            End If
        Else

            Data = File.ReadAllBytes(sInfile)

            ' Buf is the name text placed in the type 0 and 1 headers, with its length in hex and
            ' zero padding to 58 characters, so it must be at most 58 characters long.
            Dim Buf As String = bStr(Data, 80, 50)

            sComment = "(" & bStr(Data, 80, 50) & " ) [ ]"

            ' A numeric file name becomes the program number. For example, "1234.bin" gives 1234,
            ' which the headers carry as Hex "4D2". Any other name gives 0.
            If IsNumeric(Path.GetFileNameWithoutExtension(sInfile)) Then
                Number = CInt(Path.GetFileNameWithoutExtension(sInfile))
            Else
                Number = 0
            End If

            Machine = 74 'dec of 4A = 74 = 1D2N = HMC
            LineNr = 0

            MyArrayList.Add(sComment)
            MyArrayList.Add(ControlChars.FormFeed)

            ' Each case sets where the data dump starts and adds the header records. Cases 0 and 1
            ' build identical headers.
            Select Case iType
                Case 0
                    StartBlock = 5
                    ' The header carries the file's 50-byte count in hex and the byte at offset
                    ' 32, so the input must hold at least 33 bytes. For example, a 1000-byte file
                    ' gives 1000 \ 50 = 20, which is Hex "14". AddCheckSum is computed over the
                    ' frame from STX through ETX.
                    Dim tx As String = STX & "110001" & LZ(Hex(Data.Length \ 50), 4) & "0032" & LZ(Hex(Number), 8) & LZ(Hex(Machine), 4) & LZ(Hex(Buf.Length), 2) & Buf & New String("0", 58 - Buf.Length) & "10000500100100000000000000000000000000" & LZ(Hex(Data(32)), 2) & "01" & ETX
                    MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
                Case 1
                    StartBlock = 5
                    Dim tx As String = STX & "110001" & LZ(Hex(Data.Length \ 50), 4) & "0032" & LZ(Hex(Number), 8) & LZ(Hex(Machine), 4) & LZ(Hex(Buf.Length), 2) & Buf & New String("0", 58 - Buf.Length) & "10000500100100000000000000000000000000" & LZ(Hex(Data(32)), 2) & "01" & ETX
                    MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
                Case 2
                    Dim Buf1 As String = System.IO.Path.GetFileNameWithoutExtension(sInfile)
                    StartBlock = 4
                    StartLine = 10
                    If Not IsNumeric(Buf1) Then Buf1 = "00000000"
                    ' Falls back to "00000000", which CInt reads as 0. The header holds only that
                    ' number in hex plus zero padding.
                    Dim tx As String = STX & "110001" & "00000000" & LZ(Hex(CInt(Buf1)), 8) & New String("0", 102) & "2301" & ETX
                    MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
                ' Types 4 and 5 emit three setup records and a form feed before the program
                ' header. Their data starts 50 bytes in with no blocks skipped. The two types
                ' differ only in the codes "21" and "15" inside the records.
                Case 4, 5
                    Dim Buf1 As String = System.IO.Path.GetFileNameWithoutExtension(sInfile)
                    StartBlock = 0
                    StartLine = 50
                    If Not IsNumeric(Buf1) Then Buf1 = "00000000"
                    ' This hex text from offset 4 replaces sComment, but only the program header
                    ' below uses it. The comment line already added keeps the name text.
                    sComment = bHex(Data, 4, 22)
                    ' The block count here is decimal text from ToString, unlike the Hex count
                    ' used by types 0 and 1. For example, 1000 bytes give "20" before LZ.
                    Dim sBlocks As String = LZ((Data.Length \ 50).ToString, 4)
                    Dim tStr As String = "0032"
                    Select Case iType
                        Case 4
                            Dim tx As String = STX & "312100000001" & New String("0", 116) & ETX
                            MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
                        Case 5
                            Dim tx As String = STX & "311500000001" & New String("0", 116) & ETX
                            MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
                    End Select

                    Dim tx1 As String = STX & "3000" & LZ(Hex(CInt(Buf1)), 4) & New String("0", 120) & ETX
                    MyArrayList.Add(tx1 & AddCheckSum(tx1) & EOT)

                    Dim tx2 As String = STX & "32" & New String("0", 126) & ETX
                    MyArrayList.Add(tx2 & AddCheckSum(tx2) & EOT)

                    MyArrayList.Add(ControlChars.FormFeed)
                    Select Case iType
                        Case 4
                            Dim tx As String = STX & "110001" & sBlocks & tStr & LZ(Hex(CInt(Buf1)), 4) & "0000" & sComment & New String("0", 58) & "2101" & ETX
                            MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
                        Case 5
                            Dim tx As String = STX & "110001" & sBlocks & tStr & LZ(Hex(CInt(Buf1)), 4) & "0000" & sComment & New String("0", 58) & "1501" & ETX
                            MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
                    End Select
                Case 3
                    StartBlock = 0
                    StartLine = 48
                    ' Type 3 skips the first 48 bytes and writes a header of zeros with only a
                    ' trailing code.
                    Dim tx As String = STX & "110001" & New String("0", 118) & "2500" & ETX
                    MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
            End Select


            'Testa att svänga bytes i 4:ans grupper.
            If iType = 4 OrElse iType = 5 Then
                ' Types 4 and 5 are treated as 50-byte records starting at offset 50. In each
                ' record, the byte pairs at +4 and +16 are swapped and the eight 4-byte groups
                ' from +18 to +49 are reversed. For record 0 this touches offsets 54, 66 and 68
                ' through 99, ending just before record 1 at 100. Any exception is swallowed, and
                ' the 60-byte dump below reads the reordered bytes.
                For i As Integer = StartBlock To (((Data.Length - StartLine) \ 50) - 1)
                    Try
                        Swap2(Data, (i * 50) + StartLine + 4)
                        Swap2(Data, (i * 50) + StartLine + 16)

                        Swap4(Data, (i * 50) + StartLine + 18)
                        Swap4(Data, (i * 50) + StartLine + 22)
                        Swap4(Data, (i * 50) + StartLine + 26)
                        Swap4(Data, (i * 50) + StartLine + 30)
                        Swap4(Data, (i * 50) + StartLine + 34)
                        Swap4(Data, (i * 50) + StartLine + 38)
                        Swap4(Data, (i * 50) + StartLine + 42)
                        Swap4(Data, (i * 50) + StartLine + 46)
                    Catch
                    End Try
                Next
            End If

            ' Dumps bytes from StartLine + StartBlock * 60 in whole 60-byte chunks, and any
            ' trailing partial chunk is dropped. For example, type 0 on a 600-byte file loops i =
            ' 5 to 9 and emits records numbered 0 to 4, each holding 120 hex digits of data.
            For i As Integer = StartBlock To (((Data.Length - StartLine) \ 60) - 1)
                ' Only indices 0 to 59 of tmpData are filled and written.
                Dim tmpData(60) As Byte
                Try
                    Array.Copy(Data, (i * 60) + StartLine, tmpData, 0, 60)
                    Dim Buffer As String = STX & "10" & LZ(Hex(iProgNmr), 4) & "3C"
                    For j As Integer = 0 To 59
                        Buffer &= LZ(Hex(tmpData(j)), 2)
                    Next
                    Buffer &= ETX
                    MyArrayList.Add(Buffer & AddCheckSum(Buffer) & EOT)
                    ' iProgNmr counts emitted records, not block indices, so the first record is
                    ' numbered 0 whatever StartBlock is.
                    iProgNmr += 1

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Next

            ' The closing records carry the fixed checksum text "03" and "02" instead of
            ' AddCheckSum output, with a form feed between them.
            MyArrayList.Add(STX & "120000" & New String("0", 122) & ETX & "03" & EOT)
            MyArrayList.Add(ControlChars.FormFeed)
            MyArrayList.Add(STX & "200000" & New String("0", 122) & ETX & "02" & EOT)

            ' Records are joined with CrLf and end with a final CrLf. WriteAllText replaces any
            ' existing file.
            Dim s As String = Join(MyArrayList.ToArray, ControlChars.CrLf) & ControlChars.CrLf
            System.IO.File.WriteAllText(sOutFile, s)
        End If
    End Sub

    ''' <summary>
    ''' Exchanges the bytes at iPos and iPos + 1 in place. The call throws if iPos + 1 is past the
    ''' array end.
    ''' </summary>
    Private Shared Sub Swap2(ByRef bytes() As Byte, iPos As Integer)
        Dim tmp As Byte = bytes(iPos)
        bytes(iPos) = bytes(iPos + 1)
        bytes(iPos + 1) = tmp
    End Sub

    ''' <summary>
    ''' Reverses the four bytes at iPos to iPos + 3 in place, so 01 02 03 04 becomes 04 03 02 01.
    ''' </summary>
    Private Shared Sub Swap4(ByRef bytes() As Byte, iPos As Integer)
        Dim tmp1 As Byte = bytes(iPos)
        Dim tmp2 As Byte = bytes(iPos + 1)
        Dim tmp3 As Byte = bytes(iPos + 2)
        Dim tmp4 As Byte = bytes(iPos + 3)
        bytes(iPos) = tmp4
        bytes(iPos + 1) = tmp3
        bytes(iPos + 2) = tmp2
        bytes(iPos + 3) = tmp1
    End Sub

    ''' <summary>
    ''' Follows the same steps as the shared binary converter, but with no StartLine offset and no
    ''' Try around each chunk, so a copy failure reaches the caller. Type 1 writes a header of zeros
    ''' and skips four 60-byte blocks. Any iType other than 0 or 1 adds no header and dumps from
    ''' byte 0.
    ''' </summary>
    Public Sub ConvFromBinM64ToStellaNew(ByVal sInfile As String, ByVal sOutFile As String, Optional ByVal iType As Integer = 0)
        Dim sComment As String

        'iType:
        '0 = HMCBin

        Dim MyArrayList As New ArrayList
        Dim Data() As Byte
        Dim iProgNmr As Integer = 0
        Dim StartBlock As Integer = 0 'Varje block = 60 byte.

        Data = File.ReadAllBytes(sInfile)

        ' Name is used in the comment line and, with its length in hex, in the type 0 header
        ' padded with zeros to 58 characters.
        Dim Name As String = bStr(Data, 80, 50)


        sComment = "(" & bStr(Data, 80, 50) & " ) [ ]"

        Dim Number As Long
        If IsNumeric(Path.GetFileNameWithoutExtension(sInfile)) Then
            Number = CInt(Path.GetFileNameWithoutExtension(sInfile))
        Else
            Number = 0
        End If

        Dim Machine As Integer = 74 'dec of 4A = 74 = 1D2N = HMC
        Dim LineNr As Integer = 0

        MyArrayList.Add(sComment)
        MyArrayList.Add(ControlChars.FormFeed)

        Select Case iType
            Case 0
                StartBlock = 5
                Dim tx As String = STX & "110001" & LZ(Hex(Data.Length \ 50), 4) & "0032" & LZ(Hex(Number), 8) & LZ(Hex(Machine), 4) & LZ(Hex(Name.Length), 2) & Name & New String("0", 58 - Name.Length) & "10000500100100000000000000000000000000" & LZ(Hex(Data(32)), 2) & "01" & ETX
                MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
            Case 1
                StartBlock = 4
                Dim tx As String = STX & "110001" & New String("0", 118) & "2301" & ETX
                MyArrayList.Add(tx & AddCheckSum(tx) & EOT)
        End Select

        ' Only whole chunks are emitted. For example, a 330-byte file of type 0 gives 330 \ 60 - 1
        ' = 4, so i runs from 5 to 4 and no data records are written.
        For i As Integer = StartBlock To (Data.Length \ 60) - 1
            Dim tmpData(60) As Byte
            Array.Copy(Data, i * 60, tmpData, 0, 60)
            Dim Buffer As String = STX & "10" & LZ(Hex(iProgNmr), 4) & "3C"
            For j As Integer = 0 To 59
                Buffer &= LZ(Hex(tmpData(j)), 2)
            Next
            Buffer &= ETX
            MyArrayList.Add(Buffer & AddCheckSum(Buffer) & EOT)
            iProgNmr += 1

        Next

        MyArrayList.Add(STX & "120000" & New String("0", 122) & ETX & "03" & EOT)
        MyArrayList.Add(ControlChars.FormFeed)
        MyArrayList.Add(STX & "200000" & New String("0", 122) & ETX & "02" & EOT)

        Dim s As String = Join(MyArrayList.ToArray, ControlChars.CrLf) & ControlChars.CrLf
        System.IO.File.WriteAllText(sOutFile, s)
    End Sub

    ''' <summary>
    ''' Rebuilds a file whose records are already framed. Only lines starting with STX are kept, and
    ''' form feeds are inserted to separate sections.
    ''' </summary>
    Private Shared Sub ConvFromPcMaz2StellaNew(ByVal sInfile As String, ByVal sOutFile As String)
        'blank first line has to be "(...)[]"
        'but without () there can't be anything else on that line because it will disappear
        'so instead us "()[]"
        Try
            Dim sComment As String = RkGetComment(sInfile)
            If sComment <> "" Then
                sComment = "(" & sComment & ") [ ]"
            Else
                sComment = "( ) [ ]"
            End If

            Dim TapeMarkFound As Boolean

            Dim MyArrayList As New ArrayList

            Dim myLines() As String = File.ReadAllLines(sInfile)

            ' A file read as a single line with EOT STX pairs inside is split at each EOT, and the
            ' EOT is restored. For example, "<STX>a<EOT><STX>b<EOT>" becomes two records plus a
            ' lone EOT piece, which the loop ignores because it does not start with STX.
            If myLines.Length = 1 AndAlso myLines(0).IndexOf(EOT & STX) > 0 Then
                myLines = myLines(0).Split(EOT)
                For i As Integer = 0 To myLines.Length - 1
                    myLines(i) &= EOT
                Next
            End If

            MyArrayList.Add(sComment)
            MyArrayList.Add(ControlChars.FormFeed)

            ' TapeMarkFound turns True after the first kept record. A "110" record therefore gets
            ' a form feed before it unless it is the first one, where the form feed after the
            ' comment already separates it.
            TapeMarkFound = False
            For Each sLine As String In myLines
                If Left(sLine, 1) = STX Then
                    If Left(sLine, 4) = (STX & "110") Then
                        If TapeMarkFound Then
                            MyArrayList.Add(ControlChars.FormFeed)
                        End If
                    End If

                    ' A "200000" record always gets a form feed in front of it.
                    If Left(sLine, 7) = (STX & "200000") Then
                        MyArrayList.Add(ControlChars.FormFeed)
                    End If
                    MyArrayList.Add(sLine)
                    TapeMarkFound = True
                End If
            Next
            Dim sOut As String = Join(MyArrayList.ToArray, ControlChars.CrLf) & ControlChars.CrLf
            System.IO.File.WriteAllText(sOutFile, sOut)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från gammalt PcMaz-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub
    ''' <summary>
    ''' Takes bare 128-character bodies, one per line, and frames each with STX, ETX, a checksum of
    ''' the body alone and EOT. Lines of any other length are dropped. A form feed follows each body
    ''' starting with "120000".
    ''' </summary>
    Private Shared Sub ConvFromCimcoOld2StellaNew(ByVal sInfile As String, ByVal sOutFile As String)
        Try
            Dim sComment As String = RkGetComment(sInfile)
            If sComment <> "" Then
                sComment = "(" & sComment & ") [ ]"
            Else
                sComment = "( ) [ ]"
            End If

            Dim MyArrayList As New ArrayList

            Dim myLines() As String = File.ReadAllLines(sInfile)

            MyArrayList.Add(sComment)
            MyArrayList.Add(ControlChars.FormFeed)

            For Each sLine As String In myLines
                If sLine.Length = 128 Then
                    If Left(sLine, 6) = "120000" Then
                        MyArrayList.Add(STX & sLine & ETX & AddCheckSum(sLine) & EOT)
                        MyArrayList.Add(ControlChars.FormFeed)
                    Else
                        MyArrayList.Add(STX & sLine & ETX & AddCheckSum(sLine) & EOT)
                    End If
                End If
            Next sLine

            Dim sOut As String = Join(MyArrayList.ToArray, ControlChars.CrLf) & ControlChars.CrLf
            System.IO.File.WriteAllText(sOutFile, sOut)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från gammalt PcMaz-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub
    ''' <summary>
    ''' A leading SYN marks a new section: it adds a form feed and is removed before the length
    ''' test. A 129-character line starting with SYN therefore still yields a record.
    ''' </summary>
    Private Shared Sub ConvFromCimcoTwo2StellaNew(ByVal sInfile As String, ByVal sOutFile As String)
        Try
            Dim sComment As String = RkGetComment(sInfile)
            If sComment <> "" Then
                sComment = "(" & sComment & ") [ ]"
            Else
                sComment = "( ) [ ]"
            End If

            Dim MyArrayList As New ArrayList

            Dim myLines() As String = File.ReadAllLines(sInfile)

            MyArrayList.Add(sComment)
            MyArrayList.Add(ControlChars.FormFeed)

            For Each sLine As String In myLines
                If Left(sLine, 1) = SYN Then
                    MyArrayList.Add(ControlChars.FormFeed)
                    sLine = Mid(sLine, 2, sLine.Length)
                End If
                If sLine.Length = 128 Then
                    MyArrayList.Add(STX & sLine & ETX & AddCheckSum(sLine) & EOT)
                End If
            Next sLine

            Dim sOut As String = Join(MyArrayList.ToArray, ControlChars.CrLf) & ControlChars.CrLf
            System.IO.File.WriteAllText(sOutFile, sOut)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från gammalt PcMaz-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub
    ''' <summary>
    ''' Lines of exactly 131 characters are kept. Every "_" in them becomes ETX, and STX and EOT are
    ''' added around the line with no checksum computed here. The header line is a bare "()[]" with
    ''' no form feed after it. A line starting with "p2" adds a form feed and is also kept if it is
    ''' 131 characters long.
    ''' </summary>
    Private Shared Sub ConvFromMz2StellaNew(ByVal sInfile As String, ByVal sOutFile As String)
        Try
            Dim MyArrayList As New ArrayList

            Dim myLines() As String = File.ReadAllLines(sInfile)

            MyArrayList.Add("()[]")

            For Each sLine As String In myLines
                If Left(sLine, 2) = "p2" Then
                    MyArrayList.Add(ControlChars.FormFeed)
                End If
                If sLine.Length = 131 Then
                    sLine = Replace(sLine, "_", ETX)
                    MyArrayList.Add(STX & sLine & EOT)
                End If
            Next sLine

            Dim sOut As String = Join(MyArrayList.ToArray, ControlChars.CrLf) & ControlChars.CrLf
            System.IO.File.WriteAllText(sOutFile, sOut)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från gammalt PcMaz-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub

    ''' <summary>
    ''' A line may hold many 128-character bodies back to back, padded with NUL characters and
    ''' separated by TAPE_MARK. The loop strips leading NULs, turns each TAPE_MARK into a form feed,
    ''' then frames the next 128 characters. For example, "TAPE_MARK" followed by 256 characters
    ''' gives a form feed and two records. A last piece shorter than 128 characters is framed at its
    ''' shorter length.
    ''' </summary>
    Private Shared Sub ConvFromCimcoNew2StellaNew(ByVal sInfile As String, ByVal sOutFile As String)
        Try
            Dim sComment As String = RkGetComment(sInfile)
            If sComment <> "" Then
                sComment = "(" & sComment & ") [ ]"
            Else
                sComment = "( ) [ ]"
            End If

            Dim MyArrayList As New ArrayList

            Dim myLines() As String = File.ReadAllLines(sInfile)

            MyArrayList.Add(sComment)
            MyArrayList.Add(ControlChars.FormFeed)

            For Each sLine As String In myLines
                Do While sLine.Length > 0
                    While Left(sLine, 1) = ControlChars.NullChar
                        sLine = Mid(sLine, 2)
                    End While
                    If Left(sLine, 9) = "TAPE_MARK" Then
                        MyArrayList.Add(ControlChars.FormFeed)
                        sLine = Mid(sLine, 10, sLine.Length)
                    End If
                    If sLine.Length > 0 AndAlso Left(sLine, 1) <> ControlChars.NullChar Then
                        MyArrayList.Add(STX & Left(sLine, 128) & ETX & AddCheckSum(Left(sLine, 128)) & EOT)
                        sLine = Mid(sLine, (128 + 1), sLine.Length)
                    End If
                Loop
            Next sLine

            Dim sOut As String = Join(MyArrayList.ToArray, ControlChars.CrLf) & ControlChars.CrLf
            System.IO.File.WriteAllText(sOutFile, sOut)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från gammalt PcMaz-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub

    ''' <summary>
    ''' Pulls STX-to-EOT frames out of each line in order and keeps them as they stand. InStr
    ''' positions are 1-based, and 0 means not found. The loop stops when STX, ETX or EOT is missing
    ''' or 10 or fewer characters remain, and the leftover text is dropped.
    ''' </summary>
    Private Shared Sub ConvFromVeryOldPcMaz2StellaNew(ByVal sInfile As String, ByVal sOutFile As String)
        Try
            Dim sComment As String = RkGetComment(sInfile)
            If sComment <> "" Then
                sComment = "(" & sComment & ") [ ]"
            Else
                sComment = "( ) [ ]"
            End If

            Dim MyArrayList As New ArrayList

            Dim myLines() As String = File.ReadAllLines(sInfile)

            MyArrayList.Add(sComment)
            MyArrayList.Add(ControlChars.FormFeed)

            For Each sLine As String In myLines
                Do While sLine.Length > 10
                    Dim iPos As Integer = InStr(sLine, "p8A10")
                    Dim iPosSTX As Integer = InStr(sLine, STX)
                    Dim iPosETX As Integer = InStr(sLine, ETX)
                    Dim iPosEOT As Integer = InStr(sLine, EOT)
                    If iPosSTX > 0 And iPosETX > 0 And iPosEOT > 0 Then
                        Dim t As String
                        ' A "p8A10" marker ahead of the next STX makes a form feed in place of
                        ' that frame. Cutting after the frame's EOT also removes the marker, so
                        ' the next pass reads the following frame.
                        If iPos > 0 And iPos < iPosSTX Then
                            t = ControlChars.FormFeed
                        Else
                            t = Mid(sLine, iPosSTX, iPosEOT - iPosSTX + 1)
                        End If
                        MyArrayList.Add(t)
                        sLine = Mid(sLine, iPosEOT + 1, sLine.Length)
                    Else
                        Exit Do
                    End If
                Loop
            Next sLine
            Dim sOut As String = Join(MyArrayList.ToArray, ControlChars.CrLf) & ControlChars.CrLf
            System.IO.File.WriteAllText(sOutFile, sOut)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från gammalt PcMaz-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub


    ''' <summary>
    ''' Splits rxBuf at each line feed and puts a "(comment)[]" line first. Each piece is written
    ''' with the writer's line terminator. File.CreateText overwrites an existing file and writes
    ''' UTF-8. When bVersioned is set, HandleVersions is called on the written file with 5.
    ''' </summary>
    Public Shared Function SaveMazFile(ByVal Filename As String, ByVal FileComment As String, ByVal rxBuf As String, Optional ByVal bVersioned As Boolean = True) As Boolean
        Dim MyArray As New ArrayList

        MyArray.AddRange(Split(rxBuf, vbLf))
        MyArray.Insert(0, "(" & FileComment & ")[]")

        Dim objWriter As System.IO.StreamWriter
        objWriter = File.CreateText(Filename)
        For i As Integer = 0 To MyArray.Count - 1
            objWriter.WriteLine(MyArray(i))
        Next i
        objWriter.Flush()
        objWriter.Close()
        objWriter.Dispose()
        objWriter = Nothing

        If bVersioned Then
            HandleVersions(Filename, 5)
        End If

    End Function

    Public Shared Function IsMazakFile(ByVal sFileName As String) As Boolean

    End Function
End Class
