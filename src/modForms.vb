''' <summary>
''' Gives access to the program's forms. SplashScreen keeps one shared instance and recreates it
''' only if the field was cleared. Browser, IPManager and IPUser build a new form on every access,
''' so two reads give two separate windows.
''' </summary>
Public Module modForms

    'Look at a form properly:
    'http://msdn.microsoft.com/en-us/library/ms158467.aspx
    Private o_SplashScreen As New fSplash

    Public ReadOnly Property SplashScreen() As fSplash
        Get
            If o_SplashScreen Is Nothing Then o_SplashScreen = New fSplash
            Return o_SplashScreen
        End Get
    End Property

    Public ReadOnly Property Browser() As fBrowser
        Get
            Browser = New fBrowser
        End Get
    End Property

    Public ReadOnly Property IPManager() As fDialog_IPManager
        Get
            IPManager = New fDialog_IPManager
        End Get
    End Property
    Public ReadOnly Property IPUser() As fUser
        Get
            IPUser = New fUser
        End Get
    End Property
End Module
