' Discovers devices on the local network by UDP broadcast. clsUDPData wraps one fixed 45-byte
' packet and maps its client ID, type, version, MAC, IP settings, host name and device byte to
' typed properties. clsUDPBroadcast starts a background listener on the group port as soon as it
' is constructed. The listener turns each received datagram into a clsUDPData, keeps the latest
' Announce per IP in ClientList and raises DataReceived. Send broadcasts a packet to the group
' address, and ExitThread ends the listener by closing its socket.
Imports System
Imports System.Threading

Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports System.Math
Imports System.Array

Imports System.Management

''' <summary>
''' Packet layout in _Data, taken from ePos: client ID bytes 0–3, type 4, version 5, MAC 6–11, IP
''' 12–15, netmask 16–19, gateway 20–23, IPConf 24–27, host name from 28 for cLEN_Host bytes, device
''' 44.
''' </summary>
Public Class clsUDPData
    Implements ICloneable

    ''' <summary>
    ''' MemberwiseClone copies fields shallowly, so the clone shares the same _Data array with the
    ''' original, and a property written on either shows in both.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return Me.MemberwiseClone
    End Function

#Region "Class Variable"
    ''' <summary>
    ''' Host name length in bytes: 16 normally, 8 after a 36-byte packet has been assigned to Data,
    ''' where the host name ends at byte 35.
    ''' </summary>
    Private cLEN_Host As Integer = 16

    ''' <summary>
    ''' The upper bound ePos.SIZE (44) gives 45 bytes, indices 0 to 44, so the Device byte at 44 is
    ''' the last one.
    ''' </summary>
    Private _Data(ePos.SIZE) As Byte
#End Region

#Region "Enum"

    Public Enum eDeviceType
        All = 0
        Tools = 1
        DTA = 2
        HCPU = 3
        LCPU = 4
    End Enum

    Private Enum ePos As Integer
        ClientID = 0
        Type = 4
        Ver = 5
        MAC = 6
        IP = 12
        NetMask = 16
        Gateway = 20
        IPConf = 24
        HostName = 28
        Device = 44

        SIZE = 44
    End Enum

    Public Enum eType
        Request = 0
        Announce = 1
        Apply = 2
    End Enum

#End Region

