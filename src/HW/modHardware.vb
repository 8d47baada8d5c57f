' Numbers the hardware module types and translates between module display names and those numbers.
' GetIndexOrName_Modules builds a fixed table of codes and names on each call and scans it in
' either direction. The display names do not always match the enum member names; for example, CPU
' = 2 appears as "HCPU" and FTR4 = 3 appears as "4FTR".
Namespace HW
Public Module modHardware
    Public Enum eModulTyp
        'Typ      Modul
        All = -2
        Dummy = -1
        None = 0
        SV01 = 1
        CPU = 2
        FTR4 = 3
        NSA4 = 4
        NPA4 = 5
        ZZA4 = 6
        IOS4 = 7
        LI24 = 8
        LSL4 = 9
        TG01 = 10
        V100 = 11
        MI4M = 12
        USE1 = 13
        USE2 = 14
        DSS1 = 15
        DSS4 = 16
        DSK4 = 17
        DAE4 = 18
        LCPU = 19
        DAV4 = 20
        NSAPL = 21
        SVPL = 22
        OB01 = 23

        ''' <summary>
        ''' Count equals the highest real type, OB01, and is not the number of members.
        ''' </summary>
        Count = 23


        CPU1_ID = &H12C

    End Enum


    ''' <summary>
    ''' Name matching ignores case. A miss returns "0" for a name and "NONE" for an index, and "" is
    ''' returned when neither argument is given. For example, Name "lcpu" gives "19", Index 2 gives
    ''' "HCPU", and Index 99 gives "NONE". If both arguments are passed, the index check runs last
    ''' in each pass, so a double miss returns "NONE".
    ''' </summary>
    Public Function GetIndexOrName_Modules(Optional ByRef Name As String = "", Optional ByRef Index As Integer = -1) As String
        Dim RetVal As String = ""

        Try
            ' With an upper bound of OB01 = 23, the array has 24 slots, indices 0 to 23, which
            ' hold 23 modules plus "NONE".
            Dim arEntry(eModulTyp.OB01) As tInfo
            arEntry(0).Index = 1
            arEntry(0).Name = "SV01"
            arEntry(1).Index = 2
            arEntry(1).Name = "HCPU"
            arEntry(2).Index = 19
            arEntry(2).Name = "LCPU"
            arEntry(3).Index = 3
            arEntry(3).Name = "4FTR"
            arEntry(4).Index = 4
            arEntry(4).Name = "4NSA"
            arEntry(5).Index = 5
            arEntry(5).Name = "4NPA"
            arEntry(6).Index = 6
            arEntry(6).Name = "4ZZA"
            arEntry(7).Index = 7
            arEntry(7).Name = "4IOS"
            arEntry(8).Index = 8
            arEntry(8).Name = "24LI"
            arEntry(9).Index = 9
            arEntry(9).Name = "4LSL"
            arEntry(10).Index = 10
            arEntry(10).Name = "TG01"
            arEntry(11).Index = 11
            arEntry(11).Name = "V100"
            arEntry(12).Index = 12
            arEntry(12).Name = "MI4M"
            arEntry(13).Index = 13
            arEntry(13).Name = "USE1"
            arEntry(14).Index = 14
            arEntry(14).Name = "USE2"
            arEntry(15).Index = 15
            arEntry(15).Name = "DSS1"
            arEntry(16).Index = 16
            arEntry(16).Name = "4DSS"
            arEntry(17).Index = 17
            arEntry(17).Name = "4DSK"
            arEntry(18).Index = 18
            arEntry(18).Name = "4DAE"
            arEntry(19).Index = 20
            arEntry(19).Name = "4DAV"
            arEntry(20).Index = 21
            arEntry(20).Name = "NSAPL"
            arEntry(21).Index = 22
            arEntry(21).Name = "SVPL"
            arEntry(22).Index = 23
            arEntry(22).Name = "OB01"
            ' Code 0 maps to "NONE" in both directions, matching the not-found results.
            arEntry(23).Index = 0
            arEntry(23).Name = "NONE"

            For i As Integer = 0 To UBound(arEntry)
                If Name <> "" Then
                    RetVal = "0"
                    If UCase(arEntry(i).Name) = UCase(Name) Then
                        Return CStr(arEntry(i).Index)
                    End If
                End If
                If Index <> -1 Then
                    RetVal = "NONE"
                    If arEntry(i).Index = Index Then
                        Return arEntry(i).Name
                    End If
                End If
            Next
        Catch ex As Exception
            ' After an exception, RetVal keeps the sentinel that was last assigned.
            DralaNix.Lib.LOGGING.modErrorLog.WriteError(ex, "", True)
        End Try

        Return RetVal
    End Function

    Public Structure tInfo
        Dim Index As Integer
        Dim Name As String
    End Structure

End Module
End Namespace
