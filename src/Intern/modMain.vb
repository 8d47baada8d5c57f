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

    Public Sub Language()
        Dim STranslate As String

        ' If the language file cannot be read, every string below takes its default.
        If Not LANG.modLanguage.TransactionBegin Then Exit Sub


        STranslate = "$StringVersion"
        ' The German defaults are used whenever no language file is active, which matches the "de"
        ' fallback in Init.
        TransactionRead(STranslate, s_LangString_Version, "Version")
        STranslate = "$MsgErrorFileOperation"
        TransactionRead(STranslate, sLangMsg_ErrorFileOperation, "Fehler beim Dateizugriff!")
        STranslate = "$MsgErrorCreateDirectory"
        TransactionRead(STranslate, sLangMsg_ErrorCreateDirectory, "Fehler beim Verzeichnisanlegen!")
        STranslate = "$MsgErrorDeleteFile"
        TransactionRead(STranslate, sLangMsg_ErrorDeleteFile, "Fehler beim Löschen einer Datei!")
        STranslate = "$MsgErrorDeleteDirectory"
        TransactionRead(STranslate, sLangMsg_ErrorDeleteDirectory, "Fehler beim Verzeichnislöschen!")
        STranslate = "$MsgErrorInfoStored"
        TransactionRead(STranslate, sLangMsg_ErrorInfoStored, "Genauere Informationen zu diesem Fehler wurden gespeichert!")
        STranslate = "$MsgErrorPleaseSend"
        TransactionRead(STranslate, sLangMsg_ErrorPleaseSend, "Senden sie diese Dateien bitte zur Analyse ein!")

        STranslate = "$MsgErrorHandling"
        TransactionRead(STranslate, sLangMsg_ErrorHandling, "Fehlerbehandlung")
        STranslate = "$MsgFileNotFound"
        TransactionRead(STranslate, sLangMsg_FileNotFound, "Datei nicht gefunden!")

        STranslate = "$StringStatus"
        TransactionRead(STranslate, sLangString_Status, "Status")
        STranslate = "$StringReg"
        TransactionRead(STranslate, sLangString_Reg, "Registriert für:")
        STranslate = "$StringUnReg"
        TransactionRead(STranslate, sLangString_UnReg, "Unregistrierte Testversion")
        STranslate = "$Printer_Print"
        TransactionRead(STranslate, sLangString_Print, "Protokolldruck")
        STranslate = "$StringNotification"
        TransactionRead(STranslate, sLangString_Notification, "Benachrichtigung")
        STranslate = "$StringObservSystems"
        TransactionRead(STranslate, sLangString_ObservSystems, "Überwachbare Systeme")


        STranslate = "$TCPRefused"
        TransactionRead(STranslate, sLangTCP_Connect_Refuse, "Verbindung abgewiesen")


        TransactionEnd()
    End Sub

    Public Sub LoadConstants()
        ' Any read error is skipped, so the flags keep their earlier values. Because they start as
        ' False, debug output stays off by default.
        On Error Resume Next

        Dim SKeys As New List(Of modINI.tKeys)
        SKeys = MakeListOfIni(GetAllKeysFromSection("Constants", App.Path & LibProp.modProperties.FileConstant))
        'TCP
        b_TCP_UseDNS = (GetString(SKeys, "TCPMode.DNS", "0") = "1")
        'Language
        b_LanguageDebug = (GetString(SKeys, "LanguageLogFail", "0") = "1")
        ' A flag is on only when its value is exactly "1". Any other value, or a missing key,
        ' leaves it off.
        b_LanguageMarkComplete = (GetString(SKeys, "LanguageMarkCompl", "0") = "1")
        'Help
        DralaNix.Lib.HTMLHELP.modHelp.bHelpDebug = (GetString(SKeys, "HelpLog", "0") = "1")

        SKeys = Nothing

        On Error GoTo 0
    End Sub
End Module
End Namespace
