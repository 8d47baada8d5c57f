Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' State object for reading client data asynchronously
''' </summary>
Public Class StateObject
    ''' <summary>
    '''  Client socket.
    ''' </summary>
    Public workSocket As Socket = Nothing
    ''' <summary>
    '''  Receive buffer.
    ''' </summary>
    Public BufferSize As Integer = 32767
    ''' <summary>
    ''' VB arrays take the upper bound, so this holds 32768 bytes. Changing BufferSize later does
    ''' not resize the array.
    ''' </summary>
    Public buffer(BufferSize) As Byte
    ''' <summary>
    '''   Received data string.
    ''' </summary>
    Public sb As StringBuilder = New StringBuilder
End Class
