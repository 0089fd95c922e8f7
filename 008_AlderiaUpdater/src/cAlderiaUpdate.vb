' Drives unit discovery, queries and block-by-block file uploads over UDP through a cUDP socket
' bound to local port 1080 and sending to port 903. Each request method stores a short tag in the
' shared Command field before it sends. The Received handler clears or replaces that tag when a
' reply arrives, so the upload methods poll Command in sleep loops to learn whether the unit
' answered. An upload first sends a query and waits up to five seconds for an answer, then sends
' the file in 128-byte blocks, each carrying the target MAC and a two-byte sequence number and
' each waiting for a reply. It ends with a terminate and a reboot request, or with a reboot and
' UploadError once a failure value reaches Command.
Imports cUDPSock

Public Class CAlderiaUpdate

    ''' <summary>
    ''' WithEvents is what wires SendUDP_Received to this socket's Received event.
    ''' </summary>
    Private WithEvents SendUDP As cUDP
    ''' <summary>
    ''' Starts as the broadcast address; the upload methods overwrite it, and UploadFirmware puts it
    ''' back to broadcast after a query timeout.
    ''' </summary>
    Private TargetIp As String = "255.255.255.255"
    Private UploadFlag As Integer = 0
    ''' <summary>
    ''' Handshake state shared with SendUDP_Received: senders set a tag, the handler clears it or
    ''' writes a failure value, and the upload loops spin while it is unchanged.
    ''' </summary>
    Private Command As String = String.Empty
    ''' <summary>
    ''' Holds the character that followed '*' in the most recent reply; it is inserted into the
    ''' upload failure message.
    ''' </summary>
    Private ActImageLetter As String
    Private MacTarget As String
    ''' <summary>
    ''' Counter behind GetActMacExtension, incremented before each use, so the first request carries
    ''' 00000001.
    ''' </summary>
    Private actMacExtension As Integer = 0
    ''' <summary>
    ''' Block number for uploads, reset to 0 before the first block and advanced once per block
    ''' built.
    ''' </summary>
    Private actSendSequence As Int16 = 0
    Private LocalAddress As String = String.Empty
    Private FileStream As IO.FileStream
    Private Units As ArrayList = New ArrayList
    Public Event UploadTry(ByVal iTry As Integer, ByVal sMsg As String)
    Public Event UploadProgress(ByVal iPosition As Integer)
    Public Event UploadFinished(ByVal iResends As Integer)
    Public Event UploadError(ByVal sError As String)
    Public Event XInfoArrival(ByVal sMac As String, ByVal sIp As String, ByVal sInfo As String)
    Public Event AnswerArrival(ByVal sMac As String, ByVal sIp As String, ByVal sData As String)

    ''' <summary>
    ''' Binds the socket once so replies can arrive before any search or upload; the search methods
    ''' rebind after setting ListenOnIP.
    ''' </summary>
    Public Sub New(Optional ByVal sLocalIp As String = "")
        LocalIp = sLocalIp
        SendUDP = New cUDP()
        With SendUDP
            .LocalPort = 1080
            .RemoteHost = TargetIp
            .RemotePort = 903
            .Bind()
        End With

    End Sub

    Public Property LocalIp() As String
        Get
            Return LocalAddress
        End Get
        Set(ByVal value As String)
            LocalAddress = value
        End Set
    End Property

    Public ReadOnly Property UnitList() As ArrayList
        Get
            Return Units
        End Get
    End Property

    Public Property TargetMac() As String
        Get
            Return MacTarget
        End Get
        Set(ByVal value As String)
            MacTarget = value
        End Set
    End Property


    Public Function SuggestIP(ByVal sLocalIp As String) As String
        Dim parts() As String
        parts = Split(sLocalIp, ".")
        If parts.Length = 4 Then
            SuggestIP = String.Join(".", parts, 0, 3) + "."
        Else
            SuggestIP = String.Empty
        End If
    End Function
    ''' <summary>
    ''' Sets Command to "TS" so that every reply handled afterwards adds its MAC to UnitList; the
    ''' list is filled by SendUDP_Received, not by this method.
    ''' </summary>
    Public Sub SearchForUnits()
        Dim i As Integer

        UnitList.Clear()
        Command = "TS"
        SendUDP.ListenOnIP = LocalIp
        SendUDP.LocalPort = 1080
        SendUDP.Bind()
        ' The loop body runs exactly once.
        For i = 1 To 1
            SendUDP.RemoteHost = "255.255.255.255"
            SendUDP.RemotePort = 903
            SendUDP.LocalPort = 1080
            SendUDP.ListenOnIP = LocalIp
            SendUDP.Send(Chr(&H7))
        Next
    End Sub

    ''' <summary>
    ''' Same discovery request as SearchForUnits, but sent only to the given address instead of
    ''' broadcasting.
    ''' </summary>
    Public Sub SearchForUnit(ByVal sTargetIp As String)
        Dim i As Integer

        UnitList.Clear()
        Command = "TS"
        SendUDP.ListenOnIP = LocalIp
        SendUDP.LocalPort = 1080
        SendUDP.Bind()
        For i = 1 To 1
            SendUDP.RemoteHost = sTargetIp
            SendUDP.RemotePort = 903
            SendUDP.LocalPort = 1080
            SendUDP.ListenOnIP = LocalIp
            SendUDP.Send(Chr(&H7))
        Next


    End Sub
    ''' <summary>
    ''' The "XF" tag makes the handler raise XInfoArrival for the first reply and then clear
    ''' Command.
    ''' </summary>
    Public Sub RequesteXteded(Optional ByVal sBroadcastAdress As String = "255.255.255.255")
        Command = "XF"
        SendUDP.RemoteHost = sBroadcastAdress
        SendUDP.RemotePort = 903
        SendUDP.LocalPort = 1080
        SendUDP.ListenOnIP = LocalIp
        SendUDP.Bind()
        SendUDP.Send("_[" & TargetMac & "]Df" & GetActMacExtension())

    End Sub


    ''' <summary>
    ''' Used by UploadApplication, which waits until the handler clears the "Qu" tag.
    ''' </summary>
    Public Sub RequestQuery()

        Command = "Qu"

        SendUDP.RemoteHost = TargetIp
        SendUDP.RemotePort = 903

        SendUDP.Send("_[" & TargetMac & "]Au" & GetActMacExtension())


    End Sub

    ''' <summary>
    ''' Used by both firmware uploads, which wait until the handler clears the "Qa" tag.
    ''' </summary>
    Public Sub RequestQueryF()

        Command = "Qa"

        SendUDP.RemoteHost = TargetIp
        SendUDP.RemotePort = 903

        SendUDP.Send("_[" & TargetMac & "]Ac" & GetActMacExtension())


    End Sub

    Public Sub RequestUpdate()

        Command = "Rt"
        SendUDP.RemoteHost = TargetIp
        SendUDP.RemotePort = 903
        SendUDP.Send("_[" & TargetMac & "]un" & GetActMacExtension())
    End Sub

    Public Sub SendTerminate()

        Command = "DA"
        SendUDP.RemoteHost = TargetIp
        SendUDP.RemotePort = 903
        SendUDP.Send("_[" & TargetMac & "]ab" & GetActMacExtension())
    End Sub

    Public Sub SendTerminateN()

        Command = "DN"
        SendUDP.RemoteHost = TargetIp
        SendUDP.RemotePort = 903
        SendUDP.Send("_[" & TargetMac & "]Abba" & GetActMacExtension())
    End Sub

    ''' <summary>
    ''' An empty Command matches no Select Case branch in the handler, so replies to a reboot change
    ''' no wait state.
    ''' </summary>
    Public Sub SendReboot()

        Command = ""
        SendUDP.RemoteHost = TargetIp
        SendUDP.RemotePort = 903
        SendUDP.Send("_[" & TargetMac & "]$" & GetActMacExtension())
    End Sub
    ''' <summary>
    ''' Returns False without raising an event when the query gets no answer within five seconds,
    ''' since Exit Function leaves the Boolean at its default.
    ''' </summary>
    Public Function UploadApplication(ByVal sFilename As String, Optional ByVal sIp As String = "255.255.255.255") As Boolean
        Dim bytesRead As Integer
        Dim BuffS As String
        Dim UploadString As String
        Dim bufferArray(127) As Byte
        Dim retries As Integer
        Dim startTick As Integer
        Dim pos As Integer
        Dim resends As Integer

        TargetIp = sIp
        UploadFlag = 1
        RequestQuery()

        ' Warten auf Antwort 
        startTick = System.Environment.TickCount
        While Command = "Qu"
            System.Threading.Thread.Sleep(10)
            ' Five seconds measured with Environment.TickCount in milliseconds.
            If System.Environment.TickCount > startTick + 5000 Then
                MsgBox(frmMain.ImportantStrings(30), vbCritical, "")
                Exit Function
            End If
        End While
        FileStream = IO.File.OpenRead(sFilename)
        actSendSequence = 0
        pos = 0
        Do
            ' The loop ends once a read returns fewer than 128 bytes, so a file whose length is a
            ' multiple of 128 ends with one more block that reads 0 bytes and carries no data.
            bytesRead = FileStream.Read(bufferArray, 0, 128)
            ' Counts whole blocks, so progress can pass the file length, e.g. a 300-byte file
            ' reports 128, 256 and 384.
            pos = pos + 128
            ' Code page 1252 maps each byte to one character, so the string keeps exactly
            ' bytesRead characters.
            BuffS = System.Text.Encoding.GetEncoding(1252).GetString(bufferArray, 0, bytesRead)
            retries = 0



            ' Packet layout: "_[" MAC "]", a zero character, two characters of block number with
            ' the high byte first, then the data.
            UploadString = "_[" & TargetMac & "]" + Chr(0) + GetActSendSequence() + BuffS

RETRYSEND:
            ' Puts a marker value into Command; the handler clears it on any reply, which ends the
            ' wait below.
            Command = frmMain.ImportantStrings(43)
            SendUDP.RemotePort = 903
            SendUDP.RemoteHost = sIp
            SendUDP.Send(UploadString)
            startTick = System.Environment.TickCount


            While Command = frmMain.ImportantStrings(43)
                System.Threading.Thread.Sleep(1)
                If System.Environment.TickCount > startTick + 5000 Then
                    retries = retries + 1
                    resends = resends + 1
                    ' Allows three resends, so a block is sent at most four times; resends keeps
                    ' counting across blocks and is reported by UploadFinished.
                    If retries <= 3 Then
                        GoTo RETRYSEND
                    Else
                        RaiseEvent UploadError(frmMain.ImportantStrings(31))
                        ' Writing the abort value makes the check below leave the block loop and
                        ' report failure.
                        Command = frmMain.ImportantStrings(40)
                        Exit While
                    End If
                End If
            End While
            ' The handler may have written one of these values from the reply character, and any
            ' of them stops the upload.
            If Command = frmMain.ImportantStrings(28) Or Command = frmMain.ImportantStrings(40) Or Command = frmMain.ImportantStrings(54) Then Exit Do
            RaiseEvent UploadProgress(pos)
        Loop Until bytesRead <> 128
        FileStream.Close()
        If Command = frmMain.ImportantStrings(28) Or Command = frmMain.ImportantStrings(40) Or Command = frmMain.ImportantStrings(54) Then

            UploadFlag = 0
            SendReboot()
            RaiseEvent UploadError(frmMain.ImportantStrings(2) & ActImageLetter & frmMain.ImportantStrings(3))
            Return (False)
        End If

        ' Success path: each of the two requests takes a fresh extension number from
        ' GetActMacExtension.
        SendTerminateN()
        UploadFlag = 0
        SendReboot()
        RaiseEvent UploadFinished(resends)
        Return (True)

    End Function
    ''' <summary>
    ''' Returns the first Windows-1252 byte of the string, or 0 when the string encodes to no bytes.
    ''' </summary>
    Private Function GetCharCode(ByVal s As String) As Integer
        Dim i As Integer
        Dim bytes() As Byte = System.Text.Encoding.GetEncoding(1252).GetBytes(s)


        If bytes.Length > 0 Then
            i = bytes(0)
        Else
            i = 0
        End If
        GetCharCode = i
    End Function

    ''' <summary>
    ''' Builds each packet as raw bytes rather than a string, and on failure repeats the whole
    ''' query-and-send sequence, up to 11 passes in all.
    ''' </summary>
    Public Function UploadFirmware(ByVal sFilename As String, Optional ByVal sIp As String = "255.255.255.255") As Boolean
        Dim bytesRead As Integer
        Dim BuffS As String
        Dim payload() As Byte
        Dim bufferArray(127) As Byte
        Dim retries As Integer
        Dim startTick As Integer
        Dim pos As Integer
        Dim w As Integer
        Dim resends As Integer
        Dim triesRemain As Integer = 11

        TargetIp = sIp

