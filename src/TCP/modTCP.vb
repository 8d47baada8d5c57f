' Builds and reads framed byte packets for a TCP protocol. Each packet has a 9-byte header (start
' byte &HAA, a 16-bit sequence number, two reserved bytes, a 16-bit length and a 16-bit type),
' then an optional payload, then a 2-byte CRC. A packet is made with GetHeader, which sizes the
' array for a payload, or with AddData, which appends one; SetLenAndCRC must run last because the
' length and the CRC cover the finished bytes. Sent sequence numbers can be mapped to their type
' in CalledSequencesList so a reply's number can be resolved once. Errors go to WriteError and do
' not propagate.
Imports DralaNix.Lib.LOGGING
Imports DralaNix.Lib.CONVRT
Imports DralaNix.Lib.CRC

Namespace TCP
Public Module modTCP
    ''' <summary>
    ''' Module-wide Collection keyed "SQ" plus the sequence number, with an eTyp value for each key.
    ''' </summary>
    Public CalledSequencesList As New Microsoft.VisualBasic.Collection

    'start length is fix: 0xAA, 0x00, 0x00, 0x00, 0x00
    Public Enum eHead
        Startbyte = 0
        Secq_H = 1
        Secq_L = 2
        Res1 = 3
        Res2 = 4
        Len_H = 5
        Len_L = 6
        Typ_H = 7
        Typ_L = 8
        FIRSTBYTE = 9
        CRC_LEN = 2
    End Enum
    ''' <summary>
    ''' Several names share a value (TraceRules_HideType, TraceTypGetCPUStat_Flag and
    ''' TraceRulesSub_HideType_Ack all equal Keepalive's 1), so a value alone does not tell which
    ''' meaning applies, and ToString on it may give any of those names.
    ''' </summary>
    Public Enum eTyp
        Keepalive = 1
        Quit = 2

        'pegel values
        Pegel_V100 = 3
        Pegel_NSA = 4
        Trace_OnOff = 5

        'status EventTrace
        Status_Cards = 6
        Status_CardErr = 7
        Status_CardOK = 8

        'pegel values
        Pegel_Callstation = 9

        'Trace Events
        Trace_Event_CPU1 = 10

        'Trace Events
        Trace_Event_BusCPU = 11

        'Trace Events
        Trace_Event_HCPU = 12

        'Trace Events
        Trace_Sim = 13

        'Trace Events
        Trace_Event_CPU1_Rev15 = 15

        'Trace Events
        Trace_GetHostName = 17
        Trace_GetCPUStat_VKW = 18
        Trace_GetCPUStat_Cards = 19
        Trace_GetCPUStat_Trace = 20

        '--- Main rules
        TraceRules_HideType = 1
        TraceRules_AddressON = 2
        TraceRules_AddressOFF = 3
        TraceRules_FlagsON = 4
        TraceRules_FlagsOFF = 5
        TraceRules_IDPAON = 6
        TraceRules_IDPAOFF = 7
        TraceRules_IDGroupON = 8
        TraceRules_IDGroupOFF = 9

        TraceTypGetCPUStat_Flag = 1
        TraceTypGetCPUStat_Line = 2

        TraceRulesSub_HideType_Ack = 1
        TraceRulesSub_HideType_CardCheck = 2
        TraceRulesSub_HideType_CarsSearch = 3
        TraceRulesSub_HideType_Keepalive = 4
        TraceRulesSub_HideType_Trigger = 5
    End Enum
    'header lenght must be added
    Public Enum eData
        'data V100:
        level_Address = &H9
        level_Set = &HA
        level_V100_H = &HB
        level_V100_L = &HC
        level_V100N_H = &HD
        level_V100N_L = &HE
        ''' <summary>
        ''' (&amp;HE - &amp;HB) * 2 = (14 - 11) * 2 = 6; level_4NSA_COUNT works out the same way to
        ''' 6.
        ''' </summary>
        level_V100_COUNT = (level_V100N_L - level_V100_H) * 2

        'data 4NSA:
        level_4NSA_An_H = &HB
        level_4NSA_An_L = &HC
        level_4NSA_Ab_H = &HD
        level_4NSA_Ab_L = &HE
        level_4NSA_COUNT = (level_4NSA_Ab_L - level_4NSA_An_H) * 2

        level_CS_HeadSetMic = &HB
        level_CS_HeadSetSpk = &HC
        level_CS_Free1 = &HD
        level_CS_HandSetMic = &HE
        level_CS_HandSetSpk = &HF
        level_CS_PlayStdMin = &H10
        level_CS_PlayStdMax = &H11
        level_CS_PlFirstMin = &H12
        level_CS_PlFirstMax = &H13
        level_CS_AmplStdMin = &H14
        level_CS_AmplStdMax = &H15
        level_CS_AmFirstMin = &H16
        level_CS_AmFirstMax = &H17
        level_CS_FunkMith = &H18
        level_CS_Free2 = &H19
        level_CS_Free3 = &H1A
        level_CS_DynMicro = &H1B
        level_CS_FlagNight = &H1C
        level_CS_Fremd = &H1D
        level_CS_Free4 = &H1E
        level_CS_Free5 = &H1F
        level_CS_Free6 = &H20
        level_CS_TalkTime = &H21
        level_CS_Free7 = &H22
        level_CS_Free8 = &H23
        level_CS_PlNightMin = &H24
        level_CS_PlNightMax = &H25
        level_CS_AmNightMin = &H26
        level_CS_AmNightMax = &H27
        ''' <summary>
        ''' &amp;H27 is 39, so 39 - 9 + 1 = 31 bytes, from level_Address through
        ''' level_CS_AmNightMax.
        ''' </summary>
        level_CS_COUNT = level_CS_AmNightMax - level_Address + 1

        'Trace OnOff
        trace_MonOnOff = &H9
        trace_MonOnOffCOUNT = 1

        trace_MonOnOffRuleMain = &HA
        ''' <summary>
        ''' &amp;H14 - &amp;HA + 1 = 20 - 10 + 1 = 11 rule bytes.
        ''' </summary>
        trace_MonOnOffRuleCOUNT = &H14 - trace_MonOnOffRuleMain + 1
    End Enum

    '*******************************************************
    ' Description: Main TCP methods
    ' Parameter:
    ' Returns:
    '*******************************************************
    Public Function GetHeader(ByVal Typ As eTyp, Optional ByVal Len As eData = 0) As Byte()
        ' The upper bound FIRSTBYTE + Len - 1 makes 9 + Len bytes; for example, Len =
        ' level_V100_COUNT (6) gives 15 bytes, indexes 0 to 14, with the payload left zero for the
        ' caller to fill.
        Dim aBytes(eHead.FIRSTBYTE + Len - 1) As Byte
        Dim a() As Byte
        ' Static, so it persists across calls and is shared by every caller of GetHeader.
        Static s_SequenceCounter As Integer = 0

        Try
            ' The check comes before the increment, so the counter runs from 1 to 65536 and then
            ' restarts at 1; 65536 does not fit in the two sequence bytes.
            If s_SequenceCounter > 65535 Then
                s_SequenceCounter = 0
            End If
            s_SequenceCounter += 1

            aBytes(eHead.Startbyte) = &HAA
            a = GetLongAsByteArray(s_SequenceCounter)
            aBytes(eHead.Secq_H) = a(1)
            aBytes(eHead.Secq_L) = a(0)
            aBytes(eHead.Res1) = 0
            aBytes(eHead.Res2) = 0
            ' Placeholders that SetLenAndCRC fills in once the packet is complete.
            aBytes(eHead.Len_H) = 0
            aBytes(eHead.Len_L) = 0

            a = GetLongAsByteArray(Typ)
            aBytes(eHead.Typ_H) = a(1)
            aBytes(eHead.Typ_L) = a(0)

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try

        Return aBytes
    End Function
    ''' <summary>
    ''' ByRef is needed because ReDim Preserve allocates a new array, and the caller's variable must
    ''' receive it. The length counts the payload plus the CRC: a 15-byte packet gives 15 - 9 + 2 =
    ''' 8. The CRC is computed over the whole array, including the length just written, before the
    ''' two CRC bytes are appended. Calling it twice appends a second CRC.
    ''' </summary>
    Public Sub SetLenAndCRC(ByRef Data() As Byte)
        Dim a() As Byte

        Try
            '-- calc length:
            a = GetLongAsByteArray(Data.Length - eHead.FIRSTBYTE + eHead.CRC_LEN)
            Data(eHead.Len_H) = a(1)
            Data(eHead.Len_L) = a(0)

            '-- calc and insert CRC:
            a = GetLongAsByteArray(CRC16(Data))
            ReDim Preserve Data(UBound(Data) + eHead.CRC_LEN)
            Data(UBound(Data) - 1) = a(1)
            Data(UBound(Data)) = a(0)
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
    ''' <summary>
    ''' ReDim Preserve makes a new array, so the caller must use the return value. The result always
    ''' has 9 + Data.Length bytes, so any bytes in aBytes past the header are cut off. An empty Data
    ''' gives a bare 9-byte header.
    ''' </summary>
    Public Function AddData(ByVal aBytes() As Byte, ByVal Data() As Byte) As Byte()
        Dim ii As Integer

        'sizeof(aBytes) = Header
        'sizeof(Data) = Data
        ReDim Preserve aBytes(eHead.FIRSTBYTE - 1 + Data.Length)

        Try
            For ii = 0 To UBound(Data)
                aBytes(eHead.FIRSTBYTE + ii) = Data(ii)
            Next ii
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try

        Return aBytes
    End Function
    '-- set and get the type for a call sequence
    Public Sub CalledSequence_SetTyp(ByVal Typ As eTyp, ByVal SequenceNumber As Integer)
        ' Collection.Add throws on a key that already exists; that error is logged, and the
        ' earlier mapping for the number is kept.
        Try
            CalledSequencesList.Add(Typ, "SQ" & SequenceNumber.ToString, Nothing, Nothing)
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
    ''' <summary>
    ''' One-shot lookup: the entry is removed once it is read. An unknown number falls through and
    ''' returns 0, which no eTyp member uses.
    ''' </summary>
    Public Function CalledSequence_GetTyp(ByVal SequenceNumber As Integer) As eTyp
        Dim l_eTyp As eTyp

        Try
            If CalledSequencesList.Contains("SQ" & SequenceNumber.ToString) Then
                l_eTyp = CalledSequencesList.Item("SQ" & SequenceNumber.ToString)
                CalledSequencesList.Remove("SQ" & SequenceNumber.ToString)
                Return l_eTyp
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Function
    ''' <summary>
    ''' Gives a bracketed, zero-padded number with a trailing space, for example "[00042] " for
    ''' bytes 0 and 42. If Data is too short it returns "00000" without brackets or a space.
    ''' </summary>
    Public Function GetSeqNumber_Formated(ByVal Data() As Byte) As String
        'special for the log file:
        Try
            GetSeqNumber_Formated = "[" & Format((Data(eHead.Secq_H) * &H100 + Data(eHead.Secq_L)), "00000") & "] "
            Exit Function
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
        GetSeqNumber_Formated = "00000"
    End Function
    ''' <summary>
    ''' Reads the same two bytes as High * 256 + Low; returns 0 if Data is too short.
    ''' </summary>
    Public Function GetSeqNumber(ByVal Data() As Byte) As Integer
        'special for the log file:
        Try
            GetSeqNumber = Data(eHead.Secq_H) * &H100 + Data(eHead.Secq_L)
            Exit Function
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
        GetSeqNumber = 0
    End Function
#Region "Functions GetCards"
#End Region
End Module
End Namespace
