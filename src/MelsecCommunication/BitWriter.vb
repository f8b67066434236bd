' Writes a run of bit devices to the PLC. CreateMessage fills the inherited header fields and
' appends the bit values packed two per byte, and Write sends the frame through the inherited
' SendMessage.
Imports System.Net.Sockets

Namespace MelsecCommunication
Public Class BitWriter
    Inherits PLCProtocol

#Region "Quick Operations"
    Public Shared Function QuickWrite(MelsecCPU As MelsecCPU, Address As BitAddress, Status As Boolean) As List(Of Integer)
        Using AccessPoint As New BitWriter(MelsecCPU)
            Return AccessPoint.Write(Address, {Status})

        End Using

    End Function

#End Region

    Public Sub New(MelsecCPU As MelsecCPU)
        ' Command &H1401 is shared with WordWriter; the Bit access class makes the base pick the
        ' bit subcommand.
        MyBase.New(MelsecCPU, &H1401, AccessClassFlags.Bit)

    End Sub

    Public Function Write(StartAddress As BitAddress, WriteData As Boolean()) As List(Of Integer)
        SendMessage(CreateMessage(StartAddress, WriteData))

        Return New List(Of Integer)
    End Function
    Private Function CreateMessage(StartAddress As BitAddress, WriteData As Boolean()) As Byte()
        Dim Message As New List(Of Byte)

        SetStartAddress(StartAddress.Offset)
        SetDeviceCode(StartAddress.DeviceCode)
        _AccessDeviceCount = DeviceConverter.EncodeHeaderByte(WriteData.Count, 2, True)

        ' The payload adds one byte per two bits, rounded up, on top of the fixed fields from the
        ' watchdog timer onward; for 3 bits that is 2 bytes.
        _RequestDataBytes = DeviceConverter.EncodeHeaderByte(_WatchDogTimer.Length + _Command.Length + _SubCommand.Length + _StartAddress.Length + _DeviceCode.Length + _AccessDeviceCount.Length + CInt(Math.Ceiling(WriteData.Count / 2)), 2, True)

        Dim SegregatedByte As Byte

        With Message
            .AddRange(_Subheader)
            .AddRange(_NetworkNumber)
            .AddRange(_PCNumber)
            .AddRange(_DestinationIONumber)
            .AddRange(_DestinationStationNumber)
            .AddRange(_RequestDataBytes)

            .AddRange(_WatchDogTimer)
            .AddRange(_Command)
            .AddRange(_SubCommand)
            .AddRange(_StartAddress)
            .AddRange(_DeviceCode)
            .AddRange(_AccessDeviceCount)

            ' Even-indexed bits go in the high nibble and odd ones in the low nibble. The index
            ' checks leave the low nibble zero in the last byte of an odd count. Example: {True,
            ' False, True} gives &H10, &H10. An empty array adds no bytes.
            For i = 0 To CInt(Math.Ceiling(WriteData.Count / 2) - 1)
                SegregatedByte = &H0
                If (i * 2) + 0 < WriteData.Count AndAlso WriteData((i * 2) + 0) Then SegregatedByte = SegregatedByte Or &H10
                If (i * 2) + 1 < WriteData.Count AndAlso WriteData((i * 2) + 1) Then SegregatedByte = SegregatedByte Or &H1
                .Add(SegregatedByte)

            Next

        End With


        Return Message.ToArray

    End Function

End Class
End Namespace
