Imports DralaNix.Lib.LOGGING
Imports DralaNix.Lib.INI

''' <summary>
''' Splash shown while the modules load, and reused as an about box through ShowAsAbout. Only in
''' about mode can it be closed.
''' </summary>
Public Class fSplash

    ' Standardanzahl der Events, falls keine Max-Count eingetragen ist
    Private DevCount As Integer = 300

#Region "Variables"
    ''' <summary>
    ''' Anzahl der bisher gemeldeten Events
    ''' </summary>
    ''' <remarks></remarks>
    Private EventCount As Integer
    ''' <summary></summary>
    ''' <remarks></remarks>
    Private bCanClose As Boolean
    Private ProgressMax As Integer
    Private bVerIsSet As Boolean
    Private c_Action As String
#End Region

    ''' <summary>
    ''' Wird von jedem Hauptprogramm aufgerufen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fSplashScreen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Try
            labWatchedSys.Text = Intern.sLangString_ObservSystems
            labPrinting.Text = Intern.sLangString_Print
            labInformation.Text = Intern.sLangString_Notification

            If LibProp.Watch_RgSplash Then
                labRegUser.Text = Intern.sLangString_Reg & " " & LibProp.Watch_RgUserName
            Else
                labRegUser.Text = Intern.sLangString_UnReg
            End If

            labRegSysCount.Text = LibProp.Watch_LimSys.ToString

            If LibProp.Watch_LimPrint Then
                labRegPrint.Image = My.Resources.tick
            Else
                labRegPrint.Image = My.Resources.cross
            End If
            If LibProp.Watch_LimMail Then
                labRegMail.Image = My.Resources.tick
            Else
                labRegMail.Image = My.Resources.cross
            End If

            labModuleName.Text = LibProp.MainNameForSplash

            LibProp.IsOpenSplashScreen = True

            labVersion0.Text = Intern.s_LangString_Version & " " & App.LongVerNumsBrack
            labVersion1.Text = My.Application.Info.Copyright
            labVersion2.Text = "DralaNix.Lib " & Intern.s_LangString_Version & " " & App.LibLongVerNumsBrack

            ' Moves the button past the right edge, out of sight. Clicks on the form and the
            ' version labels still route to its handler.
            cmdClose.Left = Me.Width

            Dim tKeysList As List(Of INI.modINI.tKeys) = MakeListOfIni(GetAllKeysFromSection("General", ""))

            ' Anzahl der Events abrufen, Anzahl der geladenen Prozesse.
            ' Falls keine Max-Count eingetragen ist: DevCount verwenden.
            ProgressMax = GetInt(tKeysList, "SplashEvents" & LibProp.MainNameForSplash, DevCount, 0, 0, False)
            tKeysList = Nothing
            ' A zero entry falls back to DevCount (300), so the progress maximum is never zero.
            If ProgressMax = 0 Then ProgressMax = DevCount

            CenterForm(Me)
            Me.BringToFront()
            Me.TopMost = True

            Application.DoEvents()

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try

    End Sub

    ''' <summary>
    ''' Refresh Graphical Elements
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshSplash(ByRef Action As String)
        Try
            ' Any progress step puts the form back into loading mode, where clicks and the close
            ' timer do nothing.
            bCanClose = False

            ' Anzahl der Events erhöhen und mit MaxCount
            ' vergleichen. Bei Gleichheit und verbleiben
            ' vieler Codezeilen darf es nicht Wahr sein. Deswegen:
            EventCount += 1
            ' Raises the maximum when more steps arrive than configured, so the progress count
            ' never exceeds its maximum. For example, with ProgressMax 300 the 301st event makes
            ' both 301, and the bar stays full.
            If EventCount > ProgressMax Then ProgressMax = EventCount

            ' With no text given, the last non-empty action is reused. Because Action is ByRef,
            ' the caller's variable also receives that remembered text.
            If Action Is Nothing Then
                If Not c_Action = "" Then Action = c_Action
            Else
                c_Action = Action
            End If
            Intern.cProgress.Count(EventCount, ProgressMax, False, Action, True)

            ' The version texts are written again on the first progress step only.
            If bVerIsSet = False Then
                labVersion0.Text = Intern.s_LangString_Version & " " & App.LongVerNumsBrack
                labVersion2.Text = "DralaNix.Lib " & Intern.s_LangString_Version & " " & App.LibLongVerNumsBrack
                bVerIsSet = True
            End If

            Application.DoEvents()

        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Zeigt den Splash als Versionsinfo an
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowAsAbout(Optional ByVal bWatch As Boolean = False)
        CenterForm(Me, Me.ParentForm)
        bCanClose = True
        tmClose.Enabled = bCanClose
        StatusBar.Visible = False
        labVersion2.Visible = True
        ' The feature table and registered user are shown only for the watch variant.
        tableFunctions.Visible = bWatch
        labRegUser.Visible = bWatch
        Me.Show()
    End Sub

    ''' <summary>
    ''' Centers a Form according either to the Screen or to the owner's Form
    ''' </summary>
    ''' <param name="oForm"></param>
    ''' <param name="oMain"></param>
    ''' <remarks></remarks>
    Private Sub CenterForm(ByRef oForm As System.Windows.Forms.Form, _
        Optional ByRef oMain As System.Windows.Forms.Form = Nothing)
        Try
            If oMain Is Nothing Then
                ' Example: a 1920-pixel-wide screen and the 726-pixel form give 960 - 363 = 597.
                ' The Double result is rounded when assigned.
                oForm.Left = ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (oForm.Width / 2))
                oForm.Top = ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (oForm.Height / 2))
            Else
                oForm.Left = ((oMain.Left + (oMain.Width / 2)) - (oForm.Width / 2))
                oForm.Top = ((oMain.Top + (oMain.Height / 2)) - (oForm.Height / 2))
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Setzt den Schließ-Timer bei Mausbewegung zurück
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fSplashScreen_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Try
            ' Switching the timer off and on again restarts its 6000 ms interval, so the about box
            ' stays open while the mouse moves over it. In loading mode it stays off.
            tmClose.Enabled = False
            tmClose.Enabled = bCanClose
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Handles Unload by removing splash from screen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fSplashScreen_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        LibProp.IsOpenSplashScreen = False
        ' Keeps the number of reported steps after the form is gone.
        Intern.i_SplashEventCount = EventCount
    End Sub

    ''' <summary>
    ''' Handles a click on the form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub fSplashScreen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Click
        cmdClose_Click(cmdClose, New System.EventArgs())
    End Sub
    Private Sub labVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labVersion2.Click, labVersion1.Click, labVersion0.Click
        cmdClose_Click(cmdClose, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Handles a click on the cmdClose button
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        If Not bCanClose Then
            Exit Sub
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles Time in order to remove splash screen after a given span of time
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tmClose_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmClose.Tick
        cmdClose_Click(cmdClose, New System.EventArgs())
    End Sub

End Class
