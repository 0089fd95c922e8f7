' Drives one networked CNC unit: short letter commands go out over UDP to port 17072 with a
' running counter, NC program data goes out over TCP port 17070 when the unit asks for it, and
' programs sent by the unit are collected back into InBuf. Decoded UDP messages enter through
' SetFunc, which moves the iAction state between Idle, Sending, Recieving and EndRecieving and
' answers with ACKs. TCP_DataArrival parses framed packets and either appends received data or
' feeds rows or 200-character blocks from OutBuf. TCPFast_DataArrival collects an unframed stream
' that is checked against an announced size and MD5. A 30-second timer compares dLastKt, shared
' under oKtLock, with the contact timeout. Status, progress and log lines leave only through
' events.
Imports System.Text
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports GARDENOR.cLanguage

Public Class cCncServer

    ''' <summary>
    ''' Per-unit configuration plus the state of the current transfer; the public part is refilled
    ''' by LoadIni and the Friend part is written while a file is being sent or received.
    ''' </summary>
    Public Structure TSettings
        Public Name As String
        ''' <summary>
        ''' Machine number; it becomes part of the log keys "S", "L", "M", "K" and "X" built by the
        ''' logging helpers.
        ''' </summary>
        Public iMaskin As Integer
        Public iGrupp As Integer
        Public IP As String
        Public Netmask As String
        Public Gateway As String
        Public MAC As String
        ''' <summary>
        ''' Stored as 1 or 0; LoadIni derives it from bDHCP.
        ''' </summary>
        Public DHCP As Integer
        Public UnitType As Integer

        Public iBaud As Integer
        Public iData As Integer
        Public iParity As Integer
        Public iStop As Integer
        ''' <summary>
        ''' A value of 16 makes TCP_DataArrival send RESET without waiting for an ACK when the unit
        ''' asks for data that is already used up.
        ''' </summary>
        Public iProt As Integer

        Public iCharDelay As Integer
        Public iRowDelay As Integer
        ''' <summary>
        ''' Seconds without any incoming traffic before CheckKontakt reports lost contact.
        ''' </summary>
        Public iKt As Integer

        ' Ej anträtt orginalet
        Friend iOutBufLen As Integer
        Friend sCurrentFile As String
        ''' <summary>
        ''' Character count reported by the unit through DATASENT; "!" resets it to 0, and the
        ''' send-timeout message shows it.
        ''' </summary>
        Friend sSent As Integer
        Friend sShownFileName As String ' Var för flikan
        ''' <summary>
        ''' Row delimiter used to cut OutBuf into rows; the constructor sets it to LF, and each sent
        ''' row keeps its delimiter.
        ''' </summary>
        Friend sEOB As String
        ''' <summary>
        ''' Searched for in every received TCP payload while receiving; when found, the receive
        ''' moves to EndRecieving and EOF is sent.
        ''' </summary>
        Friend sRecEOFChar As String ' ETX eller EOT

        Friend iSendTimeout As Integer
        Friend iRecTimeout As Integer
        Friend iBufSize As Integer

        Friend iWaitXON As Integer
    End Structure


    Private sLanguage As String = ""

    ''' <summary>
    ''' Names a file together with a timestamp and checksum bytes; ToString gives the name followed
    ''' by each byte as two uppercase hex digits, so bytes {1, 255} for "A.NC" give "A.NC 01 FF".
    ''' </summary>
    Public Class FileCheckType
        Public file As String
        Public timestamp As Long
        Public Chksum() As Byte
        Public Overrides Function ToString() As String
            Dim sText As String = file
            ' Chksum must be assigned before ToString is called, because For Each over Nothing
            ' throws.
            For Each d In Chksum
                sText = sText & " " & d.ToString("X2")
            Next
            Return sText
        End Function
    End Class


    ''' <summary>
    ''' Snapshot read through the read-only properties Status, LastEvent, Percentage, Options and
    ''' LastNcProgram; the Swedish defaults stay until a status or event is set.
    ''' </summary>
    Private Class TStats
        Public LastSentNCProgram As String
        Public iOptions As Integer
        Public Status As String = "Ingen status"
        Public LastEvent As String = "Inget"
        Public Percentage As String = ""
        Public Icon As Integer
        Public LastTransfer As String

    End Class

    ''' <summary>
    ''' Every log line leaves through this event; WriteLogFile does not pass its file key on, so a
    ''' handler gets only the text and the one-line flag.
    ''' </summary>
    Public Event OnWriteLogFile(ByVal sTxt As String, ByVal bOneLiner As Boolean)
    Public Event OnStatus(ByVal sTxt As String)
    Public Event OnProgress(ByVal sProgress As String)
    Public Event OnSendData(ByVal sData As String)
    Public Event OnKontaktChanged(ByVal bKontakt As Boolean)
    Public Event OnError(ByVal sCode As String, ByVal sMessage As String)
    Public Event OnReceiveData(ByVal sData As String)
    Public Event OnReceiveDone(ByVal sData As String)
    Public Event OnStartup(ByVal iOptions As Integer)

    Private Stats As New TStats
    Public Settings As TSettings

    ''' <summary>
    ''' Cleared by SendCommandW8Ack before it sends and set again when SetFunc sees an ACK; the wait
    ''' loop polls it.
    ''' </summary>
    Private bAck As Boolean = True
    ''' <summary>
    ''' Set when a TCP packet with the ACK code arrives and cleared before each row or block is
    ''' written to TCP.
    ''' </summary>
    Private bTcpAck As Boolean = True
    ''' <summary>
    ''' Set by Abort and CmdTimeout and cleared at the start of every SendCommandW8Ack; SendFile and
    ''' SendRawFile read it after each wait to decide whether to go on.
    ''' </summary>
    Private bAborted As Boolean = False

    ''' <summary>
    ''' Fires OnTimedEvent every 30 s, first after 30 s, on a thread-pool thread, so CheckKontakt
    ''' runs alongside the socket handlers.
    ''' </summary>
    Private KtTimer As Threading.Timer
    Private oCallbackKt As New TimerCallback(AddressOf OnTimedEvent)

    Private bwSync As New System.ComponentModel.BackgroundWorker
    Private bwSyncAllFiles As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Time of the last "receiving" status update; it limits those updates to about one per second.
    ''' </summary>
    Private dOldUpdate As Date = #1/1/1970#

    ''' <summary>
    ''' Left true, so every outgoing command and every incoming function is written to the "M0" log
    ''' through WriteDebug.
    ''' </summary>
    Private bDebug As Boolean = True
    Private bDebugPrg As Boolean = False

    Private sFirmwareVersion As String
    Private sApplicationVersion As String

    Private FilesList As New List(Of FileCheckType)
    Private SendFilesList As New List(Of String)

    Friend bDHCP As Boolean

    ''' <summary>
    ''' Sequence byte put in front of each 200-character data block; reset to 0 by INITREQROW and
    ''' INITREQDATA.
    ''' </summary>
    Private TcpCntr As Integer = 0

    Private sLogPath As String = ""
    Private sLogCopyPath As String = ""
    Private sDefNCOPath As String = ""

    Private iCurrIcon As Integer = 0

    Private sLangErr1 As String = ""
    Private sLangErr2 As String = ""
    Private sLangErr3 As String = ""
    Private sLangErr4 As String = ""
    Private sLangErr5 As String = ""
    Private sLangErr6 As String = ""
    Private sLangErr7 As String = ""

    Private FilesCount As Integer
    Private FilesNewest As Date
    Private sInfo As String

    ''' <summary>
    ''' Icon codes kept in iCurrIcon by UpdateIcon and read through CurrentIcon.
    ''' </summary>
    Public Const icNoConn = 0
    Public Const icConn = 1
    Public Const icSend = 2
    Public Const icRec = 3
    Public Const icExcl = 4
    Public Const icWait = 5
    Public Const icDsr = 6

    ''' <summary>
    ''' Values of iAction; IsBusy reports any value other than Idle.
    ''' </summary>
    Private Enum Actions
        Idle = 0
        Recieving = 1
        Sending = 2
        EndRecieving = 3
        Syncing = 4
    End Enum

    Private Enum NC9Type As Integer
        Unknown = 0
        NC9100 = 1
        NC9200 = 2
        NC9300 = 3
        NC9350 = 4
        NC9305 = 5
    End Enum

    Public Enum OptionsValue
        CncAlert = 2
        CncMon = 4
    End Enum

    ''' <summary>
    ''' Written from the UDP entry point, both TCP handlers, the timer and public commands without a
    ''' lock.
    ''' </summary>
    Private iAction As Actions

    ''' <summary>
    ''' Received program text; cleared by RECREC, RESET, STARTUP and ABORTED, and handed to
    ''' OnReceiveDone at ENDREC.
    ''' </summary>
    Private InBuf As String
    ''' <summary>
    ''' Data still to be sent, consumed from the front; OrgOutBuf keeps the full text so REWIND can
    ''' restart and progress can be computed.
    ''' </summary>
    Private OutBuf As String
    Private OrgOutBuf As String

    Private sInifile As String
    Private MaskNum As String
    ''' <summary>
    ''' Appended as decimal text to every UDP command; it is incremented before use and never reset
    ''' in this class.
    ''' </summary>
    Private iRemoteCntr As Integer
    ''' <summary>
    ''' Expected counter of the next UDP message; -1 means the next message's counter is adopted.
    ''' </summary>
    Private igPCntr As Integer = -1
    ''' <summary>
    ''' Expected number of the next TCP packet; -1 means the next packet's number is adopted.
    ''' ConnectTo, ConnectToFast and STARTUP reset it.
    ''' </summary>
    Private igTCPPCntr As Integer = -1

    Private iLostKTCntr As Integer = 0

    ''' <summary>
    ''' Time anything last arrived from the unit; the 1970 value marks "no contact" and is tested by
    ''' CheckKontakt and SetFunc under oKtLock.
    ''' </summary>
    Private dLastKt As Date = #1/1/1970#
    Private oKtLock As New Object


    Private aFileList As String()
    Private iFileListPos As Integer

    Private sNamedFile As String = ""

    ''' <summary>
    ''' Command channel; RemoteHost and RemotePort are set again before every send.
    ''' </summary>
    Private WithEvents UdpSock As cUDPSock.cUDP
    Private WithEvents TCP As cTCPSock.TCPClient
    ''' <summary>
    ''' Second TCP client with a ten times larger send buffer; its Receive event feeds the size- and
    ''' MD5-checked receive path.
    ''' </summary>
    Private WithEvents TCPFast As cTCPSock.TCPClient

    ''' <summary>
    ''' Language table from the "CncServer" section; every CLanguage.GetText call falls back to the
    ''' Swedish default text when a key is missing there.
    ''' </summary>
    Private saTexts(,) As String

    Private bHasKontakt As Boolean

    ''' <summary>
    ''' Every framed TCP packet starts with these four characters.
    ''' </summary>
    Private Const HEADER = "@CNC"
    Private Const cACK = Chr(6)
    ''' <summary>
    ''' Outbound one-letter commands; each is sent over UDP followed by the RemoteCntr value.
    ''' </summary>
    Private Const cEOf = "E"
    Private Const cPLING = "P"
    Private Const cINITSEND = "I"
    Private Const cFILELEN = "L"
    Private Const cSEND = "S"
    Private Const cDISABLE = "X"
    Private Const cENABLE = "K"
    Private Const cSENDEND = "T"
    Private Const cREBOOT = "R"
    Private Const cABORT = "A"
    Private Const cSIGNALS = "Z"
    Private Const cBLINK = "B"
    Private Const cFILENOTFOUND = "F"
    Private Const cOPTIONS = "Y"
    Private Const cNAMEPRG = "O"

    Private Const cFILESIZE2 = "V" ' ? Ny
    Private Const cFILECHECKSUM = "W" ' ? Ny

    Private Const cDELETEFILE = Chr(8)
    Private Const cDELETEFOLDER = "/"
    Private Const ACK = Chr(6)
    Private Const STARTUP = "!"
    Private Const SETACTIVEFOLDER = "$"
    Private Const GETACTIVEFOLDER = "%"

    ' Inbound
    Private Const DATASENT = "C"
    Private Const REQDATA = "D"
    Private Const ENDREC = "E"
    Private Const INFO = "F"
    Private Const SENDCOMPLETE = "G"
    Private Const SENDSUCCESSFUL = "."
    Private Const HARDWAREOPTIONS = "H"
    Private Const INITREQDATA = "I"
    Private Const INITREQROW = "J"
    Private Const LOADPRG = "L"
    Private Const NAMEPRG = "M"
    Private Const REQMAZROW = "O"
    Private Const PLING = "P"
    Private Const REQROW = "R"
    Private Const RECREC = "R"
    Private Const STOREDATA = "S"
    Private Const RESET = "T"
    Private Const FILECHECKSUM = "U"
    Private Const REWIND = "W"
    Private Const ABORTED = "X"
    Private Const SIGNALS = "Z"
    Private Const FILELIST = "*"
    Private Const ALLFILES = "@"

    Private Const ERRORCODE = "Q"

    ''' <summary>
    ''' Numeric error codes matched against the leading number of an ERRORCODE payload.
    ''' </summary>
    Private Const cSENDTIMEOUT As Byte = 64
    Private Const cSOCKBUFOF As Byte = 65
    Private Const cSERBUFOF As Byte = 66
    Private Const cBUFOF As Byte = 67
    Private Const cRECTIMEOUT As Byte = 68
    Private Const cREREQ As Byte = 70
    Private Const cTCPORDER As Byte = 72
    Private Const cSOCKNOTCON As Byte = 75
    Private Const cSERBREAK As Byte = 77
    Private Const cSERPARITY As Byte = 78
    Private Const cSERFRAME As Byte = 79
    Private Const cUNKNOWNERROR As Byte = 80

    Private Const STX = Chr(2)
    Private Const ETX = Chr(3)
    Private Const EOT = Chr(4)
    Private Const FF = Chr(&HC)

    Private sInfile As String
    Private sOutFile As String

    ''' <summary>
    ''' Announced by the unit through the "V" and "U" commands; TCPFast_DataArrival finishes a
    ''' receive only when InBuf reaches exactly this length and its MD5 text equals sFileChecksum.
    ''' </summary>
    Private iFileSize As Integer
    Private sFileChecksum As String
    Private Quit As Boolean = False
    ''' <summary>
    ''' Raised by the folder watcher handlers.
    ''' </summary>
    Private ForceSyncCheck As Boolean = False

    ''' <summary>
    ''' True only while ReloadIni runs.
    ''' </summary>
    Private SkipCheck As Boolean = False

    Public watchfolder As System.IO.FileSystemWatcher


    Public Function isNc9300() As Boolean

        isNc9300 = Settings.UnitType = NC9Type.NC9300

    End Function

    Public ReadOnly Property RxData() As String
        Get
            RxData = InBuf
        End Get
    End Property

    ''' <summary>
    ''' Code page 1252 turns each character back into one byte, matching the way SendRawFile turns
    ''' bytes into characters.
    ''' </summary>
    Public ReadOnly Property RxDataRaw() As Byte()
        Get
            RxDataRaw = System.Text.Encoding.GetEncoding(1252).GetBytes(InBuf)
        End Get
    End Property

    Public ReadOnly Property Group As String
        Get
            Group = Settings.iGrupp.ToString
        End Get
    End Property

    Public ReadOnly Property ProtNumber() As Integer
        Get
            ProtNumber = Settings.iProt
        End Get
    End Property

    Public ReadOnly Property Information As String
        Get
            Information = sInfo
        End Get
    End Property

    Public ReadOnly Property UnitFirmware() As String
        Get
            UnitFirmware = sFirmwareVersion
        End Get
    End Property

    Public ReadOnly Property UnitApplication() As String
        Get
            UnitApplication = sApplicationVersion
        End Get
    End Property

    ''' <summary>
    ''' Broadcasts a one-off settings packet from a temporary socket to UDP port 17079; the text is
    ''' "STR2", a tab, this unit's MAC, STX, "SR=" with the new value, LF and Chr(26), so the packet
    ''' names its target by MAC.
    ''' </summary>
    Public WriteOnly Property ServerIP() As String
        Set(ByVal value As String)

            Dim s As String

            s = "STR2" & vbTab & Settings.MAC & STX
            s = s & "SR=" & value & vbLf
            s = s & Chr(26)

            Dim u As New cUDPSock.cUDP
            u.LocalPort = 0
            u.ListenOnIP = ""
            u.Bind()
            u.RemoteHost = "255.255.255.255"
            u.RemotePort = "17079"

            u.Send(s)
            u.Close()


        End Set
    End Property

    ''' <summary>
    ''' Hashes the code-page-1252 bytes of the input and returns 32 uppercase hex digits;
    ''' TCPFast_DataArrival compares this text directly with the checksum the unit announced, so
    ''' case matters.
    ''' </summary>
    Private Function CreateMD5Hash(ByVal input As String) As String
        Dim md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
        Dim inputBytes As Byte() = System.Text.Encoding.GetEncoding(1252).GetBytes(input)
        Dim hash As Byte() = md5.ComputeHash(inputBytes)

        ' Convert byte array to hex string
        Dim sb As New System.Text.StringBuilder()
        For i As Integer = 0 To hash.Length - 1
            sb.Append(hash(i).ToString("X2"))
        Next
        Return sb.ToString()
    End Function
