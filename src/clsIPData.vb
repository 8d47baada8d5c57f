''' <summary>
''' Holds one record of IP, host, user and password that SetAll parses from a "|"-separated line and
''' GetAll joins back into one. SetAll also builds two sort keys from the fields, one led by the
''' zero-padded IP and one led by the host, which IPComparer and HostComparer compare. The keys are
''' computed only inside SetAll, so changing a field through its property leaves them holding the
''' values from the last SetAll call.
''' </summary>
Public Class clsIPData

#Region " Private Member "

    Private _IP As String
    Private _SortStringIP As String
    Private _SortStringHost As String
    Private _Host As String
    Private _User As String
    Private _Pwd As String

#End Region

#Region " constructor "

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns False and leaves the fields untouched when Value has no "|" or fewer than four
    ''' parts. Parts beyond the fourth are appended to Pwd with the separator, so "a|b|c|p|q"
    ''' gives Pwd "p|q". Value must not be Nothing.
    ''' </summary>
    Public Function SetAll(ByVal Value As String) As Boolean
        Dim Data() As String

        Dim i As Integer

        If Value.Contains("|") = True Then

            Data = Split(Value, "|")

            If Data.Length >= 4 Then

                _IP = Data(0)
                _Host = Data(1)
                _User = Data(2)
                _Pwd = Data(3)

                If Data.Length > 4 Then
                    For i = 4 To UBound(Data)
                        _Pwd = _Pwd & "|" & Data(i)
                    Next
                End If

                SetSortString_IP()
                SetSortString_Host()

                Return True
            End If
        End If
    End Function

    Private Sub SetSortString_IP()
        Dim IPnumbers() As String
        Dim IPPortNumbers() As String
        Dim IPNumberStr As String
        Dim IPPortNumberStr As String

        IPNumberStr = _IP
        IPPortNumberStr = ""

        ' The IP must have at least four dot-separated parts of at most three characters each, and
        ' a port of at most five. A longer part gives StrDup a negative count, which throws, and
        ' SetAll does not catch it.
        If IPNumberStr.Contains(":") = True Then
            IPPortNumbers = Split(_IP, ":")
            IPNumberStr = IPPortNumbers(0)
            IPPortNumberStr = ":" & StrDup(5 - IPPortNumbers(1).Length, "0") & IPPortNumbers(1)
        End If

        IPnumbers = Split(IPNumberStr, ".")

        _SortStringIP = StrDup(3 - IPnumbers(0).Length, "0") & IPnumbers(0) & "." & _
                        StrDup(3 - IPnumbers(1).Length, "0") & IPnumbers(1) & "." & _
                        StrDup(3 - IPnumbers(2).Length, "0") & IPnumbers(2) & "." & _
                        StrDup(3 - IPnumbers(3).Length, "0") & IPnumbers(3) & IPPortNumberStr & "|" & _
                        _Host & "|" & _
                        _User

    End Sub

    Private Sub SetSortString_Host()
        Dim IPnumbers() As String
        Dim IPPortNumbers() As String
        Dim IPNumberStr As String
        Dim IPPortNumberStr As String

        IPNumberStr = _IP
        IPPortNumberStr = ""

        If IPNumberStr.Contains(":") = True Then
            IPPortNumbers = Split(_IP, ":")
            IPNumberStr = IPPortNumbers(0)
            IPPortNumberStr = ":" & StrDup(5 - IPPortNumbers(1).Length, "0") & IPPortNumbers(1)
        End If

        IPnumbers = Split(IPNumberStr, ".")

        _SortStringHost = _Host & "|" & _
                          StrDup(3 - IPnumbers(0).Length, "0") & IPnumbers(0) & "." & _
                          StrDup(3 - IPnumbers(1).Length, "0") & IPnumbers(1) & "." & _
                          StrDup(3 - IPnumbers(2).Length, "0") & IPnumbers(2) & "." & _
                          StrDup(3 - IPnumbers(3).Length, "0") & IPnumbers(3) & IPPortNumberStr & "|" & _
                          _User

    End Sub

#End Region

#Region " public properties "

    Public ReadOnly Property GetAll() As String
        Get
            ' Reverses SetAll: a password that contained "|" is rejoined there, so "a|b|c|p|q"
            ' comes back unchanged.
            Return _IP & "|" & _Host & "|" & _User & "|" & _Pwd
        End Get
    End Property

    ''' <summary>
    ''' These setters write only the field; SortStringIP and SortStringHost keep their old values
    ''' until SetAll runs again.
    ''' </summary>
    Public Property IP() As String
        Get
            Return _IP
        End Get
        Set(ByVal Value As String)
            _IP = Value
        End Set
    End Property
    Public ReadOnly Property SortStringIP() As String
        Get
            Return (_SortStringIP)
        End Get
    End Property
    Public ReadOnly Property SortStringHost() As String
        Get
            Return (_SortStringHost)
        End Get
    End Property

    Public Property Host() As String
        Get
            Return _Host
        End Get
        Set(ByVal Value As String)
            _Host = Value
        End Set
    End Property

    Public Property User() As String
        Get
            Return _User
        End Get
        Set(ByVal Value As String)
            _User = Value
        End Set
    End Property

    Public Property Pwd() As String
        Get
            Return _Pwd
        End Get
        Set(ByVal Value As String)
            _Pwd = Value
        End Set
    End Property

#End Region

End Class
