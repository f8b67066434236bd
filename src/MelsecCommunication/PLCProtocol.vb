' Base class for the bit and word readers and writers. It builds the fixed header fields of a
' binary request frame once per instance and exchanges frames over the TCP client held by
' MelsecCPU. The constructor sets the fields that stay the same for the instance. A subclass must
' call SetStartAddress and SetDeviceCode and fill the device count and request length before it
' assembles a frame, then pass the bytes to SendMessage. Field widths depend on the CPU platform,
' read from MelsecCPU on each call. Disposing an instance leaves the connection open, since
' MelsecCPU owns it.
Imports System.Net.Sockets

Namespace MelsecCommunication
Public MustInherit Class PLCProtocol
    Implements System.IDisposable
    ''' <summary>
    ''' Header values sent in every request. The reply is checked against the same values, and
    ''' MC3EResponse is the subheader it must carry.
    ''' </summary>
    Protected Const DefaultSubheader As Integer = &H5000
    Protected Const DefaultNetworkNumber As Integer = &H0
    Protected Const DefaultPCNumber As Integer = &HFF
    Protected Const DefaultDestinationIONumber As Integer = &H3FF
    Protected Const DefaultDestinationStationNumber As Integer = &H0
    Protected Const DefaultWatchDogTimer As Integer = &H10
    Protected Const MC3EResponse As Integer = &HD000

#Region "Disposable Support"
    Private disposedValue As Boolean

    ''' <summary>
    ''' No resources are held here, so this only records that disposal happened.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
            End If

            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "Properties & Fields"
    Protected _MelsecCPU As MelsecCPU
    Protected _Subheader As Byte()
    Protected _NetworkNumber As Byte()
    Protected _PCNumber As Byte()
    Protected _DestinationIONumber As Byte()
    Protected _DestinationStationNumber As Byte()
    Protected _WatchDogTimer As Byte()
    Protected _Command As Byte()
    Protected _SubCommand As Byte()
    Protected _StartAddress As Byte()
    Protected _DeviceCode As Byte()
    Protected _RequestDataBytes As Byte()
    Protected _AccessDeviceCount As Byte()

