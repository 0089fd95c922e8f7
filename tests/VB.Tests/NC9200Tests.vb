Imports System.Threading
Imports NC9200

''' <summary>
''' CncControl against the stand-in unit (stubs/NC9200Unit). The unit listens on UnitIp and the
''' PC side on PcIp, both on this machine, since both use UDP port 17072.
''' </summary>
Public Class NC9200Tests

    Const UnitIp As String = "127.0.0.2"
    Const PcIp As String = "127.0.0.1"
    Const UnitMac As String = "00.50.C2.7A.1.5"

    Private Shared Function NewControl() As CncControl
        Dim c As New CncControl
        c.MAC = UnitMac
        c.sLocalIp = PcIp
        c.MachineIP = UnitIp
        c.NM = "255.255.255.0"
        c.GW = "10.0.0.1"
        c.iBaud = 9600
        c.iData = 8
        c.iKT = 60
        c.UnitName = "LATHE"
        Return c
    End Function

    <Fact>
    Public Sub SettingsSentToUnit()
        Using unit As New NC9200Unit.Nc9200Unit(UnitIp, UnitMac)
            Dim c = NewControl()
            Dim expected As Integer = c.SettingsChkSum()
            Assert.True(c.SendSettings(UnitIp))
            c.Close()
            Assert.Equal("9600", unit.Settings("BR"))
            Assert.Equal("LATHE", unit.Settings("NA"))
            Assert.Equal(expected, c.CheckSum)
            Assert.Equal(UnitIp, c.MachineIP)
        End Using
    End Sub

    <Fact>
    Public Sub UnitContactReported()
        Using unit As New NC9200Unit.Nc9200Unit(UnitIp, UnitMac)
            Dim c = NewControl()
            Dim contact As New ManualResetEvent(False)
            AddHandler c.OnMaskinKontakt, Sub(b As Boolean) If b Then contact.Set()
            c.RestartServices()
            Dim ok = contact.WaitOne(5000)
            c.Close()
            Assert.True(ok)
        End Using
    End Sub

    <Fact>
    Public Sub ProgramSentToUnit()
        Dim prog As String = "%" & vbCrLf & "O1000" & vbCrLf & "G00 X10. Z2." & vbCrLf & "M30" & vbCrLf & "%" & vbCrLf
        Using unit As New NC9200Unit.Nc9200Unit(UnitIp, UnitMac)
            Dim c = NewControl()
            c.RestartServices()
            Assert.True(c.SendFile(prog, "O1000.NC"))
            Dim ok = unit.ProgramReceived.WaitOne(15000)
            c.Close()
            Assert.True(ok)
            Assert.Equal("O1000.NC", unit.ReceivedName)
            Assert.Equal(prog, unit.ReceivedProgram)
        End Using
    End Sub

    <Fact>
    Public Sub ProgramReceivedFromUnit()
        Dim prog As String = "O2000" & vbCrLf & New String("X"c, 450) & vbCrLf & "M30" & vbCrLf
        Using unit As New NC9200Unit.Nc9200Unit(UnitIp, UnitMac)
            Dim c = NewControl()
            Dim done As New ManualResetEvent(False)
            Dim received As String = Nothing
            AddHandler c.OnReceiveDone, Sub(d As String)
                                            received = d
                                            done.Set()
                                        End Sub
            c.RestartServices()
            Assert.True(unit.SendProgram("O2000", prog))
            Dim ok = done.WaitOne(10000)
            c.Close()
            Assert.True(ok)
            Assert.Equal(prog & Chr(4), received)
        End Using
    End Sub

End Class
