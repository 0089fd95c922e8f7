Imports AlderiaUpdater

''' <summary>
''' CAlderiaUpdate against the stand-in device (stubs/AlderiaDevice) on this machine.
''' </summary>
Public Class AlderiaTests

    Const DeviceIp As String = "127.0.0.1"
    Const DeviceMac As String = "0050C2000001"

    Private Shared Function TempImage(ByVal iLength As Integer) As Byte()
        Dim b(iLength - 1) As Byte
        For i As Integer = 0 To iLength - 1
            b(i) = CByte((i * 7 + 3) And 255)
        Next
        Return b
    End Function

    <Fact>
    Public Sub UnitFoundAndQueried()
        Using device As New AlderiaDevice.AlderiaDevice(DeviceIp, DeviceMac)
            Dim upd As New CAlderiaUpdate
            Dim info As String = Nothing
            AddHandler upd.XInfoArrival, Sub(sMac As String, sIp As String, sInfo As String) info = sMac & "|" & sIp & "|" & sInfo
            upd.TargetMac = DeviceMac
            upd.SearchForUnit(DeviceIp)
            Threading.Thread.Sleep(300)
            upd.RequesteXteded(DeviceIp)
            Threading.SpinWait.SpinUntil(Function() info IsNot Nothing, 5000)
            upd.Close()
            Assert.Equal({DeviceMac}, upd.UnitList.ToArray)
            Assert.Equal(DeviceMac & "|" & DeviceIp & "|" & device.Info, info)
        End Using
    End Sub

    <Theory>
    <InlineData(300, 384)>
    <InlineData(256, 256)>
    Public Sub FirmwareUploadedAndUnitRebooted(ByVal iLength As Integer, ByVal iSent As Integer)
        Using device As New AlderiaDevice.AlderiaDevice(DeviceIp, DeviceMac)
            Dim file As String = Path.GetTempFileName
            Dim data = TempImage(iLength)
            IO.File.WriteAllBytes(file, data)
            Dim upd As New CAlderiaUpdate
            Dim finished As Boolean = False
            AddHandler upd.UploadFinished, Sub(r As Integer) finished = True
            upd.TargetMac = DeviceMac
            Dim ok = upd.UploadFirmware(file, DeviceIp)
            Threading.Thread.Sleep(200)
            upd.Close()
            IO.File.Delete(file)
            Assert.True(ok)
            Assert.True(finished)
            Assert.Equal(iSent, device.Image.Length)
            Assert.Equal(data, device.Image.Take(iLength).ToArray)
            Assert.True(device.SessionEnded)
            Assert.Equal(1, device.Reboots)
        End Using
    End Sub

    <Theory>
    <InlineData(200)>
    <InlineData(256)>
    Public Sub ApplicationUploaded(ByVal iLength As Integer)
        Using device As New AlderiaDevice.AlderiaDevice(DeviceIp, DeviceMac)
            Dim file As String = Path.GetTempFileName
            Dim data = TempImage(iLength)
            IO.File.WriteAllBytes(file, data)
            Dim upd As New CAlderiaUpdate
            upd.TargetMac = DeviceMac
            Dim ok = upd.UploadApplication(file, DeviceIp)
            Threading.Thread.Sleep(200)
            upd.Close()
            IO.File.Delete(file)
            Assert.True(ok)
            Assert.Equal(data, device.Image)
            Assert.Equal(1, device.Reboots)
        End Using
    End Sub

End Class