#End Region
    ''' <summary>
    ''' The subclass supplies the command; the subcommand comes from the platform and access class.
    ''' Q series uses 0 for words and 1 for bits, R series uses 2 and 3. Any other platform or
    ''' access class throws, so no instance exists with an unknown platform.
    ''' </summary>
    Public Sub New(MelsecCPU As MelsecCPU, Command As Integer, AccessClass As AccessClassFlags)
        _MelsecCPU = MelsecCPU
        _Subheader = DeviceConverter.EncodeHeaderByte(DefaultSubheader, 2, False)
        _NetworkNumber = DeviceConverter.EncodeHeaderByte(DefaultNetworkNumber, 1, False)
        _PCNumber = DeviceConverter.EncodeHeaderByte(DefaultPCNumber, 1, False)
        _DestinationIONumber = DeviceConverter.EncodeHeaderByte(DefaultDestinationIONumber, 2, True)
        _DestinationStationNumber = DeviceConverter.EncodeHeaderByte(DefaultDestinationStationNumber, 1, False)
        _WatchDogTimer = DeviceConverter.EncodeHeaderByte(DefaultWatchDogTimer, 2, True)
        _Command = DeviceConverter.EncodeHeaderByte(Command, 2, True)

        Select Case _MelsecCPU.Platform
            Case CPUTypeFlags.QSeries
                Select Case AccessClass
                    Case AccessClassFlags.Word
                        _SubCommand = DeviceConverter.EncodeHeaderByte(&H0, 2, True)

                    Case AccessClassFlags.Bit
                        _SubCommand = DeviceConverter.EncodeHeaderByte(&H1, 2, True)

                    Case Else
                        Throw New Exception

                End Select

            Case CPUTypeFlags.RSeries
                Select Case AccessClass
                    Case AccessClassFlags.Word
                        _SubCommand = DeviceConverter.EncodeHeaderByte(&H2, 2, True)

                    Case AccessClassFlags.Bit
                        _SubCommand = DeviceConverter.EncodeHeaderByte(&H3, 2, True)

                    Case Else
                        Throw New Exception

                End Select

            Case Else
                Throw New Exception

        End Select

    End Sub

    ''' <summary>
    ''' Q series frames carry a 3-byte start address and R series frames a 4-byte one.
    ''' </summary>
    Protected Sub SetStartAddress(StartAddress As Integer)
        Select Case _MelsecCPU.Platform
            Case CPUTypeFlags.QSeries
                _StartAddress = DeviceConverter.EncodeHeaderByte(StartAddress, 3, True)

            Case CPUTypeFlags.RSeries
                _StartAddress = DeviceConverter.EncodeHeaderByte(StartAddress, 4, True)

        End Select

    End Sub
    ''' <summary>
    ''' The device code is 1 byte on Q series and 2 on R series. With the start address, the fixed
    ''' part of a read request counted from the watchdog timer is 2+2+2+3+1+2 = 12 bytes on Q series
    ''' and 2+2+2+4+2+2 = 14 on R series.
    ''' </summary>
    Protected Sub SetDeviceCode(DeviceCode As Integer)
        Select Case _MelsecCPU.Platform
            Case CPUTypeFlags.QSeries
                _DeviceCode = DeviceConverter.EncodeHeaderByte(DeviceCode, 1, False)

            Case CPUTypeFlags.RSeries
                _DeviceCode = DeviceConverter.EncodeHeaderByte(DeviceCode, 2, True)

        End Select

    End Sub

    ''' <summary>
    ''' Sends one frame and reads the whole reply, giving up when it is not all in within 15
    ''' seconds of sending. Returns the bytes after the end code, or Nothing when an echoed
    ''' header field differs or the end code is not zero.
    ''' </summary>
    Protected Function SendMessage(Message As Byte()) As Byte()
        Dim RcvBuffer As Byte()
        Dim Response As New List(Of Byte)
        Dim ValidationStatus As Boolean = True
        Dim EndCode As Integer
        Dim TimeOut As Date
        Dim TimeOutSeconds As Integer = 15

        ' The timeout clock starts after the write and covers every segment of the reply, not each
        ' read separately.
        _MelsecCPU.CommClient.GetStream.Write(Message, 0, Message.Length)
        TimeOut = Now

        ' Application.DoEvents keeps the window responsive while waiting, so UI handlers, timer
        ' ticks included, can run before this returns.
        ' A reply may arrive in several TCP segments, so reading goes on until the nine header
        ' bytes and the count that its length field gives are all in.
        Do
            Do While _MelsecCPU.CommClient.Available <= 0
                ' A timeout ends in a plain Exception, which passes out through the subclass Read
                ' or Write.
                If TimeOut.AddSeconds(TimeOutSeconds) < Now Then Throw New Exception
                Application.DoEvents()
            Loop

            ' Only the bytes already available are read, so the stream read does not block waiting
            ' for more.
            ReDim RcvBuffer(_MelsecCPU.CommClient.Available - 1)
            _MelsecCPU.CommClient.GetStream.Read(RcvBuffer, 0, RcvBuffer.Length)
            Response.AddRange(RcvBuffer)
        Loop While Response.Count < 9 OrElse Response.Count - 9 < DeviceConverter.DecodeHeaderByte({Response(7), Response(8)}, True)

        ' Each header field is checked and then removed, so Response(0) always points at the next
        ' field. Example: a one-word read reply has length field 4 and 13 bytes in all. After the
        ' nine header bytes and two end-code bytes, two data bytes are returned.
        ValidationStatus = ValidationStatus _
            And DeviceConverter.DecodeHeaderByte({Response(0), Response(1)}, False) = MC3EResponse
        Response.RemoveRange(0, 2)
        ValidationStatus = ValidationStatus _
            And DeviceConverter.DecodeHeaderByte({Response(0)}, False) = DefaultNetworkNumber
        Response.RemoveRange(0, 1)
        ValidationStatus = ValidationStatus _
            And DeviceConverter.DecodeHeaderByte({Response(0)}, False) = DefaultPCNumber
        Response.RemoveRange(0, 1)
        ValidationStatus = ValidationStatus _
             And DeviceConverter.DecodeHeaderByte({Response(0), Response(1)}, True) = DefaultDestinationIONumber
        Response.RemoveRange(0, 2)
        ValidationStatus = ValidationStatus _
            And DeviceConverter.DecodeHeaderByte({Response(0)}, False) = DefaultDestinationStationNumber
        Response.RemoveRange(0, 1)
        ' The length field must equal the bytes that follow it exactly, so bytes read past the
        ' declared length make the reply fail validation.
        ValidationStatus = ValidationStatus _
            And Response.Count - 2 = DeviceConverter.DecodeHeaderByte({Response(0), Response(1)}, True)
        Response.RemoveRange(0, 2)

        If ValidationStatus Then
            ' Any nonzero end code makes the call return Nothing.
            EndCode = DeviceConverter.DecodeHeaderByte({Response(0), Response(1)}, True)
            Response.RemoveRange(0, 2)
            If EndCode = 0 Then
                Return Response.ToArray

            Else
                Return Nothing

            End If

        Else
            Return Nothing

        End If

    End Function

End Class
End Namespace
