Imports DralaNix.Lib
Imports DralaNix.Lib.LibProp
Imports DralaNix.Lib.LANG
Imports DralaNix.Lib.Debuging
Imports DralaNix.Lib.HTMLHELP

''' <summary>
''' The main window. Its Load runs the start steps under the library's splash, and its menu opens
''' the library's dialogs.
''' </summary>
Public Class fMain
    Inherits Form

    Private ReadOnly mnuLanguage As New ToolStripMenuItem("Language")
    Private ReadOnly lblStatus As New ToolStripStatusLabel

    Public Sub New()
        Text = "DralaNix.Lib example"
        ClientSize = New Size(800, 500)
        StartPosition = FormStartPosition.CenterScreen
        ' modLanguage.Init fills one item per language file and shows it; UnCheckedAllMenuItems
        ' walks ten.
        For i As Integer = 0 To 9
            mnuLanguage.DropDownItems.Add(New ToolStripMenuItem("-", Nothing, AddressOf Language_Click) With {.Visible = (i = 0)})
        Next
        Dim mnuDialogs As New ToolStripMenuItem("Dialogs")
        mnuDialogs.DropDownItems.Add("IP manager", Nothing, AddressOf IPManager_Click)
        mnuDialogs.DropDownItems.Add("User picker", Nothing, AddressOf IPUser_Click)
        mnuDialogs.DropDownItems.Add("Timing report", Nothing, AddressOf Timing_Click)
        Dim mnuHelp As New ToolStripMenuItem("Help")
        mnuHelp.DropDownItems.Add("Help", Nothing, AddressOf Help_Click)
        mnuHelp.DropDownItems.Add("About", Nothing, AddressOf About_Click)
        MainMenuStrip = New MenuStrip
        MainMenuStrip.Items.AddRange({mnuDialogs, mnuLanguage, mnuHelp})
        Dim oStatus As New StatusStrip
        oStatus.Items.Add(lblStatus)
        Controls.Add(oStatus)
        Controls.Add(MainMenuStrip)
    End Sub

    Private Sub fMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The splash writes its version line with the library's strings, so they load first.
        modLanguage.Init(mnuLanguage)
        LibProp.Language()
        SplashScreen.Show()
        Dim oLib As New clsLib
        oLib.Init_ProgressBar(SplashScreen.StatusBar_ProgressBar, SplashScreen.StatusBar)
        SplashScreen.RefreshSplash("IP list")
        LoadIPList(colIPsUsed)
        SplashScreen.RefreshSplash("Ready")
        SplashScreenClose()
    End Sub

    Private Sub Language_Click(sender As Object, e As EventArgs)
        Dim oItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        LangActiveID = CStr(oItem.Tag)
        modLanguage.UnCheckedAllMenuItems(mnuLanguage)
        oItem.Checked = True
        LibProp.Language()
    End Sub

    Private Sub IPManager_Click(sender As Object, e As EventArgs)
        If IPManager.ShowDialog(Me) = DialogResult.OK Then
            lblStatus.Text = "IP manager: " & ReturnIPData.IP & " " & ReturnIPData.Host & " " & ReturnIPData.User
        End If
    End Sub

    ''' <summary>
    ''' Offers the saved entries that share the first saved entry's IP.
    ''' </summary>
    Private Sub IPUser_Click(sender As Object, e As EventArgs)
        Dim sIP As String = colIPsUsed(0).IP
        Dim f As fUser = IPUser
        f.FormInit(Me, colIPsUsed.FindAll(Function(d) d.IP = sIP))
        If f.ShowDialog(Me) = DialogResult.OK Then
            lblStatus.Text = "User picker: " & f.ReturnData.Host & " " & f.ReturnData.User
        End If
    End Sub

    Private Sub Timing_Click(sender As Object, e As EventArgs)
        Browser.SetValue_Vars(GetListAsHTML(), "Timing", "Timing_", True)
    End Sub

    Private Sub Help_Click(sender As Object, e As EventArgs)
        modHelp.HelpRun("start")
    End Sub

    ''' <summary>
    ''' The start splash is closed and so disposed, but modForms.SplashScreen still hands it out, so
    ''' the about box is a new fSplash.
    ''' </summary>
    Private Sub About_Click(sender As Object, e As EventArgs)
        Call New fSplash().ShowAsAbout()
    End Sub
End Class
