' Stand-in for the ComServer, the separate program that ComServer.clsComClient connects to: the
' hub between the host programs. It listens on 127.0.0.1 at the port given on its command line and
' passes every line a client sends on to every other connected client.
' Start: mono ComServer.exe <port>
Module ComServer
    Private ReadOnly Clients As New List(Of StreamWriter)

    Sub Main(ByVal Args() As String)
        Dim Listener As New TcpListener(IPAddress.Loopback, CInt(Args(0)))
        Listener.Start()
        Console.WriteLine("ComServer stand-in listening on 127.0.0.1:" & Args(0))
        Do
            ' A client joins the list before its lines are read, so it gets every line relayed
            ' after its first one reaches the others.
            Dim Client As TcpClient = Listener.AcceptTcpClient()
            Dim Writer As New StreamWriter(Client.GetStream()) With {.AutoFlush = True}
            SyncLock Clients
                Clients.Add(Writer)
            End SyncLock
            Dim t As New Thread(Sub() Relay(Client, Writer)) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

    Private Sub Relay(ByVal Client As TcpClient, ByVal Own As StreamWriter)
        Dim Reader As New StreamReader(Client.GetStream())
        Try
            Dim Line As String = Reader.ReadLine()
            Do While Line IsNot Nothing
                SyncLock Clients
                    For Each Other As StreamWriter In Clients
                        If Other IsNot Own Then
                            Try
                                Other.WriteLine(Line)
                            Catch ex As IOException
                                ' That client is gone; its own reader removes it.
                            End Try
                        End If
                    Next
                End SyncLock
                Line = Reader.ReadLine()
            Loop
        Catch ex As IOException
        End Try
        SyncLock Clients
            Clients.Remove(Own)
        End SyncLock
        Client.Close()
    End Sub
End Module
