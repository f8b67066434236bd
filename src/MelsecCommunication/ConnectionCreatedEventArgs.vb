' Event data that hands the TcpClient of a newly created connection to whoever handles the event.
Imports System.Net.Sockets

Namespace MelsecCommunication
    ''' <summary>
    ''' TcpConnection Create Event Arguments
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ConnectionCreatedEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' Stores the client as given; a null client is not rejected here.
        ''' </summary>
        Public Sub New(ByVal Client As TcpClient)
            Me._Client = Client
        End Sub
        Public ReadOnly Property Client As TcpClient
    End Class
End Namespace
