' Holds process-wide settings in private fields behind properties: file and folder paths,
' splash-screen state, the status-bar timing label, window positions, IP-manager column values and
' lists, and watch-engine values. Most string path getters check for an empty value, close the
' splash screen if it is open and show a message box naming the property, but they still return
' the empty value, so these paths must be set at startup before anything reads them. The IP list
' is read from and written to a UTF-8 file under App.Path. LoadIPList fills a caller's list and
' SaveIPList writes colIPsUsed. File errors are passed to WriteError and are not rethrown.
Imports DralaNix.Lib.LOGGING
Imports DralaNix.Lib.Intern

Namespace LibProp
Public Module modProperties
	'-- splash screen variable
	Private s_MainNameForSplash As String
	''' <summary>
	''' Only a flag: SplashScreenClose, SplashScreenHide and SplashScreenShow act on SplashScreen
	''' only while it is true, and none of them changes it, so whatever opens or closes the splash
	''' screen must set IsOpenSplashScreen itself.
	''' </summary>
	Private b_IsOpenSplashScreen As Boolean
	
	'-- Lang path property for program only
	Private s_Path_Language As String
	Private s_File_Settings As String
	Private s_File_Constant As String
	Private s_LangActiveID As String
	Private s_File_Language As String
	Private s_File_LangLog As String
	Private s_Path_Help As String
	Private s_File_HelpLog As String
	Private s_FileEventsCard As String
	Private s_FileEventsUser As String
	
	'-- properties for errorlog:
	Private s_File_LogError As String
	Private s_File_LogErrorFull As String
	Private s_File_LogErrorSteps As String
	
	''' <summary>
	''' Starts at 1000; MaxErrorLines stores any value without a range check.
	''' </summary>
	Private i_MaxErrorLines As Integer = 1000
	''' <summary>
	''' Starts as a new label that sits on no form, so TimingLabel returns an object and not Nothing
	''' even before SetTimingLabel is called.
	''' </summary>
	Private o_StatusBarLabel As New Windows.Forms.ToolStripStatusLabel
	Private b_TimingShowInStatusBar As Boolean
	Private o_MainIcon As System.Drawing.Icon
	Private t_PosBrowser As clsScreen.tDimensions
	
	
	'-- IP-Manager list variable
	Private s_FileIPList As String
	
	''' <summary>
	''' Default values with one entry per column: three for the IP data view and four for the UDP
	''' view.
	''' </summary>
	Private a_IPDataColumnDefaults() As Integer = {200, 200, 150}
	''' <summary>
	''' Upper bound 2 gives three elements, all zero until set, matching the three defaults;
	''' a_IPUDPColumn(3) likewise gives four.
	''' </summary>
	Private a_IPDataColumn(2) As Integer
	Private a_IPUDPColumnDefaults() As Integer = {100, 100, 120, 140}
	Private a_IPUDPColumn(3) As Integer
	Private t_ReturnIPData As clsIPData
	''' <summary>
	''' Both lists are created when the module loads, so the getters never start out returning
	''' Nothing; the getters hand out the shared list itself, so callers edit module state directly,
	''' and the setters swap the whole reference.
	''' </summary>
	Private l_colIPsUsed As New List(Of clsIPData)()
	Private l_colIPsDeleted As New List(Of String)()
	Private t_PosIPData As clsScreen.tDimensions
	Private i_IPSplitterPos As Integer
	Private b_DialogShowIP As Boolean
	
	'-- Watch-Engine:
	Private b_Watch_RgSplash As Boolean
	Private s_Watch_RgUserName As String
	Private i_Watch_LimSys As Integer
	Private b_Watch_LimPrint As Boolean
	Private b_Watch_LimMail As Boolean
	
	
	Public Property ReturnIPData() As clsIPData
		Get
			Return t_ReturnIPData
		End Get
		Set(ByVal Value As clsIPData)
			t_ReturnIPData = Value
		End Set
	End Property
	Public Property colIPsUsed() As List(Of clsIPData)
		Get
			Return l_colIPsUsed
		End Get
		Set(ByVal Value As List(Of clsIPData))
			l_colIPsUsed = Value
		End Set
	End Property
	Public Property colIPsDeleted() As List(Of String)
		Get
			Return l_colIPsDeleted
		End Get
		Set(ByVal Value As List(Of String))
			l_colIPsDeleted = Value
		End Set
	End Property
	Public Property PosIPData() As clsScreen.tDimensions
		Get
			Return t_PosIPData
		End Get
		Set(ByVal Value As clsScreen.tDimensions)
			t_PosIPData = Value
		End Set
	End Property
	Public Property IPSplitterPos() As Integer
		Get
			Return i_IPSplitterPos
		End Get
		Set(ByVal Value As Integer)
			i_IPSplitterPos = Value
		End Set
	End Property
	Public Property DialogShowIP() As Boolean
		Get
			Return b_DialogShowIP
		End Get
		Set(ByVal Value As Boolean)
			b_DialogShowIP = Value
		End Set
	End Property
	
	''' <summary>
	''' The array properties return the module's own array, so writing to an element also changes
	''' the stored defaults.
	''' </summary>
	Public Property List_IPDataColumnDefaults() As Integer()
		Get
			Return a_IPDataColumnDefaults
		End Get
		Set(ByVal Value As Integer())
			a_IPDataColumnDefaults = Value
		End Set
	End Property
	Public Property List_IPDataColumn() As Integer()
		Get
			Return a_IPDataColumn
		End Get
		Set(ByVal Value As Integer())
			a_IPDataColumn = Value
		End Set
	End Property
	Public Property List_IPUDPColumnDefaults() As Integer()
		Get
			Return a_IPUDPColumnDefaults
		End Get
		Set(ByVal Value As Integer())
			a_IPUDPColumnDefaults = Value
		End Set
	End Property
	Public Property List_IPUDPColumn() As Integer()
		Get
			Return a_IPUDPColumn
		End Get
		Set(ByVal Value As Integer())
			a_IPUDPColumn = Value
		End Set
	End Property
	
	''' <summary>
	''' Appends to oList without clearing it, so calling this twice on the same list adds each entry
	''' twice; a missing file leaves the list unchanged. A line is kept only when clsIPData.SetAll
	''' accepts it and the parsed Host is not empty.
	''' </summary>
	Public Sub LoadIPList(ByRef oList As List(Of clsIPData))
		Dim aLines As String()
		Dim oData As clsIPData
		Try
			' Uses s_FileIPList directly and not FileIPList, so an unset name gives no warning
			' here; the path is plain concatenation with no separator added.
			If (System.IO.File.Exists(App.Path & s_FileIPList)) Then
				aLines = System.IO.File.ReadAllLines(App.Path & s_FileIPList, System.Text.Encoding.UTF8)
				For Each sLine As String In aLines
					oData = New clsIPData()
					If oData.SetAll(sLine) Then
						If oData.Host <> "" Then oList.Add(oData)
					End If
				Next
			End If
		Catch ex As Exception
			' Errors are logged and swallowed, so after a failure partway through, the caller
			' keeps whatever entries were added before it.
			Call WriteError(ex, "", True)
		End Try
	End Sub
	
	''' <summary>
	''' Writes colIPsUsed to the file LoadIPList reads, one GetAll line per entry, as UTF-8.
	''' </summary>
	Public Sub SaveIPList()
		Try
			' Replaces the whole file with the current list, so any line that LoadIPList skipped,
			' because it failed to parse or had an empty host, is gone after a save.
			System.IO.File.WriteAllLines(App.Path & s_FileIPList, l_colIPsUsed.Select(Function(oData) oData.GetAll), System.Text.Encoding.UTF8)
		Catch ex As Exception
			Call WriteError(ex, "", True)
		End Try
	End Sub
	
	'-- Properties for Watch Engine:
	Public Property Watch_RgUserName() As String
		Get
			Return s_Watch_RgUserName
		End Get
		Set(ByVal Value As String)
			s_Watch_RgUserName = Value
		End Set
	End Property
	Public Property Watch_LimSys() As Integer
		Get
			Return i_Watch_LimSys
		End Get
		Set(ByVal Value As Integer)
			i_Watch_LimSys = Value
		End Set
	End Property
	Public Property Watch_LimPrint() As Boolean
		Get
			Return b_Watch_LimPrint
		End Get
		Set(ByVal Value As Boolean)
			b_Watch_LimPrint = Value
		End Set
	End Property
	Public Property Watch_LimMail() As Boolean
		Get
			Return b_Watch_LimMail
		End Get
		Set(ByVal Value As Boolean)
			b_Watch_LimMail = Value
		End Set
	End Property
	
	Public Property Watch_RgSplash() As Boolean
		Get
			Return b_Watch_RgSplash
		End Get
		Set(ByVal Value As Boolean)
			b_Watch_RgSplash = Value
		End Set
	End Property
	
	Public Property FileIPList() As String
		Get
			' In VB a Nothing string equals "", so an unset field also triggers this. The splash
			' screen is closed before the message box. Execution then goes on and returns the
			' empty value, which is the same pattern as the other path getters.
			If (s_FileIPList = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileIPList"" not set!")
			End If
			
			Return s_FileIPList
		End Get
		Set(ByVal Value As String)
			s_FileIPList = Value
		End Set
	End Property
	Public Property FileEventsUser() As String
		Get
			If (s_FileEventsUser = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileEventsUser"" not set!")
			End If
			
			Return s_FileEventsUser
		End Get
		Set(ByVal Value As String)
			s_FileEventsUser = Value
		End Set
	End Property
	Public Property FileEventsCard() As String
		Get
			If (s_FileEventsCard = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileEventsCard"" not set!")
			End If
			
			Return s_FileEventsCard
		End Get
		Set(ByVal Value As String)
			s_FileEventsCard = Value
		End Set
	End Property
	Public Property PathHelp() As String
		Get
			If (s_Path_Help = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""PathHelp"" not set!")
			End If
			
			Return s_Path_Help
		End Get
		Set(ByVal Value As String)
			s_Path_Help = Value
		End Set
	End Property
	Public Property FileHelpLog() As String
		Get
			If (s_File_HelpLog = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileHelpLog"" not set!")
			End If
			
			Return s_File_HelpLog
		End Get
		Set(ByVal Value As String)
			s_File_HelpLog = Value
		End Set
	End Property
	Public Property PosBrowser() As clsScreen.tDimensions
		Get
			Return t_PosBrowser
		End Get
		Set(ByVal Value As clsScreen.tDimensions)
			t_PosBrowser = Value
		End Set
	End Property
	
	''' <summary>
	''' Only forwards to Intern.modMain.Language.
	''' </summary>
	Public Sub Language()
		Intern.modMain.Language()
	End Sub
	''' <summary>
	''' Replaces the placeholder label, so later timing output goes to this form's label.
	''' </summary>
	Public Sub SetTimingLabel(ByRef Status As Windows.Forms.ToolStripStatusLabel)
		o_StatusBarLabel = Status
	End Sub
	Public ReadOnly Property TimingLabel() As Windows.Forms.ToolStripStatusLabel
		Get
			Return o_StatusBarLabel
		End Get
	End Property
	Public Property TimingShowInStatusBar() As Boolean
		Get
			Return b_TimingShowInStatusBar
		End Get
		Set(ByVal Value As Boolean)
			b_TimingShowInStatusBar = Value
		End Set
	End Property
	Public Property MainIcon() As System.Drawing.Icon
		Get
			' Assigning to the property name sets the return value, just as Return does.
			MainIcon = o_MainIcon
		End Get
		Set(ByVal Value As System.Drawing.Icon)
			o_MainIcon = Value
		End Set
	End Property
	''' <summary>
	''' No-op unless IsOpenSplashScreen is true. The path getters call this before their warning
	''' message.
	''' </summary>
	Public Sub SplashScreenClose()
		If (IsOpenSplashScreen) Then SplashScreen.Close()
	End Sub
	Public Sub SplashScreenHide()
		If (IsOpenSplashScreen) Then SplashScreen.Hide()
	End Sub
	Public Sub SplashScreenShow()
		If (IsOpenSplashScreen) Then SplashScreen.Show()
	End Sub
	
	Public Property IsOpenSplashScreen() As Boolean
		Get
			Return b_IsOpenSplashScreen
		End Get
		Set(Value As Boolean)
			b_IsOpenSplashScreen = Value
		End Set
	End Property
	
	''' <summary>
	''' Unlike the path properties, an empty value is returned without any warning.
	''' </summary>
	Public Property LangActiveID() As String
		Get
			Return s_LangActiveID
		End Get
		Set(Value As String)
			s_LangActiveID = Value
		End Set
	End Property
	Public Property PathLanguage() As String
		Get
			If (s_Path_Language = "") Then
				Call SplashScreenClose()
				' The message names the property "PathLang" while the property itself is
				' PathLanguage.
				MsgBox("Property ""PathLang"" not set!")
			End If
			
			Return s_Path_Language
		End Get
		Set(Value As String)
			s_Path_Language = Value
		End Set
	End Property
	Public Property FileLanguage() As String
		Get
			If (s_File_Language = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileLanguage"" not set!")
			End If
			
			Return s_File_Language
		End Get
		Set(Value As String)
			s_File_Language = Value
		End Set
	End Property
	Public Property FileLangLog() As String
		Get
			If (s_File_LangLog = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileLangLog"" not set!")
			End If
			
			Return s_File_LangLog
		End Get
		Set(Value As String)
			s_File_LangLog = Value
		End Set
	End Property
	
	Public Property FileConstant() As String
		Get
			If (s_File_Constant = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileConstant"" not set!")
			End If
			
			Return s_File_Constant
		End Get
		Set(Value As String)
			s_File_Constant = Value
		End Set
	End Property
	
	
	Public Property FileSettings() As String
		Get
			If (s_File_Settings = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileSettings"" not set!")
			End If
			
			Return s_File_Settings
		End Get
		Set(Value As String)
			s_File_Settings = Value
		End Set
	End Property
	Public Property FileLogError() As String
		Get
			If (s_File_LogError = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileLogError"" not set!")
			End If
			
			Return s_File_LogError
		End Get
		Set(ByVal Value As String)
			s_File_LogError = Value
		End Set
	End Property
	Public Property FileLogErrorFull() As String
		Get
			If (s_File_LogErrorFull = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileLogErrorFull"" not set!")
			End If
			
			Return s_File_LogErrorFull
		End Get
		Set(ByVal Value As String)
			s_File_LogErrorFull = Value
		End Set
	End Property
	Public Property FileLogErrorSteps() As String
		Get
			If (s_File_LogErrorSteps = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""FileLogErrorSteps"" not set!")
			End If
			
			Return s_File_LogErrorSteps
		End Get
		Set(ByVal Value As String)
			s_File_LogErrorSteps = Value
		End Set
	End Property
	''' <summary>
	''' No bounds check, so zero or negative values are stored as given.
	''' </summary>
	Public Property MaxErrorLines() As Integer
		Get
			Return i_MaxErrorLines
		End Get
		Set(ByVal Value As Integer)
			i_MaxErrorLines = Value
		End Set
	End Property
	Public Property MainNameForSplash() As String
		Get
			' Getting the splash title while it is unset closes the splash screen itself before
			' the message appears.
			If (s_MainNameForSplash = "") Then
				Call SplashScreenClose()
				MsgBox("Property ""MainNameForSplash"" not set!")
			End If
			
			Return s_MainNameForSplash
		End Get
		Set(ByVal Value As String)
			s_MainNameForSplash = Value
		End Set
	End Property
End Module
End Namespace
