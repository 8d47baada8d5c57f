Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Namespace CRYPT
Public Module modCrypt

    ''' <summary>Key Typ</summary>
    ''' <remarks></remarks>
    Public Enum eKeys As Integer
        ''' <summary>
        ''' Each member's value is used directly as the index into KeyRing, so it chooses the
        ''' passphrase that Enc and Dec derive their key and IV from.
        ''' </summary>
        PCode = 0 'Für Protocode
        RCode = 1 'Für FTP-Passwörter
        LCode = 1 'Für Login- alt -Passwörter
    End Enum
    ''' <summary>
    ''' Schlüssel je Typ (0=Passkey)
    ''' </summary>
    ''' <remarks></remarks>
    Private KeyRing As String() = {"<PCODE_KEY>", "<RCODE_KEY>", "<LCODE_KEY>", ""}
    ''' <summary>
    ''' Enc and Dec both derive from this one fixed salt, so a given key type always yields the same
    ''' key and IV and text encrypted by Enc can be decrypted by Dec.
    ''' </summary>
    Private aSalt As Byte() = {&H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}

    ''' <summary>
    ''' Verschlüsselt einen String.
    ''' </summary>
    ''' <param name="ToCrypt">Zu verschlüsselnder String</param>
    ''' <param name="KeyTyp">eKeys</param>
    ''' <returns>verschlüsselter String</returns>
    ''' <remarks>RFC2898</remarks>
    Public Function Enc(ByVal ToCrypt As String, ByVal KeyTyp As eKeys) As String

        ' Empty input returns an empty string without encrypting, and in VB a Nothing string also
        ' compares equal to "" here.
        If ToCrypt <> "" Then
            Dim aes As New AesManaged
            Dim pwdBytes As New Rfc2898DeriveBytes(KeyRing(KeyTyp), aSalt)

            ' Rfc2898DeriveBytes returns one continuing byte stream, so the first 32 bytes (the
            ' default AES key size) become the key and the next 16 become the IV; Dec must take
            ' them in the same order.
            aes.Key = pwdBytes.GetBytes(aes.Key.Length)
            aes.IV = pwdBytes.GetBytes(aes.IV.Length)

            Dim memoryStream As New MemoryStream()
            Dim cryptoStream As New CryptoStream(memoryStream, aes.CreateEncryptor, CryptoStreamMode.Write)
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(ToCrypt)
            cryptoStream.Write(bytes, 0, bytes.Length)
            ' Close flushes the final padded block, so the stream must be closed before ToArray;
            ' for example, a 5-byte UTF-8 input becomes 16 cipher bytes, or 24 Base64 characters.
            cryptoStream.Close()

            Return Convert.ToBase64String(memoryStream.ToArray)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Entschlüsselt einen String.
    ''' </summary>
    ''' <param name="ToDecrypt">Zu entschlüsselnde String</param>
    ''' <param name="KeyTyp">eKeys</param>
    ''' <returns>Entschlüsselter String</returns>
    ''' <remarks>RFC2898</remarks>
    Public Function Dec(ByVal ToDecrypt As String, ByVal KeyTyp As eKeys) As String
        If ToDecrypt <> "" Then
            Dim aes As New AesManaged
            Dim pwdBytes As New Rfc2898DeriveBytes(KeyRing(KeyTyp), aSalt)

            ' Key first, IV second, matching Enc, or decryption yields garbage or a padding error.
            aes.Key = pwdBytes.GetBytes(aes.Key.Length)
            aes.IV = pwdBytes.GetBytes(aes.IV.Length)

            Dim memoryStream As New MemoryStream()
            Dim cryptoStream As New CryptoStream(memoryStream, aes.CreateDecryptor, CryptoStreamMode.Write)
            Try
                Dim bytes As Byte() = Convert.FromBase64String(ToDecrypt)
                cryptoStream.Write(bytes, 0, bytes.Length)
                cryptoStream.Close()

                Return Encoding.UTF8.GetString(memoryStream.ToArray)
            Catch ex As Exception
                ' Invalid Base64, a wrong key type or bad padding all end here, so the caller gets
                ' the same empty string as for empty input.
                Return ""
            End Try
        Else
            Return ""
        End If
    End Function


End Module
End Namespace
