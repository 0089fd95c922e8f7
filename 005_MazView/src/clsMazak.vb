' Shared helpers for text buffers of control-character-framed NC data, plus file utilities. The
' extraction methods take the buffer ByRef and cut off whatever they consume, so a caller calls
' them repeatedly on one string until they return an empty result. A block runs from an STX to the
' next EOT, and its first seven characters (STX plus six digits) act as an ID that opens or closes
' a section. HandleVersions keeps numbered backup copies beside a file, ReadLines and ReadText
' read only the head of a file, and the one instance member, the language setting, is held in
' _slang and passed to a CLanguage object.
Imports GARDENOR.cLanguage
Partial Public Class clsMazak
    ''' <summary>
    ''' Framing characters used by the block parsers: STX opens a block and EOT closes it. TAPEMARK
    ''' and FF share the same code.
    ''' </summary>
    Const ETX As Char = Chr(&H3s)
    Const EOT As Char = Chr(&H4s)
    Const STX As Char = Chr(&H2s)
    Const SYN As Char = Chr(&H16s)
    Const SUB_ As Char = Chr(&H1Aus)
    Const RS As Char = Chr(&H1Es)
    Const NUL As Char = Chr(&H0s)
    Const TAPEMARK As Char = Chr(&HCs)
    Const FF As Char = Chr(&HCs)

    Dim _slang As String = ""
    ''' <summary>
    ''' Created at declaration, so Language and New can set its LanguageFile without any extra setup
    ''' step.
    ''' </summary>
    Dim _language As New CLanguage
    Public Property Language() As String
        Get
            Return _slang
        End Get
        Set(ByVal Value As String)
            If _language IsNot Nothing Then
                _language.LanguageFile = Value
            End If
            _slang = Value
        End Set
    End Property

    ''' <summary>
    ''' Only _language receives the value here, so the Language property reads back an empty string
    ''' until it is set explicitly.
    ''' </summary>
    Public Sub New(Optional ByVal slanguage As String = "")

        _language.LanguageFile = slanguage

    End Sub

    ''' <summary>
    ''' Left-pads with zeros until the length reaches iNum. For example, "7" with the default 2
    ''' becomes "07", while "123" is returned unchanged because it is already long enough.
    ''' </summary>
    Public Shared Function lz(ByVal s As String, Optional ByVal iNum As Integer = 2) As String

        While s.Length < iNum
            s = "0" + s
        End While
        Return s

    End Function
    ''' <summary>
    ''' The match is exact and case-sensitive, including the inner space in "MATRIX MILL". Any text
    ''' that is not listed maps to Unknown, just as "?" does, so the result round-trips with
    ''' MazTypeToStr for every known type.
    ''' </summary>
    Public Shared Function MazStrToType(ByVal s As String) As cMazTypes
        Dim iRetVal As cMazTypes = cMazTypes.Unknown


        Select Case (s)
            Case "M1"
                iRetVal = cMazTypes.M1
            Case "M2"
                iRetVal = cMazTypes.M2
            Case "M32"
                iRetVal = cMazTypes.M32
            Case "M32BIN"
                iRetVal = cMazTypes.M32BIN
            Case "T32BIN"
                iRetVal = cMazTypes.T32BIN
            Case "M640"
                iRetVal = cMazTypes.M640
            Case "M+"
                iRetVal = cMazTypes.MPLUS
            Case "MT640"
                iRetVal = cMazTypes.MT640
            Case "MT640PRO"
                iRetVal = cMazTypes.MT640PRO
            Case "T1"
                iRetVal = cMazTypes.T1
            Case "T2"
                iRetVal = cMazTypes.T2
            Case "T3"
                iRetVal = cMazTypes.T3
            Case "T32"
                iRetVal = cMazTypes.T32
            Case "T4"
                iRetVal = cMazTypes.T4
            Case "T640"
                iRetVal = cMazTypes.T640
            Case "T+"
                iRetVal = cMazTypes.TPLUS
            Case "MATRIX MILL"
                iRetVal = cMazTypes.MATRIXMILL
            Case "MATRIX TURN"
                iRetVal = cMazTypes.MATRIXTURN
            Case "SMART"
                iRetVal = cMazTypes.SMART
            Case "EIA"
                iRetVal = cMazTypes.EIA
            Case "?"
                iRetVal = cMazTypes.Unknown
            Case Else
                iRetVal = cMazTypes.Unknown

        End Select

        Return iRetVal

    End Function
    ''' <summary>
    ''' Inverse of MazStrToType. Unknown and any value that is not listed both give "?".
    ''' </summary>
    Public Shared Function MazTypeToStr(ByVal e As cMazTypes) As String

        Dim sRet As String

        Select Case e
            Case cMazTypes.M1
                sRet = "M1"
            Case cMazTypes.M2
                sRet = "M2"
            Case cMazTypes.M32
                sRet = "M32"
            Case cMazTypes.M32BIN
                sRet = "M32BIN"
            Case cMazTypes.T32BIN
                sRet = "T32BIN"
            Case cMazTypes.M640
                sRet = "M640"
            Case cMazTypes.MPLUS
                sRet = "M+"
            Case cMazTypes.MT640
                sRet = "MT640"
            Case cMazTypes.MT640PRO
                sRet = "MT640PRO"
            Case cMazTypes.T1
                sRet = "T1"
            Case cMazTypes.T2
                sRet = "T2"
            Case cMazTypes.T3
                sRet = "T3"
            Case cMazTypes.T32
                sRet = "T32"
            Case cMazTypes.T4
                sRet = "T4"
            Case cMazTypes.T640
                sRet = "T640"
            Case cMazTypes.TPLUS
                sRet = "T+"
            Case cMazTypes.MATRIXMILL
                sRet = "MATRIX MILL"
            Case cMazTypes.MATRIXTURN
                sRet = "MATRIX TURN"
            Case cMazTypes.SMART
                sRet = "SMART"
            Case cMazTypes.EIA
                sRet = "EIA"
            Case cMazTypes.Unknown
                sRet = "?"

            Case Else
                sRet = "?"
        End Select

        Return sRet
    End Function
    ''' <summary>
    ''' Sums the character codes of the 128 characters after the first STX and keeps the last two
    ''' hex digits, which is the sum modulo 256 in uppercase hex. For example, a total of 1000 is
    ''' &amp;H3E8 and yields "E8". If there is no STX, InStr returns 0 and the sum starts at the
    ''' first character.
    ''' </summary>
    Public Shared Function AddCheckSum(ByVal NcBlock As String) As String

        Dim nr2 As Integer
        Dim i As Integer
        Dim sRet As String
        Dim s As String


        nr2 = InStr(NcBlock, STX)

        s = Mid(NcBlock, nr2 + 1, 128)

        nr2 = 0
        For i = 1 To 128
            nr2 = (nr2 + Asc(Mid(s, i, 1)))
        Next

        sRet = Right(Hex(nr2), 2)

        Return sRet

    End Function
    ''' <summary>
    ''' Removes and returns one unit from the front of txBuf. A form feed returns itself and drops
    ''' two characters. A comment line is returned up to and including its LF. Anything else returns
    ''' the span from the first STX to the first EOT, with the EOT included.
    ''' </summary>
    Public Shared Function GetMazakBlock(ByRef txBuf As String) As String

        Dim nr2 As Integer
        Dim nr3 As Integer
        Dim sRet As String


        ' Leading LFs are dropped before the first character is classified, so line breaks between
        ' blocks never reach the Select.
        While Mid(txBuf, 1, 1) = vbLf
            txBuf = Mid(txBuf, 2, Len(txBuf))
        End While
        sRet = Mid(txBuf, 1, 1)

        'NC-block      STX xxxxxxxxxxxx xxxxxxxxxxxxxxx.....xxxxxxxxxxxx SYN Csum ETX

        Select Case sRet
            Case vbFormFeed 'End of tape (EOT)
                txBuf = Mid(txBuf, 3, Len(txBuf))
                Return sRet

            Case "(" 'Kommentar.

                ' With no LF, nr2 is 0, so an empty string comes back and txBuf keeps the
                ' incomplete comment line.
                nr2 = InStr(txBuf, vbLf)
                sRet = Mid(txBuf, 1, nr2)
                txBuf = Mid(txBuf, nr2 + 1, Len(txBuf))
                Return sRet
            Case Else
                nr2 = InStr(txBuf, STX)
                nr3 = InStr(txBuf, EOT)
                ' When either marker is missing, an empty result comes back and txBuf still holds
                ' the partial data (minus leading LFs), so more input can be appended later. Any
                ' text before the STX is discarded together with the block.
                If nr2 > 0 And nr3 > 0 Then
                    sRet = Mid(txBuf, nr2, nr3 - nr2 + 1)
                    txBuf = Mid(txBuf, nr3 + 1, Len(txBuf))
                    Return sRet
                Else
                    Return ""
                End If
        End Select


    End Function
    ''' <summary>
    ''' Collects the blocks of one section, starting at the first block whose ID is STX &amp;
    ''' "110201" and ending with the first STX &amp; "120000" block after it. Both of those blocks
    ''' are included, and each block is followed by an LF. For example, blocks A(110201), B,
    ''' C(120000), D return A, B and C, and txBuf is left starting at D. Blocks before A are
    ''' consumed but not returned.
    ''' </summary>
    Public Shared Function GetMazakVtygBibl(ByRef txBuf As String) As String
        Dim NcBlock As String
        Dim SendOutput As Boolean = False
        Dim bLastLine As Boolean = False
        ' Starting from the LF's own position keeps the LF in the buffer, and the loop below then
        ' removes it together with any further LFs and form feeds.
        If Mid(txBuf, 1, 1) = "(" Then
            If InStr(txBuf, vbLf) = 0 Then Return ""
            txBuf = Mid(txBuf, InStr(txBuf, vbLf), Len(txBuf))
        End If
        While Mid(txBuf, 1, 1) = vbLf Or Mid(txBuf, 1, 1) = vbFormFeed
            txBuf = Mid(txBuf, 2, Len(txBuf))
        End While
        NcBlock = ""

        While Not bLastLine


            If txBuf.Length < 8 Then
                Exit While
            End If
            Dim nr2 As Integer = InStr(txBuf, STX)
            Dim nr3 As Integer = InStr(txBuf, EOT)
            ' Stops when no STX remains, or when no EOT follows it: a missing EOT gives 0, which
            ' is less than nr2.
            If nr2 = 0 Or nr3 < nr2 Then Exit While
            Dim sBlock As String = Mid(txBuf, nr2, nr3 - nr2 + 1)

            Select Case Mid(sBlock, 1, 7)

                Case STX & "120100"

                Case STX & "120000"
                    If SendOutput = True Then
                        ' The flag is set before the append below, so the closing block becomes
                        ' the last line of the result.
                        bLastLine = True
                    End If

                Case STX & "200000"
                    ' Abandons the whole section and returns nothing. The blocks consumed so far
                    ' stay removed from txBuf.
                    Return ""

                Case STX & "110201"
                    SendOutput = True


            End Select

            If SendOutput Then
                NcBlock = NcBlock + sBlock + vbLf
            End If
            txBuf = Mid(txBuf, nr3 + 1, Len(txBuf))


        End While

        Return NcBlock
    End Function
    ''' <summary>
    ''' Same scan as GetMazakVtygBibl, except that output starts at either STX &amp; "110101" or STX
    ''' &amp; "110100". A second start ID that arrives while output is already running has no
    ''' further effect.
    ''' </summary>
    Public Shared Function GetMazakVtygdata(ByRef txBuf As String) As String
        Dim NcBlock As String
        Dim SendOutput As Boolean = False
        Dim bLastLine As Boolean = False
        If Mid(txBuf, 1, 1) = "(" Then
            If InStr(txBuf, vbLf) = 0 Then Return ""
            txBuf = Mid(txBuf, InStr(txBuf, vbLf), Len(txBuf))
        End If
        'Filter Filds.
        While Mid(txBuf, 1, 1) = vbLf Or Mid(txBuf, 1, 1) = vbFormFeed
            txBuf = Mid(txBuf, 2, Len(txBuf))
        End While
        NcBlock = ""

        While Not bLastLine


            ' Fewer than 8 characters cannot hold a seven-character ID plus EOT, so the loop ends
            ' and the text accumulated so far is returned.
            If txBuf.Length < 8 Then
                Exit While
            End If
            Dim nr2 As Integer = InStr(txBuf, STX)
            Dim nr3 As Integer = InStr(txBuf, EOT)
            If nr2 = 0 Or nr3 < nr2 Then Exit While
            Dim sBlock As String = Mid(txBuf, nr2, nr3 - nr2 + 1)

            Select Case Mid(sBlock, 1, 7)

                Case STX & "120100"

                Case STX & "120000"
                    If SendOutput = True Then
                        bLastLine = True
                    End If

                Case STX & "200000"
                    Return ""

                Case STX & "110101"
                    SendOutput = True

                Case STX & "110100"
                    SendOutput = True

            End Select

            If SendOutput Then
                NcBlock = NcBlock + sBlock + vbLf
            End If
            txBuf = Mid(txBuf, nr3 + 1, Len(txBuf))


        End While

        Return NcBlock
    End Function
    ''' <summary>
    ''' Same scan as the other section readers, with several start IDs and with either 120000 or
    ''' 130000 as the end ID. A second check on the first three characters also starts output on a
    ''' block beginning STX &amp; "81". Once output has started, it also ends on a block beginning
    ''' STX &amp; "00".
    ''' </summary>
    Public Shared Function GetMazakProgram(ByRef txBuf As String) As String
        Dim NcBlock As String
        Dim SendOutput As Boolean = False
        Dim LastLine As Boolean = False
        If Mid(txBuf, 1, 1) = "(" Then
            If InStr(txBuf, vbLf) = 0 Then Return ""
            txBuf = Mid(txBuf, InStr(txBuf, vbLf), Len(txBuf))
        End If
        While Mid(txBuf, 1, 1) = vbLf Or Mid(txBuf, 1, 1) = vbFormFeed
            txBuf = Mid(txBuf, 2, Len(txBuf))
        End While
        NcBlock = ""

        While Not LastLine


            If txBuf.Length < 8 Then
                Exit While
            End If
            Dim nr2 As Integer = InStr(txBuf, STX)
            Dim nr3 As Integer = InStr(txBuf, EOT)
            Dim sBlock As String

            If nr2 = 0 Or nr3 < nr2 Then Exit While
            sBlock = Mid(txBuf, nr2, nr3 - nr2 + 1)

            Dim BlockID As String = Mid(sBlock, 1, 7)
            Dim BlockID_1 As String = Mid(sBlock, 1, 3)

            Select Case BlockID

                Case STX & "120000", STX & "130000"
                    If SendOutput = True Then
                        LastLine = True
                    End If

                Case STX & "200000"
                    Return ""

                Case STX & "110001", STX & "110002"
                    SendOutput = True

                Case STX & "110005", STX & "110009"
                    SendOutput = True

                Case STX & "110081", STX & "110082", STX & "110083"
                    SendOutput = True

            End Select

            ' The two Select blocks run one after the other on the same block. A six-digit ID
            ' beginning with "11", "12", "13" or "20" never matches "00" or "81", so the two
            ' checks do not overlap.
            Select Case BlockID_1

                Case STX & "00"
                    If SendOutput = True Then
                        LastLine = True
                    End If

                Case STX & "81"
                    SendOutput = True

            End Select

            If SendOutput Then
                NcBlock = NcBlock + sBlock + vbLf
            End If

            txBuf = Mid(txBuf, nr3 + 1, Len(txBuf))


        End While

        Return NcBlock


    End Function

    ''' <summary>
    ''' When sFileName exists, it copies the file into a Revs subfolder as name.N, where N is one
    ''' above the highest numeric suffix found. Nothing happens, and True is returned, when the file
    ''' does not exist. False is returned only when the copy fails.
    ''' </summary>
    Public Shared Function HandleVersions(ByVal sFileName As String, Optional ByVal iVersionsToKeep As Integer = 5) As Boolean
        Dim iCur As Integer = 0
        Dim iMin As Integer = 0
        Dim iVer As Integer = 0
        Dim sFiles() As String
        Dim sNewFile As String
        If System.IO.File.Exists(sFileName) Then


            'Om inte revkatalogen finns skapa den
            If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(sFileName) + "\Revs") Then _
                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(sFileName) + "\Revs")

            'Antal Revisioner
            sFiles = System.IO.Directory.GetFiles(System.IO.Path.GetDirectoryName(sFileName) + "\Revs", System.IO.Path.GetFileName(sFileName) + ".*")

            ' iCur is taken before any deletion. Only the lowest numbers are removed below, so the
            ' next number still continues the sequence.
            For Each ssName As String In sFiles
                ' GetExtension returns the part after the last dot, and Mid from 2 strips the dot,
                ' so "job.nc.12" yields 12. Suffixes that are not numeric are skipped.
                If IsNumeric(Mid(System.IO.Path.GetExtension(ssName), 2, 99)) Then
                    iVer = CInt(Mid(System.IO.Path.GetExtension(ssName), 2, 99))
                    If iVer > iCur Then iCur = iVer
                End If
            Next

            'ha max 5 Revisioner 
            'Finns det fler? Radera de äldsta
            If sFiles.Length > iVersionsToKeep Then
                ' Runs once per surplus file, rescanning the folder each time and deleting the
                ' lowest number. For example, with the default of 5 and copies .1 to .6, one pass
                ' deletes .1, and the copy below adds .7, leaving six copies.
                For i As Integer = 1 To sFiles.Length - iVersionsToKeep

                    iMin = 999999

                    sFiles = System.IO.Directory.GetFiles(System.IO.Path.GetDirectoryName(sFileName) + "\Revs", System.IO.Path.GetFileName(sFileName) + ".*")
                    For Each ss As String In sFiles
                        If IsNumeric(Mid(System.IO.Path.GetExtension(ss), 2, 99)) Then
                            iVer = CInt(Mid(System.IO.Path.GetExtension(ss), 2, 99))
                            If iVer < iMin Then iMin = iVer
                        End If
                    Next

                    ' 999999 is the sentinel for no numeric suffix found. A failed delete is
                    ' ignored and the loop moves on.
                    If iMin <> 999999 Then
                        Try
                            'Radera den äldsta
                            System.IO.File.Delete(System.IO.Path.GetDirectoryName(sFileName) + "\Revs\" + System.IO.Path.GetFileName(sFileName) + "." + CStr(iMin))

                        Catch ex As Exception
                            'Strunt samma
                        End Try
                    End If

                Next

            End If
            iCur += 1
            sNewFile = System.IO.Path.GetDirectoryName(sFileName) + "\Revs\" + System.IO.Path.GetFileName(sFileName) + "." + CStr(iCur)
            Try
                ' File.Copy without the overwrite flag raises an error if name.N already exists.
                ' That error ends in the message box and a False result.
                System.IO.File.Copy(sFileName, sNewFile)

            Catch ex As Exception
                MsgBox("Fel vid revisionsarkivering as filen: " + sFileName + "(" + ex.Message + ")", MsgBoxStyle.Critical, "Fel")
                Return False
            End Try

        End If

        Return True

    End Function
    ''' <summary>
    ''' Reads at most iMaxNum lines using the system default encoding, stopping early at end of
    ''' file. An empty file gives an empty array.
    ''' </summary>
    Public Shared Function ReadLines(ByVal Filename As String, Optional ByVal iMaxNum As Integer = 40) As String()

        Dim sr As New System.IO.StreamReader(Filename, System.Text.Encoding.Default)
        Dim t As New ArrayList
        Dim iNum As Integer = 0
        ' Peek returns -1 only at end of stream, so the last line is read even when it has no line
        ' break.
        While sr.Peek <> -1 And iNum < iMaxNum
            t.Add(sr.ReadLine)
            iNum += 1
        End While
        sr.Close()
        sr.Dispose()
        sr = Nothing
        Return CType(t.ToArray(GetType(System.String)), String())
    End Function

    Public Shared Function ReadText(ByVal Filename As String, Optional ByVal iMaxNum As Integer = 10000) As String

        Dim sr As New System.IO.StreamReader(Filename, System.Text.Encoding.Default)
        ' The array holds iMaxNum + 1 chars, but only the chars filled by ReadBlock are
        ' returned, so a short file comes back without padding.
        Dim c_ar() As Char = New Char(iMaxNum) {}
        Dim t As New ArrayList

        ' ReadBlock keeps reading until it has iMaxNum characters or reaches end of file, so iRead
        ' falls short only when the file is shorter.
        Dim iRead As Integer = sr.ReadBlock(c_ar, 0, iMaxNum)
        sr.Close()
        sr.Dispose()
        Return New String(c_ar, 0, iRead)
    End Function

End Class
