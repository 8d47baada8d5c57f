' Decides whether a clsIPData record fits a fixed filter of IP, host, user and password, and
' supplies two orderings for lists of such records. IPMatcher compares fields by exact string
' equality. IPComparer and HostComparer read the sort strings that clsIPData builds in SetAll, so
' records must be filled through SetAll before they are sorted.
#Region " Imports"

Imports System.Collections.Generic

#End Region

Public Class IPMatcher

#Region " internal enumerations "

    ''' <summary>
    ''' Used only under L_AND: IH requires IP and host to match, IHU adds user, IHUP adds password,
    ''' and UP checks user and password alone.
    ''' </summary>
    Public Enum eMode
        IH
        IHU
        IHUP
        UP
    End Enum

    ''' <summary>
    ''' Match handles only L_OR and L_AND; for any other value it returns False, the Boolean
    ''' default.
    ''' </summary>
    Public Enum eLogic
        L_AND
        L_OR
        L_Empty
    End Enum

#End Region

#Region " Private Member "

    Private ReadOnly _Mode As eMode
    Private ReadOnly _Logic As eLogic
    Private ReadOnly _IP As String
    Private ReadOnly _Host As String
    Private ReadOnly _User As String
    Private ReadOnly _Pwd As String

#End Region

#Region " constructor "

    Public Sub New(ByVal Logic As eLogic, Optional ByVal Mode As eMode = eMode.IHUP, Optional ByVal IP As String = "", Optional ByVal Host As String = "", Optional ByVal User As String = "", Optional ByVal Pwd As String = "")
        _Mode = Mode
        _Logic = Logic
        _IP = IP
        _Host = Host
        _User = User
        _Pwd = Pwd
    End Sub

#End Region

#Region " Methods "


    Public Function Match(ByVal Data As clsIPData) As Boolean
        Select Case _Logic

            Case eLogic.L_OR
                If _IP <> "" Then
                    Return (Data.IP = _IP)
                ElseIf _Host <> "" Then
                    Return (Data.Host = _Host)
                ElseIf _User <> "" Then
                    Return (Data.User = _User)
                ElseIf _Pwd <> "" Then
                    Return (Data.Pwd = _Pwd)
                Else

                End If

            Case eLogic.L_AND
                Select Case _Mode
                    Case eMode.IH
                        Return ((Data.IP = _IP) And (Data.Host = _Host))
                    Case eMode.IHU
                        Return ((Data.IP = _IP) And (Data.Host = _Host) And (Data.User = _User))
                    Case eMode.IHUP
                        Return ((Data.IP = _IP) And (Data.Host = _Host) And (Data.User = _User) And (Data.Pwd = _Pwd))
                    Case eMode.UP
                        Return ((Data.User = _User) And (Data.Pwd = _Pwd))
                    Case Else

                End Select

            Case Else

        End Select
    End Function

#End Region

End Class

Public Class IPComparer
    Implements IComparer(Of clsIPData)

    Public Function Compare(ByVal x As clsIPData, ByVal y As clsIPData) As Integer Implements IComparer(Of clsIPData).Compare
        If x Is Nothing Then
            If y Is Nothing Then
                ' Beide sind nothing
                Return 0
            Else
                Return -1
            End If
        Else
            ' x ist nicht Nothing
            If y Is Nothing Then
                Return 1
            Else
                Return x.SortStringIP.CompareTo(y.SortStringIP)
            End If
        End If
    End Function
End Class

Public Class HostComparer
    Implements IComparer(Of clsIPData)

    ''' <summary>
    ''' Handles Nothing the same way as IPComparer, but the host leads the sort string, so records
    ''' group by host and then by padded IP.
    ''' </summary>
    Public Function Compare(ByVal x As clsIPData, ByVal y As clsIPData) As Integer Implements IComparer(Of clsIPData).Compare
        If x Is Nothing Then
            If y Is Nothing Then
                ' Beide sind nothing
                Return 0
            Else
                Return -1
            End If
        Else
            ' x ist nicht Nothing
            If y Is Nothing Then
                Return 1
            Else
                Return x.SortStringHost.CompareTo(y.SortStringHost)
            End If
        End If
    End Function
End Class