RETRYDHCP:
        ' triesRemain starts at 11 and drops to 10 on the first pass, so UploadTry reports 0, then
        ' 1, up to 10 on the last pass.
        triesRemain = triesRemain - 1
        RaiseEvent UploadTry(10 - triesRemain, String.Empty)
        UploadFlag = 2


        RequestQueryF()

        ' Warten auf Antwort 
        startTick = System.Environment.TickCount
        While Command = "Qa"
            System.Threading.Thread.Sleep(10)
            If System.Environment.TickCount > startTick + 5000 Then
                If triesRemain > 0 Then
                    ' A timed-out query makes every later pass, including its data packets, go to
                    ' the broadcast address.
                    TargetIp = "255.255.255.255"
                    GoTo RETRYDHCP
                End If
                MsgBox(frmMain.ImportantStrings(30), vbCritical, "")
                Exit Function
            End If
        End While
        FileStream = IO.File.OpenRead(sFilename)
        actSendSequence = 0
        pos = 0
        Do
            bytesRead = FileStream.Read(bufferArray, 0, 128)
            ' Unlike UploadApplication, an empty read ends the loop before any packet is built.
            If bytesRead = 0 Then Exit Do
            pos = pos + 128
            BuffS = System.Text.Encoding.GetEncoding(1252).GetString(bufferArray)
            retries = 0


            ' Upper bound L + 133 gives L + 134 bytes for a MAC of length L: two header bytes, the
            ' MAC, "]D", two sequence bytes and 128 data bytes; a 12-character MAC makes 146.
            ReDim payload(TargetMac.Length + 128 + 2 - 1 + 2 + 2)
            w = 2
            payload(0) = &H5F                'Define _[X
            payload(1) = &H5B
            For Each c As Char In TargetMac  ' add MAC
                payload(w) = GetCharCode(c)
                w = w + 1
            Next
            payload(w) = &H5D  ' Add [X]d
            payload(w + 1) = &H44
            ' The block number goes in two bytes with the high byte first, matching IntToStr in
            ' the string uploads.
            Dim g As Byte() = GetActSendSequenceB()
            payload(w + 2) = g(0)    ' add old side
            payload(w + 3) = g(1)   ' add new side
            ' w keeps rising inside this loop, so payload(w + 4) walks the 128 data slots after
            ' the sequence bytes.
            For Each c As Byte In bufferArray   ' add Sourceblock
                payload(w + 4) = c
                w = w + 1
            Next

