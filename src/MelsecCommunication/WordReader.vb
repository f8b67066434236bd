' Reads a block of word devices and returns the raw bytes, with shortcuts that turn one value into
' a number or a string. CreateMessage fills the inherited header fields for a word read, and
' SendMessage performs the exchange. The result is Nothing when the reply fails its header or
' end-code checks. The shortcuts apply the converter for the chosen type to the returned bytes.
Imports System.Net.Sockets
Imports System.Text

Namespace MelsecCommunication
Public Class WordReader
    Inherits PLCProtocol

#Region "Quick operations"
    ''' <summary>
    ''' The word count follows the type width: one word for 16-bit integers, two for 32-bit integers
    ''' and Single, four for Double. An unlisted type returns Nothing; opening the reader sends
    ''' nothing, so no traffic occurs.
    ''' </summary>
    Public Shared Function QuickRead(MelsecCPU As MelsecCPU, Address As WordAddress, NumericDataType As NumericDataTypeFlags) As Object
        Using AccessPoint As New WordReader(MelsecCPU)

            Select Case NumericDataType
                Case NumericDataTypeFlags.UnsignedSingleInt
                    Return DeviceConverter.ByteToUInt16(AccessPoint.Read(Address, 1))

                Case NumericDataTypeFlags.SignedSingleInt
                    Return DeviceConverter.ByteToInt16(AccessPoint.Read(Address, 1))

                Case NumericDataTypeFlags.UnsignedDoubleInt
                    Return DeviceConverter.ByteToUInt32(AccessPoint.Read(Address, 2))

                Case NumericDataTypeFlags.SignedDoubleInt
                    Return DeviceConverter.ByteToInt32(AccessPoint.Read(Address, 2))

                Case NumericDataTypeFlags.SingleFloat
                    Return DeviceConverter.ByteToSingle(AccessPoint.Read(Address, 2))

                Case NumericDataTypeFlags.DoubleFloat
                    Return DeviceConverter.ByteToDouble(AccessPoint.Read(Address, 4))

                Case Else
                    Return Nothing

            End Select

        End Using

    End Function

    ''' <summary>
    ''' FormatWords words are read, so a valid reply gives the converter twice that many bytes.
    ''' </summary>
    Public Shared Function QuickRead(MelsecCPU As MelsecCPU, Address As WordAddress, FormatWords As UInt16, Encoding As Encoding) As String
        Using AccessPoint As New WordReader(MelsecCPU)

            Return DeviceConverter.ByteToString(AccessPoint.Read(Address, FormatWords), Encoding)

        End Using

    End Function

#End Region

    Public Sub New(MelsecCPU As MelsecCPU)
        ' Uses the same command as BitReader; the Word access class selects the word subcommand.
        MyBase.New(MelsecCPU, &H401, AccessClassFlags.Word)

    End Sub

    Public Function Read(StartAddress As WordAddress, RequestWordCount As Integer) As Byte()
        Return SendMessage(CreateMessage(StartAddress, RequestWordCount))
    End Function

    Private Function CreateMessage(StartAddress As WordAddress, RequestWordCount As Integer) As Byte()
        Dim Message As New List(Of Byte)

        ' The start address and device code are stored in inherited fields whose width depends on
        ' the platform, so they must be set before the request length below is computed from those
        ' widths.
        SetStartAddress(StartAddress.Offset)
        SetDeviceCode(StartAddress.DeviceCode)
        ' The device count is in words; the reply data then holds two bytes per word.
        _AccessDeviceCount = DeviceConverter.EncodeHeaderByte(RequestWordCount, 2, True)

        ' A read request has no payload, so the length covers only the fixed fields from the
        ' watchdog timer onward.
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

End Class
End Namespace
