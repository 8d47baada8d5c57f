Imports DralaNix.Lib.LOGGING
Namespace CRC
''' <summary>
''' CRCCheck Modul
''' </summary>
''' <remarks></remarks>
Public Module modCRC
    ''' <summary>
    ''' Führt eine CRC Prüfsumme aus(Letzte 2 Bytes sind Checksum)
    ''' </summary>
    ''' <param name="aData">Rückgabepaket</param>
    ''' <returns>Wahr, wenn OK</returns>
    ''' <remarks></remarks>
    Public Function CRCCheck_OnBack(ByVal aData As Byte()) As Boolean
        Try
            Dim aCRC_Data(UBound(aData) - 2) As Byte
            Array.Copy(aData, aCRC_Data, UBound(aData) - 1)
            Dim CRCOld As Integer = aData(UBound(aData) - 1) * 256 + aData(UBound(aData))
            Dim CRCNew As Integer = CRC16(aCRC_Data)
            Return CRCOld = CRCNew
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Kalkuliert die CRC16
    ''' </summary>
    ''' <param name="Bytes">Zu checkende Bytes</param>
    ''' <returns>Prüfsumme als Integer</returns>
    ''' <remarks></remarks>
    Public Function CRC16(ByVal Bytes As Byte()) As Integer
        Dim d As Integer

        Dim crc As Integer = 0

        For i = 1 To Bytes.Count - 1
            d = CRC16_Reverse(Bytes(i), 7)
            For j = 0 To 7
                If (crc Xor d) And 1 Then
                    crc = (crc >> 1) Xor &HA001
                Else
                    crc = crc >> 1
                End If
                d = d >> 1
                d = d And &HFFFF
                crc = crc And &HFFFF
            Next
        Next

        Return CRC16_Reverse(crc, 15)
    End Function

    ''' <summary>
    ''' Kehrt die Bitfolge eines Wertes um
    ''' </summary>
    ''' <param name="crc">Quelle</param>
    ''' <param name="Count">Höchstes Bit</param>
    ''' <returns>Wert mit umgekehrter Bitfolge</returns>
    ''' <remarks></remarks>
    Private Function CRC16_Reverse(ByVal crc As Integer, ByVal Count As Integer) As Integer
        Dim buf As Integer = 0
        For i As Integer = 0 To Count
            If crc And 1 Then
                buf = buf Or 1 << (Count - i)
            End If
            crc = crc >> 1
        Next
        Return buf
    End Function
End Module
End Namespace
