' Stand-in for the MELSEC Q-series PLC: answers the MC protocol 3E binary frames that
' src/MelsecCommunication sends, from device memory that every connection shares.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports RecipeEditorViaMC3eJet.MelsecCommunication

''' <summary>
''' Listens on 127.0.0.1. Word devices hold 16-bit words and bit devices hold bits, all zero at
''' start. Commands: 0401 batch read, 1401 batch write (subcommands 0000/0001 with a 3-byte address
''' and a 1-byte device code, 0002/0003 with 4 and 2 bytes), 0403 random word read, 1402 random
''' word and bit write. Anything else is answered with a non-zero end code and no data.
''' </summary>
Public Class PlcServer

    Private Const RefusedEndCode As Integer = &HC059
    ''' <summary>
    ''' The oven: writing True to a command bit M20–M25 sets its status pair in M30–M35 (an even
    ''' command bit turns the first of the pair on and the second off, an odd one the reverse) and
    ''' clears the command bit again.
    ''' </summary>
    Private Const CommandBitFrom As Integer = 20
    Private Const CommandBitTo As Integer = 25
    Private Const StatusBitFrom As Integer = 30

    Private ReadOnly _Listener As TcpListener
    Private ReadOnly _MemoryLock As New Object
    Private ReadOnly _Words As New Dictionary(Of Long, UShort)
    Private ReadOnly _SetBits As New HashSet(Of Long)

    Public Sub New(Port As Integer)
        _Listener = New TcpListener(IPAddress.Loopback, Port)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return DirectCast(_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        _Listener.Start()
        Dim Acceptor As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        Acceptor.Start()
    End Sub

    Public Sub [Stop]()
        _Listener.Stop()
    End Sub

    Private Sub AcceptLoop()
        Try
            Do
                Dim Connection As New Thread(AddressOf Serve) With {.IsBackground = True}
                Connection.Start(_Listener.AcceptTcpClient())
            Loop
        Catch ex As SocketException
            ' Stop closes the listener, which ends the wait for a connection.
        End Try
    End Sub

    Private Sub Serve(Client As Object)
        Using Connection As TcpClient = DirectCast(Client, TcpClient)
            Try
                Dim Stream As NetworkStream = Connection.GetStream
                Do
                    ' Subheader, network, PC, I/O, station, then the request length.
                    Dim Header As Byte() = ReadExactly(Stream, 9)
                    If Header Is Nothing Then Exit Do
                    Dim Body As Byte() = ReadExactly(Stream, Header(7) Or (CInt(Header(8)) << 8))
                    If Body Is Nothing Then Exit Do
                    Dim Reply As Byte() = Answer(Header, Body)
                    Stream.Write(Reply, 0, Reply.Length)
                Loop
            Catch ex As IOException
                ' The client went away.
            End Try
        End Using
    End Sub

    Private Shared Function ReadExactly(Stream As NetworkStream, Count As Integer) As Byte()
        Dim Buffer(Count - 1) As Byte
        Dim Received As Integer = 0
        Do While Received < Count
            Dim Size As Integer = Stream.Read(Buffer, Received, Count - Received)
            If Size = 0 Then Return Nothing
            Received += Size
        Loop
        Return Buffer
    End Function

    ''' <summary>
    ''' The reply echoes network, PC, I/O and station, then gives the length (end code plus data),
    ''' the end code and the data.
    ''' </summary>
    Private Function Answer(Header As Byte(), Body As Byte()) As Byte()
        Dim Data As List(Of Byte) = Nothing
        If Header(0) = &H50 AndAlso Header(1) = &H0 Then
            Try
                ' Body: watchdog timer (2), command (2), subcommand (2), then the command's data.
                Dim Position As Integer = 2
                Dim Command As Integer = Take(Body, Position, 2)
                Dim SubCommand As Integer = Take(Body, Position, 2)
                SyncLock _MemoryLock
                    Data = Execute(Command, SubCommand, Body, Position)
                End SyncLock
            Catch ex As IndexOutOfRangeException
                ' A request shorter than its command needs is refused.
            End Try
        End If

        Dim EndCode As Integer = If(Data Is Nothing, RefusedEndCode, 0)
        If Data Is Nothing Then Data = New List(Of Byte)
        Dim Reply As New List(Of Byte) From {&HD0, &H0, Header(2), Header(3), Header(4), Header(5), Header(6)}
        Put(Reply, 2 + Data.Count, 2)
        Put(Reply, EndCode, 2)
        Reply.AddRange(Data)
        Return Reply.ToArray
    End Function

    ''' <summary>
    ''' Returns the reply data, or Nothing for a command, subcommand or device code it does not know.
    ''' Writes are checked whole before memory changes.
    ''' </summary>
    Private Function Execute(Command As Integer, SubCommand As Integer, Body As Byte(), Position As Integer) As List(Of Byte)
        Dim Data As New List(Of Byte)
        Select Case Command
            Case &H401, &H1401
                If SubCommand < 0 OrElse SubCommand > 3 Then Return Nothing
                Dim IsBit As Boolean = (SubCommand And 1) = 1
                Dim Address As Integer = Take(Body, Position, If(SubCommand < 2, 3, 4))
                Dim Code As Integer = Take(Body, Position, If(SubCommand < 2, 1, 2))
                Dim Count As Integer = Take(Body, Position, 2)
                If Not IsKnown(Code, IsBit) Then Return Nothing

                If Command = &H401 Then
                    For i As Integer = 0 To Count - 1
                        If IsBit AndAlso i Mod 2 = 0 Then
                            ' Two bits to a byte, the first in the high nibble.
                            Data.Add(If(ReadBit(Code, Address + i), CByte(&H10), CByte(0)))
                        ElseIf IsBit Then
                            Data(Data.Count - 1) = Data(Data.Count - 1) Or If(ReadBit(Code, Address + i), CByte(1), CByte(0))
                        Else
                            Put(Data, ReadWord(Code, Address + i), 2)
                        End If
                    Next
                Else
                    Dim Values As New List(Of Integer)
                    For i As Integer = 0 To Count - 1
                        If IsBit Then
                            Values.Add((Body(Position + i \ 2) >> If(i Mod 2 = 0, 4, 0)) And &HF)
                        Else
                            Values.Add(Take(Body, Position, 2))
                        End If
                    Next
                    For i As Integer = 0 To Count - 1
                        If IsBit Then WriteBit(Code, Address + i, Values(i) <> 0) Else WriteWord(Code, Address + i, Values(i))
                    Next
                End If

            Case &H403, &H1402
                If Command = &H1402 AndAlso SubCommand = 1 Then Return WriteRandomBits(Body, Position)
                If SubCommand <> 0 Then Return Nothing
                ' Single-word entries, then double-word entries; a write entry carries its value,
                ' a double word with the low word first.
                Dim Writes As New List(Of Integer())
                Dim SingleCount As Integer = Take(Body, Position, 1)
                Dim DoubleCount As Integer = Take(Body, Position, 1)
                For i As Integer = 0 To SingleCount + DoubleCount - 1
                    Dim Address As Integer = Take(Body, Position, 3)
                    Dim Code As Integer = Take(Body, Position, 1)
                    If Not IsKnown(Code, False) Then Return Nothing
                    For w As Integer = 0 To If(i < SingleCount, 0, 1)
                        If Command = &H1402 Then Writes.Add({Code, Address + w, Take(Body, Position, 2)}) Else Put(Data, ReadWord(Code, Address + w), 2)
                    Next
                Next
                For Each Entry As Integer() In Writes
                    WriteWord(Entry(0), Entry(1), Entry(2))
                Next

            Case Else
                Return Nothing
        End Select
        Return Data
    End Function

    ''' <summary>1402 subcommand 0001: a count, then entries of address, device code and value byte.</summary>
    Private Function WriteRandomBits(Body As Byte(), Position As Integer) As List(Of Byte)
        Dim Writes As New List(Of Integer())
        Dim EntryCount As Integer = Take(Body, Position, 1)
        For i As Integer = 0 To EntryCount - 1
            Dim Address As Integer = Take(Body, Position, 3)
            Dim Code As Integer = Take(Body, Position, 1)
            If Not IsKnown(Code, True) Then Return Nothing
            Writes.Add({Code, Address, Take(Body, Position, 1)})
        Next
        For Each Entry As Integer() In Writes
            WriteBit(Entry(0), Entry(1), Entry(2) <> 0)
        Next
        Return New List(Of Byte)
    End Function

    Private Shared Function IsKnown(Code As Integer, IsBit As Boolean) As Boolean
        Return [Enum].IsDefined(If(IsBit, GetType(BitDeviceFlags), GetType(WordDeviceFlags)), Code)
    End Function

    ''' <summary>Reads Count bytes little-endian from Position and moves past them.</summary>
    Private Shared Function Take(Body As Byte(), ByRef Position As Integer, Count As Integer) As Integer
        Dim Value As Integer = 0
        For i As Integer = Count - 1 To 0 Step -1
            Value = (Value << 8) Or Body(Position + i)
        Next
        Position += Count
        Return Value
    End Function

    ''' <summary>Appends the low Count bytes of Value little-endian.</summary>
    Private Shared Sub Put(Target As List(Of Byte), Value As Integer, Count As Integer)
        For i As Integer = 0 To Count - 1
            Target.Add(CByte((Value >> (8 * i)) And &HFF))
        Next
    End Sub

    Private Shared Function Key(Code As Integer, Address As Integer) As Long
        Return (CLng(Code) << 32) Or CLng(Address)
    End Function

    Private Function ReadWord(Code As Integer, Address As Integer) As Integer
        Dim Value As UShort = 0
        _Words.TryGetValue(Key(Code, Address), Value)
        Return Value
    End Function

    Private Sub WriteWord(Code As Integer, Address As Integer, Value As Integer)
        _Words(Key(Code, Address)) = CUShort(Value)
    End Sub

    Private Function ReadBit(Code As Integer, Address As Integer) As Boolean
        Return _SetBits.Contains(Key(Code, Address))
    End Function

    Private Sub WriteBit(Code As Integer, Address As Integer, Value As Boolean)
        If Value Then _SetBits.Add(Key(Code, Address)) Else _SetBits.Remove(Key(Code, Address))

        If Code = BitDeviceFlags.M AndAlso Value AndAlso Address >= CommandBitFrom AndAlso Address <= CommandBitTo Then
            Dim StatusBit As Integer = StatusBitFrom + ((Address - CommandBitFrom) \ 2) * 2
            Dim IsFirstOfPair As Boolean = (Address - CommandBitFrom) Mod 2 = 0
            WriteBit(Code, StatusBit, IsFirstOfPair)
            WriteBit(Code, StatusBit + 1, Not IsFirstOfPair)
            WriteBit(Code, Address, False)
        End If
    End Sub

End Class
