' Saves, restores and moves forms across monitors, naming each monitor by its device name cut at
' the first NUL. Each clsScreen wraps one form, registers itself in FormList and snapshots the
' monitors into a collection keyed by that name. GetDimensions and SetDimensions convert the
' placement to a tDimensions record and back, using offsets from a named working area when several
' monitors exist and plain coordinates otherwise. The NewScreen methods move a form to another
' monitor maximized, centred or at the same offset.
Imports System.Runtime.InteropServices
Public Module modScreen
    ''' <summary>
    ''' Every clsScreen adds itself here from its constructor, and AddForm keeps an instance from
    ''' being listed twice; nothing removes entries.
    ''' </summary>
    Public FormList As List(Of clsScreen) = New List(Of clsScreen)
    Public Sub AddForm(ByVal cScreen As clsScreen)
        If Not (FormList.Contains(cScreen)) Then
            FormList.Add(cScreen)
        End If
    End Sub
    Public Sub Screen_AllToPrimary()
        ' NewScreen_Move leaves a form in place if it is not maximized, its cData.Name already
        ' equals the primary name and several monitors exist.
        For Each cScreen As clsScreen In FormList
            With cScreen
                .NewScreen_Move(.PrimaryName)
            End With
        Next
    End Sub
    Public Function GetDeviceNameClean(ByVal DeviceName As String) As String
        ' InStr is 1-based, so for ABC followed by Chr(0) and more it returns 4, and Left keeps
        ' ABC.
        If DeviceName.Contains(Chr(0)) Then
            Return (Left(DeviceName, InStr(DeviceName, Chr(0)) - 1))
        End If
        Return (DeviceName)
    End Function
