Imports DralaNix.Lib.TCP
Imports DralaNix.Lib.CRC

Public Class TcpFrameTests
    Public Sub New()
        TestEnv.Init()
    End Sub

    ''' <summary>
    ''' GetHeader takes the next sequence number and AddData appends the payload; SetLenAndCRC then
    ''' fills the length and check bytes in place.
    ''' </summary>
    Private Shared Function Frame(ByVal Typ As modTCP.eTyp, ParamArray Payload() As Byte) As Byte()
        Dim f As Byte() = AddData(GetHeader(Typ), Payload)
        SetLenAndCRC(f)
        Return f
    End Function

    <Fact>
    Public Sub FrameCarriesLengthTypeSequenceAndCrc()
        Dim f1 As Byte() = Frame(modTCP.eTyp.Trace_OnOff, 1, 2, 3)
        Dim f2 As Byte() = Frame(modTCP.eTyp.Quit)
        ' Nine header bytes, three payload bytes and two check bytes give 14; the payload starts
        ' at index 9.
        Assert.Equal(14, f1.Length)
        Assert.Equal(New Byte() {&HAA, 0, 0, 0, 5, 0, 5}, {f1(0), f1(3), f1(4), f1(5), f1(6), f1(7), f1(8)})
        Assert.Equal(New Byte() {1, 2, 3}, f1.Skip(9).Take(3))
        Assert.True(CRCCheck_OnBack(f1))
        f1(10) = 7
        Assert.False(CRCCheck_OnBack(f1))
        ' Each header takes the next number, wrapping from 65535 to 0.
        Assert.Equal((GetSeqNumber(f1) + 1) Mod 65536, GetSeqNumber(f2))

        CalledSequence_SetTyp(modTCP.eTyp.Quit, GetSeqNumber(f2))
        Assert.Equal(modTCP.eTyp.Quit, CalledSequence_GetTyp(GetSeqNumber(f2)))
        Assert.Equal(0, CInt(CalledSequence_GetTyp(GetSeqNumber(f2))))
    End Sub

    <Fact>
    Public Sub Crc16IsTheUmtsCrcFromTheSecondByte()
        Dim Check As Byte() = Text.Encoding.ASCII.GetBytes("#123456789")
        ' Clearing the first byte leaves the result at &HFEE8, so the sum starts at the second
        ' byte.
        Assert.Equal(&HFEE8, CRC16(Check))
        Check(0) = 0
        Assert.Equal(&HFEE8, CRC16(Check))
        Assert.False(CRCCheck_OnBack({&HAA, 1, 2, 0, 0}))
    End Sub

    <Fact>
    Public Sub HeaderSequenceAndRegistryEdges()
        Assert.Equal(15, GetHeader(modTCP.eTyp.Keepalive, modTCP.eData.level_V100_COUNT).Length)
        Dim h As Byte() = GetHeader(modTCP.eTyp.Keepalive, modTCP.eData.level_V100_COUNT)
        Assert.Equal(11, AddData(h, {1, 2}).Length)
        Assert.Equal(15, h.Length)
        ' Bytes 1 and 2 form the number high byte first: 1 * 256 + 2 = 258, shown with five digits
        ' in brackets.
        Assert.Equal("[00258] ", GetSeqNumber_Formated({&HAA, 1, 2}))

        ' Spins the shared counter to 65535, so the next two headers show the wrap to 0 and then
        ' 1.
        Do Until GetSeqNumber(GetHeader(modTCP.eTyp.Keepalive)) = 65535 : Loop
        Assert.Equal(0, GetSeqNumber(GetHeader(modTCP.eTyp.Keepalive)))
        Assert.Equal(1, GetSeqNumber(GetHeader(modTCP.eTyp.Keepalive)))

        Using c As New MsgBoxCloser
            ' MsgBoxCloser closes and records the boxes these calls raise; the second type for
            ' sequence 7 leaves Quit in place, and two boxes appear in all.
            CalledSequence_SetTyp(modTCP.eTyp.Quit, 7)
            CalledSequence_SetTyp(modTCP.eTyp.Keepalive, 7)
            Assert.Equal(modTCP.eTyp.Quit, CalledSequence_GetTyp(7))
            Assert.Equal(0, GetSeqNumber({&HAA, 1}))
            Assert.Equal(2, c.Texts.Count)
        End Using
    End Sub
End Class
