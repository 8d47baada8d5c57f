Imports System.Collections.Concurrent
Imports DralaNix.Lib.ComServer
Imports DralaNix.Lib.ComServer.clsComData

Public Class ComClientTests
    ''' <summary>
    ''' A fixed port, used by StartHub and by the clients. The second test listens on the next port
    ''' itself, so its client talks to the test and not to a hub.
    ''' </summary>
    Private Const HubPort As Integer = 47210

    ''' <summary>
    ''' Waits up to ten seconds for the hub's first output line, which it prints once it listens.
    ''' This keeps any client from connecting before the port is open.
    ''' </summary>
    Private Shared Function StartHub() As Process
        Dim Hub As Process = Process.Start(New ProcessStartInfo("mono", """" & App.Path & "/ComServer.exe"" " & HubPort) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.True(Hub.StandardOutput.ReadLineAsync().Wait(10000))
        Return Hub
    End Function

    Private Shared Function Client(ByVal Sender As eSender, ByVal Got As ConcurrentQueue(Of clsComData), Optional ByVal Status As ConcurrentQueue(Of eStatus) = Nothing, Optional ByVal Port As Integer = HubPort) As clsComClient
        Dim c As New clsComClient(Port, Sender)
        AddHandler c.MessageRecieved, Sub(d) Got.Enqueue(CType(d.Clone, clsComData))
        If Status IsNot Nothing Then AddHandler c.StatusMessage, Sub(s) Status.Enqueue(s)
        Return c
    End Function

    ''' <summary>
    ''' Stops each client's thread first, then kills the hub if it still runs and waits for it. The
    ''' next test can then start a hub on the same port.
    ''' </summary>
    Private Shared Sub Halt(ByVal Hub As Process, ParamArray Clients() As clsComClient)
        For Each c As clsComClient In Clients
            If c IsNot Nothing Then c.ExitThread()
        Next
        If Hub IsNot Nothing AndAlso Not Hub.HasExited Then Hub.Kill() : Hub.WaitForExit()
    End Sub

    <Fact>
    Public Sub BringToFrontReachesTheOtherClientAndOddLinesAreDropped()
        Dim Hub As Process = Nothing, A As clsComClient = Nothing, B As clsComClient = Nothing
        Dim GotA As New ConcurrentQueue(Of clsComData), GotB As New ConcurrentQueue(Of clsComData), StatusB As New ConcurrentQueue(Of eStatus)
        Try
            Hub = StartHub()
            A = Client(eSender.Config, GotA)
            Assert.True(WaitFor(Function() A.Connected))
            B = Client(eSender.Online, GotB, StatusB)
            ' A connecting client announces itself with SetType and its sender. A seeing B's
            ' SetType therefore shows that B has joined the hub.
            Assert.True(WaitFor(Function() GotA.Any(Function(m) m.Cmd = eCmd.SetType AndAlso m.Sender = eSender.Online)))
            A.Send(New clsComData With {.Cmd = eCmd.BringToFront, .Sender = eSender.Config, .AppIDORInfo = "app", .IP = "127.0.0.5", .ConfigFile = "c.cfg", .ConfigName = "main"})
            ' Exactly one message arrives: A's SetType went out before B connected, and the hub
            ' relays only to clients connected at that moment.
            Assert.True(WaitFor(Function() GotB.Count = 1))
            Dim d As clsComData = GotB.First()
            Assert.Equal({"BringToFront", "Config", "app", "127.0.0.5", "c.cfg", "main"}, {d.Cmd.ToString, d.Sender.ToString, d.AppIDORInfo, d.IP, d.ConfigFile, d.ConfigName})

            Using Raw As New Net.Sockets.TcpClient("127.0.0.1", HubPort)
                Dim w As New IO.StreamWriter(Raw.GetStream()) With {.AutoFlush = True}
                ' Only the last line has six fields with a numeric command. The five-field line,
                ' the seven-field line and the line starting with x must be dropped, which the
                ' count and the ConfigName values below check. The pause sends each line
                ' separately.
                For Each Line As String In {"7|3|a|b|c", "7|3|a|b|c|d|e", "x|3|a|b|c|d", "2|3|ok|||"}
                    w.WriteLine(Line)
                    Threading.Thread.Sleep(300)
                Next
                Assert.True(WaitFor(Function() GotB.Count >= 2))
            End Using
            Assert.Equal({"main", ""}, GotB.Select(Function(m) m.ConfigName))
            Assert.Equal("ok", GotB.Last.AppIDORInfo)
            ' Killing the hub closes B's connection: B reports Disconnected and Connected becomes
            ' False.
            Hub.Kill()
            Assert.True(WaitFor(Function() StatusB.Contains(eStatus.Disconnected)))
            Assert.False(B.Connected)
        Finally
            Halt(Hub, A, B)
        End Try
    End Sub

    <Fact>
    Public Sub LinesThatArriveTogetherAreEachRaisedAndAClosedConnectionIsMadeAnew()
        Dim Server As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, HubPort + 1)
        Dim Got As New ConcurrentQueue(Of clsComData), C As clsComClient = Nothing
        Server.Start()
        Try
            C = Client(eSender.Config, Got, Port:=HubPort + 1)
            Assert.True(WaitFor(AddressOf Server.Pending))
            Using Conn As Net.Sockets.TcpClient = Server.AcceptTcpClient()
                ' Three LF-ended lines go out in a single write; each must still be raised as its
                ' own message, in order.
                Dim Lines As Byte() = Text.Encoding.ASCII.GetBytes("2|3|one|||" & vbLf & "2|3|two|||" & vbLf & "2|3|three|||" & vbLf)
                Conn.GetStream().Write(Lines, 0, Lines.Length)
                Assert.True(WaitFor(Function() Got.Count = 3))
            End Using
            Assert.Equal({"one", "two", "three"}, Got.Select(Function(m) m.AppIDORInfo))
            ' Disposing the accepted connection closes it. The client must connect again within
            ' eight seconds, and its first line is SetType with both enums written as numbers.
            Assert.True(WaitFor(AddressOf Server.Pending, 8000))
            Using Conn As Net.Sockets.TcpClient = Server.AcceptTcpClient()
                Conn.ReceiveTimeout = 5000
                Assert.StartsWith(CInt(eCmd.SetType) & "|" & CInt(eSender.Config) & "|", New IO.StreamReader(Conn.GetStream()).ReadLine())
            End Using
        Finally
            Halt(Nothing, C)
            Server.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub WithoutServerStatusIsCanNotConnectAndTheMessageWaits()
        Dim Status As New ConcurrentQueue(Of eStatus), GotB As New ConcurrentQueue(Of clsComData)
        Dim Hub As Process = Nothing, A As clsComClient = Nothing, B As clsComClient = Nothing
        Try
            A = Client(eSender.Status, New ConcurrentQueue(Of clsComData), Status)
            ' With nothing listening, the client reports CanNotConnect. Send then reports
            ' NotConnected without throwing, and the message must still reach B once a hub runs
            ' and A connects again, which the longer wait allows for.
            Assert.True(WaitFor(Function() Status.Contains(eStatus.CanNotConnect)))
            Assert.False(A.Connected)
            A.Send(New clsComData With {.Cmd = eCmd.Info, .Sender = eSender.Status, .AppIDORInfo = "late"})
            Assert.Contains(eStatus.NotConnected, Status)
            Hub = StartHub()
            B = Client(eSender.Tracing, GotB)
            Assert.True(WaitFor(Function() GotB.Any(Function(m) m.AppIDORInfo = "late"), 8000))
        Finally
            Halt(Hub, A, B)
        End Try
    End Sub
End Class