#Region "Constructor"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only the device byte is set; every other field stays zero in the new array.
    ''' </summary>
    Public Sub New(ByVal DeviceType As eDeviceType)
        Me.Device = DeviceType
    End Sub

    Public Sub New(ByVal BinaryData() As Byte)
        Me.Data = BinaryData
    End Sub
#End Region

#Region "Properties"

    Public Property Data() As Byte()
        Get
            ' Returns the internal array itself, not a copy, so Send always transmits all 45
            ' bytes.
            Return _Data
        End Get
        Set(ByVal value As Byte())
            ' Copies value.Count bytes from the start and leaves the rest of _Data as it was; more
            ' than 45 bytes throws.
            Array.Copy(value, 0, Me._Data, 0, value.Count)

            ' A 36-byte packet (UBound 35) is taken as the short device format: its host name is 8
            ' bytes (28–35), and since it has no device byte, Device is set to DTA. Any other
            ' length switches back to 16-byte host names.
            Select Case UBound(value)
                Case 35
                    Me.Device = eDeviceType.DTA
                    cLEN_Host = 8
                Case Else
                    cLEN_Host = 16
            End Select
        End Set
    End Property

    'Client ID
    Public Property ClientID() As Byte()
        Get
            Dim buffer(3) As Byte
            Array.Copy(Me._Data, 0, buffer, 0, buffer.Count)
            Return buffer
        End Get
        Set(ByVal value As Byte())
            ' Writes value.Count bytes from index 0, so a value longer than 4 bytes runs into Type
            ' and the fields after it.
            Array.Copy(value, 0, Me._Data, 0, value.Count)
        End Set
    End Property

    Public Property Ver() As Byte
        Get
            Return _Data(ePos.Ver)
        End Get
        Set(ByVal value As Byte)
            _Data(ePos.Ver) = value
        End Set
    End Property

    'T - 0 - Request, 1 = Announce
    Public Property Type() As eType
        Get
            ' The byte converts implicitly to eType; a byte outside 0–2 gives an unnamed enum
            ' value rather than an error.
            Return _Data(ePos.Type)
        End Get
        Set(ByVal value As eType)
            _Data(ePos.Type) = value
        End Set
    End Property

    Public Property Device() As eDeviceType
        Get
            Return _Data(ePos.Device)
        End Get
        Set(ByVal value As eDeviceType)
            _Data(ePos.Device) = value
        End Set
    End Property

    Public Property IP() As String
        Get
            Dim Buffer(3) As Byte
            Array.Copy(_Data, ePos.IP, Buffer, 0, Buffer.Count)
            Return MakeIPString(Buffer)
        End Get
        Set(ByVal value As String)
            Dim Buffer() As Byte = MakeIPArray(value)
            Array.Copy(Buffer, 0, _Data, ePos.IP, Buffer.Count)
        End Set
    End Property

    Public Property NetMask() As String
        Get
            Dim Buffer(3) As Byte
            Array.Copy(_Data, ePos.NetMask, Buffer, 0, Buffer.Count)
            Return MakeIPString(Buffer)
        End Get
        Set(ByVal value As String)
            Dim Buffer() As Byte = MakeIPArray(value)
            Array.Copy(Buffer, 0, _Data, ePos.NetMask, Buffer.Count)
        End Set
    End Property

    Public Property MAC() As String
        Get
            Dim Buffer(5) As Byte
            Array.Copy(_Data, ePos.MAC, Buffer, 0, Buffer.Count)
            Return MakeMACString(Buffer)
        End Get
        Set(ByVal value As String)
            Dim Buffer() As Byte = MakeMACArray(value)
            Array.Copy(Buffer, 0, _Data, ePos.MAC, Buffer.Count)
        End Set
    End Property

    Public Property HostName() As String
        Get
            ' Reads cLEN_Host bytes, so the length follows whatever the last Data assignment
            ' chose.
            Dim Buffer(cLEN_Host - 1) As Byte
            Array.Copy(_Data, ePos.HostName, Buffer, 0, Buffer.Count)
            Return MakeHostString(Buffer)
        End Get
        Set(ByVal value As String)
            ' The name is cut or zero-padded to cLEN_Host bytes; with 16, a 20-character name
            ' keeps its first 16 characters.
            Dim Buffer() As Byte = MakeHostArray(value)
            Array.Copy(Buffer, 0, _Data, ePos.HostName, Buffer.Count)
        End Set
    End Property

    Public Property Gateway() As String
        Get
            Dim Buffer(3) As Byte
            Array.Copy(_Data, ePos.Gateway, Buffer, 0, Buffer.Count)
            Return MakeIPString(Buffer)
        End Get
        Set(ByVal value As String)
            Dim Buffer() As Byte = MakeIPArray(value)
            Array.Copy(Buffer, 0, _Data, ePos.Gateway, Buffer.Count)
        End Set
    End Property

    Public Property IPConf() As String
        Get
            Dim Buffer(3) As Byte
            Array.Copy(_Data, ePos.IPConf, Buffer, 0, Buffer.Count)
            Return MakeIPString(Buffer)
        End Get
        Set(ByVal value As String)
            Dim Buffer() As Byte = MakeIPArray(value)
            Array.Copy(Buffer, 0, _Data, ePos.IPConf, Buffer.Count)
        End Set
    End Property
#End Region

#Region "Helper-Funktions"
    Private Function MakeIPString(ByVal Data() As Byte) As String
        Dim strTemp As String = ""

        For i As Integer = 0 To UBound(Data)
            If strTemp <> "" Then strTemp &= "."
            strTemp &= Data(i).ToString
        Next

        Return strTemp
    End Function

    Private Function MakeIPArray(ByVal Data As String) As Byte()
        Dim strData() As String = Split(Data, ".")
        Dim ReturnData(3) As Byte

        For i As Integer = 0 To UBound(ReturnData)
            ' Each of the first four dot-separated parts is converted to Byte implicitly. Fewer
            ' than four parts, or a part that is non-numeric or above 255, throws; parts after the
            ' fourth are ignored.
            ReturnData(i) = strData(i)
        Next

        Return ReturnData
    End Function

    Private Function MakeMACString(ByVal Data() As Byte) As String
        Dim strTemp As String = ""

        For i As Integer = 0 To UBound(Data)
            If strTemp <> "" Then strTemp &= ":"
            ' Hex gives uppercase digits without padding, so a zero is prefixed below 16: {0, 26,
            ' 43, 60, 77, 94} becomes "00:1A:2B:3C:4D:5E".
            strTemp &= StrDup(2 - Hex(Data(i)).Length, "0") & Hex(Data(i))
        Next

        Return strTemp
    End Function

    Private Function MakeMACArray(ByVal Data As String) As Byte()
        Dim strData() As String = Split(Data, ":")
        Dim ReturnData(5) As Byte

        For i As Integer = 0 To UBound(ReturnData)
            ' Expects six colon-separated hex pairs in either case; fewer parts throw, and extra
            ' parts are ignored.
            ReturnData(i) = Byte.Parse(strData(i), System.Globalization.NumberStyles.HexNumber)
        Next

        Return ReturnData
    End Function

    Private Function MakeHostString(ByVal Data() As Byte) As String
        Dim strTemp As String = ""

        For i As Integer = 0 To UBound(Data)
            ' Zero bytes are skipped wherever they are, not only as trailing padding, and every
            ' other byte becomes one character through Chr.
            If Data(i) <> 0 Then
                strTemp &= Chr(Data(i))
            End If
        Next

        Return strTemp
    End Function

    Private Function MakeHostArray(ByVal Data As String) As Byte()
        Dim ReturnData(cLEN_Host - 1) As Byte

        For i As Integer = 0 To UBound(ReturnData)
            ' Characters past cLEN_Host are dropped; positions past the end of the string stay 0,
            ' which MakeHostString skips on reading.
            If i <= Data.Length - 1 Then
                ReturnData(i) = Asc(Mid(Data, i + 1, 1))
            End If
        Next

        Return ReturnData
    End Function
#End Region
End Class

Partial Public Class clsUDPBroadcast

#Region "Class Variable"
    ''' <summary>
    ''' Destination address for Send only; the listener binds to any local address.
    ''' </summary>
    Private _GroupIP As IPAddress
    Private _GroupPort As Integer

