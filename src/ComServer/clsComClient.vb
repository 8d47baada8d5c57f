' Keeps a TCP client connection to a server on localhost and exchanges clsComData records with it
' as pipe-separated text lines. The constructor starts a worker running InitClient, which
' reconnects every 2 seconds while Client is Nothing, starts the asynchronous Read and sends a
' SetType message. Read parses incoming lines and raises MessageRecieved, and Send writes records,
' keeping a failed one in SendBuffer for the worker. StatusMessage reports connection problems,
' and both events fire on background threads.
Imports System.Net.Sockets
Imports System.IO
Imports System.Text
Imports System.Threading
Namespace ComServer
Public Class clsComClient
    Public Event MessageRecieved(ByVal Data As clsComData)
    Public Event StatusMessage(ByVal Data As clsComData.eStatus)
    Private cThread As Thread
    Private Client As TcpClient
    Private sWriter As StreamWriter
    Private sReader As StreamReader
    ''' <summary>
    ''' One instance is refilled for every parsed line and passed to MessageRecieved, so its
    ''' contents change with the next message; Clone gives a handler its own copy.
    ''' </summary>
    Private cData As New clsComData
    Private SendBuffer As clsComData
    Private _Port As Integer
    Private _Sender As clsComData.eSender
    Private _Connected As Boolean
    ReadOnly Property Connected() As Boolean
        Get
            Return (_Connected)
        End Get
    End Property
    Public Sub New(ByVal Port As Integer, ByVal Sender As clsComData.eSender)
        _Port = Port
        _Sender = Sender
        cThread = New Thread(AddressOf InitClient)
        cThread.Start()
    End Sub
    ''' <summary>
    ''' Aborting and joining the worker first stops it from reconnecting; closing the socket
    ''' afterwards ends the ReadLine that Read is blocked in.
    ''' </summary>
    Public Sub ExitThread()
        _Connected = False
        If cThread IsNot Nothing Then
            cThread.Abort()
            cThread.Join()
        End If
        If Client IsNot Nothing Then
            Client.Client.Close()
            Client = Nothing
        End If
    End Sub
    Public Sub InitClient()
        Dim sData As clsComData
        Do
            Try
                If Client Is Nothing Then
                    ' Only a SocketException, such as a refused connection, is handled here;
                    ' Client stays Nothing, so the next pass tries again.
                    Client = New TcpClient("localhost", _Port)
                    Dim ns As NetworkStream = Client.GetStream()
                    sReader = New StreamReader(ns)
                    Dim buffer(0) As Byte
                    ' A zero-length read completes when data arrives or the connection closes.
                    ' Read then takes the lines one by one until the connection ends.
                    ns.BeginRead(buffer, 0, 0, AddressOf Read, Nothing)
                    ' Each new connection announces the eSender given to the constructor through a
                    ' SetType message.
                    _Connected = True
                    sData = New clsComData
                    sData.Cmd = clsComData.eCmd.SetType
                    sData.Sender = _Sender
                    Me.Send(sData)
                Else
                    ' Only one unsent message is kept, and a later failed Send replaces it. It is
                    ' retried every 2 seconds, and a failed retry keeps it for the next one.
                    If SendBuffer IsNot Nothing Then
                        sData = SendBuffer
                        SendBuffer = Nothing
                        Me.Send(sData)
                    End If
                End If
            Catch ex As System.Net.Sockets.SocketException
                _Connected = False
                RaiseEvent StatusMessage(clsComData.eStatus.CanNotConnect)
            End Try
            Thread.Sleep(2000)
        Loop
    End Sub
    Private Sub Read(ByVal ar As IAsyncResult)
        Dim line As String
        Dim arrData() As String
        Try
            ' The one reader of this connection keeps lines that arrive together, and ReadLine
            ' waits for the next line.
            Do
                line = sReader.ReadLine()
                ' No line at all means the server closed the connection.
                If line Is Nothing Then Throw New EndOfStreamException()
                arrData = Split(line, "|")
                ' A line is skipped if its field count is not eData.COUNT, for instance because a
                ' field held a pipe, or if Cmd or Sender is not numeric. For example, 7|2|a|b|c|d
                ' gives BringToFront from Config.
                If (arrData.Length = clsComData.eData.COUNT) Then
                    If IsNumeric(arrData(clsComData.eData.Cmd)) And IsNumeric(arrData(clsComData.eData.Sender)) Then
                        With cData
                            .Cmd = arrData(clsComData.eData.Cmd)
                            .Sender = arrData(clsComData.eData.Sender)
                            .AppIDORInfo = arrData(clsComData.eData.AppIDORInfo)
                            .IP = arrData(clsComData.eData.IP)
                            .ConfigFile = arrData(clsComData.eData.ConfigFile)
                            .ConfigName = arrData(clsComData.eData.ConfigName)
                        End With
                        RaiseEvent MessageRecieved(cData)
                    End If
                End If
            Loop
        Catch
            ' Any error, end of stream included, ends the loop, and no new BeginRead is started
            ' for this connection.
            _Connected = False
            ' The worker connects anew once Client is gone.
            Dim OldClient As TcpClient = Client
            Client = Nothing
            If OldClient IsNot Nothing Then OldClient.Close()
            RaiseEvent StatusMessage(clsComData.eStatus.Disconnected)
        End Try
    End Sub
    ''' <summary>
    ''' Fields are written in eData order, CStr writes the enums as numbers, and an unset string
    ''' adds nothing, so SetType from Config becomes 1|2||||. A Nothing Client also lands in the
    ''' catch.
    ''' </summary>
    Public Sub Send(ByVal Data As clsComData)
        Dim sb As New StringBuilder
        Try
            With Data
                sb.Append(CStr(.Cmd))
                sb.Append("|")
                sb.Append(CStr(.Sender))
                sb.Append("|")
                sb.Append(.AppIDORInfo)
                sb.Append("|")
                sb.Append(.IP)
                sb.Append("|")
                sb.Append(.ConfigFile)
                sb.Append("|")
                sb.Append(.ConfigName)
            End With
            sWriter = New StreamWriter(Client.GetStream())
            sWriter.WriteLine(sb.ToString)
            sWriter.Flush()
        Catch
            SendBuffer = Data
            _Connected = False
            RaiseEvent StatusMessage(clsComData.eStatus.NotConnected)
        End Try
    End Sub

End Class
End Namespace
