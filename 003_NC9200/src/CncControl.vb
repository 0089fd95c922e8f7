' Links the program to one networked serial unit over UDP. Packets arriving on listen port 17072
' go to a pool of sixteen background workers, which check each frame, turn its function code into
' status, icon, signal and startup events, and forward it to a cCncServer instance. That
' cCncServer is created in RestartServices from the settings held in the properties, so
' RestartServices must run before IsBusy, SendFile, StartupUnit or the RxData properties are used.
' A five-second timer asks the server for a ping whenever it is idle. Settings, checksum requests
' and takeover broadcasts go to remote port 17079 as text blocks; replies on port 17078 are read
' by SvarUDPData, which sets the flags SendSettings waits on.
Imports GARDENOR.cLanguage


Public Class CncControl
    Const HEADER = "@CNC" ' Meddelandets början
    Const STX As Byte = 2
    Const ETX As Byte = 3
    ''' <summary>
    ''' Function codes are single characters compared in Parse with the character at position 9 of a
    ''' received packet; ACK is the control character 6.
    ''' </summary>
    Const PLING = "P" ' Styr
    Const SIGNALS = "Z" ' Signaler
    Const DATASENT = "C" ' Bekräftelse
    Const SENDCOMPLETE = "G" ' Sändning klar
    Const RECREC = "R" ' Initiering av mottagning
    Const ENDREC = "E" ' Mottagning klar
    Const INITREQDATA = "I" ' Initiera sändning
    Const REQDATA = "D" ' Sändning
    Const STOREDATA = "S" ' Mottagen data
    Const ERRORCODE = "Q" ' Felkod
    Const STARTUP = "!" ' Boot
    Const INFO = "F" ' Info från enhet
    Const TESTMODE = "+" ' Testläge tx-rx
    Const ACK = vbAck

    Const REBOOTING = "8" ' Enhet startar om

    Public Event OnMaskinKontakt(ByVal bKontakt As Boolean)
    Public Event OnUpdateIcon(ByVal iIndex As Integer)
    Public Event OnStatus(ByVal sTxt As String)
    Public Event OnSignalsChange(sSigs As TSignals)
    Public Event OnProgressChanged(ByVal sTxt As String)
    Public Event OnSendData(ByVal sData As String)
    Public Event OnError(ByVal sCode As String, ByVal sMessage As String)
    Public Event OnReceiveData(ByVal sData As String)
    Public Event OnReceiveDone(ByVal sData As String)
    Public Event OnStartup(ByVal iOptions As Integer)

    ''' <summary>
    ''' The timer fires on a thread-pool thread every 5000 ms from construction on; until
    ''' RestartServices has created cnc each tick does nothing, and Close parks it with
    ''' Timeout.Infinite.
    ''' </summary>
    Private oPlingTimer As New System.Threading.TimerCallback(AddressOf OnTimedEvent)
    Private PlingTimer As New System.Threading.Timer(oPlingTimer, Nothing, 5000, 5000)

    ''' <summary>
    ''' Set when a validated packet carries the ACK code.
    ''' </summary>
    Private GotAck As Boolean = False

    ''' <summary>
    ''' Sigs is written only by ParseSignals, under SigsLock on a worker thread; OnSignalsChange
    ''' passes a copy of the structure, and OldSigs keeps the last set written.
    ''' </summary>
    Public Sigs As TSignals
    Private OldSigs As TSignals
    Private ReadOnly SigsLock As New Object

    ''' <summary>
    ''' ListenSock receives unit packets on 17072, CommandSock is opened on 17077, and SvarUDP is
    ''' bound to 17078 for settings and checksum replies.
    ''' </summary>
    Private WithEvents ListenSock As cUDPSock.cUDP = Nothing
    Private WithEvents CommandSock As cUDPSock.cUDP = Nothing
    Private WithEvents SvarUDP As cUDPSock.cUDP

    Public sLocalIp As String

    ' Interface
    Private WithEvents cnc As cCncServer

    Private Language As New CLanguage
    Dim sLanguage As String

    Private _MaskinNum As String    ' Maskinnummer
    Private _MaskinGrupp As String  ' Maskingrupp
    Private _Name As String         ' Namn på berörd maskin
    Private _MachineIP As String    ' Adress till maskin
    Private _GW As String           ' Gateway
    Private _NM As String           ' Nätmask

    Private _iBaud As Integer       ' Baud
    Private _iData As Integer       ' Databitar
    Private _iParity As Integer     ' Paritet
    Private _iStop As Integer       ' Stopbitar
    Private _iProt As Integer       ' Handskakningsmetod
    Private _iRowDelay As Integer   ' Delay i ms mellan rader
    Private _iCharDelay As Integer  ' Delay i ms mellan tecken
    Private _iKT As Integer         ' Kollningstid 1-200 sekunder
    Public Property _unittype As Integer

    Private _SendTimeout As Integer ' Sändningstimeout
    Private _RecTimeout As Integer  ' Mottagningstimeout
    Private _WaitXON As Integer     ' XON väntetid
    Private _BufSize As Integer     ' Buffertstorlek
    Private _UnitName As String     ' Maskinens kortnamn

    ' Status för mottagning av UDP-paket
    Const icNoConn = 0
    Const icConn = 1
    Const icSend = 2
    Const icRec = 3
    Const icExcl = 4
    Const icWait = 5
    Const icDsr = 6

    ''' <summary>
    ''' Holds sixteen workers at indexes 1 to 16, created in New; index 0 stays Nothing, and every
    ''' loop over the pool starts at 1.
    ''' </summary>
    Dim bw(16) As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Both flags are cleared by SendSettings just before it sends and set by SvarUDPData, which is
    ''' what ends the wait loop in SendSettings.
    ''' </summary>
    Private bSendACK As Boolean ' Acknowledge på svar på rutinstart för anslutning av maskin
    Private bSendNACK As Boolean ' Negative Acknowledge på svar på rutinstart för anslutning av maskin

    ''' <summary>
    ''' Filled from the number after SOH in an ACK reply whose first parameter matches MAC; a
    ''' non-numeric tail stores 0.
    ''' </summary>
    Public CheckSum As Integer = 0

    Public bDHCP As Boolean
    ''' <summary>
    ''' Sent to the unit as the RB= line in SendSettings.
    ''' </summary>
    Public iRecBreak As Integer

    Private _MAC As String

    ''' <summary>
    ''' Runs on a thread-pool thread; the IsBusy check keeps the ping request from going out while
    ''' cnc reports itself busy, and a missing cnc makes the tick a no-op.
    ''' </summary>
    Private Sub OnTimedEvent(ByVal state As Object)
        If cnc IsNot Nothing AndAlso Not cnc.IsBusy Then
            cnc.RequestPling()
        End If
    End Sub

    Public Property MaskinNum() As String
        Get
            Return _MaskinNum
        End Get
        Set(ByVal Value As String)
            _MaskinNum = Value
        End Set
    End Property
    Public Property MaskinGrupp() As String
        Get
            Return _MaskinGrupp
        End Get
        Set(ByVal Value As String)
            _MaskinGrupp = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal Value As String)
            _Name = Value
        End Set
    End Property
    Public Property MachineIP() As String
        Get
            Return _MachineIP
        End Get
        Set(ByVal Value As String)
            _MachineIP = Value
        End Set
    End Property
    Public Property GW() As String
        Get
            Return _GW
        End Get
        Set(ByVal Value As String)
            _GW = Value
        End Set
    End Property
    Public Property NM() As String
        Get
            Return _NM
        End Get
        Set(ByVal Value As String)
            _NM = Value
        End Set
    End Property

    Public Property MAC() As String
        Get
            Return _MAC
        End Get
        Set(ByVal value As String)
            _MAC = value
            ' Setting MAC also derives the machine number and group from its last two
            ' dot-separated fields, e.g. "1.2.3.4.5.7" gives MaskinNum "7" and MaskinGrupp "5"; a
            ' value with no dot throws IndexOutOfRangeException and Nothing throws
            ' NullReferenceException.
            Dim strings As String() = value.Split("."c)
            MaskinNum = strings(strings.Length - 1)
            MaskinGrupp = strings(strings.Length - 2)
        End Set
    End Property

    Public Property iBaud() As Integer
        Get
            Return _iBaud
        End Get
        Set(ByVal Value As Integer)
            _iBaud = Value
        End Set
    End Property
    Public Property iData() As Integer
        Get
            Return _iData
        End Get
        Set(ByVal Value As Integer)
            _iData = Value
        End Set
    End Property
    Public Property iParity() As Integer
        Get
            Return _iParity
        End Get
        Set(ByVal Value As Integer)
            _iParity = Value
        End Set
    End Property
    Public Property iStop() As Integer
        Get
            Return _iStop
        End Get
        Set(ByVal Value As Integer)
            _iStop = Value
        End Set
    End Property
    Public Property iProt() As Integer
        Get
            Return _iProt
        End Get
        Set(ByVal Value As Integer)
            _iProt = Value
        End Set
    End Property
    Public Property iRowDelay() As Integer
        Get
            Return _iRowDelay
        End Get
        Set(ByVal Value As Integer)
            _iRowDelay = Value
        End Set
    End Property
    Public Property iCharDelay() As Integer
        Get
            Return _iCharDelay
        End Get
        Set(ByVal Value As Integer)
            _iCharDelay = Value
        End Set
    End Property
    Public Property iKT() As Integer
        Get
            Return _iKT
        End Get
        Set(ByVal Value As Integer)
            _iKT = Value
        End Set
    End Property

    Public Property SendTimeout() As Integer
        Get
            Return _SendTimeout
        End Get
        Set(ByVal Value As Integer)
            _SendTimeout = Value
        End Set
    End Property
    Public Property RecTimeout() As Integer
        Get
            Return _RecTimeout
        End Get
        Set(ByVal Value As Integer)
            _RecTimeout = Value
        End Set
    End Property
    Public Property WaitXON() As Integer
        Get
            Return _WaitXON
        End Get
        Set(ByVal Value As Integer)
            _WaitXON = Value
        End Set
    End Property
    Public Property BufSize() As Integer
        Get
            Return _BufSize
        End Get
        Set(ByVal Value As Integer)
            _BufSize = Value
        End Set
    End Property
    Public Property UnitName() As String
        Get
            Return _UnitName
        End Get
        Set(ByVal value As String)
            _UnitName = value
        End Set
    End Property


    ''' <summary>
    ''' Reads straight from cnc, so it throws until RestartServices has created it; the same holds
    ''' for RxDataRaw.
    ''' </summary>
    Public ReadOnly Property RxData As String
        Get
            Return cnc.RxData
        End Get
    End Property
    Public ReadOnly Property RxDataRaw As Byte()
        Get
            Return cnc.RxDataRaw
        End Get
    End Property

    ''' <summary>
    ''' Creates the worker pool and points every worker at bw_DoWork, so all of them run Parse.
    ''' </summary>
    Public Sub New()
        For i As Integer = 1 To 16
            bw(i) = New System.ComponentModel.BackgroundWorker
            AddHandler bw(i).DoWork, AddressOf bw_DoWork
        Next
    End Sub

    ''' <summary>
    ''' Before RestartServices there is no cnc and the result is 0, the same value as icNoConn.
    ''' </summary>
    Public Function CurrentIcon() As Integer
        If cnc IsNot Nothing Then
            Return cnc.CurrentIcon
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Each call closes and reopens the listen socket on 17072 and the command socket on 17077,
    ''' both bound to sLocalIp; a bind failure shows a message box and the method carries on,
    ''' returning True in every case.
    ''' </summary>
    Public Function RestartServices() As Boolean
        Try
            If ListenSock IsNot Nothing Then ListenSock.Close()

            ListenSock = New cUDPSock.cUDP
            With ListenSock
                .LocalPort = "17072"
                .ListenOnIP = sLocalIp
                .Listen()
            End With
        Catch ex As Exception
            MsgBox(Language.GetText("ErrorAllocatePort", "Kunde inte allokera UDP port!"), MsgBoxStyle.Critical, Language.GetText("CriticalWarning", "Kritisk varning"))
        End Try
        Try
            If CommandSock IsNot Nothing Then CommandSock.Close()

            CommandSock = New cUDPSock.cUDP
            With CommandSock
                .LocalPort = "17077"
                .ListenOnIP = sLocalIp
                .Listen()
            End With
        Catch ex As Exception
            MsgBox(Language.GetText("ErrorAllocatePort", "Kunde inte allokera UDP port!"), MsgBoxStyle.Critical, Language.GetText("CriticalWarning", "Kritisk varning"))
        End Try

        ' A fresh cCncServer replaces any earlier one and gets the current settings, except that
        ' baud is fixed at 9600 and the check time at 60 instead of iBaud and iKT, and iData is
        ' not passed on.
        cnc = New cCncServer
        cnc.MAC = MAC
        cnc.GW = GW
        cnc.MachineIP = MachineIP
        cnc.NM = NM
        cnc.iBaud = 9600
        cnc.iCharDelay = iCharDelay
        cnc.iKT = 60
        cnc.iParity = iParity
        cnc.iProt = iProt
        cnc.iStop = iStop
        cnc.iSendTimeout = SendTimeout
        cnc.iRecTimeout = RecTimeout
        cnc.iWaitXON = WaitXON
        cnc.iBufSzie = BufSize
        cnc.bDHCP = bDHCP

        cnc.Initiate()
        ' The timer schedule restarts here so the first ping request comes 5000 ms after the new
        ' server starts.
        PlingTimer.Change(5000, 5000)

        Return True
    End Function

    ''' <summary>
    ''' Throws NullReferenceException if called before RestartServices.
    ''' </summary>
    Public Function IsBusy() As Boolean
        Return cnc.IsBusy
    End Function

    ''' <summary>
    ''' Binds the reply socket to local port 17078 and sends "GRET" plus MAC to the unit's port
    ''' 17079; the answer arrives in SvarUDPData, whose ACK branch stores the reported number in
    ''' CheckSum, and nothing here waits for it.
    ''' </summary>
    Public Sub RequestChecksum(MachineIP As String)
        Try
            If SvarUDP IsNot Nothing Then SvarUDP.Close()
            SvarUDP = New cUDPSock.cUDP
            With SvarUDP
                .LocalPort = "17078"
                .ListenOnIP = sLocalIp
                .Bind()
            End With
        Catch ex As Exception
            MsgBox(Language.GetText("ErrorAllocatePort", "Kunde inte allokera UDP port!"), MsgBoxStyle.Critical, Language.GetText("CriticalWarning", "Kritisk varning"))
        End Try
        SvarUDP.RemoteHost = MachineIP
        SvarUDP.RemotePort = "17079"
        SvarUDP.Send("GRET" & MAC)
    End Sub

    ''' <summary>
    ''' Hands each packet to the first idle worker, together with the sender address read from
    ''' ListenSock at this moment; if the pool is still full after a second scan the packet is
    ''' dropped, so at most sixteen packets are parsed at once.
    ''' </summary>
    Private Sub ListSock_Data(ByVal sData As String) Handles ListenSock.Received
        Dim BWInd As Integer
        Dim bAllBusy As Boolean = False

        bAllBusy = True
        For i As Integer = 1 To 16
            If Not bw(i).IsBusy Then
                bAllBusy = False
                BWInd = i
                Exit For
            End If
        Next
        While bAllBusy
            For i As Integer = 1 To 16
                If Not bw(i).IsBusy Then
                    bAllBusy = False
                    BWInd = i
                    Exit For
                End If
            Next
            If bAllBusy Then Exit Sub
        End While
        ' Only the first two slots of the three-element array are used: the packet text and the
        ' sender IP.
        Dim sArgs(2) As String
        sArgs(0) = sData
        sArgs(1) = ListenSock.RemoteHost
        bw(BWInd).RunWorkerAsync(sArgs)
    End Sub

    ''' <summary>
    ''' Socket errors are written to the console through AddWarning, with the listen port in the
    ''' text.
    ''' </summary>
    Private Sub ListSock_Err(ByRef Client As cUDPSock.cUDP, ByVal s As String) Handles ListenSock.Err
        AddWarning(0, "Kritiskt fel i UDP-lyssnaren (" & ListenSock.LocalPort.ToString & ")")
        WriteLogFile("Exceptions", s)
    End Sub

    Private Sub AddWarning(v1 As Integer, sTxt As String)
        Console.WriteLine(v1.ToString & " " & sTxt)
    End Sub

    ''' <summary>
    ''' Each packet that passes all checks in Parse reaches cnc through here whatever its function
    ''' code; exceptions from the server are caught and logged here instead of reaching the catch in
    ''' Parse.
    ''' </summary>
    Private Sub ForwardFunc(ByVal iMaskin As Integer, ByVal sFunc As String, ByVal sData As String, ByVal iPcntr As Integer)
        Try
            If cnc IsNot Nothing Then cnc.SetFunc(iMaskin, sFunc, sData, iPcntr)
        Catch ex As Exception
            WriteLogFile("Exceptions", ex.Message & " - " & ex.StackTrace)
        End Try
    End Sub

    Private Sub WriteLogFile(Title As String, Data As String)
    End Sub

    ''' <summary>
    ''' Delegates to cnc with False as the third argument; requires RestartServices first.
    ''' </summary>
    Public Function SendFile(ByVal sData As String, ByVal sShownName As String) As Boolean
        Return cnc.SendFile(sData, sShownName, False)
    End Function

    ''' <summary>
    ''' Runs on a pool thread, so every event raised from Parse reaches handlers off the UI thread.
    ''' The culture is set to en-US so culture-dependent conversions in Parse and in the server
    ''' calls it makes do not vary with the PC's regional settings.
    ''' </summary>
    Private Sub bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Dim ci As New System.Globalization.CultureInfo("en-US")
        Threading.Thread.CurrentThread.CurrentCulture = ci
        Threading.Thread.CurrentThread.CurrentUICulture = ci

        Dim sArgs() As String = CType(e.Argument, String())
        Parse(sArgs(0), sArgs(1))
    End Sub
    Private Sub Parse(sData As String, sIp As String)
        Dim I As Integer
        Dim sHeader As String
        Dim sLen As String
        Dim iLen As Integer
        Dim sSigns As String
        Dim MNum As Integer
        Dim MGrupp As Integer
        Dim sFunc As String
        Dim sPayload As String
        Dim sPcntr As String
        Dim iPcntr As Integer
        Dim ichk As Integer

        Try

            I = 1
            sHeader = Mid(sData, I, Len(HEADER))
            I = Len(HEADER)
            sFunc = Mid(sData, I, 1)
            I += 1
            sLen = Mid(sData, I, 1)
            iLen = Asc8(sLen)
            I += 1
            sPcntr = Mid(sData, I, 1)
            iPcntr = Asc8(sPcntr)
            I += 1
            MNum = Asc8(Mid(sData, I, 1))
            I += 1
            MGrupp = Asc8(Mid(sData, I, 1))
            I += 1
            sFunc = Mid(sData, I, 1)
            I += 1
            sSigns = Mid(sData, I, 1)
            I += 1
            ' The payload length is Len−12, so a packet shorter than 12 characters makes Mid throw
            ' and ends in the ErrorParsing status; exactly 12 gives an empty payload.
            sPayload = Mid(sData, I, (Len(sData) - I) - 1)
            I += Len(sPayload) - 1
            I += 1
            sSigns = Mid(sData, I, 1)
            I += 1
            ichk = Asc8(Mid(sData, I, 1))
            If Mid(sData, 1, Len(HEADER)) = HEADER Then
                ' The length byte must equal the whole packet length, header and checksum
                ' included.
                If iLen = Len(sData) Then
                    ' Packets whose machine number or group differ from the values derived from
                    ' MAC are dropped without any status.
                    If MNum <> Me.MaskinNum Or MGrupp <> Me.MaskinGrupp Then
                        Exit Sub
                    End If
                    ' The checksum covers every character except the last, summed by Chksum modulo
                    ' 256.
                    If Chksum(Mid(sData, 1, Len(sData) - 1)) = ichk Then
                        Select Case sFunc
                            Case ACK
                                GotAck = True
                            Case PLING
                                If cnc IsNot Nothing Then
                                    If Not cnc.IsBusy Then
                                        ' The timestamp uses Swedish date format when sLanguage is
                                        ' empty and US format otherwise, and the status is only
                                        ' set while cnc is idle.
                                        If sLanguage = "" Then
                                            cnc.SetStatus(String.Format(Language.GetText("CncServer", "Connected", "Kontakt {0}"), Now().ToString(New System.Globalization.CultureInfo("sv-SE"))))
                                        Else
                                            cnc.SetStatus(String.Format(Language.GetText("CncServer", "Connected", "Kontakt {0}"), Now().ToString(New System.Globalization.CultureInfo("en-US"))))
                                        End If
                                    End If
                                End If
                                ' MaskinKontakt runs for every ping, busy or not; it decides by
                                ' itself whether the icon changes.
                                MaskinKontakt(MNum, True)
                            Case ERRORCODE
                                UpdateIcon(MNum, icExcl)
                            Case SIGNALS
                                ParseSignals(MNum, sPayload)
                            Case STARTUP
                                RaiseEvent OnStartup(0)
                            Case DATASENT
                                ' A payload of "0" is reported as the send starting, the STARTUP
                                ' character as waiting for XON, and any other payload as the count
                                ' of characters sent.
                                If sPayload <> "0" Then
                                    If sPayload = STARTUP Then
                                        Status(MNum, Language.GetText("InfoWaitSend", "Väntar på XON från maskin..."))
                                    Else
                                        Status(MNum, String.Format(Language.GetText("InfoSending", "Sänder: {0} tecken."), sPayload))
                                    End If
                                Else
                                    Status(MNum, Language.GetText("InfoSendToCnc", "Sänder till maskin..."))
                                End If
                                UpdateIcon(MNum, icSend)
                            Case SENDCOMPLETE
                                Status(MNum, Language.GetText("InfoSendDone", "Sändning klar."))
                            Case REBOOTING
                                Status(MNum, Language.GetText("InfoRebooting", "Enheten startar om."))
                                UpdateIcon(MNum, icWait)
                            Case INITREQDATA
                                Status(MNum, Language.GetText("InfoSendInit", "Förbereder sändning..."))
                                UpdateIcon(MNum, icSend)
                            Case RECREC
                                Status(MNum, Language.GetText("InfoRec", "Tar emot..."))
                                UpdateIcon(MNum, icRec)
                            Case ENDREC
                                Status(MNum, Language.GetText("InfoRecDone", "Mottagning klar."))
                                UpdateIcon(MNum, icConn)
                        End Select
                        ' Called after the Select for every valid packet, including codes that no
                        ' case handles.
                        ForwardFunc(MNum, sFunc, sPayload, iPcntr)
                    Else
                        Status(MNum, Language.GetText("ErrorChecksum", "Fel chksum"))
                    End If
                Else
                    Status(MNum, Language.GetText("ErrorLength", "Fel längd"))
                End If
            Else
                Status(MNum, Language.GetText("ErrorHeader", "Fel header"))
            End If
        Catch
            ' Any exception while slicing or comparing ends here; MNum may still be 0 if the
            ' failure came before it was read.
            Status(MNum, Language.GetText("ErrorParsing", "Exception i parsing"))
        End Try
    End Sub

    Public Sub Disable()
        If cnc IsNot Nothing Then cnc.Disable()
    End Sub

    ''' <summary>
    ''' Releases all three sockets and stops the timer; cnc is closed but the reference is kept.
    ''' </summary>
    Public Sub Close()
        If ListenSock IsNot Nothing Then
            ListenSock.Close()
            ListenSock = Nothing
        End If
        If CommandSock IsNot Nothing Then
            CommandSock.Close()
            CommandSock = Nothing
        End If
        If SvarUDP IsNot Nothing Then
            SvarUDP.Close()
            SvarUDP = Nothing
        End If
        If cnc IsNot Nothing Then
            cnc.Close()
        End If
        PlingTimer.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' No icon change or contact event is raised while cnc shows the send or receive icon, so pings
    ''' during a transfer leave that icon in place; iMaskin is ignored and icon updates always use
    ''' 0.
    ''' </summary>
    Private Sub MaskinKontakt(ByVal iMaskin As Integer, ByVal bKontakt As Boolean)
        If Not (cnc.CurrentIcon = icSend Or cnc.CurrentIcon = icRec) Then
            If bKontakt Then
                UpdateIcon(0, icConn)
            Else
                UpdateIcon(0, icNoConn)
            End If
            RaiseEvent OnMaskinKontakt(bKontakt)
        End If
    End Sub

    ''' <summary>
    ''' The machine number is not passed on; OnStatus carries only the text, and UpdateIcon below
    ''' likewise sends only the icon index.
    ''' </summary>
    Private Sub Status(ByVal iMaskin As Integer, ByVal sTxt As String)
        RaiseEvent OnStatus(sTxt)
    End Sub


    Private Sub UpdateIcon(ByVal iMaskin As Integer, ByVal icon As Integer)
        RaiseEvent OnUpdateIcon(icon)
    End Sub

    Private Sub CommandSock_Data(ByVal sData As String) Handles CommandSock.Received
    End Sub

    ''' <summary>
    ''' Returns the Windows-1252 byte of the first character, giving frame fields a numeric value
    ''' from 0 to 255; an empty string gives 0.
    ''' </summary>
    Private Function Asc8(ByVal value As String) As Integer
        Dim byteenc() As Byte = System.Text.Encoding.GetEncoding(1252).GetBytes(value)

        If byteenc.Length > 0 Then
            Return CInt(byteenc(0))
        Else
            Return 0
        End If
    End Function

    Private Function Chksum(ByVal s As String) As Integer
        Dim sum As Integer = 0
        For I As Integer = 1 To Len(s)
            sum = (sum + Asc8(Mid(s, I, 1))) And &HFF
        Next
        Chksum = sum
    End Function


    ''' <summary>
    ''' Each field holds the single character taken from a signals payload, or keeps its earlier
    ''' value when the payload is too short to reach it.
    ''' </summary>
    Public Structure TSignals
        Public RI As String
        Public CTS As String
        Public DSR As String
        Public RTS As String
        Public DTR As String
        Public CD As String
        Public S1 As String
        Public S2 As String
        Public S3 As String
        Public S4 As String
        Public B1 As String
        Public B2 As String
    End Structure

    ''' <summary>
    ''' Payload positions 1–6 are RTS, DTR, RI, DSR, CTS and CD; position 7 is skipped, and
    ''' positions 8–13 fill S1–S4, B1 and B2 only when present. With a 9-character payload S1 and S2
    ''' are set and S3 to B2 keep their last values.
    ''' </summary>
    Private Sub ParseSignals(ByVal iNr As Integer, ByVal sData As String)
        Try
            SyncLock SigsLock
                Sigs.RTS = Mid(sData, 1, 1)
                Sigs.DTR = Mid(sData, 2, 1)
                Sigs.RI = Mid(sData, 3, 1)
                Sigs.DSR = Mid(sData, 4, 1)
                Sigs.CTS = Mid(sData, 5, 1)
                Sigs.CD = Mid(sData, 6, 1)
                If sData.Length > 7 Then Sigs.S1 = Mid(sData, 8, 1)
                If sData.Length > 8 Then Sigs.S2 = Mid(sData, 9, 1)
                If sData.Length > 9 Then Sigs.S3 = Mid(sData, 10, 1)
                If sData.Length > 10 Then Sigs.S4 = Mid(sData, 11, 1)
                If sData.Length > 11 Then Sigs.B1 = Mid(sData, 12, 1)
                If sData.Length > 12 Then Sigs.B2 = Mid(sData, 13, 1)
                ' Handlers run inside the lock, so a second signals packet waits until they
                ' return; any exception in this method is swallowed.
                RaiseEvent OnSignalsChange(Sigs)
                OldSigs = Sigs
            End SyncLock
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' These handlers pass cnc events through unchanged, on whatever thread cnc raises them.
    ''' </summary>
    Sub OnEvent(ByVal sTxt As String) Handles cnc.OnStatus
        RaiseEvent OnStatus(sTxt)
    End Sub

    Sub OnProgress(ByVal sProgress As String) Handles cnc.OnProgress
        RaiseEvent OnProgressChanged(sProgress)
    End Sub

    Sub OnCncSendData(ByVal sData As String) Handles cnc.OnSendData
        RaiseEvent OnSendData(sData)
    End Sub

    Sub OnCncReceiveData(ByVal sData As String) Handles cnc.OnReceiveData
        RaiseEvent OnReceiveData(sData)
    End Sub

    Sub OnCncReceiveDone(ByVal sData As String) Handles cnc.OnReceiveDone
        RaiseEvent OnReceiveDone(sData)
    End Sub

    Sub OnCncError(ByVal sCode As String, ByVal sMessage As String) Handles cnc.OnError
        RaiseEvent OnError(sCode, sMessage)
    End Sub

    Sub OnCncKontaktChanged(ByVal bKontakt As Boolean) Handles cnc.OnKontaktChanged
        RaiseEvent OnMaskinKontakt(bKontakt)
    End Sub

    Sub OnCncStartup(ByVal iOptions As Integer) Handles cnc.OnStartup
        RaiseEvent OnStartup(iOptions)
    End Sub

    ''' <summary>
    ''' Requires cnc, so RestartServices must have run.
    ''' </summary>
    Public Sub StartupUnit()
        cnc.SendBoot()
    End Sub

    ''' <summary>
    ''' Broadcasts "STR2", a tab, MAC, STX, the SR= line with the given server address and a Chr(26)
    ''' end marker to port 17079 from an ephemeral local port; it sends once and closes without
    ''' waiting for any reply.
    ''' </summary>
    Public Sub TakeControl(ServerIP As String)
        Dim s As String = "STR2" & vbTab & MAC & vbStx
        s &= "SR=" & ServerIP & vbLf
        s &= Chr(26)

        Dim UDP As New cUDPSock.cUDP
        UDP.LocalPort = 0
        UDP.ListenOnIP = ""
        UDP.Bind()
        UDP.RemoteHost = "255.255.255.255"
        UDP.RemotePort = "17079"
        UDP.Send(s)
        UDP.Close()
    End Sub

    ''' <summary>
    ''' Uses the same framing as TakeControl, with "STOR" and one key=value line per setting, each
    ''' line ended by a line feed and the whole block by Chr(26); NR and GR come straight from MAC,
    ''' SR from sLocalIp. Returns True only if a matching ACK or an "H" reply arrives within five
    ''' seconds; a NAK or a timeout gives False.
    ''' </summary>
    Public Function SendSettings(RemoteHost As String) As Boolean
        Dim s As String

        Try
            If SvarUDP IsNot Nothing Then SvarUDP.Close()
            SvarUDP = New cUDPSock.cUDP
            With SvarUDP
                .LocalPort = "17078"
                .ListenOnIP = sLocalIp
                .Bind()
            End With
        Catch ex As Exception
            MsgBox(Language.GetText("ErrorAllocatePort", "Kunde inte allokera UDP port!"), MsgBoxStyle.Critical, Language.GetText("CriticalWarning", "Kritisk varning"))
        End Try

        Dim macs() As String
        macs = MAC.Split("."c)

        s = "STOR" & vbTab & MAC & vbStx

        s &= "NR=" & macs(macs.Length - 1) & vbLf
        s &= "GR=" & macs(macs.Length - 2) & vbLf
        s &= "SR=" & sLocalIp & vbLf
        s &= "DH=" & IIf(bDHCP, "1", "0") & vbLf
        s &= "IP=" & MachineIP & vbLf
        s &= "NM=" & NM & vbLf
        s &= "GW=" & GW & vbLf
        s &= "BR=" & iBaud & vbLf
        s &= "DB=" & iData & vbLf
        s &= "SB=" & iStop & vbLf
        s &= "PB=" & iParity & vbLf
        s &= "PR=" & iProt & vbLf
        s &= "ST=" & SendTimeout & vbLf
        s &= "RT=" & RecTimeout & vbLf
        s &= "KT=" & iKT & vbLf
        s &= "BS=" & BufSize & vbLf
        s &= "WX=" & WaitXON & vbLf
        s &= "CD=" & iCharDelay & vbLf
        s &= "NB=0" & vbLf
        s &= "RB=" & iRecBreak & vbLf
        s &= "NA=" & UnitName & vbLf
        s &= Chr(26)
        ' Flags are cleared before sending so that flags left over from an earlier exchange do not
        ' end this wait.
        bSendACK = False
        bSendNACK = False
        SvarUDP.RemoteHost = RemoteHost
        SvarUDP.RemotePort = "17079"
        SvarUDP.Send(s)
        Dim start As DateTime = Now
        ' DoEvents keeps the UI message loop running during the busy wait, and the loop stops on
        ' ACK, NAK or five seconds.
        Do Until bSendNACK Or bSendACK Or (Now >= start.AddSeconds(5))
            System.Windows.Forms.Application.DoEvents()
        Loop
        If bSendACK Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Decodes the reply as ASCII and branches on its first character. ACK and NAK replies carry
    ''' parameters between that character and the first SOH, followed by a number. An ACK counts
    ''' only when the first STX-separated parameter equals MAC; it then stores the number in
    ''' CheckSum and the sender as MachineIP. Example: Chr(6) &amp; MAC &amp; Chr(1) &amp; "1234"
    ''' sets CheckSum to 1234.
    ''' </summary>
    Private Sub SvarUDPData(ByRef Client As cUDPSock.cUDP, ByVal Data() As Byte) Handles SvarUDP.MessageReceived
        Dim s As String = System.Text.Encoding.ASCII.GetString(Data)
        Dim sPara As String
        Dim ix As Integer
        Dim sIx As String
        Dim lIx As Integer

        Console.WriteLine(s)
        Select Case Mid(s, 1, 1)
            Case vbAck
                ix = InStr(s, vbSoh)
                If ix Then
                    sPara = Mid(s, 2, ix - 2)
                    Dim paras() As String = sPara.Split(vbStx)
                    sIx = Mid(s, ix + 1, Len(s))
                    If IsNumeric(sIx) Then lIx = CInt(sIx)
                    If paras(0) = MAC Then
                        bSendACK = True
                        CheckSum = lIx
                        MachineIP = Client.RemoteHost
                    End If
                    Console.WriteLine(sPara & " - " & sIx)
                End If
            ' Replies starting with CR, Chr(14) or SI are only written to the console.
            Case vbCr
                ix = InStr(s, vbSoh)
                If ix Then
                    sPara = Mid(s, 2, ix - 2)
                    Console.WriteLine(sPara & " - " & sIx)
                End If
            Case Chr(14)
                ix = InStr(s, vbSoh)
                If ix Then
                    sPara = Mid(s, 2, ix - 2)
                    Console.WriteLine(sPara & " - " & sIx)
                End If
            Case vbSi
                ix = InStr(s, vbSoh)
                If ix Then
                    sPara = Mid(s, 2, ix - 2)
                    Console.WriteLine(sPara & " - " & sIx)
                End If
            Case vbNak
                ix = InStr(s, vbSoh)
                If ix Then
                    sPara = Mid(s, 2, ix - 2)
                    sIx = Mid(s, ix + 1, Len(s))
                    If IsNumeric(sIx) Then lIx = CInt(sIx)
                    ' A NAK only ends the wait when its whole parameter text equals MAC.
                    If sPara = MAC Then
                        bSendNACK = True
                    End If
                End If
            ' An "H" reply sets the ACK flag without checking MAC.
            Case "H"
                Dim ss() As String = Split(s, vbLf)
                bSendACK = True
            Case Chr(5)
            Case "W"
        End Select
    End Sub

    ''' <summary>
    ''' Same modulo-256 sum as Chksum, but with Asc, which uses the system ANSI code page instead of
    ''' fixed Windows-1252; e.g. "NR=7" gives 78+82+61+55=276, masked to 20.
    ''' </summary>
    Public Function iChksum(ByVal s As String) As Integer
        Dim sum As Integer = 0
        For I As Integer = 1 To Len(s)
            sum = (sum + Asc(Mid(s, I, 1))) And &HFF
        Next
        Return sum
    End Function

    ''' <summary>
    ''' Adds the per-line checksums of the settings without a final mask, so the result can exceed
    ''' 255: 17 lines without DHCP (at most 4335) and 14 with it (at most 3570). It leaves out CD,
    ''' NB, RB and NA, the line feeds, and the IP, NM and GW lines when DHCP is on.
    ''' </summary>
    Public Function SettingsChkSum() As Integer
        Dim sum As Integer = 0

        sum += iChksum("NR=" & MaskinNum)
        sum += iChksum("GR=" & MaskinGrupp)
        sum += iChksum("SR=" & sLocalIp)
        sum += iChksum("DH=" + IIf(bDHCP, "1", "0"))
        If Not bDHCP Then
            sum += iChksum("IP=" & MachineIP)
            sum += iChksum("NM=" & NM)
            sum += iChksum("GW=" & GW)
        End If
        sum += iChksum("BR=" & iBaud)
        sum += iChksum("DB=" & iData)
        sum += iChksum("SB=" & iStop)
        sum += iChksum("PB=" & iParity)
        sum += iChksum("PR=" & iProt)
        sum += iChksum("ST=" & SendTimeout)
        sum += iChksum("RT=" & RecTimeout)
        sum += iChksum("KT=" & iKT)
        sum += iChksum("BS=" & BufSize)
        sum += iChksum("WX=" & WaitXON)

        Return sum
    End Function
End Class
