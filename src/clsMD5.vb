Imports System.Security.Cryptography


Public Class clsMD5

    Function GetMD5(ByVal strString As String) As String
        '--- Kryptografie-Objekt erstellen ---
        Dim objMD5 As New MD5CryptoServiceProvider
        '--- Variablen deklarieren ---
        Dim c As String                             '-- Char
        Dim Str1() As Byte
        Dim Str2() As Byte
        Dim n As Integer

        Try
            '--- Default-Wert (String) des MD5-Strings löschen ---
            GetMD5 = ""
            '--- Aufzuzeichnenden String überprüfen
            If strString Is Nothing Then : Exit Function : End If

            '--- Ausgangs- und Ziel-String deklarieren und Ausgangsstring füllen ---
            Str1 = System.Text.Encoding.ASCII.GetBytes(strString)
            '--- Einwegverschlüsselung starten ---
            Str2 = objMD5.ComputeHash(Str1)


            '--- Hexadezimalen String basteln ---
            For n = 0 To Str2.Length - 1
                ' Hex drops the leading zero, so it is padded back. For example, byte 10 gives "A"
                ' and becomes "0A", and the result is always 32 uppercase characters.
                c = Hex(Str2(n))
                If Len(c) = 1 Then : c = "0" & c : End If
                GetMD5 = GetMD5 & c
            Next

        Catch ex As Exception
            ' On an error the result is what was built so far, often "".
            LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try

    End Function
End Class
