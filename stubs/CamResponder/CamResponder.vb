' Stands in for an IP camera answering frmConfig's camera search (UDP port 63096), on 127.0.0.1 only.
Module CamResponder

    ''' <summary>
    ''' CamResponder.exe [http port] [model name]: answers every search request that reaches
    ''' 127.0.0.1:63096 with one 304-byte reply, laid out as frmConfig.udpBroadcastMessage reads it,
    ''' sent back to the asking socket only. Runs until it is stopped.
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim httpPort As Integer = If(args.Length > 0, CInt(args(0)), 80)
        Dim model As String = If(args.Length > 1, args(1), "IPCAM")
        Dim udp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 63096))
        Console.WriteLine("CamResponder: 127.0.0.1:63096, http port " & httpPort & ", model " & model)

        Do
            Dim remote As New IPEndPoint(IPAddress.Any, 0)
            Dim req As Byte() = udp.Receive(remote)
            ' A request is 30 bytes: "SMTC", then command &HA at offset 9.
            If req.Length >= 30 AndAlso Text.Encoding.ASCII.GetString(req, 0, 4) = "SMTC" AndAlso req(9) = &HA Then
                Dim r(303) As Byte
                ' The header and the request id at offsets 12-13 come back as sent; &HB at 9, 1 at 10
                ' and 2 at 27 mark a camera's reply.
                Array.Copy(req, r, 14)
                r(9) = &HB
                r(10) = 1
                r(27) = 2
                Array.Copy(New Byte() {127, 0, 0, 1}, 0, r, 14, 4)
                Array.Copy(New Byte() {&H0, &H11, &H22, &H33, &H44, &H55}, 0, r, 18, 6)
                ' Text fields are zero-padded: model name (32 bytes at 94), firmware version (8 at
                ' 142), host name (64 at 156).
                Text.Encoding.ASCII.GetBytes(Left(model, 32), 0, Math.Min(model.Length, 32), r, 94)
                Text.Encoding.ASCII.GetBytes("1.0", 0, 3, r, 142)
                Text.Encoding.ASCII.GetBytes("camera", 0, 6, r, 156)
                ' Address, subnet mask, assigned address and gateway, then the HTTP and RTSP ports,
                ' low byte first.
                Array.Copy(New Byte() {127, 0, 0, 1, 255, 0, 0, 0, 127, 0, 0, 1, 127, 0, 0, 1}, 0, r, 284, 16)
                r(300) = httpPort And &HFF
                r(301) = httpPort >> 8
                r(302) = 554 And &HFF
                r(303) = 554 >> 8
                udp.Send(r, r.Length, remote)
            End If
        Loop
    End Sub

End Module
