''' <summary>
''' Example: finds and queries one device, uploads a firmware file to it and reboots it.
''' Arguments: firmware file, device address (127.0.0.1 if none), device MAC (0050C2000001 if none).
''' </summary>
Module Example

    Function Main(ByVal args() As String) As Integer
        Dim sFile As String = args(0)
        Dim sIp As String = If(args.Length > 1, args(1), "127.0.0.1")
        Dim upd As New CAlderiaUpdate
        upd.TargetMac = If(args.Length > 2, args(2), "0050C2000001")
        AddHandler upd.XInfoArrival, Sub(sMac As String, sFrom As String, sInfo As String) Console.WriteLine("Device " & sMac & " at " & sFrom & ": " & sInfo)
        AddHandler upd.UploadFinished, Sub(iResends As Integer) Console.WriteLine("Upload finished, " & iResends & " blocks sent again")
        AddHandler upd.UploadError, Sub(sError As String) Console.WriteLine("Upload error " & sError)

        ' Query: the device answers the search and then its extended information.
        upd.SearchForUnit(sIp)
        Threading.Thread.Sleep(300)
        upd.RequesteXteded(sIp)
        Threading.Thread.Sleep(1000)

        ' Upload: returns when the last block is acknowledged; it ends the session and then
        ' sends the device its reboot.
        Dim ok As Boolean = upd.UploadFirmware(sFile, sIp)
        Threading.Thread.Sleep(200)
        upd.Close()
        Console.WriteLine(If(ok, "Firmware uploaded, device rebooted", "Upload failed"))
        Return If(ok, 0, 1)
    End Function

End Module
