' Builds and sends a single request that writes a set of bit devices, each listed as its own
' entry. The base PLCProtocol is set up with the command value &H1402 and the bit access class,
' and supplies the header fields and SendMessage.
Option Explicit On
Imports System.Collections.Generic

Namespace MelsecCommunication
Public Class RandomBitWriter
    Inherits PLCProtocol
    Public Sub New(MelsecCPU As RecipeEditorViaMC3eJet.MelsecCommunication.MelsecCPU)
        MyBase.New(MelsecCPU, &H1402, AccessClassFlags.Bit)
    End Sub

    ''' <summary>データを書込みます。</summary>
    ''' <param name="Devices">書込デバイスコレクション</param>
    ''' <returns></returns>
    Public Function Write(Devices As RecipeEditorViaMC3eJet.MelsecCommunication.BitDeviceCollection) As List(Of Integer)
        ' 書込データコマンド作成・送信
        SendMessage(CreateMessage(Devices))
        ' The reply from SendMessage is not examined, and the returned list is always empty.
        Return New List(Of Integer)
    End Function

    Private Function CreateMessage(Devices As RecipeEditorViaMC3eJet.MelsecCommunication.BitDeviceCollection) As Byte()
        Dim result As New List(Of Byte)
        ' The device count fills one byte, so only the low byte of the count is kept; 300 devices
        ' would be sent as &H2C.
        _AccessDeviceCount = DeviceConverter.EncodeHeaderByte(Devices.Items.Count, 1, False)
        ' The two-byte length field, least significant byte first, counts every byte appended
        ' after it, so Devices.DataLength must equal the total size of the device GetBytes arrays
        ' added below.
        _RequestDataBytes = DeviceConverter.EncodeHeaderByte(_WatchDogTimer.Length + _Command.Length + _SubCommand.Length + _AccessDeviceCount.Length + Devices.DataLength, 2, True)

        With result
            .AddRange(_Subheader)
            .AddRange(_NetworkNumber)
            .AddRange(_PCNumber)
            .AddRange(_DestinationIONumber)
            .AddRange(_DestinationStationNumber)
            .AddRange(_RequestDataBytes)
            .AddRange(_WatchDogTimer)
            .AddRange(_Command)
            .AddRange(_SubCommand)

            .AddRange(_AccessDeviceCount)

            For Each device As BitDevice In Devices.Items
                .AddRange(device.GetBytes)
            Next

        End With

        Return result.ToArray
    End Function

End Class
End Namespace
