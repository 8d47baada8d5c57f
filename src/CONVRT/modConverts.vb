Imports DralaNix.Lib.LOGGING
Namespace CONVRT
''' <summary>
''' modConverts Modul
''' </summary>
''' <remarks></remarks>
Public Module modConverts

    ''' <summary>
    ''' Konvertiert einen Timestamp in DateTime inkl. Ausgabe in string
    ''' </summary>
    ''' <param name="Timestamp">ms seit dem 1.1.1970</param>
    ''' <returns>DateTime als String</returns>
    ''' <remarks></remarks>
    Public Function TimestampToDate_ms(ByVal Timestamp As Double) As String
        Dim myValue As New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Try
            myValue = myValue.AddMilliseconds(Timestamp)
            Return myValue.ToShortDateString & ", " & myValue.ToLongTimeString & ": " & myValue.Millisecond
        Catch ex As Exception
            Return myValue.ToShortDateString & ", " & myValue.ToLongTimeString & ": " & myValue.Millisecond
        End Try

    End Function

    ''' <summary>
    ''' Lädt den aktuellen Timestamp(ms seit dem 1.1.1970) als String
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TimestampGetAsString() As String
        Dim origin As New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Dim current_time As DateTime = DateTime.Now
        Dim ts As New TimeSpan(current_time.Ticks - origin.Ticks)
        Return Convert.ToString(Math.Round(ts.TotalMilliseconds))
    End Function
    ''' <summary>
    ''' Lädt den aktuellen Timestamp(ms seit dem 1.1.1970) als Long
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TimestampGetAsLong() As Long
        Dim origin As New DateTime(1970, 1, 1, 0, 0, 0, 0)
        Dim current_time As DateTime = DateTime.Now
        Dim ts As New TimeSpan(current_time.Ticks - origin.Ticks)
        Return Convert.ToInt64(Math.Round(ts.TotalMilliseconds))
    End Function

    ''' <summary>
    ''' Konvertiert ein Byte Array in String (- getrennt)
    ''' </summary>
    ''' <param name="Value">Byte Array</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function GetByteArrayASString(ByVal Value As Byte()) As String
        Try
            Return BitConverter.ToString(Value)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Konvertiert ein String in Byte Array
    ''' </summary>
    ''' <param name="Value">String</param>
    ''' <returns>Byte Array</returns>
    ''' <remarks></remarks>
    Public Function GetStringAsByteArray(ByVal Value As String) As Byte()
        Try
            If Value.Contains("-") Or Value.Length = 2 Then
                Dim ArrString As String() = Split(Value, "-")
                Dim ArrBytes(UBound(ArrString)) As Byte
                For i As Integer = 0 To UBound(ArrBytes)
                    ArrBytes(i) = Convert.ToByte(ArrString(i), 16)
                Next
                Return ArrBytes
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Konvertiert einen Hex-String in ein Byte
    ''' </summary>
    ''' <param name="Value">Hex-String</param>
    ''' <returns>Byte</returns>
    ''' <remarks></remarks>
    Public Function GetStringAsByte(ByVal Value As String) As Byte
        Try
            Return Convert.ToByte(Value, 16)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Konvertiert ein Byte Array AB POS0(!) in Long
    ''' </summary>
    ''' <param name="Value">Byte Array</param>
    ''' <returns>Long AB POS0(!)</returns>
    ''' <remarks></remarks>
    Public Function GetByteArrayASLong(ByVal Value As Byte()) As Long
        Try
            Return BitConverter.ToInt64(Value, 0)
        Catch ex As Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Konvertiert ein Long in Byte Array
    ''' </summary>
    ''' <param name="Value">Long</param>
    ''' <returns>Byte Array</returns>
    ''' <remarks></remarks>
    Public Function GetLongAsByteArray(ByVal Value As Long) As Byte()
        Try
            Return BitConverter.GetBytes(Value)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Konvertiert eine Liste aus Strings in Ints.
    ''' </summary>
    ''' <param name="a">Liste aus Strings.</param>
    ''' <returns>Liste aus Ints</returns>
    ''' <remarks></remarks>
    Function ListOfStringToListOfInt(a As List(Of String)) As List(Of Integer)
        Return a.ConvertAll(Of Integer)(AddressOf Convert.ToInt32)
    End Function
    ''' <summary>
    ''' Konvertiert eine Liste aus Strings in Ints UND returned arrays
    ''' </summary>
    ''' <param name="a">Liste aus Strings.</param>
    ''' <returns>Liste aus Ints</returns>
    ''' <remarks></remarks>
    Function ArrayStringToArrayInt(a As String()) As Integer()
        Return ListOfStringToListOfInt(a.ToList).ToArray
    End Function

    Function BoolToStr(b As Boolean) As String
        Return Math.Abs(CInt(b))
    End Function

End Module
End Namespace
