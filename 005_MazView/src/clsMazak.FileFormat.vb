' Works out which of many program-file layouts a file uses and converts it into the
' cMazFormat.STELLA_NEW text layout. CheckFileFormat decides from the extension first, and
' otherwise from marker characters and strings in the first 10000 characters, tested in a fixed
' order. ConvertMazakProg maps that result to a converter, a plain copy or False. The three
' converters shown all write a header row, a form feed, then each data row prefixed with STX, with
' extra form feeds before some rows, joined with CrLf. The remaining functions classify or pull
' fields from blocks returned by GetMazakBlock and turn a hex day count into a date string.
Imports System.IO
Imports System.Text

Partial Public Class clsMazak

    Public Shared Function CheckFileFormat(sFileName As String) As cMazFormat
        ' A missing file returns NOT_VALID before the extension is looked at, so no extension can
        ' classify a file that isn't on disk.
        If Not File.Exists(sFileName) Then
            Return cMazFormat.NOT_VALID
        End If

        Dim sFirstBlock As String

        Dim sExtension As String
        ' ToLower makes the extension match case-insensitive; every listed extension except .maz
        ' returns without reading the content.
        sExtension = Path.GetExtension(sFileName).ToLower
        Select Case sExtension
            Case ".t6m"
                Return cMazFormat.T6MBIN
            Case ".pbd"
                Return cMazFormat.MATRIXMILL
            Case ".pbe"
                Return cMazFormat.MATRIXMILL
            Case ".pbf"
                Return cMazFormat.MATRIXTURN
            Case ".pbh"
                Return cMazFormat.SMART
            Case ".m64"
                Return cMazFormat.M64BIN
            Case ".m6m"
                Return cMazFormat.M6MBIN
            Case ".m32"
                Return cMazFormat.M32BIN
            Case ".tps"
                Return cMazFormat.T32BIN
            Case ".maz"
                Dim b() As Byte
                ' The whole .maz file is read, but only a leading byte pair 1, 0 makes it
                ' MATRIXMILLMAZ; any other .maz file, like an unknown extension, falls through to
                ' the content tests below.
                b = File.ReadAllBytes(sFileName)
                If Not b Is Nothing AndAlso b.Length > 1 Then
                    If b(0) = 1 And b(1) = 0 Then
                        Return cMazFormat.MATRIXMILLMAZ
                    End If
                End If
        End Select

        Try
            ' Every test below looks only at this leading block, so a marker that first appears
            ' after it is not seen.
            sFirstBlock = ReadText(sFileName, 10000)
            Dim sFirstRow() As String
            sFirstRow = Split(sFirstBlock, ControlChars.Lf)

            ' Try to figure out what the filetype is
            Dim c0 As Integer
            c0 = InStr(sFirstBlock, NUL)

            ' Six "§" at the very start mark XNET, and this test runs before all others.
            If Mid$(sFirstBlock, 1, 6) = "§§§§§§" Then
                Return cMazFormat.XNET
            ElseIf StringIsMazakData(sFirstBlock) Then
                ' A Binary file, could possibly be a T32, M32, MPLUS, M640, T640 etc.
                ' Stella (uses form feed (Chr(12)) as record separator and newline as column delimeter. New format with start and stop characters around the data
                If InStr(sFirstBlock, ControlChars.FormFeed) > 0 Then
                    ' Ok, we now know that it is Stella-data (Mazatrol or Eia)
                    If InStr(sFirstBlock, ControlChars.Cr & ControlChars.Cr) > 0 Then
                        ' Inside the form feed branch, a doubled carriage return anywhere in the
                        ' block selects the CRCRLF variant; ConvertMazakProg has no case for it,
                        ' so converting such a file returns False.
                        Return cMazFormat.STELLA_NEW_WITH_CRCRLF
                    End If
                    Return cMazFormat.STELLA_NEW
                ElseIf InStr(sFirstBlock, "TAPE_MARK") > 0 Then
                    ' CIMCOEdit 5.50 does some extra formatting of the code
                    Return cMazFormat.CIMCO_NEW
                ElseIf InStr(sFirstBlock, SYN) > 0 Then
                    ' TAPE_MARK is tested first, so a block holding both TAPE_MARK and SYN is
                    ' CIMCO_NEW.
                    Return cMazFormat.CIMCO_2
                ElseIf InStr(sFirstBlock, STX) = 0 And InStr(sFirstBlock, ETX) = 0 _
                AndAlso sFirstRow.Length > 0 Then
                    ' if none of those return, maybe it is a 128 byte block code
                    If sFirstRow(0).Length = 128 Then
                        ' Reached only when the block has neither STX nor ETX; then the length of
                        ' the text before the first line feed decides, and 128 or 129 characters
                        ' give CIMCO_OLD, while any other length falls through.
                        Return cMazFormat.CIMCO_OLD
                    ElseIf sFirstRow(0).Length = 129 Then
                        Return cMazFormat.CIMCO_OLD
                    End If
                End If

                ' Facit 1060
                If Left(sFirstBlock, 2) = RS & STX Then
                    ' This prefix test runs for every block that passed StringIsMazakData and did
                    ' not return above, for example one that contains STX.
                    Return cMazFormat.FACIT1060
                End If

            End If

            ' The tests from here on run for every block not yet returned, whether or not
            ' StringIsMazakData was true; a "p2" start plus any underscore gives MZ.
            If Left(sFirstBlock, 2) = "p2" And InStr(sFirstBlock, "_") <> 0 Then
                ' Mazaks own converter (Very old, based on that one)
                Return cMazFormat.MZ
            End If

            ' EOT "p08" STX must be tested before the next branch, because such a block usually
            ' also holds STX, ETX and EOT and would otherwise be taken as STELLA_OLD.
            If InStr(sFirstBlock, EOT & "p08" & STX) > 0 Then
                Return cMazFormat.STELLA_OLD_T1
            ElseIf InStr(sFirstBlock, STX) > 0 AndAlso InStr(sFirstBlock, ETX) > 0 AndAlso InStr(sFirstBlock, EOT) > 0 Then
                Return cMazFormat.STELLA_OLD
            ElseIf InStr(sFirstBlock, "TAPE_MARK") > 0 Then
                ' A TAPE_MARK block gets here only when StringIsMazakData was false, since the
                ' earlier branch returns CIMCO_NEW or a form feed format for it.
                Return cMazFormat.MAZAK_CMT
            ElseIf InStr(sFirstBlock, "xxxxxxxxxxxxxxxx") > 0 Then
                Return cMazFormat.LYDDEKKER
            ElseIf InStr(sFirstBlock, ETX) > 0 AndAlso InStr(sFirstBlock, EOT) > 0 AndAlso InStr(sFirstBlock, STX) = 0 Then
                ' ETX and EOT with no STX at all separate LYDDEKKER_OLD from STELLA_OLD above.
                Return cMazFormat.LYDDEKKER_OLD
            ElseIf CheckBelow128(sFirstBlock) Then
                ' Text accepted by CheckBelow128 is treated as plain EIA; anything left is
                ' NOT_VALID.
                Return cMazFormat.EIA
            Else
                Return cMazFormat.NOT_VALID
            End If
        Catch ex As Exception
            ' Any exception while reading or testing the block is reported as NOT_VALID instead of
            ' being thrown.
            Return cMazFormat.NOT_VALID
        End Try

    End Function


    ''' <summary>
    ''' Rows are split on CrLf, each is cut to its rightmost 132 characters, and reading stops at
    ''' the first row starting with SUB_. Errors only show a message box, so ConvertMazakProg still
    ''' returns True, and nothing is written if the failure comes before WriteAllText.
    ''' </summary>
    Private Shared Sub ConvFromLyddOld2StellaNew(sInfile As String, sOutFile As String)
        Try
            Dim sRow As String
            Dim sBuf As String = File.ReadAllText(sInfile)
            Dim sRows As New ArrayList
            Dim sArray As New ArrayList

            sRows.AddRange(Split(sBuf, ControlChars.CrLf))
            sArray.Add("(Konverterat program LDKR)[]")
            sArray.Add(ControlChars.FormFeed)
            Dim bSkipFormFeed As Boolean = False

            For Each sRow In sRows
                sRow = Right(sRow, 132)
                If Left(sRow, 3) = SUB_ Then
                    Exit For
                ElseIf Left(sRow, 3) = "110" Then
                    ' bSkipFormFeed is False only while the first row is handled, so a leading
                    ' "110" row doesn't add a second form feed after the header's. Example: rows
                    ' "110…", "120…", "110…" give a form feed only before the third row.
                    If bSkipFormFeed Then
                        sArray.Add(ControlChars.FormFeed)
                    End If
                End If
                ' A "200000" row always gets a form feed, even as the first row; a row can't start
                ' with both "110" and "200000", so only one is added.
                If Left(sRow, 6) = "200000" Then
                    sArray.Add(ControlChars.FormFeed)
                End If
                sArray.Add(STX & sRow)
                bSkipFormFeed = True
            Next

            ' Joining with CrLf and adding a final CrLf puts each form feed on a line of its own.
            Dim sOutput As String = Join(sArray.ToArray, ControlChars.CrLf) & ControlChars.CrLf

            File.WriteAllText(sOutFile, sOutput)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från Lyddecker OLD-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub

    Private Shared Sub ConvFromLydd2StellaNew(sInfile As String, sOutFile As String)
        Dim sRow, sBuf As String
        Dim sRows As New ArrayList
        Dim sArray As New ArrayList

        Try
            sBuf = File.ReadAllText(sInfile)
            ' All line feeds are removed and one is put back after every EOT, so rows are split at
            ' EOT and each row keeps its EOT at the end.
            sBuf = Replace(sBuf, ControlChars.Lf, "")
            sBuf = Replace(sBuf, EOT, EOT & ControlChars.Lf)

            sRows.AddRange(Split(sBuf, ControlChars.Lf))
            sArray.Add("(Konverterat program LDKR)[]")
            sArray.Add(ControlChars.FormFeed)
            Dim bSkipFormFeed As Boolean = False
            For Each sRow In sRows
                sRow = Right(sRow, 132)
                ' Empty pieces, such as the one after the last EOT, are skipped but still set
                ' bSkipFormFeed, so an empty first piece lets a following "110" row get a form
                ' feed.
                If sRow <> "" Then

                    If Left(sRow, 3) = "110" Then
                        If bSkipFormFeed Then
                            sArray.Add(ControlChars.FormFeed)
                        End If
                    End If
                    If Left(sRow, 6) = "200000" Then
                        sArray.Add(ControlChars.FormFeed)
                    End If

                    sArray.Add(STX & sRow)
                End If
                bSkipFormFeed = True
            Next

            Dim sOutput As String = Join(sArray.ToArray, ControlChars.CrLf) & ControlChars.CrLf

            File.WriteAllText(sOutFile, sOutput)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från Lyddecker-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub

    Private Shared Sub ConvFromXNET2StellaNew(sInfile As String, sOutFile As String)
        Try
            Dim sRow, sHead As String
            Dim sArray As New ArrayList

            ' An empty file makes sRows(0) throw, which ends in the message box below.
            Dim sRows() As String = File.ReadAllLines(sInfile, Encoding.Default)

            ' The header drops the first seven characters of line one: "§§§§§§ PART1" gives
            ' "PART1", written as "(PART1) [ ]"; an empty rest gives "( ) [ ]".
            sHead = Mid(sRows(0), 8, Len(sRows(0)))
            If sHead <> "" Then
                sHead = "(" & sHead & ") [ ]"
            Else
                sHead = "( ) [ ]"
            End If
            sArray.Add(sHead)
            sArray.Add(ControlChars.FormFeed)
            Dim bSkipFormFeed As Boolean = False
            For Each sRow In sRows
                ' Only rows starting with a digit are kept, so the "§" header and other lines are
                ' dropped and do not set bSkipFormFeed.
                If Left(sRow, 1) <> "§" AndAlso IsNumeric(Left(sRow, 1)) Then
                    If Left(sRow, 3) = "110" Then
                        If bSkipFormFeed Then
                            sArray.Add(ControlChars.FormFeed)
                        End If
                    End If
                    If Left(sRow, 6) = "200000" Then
                        sArray.Add(ControlChars.FormFeed)
                    End If

                    ' Unlike the two converters above, each kept row is also closed with EOT.
                    sArray.Add(STX & sRow & EOT)
                    bSkipFormFeed = True
                End If
            Next

            Dim sOutput As String = Join(sArray.ToArray, ControlChars.CrLf) & ControlChars.CrLf

            File.WriteAllText(sOutFile, sOutput)
        Catch ex As Exception
            MsgBox("Problem vid konverteringen från gammalt XNET-format", MsgBoxStyle.Critical, "VARNING!")
        End Try
    End Sub

    ''' <summary>
    ''' True means no exception escaped. NOT_VALID and converters that catch their own errors still
    ''' return True; a format with no converter here returns False. CheckFileFormat runs outside the
    ''' Try, so its own exceptions propagate.
    ''' </summary>
    Public Shared Function ConvertMazakProg(Filename As String, NewName As String) As Boolean
        Dim MazakFormat As cMazFormat = CheckFileFormat(Filename)
        Try
            Select Case MazakFormat
                Case cMazFormat.M32BIN
                    ' Each binary format passes its own integer to ConvFromBinToStellaNew; T6MBIN,
                    ' MATRIXMILL, MATRIXTURN and SMART all pass 0.
                    ConvFromBinToStellaNew(Filename, NewName, 4)
                Case cMazFormat.T32BIN
                    ConvFromBinToStellaNew(Filename, NewName, 5)
                Case cMazFormat.M64BIN
                    ConvFromBinToStellaNew(Filename, NewName, 2)
                Case cMazFormat.T6MBIN
                    ConvFromBinToStellaNew(Filename, NewName, 0)
                Case cMazFormat.M6MBIN
                    ConvFromBinToStellaNew(Filename, NewName, 1)
                Case cMazFormat.MATRIXMILL, cMazFormat.MATRIXTURN, cMazFormat.SMART
                    ConvFromBinToStellaNew(Filename, NewName, 0)
                Case cMazFormat.MATRIXMILLMAZ
                    ConvFromBinToStellaNew(Filename, NewName, 3)
                Case cMazFormat.FACIT1060
                    ConvFromFacit1060ToStellaNew(Filename, NewName)
                Case cMazFormat.STELLA_NEW
                    ' STELLA_NEW and EIA are already in the wanted form, so they are copied,
                    ' overwriting any existing NewName.
                    File.Copy(Filename, NewName, True)
                Case cMazFormat.STELLA_OLD
                    ConvFromPcMaz2StellaNew(Filename, NewName)
                Case cMazFormat.CIMCO_OLD
                    ConvFromCimcoOld2StellaNew(Filename, NewName)
                Case cMazFormat.CIMCO_2
                    ConvFromCimcoTwo2StellaNew(Filename, NewName)
                Case cMazFormat.CIMCO_NEW
                    ConvFromCimcoNew2StellaNew(Filename, NewName)
                Case cMazFormat.STELLA_OLD_T1
                    ConvFromVeryOldPcMaz2StellaNew(Filename, NewName)
                Case cMazFormat.LYDDEKKER_OLD
                    ConvFromLyddOld2StellaNew(Filename, NewName)
                Case cMazFormat.LYDDEKKER
                    ConvFromLydd2StellaNew(Filename, NewName)
                Case cMazFormat.XNET
                    ConvFromXNET2StellaNew(Filename, NewName)
                Case cMazFormat.MZ
                    ConvFromMz2StellaNew(Filename, NewName)
                Case cMazFormat.EIA
                    File.Copy(Filename, NewName, True)
                Case cMazFormat.NOT_VALID

                Case Else
                    Return False
            End Select
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function MazakDateToDatetime(sMazDate As String) As String
        If sMazDate = "" Then
            Return ""
        End If
        ' The base date comes from a fixed tick count; sMazDate is parsed as a hexadecimal day
        ' count and added, so "1F" gives the base plus 31 days. Text that is not hex makes CInt
        ' throw, and ToString formats with the current culture.
        Dim date1 As New DateTime(621355968000000000L)
        Dim iDate1900 As Integer = CInt("&H" & sMazDate)
        date1 = date1.AddDays(iDate1900)
        Return date1.ToString

    End Function


    ''' <summary>
    ''' Scans blocks until one reveals Mazatrol or EIA, using rules chosen by machine type;
    ''' MachineType is asked only when no type is passed. sBlock starts as a form feed so the loop
    ''' body runs at least once and stops when GetMazakBlock returns an empty string.
    ''' </summary>
    Public Shared Function MazakFormatType(sData As String, Optional cMazakType As cMazTypes = cMazTypes.Unknown) As cMazFileFormats
        Dim sBlock As String = vbFormFeed
        Dim sBlockStart As String = ""
        If cMazakType = cMazTypes.Unknown Then
            cMazakType = MachineType(sData)
        End If
        Do Until sBlock = ""
            sBlock = GetMazakBlock(sData)
            sBlockStart = Left(sBlock, 7)
            Dim sbegin = Left(sBlock, 3)
            Select Case cMazakType
                Case cMazTypes.T1
                    If sbegin = STX & "81" Then
                        Return cMazFileFormats.Mazatrol
                    End If
                Case cMazTypes.M2
                    If sBlockStart = STX & "110001" Then
                        Return cMazFileFormats.Mazatrol
                    ElseIf sBlockStart = STX & "110002" Then
                        Return cMazFileFormats.EIA
                    ElseIf sBlockStart = STX & "110101" Then
                        Return cMazFileFormats.Mazatrol
                    End If
                Case cMazTypes.M1, cMazTypes.MPLUS, cMazTypes.M32, cMazTypes.T2, cMazTypes.T3 _
                    , cMazTypes.TPLUS, cMazTypes.T32, cMazTypes.M640, cMazTypes.T640 _
                    , cMazTypes.MT640, cMazTypes.MATRIXMILL, cMazTypes.MATRIXTURN, cMazTypes.SMART
                    ' For these types the sixth character after STX decides: STX & "110005" ends
                    ' in "5" and is Mazatrol, while a block ending in "0" or "4" matches nothing
                    ' and the next block is tried.
                    Select Case Right(sBlockStart, 1)
                        Case "1", "5", "9", "C", "D" ' Mazatrol-program
                            Return cMazFileFormats.Mazatrol
                        Case "2", "3", "7", "B", "E", "F" ' EIA
                            Return cMazFileFormats.EIA
                    End Select
                Case cMazTypes.T4
                    ' For T4 the last two of the seven characters decide; both groups return
                    ' Mazatrol.
                    Select Case Right(sBlockStart, 2)
                        Case "81", "82", "83", "84", "85", "86", "87"
                            Return cMazFileFormats.Mazatrol
                        Case "01", "02", "03", "04", "05", "06", "07"
                            Return cMazFileFormats.Mazatrol
                    End Select

            End Select
        Loop

    End Function

    ''' <summary>
    ''' Fixed positions: character 1, characters 2-3, 4-7, then 8-9, which RkHex2Byte turns into the
    ''' length of the field read from position 10; only that last field is returned.
    ''' </summary>
    Private Shared Function GetData(sData As String) As String
        Dim sMachine As String
        Dim sFormatFlag As String
        Dim sUpdateTime As String
        Dim sHeadNr As String
        Dim sMatNr As String

        sMachine = Mid$(sData, 1, 1)
        sFormatFlag = Mid$(sData, 2, 2)
        sUpdateTime = Mid$(sData, 4, 4)
        sHeadNr = Mid$(sData, 8, 2)
        sMatNr = Mid$(sData, 10, RkHex2Byte(sHeadNr))

        Return sMatNr
    End Function

    Public Function ExtractData(ByRef sFilename As String) As String
        Dim sData As String = System.IO.File.ReadAllText(sFilename)
        Return ExtractDataString(sData)

    End Function

    Public Shared Function ExtractDataString(ByRef sData As String) As String
        Dim sBlock As String = vbFormFeed
        Dim ReturnData As String = ""

        ' The loop calls GetData on every block, including the final empty one that ends it, and
        ' appends the fields in order.
        Do Until sBlock = ""
            sBlock = GetMazakBlock(sData)
            ReturnData &= GetData(sBlock)
        Loop

        Return ReturnData
    End Function

    Public Shared Function MakeBinary(sFile As String, Optional MazType As cMazTypes = cMazTypes.Unknown) As Byte()
        ' MazType is passed on unchanged, so the default Unknown reaches MakeBinaryString.
        Return MakeBinaryString(File.ReadAllText(sFile), MazType, False)
    End Function


End Class
