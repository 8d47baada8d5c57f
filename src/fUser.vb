Imports DralaNix.Lib.LibProp
Imports DralaNix.Lib.LOGGING

Public Class fUser
#Region " // PROPERTIES "

    Private _ReturnForm As Object

    ''' <summary>
    ''' Gibt das ausgewählte Element zurück
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReturnData() As clsIPData
        Get
            ' Throws if no row is selected, so read it only after the dialog returned
            ' DialogResult.OK, which btn_OK_Click sets only when a row is selected.
            Return CType(Me.ListView1.SelectedItems.Item(0).Tag, clsIPData)
        End Get
    End Property

#End Region

#Region " // SUBS/Functions "

    ''' <summary>
    ''' Initialisiert den Dialog
    ''' </summary>
    ''' <param name="ReturnForm">Bestätigungsdialog</param>
    ''' <param name="Data">Liste mit allen Werten</param>
    ''' <remarks></remarks>
    Public Sub FormInit(ByVal ReturnForm As Object, ByVal Data As List(Of clsIPData))
        ' Call before showing the dialog; the caption comes from the first entry, so an empty list
        ' or Nothing throws, which is caught and logged.
        Try
            _ReturnForm = ReturnForm
            Me.Text = Data.Item(0).IP
            With Me.ListView1
                For Each IP As clsIPData In Data
                    ' The row text is the host, the Tag keeps the clsIPData object that ReturnData
                    ' casts back, and the second column shows the user.
                    With .Items.Add(IP.Host)
                        .Tag = IP
                        .SubItems.Add(IP.User)
                        ' Rows for any user other than root are highlighted.
                        If IP.User <> "root" Then .BackColor = Color.DarkSeaGreen
                    End With
                Next
                ' Sorts by the host column after all rows exist; each Tag travels with its row, so
                ' the order of the list does not matter.
                .Sorting = Windows.Forms.SortOrder.Ascending : .Sort()
            End With
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
#End Region

#Region " // Form "
    Private Sub fUser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = MainIcon
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
    Private Sub fUser_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' A modal dialog stays for its caller, who reads ReturnData after ShowDialog.
            If Not Me.Modal Then Me.Dispose()
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click
        Try
            ' With no selection the dialog stays open; setting DialogResult on a modal form closes
            ' it.
            If Me.ListView1.SelectedItems.Count <> 0 Then
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
    Private Sub ListView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            ' A double-click reuses the OK logic, so it closes only when a row is selected.
            Call btn_OK_Click(Nothing, Nothing)
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Try
            ' The OK button is enabled only while at least one row is selected.
            Me.btn_OK.Enabled = Me.ListView1.SelectedItems.Count <> 0
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
    Private Sub btn_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cancel.Click
        Try
            ' DialogResult closes a modal dialog by itself; Close also covers a non-modal form,
            ' which FormClosed then disposes.
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteError(ex, "", True)
        End Try
    End Sub
#End Region

End Class
