' Holds the TCP connection to one PLC CPU together with its platform type, which the protocol
' classes read to size and code their frames. Connect opens the link on the calling thread and
' returns Nothing on failure. ConnectAsync connects on a background worker and reports through
' ConnectionCreated or ConnectionFailed, racing a timer that reports failure if the worker has not
' finished. Whichever of the completion handler and the timer tick runs first tears down both the
' worker and the timer and unhooks the other handler. Each path that replaces or drops the
' connection first closes and disposes the old client.
Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets

Namespace MelsecCommunication
Public Class MelsecCPU
    Implements System.IDisposable

    ''' <summary>
    ''' Milliseconds before the timer declares an asynchronous connect failed.
    ''' </summary>
    Protected Const AsyncConnectionTimeOut As Integer = 5000
    Private ConnectionCreator As BackgroundWorker

    Private CommWDT As Timer

#Region "Disposable Support"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Only the TCP client is released; calls after the first do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                If _CommClient IsNot Nothing Then
                    _CommClient.Close()
                    _CommClient.Dispose()
                    _CommClient = Nothing

                End If

            End If

            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Event Properties & Fields"
    Public Event ConnectionCreated(sender As Object, e As ConnectionCreatedEventArgs)
    Public Event ConnectionFailed(sender As Object, e As EventArgs)
#End Region

#Region "Properties & Fields"
    Private _CommClient As TcpClient = Nothing
    Public ReadOnly Property CommClient As TcpClient
        Get
            Return _CommClient
        End Get
    End Property
    Private _Platform As CPUTypeFlags
    Public ReadOnly Property Platform As CPUTypeFlags
        Get
            Return _Platform
        End Get
    End Property
#End Region

    Public Sub New(Platform As CPUTypeFlags)
        _Platform = Platform
    End Sub

    Public Function Connect(Address As String, Port As Integer) As TcpClient
        ' Any existing connection is closed before the new attempt, so a failed attempt leaves no
        ' connection at all.
        If _CommClient IsNot Nothing Then
            _CommClient.Close()
            _CommClient.Dispose()
            _CommClient = Nothing

        End If

        Try
            _CommClient = New TcpClient

            _CommClient.Connect(IPAddress.Parse(Address), Port)

        Catch ex As Exception
            ' On a bad address or refused connection the half-made client is discarded, and
            ' Nothing is returned.
            _CommClient.Close()
            _CommClient.Dispose()
            _CommClient = Nothing

        End Try

        Return _CommClient

    End Function

    Public Sub ConnectAsync(Address As String, Port As Integer)
        ConnectionCreator = New BackgroundWorker With {.WorkerSupportsCancellation = True}
        AddHandler ConnectionCreator.DoWork, AddressOf ConnectionCreator_DoWork
        AddHandler ConnectionCreator.RunWorkerCompleted, AddressOf ConnectionCreator_RunWorkerCompleted

        CommWDT = New Timer() With {.Interval = AsyncConnectionTimeOut}
        AddHandler CommWDT.Tick, AddressOf CommWDT_Tick

        ' The address is parsed here before the worker starts, so a malformed address throws to
        ' the caller before the timer is enabled.
        ConnectionCreator.RunWorkerAsync(New IPEndPoint(IPAddress.Parse(Address), Port))
        CommWDT.Enabled = True

    End Sub

    ''' <summary>
    ''' Runs on a worker thread. Its result, a connected client or Nothing, reaches the completion
    ''' handler through e.Result.
    ''' </summary>
    Private Sub ConnectionCreator_DoWork(sender As Object, e As DoWorkEventArgs)
        If _CommClient IsNot Nothing Then
            _CommClient.Close()
            _CommClient.Dispose()
            _CommClient = Nothing

        End If

        Dim CommClient As New TcpClient

        Try
            CommClient.Connect(DirectCast(e.Argument, IPEndPoint))
            ' The timer has already reported failure, so a late connection is closed, not kept.
            If DirectCast(sender, BackgroundWorker).CancellationPending Then CommClient.Close()

        Catch ex As Exception
            CommClient.Close()
            CommClient.Dispose()
            CommClient = Nothing

        End Try

        e.Result = CommClient

    End Sub

    Private Sub ConnectionCreator_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        CommWDT.Enabled = False

        RemoveHandler CommWDT.Tick, AddressOf CommWDT_Tick
        CommWDT.Dispose()
        CommWDT = Nothing

        RemoveHandler ConnectionCreator.DoWork, AddressOf ConnectionCreator_DoWork
        RemoveHandler ConnectionCreator.RunWorkerCompleted, AddressOf ConnectionCreator_RunWorkerCompleted
        ConnectionCreator.Dispose()
        ConnectionCreator = Nothing

        ' The worker's client becomes the shared connection only here, on completion; a Nothing
        ' result means the connect threw.
        _CommClient = DirectCast(e.Result, TcpClient)
        If _CommClient IsNot Nothing Then
            RaiseEvent ConnectionCreated(Me, New ConnectionCreatedEventArgs(_CommClient))

        Else
            RaiseEvent ConnectionFailed(Me, New EventArgs)

        End If
    End Sub

    ''' <summary>
    ''' Fires after five seconds. Because RunWorkerCompleted is unhooked, a connection that succeeds
    ''' later is neither stored nor reported; the cancellation makes the worker close it.
    ''' </summary>
    Private Sub CommWDT_Tick(sender As Object, e As EventArgs)
        CommWDT.Enabled = False
        ConnectionCreator.CancelAsync()

        RemoveHandler CommWDT.Tick, AddressOf CommWDT_Tick
        CommWDT.Dispose()
        CommWDT = Nothing

        RemoveHandler ConnectionCreator.DoWork, AddressOf ConnectionCreator_DoWork
        RemoveHandler ConnectionCreator.RunWorkerCompleted, AddressOf ConnectionCreator_RunWorkerCompleted
        ConnectionCreator.Dispose()
        ConnectionCreator = Nothing

        RaiseEvent ConnectionFailed(Me, New EventArgs)

    End Sub


    Public Function Disconnect() As Boolean
        ' Having no connection counts as success. False means closing the client threw, and the
        ' old client is then left in place.
        If _CommClient Is Nothing Then Return True

        Try
            _CommClient.Close()
            _CommClient.Dispose()
            _CommClient = Nothing

            Return True

        Catch ex As Exception
            Return False

        End Try

    End Function

End Class


End Namespace
