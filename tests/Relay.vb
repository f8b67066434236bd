Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Sits between a client and the stand-in and hands each reply on in two parts with a pause
''' between them, as a reply may arrive over TCP. After Cut, the next reply is the last: the
''' client's connection is then reset, as when the line to the controller is lost.
''' </summary>
Friend Class Relay
    Implements IDisposable

    Private ReadOnly _Listener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly _TargetPort As Integer
    Private _Cut As Boolean

    Public Sub New(TargetPort As Integer)
        _TargetPort = TargetPort
        _Listener.Start()
        Dim Acceptor As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        Acceptor.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return DirectCast(_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Cut()
        _Cut = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Listener.Stop()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim Client As TcpClient = _Listener.AcceptTcpClient()
                Dim Target As New TcpClient("127.0.0.1", _TargetPort)
                Dim Requests As New Thread(Sub() Pass(Client, Target, False)) With {.IsBackground = True}
                Dim Replies As New Thread(Sub() Pass(Target, Client, True)) With {.IsBackground = True}
                Requests.Start()
                Replies.Start()
            Loop
        Catch ex As SocketException
            ' Dispose stops the listener.
        End Try
    End Sub

    Private Sub Pass(Source As TcpClient, Destination As TcpClient, InParts As Boolean)
        Dim Buffer(4095) As Byte
        Try
            Do
                Dim Size As Integer = Source.GetStream.Read(Buffer, 0, Buffer.Length)
                If Size = 0 Then Exit Do
                Dim Part As Integer = If(InParts, Size \ 2, Size)
                Destination.GetStream.Write(Buffer, 0, Part)
                Thread.Sleep(50)
                Destination.GetStream.Write(Buffer, Part, Size - Part)
            Loop Until InParts AndAlso _Cut
            ' Closing with no linger resets the client's connection.
            Destination.LingerState = New LingerOption(True, 0)
        Catch ex As Exception
            ' One side went away, or the other direction closed both.
        End Try
        Source.Close()
        Destination.Close()
    End Sub

End Class