#Region "Property"

    ''' <summary>
    ''' The properties in this region read and write Settings fields directly; Name and Namn are two
    ''' names for the same field.
    ''' </summary>
    Public Property MaskinNr As Integer
        Get
            MaskinNr = Settings.iMaskin
        End Get
        Set(ByVal value As Integer)
            Settings.iMaskin = value
        End Set
    End Property

    Public Property Namn As String
        Get
            Namn = Settings.Name
        End Get
        Set(ByVal value As String)
            Settings.Name = value
        End Set
    End Property

    Public ReadOnly Property Ip As String
        Get
            Ip = Settings.IP
        End Get
    End Property

    ''' <summary>
    ''' Any state other than Idle, including EndRecieving while waiting for the unit's ENDREC,
    ''' counts as busy.
    ''' </summary>
    Public ReadOnly Property IsBusy As Boolean
        Get
            IsBusy = iAction <> 0
        End Get
    End Property

    Public Property LogPath() As String
        Get
            LogPath = sLogPath
        End Get
        Set(ByVal value As String)
            sLogPath = value
        End Set
    End Property

    Public Property LogCopyPath() As String
        Get
            LogCopyPath = sLogCopyPath
        End Get
        Set(ByVal value As String)
            sLogCopyPath = value
        End Set
    End Property

    Public Property DefNcPath() As String
        Get
            DefNcPath = sDefNCOPath
        End Get
        Set(ByVal value As String)
            sDefNCOPath = value
        End Set
    End Property

    Public Property CurrentIcon As Integer
        Get
            CurrentIcon = iCurrIcon
        End Get
        Set(ByVal value As Integer)
            iCurrIcon = value
        End Set
    End Property

    Public ReadOnly Property LastNcProgram() As String
        Get
            LastNcProgram = Stats.LastSentNCProgram
        End Get
    End Property

    Public ReadOnly Property Status() As String
        Get
            Status = Stats.Status
        End Get
    End Property

    Public ReadOnly Property LastEvent() As String
        Get
            LastEvent = Stats.LastEvent
        End Get
    End Property

    Public ReadOnly Property Percentage() As String
        Get
            Percentage = Stats.Percentage
        End Get
    End Property

    ''' <summary>
    ''' Filled from STARTUP data or from a HARDWAREOPTIONS payload whose first character is "1".
    ''' </summary>
    Public ReadOnly Property Options() As Integer
        Get
            Options = Stats.iOptions
        End Get
    End Property

    Public Property Name As String
        Get
            Name = Settings.Name
        End Get
        Set(ByVal value As String)
            Settings.Name = value
        End Set
    End Property

    Public Property MachineIP As String
        Get
            MachineIP = Settings.IP
        End Get
        Set(ByVal Value As String)
            Settings.IP = Value
        End Set
    End Property

    Public Property GW As String
        Get
            GW = Settings.Gateway
        End Get
        Set(ByVal value As String)
            Settings.Gateway = value
        End Set
    End Property

    Public Property NM As String
        Get
            NM = Settings.Netmask
        End Get
        Set(ByVal value As String)
            Settings.Netmask = value
        End Set
    End Property

    Public Property MAC As String
        Get
            MAC = Settings.MAC
        End Get
        Set(ByVal value As String)
            Settings.MAC = value
        End Set
    End Property

    Public Property iBaud As Integer
        Get
            iBaud = Settings.iBaud
        End Get
        Set(ByVal value As Integer)
            Settings.iBaud = value
        End Set
    End Property

    Public Property iData As Integer
        Get
            iData = Settings.iData
        End Get
        Set(ByVal value As Integer)
            Settings.iData = value
        End Set
    End Property

    Public Property iParity As Integer
        Get
            iParity = Settings.iParity
        End Get
        Set(ByVal value As Integer)
            Settings.iParity = value
        End Set
    End Property

    Public Property iStop As Integer
        Get
            iStop = Settings.iStop
        End Get
        Set(ByVal value As Integer)
            Settings.iStop = value
        End Set
    End Property

    Public Property iProt As Integer
        Get
            iProt = Settings.iProt
        End Get
        Set(ByVal value As Integer)
            Settings.iProt = value
        End Set
    End Property

    Public Property iRowDelay As Integer
        Get
            iRowDelay = Settings.iRowDelay
        End Get
        Set(ByVal value As Integer)
            Settings.iRowDelay = value
        End Set
    End Property

    Public Property iCharDelay As Integer
        Get
            iCharDelay = Settings.iCharDelay
        End Get
        Set(ByVal value As Integer)
            Settings.iCharDelay = value
        End Set
    End Property

    Public Property iKT As Integer
        Get
            iKT = Settings.iKt
        End Get
        Set(ByVal value As Integer)
            Settings.iKt = value
        End Set
    End Property

    Public Property _unittype As Integer
        Get
            _unittype = Settings.UnitType
        End Get
        Set(ByVal value As Integer)
            Settings.UnitType = value
        End Set
    End Property


    Public Property iSendTimeout As Integer
        Get
            iSendTimeout = Settings.iSendTimeout
        End Get
        Set(ByVal value As Integer)
            Settings.iSendTimeout = value
        End Set
    End Property

    Public Property iRecTimeout As Integer
        Get
            iRecTimeout = Settings.iRecTimeout
        End Get
        Set(ByVal value As Integer)
            Settings.iRecTimeout = value
        End Set
    End Property

    Public Property iBufSzie As Integer
        Get
            iBufSzie = Settings.iBufSize
        End Get
        Set(ByVal value As Integer)
            Settings.iBufSize = value
        End Set
    End Property
    Public Property iWaitXON As Integer
        Get
            iWaitXON = Settings.iWaitXON
        End Get
        Set(ByVal value As Integer)
            Settings.iWaitXON = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Resets the expected TCP packet number so the first packet on the new connection sets the
    ''' sequence; any exception from Connect becomes False, and callers abort on False.
    ''' </summary>
    Public Function ConnectTo(ByVal sIp As String, ByVal iPort As Integer) As Boolean
        Try
            igTCPPCntr = -1
            Return TCP.Connect(sIp, iPort)
        Catch
            Return False
        End Try
    End Function

    Public Function ConnectToFast(ByVal sIp As String, ByVal iPort As Integer) As Boolean
        Try
            igTCPPCntr = -1
            Return TCPFast.Connect(sIp, iPort)
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds the language table and the sockets; the timer starts counting as soon as the object
    ''' exists.
    ''' </summary>
    Sub New()

        Dim language As New CLanguage

        If sLanguage <> "" Then
            language.LanguageFile = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\" & sLanguage & ".lng"
            language.GetTexts()
        End If

        saTexts = language.GetTexts("CncServer")

        ' Rows are sent cut after each LF, and a received program ends at EOT.
        Settings.sEOB = vbLf
        ' Received data ends at EOT unless sRecEOFChar is changed later.
        Settings.sRecEOFChar = EOT

        TCP = New cTCPSock.TCPClient
        ' The framed channel keeps an 8480-byte send buffer, TCPFast ten times that.
        TCP.SendBufferSize = 8480

        TCPFast = New cTCPSock.TCPClient
        TCPFast.SendBufferSize = 8480 * 10

        KtTimer = New Threading.Timer(oCallbackKt, Nothing, 30000, 30000)

        ' Local port 0 lets the system pick a port; every command goes to port 17072 of the unit.
        UdpSock = New cUDPSock.cUDP
        UdpSock.LocalPort = "0" ' Any port
        UdpSock.RemotePort = "17072"
        UdpSock.Connect()

        iAction = Actions.Idle

    End Sub

    ''' <summary>
    ''' Asks for the hardware options, pings and enables the unit, in that order; the replies come
    ''' back through SetFunc.
    ''' </summary>
    Public Sub Initiate()
        RequestOptions()
        RequestPling()
        Enable()

    End Sub

    ''' <summary>
    ''' Reads back the first lines of S&lt;n&gt;.log, L&lt;n&gt;.log and P&lt;n&gt;.log under
    ''' LogPath, where n is the machine number; a missing or unreadable file gives an empty text.
    ''' </summary>
    Public Sub UpdateLogs()


        Stats.Status = GetLastAction("S" & Settings.iMaskin)
        Stats.LastEvent = GetLastAction("L" & Settings.iMaskin)
        Stats.Percentage = GetLastAction("P" & Settings.iMaskin)

    End Sub

    ''' <summary>
    ''' After Close the timer is disposed, so contact checks stop and the object cannot resume
    ''' monitoring.
    ''' </summary>
    Sub Close()
        Quit = True

        KtTimer.Dispose()
        UdpSock.Close()
        If TCP IsNot Nothing Then TCP.Close()
        If TCPFast IsNot Nothing Then TCPFast.Close()


    End Sub

    ''' <summary>
    ''' FileShare.ReadWrite lets the read succeed while another writer holds the file open; only the
    ''' first line is returned, and ReadLine gives Nothing for an empty file.
    ''' </summary>
    Private Function GetLastAction(ByVal sMnr As String)
        Try
            If File.Exists(sLogPath & "\" & sMnr & ".log") = True Then
                Dim filen As FileStream
                Dim reader As StreamReader

                filen = New FileStream(sLogPath & "\" & sMnr & ".log", FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                reader = New StreamReader(filen, Encoding.Default)
                Dim s As String = reader.ReadLine
                reader.Close()
                filen.Close()

                Return s
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try

    End Function

    Private Sub WriteLogFile(ByVal sMnr As String, ByVal s As String, Optional ByVal Oneliner As Boolean = False)
        RaiseEvent OnWriteLogFile(s, Oneliner)

    End Sub

    ''' <summary>
    ''' Stores the text, raises OnStatus and writes it as a one-liner under "S&lt;n&gt;"; texts
    ''' starting with "Kontakt" or "Uppstart" also go to "K&lt;n&gt;" and clear the progress display
    ''' when no transfer is active.
    ''' </summary>
    Sub SetStatus(ByRef sTxt As String)

        Dim iMaskin As Integer

        iMaskin = Settings.iMaskin

        Stats.Status = sTxt
        RaiseEvent OnStatus(sTxt)

        WriteLogFile("S" & iMaskin.ToString, sTxt, True)

        ' Om det finns ett kontaktmeddelande? Uppdatera
        If Mid(sTxt, 1, 7) = "Kontakt" Or Mid(sTxt, 1, 8) = "Uppstart" Then
            WriteLogFile("K" & iMaskin, sTxt, True)
            If iAction = Actions.Idle Then
                UpdatePercent("")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds "time - machine - type - file", with the time formatted in sv-SE when sLanguage is
    ''' empty; for machine 3 sending P1.NC the line is "&lt;time&gt; - 3 - SKICKAT - P1.NC".
    ''' </summary>
    Private Sub LogTransfer(ByVal iMaskin As Integer, ByVal sType As String, ByVal sFilename As String)

        ' Skapa den stora loggfilen

        Dim s As String

        If sLanguage = "" Then
            s = Now.ToString(New CultureInfo("sv-SE")) & " - " & iMaskin.ToString & " - " & sType & " - " & sFilename
        Else
            s = Now.ToString(New CultureInfo("en-US")) & " - " & iMaskin.ToString & " - " & sType & " - " & sFilename
        End If
        Stats.LastTransfer = sFilename

        ' Skriv in för alla
        WriteLogFile("X", s, False)
        WriteLogFile("X" & iMaskin.ToString, s)

    End Sub

    Private Sub UpdatePercent(ByVal sTxt As String)
        RaiseEvent OnProgress(sTxt)
    End Sub

    ''' <summary>
    ''' Writes the timestamped text to "M&lt;n&gt;" and the bare text as a one-liner to
    ''' "L&lt;n&gt;", which UpdateLogs later reads back as LastEvent.
    ''' </summary>
    Private Sub UpdateLastAction(ByVal sTxt As String)
        Dim s As String
        Dim iMaskin As Integer

        iMaskin = Settings.iMaskin

        If sLanguage = "" Then
            s = Now.ToString(New CultureInfo("sv-SE")) & " - " & sTxt
        Else
            s = Now.ToString(New CultureInfo("en-US")) & " - " & sTxt
        End If
        Stats.LastEvent = sTxt
        WriteLogFile("M" & iMaskin.ToString, s)
        WriteLogFile("L" & iMaskin.ToString, sTxt, True)

    End Sub

    Private Sub AddLog(ByVal sTxt As String)
        Dim s As String
        Dim iMaskin As Integer

        iMaskin = Settings.iMaskin

        If sLanguage = "" Then
            s = Now.ToString(New CultureInfo("sv-SE")) & " - " & sTxt
        Else
            s = Now.ToString(New CultureInfo("en-US")) & " - " & sTxt
        End If
        Stats.LastEvent = sTxt
        WriteLogFile("M" & iMaskin.ToString, s)

    End Sub

    ''' <summary>
    ''' Logged under "M0" with the machine number in front; any exception here is swallowed so debug
    ''' output cannot stop a handler.
    ''' </summary>
    Private Sub WriteDebug(ByVal sTxt As String)
        Dim iMaskin As Integer

        Try
            iMaskin = Settings.iMaskin

            WriteLogFile("M0", iMaskin.ToString & " : " & sTxt)
        Catch

        End Try

    End Sub

    Private Sub UpdateIcon(ByVal iIcon As Integer)
        iCurrIcon = iIcon
    End Sub

    ''' <summary>
    ''' Timestamped the same way as the other log lines and written under the "Warnings" key.
    ''' </summary>
    Private Sub AddWarning(ByVal sTxt As String)
        Dim s As String

        With Settings
            If sLanguage = "" Then
                s = Now.ToString(New CultureInfo("sv-SE")) & " - " & sTxt
            Else
                s = Now.ToString(New CultureInfo("en-US")) & " - " & sTxt
            End If
            WriteLogFile("Warnings", s)
        End With
    End Sub

    ''' <summary>
    ''' Increments before returning, so the first command after construction carries "1": a ping
    ''' sent first goes out as "P1", the next command as "K2".
    ''' </summary>
    Private Function RemoteCntr() As String
        iRemoteCntr += 1
        Return iRemoteCntr
    End Function

    ''' <summary>
    ''' Writes the address into the ini file under section sNum, key IP.
    ''' </summary>
    Public Sub SaveIp(ByVal inifile As String, ByVal sNum As String, ByVal ip As String)
        Dim inif As New cIniFile.clsIniFile(inifile)

        inif.WriteString(sNum, "IP", ip)
    End Sub

    Public Sub SaveDhcp(ByVal inifile As String, ByVal sNum As String, ByVal value As Boolean)
        Dim inif As New cIniFile.clsIniFile(inifile)

        If value Then
            inif.WriteInteger(sNum, "DHCP", 1)
        Else
            inif.WriteInteger(sNum, "DHCP", 0)
        End If

    End Sub

    ''' <summary>
    ''' Each property on the right reads the same Settings field it is assigned to, so the net
    ''' effect is iGrupp set to 1 and DHCP taken from bDHCP.
    ''' </summary>
    Public Sub LoadIni()


        With Settings

            .Name = Name
            .iMaskin = MaskinNr
            .iGrupp = 1
            .DHCP = 0
            .IP = MachineIP
            .Gateway = GW
            .Netmask = NM
            .MAC = MAC

            .DHCP = IIf(bDHCP, 1, 0)

            .iBaud = iBaud
            .iData = iData
            .iParity = iParity
            .iStop = iStop
            .iProt = iProt

            .iCharDelay = iCharDelay
            .iRowDelay = iRowDelay
            .iKt = iKT

            .UnitType = _unittype

        End With

    End Sub

    Private Sub TCP_Info(ByVal s As String) Handles TCP.Msg


    End Sub

    ''' <summary>
    ''' Handles errors from both TCP clients; the unit gets no abort here, only a logged event and
    ''' OnError with code "0".
    ''' </summary>
    Private Sub TCP_Error(ByVal err As String) Handles TCP.ErrorEvent, TCPFast.ErrorEvent

        UpdateLastAction("Mask: " & Settings.iMaskin & " Error: " & err)
        RaiseEvent OnError("0", err)

    End Sub

    Private Sub TCP_Connect() Handles TCP.ConnectedEvent

    End Sub

    Private Sub UDP_Error(ByRef Client As cUDPSock.cUDP, ByVal s As String) Handles UdpSock.Err

    End Sub

    Private Sub TCP_Disconnect() Handles TCP.DisconnectedEvent

    End Sub

    ''' <summary>
    ''' While receiving, each chunk is appended and the status is raised without the one-second
    ''' limit; completion needs InBuf to hit iFileSize exactly. A matching MD5 sends EOF and waits
    ''' up to 5 s for the ACK, a mismatch aborts, and any data while Idle aborts as well.
    ''' </summary>
    Private Sub TCPFast_DataArrival(ByVal msg As String) Handles TCPFast.Receive

        Select Case iAction
            Case Actions.Recieving
                InBuf &= msg

                UpdateIcon(icRec)
                SetStatus(String.Format(CLanguage.GetText("ReceiveFile", "Tar emot {0}... ({1} tecken)", saTexts), sNamedFile, Len(InBuf)))
                dOldUpdate = Now

                If iFileSize = InBuf.Length Then
                    If CreateMD5Hash(InBuf) <> sFileChecksum Then
                        Console.WriteLine("MD5 FAILED: " & sFileChecksum)
                        Abort()
                        Exit Sub
                    End If
                    SendCommandW8Ack(cEOf)
                    Console.WriteLine("RECLEN DONE: " & InBuf.Length.ToString)
                Else
                    Console.WriteLine("RECLEN: " & InBuf.Length.ToString)
                End If

            Case Actions.Syncing

            Case Actions.Sending

            Case Actions.Idle
                Abort()

        End Select


    End Sub

    ''' <summary>
    ''' Returns the first byte of the code-page-1252 form of value, or 0 for an empty text; Mid past
    ''' the end of a message returns "", so a short packet reads as 0 here instead of throwing.
    ''' </summary>
    Private Function Asc8(ByVal value As String) As Integer
        ' Ser till att ett heltal alltid kan presenteras i serverhögerbyte
        Dim arr As Byte() = System.Text.Encoding.GetEncoding(1252).GetBytes(value)
        If arr.Length > 0 Then
            Return arr(0)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' One call may carry several frames back to back; each pass of the loop parses one, checks its
    ''' number and checksum, acts on it, and cuts it off msg until fewer than four characters
    ''' remain.
    ''' </summary>
    Private Sub TCP_DataArrival(ByVal msg As String) Handles TCP.Receive


        Dim iSum As Integer
        Dim iError As Integer
        Dim iPos As Integer
        Dim k As Integer
        Dim sCode As String
        Dim ilen As Integer
        Dim iChkSum As Integer
        Dim sTcpData As String
        Dim iPack As Integer
        Dim i As Integer
        Dim iLoop As Integer
        Dim s As String
        Dim iEOLPos As Integer
        Dim bRecEOT As Boolean = False


        ' Any TCP traffic counts as contact for CheckKontakt.
        SyncLock oKtLock
            dLastKt = Now
        End SyncLock

        If Len(msg) = 0 Then Exit Sub

        Do

            Try
                ' Frame layout by character position: 1-4 header, 5 total length ilen, 6 packet
                ' number, 7 a byte kept in k and shown in error texts, 8 a byte read into iSum, 9
                ' code, 10 an ACK slot, 11 to ilen-2 data, ilen-1 ETX and ilen checksum.
                iPos = 1
                Call Mid(msg, iPos, Len(HEADER))    ' Header
                iPos = Len(HEADER)
                sCode = Mid(msg, iPos, 1)
                iPos = iPos + 1
                ilen = Asc8(Mid(msg, iPos, 1)) ' Längd
                iPos = iPos + 1
                iPack = Asc8(Mid(msg, iPos, 1)) ' Pakettnr
                iPos = iPos + 1
                k = Asc8(Mid(msg, iPos, 1))    ' Data check?
                iPos = iPos + 1
                iSum = Asc8(Mid(msg, iPos, 1))
                iPos = iPos + 1

                sCode = Mid(msg, iPos, 1)       ' Kod
                iPos = iPos + 1

                Call Mid(msg, iPos, 1) ' ACK
                iPos = iPos + 1
                ' The data length works out to ilen - 12; a frame with two data characters has
                ' ilen 14, ETX at 13 and the checksum at 14, so iPos ends equal to ilen.
                sTcpData = Mid(msg, iPos, (ilen - iPos) - 1)
                iPos = iPos + Len(sTcpData) - 1   ' Slut
                iPos = iPos + 1
                Call Mid(msg, iPos, 1)  ' ETX
                iPos = iPos + 1
                iChkSum = Asc8(Mid(msg, iPos, 1)) ' Checksumma

                Console.WriteLine("TCP-pack-len:" & iPos.ToString)

            Catch ex As Exception
                ' FEL I TCPPaketet
                sTcpData = ""
                sCode = ""


                ' A length byte below 12 makes the Mid length negative, which throws and lands
                ' here; the whole call is then aborted, including any frames after the bad one.
                UpdateLastAction(String.Format(CLanguage.GetText("ErrorTCPPackage", "Fel i TCP-paket (maskin {0})", saTexts), k))
                SetStatus(String.Format(CLanguage.GetText("ErrorTCPPackage", "Fel i TCP-paket (maskin {0})", saTexts), k))
                UpdateIcon(icExcl)
                Abort()
                Exit Sub
            End Try


            ' The first frame after a reset sets the sequence; a frame numbered 7 sets the
            ' expectation to 7, matches, and moves it to 8, while an expectation of 255 wraps to
            ' 0.
            If igTCPPCntr = -1 Then igTCPPCntr = iPack

            ' An out-of-order frame aborts the transfer and drops the rest of msg.
            If igTCPPCntr <> iPack Then

                UpdateLastAction(String.Format(CLanguage.GetText("ErrorTCPNumber", "Fel TCP-paketnummerföljd ({0} vs {1})", saTexts), iPack, igTCPPCntr))
                UpdateIcon(icExcl)
                Abort()
                Exit Sub

            ElseIf igTCPPCntr = 255 Then
                igTCPPCntr = 0
            Else
                If igTCPPCntr <> -1 Then
                    igTCPPCntr += 1
                End If
            End If


            ' A frame is acted on only when its header is right and the parsed end equals the
            ' declared length; otherwise it is skipped silently.
            If Mid(msg, 1, Len(HEADER)) = HEADER AndAlso iPos = ilen Then

                ' The checksum covers every character before the checksum byte, using the same
                ' 8-bit sum as Chksum.
                If Chksum(Left(msg, ilen - 1)) = iChkSum Then
                    Select Case iAction
                        Case Actions.Recieving

                            InBuf &= sTcpData

                            RaiseEvent OnReceiveData(sTcpData)

                        Case Actions.Idle, Actions.Sending
                            ' An ACK frame ends the call immediately, so frames after it in the
                            ' same msg are not processed.
                            If sCode = ACK Then
                                bTcpAck = True
                                Exit Sub
                            ElseIf sCode = REQROW Or sCode = REQMAZROW Or sCode = REQDATA Then


                                ' A request that finds OutBuf empty ends the transfer: RESET is
                                ' sent (without waiting when iProt is 16), the TCP link is
                                ' dropped, and the call stops if the wait was aborted.
                                If Len(OutBuf) = 0 Then
                                    If Settings.iProt = 16 Then
                                        SendCommand(RESET)
                                    Else
                                        SendCommandW8Ack(RESET)
                                    End If


                                    TCP.Disconnect()

                                    UpdateIcon(icConn)

                                    If bAborted Then Exit Sub
                                End If

                                If sCode = REQROW Then
                                    If Len(OutBuf) <> 0 Then


                                        ' The first data character gives the number of rows
                                        ' wanted, so Chr(3) asks for three rows.
                                        i = Asc(sTcpData)

                                        Try

                                            For iLoop = 1 To i
                                                ' A row ends after the delimiter and keeps it; with
                                                ' OutBuf "G1", LF, "G2", LF, "M30" and two rows
                                                ' asked, "G1"+LF and "G2"+LF go out and "M30" stays
                                                ' for a later request.
                                                iEOLPos = InStr(OutBuf, Settings.sEOB)
                                                If iEOLPos = 0 Then
                                                    ' Ta allt
                                                    s = OutBuf
                                                    OutBuf = ""
                                                Else
                                                    ' Detta är en rad?
                                                    s = Left(OutBuf, iEOLPos)
                                                    OutBuf = Mid(OutBuf, Len(s) + 1, Len(OutBuf))
                                                End If
                                                bTcpAck = False ' Vänta på att ack skickas

                                                UpdateIcon(icSend)
                                                ' The TCP link is reopened on port 17070 when
                                                ' needed; a failed connect aborts the transfer.
                                                If (TCP.Connected) Then
                                                    If Not TCP.Send(s) Then
                                                        UpdateLastAction(String.Format(CLanguage.GetText("ErrorSendData", "Kunde inte skicka data till enhet: {0}", saTexts), Settings.IP))
                                                    End If

                                                Else
                                                    If ConnectTo(Settings.IP, 17070) Then
                                                        If Not TCP.Send(s) Then
                                                            UpdateLastAction(String.Format(CLanguage.GetText("ErrorSendData", "Kunde inte skicka data till enhet: {0}", saTexts), Settings.IP))
                                                        End If
                                                    Else
                                                        UpdateLastAction(String.Format(CLanguage.GetText("ErrorConnect", "Kunde inte ansluta till enhet: {0}", saTexts), Settings.IP))
                                                        Abort()
                                                        Exit Sub
                                                    End If

                                                End If

                                            Next iLoop
                                            ' Progress is the consumed share of the original text:
                                            ' 250 of 1000 characters left gives "75.0".
                                            UpdatePercent((100 - (OutBuf.Length / OrgOutBuf.Length * 100)).ToString("0.0"))

                                        Catch ex As Exception

                                            ' An exception inside the row loop is written to the
                                            ' warnings log and the rest of that request is
                                            ' dropped.
                                            WriteLogFile("Warnings", ex.Message)

                                        End Try

                                    End If

                                End If

                                If sCode = REQDATA Then
                                    If Len(OutBuf) <> 0 Then
                                        i = Asc(sTcpData)
                                        For iLoop = 1 To i 'I = ANTAL PAKET SOM SKALL SKICKAS
                                            If OutBuf.Length > 0 Then
                                                ' Data requests are served in blocks of up to 200
                                                ' characters, regardless of row boundaries.
                                                s = Left(OutBuf, 200)  'S = 200 första tecknen i OutBuf (är suddad)
                                                Dim sBlock As String = s
                                                OutBuf = Mid(OutBuf, Len(s) + 1, Len(OutBuf)) 'Jag tror här tas ett paket per gång som är 200 tecken långt bort och sparas i S (suddad)
                                                k = s.Length
                                                ' Each block goes out as sequence byte, length byte,
                                                ' checksum byte and the data; "ABC" with TcpCntr 5
                                                ' becomes Chr(5) Chr(3) Chr(198) "ABC", since
                                                ' 65+66+67 is 198.
                                                s = Chr(TcpCntr) & Chr(k) & Chr(Chksum(s)) & s
                                                TcpCntr += 1
                                                If TcpCntr > 255 Then TcpCntr = 0
                                                UpdateIcon(icSend)

                                                If (TCP.Connected) Then
                                                    bTcpAck = False ' Vänta på att ack skickas
                                                    If Not TCP.Send(s) Then
                                                        UpdateLastAction(String.Format(CLanguage.GetText("ErrorSendData", "Kunde inte skicka data till enhet: {0}", saTexts), Settings.IP))
                                                    End If

                                                Else
                                                    If ConnectTo(Settings.IP, 17070) Then
                                                        If Not TCP.Send(s) Then
                                                            UpdateLastAction(String.Format(CLanguage.GetText("ErrorSendData", "Kunde inte skicka data till enhet: {0}", saTexts), Settings.IP))
                                                        End If

                                                    Else
                                                        UpdateLastAction(String.Format(CLanguage.GetText("ErrorConnect", "Kunde inte ansluta till enhet: {0}", saTexts), Settings.IP))
                                                        Abort()
                                                        Exit Sub
                                                    End If

                                                End If

                                                ' Listeners get the block without its three prefix
                                                ' bytes.
                                                RaiseEvent OnSendData(sBlock)

                                            End If

                                        Next iLoop
                                        UpdatePercent((100 - (OutBuf.Length / OrgOutBuf.Length * 100)).ToString("0.0"))
                                    End If

                                End If

                            End If


                    End Select
                Else
                    ' FEL TCP-checksumma. Begär paket omsänt.
                    iError = iError + 1   ' Räkna upp antal checksummefel
                    ' iError is a local variable, so the count shown starts again with every call
                    ' of this handler.
                    UpdateLastAction(String.Format(CLanguage.GetText("ErrorTCPChecksum", "Fel i TCP-paket checksumma. Antal {0} (maskin {1})", saTexts), iError, k))
                    SetStatus(String.Format(CLanguage.GetText("ErrorTCPChecksum", "Fel i TCP-paket checksumma. Antal {0} (maskin {1})", saTexts), iError, k))
                    UpdateIcon(icExcl)

                End If

            End If


            ' Se om vi fick sluttecken
            Select Case iAction
                Case Actions.Recieving

                    ' Slutecken ska alltid sändas mot serverdatorn
                    If Settings.sRecEOFChar <> "" Then
                        ' The end character is looked for only in this frame's data; finding it
                        ' stops the loop, and frames after it in msg are not processed.
                        If (InStr(sTcpData, Settings.sRecEOFChar) <> 0) Then
                            bRecEOT = True
                            Exit Do
                        End If

                    End If
            End Select

            ' Moves past the checksum byte to the next frame.
            msg = Mid(msg, iPos + 1, Len(msg))

        Loop Until Len(msg) < Len(HEADER)


        Select Case iAction
            Case Actions.Recieving
                ' The end character switches the receive to EndRecieving; SetFunc sets Idle later
                ' when the unit sends ENDREC.
                If bRecEOT Then
                    iAction = Actions.EndRecieving
                End If
        End Select

        Select Case iAction
            Case Actions.Recieving

                ' Uppdatera varje sekund
                If DateAdd(DateInterval.Second, 1, dOldUpdate) >= Now Then Exit Sub

                ' Reached only when more than a second has passed since the last status update;
                ' otherwise the handler has already returned.
                UpdateIcon(icRec)
                SetStatus(String.Format(CLanguage.GetText("ReceiveFile", "Tar emot {0}... ({1} tecken)", saTexts), sNamedFile, Len(InBuf)))
                dOldUpdate = Now


            Case Actions.EndRecieving

                UpdateIcon(icConn)
                SetStatus(String.Format(CLanguage.GetText("RececiveEOT", "Sluttecken ({0} tecken)", saTexts), Len(InBuf)))
                ' The unit is told that the end character arrived; it answers with ENDREC, which
                ' SetFunc turns into OnReceiveDone.
                SendEOF()

        End Select


    End Sub


    ''' <summary>
    ''' Entry point for every decoded UDP message from the unit: sFunc is the one-letter code, sData
    ''' its payload and pCntr the unit's counter. A counter that does not match only resynchronises
    ''' the sequence, unlike the TCP path, which aborts.
    ''' </summary>
    Sub SetFunc(ByVal iMaskin As Integer, ByVal sFunc As String, ByVal sData As String, ByVal pCntr As Integer)
        'uppdaterar dLastKt när den tar emot något från C.exe.

        Dim s As String
        Dim iLoop As Integer
        Dim i As Integer
        Dim k As Integer

        SyncLock oKtLock
            ' The first message after contact was marked lost reports the restored contact in the
            ' status and the warnings log.
            If dLastKt = #1/1/1970# Then
                dLastKt = Now 'uppdaterar till mer realistiskt värde
                SetStatus(String.Format(CLanguage.GetText("ReconnectedTime", "Upprättad kontakt  {0}", saTexts), Now.ToString))
                AddWarning(String.Format(CLanguage.GetText("ReconnectedTime2", "Upprättad kontakt med enheten {0}", saTexts), Settings.Name))
            Else
                dLastKt = Now
            End If
        End SyncLock


        ' STARTUP clears both sequences before the check below, so the restarted unit's numbering
        ' is adopted.
        If sFunc = STARTUP Then

            igPCntr = -1
            igTCPPCntr = -1

        End If

        If igPCntr = -1 Then
            igPCntr = pCntr
        End If


        ' With 10 expected and 12 received the expectation becomes -1, and the next message's
        ' counter is taken as the new start.
        If pCntr <> igPCntr Then
            igPCntr = -1
        Else
            If igPCntr = 255 Then
                igPCntr = 0
            Else
                If igPCntr <> -1 Then
                    igPCntr += 1
                End If
            End If
        End If


        If bDebug Then
            WriteDebug(Now.ToString & " <- in - " & sFunc)
        End If

        Select Case sFunc

            Case ACK

                ' Releases the wait loop in SendCommandW8Ack.
                bAck = True
                Console.WriteLine("Ack")

            Case ABORTED

                ' The texts differ depending on whether a send was running; in every case the
                ' state returns to Idle, both TCP links are dropped and the receive buffer and
                ' sent count are cleared.
                If iAction = Actions.Sending Then
                    s = "Avbruten sändning av " & Settings.sShownFileName & "!"
                    SetStatus(s)
                Else
                    s = CLanguage.GetText("Cancelled", "Avbrutet!", saTexts)
                    SetStatus(s)
                End If

                iAction = Actions.Idle

                TCP.Disconnect()
                TCPFast.Disconnect()

                InBuf = ""
                Settings.sSent = 0

            Case INFO
                'Personlig add 200513 Start
                SetStatus(sData)

                ' Every payload containing a colon is added as one line to sInfo, which
                ' Information returns until the next STARTUP clears it.
                If InStr(sData, ":") Then
                    sInfo &= sData & vbLf
                End If

                ' An "IP:" line that differs from the stored address updates Settings.IP, saves it
                ' to the ini file and reloads the settings.
                If sData.StartsWith("IP:") Then

                    Dim EUIp As String = sData.Substring(3).Trim
                    If Settings.IP <> EUIp Then
                        Settings.IP = EUIp
                        SaveIp(sInifile, MaskNum, EUIp)
                        ReloadIni()
                    End If

                End If

                ' Only a value ending in "1" is saved; a DHCP line ending otherwise changes
                ' nothing.
                If sData.StartsWith("DHCP:") Then
                    If sData.EndsWith("1") Then
                        SaveDhcp(sInifile, MaskNum, True)
                    End If
                End If
                'Personlig add slut

                Try
                    ' A software line that cannot be parsed throws inside this Try and is ignored,
                    ' so no version warning appears.
                    If Left(sData, 10) = "Software: " Then
                        '9100
                        If Right(sData, 11) = "FE1/2 (TNC)" Then
                            ' For "Software: 1.2.8 FE1/2 (TNC)" the third dot-separated part is "8
                            ' FE1/2 (TNC)", its first word is 8, and 8 below 9 raises the
                            ' outdated-firmware warning.
                            If CInt(Split(Split(sData, ".", -1, CompareMethod.Binary)(2), " ", -1, CompareMethod.Binary)(0)) < 9 Then
                                s = CLanguage.GetText("FirmwareVersionLow", "Mjukvaran i enheten är föråldrad!", saTexts)
                                SetStatus(s)
                                AddWarning(CLanguage.GetText("FirmwareVersionLow", "Mjukvaran i enheten är föråldrad!", saTexts))
                                UpdateLastAction(CLanguage.GetText("FirmwareVersionLow", "Mjukvaran i enheten är föråldrad!", saTexts))
                                AddLog(CLanguage.GetText("FirmwareVersionLow", "Mjukvaran i enheten är föråldrad!", saTexts))
                            End If
                        End If
                        '9200
                        If Right(sData, 6) = "RS-232" Then
                            ' Here the whole third dot-separated part must convert to an integer
                            ' by itself, and values below 10 raise the same warning.
                            If CInt(Split(sData, ".", -1, CompareMethod.Binary)(2)) < 10 Then
                                s = CLanguage.GetText("FirmwareVersionLow", "Mjukvaran i enheten är föråldrad!", saTexts)
                                SetStatus(s)
                                AddWarning(CLanguage.GetText("FirmwareVersionLow", "Mjukvaran i enheten är föråldrad!", saTexts))
                                UpdateLastAction(CLanguage.GetText("FirmwareVersionLow", "Mjukvaran i enheten är föråldrad!", saTexts))
                                AddLog(CLanguage.GetText("FirmwareVersionLow", "Mjukvaran i enheten är föråldrad!", saTexts))
                            End If
                        End If
                    End If
                Catch ex As Exception

                End Try

            Case RESET

                ' The unit cancels the current job; the buffers are cleared but the TCP links are
                ' left as they are.
                iAction = Actions.Idle
                InBuf = ""
                Settings.sSent = 0

            Case STARTUP

                iAction = Actions.Idle
                InBuf = ""
                sInfo = ""

                s = CLanguage.GetText("InfoBoot", "Uppstart av enhet.", saTexts)

                SetStatus(s)
                AddLog(CLanguage.GetText("InfoBoot", "Uppstart av enhet.", saTexts))
                UpdateIcon(icConn)

                ' A numeric payload becomes the options value passed to OnStartup; otherwise the
                ' previous value is passed.
                If IsNumeric(sData) Then

                    Stats.iOptions = CInt(sData)

                End If

                RaiseEvent OnStartup(Stats.iOptions)

            Case PLING

                ' A ping from the unit is answered with ACK; the answer also counts toward
                ' contact.
                SendAck()
                UpdateIcon(icConn)

            Case SIGNALS

                UpdateIcon(icConn)

            Case HARDWAREOPTIONS

                Dim sOptions As String

                ' The first character selects the kind of option and the rest is the value; "112"
                ' sets the options to 12, and only kind "1" is handled.
                sOptions = Mid(sData, 2, Len(sData))
                s = Left(sData, 1)

                Select Case s
                    Case "1"

                        If IsNumeric(sOptions) Then
                            Stats.iOptions = CInt(sOptions)
                        End If

                End Select

            Case DATASENT

                ' Any payload other than "!" must be numeric, or CInt throws out of SetFunc.
                If sData <> "!" Then
                    Settings.sSent = CInt(sData)
                Else
                    Settings.sSent = 0
                End If

            Case SENDCOMPLETE

                ' Logging and the 100% display happen only if a transfer was active, but the state
                ' always ends Idle.
                If iAction <> Actions.Idle Then
                    UpdateLastAction(String.Format(CLanguage.GetText("SendDone", "Sändning klar av {0}", saTexts), Settings.sShownFileName))
                    UpdatePercent(100.0.ToString("0.0"))
                    UpdateIcon(icConn)
                    TCP.Disconnect()
                End If
                iAction = Actions.Idle

            Case SENDSUCCESSFUL

                ' Sändning lyckad
                UpdateLastAction(String.Format(CLanguage.GetText("SendDone", "Sändning klar av {0}", saTexts), Settings.sShownFileName))
                UpdateIcon(icConn)

            Case NAMEPRG

                Console.WriteLine("Named: " & sData)
                ' The name, size and checksum announcements each get an ACK so the unit can go on;
                ' their values are used by the receive paths.
                sNamedFile = sData
                SetStatus(String.Format(CLanguage.GetText("ReceiveData", "Tar emot {0}", saTexts), sData))
                SendAck()

            Case cFILESIZE2

                ' A non-numeric size throws out of SetFunc before the ACK is sent.
                iFileSize = Convert.ToInt32(sData)
                SetStatus(String.Format(CLanguage.GetText("ReceiveData", "Filstorlek {0}", saTexts), sData))
                SendAck()

            Case FILECHECKSUM

                sFileChecksum = sData
                SetStatus(String.Format(CLanguage.GetText("ReceiveData", "Checksumma {0}", saTexts), sData))
                SendAck()

            Case ERRORCODE

                Dim sErrCode As String = sData
                Dim sErrMessage As String = ""

                ' The payload is "code|message", split at the first bar; without a bar the whole
                ' payload is the code and the message is empty.
                If sData.Contains("|") Then
                    sErrCode = sData.Substring(0, sData.IndexOf("|"))
                    sErrMessage = sData.Substring(sData.IndexOf("|") + 1)
                End If

                RaiseEvent OnError(sErrCode, sErrMessage)

                ' Val reads the leading number, so "68|Timeout" selects cRECTIMEOUT; parity and
                ' frame codes have no case and only raise OnError and get the ACK.
                Select Case Val(sData)

                    Case cSENDTIMEOUT

                        s = CLanguage.GetText("SendTimeout", "Sändning avbruten (timeout).", saTexts)
                        SetStatus(s)
                        UpdateLastAction(String.Format(CLanguage.GetText("SendTimeout2", "Timeout Sändning av {0} ({1} tecken sänt).", saTexts), Settings.sShownFileName, Settings.sSent))
                        Abort()

                    Case cRECTIMEOUT

                        s = CLanguage.GetText("ReceiveTimeout", "Mottagning avbruten (timeout).", saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("ReceiveTimeout2", "Timeout mottagning.", saTexts))

                        k = InBuf.Length
                        Abort()

                    Case cSOCKBUFOF

                        s = CLanguage.GetText("ErrorSockOF", "Socket Buffer overflow.", saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("ErrorSockOF", "Socket Buffer overflow.", saTexts))
                        Abort()

                    Case cSERBUFOF

                        s = CLanguage.GetText("ErrorRSOF", "RS-232 Buffer overflow.", saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("ErrorRSOF", "RS-232 Buffer overflow.", saTexts))
                        Abort()

                    Case cBUFOF

                        s = CLanguage.GetText("ErrorOF", "Buffer overflow.", saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("ErrorOF", "Buffer overflow.", saTexts))
                        Abort()

                    ' A request timeout is only reported; unlike the other handled codes it does
                    ' not abort.
                    Case cREREQ

                        s = CLanguage.GetText("ReceiveRequestTimeout", "Ta emot begäran timeout.", saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("ReceiveRequestTimeout", "Ta emot begäran timeout.", saTexts))

                    Case cSOCKNOTCON

                        s = CLanguage.GetText("ErrorSock", "Socket inte ansluten.", saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("ErrorSock", "Socket inte ansluten.", saTexts))
                        Abort()

                    Case cTCPORDER

                        s = CLanguage.GetText("ErrorTCPorder", "TCP paketordningsföljd felaktig.", saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("ErrorTCPorder", "TCP paketordningsföljd felaktig.", saTexts))
                        Abort()

                    Case cSERBREAK

                        s = CLanguage.GetText("ErrorBreak", "Serial BREAK.", saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("ErrorBreak", "Serial BREAK.", saTexts))
                        Abort()

                    Case cUNKNOWNERROR

                        s = CLanguage.GetText("UnknownError", "Unknown Error: " & sErrMessage, saTexts)
                        SetStatus(s)
                        UpdateLastAction(CLanguage.GetText("UnknownError", "Unknown Error: " & sErrMessage, saTexts))
                        Abort()

                End Select

                ' Every error message is acknowledged, including after Abort.
                SendAck()

            Case RECREC

                ' A repeated start-of-receive while already receiving is ignored so the collected
                ' data is kept.
                If iAction = Actions.Recieving Then
                    ' Dubblett
                    Console.WriteLine("Duplicate Rec")
                    Exit Sub
                End If

                ' Size, checksum and name are cleared so the announcements that follow apply to
                ' this receive only.
                iAction = Actions.Recieving
                Console.WriteLine("--REC--")
                InBuf = ""
                iFileSize = 0
                sFileChecksum = ""
                sNamedFile = ""

                ' Receive data comes over TCP port 17070; a failed connect raises OnError with
                ' code "0" and aborts.
                If (ConnectTo(Settings.IP, 17070)) Then

                Else
                    UpdateLastAction(String.Format(CLanguage.GetText("ErrorConnect", "Kunde inte ansluta till enhet: {0}", saTexts), Settings.IP))
                    RaiseEvent OnError("0", String.Format(CLanguage.GetText("ErrorConnect", "Kunde inte ansluta till enhet: {0}", saTexts), Settings.IP))
                    Abort()
                    Exit Sub
                End If

            Case REWIND

                Settings.sSent = 0
                ' The unit wants the program from the start, so the send restarts from the saved
                ' original text.
                OutBuf = OrgOutBuf

            Case ENDREC

                ' The TCP links are dropped and the unit gets an ACK before listeners get the
                ' collected text; InBuf is not cleared here.
                TCP.Disconnect()
                TCPFast.Disconnect()

                iAction = Actions.Idle

                Console.WriteLine("- IDLE -")

                'Skicka ACK till C
                SendAck()

                RaiseEvent OnReceiveDone(InBuf)

            Case INITREQROW, INITREQDATA

                ' Both request kinds restart the block numbering.
                TcpCntr = 0
                'Dataöverföringens första kommando samt avslutningskommando och om ingen bit har skickats än (från C?)
                If Len(OutBuf) = 0 Then
                    ' With nothing left to send, RESET goes straight over UDP without the debug
                    ' log line, and the state returns to Idle.
                    With UdpSock
                        .RemoteHost = Settings.IP
                        .RemotePort = "17072"

                        .Send(RESET & RemoteCntr())                       'Skickar avslutningskommando till C
                        iAction = Actions.Idle
                        OrgOutBuf = ""
                    End With
                End If

                If sFunc = INITREQROW AndAlso Len(OutBuf) <> 0 Then

                    '--- Send packets ---
                    Dim iSends As Integer
                    Dim iEOLPos As Integer
                    ' The first payload character gives the number of rows; each row waits 25 ms
                    ' before it is cut and sent.
                    i = Asc(sData)

                    bTcpAck = True

                    For iLoop = 1 To i

                        System.Threading.Thread.Sleep(25)

                        iSends = Settings.iProt
                        ' Rows are cut the same way as in TCP_DataArrival: up to and including the
                        ' next delimiter, or everything left.
                        iEOLPos = InStr(OutBuf, Settings.sEOB)
                        If iEOLPos = 0 Then
                            'Ta allt
                            s = OutBuf
                            OutBuf = ""
                        Else
                            ' Detta är en rad?
                            s = Left(OutBuf, iEOLPos)
                            OutBuf = Mid(OutBuf, Len(s) + 1, Len(OutBuf))
                        End If

                        If (TCP.Connected) Then
                            bTcpAck = False  ' Vänta på att ack skickas
                            If Not TCP.Send(s) Then
                                UpdateLastAction(String.Format(CLanguage.GetText("ErrorSendData", "Kunde inte skicka data till enhet: {0}", saTexts), Settings.IP))
                            End If

                        Else

                            If ConnectTo(Settings.IP, 17070) Then
                                If Not TCP.Send(s) Then
                                    UpdateLastAction(String.Format(CLanguage.GetText("ErrorSendData", "Kunde inte skicka data till enhet: {0}", saTexts), Settings.IP))
                                End If

                            Else
                                UpdateLastAction(String.Format(CLanguage.GetText("ErrorConnect", "Kunde inte ansluta till enhet: {0}", saTexts), Settings.IP))
                                Abort()
                                Exit Sub
                            End If

                        End If

                    Next
                End If
                'Dataöverföringens första kommando samt avslutningskommando och om en bit har skickats än (från C?)
                If sFunc = INITREQDATA Then

                    Console.WriteLine("Init REQ")

                    ' Data blocks are built as in the TCP data-request path: up to 200 characters
                    ' with sequence, length and checksum bytes in front.
                    If Len(OutBuf) <> 0 Then

                        'Sändning  

                        k = Asc(sData)

                        bTcpAck = True

                        For iLoop = 1 To k
                            If OutBuf.Length > 0 Then
                                s = Left(OutBuf, 200) 'S = 200 första tecknen i OutBuf (är suddad)
                                OutBuf = Mid(OutBuf, Len(s) + 1, Len(OutBuf))
                                'Jag tror här tas ett paket per gång som är 200 tecken långt bort och sparas i S (suddad)
                                Dim ilen = s.Length
                                s = Chr(TcpCntr) & Chr(ilen) & Chr(Chksum(s)) & s
                                TcpCntr += 1

                                If (TCP.Connected) Then
                                    bTcpAck = False  ' Vänta på att ack skickas
                                    If Not TCP.Send(s) Then
                                        UpdateLastAction(String.Format(CLanguage.GetText("ErrorSendData", "Kunde inte skicka data till enhet: {0}", saTexts), Settings.IP))
                                    End If

                                Else
                                    'Ansluter till enheten via TCP i port 17070 om den inte redan är ansluten
                                    If ConnectTo(Settings.IP, 17070) Then
                                        If Not TCP.Send(s) Then
                                            UpdateLastAction(String.Format(CLanguage.GetText("ErrorSendData", "Kunde inte skicka data till enhet: {0}", saTexts), Settings.IP))
                                        End If

                                    Else
                                        'Om C har problem att ansluta till enheten visas detta och sändningen avbryts
                                        UpdateLastAction(String.Format(CLanguage.GetText("ErrorConnect", "Kunde inte ansluta till enhet: {0}", saTexts), Settings.IP))
                                        Abort()
                                        Exit Sub
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

            Case ALLFILES

            Case Else

                Console.WriteLine("Okänt svar! : " & sFunc)

        End Select
    End Sub


    ''' <summary>
    ''' Turns comma-separated hex values into characters, so "41,42" gives "AB" and a single "41"
    ''' gives "A"; a part that is not hex makes CInt throw.
    ''' </summary>
    Private Function StrToDel(ByVal s As String) As String
        'Formaterar datakommandon
        Dim sT, sOut As String

        sOut = ""

        If InStr(s, ",") <> 0 Then

            For Each sT In Split(s, ",")
                sOut &= Chr(CInt("&h" & sT))
            Next

        Else
            sOut = Chr(CInt("&h" & s))

        End If

        Return sOut

    End Function


    ''' <summary>
    ''' Adds the code-page-1252 bytes and keeps the low 8 bits at each step: "ABC" gives 198, and
    ''' bytes 200 and 100 give 300 And 255 = 44.
    ''' </summary>
    Private Function Chksum(ByVal s As String) As Integer
        'Beräknar checksumma
        Dim iSum As Integer
        Dim i As Integer

        iSum = 0

        For i = 1 To Len(s)
            iSum = (iSum + Asc8(Mid(s, i, 1))) And 255

        Next

        Chksum = iSum

    End Function

    ''' <summary>
    ''' Sends the command once, with the counter appended, and does not wait for any answer.
    ''' </summary>
    Public Sub SendCommand(ByVal sCmd As String)
        'Initial sändning
        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> " & sCmd)
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(sCmd & RemoteCntr())
        End With
    End Sub

    ''' <summary>
    ''' Sends the command with a counter and blocks the calling thread, polling bAck every
    ''' millisecond; it returns True once SetFunc sees an ACK. With iRetry starting at 2, the first
    ''' expiry after 5 s already calls CmdTimeout, which sets bAborted, and returns False.
    ''' </summary>
    Private Function SendCommandW8Ack(ByVal sCmd As String) As Boolean
        'Skickar ett initialiseringskommando och väntar på att få svar på att den hittade en fil.
        bAborted = False
        bAck = False

        If bDebug Then WriteDebug(Now.ToString & " - Ut -> " & sCmd)
        Dim sCmdCntr As String
        sCmdCntr = sCmd & RemoteCntr()
        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(sCmdCntr)
            Dim tick As Integer = Environment.TickCount
            Dim iRetry As Integer = 2
            While Not bAck
                Threading.Thread.Sleep(1)
                If Environment.TickCount > tick + 5000 Then
                    If iRetry <> 2 Then
                        tick = Environment.TickCount
                        iRetry += 1

                        With UdpSock
                            .RemoteHost = Settings.IP
                            .RemotePort = "17072"
                            .Send(sCmdCntr)
                        End With
                        UpdateLastAction(String.Format(CLanguage.GetText("Resending", "Skickar igen: {0}", saTexts), sCmd))
                    Else
                        CmdTimeout(sCmd)
                        Return False
                    End If

                End If
            End While
        End With
        Return True
    End Function

    ''' <summary>
    ''' Blink, ping, options, reboot and status each send their single letter plus the counter and
    ''' expect no direct reply here.
    ''' </summary>
    Public Sub Blink()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> B")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cBLINK & RemoteCntr())
        End With

    End Sub

    Public Sub RequestPling()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> P")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(PLING & RemoteCntr())
        End With

    End Sub

    Public Sub RequestOptions()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> P")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cOPTIONS & RemoteCntr())
        End With

    End Sub

    Public Sub Reboot()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> R")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cREBOOT & RemoteCntr())
        End With

    End Sub

    Public Sub RequestStatus()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> Z")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cSIGNALS & RemoteCntr())
        End With

    End Sub

    ''' <summary>
    ''' Tells the unit to abort, returns to Idle and sets bAborted; the prior state chooses the log
    ''' text, and TCP links and buffers are left untouched.
    ''' </summary>
    Public Sub Abort()

        Dim iAct As Integer

        iAct = iAction

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> A")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cABORT & RemoteCntr())
        End With

        iAction = Actions.Idle

        bAborted = True

        Select Case iAct

            Case Actions.Sending


                UpdateLastAction("Avbruten sändning av " & Settings.sShownFileName & "!")

            Case Actions.Idle

            Case Else
                UpdateLastAction(CLanguage.GetText("Cancelled2", "Avbrutet.", saTexts))
        End Select
        UpdateIcon(icConn)


    End Sub

    ''' <summary>
    ''' Same abort message to the unit as Abort, but always logs a command timeout naming the
    ''' command that got no ACK.
    ''' </summary>
    Public Sub CmdTimeout(Optional ByVal sInfo As String = "")

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> A")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cABORT & RemoteCntr())
        End With

        iAction = Actions.Idle

        bAborted = True

        UpdateLastAction(String.Format(CLanguage.GetText("ErrorCmdTimeout", "Kommandotimeout. Kontrollera uppkopplingen ({0}).", saTexts), sInfo))

    End Sub

    ''' <summary>
    ''' Sends the disable command and returns the local state to Idle without waiting.
    ''' </summary>
    Public Sub Disable()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> X")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cDISABLE & RemoteCntr())
        End With

        iAction = Actions.Idle

    End Sub

    Public Sub Enable()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> K")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cENABLE & RemoteCntr())
        End With

    End Sub

    Public Sub SendAck()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> " & ACK)
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(ACK & RemoteCntr())
        End With

    End Sub

    ''' <summary>
    ''' The folder name is framed by STX and ETX between the "$" command and the counter.
    ''' </summary>
    Public Sub SendActiveFolder(ByVal folder As String)

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> " & ACK)
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(SETACTIVEFOLDER & STX & folder & ETX & RemoteCntr())
        End With

    End Sub

    ''' <summary>
    ''' Called when the received data held the end character; the unit's answer is the ENDREC
    ''' message.
    ''' </summary>
    Public Sub SendEOF()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> E")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(cEOf & RemoteCntr())
        End With

    End Sub

    ' Raw filsändning
    Public Sub SendRawFile(ByVal sFilename As String, Optional ByVal sShownName As String = "")

        Dim b() As Byte

        If sShownName = "" Then
            sShownName = sFilename
        End If

        ' ReadAllBytes throws for a missing or unreadable file, and this method does not catch it.
        b = File.ReadAllBytes(sFilename)

        ' Code page 1252 maps each byte to one character, so the raw file passes through the
        ' string buffers byte for byte.
        OutBuf = System.Text.Encoding.GetEncoding(1252).GetString(b)
        OrgOutBuf = OutBuf
        Settings.iOutBufLen = OutBuf.Length

        Settings.sCurrentFile = sFilename
        Settings.sSent = 0
        Settings.sShownFileName = sShownName


        UpdateLastAction(String.Format(CLanguage.GetText("Sending", "Utsänding av: {0}", saTexts), sShownName))
        Stats.LastSentNCProgram = sShownName
        UpdatePercent(0.0.ToString("0.0"))

        TCP.Disconnect()

        SendCommandW8Ack(cINITSEND)


        ' The name and the send command follow only if the init command was acknowledged; no
        ' transfer log line is written for raw sends.
        If Not bAborted Then

            SendCommand(cNAMEPRG & Path.GetFileName(sShownName) & "|")
            iAction = Actions.Sending
            SendCommandW8Ack(cSEND)

        End If

    End Sub


    ' Vanlig filsändning
    Public Function SendFile(ByVal sData As String, Optional ByVal sShownName As String = "", Optional ByVal Raw As Boolean = False) As Boolean
        'Bakomliggande filsändningsrutin
        Try
            ' Loads the data as the new send buffer, then sends init, name and send commands in
            ' that order. It returns False if either acknowledged step times out or anything
            ' throws, and True once the send command is acknowledged; the data itself flows later
            ' as the unit requests rows or blocks.
            OutBuf = sData
            CurrentIcon = icSend
            Settings.iOutBufLen = Len(OutBuf)
            Settings.sCurrentFile = sShownName
            Settings.sSent = 0
            Settings.sShownFileName = sShownName
            OrgOutBuf = OutBuf

            UpdateLastAction(String.Format(CLanguage.GetText("Sending", "Utsänding av: {0}", saTexts), sShownName))
            LogTransfer(Settings.iMaskin, CLanguage.GetText("Sent", "SKICKAT", saTexts), sShownName)
            Stats.LastSentNCProgram = sShownName

            TCP.Disconnect()

            UpdatePercent(0.0.ToString("0.0"))

            ' The Boolean result is not read; bAborted, set by CmdTimeout, decides whether to go
            ' on.
            SendCommandW8Ack(cINITSEND) 'Meddelar enheten att C.exe ska skicka data.
            If bAborted Then
                Return False
            End If

            SendCommand(cNAMEPRG & Path.GetFileName(sShownName) & "|")

            ' The state must be Sending before the send command goes out, because the unit's data
            ' requests are served only while Idle or Sending.
            iAction = Actions.Sending
            SendCommandW8Ack(cSEND) 'Varnar enheten att det kommer data 
            If bAborted Then
                Return False
            End If

        Catch ex As Exception
            Try
                UpdateLastAction(String.Format(CLanguage.GetText("ErrorRemoteRequest", "Fel vid filhämtning: {0}", saTexts), ex.Message))
            Catch

            End Try

            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Clears the pending send list and copies the properties back into Settings with SkipCheck
    ''' raised for the duration.
    ''' </summary>
    Public Sub ReloadIni()

        SkipCheck = True
        SendFilesList.Clear()

        LoadIni()

        SkipCheck = False

    End Sub

    ''' <summary>
    ''' Runs every 30 s. With iKt 60 and the last traffic at 10:00:00, a check at 10:01:05 reports
    ''' the loss once and sets the 1970 marker; two further checks with the marker still set force
    ''' the state to Idle. Otherwise OnKontaktChanged(True) is raised on every check.
    ''' </summary>
    Private Sub CheckKontakt()
        Dim bLost As Boolean = False
        SyncLock oKtLock
            ' The marker test keeps a loss from being reported again until new traffic arrives.
            If (dLastKt.AddSeconds(Settings.iKt)) < Now And dLastKt <> #1/1/1970# Then
                dLastKt = #1/1/1970#
                bLost = True
            End If
        End SyncLock
        If bLost Then

            'Hantera ingen kontakt
            UpdateIcon(icNoConn)

            SetStatus(String.Format(CLanguage.GetText("InfoLost", "Tappad kontakt {0}", saTexts), Settings.Name))
            AddWarning(String.Format(CLanguage.GetText("WarningLostContact", "Tappade kontakt med enheten {0}", saTexts), Settings.Name))

            iLostKTCntr = 0 'Dålig att lägga till, tjänar inget till
            bHasKontakt = False
            Console.WriteLine("Ingen kontakt: " & (Settings.iMaskin))

            RaiseEvent OnKontaktChanged(False)
        Else
            If Not bHasKontakt And dLastKt <> #1/1/1970# Then
                isNc9300()
            End If

            If dLastKt = #1/1/1970# Then
                iLostKTCntr += 1
                ' About a minute without contact clears a transfer state that would otherwise
                ' never end.
                If iLostKTCntr >= 2 Then
                    iAction = Actions.Idle
                    iLostKTCntr = 0
                End If

            Else
                Console.WriteLine("Kontakt: " & (Settings.iMaskin))
                bHasKontakt = True
                RaiseEvent OnKontaktChanged(True)

                'Hantera kontakt

            End If
        End If
    End Sub

    Private Sub OnTimedEvent(ByVal state As Object)
        CheckKontakt()
    End Sub


    ''' <summary>
    ''' These handlers match the FileSystemWatcher Changed and Renamed signatures and only raise
    ''' ForceSyncCheck.
    ''' </summary>
    Private Sub SendFolderChange(ByVal source As Object, ByVal e As FileSystemEventArgs)

        Console.WriteLine("Change")
        ForceSyncCheck = True

    End Sub

    Public Sub SendFolderRename(ByVal source As Object, ByVal e As RenamedEventArgs)

        Console.WriteLine("Rename")
        ForceSyncCheck = True

    End Sub

    ''' <summary>
    ''' Used as a comparison, it puts longer texts first: "ab" against "abcd" gives 2, so "abcd"
    ''' sorts ahead.
    ''' </summary>
    Private Function CompareLists(ByVal x As String, ByVal y As String) As Integer
        Return y.Length - x.Length
    End Function

    ''' <summary>
    ''' Sends "!", the same letter the unit uses to report its own startup.
    ''' </summary>
    Public Sub SendBoot()

        If bDebug Then
            WriteDebug(Now.ToString & " " & Settings.IP & " - ut -> K")
        End If

        With UdpSock
            .RemoteHost = Settings.IP
            .RemotePort = "17072"
            .Send(STARTUP & RemoteCntr())
        End With


    End Sub

    ''' <summary>
    ''' The match ignores case, and Mid starting at the root's length keeps the root's last
    ''' character: root "C:\NC\" with "C:\NC\A.NC" gives "\A.NC".
    ''' </summary>
    Private Function TruncPathWithRoot(ByVal sShownName As String, ByVal sRoot As String)

        If sShownName.ToUpper.StartsWith(sRoot.ToUpper) Then
            Return Mid(sShownName, sRoot.Length)
        Else
            Return sShownName
        End If

    End Function

    ''' <summary>
    ''' Compares, ignoring case, each known file's directory with recFile after both pass through
    ''' clsMisc.BSlash; an empty FilesList always gives True.
    ''' </summary>
    Private Function IsDirMissing(ByVal recFile As String) As Boolean
        For i As Integer = 0 To FilesList.Count - 1
            If clsMisc.BSlash(Path.GetDirectoryName(FilesList(i).file)).ToLower = clsMisc.BSlash(recFile).ToLower Then Return False
        Next
        Return True
    End Function

End Class
