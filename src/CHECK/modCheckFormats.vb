Imports DralaNix.Lib.LOGGING

Namespace CHECK
''' <summary>
''' Funktionen zur Überprüfung von Texteingaben
''' </summary>
''' <remarks></remarks>
Public Module modCheckFormats
    ''' <summary>
    ''' Trennt aus einem Hostnamen oder einer IP den Port heraus
    ''' </summary>
    ''' <param name="HostWithPort">Quell-String</param>
    ''' <returns>Host ohne Port</returns>
    ''' <remarks></remarks>
    Public Function GetFromInput_Host(ByVal HostWithPort As String) As String
        Try
            If HostWithPort.Contains(":") Then
                Return Left(HostWithPort, InStr(HostWithPort, ":") - 1)
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try

        Return HostWithPort
    End Function
    ''' <summary>
    ''' Trennt aus einem Hostnamen oder einer IP den Port heraus
    ''' </summary>
    ''' <param name="HostWithPort">Quell-String</param>
    ''' <returns>Port (Standard 22)</returns>
    ''' <remarks></remarks>
    Public Function GetFromInput_Port(ByVal HostWithPort As String) As Integer
        Try
            If HostWithPort.Contains(":") Then
                Dim myString As String = Right(HostWithPort, HostWithPort.Length - InStr(HostWithPort, ":"))
                If IsNumeric(myString) Then Return CInt(myString)
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
        Return 22
    End Function
    ''' <summary>
    ''' Überprüft eine Eingabe auf IP
    ''' </summary>
    ''' <param name="Data">Text</param>
    ''' <returns>Erfolg</returns>
    ''' <remarks></remarks>
    Public Function IP(ByVal Data As String) As Boolean
        Try
            If Data IsNot Nothing Then
                If Data.Contains(":") Then
                    Dim MyPort As String = Right(Data, Data.Length - InStr(Data, ":"))
                    Data = Left(Data, InStr(Data, ":") - 1)
                    If Not IsNumeric(MyPort) Then Return False
                End If
                If Data.ToLower = "localhost" Then Return True
                If Data.Contains(".") Then
                    Dim SpltData As String() = Split(Data, ".", , CompareMethod.Binary)
                    If SpltData.Length = 4 Then
                        For i As Integer = 0 To UBound(SpltData)
                            If Not IsNumeric(SpltData(i)) OrElse SpltData(i).Length > 3 OrElse CInt(SpltData(i)) > 255 OrElse CInt(SpltData(i)) < 0 Then Return False
                        Next
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
        Return False
    End Function

End Module
End Namespace