End Module
Public Class clsScreen
    ''' <summary>
    ''' With several monitors GetDimensions fills DispName and the MM offsets and copies the offsets
    ''' into Left and Top; with one monitor only Left and Top are set. If Width or Height is zero,
    ''' SetDimensions keeps the current size.
    ''' </summary>
    Public Structure tDimensions
        Public DispName As String
        'MM-------
        Public TopMM As Integer
        Public LeftMM As Integer
        '---------
        Public Top As Integer
        Public Left As Integer
        Public Width As Integer
        Public Height As Integer
        Public WinState As FormWindowState
    End Structure
    Public cData As clsScreenData
    ''' <summary>
    ''' Filled once in the constructor, so a monitor attached later has no entry; Item throws for an
    ''' unknown name.
    ''' </summary>
    Private _ScreenList As Collection = New Collection
    Private _Form As Form
    Private Enum ShowWindowCommands As Integer
        Hide = 0
        Normal = 1
        ShowMinimized = 2
        Maximize = 3
        ShowMaximized = 3
        ShowNoActivate = 4
        Show = 5
        Minimize = 6
        ShowMinNoActive = 7
        ShowNA = 8
        Restore = 9
        ShowDefault = 10
        ForceMinimize = 11
    End Enum
    <DllImport("user32.dll", EntryPoint:="ShowWindow", CharSet:=CharSet.Auto, SetLastError:=True)> _
   Private Shared Function ShowWindow(ByVal hwnd As IntPtr, ByVal nCmdShow As ShowWindowCommands) As Boolean
    End Function
    Public Sub RestoreForm(ByVal Hnwd As Integer)
        Dim pidScr As IntPtr = New IntPtr(Hnwd)
        ShowWindow(pidScr, ShowWindowCommands.Restore)
    End Sub
    Public Sub New(ByRef oForm As Form)
        AddForm(Me)
        _Form = oForm
        cData = New clsScreenData
        cData.FormObj = _Form
        For Each cScreen As System.Windows.Forms.Screen In System.Windows.Forms.Screen.AllScreens
            _ScreenList.Add(cScreen, GetDeviceNameClean(cScreen.DeviceName))
        Next
    End Sub
    Public ReadOnly Property ScreenList() As Collection
        Get
            Return _ScreenList
        End Get
    End Property
    Public ReadOnly Property PrimaryName() As String
        Get
            Return GetDeviceNameClean(System.Windows.Forms.Screen.PrimaryScreen.DeviceName)
        End Get
    End Property
    Public ReadOnly Property IsPrimary() As Boolean
        Get
            Return System.Windows.Forms.Screen.FromHandle(_Form.Handle).Primary
        End Get
    End Property
    Public Sub SetDimensions(ByRef Data As tDimensions)
        Try
            If Data.Width <> Nothing Then
                _Form.Width = Data.Width
            End If
            If Data.Height <> Nothing Then
                _Form.Height = Data.Height
            End If
            ' A Nothing DispName counts as empty, so a default record takes the old path. With a
            ' name, the offsets are added to that monitor's working area: LeftMM 100 on an area
            ' starting at 1920 gives Left 2020. An unknown name throws, and then WinState is not
            ' applied.
            If Data.DispName <> "" And _ScreenList.Count > 1 Then
                'neues format
                Dim cscreen As Screen = _ScreenList.Item(Data.DispName)
                _Form.Left = Data.LeftMM + cscreen.WorkingArea.Left
                _Form.Top = Data.TopMM + cscreen.WorkingArea.Top
            Else
                'altes Format
                If Data.Left < 0 Or Data.Left > Screen.PrimaryScreen.WorkingArea.Width Then
                    ' Out-of-range values centre the form on the primary working area: a 1920-wide
                    ' area and an 800-wide form give Left 560.
                    _Form.Left = (Screen.PrimaryScreen.WorkingArea.Width \ 2) - (_Form.Width \ 2)
                Else
                    _Form.Left = Data.Left
                End If

                If Data.Top < 0 Or Data.Top > Screen.PrimaryScreen.WorkingArea.Height Then
                    _Form.Top = (Screen.PrimaryScreen.WorkingArea.Height \ 2) - (_Form.Height \ 2)
                Else
                    _Form.Top = Data.Top
                End If

                If _Form.Left < 0 Then _Form.Left = 10
                If _Form.Top < 0 Then _Form.Top = 10

                If _Form.Left + _Form.Width > Screen.PrimaryScreen.WorkingArea.Width Then
                    _Form.Width = Screen.PrimaryScreen.WorkingArea.Width - _Form.Left
                End If

                If _Form.Top + _Form.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                    _Form.Height = Screen.PrimaryScreen.WorkingArea.Height - _Form.Top
                End If
            End If
            _Form.WindowState = Data.WinState
        Catch ex As Exception
            ' SetDimensions
        End Try
    End Sub
    ''' <summary>
    ''' Leaves the form in Normal state, so the bounds it reads are the normal-state ones. WinState
    ''' is recorded after a minimized form has been restored. On an exception the partly filled
    ''' record is returned.
    ''' </summary>
    Public Function GetDimensions() As tDimensions
        Dim dimData As New tDimensions
        Try
            If _Form.WindowState = FormWindowState.Minimized Then
                RestoreForm(CInt(_Form.Handle))
            End If
            dimData.WinState = _Form.WindowState
            _Form.WindowState = FormWindowState.Normal
            If _ScreenList.Count > 1 Then
                'neues Format
                dimData.DispName = Me.cData.Name
                dimData.LeftMM = _Form.Left - cData.WorkLeft
                dimData.TopMM = _Form.Top - cData.WorkTop
                dimData.Left = dimData.LeftMM
                dimData.Top = dimData.TopMM
            Else
                ' altes Format
                dimData.Left = _Form.Left
                dimData.Top = _Form.Top
            End If
            dimData.Height = _Form.Height
            dimData.Width = _Form.Width
        Catch ex As Exception

        End Try
        Return dimData
    End Function
    Public Sub NewScreen_FormMax(ByVal NewScreenName As String)
        Try
            Dim cscreen As Screen = _ScreenList.Item(NewScreenName)
            ' If cData.Name already equals the target, the form only needs maximizing; otherwise
            ' it is set to Normal and moved to the target's top-left corner first, so it maximizes
            ' on that monitor. Errors, an unknown name included, are ignored.
            If cData.Name <> NewScreenName Then
                If _Form.WindowState <> FormWindowState.Normal Then
                    _Form.WindowState = FormWindowState.Normal
                End If
                _Form.Top = cscreen.WorkingArea.Top
                _Form.Left = cscreen.WorkingArea.Left
            End If
            _Form.WindowState = FormWindowState.Maximized
        Catch ex As Exception
            'NewScreen_FormMax
        End Try
    End Sub
    Public Sub NewScreen_Center(ByVal NewScreenName As String)
        Dim cscreen As Screen = _ScreenList.Item(NewScreenName)
        ' With one monitor the form is always re-centred. Its size is capped only for this
        ' calculation: a 2000-wide form on a 1920-wide area starting at 1920 gets Left 1920 and
        ' keeps its Width.
        If cData.Name <> NewScreenName Or _ScreenList.Count = 1 Then
            If _Form.WindowState <> FormWindowState.Normal Then
                _Form.WindowState = FormWindowState.Normal
            End If
            Dim tmpWidth As Integer = _Form.Width
            If tmpWidth > cscreen.WorkingArea.Width Then tmpWidth = cscreen.WorkingArea.Width
            Dim tmpHeight As Integer = _Form.Height
            If tmpHeight > cscreen.WorkingArea.Height Then tmpHeight = cscreen.WorkingArea.Height
            _Form.Left = cscreen.WorkingArea.Left + (cscreen.WorkingArea.Width - tmpWidth) \ 2
            _Form.Top = cscreen.WorkingArea.Top + (cscreen.WorkingArea.Height - tmpHeight) \ 2
        End If
    End Sub
    Public Sub NewScreen_Move(ByVal NewScreenName As String)
        Dim cscreen As Screen
        With _Form
            Dim tmpX, tmpY As Integer
            ' A minimized form is restored first so its state and bounds can be read; a maximized
            ' one goes to NewScreen_FormMax.
            If .WindowState = FormWindowState.Minimized Then
                RestoreForm(CInt(_Form.Handle))
            End If
            If .WindowState = FormWindowState.Maximized Then
                NewScreen_FormMax(NewScreenName)
            Else
                cscreen = _ScreenList.Item(NewScreenName)
                If cData.Name <> NewScreenName Or _ScreenList.Count = 1 Then
                    ' Keeps the form's offset within its working area and pulls it back so it fits
                    ' the target: offset 100, width 1300 and target width 1280 give -20. A normal
                    ' form is then narrowed to 1280, and the offset is clamped to 0.
                    tmpX = .Left - cData.WorkLeft
                    tmpY = .Top - cData.WorkTop
                    If tmpX + .Width > cscreen.WorkingArea.Width Then
                        'x links kauft nach
                        tmpX = cscreen.WorkingArea.Width - .Width
                    End If
                    If tmpY + .Height > cscreen.WorkingArea.Height Then
                        'y oben kauft nach
                        tmpY = cscreen.WorkingArea.Height - .Height
                    End If
                    ' A form named fDisplay that sits flush against the right or bottom edge of
                    ' its current area stays flush on the target, and its size is not reduced.
                    If .Name = "fDisplay" Then
                        'für unten rechts
                        If .Left + .Width = cData.WorkLeft + cData.WorkWidth Then
                            tmpX = cscreen.WorkingArea.Width - .Width
                        End If
                        If .Top + .Height = cData.WorkTop + cData.WorkHeight Then
                            tmpY = cscreen.WorkingArea.Height - .Height
                        End If
                    Else
                        'sonst nur falls zu groß kleiner machen
                        If .Width > cscreen.WorkingArea.Width Then .Width = cscreen.WorkingArea.Width
                        If .Height > cscreen.WorkingArea.Height Then .Height = cscreen.WorkingArea.Height
                    End If

                    If tmpX < 0 Then tmpX = 0
                    If tmpY < 0 Then tmpY = 0
                    .Top = tmpY + cscreen.WorkingArea.Top
                    .Left = tmpX + cscreen.WorkingArea.Left
                End If
            End If
        End With
    End Sub
End Class