#End Region

#Region "Events"
    Public Event DataReceived(ByVal Count As Integer)
    Public Event MsgStatus(ByVal Msg As String)
    Public Event MsgError(ByVal Err As String)
#End Region

#Region "Member Variable"
    Private th As Thread
    ''' <summary>
    ''' Created on the listener thread, so it stays Nothing until Listener has run its first line;
    ''' ExitThread sets it back to Nothing.
    ''' </summary>
    Private oUDP As UdpClient

    ''' <summary>
    ''' Latest Announce packet per IP, written by the listener thread under SyncLock on this list.
    ''' </summary>
    Private _ClientList As New List(Of clsUDPData)
    Private _WithOwn As Boolean
    Private _SendByStart As Boolean
#End Region

    ''' <summary>
    ''' Predicate for List.RemoveAll that matches entries with the same IP string; an empty IP
    ''' matches nothing.
    ''' </summary>
    Private Class IPMatcher
        Private ReadOnly _IP As String

        Public Sub New(ByVal IP As String)
            _IP = IP
        End Sub

        Public Function Match(ByVal Data As clsUDPData) As Boolean
            If _IP <> "" Then
                Return _IP = Data.IP
            End If
            Return False
        End Function
    End Class


#Region "Construktor"
    ''' <summary>
    ''' Derives the group address from the first local IPv4 address and starts the listener at once,
    ''' so the socket may not be bound yet when the constructor returns.
    ''' </summary>
    Public Sub New(ByVal GroupPort As Integer)
        _GroupPort = GroupPort
        _GroupIP = IPAddress.Parse(GetLocalBroadcastIP())

        th = New Thread(AddressOf Listener)
        th.Start()
    End Sub

    Public Sub New(ByVal GroupIP As String, ByVal GroupPort As Integer)
        _GroupPort = GroupPort
        ' An address IPAddress.Parse rejects throws here, before any thread is started.
        _GroupIP = IPAddress.Parse(GroupIP)

        th = New Thread(AddressOf Listener)
        th.Start()
    End Sub

    Public Sub ExitThread()
        ' Closing the socket makes the blocking Receive return, and clearing oUDP before the abort
        ' lets Listener's catch treat the resulting exception as shutdown.
        oUDP.Close()
        oUDP = Nothing

        If th IsNot Nothing Then
            th.Abort()
            th = Nothing
        End If
    End Sub
#End Region

#Region "Methoden Empfang"
    ''' <summary>
    ''' Receives on GroupPort, shared with other programs on that port, until ExitThread closes oUDP.
    ''' Announce packets go into ClientList, one entry per IP; those that carry one of this PC's own
    ''' addresses only with Prop_WithOwn.
    ''' </summary>
    Private Sub Listener()
        Try
            oUDP = New UdpClient()
            ' ReuseAddress must be set before Bind to take effect.
            oUDP.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            oUDP.Client.Bind(New IPEndPoint(IPAddress.Any, _GroupPort))
            RaiseEvent MsgStatus("Listening on port " & _GroupPort)

            ' Sent after Bind, so the listener is already receiving when the Request goes out.
            If _SendByStart Then Send(New clsUDPData With {.Type = clsUDPData.eType.Request})

            Dim Remote As New IPEndPoint(IPAddress.Any, 0)
            Do
                ' A datagram longer than 45 bytes makes the Data setter throw, which ends the loop
                ' through the general catch.
                Dim Data As New clsUDPData(oUDP.Receive(Remote))
                ' Unless Prop_WithOwn is set, a packet whose IP field equals one of this PC's
                ' addresses is dropped. GetLocalIPs does a host lookup for every packet.
                If Data.Type = clsUDPData.eType.Announce AndAlso (_WithOwn OrElse Not GetLocalIPs.Contains(Data.IP)) Then
                    SyncLock _ClientList
                        ' Removing any entry with the same IP before adding keeps one entry per
                        ' IP, the most recent one.
                        _ClientList.RemoveAll(AddressOf New IPMatcher(Data.IP).Match)
                        _ClientList.Add(Data)
                    End SyncLock
                    ' Raised on the listener thread, so WinForms handlers must marshal to the UI
                    ' thread before touching controls.
                    RaiseEvent DataReceived(_ClientList.Count)
                End If
            Loop
        Catch ex As ThreadAbortException
        Catch ex As SocketException When ex.SocketErrorCode = SocketError.Interrupted
        Catch ex As Exception
            ' Closing oUDP in ExitThread ends Receive with an exception that is no failure:
            ' Interrupted while Receive waits, any other once oUDP is Nothing.
            If oUDP IsNot Nothing Then RaiseEvent MsgError(ex.ToString)
        End Try
    End Sub

    Public ReadOnly Property ClientList() As List(Of clsUDPData)
        Get
            ' The live list, not a copy; callers that iterate it while the listener runs should
            ' SyncLock on this same list.
            Return _ClientList
        End Get
    End Property

    Public WriteOnly Property Prop_WithOwn() As Boolean
        Set(ByVal value As Boolean)
            ' Read for every received packet, so a change applies from the next packet on.
            _WithOwn = value
        End Set
    End Property

    ''' <summary>
    ''' The Request goes out once the listener is bound, also when this is set after the bind.
    ''' </summary>
    Public WriteOnly Property Prop_SendByStart() As Boolean
        Set(ByVal value As Boolean)
            _SendByStart = value
            If value AndAlso oUDP IsNot Nothing AndAlso oUDP.Client.IsBound Then Send(New clsUDPData With {.Type = clsUDPData.eType.Request})
        End Set
    End Property
#End Region

#Region "Methoden senden"
    'sendet Broadcast Daten
    Public Sub Send(ByVal Data As clsUDPData)
        ' Each call opens its own broadcast-enabled socket, separate from oUDP, so Send works
        ' before the listener is bound. Failures are reported through MsgError, not thrown.
        Try
            Using socket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                socket.EnableBroadcast = True
                socket.SendTo(Data.Data, New IPEndPoint(_GroupIP, _GroupPort))
            End Using

            RaiseEvent MsgStatus("Send data!")
        Catch ex As Exception
            RaiseEvent MsgError(ex.ToString)
        End Try
    End Sub
#End Region

#Region "MacAdressen-Funktionen"

    Private Function GetLocalBroadcastIP() As String
        Dim strIP() As String = Split(GetLocalIP, ".")
        Return strIP(0) & "." & strIP(1) & "." & strIP(2) & ".255"
    End Function

    'Gibt den PC-Namen zurück
    Private Function GetHostname() As String
        Try
            Return Dns.GetHostName
        Catch ex As Exception
            RaiseEvent MsgError(ex.ToString)
        End Try

        ' Returns "" after raising MsgError when the lookup fails.
        Return ""
    End Function

    'liefert MACAdresse zu der jeweiligen IP-Adresse 
    Private Function Get_MACAddress(ByVal IP As String) As String
        ' Searches IP-enabled adapters through WMI for one whose IPAddress list holds IP exactly.
        ' Exit For leaves only the inner loop, so a later matching adapter overwrites the result.
        ' Returns "" when nothing matches or the query fails.
        Try
            Dim mc As New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim mcc As System.Management.ManagementObjectCollection
            Dim result As String = String.Empty
            Dim arrIP As String()
            mcc = mc.GetInstances()
            For Each mco As ManagementObject In mcc
                If CBool(mco("IPEnabled")) = True Then
                    arrIP = CType(mco("IPAddress"), String())
                    For Each temp As String In arrIP
                        If temp = IP Then
                            result = mco("MacAddress").ToString()
                            Exit For
                        End If
                    Next
                End If
            Next
            Return (result) 'Rückgabewert der Funktion festsetzen
        Catch ex As Exception
            RaiseEvent MsgError(ex.ToString)
        End Try
        Return ""
    End Function
#End Region

#Region "IP-Adressen-Funktionen"

    'Liefert alle lokalen IP-Adressen
    Public Function GetLocalIPs() As String()
        Try
            Dim ipHost As IPHostEntry = Dns.GetHostEntry(SystemInformation.ComputerName)
            If ipHost.AddressList.Length > 0 Then
                Dim ReturnData(ipHost.AddressList.Length - 1) As String
                For i As Integer = 0 To ipHost.AddressList.Length - 1
                    If ipHost.AddressList(i).AddressFamily = AddressFamily.InterNetwork Then
                        ReturnData(i) = ipHost.AddressList(i).ToString()
                    End If
                Next
                Return ReturnData
            End If
        Catch ex As Exception
            RaiseEvent MsgError(ex.ToString)
        End Try

        ' Fallback when the lookup fails or returns no addresses.
        Dim ReturnData1(0) As String
        ReturnData1(0) = "0.0.0.0"
        Return ReturnData1
    End Function


    'Liefert die 1. lokale IP-Adresse
    Private Function GetLocalIP() As String
        Try
            Dim ipHost As IPHostEntry = Dns.GetHostEntry(SystemInformation.ComputerName)
            If ipHost.AddressList.Length > 0 Then
                For i As Integer = 0 To ipHost.AddressList.Length - 1
                    If ipHost.AddressList(i).AddressFamily = AddressFamily.InterNetwork AndAlso ipHost.AddressList(i).ToString <> "0.0.0.0" Then
                        Return ipHost.AddressList(i).ToString()
                    End If
                Next
            End If
        Catch ex As Exception
            RaiseEvent MsgError(ex.ToString)
        End Try

        Return "0.0.0.0"
    End Function
#End Region

End Class
