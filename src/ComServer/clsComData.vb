' Defines the message record that clsComClient exchanges, with its six fields, the numeric codes
' sent on the wire and the connection states the client reports. eData fixes each field's position
' in the pipe-separated line and the field count that Read checks.
Namespace ComServer
Public Class clsComData
    Implements ICloneable
    ''' <summary>
    ''' MemberwiseClone copies all six fields, and strings are immutable, so the copy stays
    ''' unchanged when the original is refilled.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return (Me.MemberwiseClone)
    End Function
    Private _Cmd As eCmd
    Private _Sender As eSender
    Private _AppIDORInfo As String
    Private _IP As String
    Private _ConfigFile As String
    Private _ConfigName As String
    ''' <summary>
    ''' Send and Read both depend on these positions, and COUNT must equal the number of fields in a
    ''' line, so adding a field means changing both.
    ''' </summary>
    Public Enum eData
        Cmd = 0
        Sender = 1
        AppIDORInfo = 2
        IP = 3
        ConfigFile = 4
        ConfigName = 5
        COUNT = 6
    End Enum
    Public Enum eCmd
        SetType = 1
        Info = 2
        SetConfigFile = 3
        GetConfigFile = 4
        SetConfigName = 5
        GetConfigName = 6
        BringToFront = 7
        ToPrimaryScreen = 8
    End Enum
    Public Enum eSender
        Server = 1
        Config = 2
        Online = 3
        Tracing = 4
        Status = 5
    End Enum
    ''' <summary>
    ''' CanNotConnect comes from a failed connect, Disconnected from the end of reading, and
    ''' NotConnected from a failed Send.
    ''' </summary>
    Public Enum eStatus
        CanNotConnect = 0
        Disconnected = 1
        NotConnected = 2
    End Enum
    Public Property Cmd() As eCmd
        Set(ByVal Value As eCmd)
            _Cmd = Value
        End Set
        Get
            Return (_Cmd)
        End Get
    End Property
    Public Property Sender() As eSender
        Set(ByVal Value As eSender)
            _Sender = Value
        End Set
        Get
            Return (_Sender)
        End Get
    End Property
    Public Property AppIDORInfo() As String
        Set(ByVal Value As String)
            _AppIDORInfo = Value
        End Set
        Get
            Return (_AppIDORInfo)
        End Get
    End Property
    Public Property IP() As String
        Set(ByVal Value As String)
            _IP = Value
        End Set
        Get
            Return (_IP)
        End Get
    End Property
    Public Property ConfigFile() As String
        Set(ByVal Value As String)
            _ConfigFile = Value
        End Set
        Get
            Return (_ConfigFile)
        End Get
    End Property
    Public Property ConfigName() As String
        Set(ByVal Value As String)
            _ConfigName = Value
        End Set
        Get
            Return (_ConfigName)
        End Get
    End Property
End Class
End Namespace
