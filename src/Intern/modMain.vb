' Holds program-wide switches and the localized message strings shared by the rest of the program.
' LoadConstants sets the switches from the Constants section of the constants file.
' modLanguage.Init calls LoadConstants first, so the language debug and marking flags are in place
' before any text is read. Language then fills each string through one TransactionBegin,
' TransactionRead, TransactionEnd sequence, with German text as the fallback.
Option Strict On
Option Explicit On
Option Infer Off

Imports DralaNix.Lib.LOGGING
Imports DralaNix.Lib.Debuging
Imports DralaNix.Lib.LANG
Imports DralaNix.Lib.INI

Namespace Intern
Module modMain
    Public i_SplashEventCount As Integer
    Public cProgress As New clsProgress
    'PIPE
    Public b_TCP_UseDNS As Boolean
    'Language
    Public b_LanguageDebug As Boolean
    ''' <summary>
    ''' When set, TransactionRead wraps every returned text in square brackets, so untranslated
    ''' defaults stand out as "[? text ?]".
    ''' </summary>
    Public b_LanguageMarkComplete As Boolean

    Public s_LangString_Version As String
    Public sLangMsg_ErrorFileOperation As String
    Public sLangMsg_ErrorCreateDirectory As String
    Public sLangMsg_ErrorDeleteFile As String
    Public sLangMsg_ErrorDeleteDirectory As String
    Public sLangMsg_ErrorInfoStored As String
    Public sLangMsg_ErrorPleaseSend As String

    Public sLangMsg_ErrorHandling As String
    Public sLangMsg_FileNotFound As String

    Public sLangString_Status As String
    Public sLangString_Reg As String
    Public sLangString_UnReg As String
    Public sLangString_Print As String
    Public sLangString_Notification As String
    Public sLangString_ObservSystems As String

    Public sLangTCP_Connect_Refuse As String

    ''' <summary>
    ''' The lookup in the language file only takes place once modLanguage.Init has found language
    ''' files, so this belongs after Init. Each TransactionRead writes its result straight into the
    ''' ByRef field named next to the key.
    ''' </summary>
    Public Sub Language()
        ' If the language file cannot be read, every string below takes its default.
        If Not LANG.modLanguage.TransactionBegin Then Exit Sub


        TransactionRead("$StringVersion", s_LangString_Version, "Version")
        TransactionRead("$MsgErrorFileOperation", sLangMsg_ErrorFileOperation, "Fehler beim Dateizugriff!")
        TransactionRead("$MsgErrorCreateDirectory", sLangMsg_ErrorCreateDirectory, "Fehler beim Verzeichnisanlegen!")
        TransactionRead("$MsgErrorDeleteFile", sLangMsg_ErrorDeleteFile, "Fehler beim Löschen einer Datei!")
        TransactionRead("$MsgErrorDeleteDirectory", sLangMsg_ErrorDeleteDirectory, "Fehler beim Verzeichnislöschen!")
        TransactionRead("$MsgErrorInfoStored", sLangMsg_ErrorInfoStored, "Genauere Informationen zu diesem Fehler wurden gespeichert!")
        TransactionRead("$MsgErrorPleaseSend", sLangMsg_ErrorPleaseSend, "Senden sie diese Dateien bitte zur Analyse ein!")

        TransactionRead("$MsgErrorHandling", sLangMsg_ErrorHandling, "Fehlerbehandlung")
        TransactionRead("$MsgFileNotFound", sLangMsg_FileNotFound, "Datei nicht gefunden!")

        TransactionRead("$StringStatus", sLangString_Status, "Status")
        TransactionRead("$StringReg", sLangString_Reg, "Registriert für:")
        TransactionRead("$StringUnReg", sLangString_UnReg, "Unregistrierte Testversion")
        TransactionRead("$Printer_Print", sLangString_Print, "Protokolldruck")
        TransactionRead("$StringNotification", sLangString_Notification, "Benachrichtigung")
        TransactionRead("$StringObservSystems", sLangString_ObservSystems, "Überwachbare Systeme")


        TransactionRead("$TCPRefused", sLangTCP_Connect_Refuse, "Verbindung abgewiesen")


        TransactionEnd()
    End Sub

    ''' <summary>
    ''' Each switch is on only when its value is exactly "1"; any other value, including a missing
    ''' key, leaves it off. Under On Error Resume Next a failing statement is skipped and the
    ''' following lines still run, so one bad entry does not stop the others.
    ''' </summary>
    Public Sub LoadConstants()
        On Error Resume Next

        Dim SKeys As List(Of modINI.tKeys) = MakeListOfIni(GetAllKeysFromSection("Constants", App.Path & LibProp.modProperties.FileConstant))
        'TCP
        b_TCP_UseDNS = (GetString(SKeys, "TCPMode.DNS", "0") = "1")
        'Language
        b_LanguageDebug = (GetString(SKeys, "LanguageLogFail", "0") = "1")
        b_LanguageMarkComplete = (GetString(SKeys, "LanguageMarkCompl", "0") = "1")
        'Help
        DralaNix.Lib.HTMLHELP.modHelp.bHelpDebug = (GetString(SKeys, "HelpLog", "0") = "1")

        SKeys = Nothing

        On Error GoTo 0
    End Sub
End Module
End Namespace
