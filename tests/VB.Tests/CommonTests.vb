Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class CommonTests

    Private Shared Function TempFile(ByVal sText As String) As String
        Dim f As String = Path.GetTempFileName
        File.WriteAllText(f, sText, Encoding.Default)
        Return f
    End Function

    <Fact>
    Public Sub LanguageTextFromFileWithDefaults()
        Dim f As String = TempFile("[CncServer]" & vbCrLf & "ReceiveFile=Receiving {0}" & vbCrLf & "[Main]" & vbCrLf & "InfoRec=Reading" & vbCrLf)
        Dim lang As New GARDENOR.cLanguage.CLanguage
        lang.LanguageFile = f
        Dim texts = lang.GetTexts("CncServer")
        Assert.Equal("Receiving {0}", GARDENOR.cLanguage.CLanguage.GetText("ReceiveFile", "Tar emot {0}", texts))
        Assert.Equal("Fel", GARDENOR.cLanguage.CLanguage.GetText("ErrorHeader", "Fel", texts))
        Assert.Equal("Reading", lang.GetText("InfoRec", "Tar emot..."))
        Assert.Equal("Klar", lang.GetText("CncServer", "InfoRec", "Klar"))
        lang.LanguageFile = f & ".missing"
        Assert.Equal("Tar emot...", lang.GetText("InfoRec", "Tar emot..."))
        File.Delete(f)
    End Sub

    <Fact>
    Public Sub IniValueWrittenAndReadBack()
        Dim f As String = TempFile("[3]" & vbCrLf & "Name=Lathe" & vbCrLf)
        Dim cnc As New NC9200.cCncServer
        cnc.SaveIp(f, "3", "10.1.2.3")
        cnc.SaveDhcp(f, "3", True)
        cnc.Close()
        Dim ini As New cIniFile.clsIniFile(f)
        Assert.Equal("10.1.2.3", ini.GetString("3", "ip", ""))
        Assert.Equal(1, ini.GetInteger("3", "DHCP", 0))
        Assert.Equal("Lathe", ini.GetString("3", "Name", ""))
        Assert.Equal(7, ini.GetInteger("4", "DHCP", 7))
        File.Delete(f)
    End Sub

    <Fact>
    Public Sub TcpLineSentAndAnswerReceived()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Dim server = Tasks.Task.Run(Function()
                                        Using c = listener.AcceptTcpClient(), s = c.GetStream
                                            Dim buf(255) As Byte
                                            Dim line As String = ""
                                            Do Until line.EndsWith(vbLf)
                                                Dim n = s.Read(buf, 0, buf.Length)
                                                line &= Encoding.GetEncoding(1252).GetString(buf, 0, n)
                                            Loop
                                            Dim answer = Encoding.GetEncoding(1252).GetBytes("OK " & line.Trim & Chr(233))
                                            s.Write(answer, 0, answer.Length)
                                            Thread.Sleep(200)
                                            Return line
                                        End Using
                                    End Function)
        Dim client As New cTCPSock.TCPClient
        Dim received As String = ""
        Dim got As New ManualResetEvent(False)
        AddHandler client.Receive, Sub(msg As String)
                                       received &= msg
                                       If received.EndsWith(Chr(233)) Then got.Set()
                                   End Sub
        Assert.True(client.Connect("127.0.0.1", port))
        Assert.True(client.Send("N10 G01" & vbCrLf))
        Assert.True(got.WaitOne(5000))
        Assert.Equal("OK N10 G01" & Chr(233), received)
        Assert.Equal("N10 G01" & vbCrLf, server.Result)
        client.Close()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub UdpDatagramSentAndReceived()
        Dim receiver As New cUDPSock.cUDP
        receiver.ListenOnIP = "127.0.0.1"
        receiver.LocalPort = 0
        Dim probe As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
        Dim port As Integer = CType(probe.Client.LocalEndPoint, IPEndPoint).Port
        probe.Close()
        receiver.LocalPort = port
        Dim got As New ManualResetEvent(False)
        Dim text As String = "", bytes() As Byte = Nothing
        AddHandler receiver.Received, Sub(s As String)
                                          text = s
                                          got.Set()
                                      End Sub
        AddHandler receiver.MessageReceived, Sub(ByRef c As cUDPSock.cUDP, d() As Byte) bytes = d
        receiver.Listen()

        Dim sender As New cUDPSock.cUDP
        sender.LocalPort = 0
        sender.Connect()
        sender.RemoteHost = "127.0.0.1"
        sender.RemotePort = port.ToString
        sender.Send("P1" & Chr(200))
        Assert.True(got.WaitOne(5000))
        Assert.Equal("P1" & Chr(200), text)
        Assert.Equal(New Byte() {80, 49, 200}, bytes)
        Assert.Equal("127.0.0.1", receiver.RemoteHost)
        sender.Close()
        receiver.Close()
    End Sub

End Class
