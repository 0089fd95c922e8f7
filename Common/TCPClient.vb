Namespace cTCPSock

    ''' <summary>
    ''' A TCP client. Connect is synchronous and then reads on a background thread; every event is
    ''' raised on that thread. Bytes map 1:1 to chars (code page 1252) both ways.
    ''' </summary>
    Public Class TCPClient

        Public Event Receive(ByVal msg As String)
        Public Event ConnectedEvent()
        Public Event DisconnectedEvent()
        Public Event ErrorEvent(ByVal err As String)
        Public Event Msg(ByVal s As String)

        Private Shared ReadOnly Enc As Encoding = Encoding.GetEncoding(1252)
        Private Client As System.Net.Sockets.TcpClient
        Private Stream As NetworkStream
        Private iSendBufferSize As Integer = 8192

        Public Property SendBufferSize() As Integer
            Get
                Return iSendBufferSize
            End Get
            Set(ByVal value As Integer)
                iSendBufferSize = value
                If Client IsNot Nothing Then Client.SendBufferSize = value
            End Set
        End Property

        Public ReadOnly Property Connected() As Boolean
            Get
                Return Client IsNot Nothing AndAlso Client.Client IsNot Nothing AndAlso Client.Connected
            End Get
        End Property

        ''' <summary>
        ''' Closes any earlier connection, connects within 5 s and starts reading. False (with
        ''' ErrorEvent) when the host can't be reached.
        ''' </summary>
        Public Function Connect(ByVal host As String, ByVal port As Integer) As Boolean
            Close()
            Try
                Dim c As New System.Net.Sockets.TcpClient
                c.SendBufferSize = iSendBufferSize
                c.NoDelay = True
                Dim ar As IAsyncResult = c.BeginConnect(host, port, Nothing, Nothing)
                If Not ar.AsyncWaitHandle.WaitOne(5000) Then
                    c.Close()
                    RaiseEvent ErrorEvent("Timeout connecting to " & host & ":" & port)
                    Return False
                End If
                c.EndConnect(ar)
                Client = c
                Stream = c.GetStream
                Dim reader As New Threading.Thread(AddressOf ReadLoop)
                reader.IsBackground = True
                reader.Start(c)
                RaiseEvent Msg("Connected to " & host & ":" & port)
                RaiseEvent ConnectedEvent()
                Return True
            Catch ex As Exception
                RaiseEvent ErrorEvent(ex.Message)
                Return False
            End Try
        End Function

        Private Sub ReadLoop(ByVal o As Object)
            Dim c As System.Net.Sockets.TcpClient = CType(o, System.Net.Sockets.TcpClient)
            Dim buffer(65535) As Byte
            Try
                Dim s As NetworkStream = c.GetStream
                Do
                    Dim n As Integer = s.Read(buffer, 0, buffer.Length)
                    If n <= 0 Then Exit Do
                    RaiseEvent Receive(Enc.GetString(buffer, 0, n))
                Loop
            Catch ex As Exception
                ' A read on a socket closed by Disconnect or Close ends here without an error.
                If c Is Client Then RaiseEvent ErrorEvent(ex.Message)
            End Try
            If c Is Client Then
                c.Close()
                RaiseEvent DisconnectedEvent()
            End If
        End Sub

        Public Function Send(ByVal data As String) As Boolean
            If data Is Nothing Then Return False
            Return Send(Enc.GetBytes(data))
        End Function

        Public Function Send(ByVal data() As Byte) As Boolean
            Try
                If Not Connected Then Return False
                Stream.Write(data, 0, data.Length)
                Return True
            Catch ex As Exception
                RaiseEvent ErrorEvent(ex.Message)
                Return False
            End Try
        End Function

        Public Sub Disconnect()
            Dim c As System.Net.Sockets.TcpClient = Client
            Client = Nothing
            Stream = Nothing
            If c IsNot Nothing Then
                Try
                    c.Close()
                Catch ex As Exception
                End Try
                RaiseEvent DisconnectedEvent()
            End If
        End Sub

        Public Sub Close()
            Disconnect()
        End Sub

    End Class

End Namespace
