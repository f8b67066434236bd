' Writes a block of word devices from a byte buffer, with shortcuts that first encode one numeric
' or string value. Each shortcut converts its value to bytes, wraps them in a DataBuilder and
' calls Write. CreateMessage fills the inherited header fields, derives the word count from the
' byte count and appends the bytes, and SendMessage performs the exchange.
Imports System.Net.Sockets
Imports System.Text

Namespace MelsecCommunication
Public Class WordWriter
    Inherits PLCProtocol

#Region "Quick operations"
    ''' <summary>
    ''' A 16-bit value fills one word.
    ''' </summary>
    Public Shared Function QuickWrite(MelsecCPU As MelsecCPU, Address As WordAddress, Value As UInt16) As List(Of Integer)
        Using AccessPoint As New WordWriter(MelsecCPU)

            Return AccessPoint.Write(Address, New DataBuilder(DeviceConverter.UInt16ToByteArray(Value)))

        End Using

    End Function

    Public Shared Function QuickWrite(MelsecCPU As MelsecCPU, Address As WordAddress, Value As Int16) As List(Of Integer)
        Using AccessPoint As New WordWriter(MelsecCPU)

            Return AccessPoint.Write(Address, New DataBuilder(DeviceConverter.Int16ToByteArray(Value)))

        End Using

    End Function

    ''' <summary>
    ''' A 32-bit value fills two words.
    ''' </summary>
    Public Shared Function QuickWrite(MelsecCPU As MelsecCPU, Address As WordAddress, Value As UInt32) As List(Of Integer)
        Using AccessPoint As New WordWriter(MelsecCPU)

            Return AccessPoint.Write(Address, New DataBuilder(DeviceConverter.UInt32ToByteArray(Value)))

        End Using

    End Function

    Public Shared Function QuickWrite(MelsecCPU As MelsecCPU, Address As WordAddress, Value As Int32) As List(Of Integer)
        Using AccessPoint As New WordWriter(MelsecCPU)

            Return AccessPoint.Write(Address, New DataBuilder(DeviceConverter.Int32ToByteArray(Value)))

        End Using

    End Function

    ''' <summary>
    ''' A Single is also 32 bits wide, so it fills two words.
    ''' </summary>
    Public Shared Function QuickWrite(MelsecCPU As MelsecCPU, Address As WordAddress, Value As Single) As List(Of Integer)
        Using AccessPoint As New WordWriter(MelsecCPU)

            Return AccessPoint.Write(Address, New DataBuilder(DeviceConverter.SingleToByteArray(Value)))

        End Using

    End Function

    ''' <summary>
    ''' A Double fills four words: 8 bytes give a device count of 4, and on R series the length
    ''' field becomes 14 + 8 = 22.
    ''' </summary>
    Public Shared Function QuickWrite(MelsecCPU As MelsecCPU, Address As WordAddress, Value As Double) As List(Of Integer)
        Using AccessPoint As New WordWriter(MelsecCPU)

            Return AccessPoint.Write(Address, New DataBuilder(DeviceConverter.DoubleToByteArray(Value)))

        End Using

    End Function

    ''' <summary>
    ''' FormatWords goes to the converter together with the text and encoding; the bytes the
    ''' converter produces are what gets written.
    ''' </summary>
    Public Shared Function QuickWrite(MelsecCPU As MelsecCPU, Address As WordAddress, Value As String, FormatWords As UInt16, Encoding As Encoding) As List(Of Integer)
        Using AccessPoint As New WordWriter(MelsecCPU)

            Return AccessPoint.Write(Address, New DataBuilder(DeviceConverter.StringToByteArray(Value, FormatWords, Encoding)))

        End Using

    End Function

#End Region

    Public Sub New(MelsecCPU As MelsecCPU)
        ' Uses the same command as BitWriter; the Word access class selects the word subcommand.
        MyBase.New(MelsecCPU, &H1401, AccessClassFlags.Word)

    End Sub


    Public Function Write(StartAddress As WordAddress, WriteData As DataBuilder) As List(Of Integer)
        SendMessage(CreateMessage(StartAddress, WriteData.ToArray))

        Return New List(Of Integer)
    End Function
    Private Function CreateMessage(StartAddress As WordAddress, WriteData As Byte()) As Byte()
        Dim Message As New List(Of Byte)

        ' The platform-sized start address and device code must be set before the length below
        ' adds up their widths.
        SetStartAddress(StartAddress.Offset)
        SetDeviceCode(StartAddress.DeviceCode)
        ' Each word is two bytes, so the device count is the byte count halved; a Double's 8 bytes
        ' become 4.
        _AccessDeviceCount = DeviceConverter.EncodeHeaderByte(CInt(WriteData.Count / 2), 2, True)

        ' The payload bytes are counted into the length field on top of the fixed fields, so the
        ' length field matches everything written after it.
        _RequestDataBytes = DeviceConverter.EncodeHeaderByte(_WatchDogTimer.Length + _Command.Length + _SubCommand.Length + _StartAddress.Length + _DeviceCode.Length + _AccessDeviceCount.Length + WriteData.Count(), 2, True)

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
            ' The payload is appended last, after the device count, in the order the converter
            ' produced it.
            .AddRange(WriteData)

        End With


        Return Message.ToArray

    End Function

End Class

End Namespace
