Namespace cUDPSock

    ''' <summary>
    ''' A UDP socket. Listen and Bind bind LocalPort (on ListenOnIP, or any address) and read on a
    ''' background thread; Connect does the same on LocalPort for a sender. Every event is raised
    ''' on the reading thread, and RemoteHost becomes the sender of the last datagram. Bytes map
    ''' 1:1 to chars (code page 1252). Broadcasts are allowed.
    ''' </summary>
    Public Class cUDP

        Public Event Received(ByVal s As String)
        Public Event Err(ByRef Client As cUDP, ByVal s As String)
        Public Event MessageReceived(ByRef Client As cUDP, ByVal Data() As Byte)

        Private Shared ReadOnly Enc As Encoding = Encoding.GetEncoding(1252)
        Private Sock As UdpClient
        Private BoundTo As IPEndPoint

        Public Property LocalPort As Integer
        Public Property RemotePort As Integer
        Public Property ListenOnIP As String = ""
        Public Property RemoteHost As String = ""

        Public Sub Listen()
            Bind()
        End Sub

        ''' <summary>
        ''' Binding again to the same address and port keeps the open socket.
        ''' </summary>
        Public Sub Bind()
            Dim ip As IPAddress = IPAddress.Any
            If Not String.IsNullOrEmpty(ListenOnIP) Then ip = IPAddress.Parse(ListenOnIP)
            Dim ep As New IPEndPoint(ip, LocalPort)
            If Sock IsNot Nothing AndAlso BoundTo IsNot Nothing AndAlso BoundTo.Equals(ep) Then Return
            Close()
            Dim u As New UdpClient(ep)
            u.EnableBroadcast = True
            Sock = u
            BoundTo = ep
            Dim reader As New Threading.Thread(AddressOf ReadLoop)
            reader.IsBackground = True
            reader.Start(u)
        End Sub

        Public Sub Connect()
            Bind()
        End Sub

        Private Sub ReadLoop(ByVal o As Object)
            Dim u As UdpClient = CType(o, UdpClient)
            Do
                Dim data() As Byte
                Dim from As New IPEndPoint(IPAddress.Any, 0)
                Try
                    data = u.Receive(from)
                Catch ex As SocketException When ex.SocketErrorCode = SocketError.ConnectionReset
                    ' An ICMP "port unreachable" for an earlier send; the socket stays usable.
                    Continue Do
                Catch ex As Exception
                    If u Is Sock Then RaiseEvent Err(Me, ex.Message)
                    Exit Do
                End Try
                RemoteHost = from.Address.ToString
                RaiseEvent MessageReceived(Me, data)
                RaiseEvent Received(Enc.GetString(data))
            Loop
        End Sub

        Public Sub Send(ByVal data As String)
            Send(Enc.GetBytes(data))
        End Sub

        ''' <summary>
        ''' Sends to RemoteHost:RemotePort from the bound socket; without one, Err is raised.
        ''' </summary>
        Public Sub Send(ByVal data() As Byte)
            Try
                If Sock Is Nothing Then Throw New ObjectDisposedException("cUDP", "Not bound, or closed.")
                Dim ip As IPAddress = Nothing
                If Not IPAddress.TryParse(RemoteHost, ip) Then ip = Dns.GetHostAddresses(RemoteHost)(0)
                Sock.Send(data, data.Length, New IPEndPoint(ip, RemotePort))
            Catch ex As Exception
                RaiseEvent Err(Me, ex.Message)
            End Try
        End Sub

        Public Sub Close()
            Dim u As UdpClient = Sock
            Sock = Nothing
            BoundTo = Nothing
            If u IsNot Nothing Then
                Try
                    u.Close()
                Catch ex As Exception
                End Try
            End If
        End Sub

    End Class

End Namespace
