' Writes a mixed set of one-word and two-word devices in a single request. The base PLCProtocol is
' set up with the command value &H1402 and the word access class. CreateMessage writes the header,
' then the single-word and double-word counts, then every single-word entry followed by every
' double-word entry, all in write mode.
Option Explicit On
Imports System.Collections.Generic

Namespace MelsecCommunication
Public Class RandomWordWriter
    Inherits PLCProtocol

    Public Sub New(MelsecCPU As RecipeEditorViaMC3eJet.MelsecCommunication.MelsecCPU)
        MyBase.New(MelsecCPU, &H1402, AccessClassFlags.Word)
    End Sub

    Public Function Write(Devices As RecipeEditorViaMC3eJet.MelsecCommunication.WordDeviceCollection) As List(Of Integer)
        ' 書込データコマンド作成・送信
        SendMessage(CreateMessage(Devices))
        ' The reply from SendMessage is not examined, and an empty list is always returned.
        Return New List(Of Integer)
    End Function

    Private Function CreateMessage(Devices As RecipeEditorViaMC3eJet.MelsecCommunication.WordDeviceCollection) As Byte()
        Dim result As New List(Of Byte)
        ' Each count occupies one byte, so only the low byte of a larger count is kept.
        Dim SingleWordCount As Byte() = DeviceConverter.EncodeHeaderByte(Devices.SingleWordDevices.Count, 1, False)
        Dim DoubleWordCount As Byte() = DeviceConverter.EncodeHeaderByte(Devices.DoubleWordDevices.Count, 1, False)
        ' DataLength(AccessModeFlags.Write) must equal the total of the GetBytes(Write) arrays
        ' added below, or the length field will not match the body.
        _RequestDataBytes = DeviceConverter.EncodeHeaderByte(_WatchDogTimer.Length + _Command.Length + _SubCommand.Length + SingleWordCount.Length + DoubleWordCount.Length + Devices.DataLength(AccessModeFlags.Write), 2, True)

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

            .AddRange(SingleWordCount)
            .AddRange(DoubleWordCount)

            ' シングルワードデバイス要求設定部
            For Each dev As WordDeviceDefinition In Devices.SingleWordDevices
                .AddRange(dev.GetBytes(AccessModeFlags.Write))
            Next
            ' ダブルワードデバイス要求設定部
            For Each dev As WordDeviceDefinition In Devices.DoubleWordDevices
                .AddRange(dev.GetBytes(AccessModeFlags.Write))
            Next

        End With

        Return result.ToArray
    End Function

End Class
End Namespace