RETRYSEND:
            Command = frmMain.ImportantStrings(43)
            SendUDP.RemoteHost = TargetIp
            SendUDP.RemotePort = 903
            SendUDP.Send(payload)
            startTick = System.Environment.TickCount
            While Command = frmMain.ImportantStrings(43)
                System.Threading.Thread.Sleep(1)
                If System.Environment.TickCount > startTick + 5000 Then
                    retries = retries + 1
                    resends = resends + 1
                    If retries <= 3 Then
                        GoTo RETRYSEND
                    Else

                        Command = frmMain.ImportantStrings(40)
                        ' Jumping back reopens the file and resets the block number, so the upload
                        ' restarts at the first block; RequestQueryF replaces the abort value with
                        ' "Qa" first.
                        If triesRemain > 0 Then GoTo RETRYDHCP
                        RaiseEvent UploadError(frmMain.ImportantStrings(31))
                        GoTo EXITFUNCTION
                    End If
                End If
            End While
            RaiseEvent UploadProgress(pos)
        Loop Until Command = frmMain.ImportantStrings(28) Or Command = frmMain.ImportantStrings(40) Or Command = frmMain.ImportantStrings(54) Or bytesRead < 128
EXITFUNCTION:
        FileStream.Close()
        If Command = frmMain.ImportantStrings(28) Or Command = frmMain.ImportantStrings(40) Or Command = frmMain.ImportantStrings(54) Then

            UploadFlag = 0
            SendReboot()
            RaiseEvent UploadError(frmMain.ImportantStrings(2) & ActImageLetter & frmMain.ImportantStrings(3))
            Return (False)
        End If

        SendTerminateN()
        UploadFlag = 0
        SendReboot()
        RaiseEvent UploadFinished(resends)
        Return (True)

    End Function

    ''' <summary>
    ''' Each pass sends an update request and waits two seconds before querying, and the target
    ''' stays at sIp on every pass.
    ''' </summary>
    Public Function UploadFirmwareNC9300(ByVal sFilename As String, Optional ByVal sIp As String = "255.255.255.255") As Boolean
        Dim bytesRead As Integer
        Dim BuffS As String
        Dim UploadString As String
        Dim bufferArray(128) As Byte
        Dim retries As Integer
        Dim startTick As Integer
        Dim pos As Integer
        Dim resends As Integer
        Dim triesRemain As Integer = 11
        ' The first pass reports 10 - 11 = -1, because UploadTry runs before triesRemain is
        ' decremented.
        RaiseEvent UploadTry(11, frmMain.ImportantStrings(42))
