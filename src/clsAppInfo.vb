Imports System.Reflection
''' <summary>
''' One shared instance. Its values are read once on creation and never refreshed.
''' </summary>
Public Module modAppInfo
    'Application
    Public App As New clsAppInfo
End Module
''' <summary>
''' Every value is captured once in the constructor, and each property just returns its cached
''' field. There are two parallel sets: one from My.Application.Info and one, the Lib set, from the
''' assembly that contains this class.
''' </summary>
Public Class clsAppInfo
    Private _Path As String
    Private _iMajor As Integer
    Private _iMinor As Integer
    Private _iRevision As Integer
    Private _sMajor As String
    Private _sMinor As String
    Private _sRevision As String
    Private _sLongVerWithTitle As String
    Private _sLongVerNumsBrack As String
    Private _sLongVerNumsPoint As String
    Private _iLibMajor As Integer
    Private _iLibMinor As Integer
    Private _iLibRevision As Integer
    Private _sLibMajor As String
    Private _sLibMinor As String
    Private _sLibRevision As String
    Private _sLibLongVerWithTitle As String
    Private _sLibLongVerNumsBrack As String
    Private _sLibLongVerNumsPoint As String
    Public Sub New()
        _Path = My.Application.Info.DirectoryPath
        _iMajor = My.Application.Info.Version.Major
        _iMinor = My.Application.Info.Version.Minor
        _iRevision = My.Application.Info.Version.Revision
        _sMajor = My.Application.Info.Version.Major.ToString
        ' Format zero-pads to a minimum width but never truncates: 5 becomes "05" and 123 stays
        ' "123".
        _sMinor = Format(My.Application.Info.Version.Minor, "00")
        ' This pads to three digits, so 7 becomes "007". A revision of 1234 stays "1234".
        _sRevision = Format(My.Application.Info.Version.Revision, "000")
        ' Built from the padded parts, so title "Tool" with version 2.5.x.7 gives "Tool
        ' v2.05.007".
        _sLongVerWithTitle = My.Application.Info.Title & " v" & _sMajor & "." & _sMinor & "." & _sRevision
        ' The same numbers with the revision in brackets, for example "2.05 (007)".
        _sLongVerNumsBrack = _sMajor & "." & _sMinor & " (" & _sRevision & ")"
        _sLongVerNumsPoint = _sMajor & "." & _sMinor & "." & _sRevision

        ' DralaNix.Lib Version
        _iLibMajor = Assembly.GetExecutingAssembly().GetName().Version.Major
        ' Each line calls GetExecutingAssembly again, and every call reads the same assembly, so
        ' all Lib fields agree.
        _iLibMinor = Assembly.GetExecutingAssembly().GetName().Version.Minor
        _iLibRevision = Assembly.GetExecutingAssembly().GetName().Version.Revision
        _sLibMajor = Assembly.GetExecutingAssembly().GetName().Version.Major.ToString
        _sLibMinor = Format(Assembly.GetExecutingAssembly().GetName().Version.Minor, "00")
        _sLibRevision = Format(Assembly.GetExecutingAssembly().GetName().Version.Revision, "000")
        ' The prefix is a fixed literal rather than an assembly title, so renaming the assembly
        ' does not change this text.
        _sLibLongVerWithTitle = "DralaNix.Lib v" & _sLibMajor & "." & _sLibMinor & "." & _sLibRevision
        _sLibLongVerNumsBrack = _sLibMajor & "." & _sLibMinor & " (" & _sLibRevision & ")"
        _sLibLongVerNumsPoint = _sLibMajor & "." & _sLibMinor & "." & _sLibRevision
    End Sub
    ''' <summary>
    ''' This is the directory reported by My.Application.Info, not a file path.
    ''' </summary>
    ReadOnly Property Path() As String
        Get
            Return _Path
        End Get
    End Property
    ''' <summary>
    ''' The integer properties return the raw numbers, unpadded, so 5 stays 5.
    ''' </summary>
    ReadOnly Property Major() As Integer
        Get
            Return _iMajor
        End Get
    End Property
    ReadOnly Property Minor() As Integer
        Get
            Return _iMinor
        End Get
    End Property
    ReadOnly Property Revision() As Integer
        Get
            Return _iRevision
        End Get
    End Property
    ''' <summary>
    ''' Properties ending in F return the padded strings from the constructor. Use these where a
    ''' fixed-width display is wanted.
    ''' </summary>
    ReadOnly Property MajorF() As String
        Get
            Return _sMajor
        End Get
    End Property
    ReadOnly Property MinorF() As String
        Get
            Return _sMinor
        End Get
    End Property
    ReadOnly Property RevisionF() As String
        Get
            Return _sRevision
        End Get
    End Property
    ReadOnly Property LongVerWithTitle() As String
        Get
            Return _sLongVerWithTitle
        End Get
    End Property
    ReadOnly Property LongVerNumsPoint() As String
        Get
            Return _sLongVerNumsPoint
        End Get
    End Property
    ''' <summary>
    ''' For 2.5.x.7 this is "2.05 (007)", while LongVerNumsPoint gives "2.05.007".
    ''' </summary>
    ReadOnly Property LongVerNumsBrack() As String
        Get
            Return _sLongVerNumsBrack
        End Get
    End Property
    ReadOnly Property LibMajor() As Integer
        Get
            Return _iLibMajor
        End Get
    End Property
    ReadOnly Property LibMinor() As Integer
        Get
            Return _iLibMinor
        End Get
    End Property
    ReadOnly Property LibRevision() As Integer
        Get
            Return _iLibRevision
        End Get
    End Property
    ''' <summary>
    ''' The Lib padded strings follow the same widths as the application ones: major unpadded, minor
    ''' two digits, revision three.
    ''' </summary>
    ReadOnly Property LibMajorF() As String
        Get
            Return _sLibMajor
        End Get
    End Property
    ReadOnly Property LibMinorF() As String
        Get
            Return _sLibMinor
        End Get
    End Property
    ReadOnly Property LibRevisionF() As String
        Get
            Return _sLibRevision
        End Get
    End Property
    ReadOnly Property LibLongVerWithTitle() As String
        Get
            Return _sLibLongVerWithTitle
        End Get
    End Property
    ReadOnly Property LibLongVerNumsPoint() As String
        Get
            Return _sLibLongVerNumsPoint
        End Get
    End Property
    ''' <summary>
    ''' For a library version of 1.2.x.3 this is "1.02 (003)".
    ''' </summary>
    ReadOnly Property LibLongVerNumsBrack() As String
        Get
            Return _sLibLongVerNumsBrack
        End Get
    End Property
End Class
