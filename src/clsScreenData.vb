''' <summary>
''' Reports where a form sits on the screen that currently holds it. FormObj must be set before any
''' property is read. Each property queries that screen again, so the values follow the form when it
''' moves to another monitor. LeftMM and TopMM are offsets from the working area's top-left: a form
''' at Left 1930 on a screen whose working area starts at 1920 gives 10. WorkWidth and WorkHeight
''' give the working area's size.
''' </summary>
Public Class clsScreenData


    Private _Form As Windows.Forms.Form

    Public WriteOnly Property FormObj As Form
        Set(value As Form)
            _Form = value
        End Set
    End Property

    Public ReadOnly Property Name As String
        Get
            Return GetDeviceNameClean(Windows.Forms.Screen.FromHandle(_Form.Handle).DeviceName)
        End Get
    End Property

    Public ReadOnly Property WindowState As FormWindowState
        Get
            Return _Form.WindowState
        End Get
    End Property

    Public ReadOnly Property LeftMM As Integer
        Get
            Return _Form.Left - WorkLeft
        End Get
    End Property

    Public ReadOnly Property TopMM As Integer
        Get
            Return _Form.Top - WorkTop
        End Get
    End Property

    Public ReadOnly Property WorkLeft As Integer
        Get
            Return Windows.Forms.Screen.FromHandle(_Form.Handle).WorkingArea.Left
        End Get
    End Property

    Public ReadOnly Property WorkTop As Integer
        Get
            Return Windows.Forms.Screen.FromHandle(_Form.Handle).WorkingArea.Top
        End Get
    End Property

    Public ReadOnly Property WorkWidth As Integer
        Get
            Return Windows.Forms.Screen.FromHandle(_Form.Handle).WorkingArea.Right - WorkLeft
        End Get
    End Property

    Public ReadOnly Property WorkHeight As Integer
        Get
            Return Windows.Forms.Screen.FromHandle(_Form.Handle).WorkingArea.Bottom - WorkTop
        End Get
    End Property


End Class
