' Reads a mixed set of one-word and two-word devices in a single request and returns their values
' keyed by address text. Read stores the collection in a field, builds the request from it and
' sends it; if a reply comes back, ReflectResponse parses it. The request lists every single-word
' entry before any double-word entry, and the reply is parsed in that same order, so the two
' methods must change together.
Option Explicit On
Imports System.Collections.Generic

Namespace MelsecCommunication
Public Class RandomWordReader
    Inherits PLCProtocol

    ''' <summary>
    ''' Set by Read before CreateMessage and ReflectResponse run, since both read it.
    ''' </summary>
    Private _ReadDevices As WordDeviceCollection
    Private _ResponseBuffer As Dictionary(Of String, Object)

    Public Sub New(MelsecCPU As RecipeEditorViaMC3eJet.MelsecCommunication.MelsecCPU)
        MyBase.New(MelsecCPU, &H403, AccessClassFlags.Word)
    End Sub

    Public Function Read(Devices As RecipeEditorViaMC3eJet.MelsecCommunication.WordDeviceCollection) As Dictionary(Of String, Object)
        _ReadDevices = Devices
        ' Reset on every call, so a missing reply returns an empty dictionary instead of the
        ' previous results.
        _ResponseBuffer = New Dictionary(Of String, Object)
        Dim msg As Byte() = CreateMessage()
        Dim result As Byte() = SendMessage(msg)
        If result Is Nothing = False Then
            ReflectResponse(result)
        End If
        Return _ResponseBuffer
    End Function

    Private Function CreateMessage() As Byte()
        Dim result As New List(Of Byte)
        Dim SingleWordCount As Byte() = DeviceConverter.EncodeHeaderByte(_ReadDevices.SingleWordDevices.Count, 1, False)
        Dim DoubleWordCount As Byte() = DeviceConverter.EncodeHeaderByte(_ReadDevices.DoubleWordDevices.Count, 1, False)
        ' The length field, least significant byte first, counts the watch dog timer, command,
        ' subcommand, both count bytes and the device entries, all of which follow it.
        _RequestDataBytes = DeviceConverter.EncodeHeaderByte(_WatchDogTimer.Length + _Command.Length + _SubCommand.Length + SingleWordCount.Length + DoubleWordCount.Length + _ReadDevices.DataLength(AccessModeFlags.Read), 2, True)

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

            ' Single-word entries must precede double-word entries to match the two counts above
            ' and the parse order in ReflectResponse.
            For Each dev As WordDeviceDefinition In _ReadDevices.SingleWordDevices
                .AddRange(dev.GetBytes(AccessModeFlags.Read))
            Next
            'ダブルワードデバイス要求設定部
            For Each dev As WordDeviceDefinition In _ReadDevices.DoubleWordDevices
                .AddRange(dev.GetBytes(AccessModeFlags.Read))
            Next

        End With

        Return result.ToArray
    End Function

    Private Sub ReflectResponse(Response As Byte())
        Dim responseparser As New DataBuilder(Response)
        _ResponseBuffer = New Dictionary(Of String, Object)
        For Each wdd As WordDeviceDefinition In _ReadDevices.Items
            ' Every requested address gets a key with Nothing up front, so a device whose type is
            ' not handled below still appears in the result; duplicate addresses share one key.
            If _ResponseBuffer.ContainsKey(wdd.Address.ToString) = False Then
                _ResponseBuffer.Add(wdd.Address.ToString, Nothing)
            End If
        Next

        ' Values are taken from the parser one after another, in the same order the entries were
        ' written to the request.
        For Each dev As WordDeviceDefinition In _ReadDevices.SingleWordDevices
            Select Case True
                ' Types are compared exactly, so a subclass of UInt16Device or Int16Device is not
                ' recognised and its value stays Nothing.
                Case dev.GetType Is GetType(UInt16Device)
                    _ResponseBuffer(dev.Address.ToString) = responseparser.GetUInt16
                Case dev.GetType Is GetType(Int16Device)
                    _ResponseBuffer(dev.Address.ToString) = responseparser.GetInt16
            End Select
        Next

        For Each dev As WordDeviceDefinition In _ReadDevices.DoubleWordDevices
            Select Case True
                Case dev.GetType Is GetType(UInt32Device)
                    _ResponseBuffer(dev.Address.ToString) = responseparser.GetUInt32
                Case dev.GetType Is GetType(Int32Device)
                    _ResponseBuffer(dev.Address.ToString) = responseparser.GetInt32
                Case dev.GetType Is GetType(SingleFloatDevice)
                    _ResponseBuffer(dev.Address.ToString) = responseparser.GetSingle
            End Select
        Next

    End Sub


End Class
End Namespace
