''' <summary>
''' Runs clsUDPBroadcast against Device.exe processes started with mono, each on the same port and
''' loopback group and answering with the IP, host name and MAC it was given. Each test first
''' announces a marker address until the listener's ClientList holds it, which shows its receive
''' thread is running, and then sends Requests and waits for the answers. ClientList is read under a
''' lock on itself while that thread fills it. Every test uses its own port, and its Finally block
''' kills the devices and calls ExitThread on each listener.
''' </summary>
Public Class UDPTests
    Private Const Group As String = "127.255.255.255"
    Private Const Marker As String = "127.0.0.99"

    Private Shared Function StartDevice(ByVal Port As Integer, ByVal IP As String, ByVal Host As String, ByVal MAC As String) As Process
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", String.Join(" ", """" & App.Path & "/Device.exe""", Port, Group, IP, Host, MAC, "HCPU")) With {
            .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Line As Task(Of String) = p.StandardOutput.ReadLineAsync()
        ' The device's first line of output is its ready signal; without one within 10 seconds,
        ' the test fails.
        Assert.True(Line.Wait(10000) AndAlso Line.Result IsNot Nothing, "The device does not listen")
        Return p
    End Function

    ''' <summary>
    ''' Announces Marker until U lists it (then U listens), or announces it once more.
    ''' </summary>
    Private Shared Sub Announce(ByVal U As clsUDPBroadcast, Optional ByVal IP As String = Marker)
        Assert.True(WaitFor(Function()
                                ' The announce is sent again on each pass of WaitFor, for up to
                                ' its default 5 seconds, so one lost packet only costs a pass.
                                U.Send(New clsUDPData With {.Type = clsUDPData.eType.Announce, .IP = IP})
                                Return Snap(U).Any(Function(d) d.IP = IP)
                            End Function))
    End Sub

    Private Shared Sub Halt(ByVal Devices As List(Of Process), ParamArray Listeners() As clsUDPBroadcast)
        Devices.ForEach(Sub(p) If Not p.HasExited Then p.Kill())
        For Each U As clsUDPBroadcast In Listeners
            U.ExitThread()
        Next
    End Sub

    Private Shared Function Snap(ByVal U As clsUDPBroadcast) As clsUDPData()
        SyncLock U.ClientList
            Return U.ClientList.ToArray
        End SyncLock
    End Function

    Private Shared Function Listed(ByVal U As clsUDPBroadcast) As String()
        ' Sorted "IP host MAC" strings make the comparison independent of the order in which
        ' answers arrive.
        Return Snap(U).Select(Function(d) d.IP & " " & d.HostName & " " & d.MAC).OrderBy(Function(s) s).ToArray
    End Function

    <Fact>
    Public Sub TwoDevicesAnswerOnceEach()
        Dim U As New clsUDPBroadcast(Group, 47101)
        Dim Errors As New List(Of String)
        AddHandler U.MsgError, AddressOf Errors.Add
        Dim Devices As New List(Of Process)
        Try
            Devices.Add(StartDevice(47101, "127.0.0.11", "alpha", "00:1A:2B:3C:4D:05"))
            Devices.Add(StartDevice(47101, "127.0.0.12", "beta.example.lan", "0A:0B:0C:0D:0E:FF"))
            Announce(U)
            U.Send(New clsUDPData With {.Type = clsUDPData.eType.Request})
            Assert.True(WaitFor(Function() Snap(U).Length >= 3))
            ' The marker entry has an empty host name, hence the two spaces, and a zero MAC,
            ' because the announce carried only an IP.
            Assert.Equal({"127.0.0.11 alpha 00:1A:2B:3C:4D:05", "127.0.0.12 beta.example.lan 0A:0B:0C:0D:0E:FF", Marker & "  00:00:00:00:00:00"}, Listed(U))

            Dim First As clsUDPData() = Snap(U)
            U.Send(New clsUDPData With {.Type = clsUDPData.eType.Request})
            ' A second Request must bring two device entries that are not in the first snapshot
            ' while the count stays at 3, so answers replace entries rather than add them.
            Assert.True(WaitFor(Function() Snap(U).Count(Function(d) d.IP <> Marker AndAlso Not First.Contains(d)) = 2))
            Assert.Equal(3, Snap(U).Length)
        Finally
            Halt(Devices, U)
        End Try
        ' Errors raised even after the listener stopped count too; none may arrive within 500 ms.
        Assert.False(WaitFor(Function() Errors.Count > 0, 500), String.Join("", Errors))
    End Sub

    <Fact>
    Public Sub OwnAddressOnlyWithOwn()
        Dim WithOwn As New clsUDPBroadcast(Group, 47102) With {.Prop_WithOwn = True}
        Dim Plain As New clsUDPBroadcast(Group, 47102)
        Dim Own As String = Plain.GetLocalIPs.First(Function(s) s IsNot Nothing)
        Dim Devices As New List(Of Process)
        Try
            Devices.Add(StartDevice(47102, Own, "self", "00:00:00:00:00:01"))
            Announce(WithOwn)
            Announce(Plain)
            Plain.Send(New clsUDPData With {.Type = clsUDPData.eType.Request})
            Assert.True(WaitFor(Function() Snap(WithOwn).Any(Function(d) d.IP = Own)))
            ' Plain got the answer with WithOwn, so it reads it before this announce.
            Announce(Plain, "127.0.0.98")
            ' Plain must not list its own address, although the device answered from it.
            Assert.DoesNotContain(Own, Snap(Plain).Select(Function(d) d.IP))
        Finally
            Halt(Devices, WithOwn, Plain)
        End Try
    End Sub

    <Fact>
    Public Sub SendByStartSetAfterTheBindStillAsks()
        Dim U As New clsUDPBroadcast(Group, 47103)
        Dim Devices As New List(Of Process)
        Try
            Devices.Add(StartDevice(47103, "127.0.0.13", "gamma", "00:1A:2B:3C:4D:0C"))
            Announce(U)
            ' Set after the listener is already bound, SendByStart alone must bring the device's
            ' answer; no Request is sent here.
            U.Prop_SendByStart = True
            Assert.True(WaitFor(Function() Snap(U).Any(Function(d) d.IP = "127.0.0.13")))
        Finally
            Halt(Devices, U)
        End Try
    End Sub

    <Fact>
    Public Sub ShortPacketIsADTAWithEightHostBytes()
        Dim Full As New clsUDPData With {.HostName = "sixteen-chars-ok", .IP = "127.0.0.5"}
        Dim p As New clsUDPData(Full.Data.Take(36).ToArray)
        ' Only the first 36 bytes parse as a DTA packet with an 8-character host name; assigning
        ' the full Data parses all 16 characters again.
        Assert.Equal(clsUDPData.eDeviceType.DTA, p.Device)
        Assert.Equal("sixteen-", p.HostName)
        Assert.Equal("127.0.0.5", p.IP)
        p.Data = Full.Data
        Assert.Equal("sixteen-chars-ok", p.HostName)
    End Sub
End Class