RETRYDHCP:
        RaiseEvent UploadTry(10 - triesRemain, String.Empty)
        triesRemain = triesRemain - 1

        TargetIp = sIp
        UploadFlag = 2
        RequestUpdate()


        System.Threading.Thread.Sleep(2000)
        RequestQueryF()

        ' Warten auf Antwort 
        startTick = System.Environment.TickCount
        While Command = "Qa"
            System.Threading.Thread.Sleep(10)
            If System.Environment.TickCount > startTick + 5000 Then
                ' Raised on every query timeout, including the last one before the message box.
                RaiseEvent UploadTry(10 - triesRemain, frmMain.ImportantStrings(37))
                If triesRemain > 0 Then
                    GoTo RETRYDHCP
                End If
                MsgBox(frmMain.ImportantStrings(30), vbCritical, "")
                Exit Function
            End If
        End While
        FileStream = IO.File.OpenRead(sFilename)
        actSendSequence = 0
        pos = 0
        Do
            bytesRead = FileStream.Read(bufferArray, 0, 128)
            pos = pos + 128
            BuffS = System.Text.Encoding.GetEncoding(1252).GetString(bufferArray, 0, bytesRead)
            retries = 0


            UploadString = "_[" & TargetMac & "]" + Chr(0) + GetActSendSequence() + BuffS
            Console.WriteLine(frmMain.ImportantStrings(6) + UploadString.Length.ToString())


