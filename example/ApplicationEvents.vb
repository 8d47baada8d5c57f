Imports DralaNix.Lib.LibProp
Imports DralaNix.Lib.LOGGING

Namespace My
    ''' <summary>
    ''' The host's setup before the main form: every path the library reads, the IP manager's
    ''' column widths and splitter, and the handler for unhandled exceptions.
    ''' </summary>
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(ApplicationServices.AuthenticationMode.Windows)
            ShutdownStyle = ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            MainForm = New fMain
        End Sub

        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' The library puts App.Path in front of each value. Folders use "/", because
            ' Directory.GetFiles under Mono ignores MONO_IOMAP.
            FileSettings = "/data/settings.ini"
            FileConstant = "/data/constants.ini"
            PathLanguage = "/data/lang/"
            FileLanguage = ".lng"
            FileLangLog = "/data/lang.log"
            FileLogError = "/data/error.log"
            FileLogErrorFull = "/data/errorfull.log"
            FileLogErrorSteps = "/data/errorsteps.log"
            FileIPList = "/data/iplist.txt"
            PathHelp = "/data/help/"
            FileHelpLog = "/data/help.log"
            FileEventsCard = "/data/events/card.txt"
            FileEventsUser = "/data/events/user_#.txt"
            MainNameForSplash = "Example"

            List_IPDataColumn = CType(List_IPDataColumnDefaults.Clone, Integer())
            List_IPUDPColumn = CType(List_IPUDPColumnDefaults.Clone, Integer())
            ' The IP manager's own designer value.
            IPSplitterPos = 122

            AddHandler Global.System.Windows.Forms.Application.ThreadException, AddressOf GeneralErrorHandler
        End Sub
    End Class
End Namespace
