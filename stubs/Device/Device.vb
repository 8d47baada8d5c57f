''' <summary>
''' Stands in for the hardware devices that answer UDP discovery (clsUDPBroadcast): listens on the
''' port as the library's listener does and answers each Request with an Announce to the group.
''' Arguments: port, group address, IP, host name, MAC, device type (name or number).
''' Prints one line once it listens.
''' </summary>
Module Device
    Sub Main(ByVal Args() As String)
        Dim Answer As New clsUDPData(CType([Enum].Parse(GetType(clsUDPData.eDeviceType), Args(5)), clsUDPData.eDeviceType)) With {
            .Type = clsUDPData.eType.Announce, .IP = Args(2), .HostName = Args(3), .MAC = Args(4)}
        Dim Group As New IPEndPoint(IPAddress.Parse(Args(1)), CInt(Args(0)))

        Using oUDP As New UdpClient()
            oUDP.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            oUDP.Client.Bind(New IPEndPoint(IPAddress.Any, Group.Port))
            oUDP.EnableBroadcast = True
            Console.WriteLine("Listening on port " & Group.Port)

            Dim Remote As New IPEndPoint(IPAddress.Any, 0)
            Do
                If New clsUDPData(oUDP.Receive(Remote)).Type = clsUDPData.eType.Request Then
                    oUDP.Send(Answer.Data, Answer.Data.Length, Group)
                End If
            Loop
        End Using
    End Sub
End Module