RETRYSEND:
            Command = frmMain.ImportantStrings(43)
            SendUDP.RemoteHost = sIp
            SendUDP.RemotePort = 903
            SendUDP.Send(UploadString)
            startTick = System.Environment.TickCount
            ' This wait does not sleep between checks of Command.
            While Command = frmMain.ImportantStrings(43)
                If System.Environment.TickCount > startTick + 5000 Then
                    retries = retries + 1
                    resends = resends + 1
                    If retries > 3 Then
                        RaiseEvent UploadError(frmMain.ImportantStrings(31))
                        Command = frmMain.ImportantStrings(40)
                        ' A block that fails four sends restarts the whole pass while passes
                        ' remain; otherwise Exit Do leaves with the abort value set, so failure is
                        ' reported.
                        If triesRemain > 0 Then GoTo RETRYDHCP
                        Exit Do
                    Else
                        RaiseEvent UploadTry(0, frmMain.ImportantStrings(39))
                        GoTo RETRYSEND
                    End If
                End If
            End While
            RaiseEvent UploadProgress(pos)
        Loop Until Command = frmMain.ImportantStrings(28) Or Command = frmMain.ImportantStrings(40) Or Command = frmMain.ImportantStrings(54) Or bytesRead <> 128
        FileStream.Close()
        If Command = frmMain.ImportantStrings(28) Or Command = frmMain.ImportantStrings(40) Or Command = frmMain.ImportantStrings(54) Then

            UploadFlag = 0
            SendReboot()
            RaiseEvent UploadError(frmMain.ImportantStrings(2) & ActImageLetter & frmMain.ImportantStrings(3))
            Return (False)
        End If

        SendTerminateN()
        UploadFlag = 0
        SendReboot()
        RaiseEvent UploadFinished(resends)
        Return (True)

    End Function

    ''' <summary>
    ''' Only closes the socket; it does not touch FileStream.
    ''' </summary>
    Public Sub Close()
        SendUDP.Close()
    End Sub

    ''' <summary>
    ''' Returns the counter padded with zeros to eight digits, e.g. 123 gives "00000123"; values
    ''' with more than eight digits are not padded.
    ''' </summary>
    Private Function GetActMacExtension() As String
        actMacExtension += 1
        GetActMacExtension = actMacExtension.ToString
        For i = 1 To 8 - Len(actMacExtension.ToString)
            GetActMacExtension = "0" + GetActMacExtension
        Next
    End Function

    ''' <summary>
    ''' Returns the value before incrementing, so the first block is numbered 0; the Int16 increment
    ''' raises OverflowException once it would pass 32767.
    ''' </summary>
    Private Function GetActSendSequence() As String
        Dim c1 As String

        c1 = IntToStr(actSendSequence)
        actSendSequence = actSendSequence + 1
        Console.WriteLine(frmMain.ImportantStrings(1) & actSendSequence.ToString)
        Return c1
    End Function

    ''' <summary>
    ''' BitConverter gives the two bytes in machine order; reversing them gives high byte first on a
    ''' little-endian host, e.g. 1 becomes {0, 1}.
    ''' </summary>
    Private Function GetActSendSequenceB() As Byte()
        Dim c1 As Byte()
        c1 = BitConverter.GetBytes(actSendSequence)
        Array.Reverse(c1, 0, c1.Length)
        actSendSequence = actSendSequence + 1
        Console.WriteLine(frmMain.ImportantStrings(1) & actSendSequence.ToString)
        Return c1
    End Function

    ''' <summary>
    ''' Replies without both a double quote and a '*' are ignored.
    ''' </summary>
    Private Sub SendUDP_Received(ByVal sData As String) Handles SendUDP.Received
        Dim iQuotePos As Integer
        Dim iStarPos As Integer
        Dim info As String
        Dim mac As String
        Dim reply As String
        iQuotePos = InStr(sData, """", CompareMethod.Binary)
        iStarPos = InStr(sData, "*", CompareMethod.Binary)
        If iQuotePos = 0 Or iStarPos = 0 Then
        Else
            ' The MAC lies between the quote and the '*', the reply code is the one character
            ' after '*', and info is the rest; for x"AB12*Kinfo that gives AB12, K and info.
            mac = Mid(sData, iQuotePos + 1, iStarPos - iQuotePos - 1)
            reply = Mid(sData, iStarPos + 1, 1)
            info = Mid(sData, iStarPos + 2, Len(sData))
            Console.WriteLine(frmMain.ImportantStrings(23) + reply + frmMain.ImportantStrings(24) + info)
            ' Only the branch for the current Command runs; the code checks below can then
            ' overwrite what it set.
            Select Case Command
                Case "XF"
                    Command = String.Empty
                    RaiseEvent XInfoArrival(mac, SendUDP.RemoteHost, info)
                Case "Qu"
                    Command = String.Empty
                Case "Qa"
                    Command = String.Empty
                Case frmMain.ImportantStrings(43)
                    Command = String.Empty
                ' Command stays "TS", so each later reply adds another entry, including repeats of
                ' the same MAC.
                Case "TS"
                    UnitList.Add(mac)
            End Select
            ' sIp is the socket's current RemoteHost value.
            If reply = frmMain.ImportantStrings(17) Then
                RaiseEvent AnswerArrival(mac, SendUDP.RemoteHost, info)
            End If
            ' Running after the Select lets a failure code replace the cleared marker, which is
            ' how the upload loops learn of a rejected block.
            If reply = frmMain.ImportantStrings(28) Then
                Command = frmMain.ImportantStrings(28)
            End If

            If reply = frmMain.ImportantStrings(54) Then
                Command = frmMain.ImportantStrings(54)
            End If

            ActImageLetter = reply
        End If

    End Sub

    ''' <summary>
    ''' Sends the high byte first and keeps only the low 16 bits, e.g. 300 (&amp;H012C) gives Chr(1)
    ''' + Chr(44).
    ''' </summary>
    Public Function IntToStr(ByVal value As Integer) As String
        Dim iHigh As Integer
        Dim iLow As Integer
        iLow = value And &HFF
        iHigh = (value And &HFF00) >> 8
        IntToStr = Chr(iHigh) + Chr(iLow)

    End Function

    ''' <summary>
    ''' Clears Command, so no wait loop depends on a reply to this request.
    ''' </summary>
    Public Sub SetIp(ByVal sIP As String)


        Command = String.Empty
        SendUDP.RemoteHost = TargetIp
        SendUDP.RemotePort = 903
        SendUDP.Send(frmMain.ImportantStrings(17) & TargetMac & frmMain.ImportantStrings(21) & sIP & frmMain.ImportantStrings(22) & GetActMacExtension())
    End Sub

End Class
