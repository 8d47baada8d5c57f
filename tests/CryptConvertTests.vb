Imports DralaNix.Lib.CRYPT
Imports DralaNix.Lib.CONVRT

Public Class CryptConvertTests
    <Fact>
    Public Sub EncryptedTextComesBackOnlyWithItsKey()
        ' Enc gives the same text for the same input and key, and Dec restores it only with that
        ' key. Empty input gives an empty string, and undecodable input makes Dec return an empty
        ' string instead of throwing.
        Dim Secret As String = Enc("Pässwort 1|x", modCrypt.eKeys.PCode)
        Assert.NotEqual("", Secret)
        Assert.DoesNotContain("sswort", Secret)
        Assert.Equal(Secret, Enc("Pässwort 1|x", modCrypt.eKeys.PCode))
        Assert.Equal("Pässwort 1|x", Dec(Secret, modCrypt.eKeys.PCode))
        Assert.NotEqual("Pässwort 1|x", Dec(Secret, modCrypt.eKeys.RCode))
        Assert.Equal("", Enc("", modCrypt.eKeys.PCode))
        Assert.Equal("", Dec("not base64!", modCrypt.eKeys.PCode))
    End Sub

    <Fact>
    Public Sub Md5IsUppercaseHexOfTheAsciiBytes()
        Dim h As New clsMD5
        ' These are MD5's standard values for "abc" and for the empty string, in uppercase hex.
        ' Nothing gives an empty string.
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", h.GetMD5("abc"))
        Assert.Equal("D41D8CD98F00B204E9800998ECF8427E", h.GetMD5(""))
        Assert.Equal("", h.GetMD5(Nothing))
    End Sub

    <Fact>
    Public Sub BytesTextAndNumbersConvertBothWays()
        ' Hex pairs must be split by dashes; either case is read. A string without dashes, or with
        ' a non-hex pair, gives Nothing, while a bad single byte gives 0.
        Dim b As Byte() = GetStringAsByteArray("01-ab-FF")
        Assert.Equal(New Byte() {1, &HAB, &HFF}, b)
        Assert.Equal("01-AB-FF", GetByteArrayASString(b))
        Assert.Null(GetStringAsByteArray("01AB"))
        Assert.Equal(New Byte() {&HAB}, GetStringAsByteArray(GetByteArrayASString(New Byte() {&HAB})))
        Assert.Null(GetStringAsByteArray("01-XY"))
        Assert.Equal(CByte(&H1F), GetStringAsByte("1f"))
        Assert.Equal(CByte(0), GetStringAsByte("zz"))
        Assert.Equal(258L, GetByteArrayASLong(GetLongAsByteArray(258)))
        ' 258 is &H0102, so its eight bytes run low byte first. An array of the wrong length, such
        ' as two bytes, reads as 0.
        Assert.Equal(New Byte() {2, 1, 0, 0, 0, 0, 0, 0}, GetLongAsByteArray(258))
        Assert.Equal(0L, GetByteArrayASLong({1, 2}))
        Assert.Equal({1, 22}, ArrayStringToArrayInt({"1", "22"}))
        Assert.Equal({"1", "0"}, {BoolToStr(True), BoolToStr(False)})
        ' 86400250 ms is one day and 250 ms after 1970-01-01. The date comes first and the
        ' milliseconds after ": ".
        Assert.EndsWith(": 250", TimestampToDate_ms(86400000.0 + 250))
        Assert.StartsWith(New Date(1970, 1, 2).ToShortDateString & ", ", TimestampToDate_ms(86400000.0 + 250))
        Dim Ms As Long = CLng((Now - New Date(1970, 1, 1)).TotalMilliseconds)
        Assert.InRange(TimestampGetAsLong() - Ms, -1L, 1000L)
        Assert.InRange(CLng(TimestampGetAsString()) - Ms, -1L, 1000L)
    End Sub
End Class
