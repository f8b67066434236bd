' Reads a run of bit devices from the PLC and returns them as a list of Booleans, one per bit.
' CreateMessage fills the inherited header fields, the frame is sent through the inherited
' SendMessage, and FiniteResponse unpacks the reply, in which each byte carries two bits, one per
' nibble. The requested bit count is stored on the instance between building the request and
' unpacking the reply, so one instance should run one Read at a time.
Imports System.Net.Sockets

Namespace MelsecCommunication
Public Class BitReader
    Inherits PLCProtocol

#Region "Properties & Fields"
    ''' <summary>
    ''' Number of bits asked for. FiniteResponse uses it to drop the padding nibble that fills out
    ''' the last byte when the count is odd.
    ''' </summary>
    Protected _ResponseCountExpects As Integer

#End Region
#Region "Quick operations"
    ''' <summary>
    ''' Opens a reader, reads one bit and returns it. The single reply byte unpacks to two values,
    ''' and the second is trimmed away.
    ''' </summary>
    Public Shared Function QuickRead(MelsecCPU As MelsecCPU, Address As BitAddress) As Boolean
        Using AccessPoint As New BitReader(MelsecCPU)

            Return AccessPoint.Read(Address, 1)(0)

        End Using

    End Function

#End Region
    Public Sub New(MelsecCPU As MelsecCPU)
        ' Command &H401 is shared with WordReader; the Bit access class makes the base pick the
        ' bit subcommand.
        MyBase.New(MelsecCPU, &H401, AccessClassFlags.Bit)

    End Sub

    Public Function Read(StartAddress As BitAddress, RequestBitCount As Integer) As List(Of Boolean)
        Return FiniteResponse(SendMessage(CreateMessage(StartAddress, RequestBitCount)))

    End Function
    Private Function CreateMessage(StartAddress As BitAddress, RequestBitCount As Integer) As Byte()
        Dim Message As New List(Of Byte)

        SetStartAddress(StartAddress.Offset)
        SetDeviceCode(StartAddress.DeviceCode)
        _ResponseCountExpects = RequestBitCount
        _AccessDeviceCount = DeviceConverter.EncodeHeaderByte(RequestBitCount, 2, True)

        ' The length counts only the bytes from the watchdog timer onward, since a read request
        ' carries no payload after the device count.
        _RequestDataBytes = DeviceConverter.EncodeHeaderByte(_WatchDogTimer.Length + _Command.Length + _SubCommand.Length + _StartAddress.Length + _DeviceCode.Length + _AccessDeviceCount.Length, 2, True)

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

        End With


        Return Message.ToArray

    End Function

    ''' <summary>
    ''' Example: for 3 requested bits, reply bytes &amp;H10 &amp;H10 give True, False, True, False;
    ''' that is 4 values against 3 expected, so the last one is removed.
    ''' </summary>
    Private Function FiniteResponse(Source As Byte()) As List(Of Boolean)
        Dim SegregatedByte As Byte
        Dim SegregatedResponse As New List(Of Boolean)

        For Each b In Source
            'STATUS------------------------------------VALUE
            SegregatedByte = (b And &HF0) >> &H4        '1
            SegregatedResponse.Add(SegregatedByte <> 0)
            SegregatedByte = (b And &HF) >> &H0         '0
            SegregatedResponse.Add(SegregatedByte <> 0)

        Next

        If SegregatedResponse.Count > _ResponseCountExpects Then SegregatedResponse.RemoveAt(SegregatedResponse.Count - 1)

        Return SegregatedResponse

    End Function

End Class
End Namespace
