Option Strict On
Option Explicit On

''' <summary>
''' These strings are stored in the DB and matched in program, plugin and routing lists. Changing a
''' value breaks matching against data already written with the old text.
''' </summary>
Public Module modUniqueKeyNames
	
	Public Const c_HcpuInit_Section_Main As String = "HcpuInitData"
	Public Const c_HcpuInit_Key_Hardware As String = "DvsSlotConf"
	Public Const c_HcpuInit_Key_Routing As String = "DvsRoutingConf"
	Public Const c_HcpuInit_Key_ExtConfig As String = "DvsExtendedConf"
	Public Const c_HcpuInit_Key_Length As Integer = 14
	
	''' <summary>
	''' 2Mbit and ISDN each have two spellings (2Mbit/E1, ISDN/S0). Both appear in the DB and
	''' routing list, so a check for either type has to accept both.
	''' </summary>
	Public Const c_Value_2Mbit As String = "2Mbit" '-- DB and in Routing list for 2Mbit
	Public Const c_Value_ISDN As String = "ISDN" '-- DB and in Routing list for ISDN
	Public Const c_Value_2Mbit_alt As String = "E1" '-- DB and in Routing list for 2Mbit
	Public Const c_Value_ISDN_alt As String = "S0" '-- DB and in Routing list for ISDN
	
	Public Const c_Value_CPU1 As String = "CPU1" '-- DB and Program list for Representants
	
	Public Const c_Value_CS_Amp As String = "Amplifier" '-- DB and Program list for Amplifier
	Public Const c_Value_CS_All As String = "CS" '-- DB and Program list for Callstation
	Public Const c_Value_CS_DTA As String = "DTA" '-- DB and Program list for DTA
	Public Const c_Value_CS_PMS As String = "PMS" '-- DB and Program list for PMS
	''' <summary>
	''' Names and values differ here and further down, e.g. c_Value_CS_WPS104 holds "WPS04" and
	''' c_Value_NSAP holds "NSAPL". Stored data carries the value, not the name.
	''' </summary>
	Public Const c_Value_CS_WPS104 As String = "WPS04" '-- DB and Program list for WPS04
	Public Const c_Value_CS_WPS108 As String = "WPS08" '-- DB and Program list for WPS08
	Public Const c_Value_CS_WPS204 As String = "WPS04.2" '-- DB and Program list for WPS04.2
	Public Const c_Value_CS_WPS208 As String = "WPS08.2" '-- DB and Program list for WPS08.2
	Public Const c_Value_CS_Third As String = "Third" '-- DB and Program list for Third Party
	Public Const c_Value_CS_Ex As String = "EX" '-- DB and Program list for Eaxtension
	Public Const c_Value_CS_Crane As String = "Crane" '-- DB and Program list for Crane
	Public Const c_Value_CS_BSA As String = "BSA" '-- DB and Program list for BSA
	
	Public Const c_Value_CS_MIC As String = "MIC" '-- DB and Program list for Card MIC
	
	Public Const c_Value_PRG_IC As String = "IC" '-- Program list for In Call
	Public Const c_Value_PRG_GR As String = "GR" '-- Program list for GR als "RufPrio"
	Public Const c_Value_PRG_PA As String = "PA" '-- Program list for PA
	Public Const c_Value_PRG_DYNA As String = "DYNA" '-- Program list for DYNA
	Public Const c_Value_PRG_PALI As String = "PL" '-- Program list for PA Lizenz
	Public Const c_Value_PRG_GATE As String = "GATE" '-- Plugin list for GATE
	Public Const c_Value_PRG_LI As String = "LI" '-- Plugin list for LI
	Public Const c_Value_PRG_MILC As String = "MILC" '-- Plugin list for MILC
	
	Public Const c_Value_ID_PAID As String = "PAID" '-- Program of ID list for PA/GR
	Public Const c_Value_ID_DYNA As String = "DYNAID" '-- Program of ID list for DYANA
	
	Public Const c_Value_SV01 As String = "SV01" '-- DB for SV01 system
	
	Public Const c_Value_HCPU As String = "HCPU" '-- DB type for HCPU
	Public Const c_Value_LCPU As String = "LCPU" '-- DB type for LCPU
	
	Public Const c_Value_4FTR As String = "4FTR" '-- DB type for 4FTR Card
	Public Const c_Value_4NSA As String = "4NSA" '-- DB type for 4NSA Card
	Public Const c_Value_4NPA As String = "4NPA" '-- DB type for 4NPA Card
	Public Const c_Value_4ZZA As String = "4ZZA" '-- DB type for 4ZZA Card
	Public Const c_Value_4IOS As String = "4IOS" '-- DB type for 4IOS Card
	Public Const c_Value_24LI As String = "24LI" '-- DB type for 24LI Card
	Public Const c_Value_4LSL As String = "4LSL" '-- DB type for 4LSL Card
	Public Const c_Value_TG01 As String = "TG01" '-- DB type for TG01 Card
	
	Public Const c_Value_V100 As String = "V100" '-- V100 Card and Display Name
	''' <summary>
	''' Its comment matches c_Value_CS_MIC, but the two hold different strings and match different
	''' data.
	''' </summary>
	Public Const c_Value_MI4M As String = "MI4M" '-- DB and Program list for Card MIC
	
	Public Const c_Value_USE1 As String = "USE1" '-- DB type for USE1
	Public Const c_Value_USE2 As String = "USE2" '-- DB type for USE2
	
	Public Const c_Value_DSS1 As String = "DSS1" '-- DB type for DSS1
	Public Const c_Value_4DSS As String = "4DSS" '-- DB type for 4DSS
	Public Const c_Value_4DSK As String = "4DSK" '-- DB type for 4DSK
	Public Const c_Value_4DAE As String = "4DAE" '-- DB type for 4DAE
	Public Const c_Value_4DAV As String = "4DAV" '-- DB type for 4DAV
	
	Public Const c_Value_NSAP As String = "NSAPL" '-- SysPrgExtConfig for Slot 1
	Public Const c_Value_SVPL As String = "SVPL" '-- SysPrgExtConfig for Slot 1
	
	Public Const c_Value_OB01 As String = "OB01" '-- Object for Module OB01
	Public Const c_Value_NONE As String = "NONE" '-- Object for Empty OB01
End Module
