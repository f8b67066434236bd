' Models MELSEC PLC word and bit addresses, typed devices that carry a value, and a byte buffer
' for packing and unpacking PLC data. WordAddress and BitAddress check each offset against a
' per-device-code range when constructed and throw AddressParameterMismatchException when it is
' out of range. The typed devices pair an address with a value and turn it into request bytes
' through DeviceConverter: the offset comes first, then the device code, then the value bytes when
' writing. DataBuilder appends values to one internal byte list and reads values back out of it,
' throwing ConvertDataShortageException when too few bytes remain. The two collection classes
' group devices and add up the byte lengths of their requests.
Imports System.Collections.Generic
Imports System.Text
Namespace MelsecCommunication
    ''' <summary>
    ''' Mismatched encoding of Byte array, come up when recieved data is less than expected
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ConvertDataShortageException
        Inherits Exception
    End Class

    ''' <summary>
    ''' Mismatched Device Code and Address come up
    ''' </summary>
    ''' <remarks></remarks>
    Public Class AddressParameterMismatchException
        Inherits Exception
    End Class

    ''' <summary>
    ''' MELSEC 16bit address. 0x0000~0xFFFF
    ''' </summary>
    ''' <remarks></remarks>
    Public Class WordAddress
        ''' <summary>
        ''' CheckParameter runs before any field is assigned, so a rejected offset leaves no
        ''' half-built address; for example Offset 3000 with SD fails because SD allows 0 to 2047.
        ''' </summary>
        Public Sub New(ByVal Offset As Integer, ByVal DeviceCode As WordDeviceFlags)
            If CheckParameter(Offset, DeviceCode) = True Then
                Me._Offset = Offset
                Me._DeviceCode = DeviceCode
            Else
                Throw New AddressParameterMismatchException
            End If
        End Sub

        ''' <summary>
        ''' The offset and the device code are parsed from the same text in two separate
        ''' DeviceConverter calls, then go through the same range check as the numeric constructor.
        ''' </summary>
        Public Sub New(ByVal Address As String)
            Dim Offset = DeviceConverter.GetDeviceAddress(Address)
            Dim DeviceCode = DeviceConverter.GetWordDeviceCode(Address)
            If CheckParameter(Offset, DeviceCode) = True Then
                Me._Offset = Offset
                Me._DeviceCode = DeviceCode
            Else
                Throw New AddressParameterMismatchException
            End If
        End Sub

        ''' <summary>
        ''' Set only by the constructors, so a WordAddress that exists has already passed
        ''' CheckParameter.
        ''' </summary>
        Public ReadOnly Property Offset As Integer
        Public ReadOnly Property DeviceCode As WordDeviceFlags

        ''' <summary>
        ''' Convert MELSECデバイス表記
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            ' FlagEnumに表記を定義した場合、String(FullName)で取得できる
            Select Case Me.DeviceCode
                ' W offsets are written in hex and the others in decimal, so W with Offset 255
                ' gives "WFF". Hex produces uppercase digits with no leading zeros.
                Case WordDeviceFlags.W
                    Return Me.DeviceCode.ToString & Hex(Me.Offset)
                ' Every other word code prints its offset in decimal; D with Offset 100 gives
                ' "D100".
                Case Else
                    Return Me.DeviceCode.ToString & Me.Offset.ToString
            End Select
        End Function

        ''' <summary>
        ''' Check paremter valid range
        ''' </summary>
        ''' <param name="Offset"></param>
        ''' <param name="DeviceCode"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckParameter(ByVal Offset As Integer, ByVal DeviceCode As WordDeviceFlags) As Boolean
            ' Each range is inclusive at both ends. A code with no Case here drops through to
            ' False, so a new WordDeviceFlags member cannot be used until a range is added for it.
            Select Case DeviceCode
                Case WordDeviceFlags.SD
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case WordDeviceFlags.D
                    ' D has the widest range, up to 122287, so a D offset can be larger than
                    ' 65535.
                    If 0 <= Offset And Offset <= 122287 Then
                        Return True
                    End If
                Case WordDeviceFlags.W
                    If 0 <= Offset And Offset <= 8191 Then
                        Return True
                    End If
                Case WordDeviceFlags.TN
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case WordDeviceFlags.RTN
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case WordDeviceFlags.CN
                    If 0 <= Offset And Offset <= 1023 Then
                        Return True
                    End If
            End Select
            ' Reached for an offset outside its code's range and for any code not listed above.
            Return False
        End Function
    End Class

    ''' <summary>
    ''' WordDevice detination Class
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class WordDeviceDefinition
        ''' <summary>
        ''' DataLength is the value's byte count as supplied by the subclass; DataSize tells
        ''' single-word from double-word values and is what WordDeviceCollection filters on.
        ''' </summary>
        Public Sub New(ByVal Address As WordAddress, ByVal DataSize As DataSizeFlags, ByVal DataLength As Integer)
            Me._Address = Address
            Me._DataSize = DataSize
            Me._DataLength = DataLength
        End Sub
        Public ReadOnly Property Address As WordAddress
        Public ReadOnly Property DataSize As DataSizeFlags
        Public ReadOnly Property DataLength As Integer
        ''' <summary>
        ''' Reads and writes pass through the subclass hooks, which hold the value in its own typed
        ''' field; the base class stores no value of its own.
        ''' </summary>
        Public Property Value As Object
            Set(value As Object)
                Me.OnSetValue(value)
            End Set
            Get
                Return Me.OnGetValue
            End Get
        End Property
        Protected MustOverride Sub OnSetValue(ByVal Value As Object)
        Protected MustOverride Function OnGetValue() As Object
        ''' <summary>
        ''' Implementations return the address bytes, and in Write mode the value bytes follow them,
        ''' so a Read request is shorter than a Write request for the same device.
        ''' </summary>
        Public MustOverride Function GetBytes(ByVal AccessMode As AccessModeFlags) As Byte()
        ''' <summary>
        ''' Replaces the held value with one decoded from Source by the subclass's DeviceConverter
        ''' routine.
        ''' </summary>
        Public MustOverride Sub DecodeBytes(ByVal Source As List(Of Byte))
    End Class

    ''' <summary>
    ''' 16bit unsigned integer
    ''' </summary>
    ''' <remarks></remarks>
    Public Class UInt16Device
        Inherits WordDeviceDefinition
        Public Sub New(ByVal Address As WordAddress, ByVal InitialValue As UInt16)
            ' The length comes from encoding zero, so DataLength follows whatever byte count
            ' DeviceConverter produces for a UInt16 without a hard-coded number.
            MyBase.New(Address, DataSizeFlags.SingleWord, DeviceConverter.UInt16ToByteArray(0).Length)
            Me._Value = InitialValue
        End Sub
        Private Dim _Value As UInt16
        Protected Overrides Sub OnSetValue(Value As Object)
            ' CType on an Object converts at run time; a value that does not fit, such as 70000,
            ' throws OverflowException, and text that is not a number throws InvalidCastException.
            Me._Value = CType(Value, UInt16)
        End Sub
        Protected Overrides Function OnGetValue() As Object
            Return Me._Value
        End Function
        Public Overrides Sub DecodeBytes(Source As List(Of Byte))
            ' The whole list goes to DeviceConverter with the flag True; how many bytes it reads
            ' or removes is decided there.
            Me._Value = DeviceConverter.ByteToUInt16(Source, True)
        End Sub
        Public Overrides Function GetBytes(AccessMode As AccessModeFlags) As Byte()
            Dim Data As New List(Of Byte)
            ' Offset and device code are added in that order, and the device code always comes
            ' after the offset; the numbers 3 and 1 with True and False are the arguments
            ' DeviceConverter expects for each part.
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.Offset, 3, True))
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.DeviceCode, 1, False))
            ' Value bytes are added only for Write. For any other mode the result is just the
            ' address part.
            If AccessMode = AccessModeFlags.Write Then
                ' need reverse if little data sent.
                Dim Value As Byte() = DeviceConverter.UInt16ToByteArray(Me._Value)
                Value.Reverse()
                Data.AddRange(Value)
            End If
            Return Data.ToArray
        End Function
    End Class

    ''' <summary>
    ''' 16bit signed integer
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Int16Device
        Inherits WordDeviceDefinition
        Public Sub New(ByVal Address As WordAddress, ByVal InitialValue As Int16)
            ' Int16Device has the same layout as UInt16Device; only the value type and the
            ' converter routines differ.
            MyBase.New(Address, DataSizeFlags.SingleWord, DeviceConverter.Int16ToByteArray(0).Length)
            Me._Value = InitialValue
        End Sub
        Private Dim _Value As Int16
        Protected Overrides Sub OnSetValue(Value As Object)
            Me._Value = CType(Value, Int16)
        End Sub
        Protected Overrides Function OnGetValue() As Object
            Return Me._Value
        End Function
        Public Overrides Sub DecodeBytes(Source As List(Of Byte))
            Me._Value = DeviceConverter.ByteToInt16(Source, True)
        End Sub
        Public Overrides Function GetBytes(AccessMode As AccessModeFlags) As Byte()
            Dim Data As New List(Of Byte)
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.Offset, 3, True))
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.DeviceCode, 1, False))
            If AccessMode = AccessModeFlags.Write Then
                Dim Value As Byte() = DeviceConverter.Int16ToByteArray(Me._Value)
                Value.Reverse()
                Data.AddRange(Value)
            End If
            Return Data.ToArray
        End Function
    End Class

    ''' <summary>
    ''' 32bit unsigned integer
    ''' </summary>
    ''' <remarks></remarks>
    Public Class UInt32Device
        Inherits WordDeviceDefinition
        Public Sub New(ByVal Address As WordAddress, ByVal InitialValue As UInt32)
            ' Marked DoubleWord, so WordDeviceCollection lists this device under DoubleWordDevices
            ' and not SingleWordDevices.
            MyBase.New(Address, DataSizeFlags.DoubleWord, DeviceConverter.UInt32ToByteArray(0).Length)
            Me._Value = InitialValue
        End Sub
        Private Dim _Value As UInt32
        Protected Overrides Sub OnSetValue(Value As Object)
            Me._Value = CType(Value, UInt32)
        End Sub
        Protected Overrides Function OnGetValue() As Object
            Return Me._Value
        End Function
        Public Overrides Sub DecodeBytes(Source As List(Of Byte))
            Me._Value = DeviceConverter.ByteToUInt32(Source, True)
        End Sub
        Public Overrides Function GetBytes(AccessMode As AccessModeFlags) As Byte()
            Dim Data As New List(Of Byte)
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.Offset, 3, True))
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.DeviceCode, 1, False))
            If AccessMode = AccessModeFlags.Write Then
                Dim Value As Byte() = DeviceConverter.UInt32ToByteArray(Me._Value)
                Value.Reverse()
                Data.AddRange(Value)
            End If
            Return Data.ToArray
        End Function
    End Class

    ''' <summary>
    ''' 32bit signed integer
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Int32Device
        Inherits WordDeviceDefinition
        Public Sub New(ByVal Address As WordAddress, ByVal InitialValue As Int32)
            ' Signed counterpart of UInt32Device, also DoubleWord.
            MyBase.New(Address, DataSizeFlags.DoubleWord, DeviceConverter.Int32ToByteArray(0).Length)
            Me._Value = InitialValue
        End Sub
        Private Dim _Value As Int32
        Protected Overrides Sub OnSetValue(Value As Object)
            Me._Value = CType(Value, Int32)
        End Sub
        Protected Overrides Function OnGetValue() As Object
            Return Me._Value
        End Function
        Public Overrides Sub DecodeBytes(Source As List(Of Byte))
            Me._Value = DeviceConverter.ByteToInt32(Source, True)
        End Sub
        Public Overrides Function GetBytes(AccessMode As AccessModeFlags) As Byte()
            Dim Data As New List(Of Byte)
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.Offset, 3, True))
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.DeviceCode, 1, False))
            If AccessMode = AccessModeFlags.Write Then
                Dim Value As Byte() = DeviceConverter.Int32ToByteArray(Me._Value)
                Value.Reverse()
                Data.AddRange(Value)
            End If
            Return Data.ToArray
        End Function
    End Class

    ''' <summary>
    ''' 32bit single float number
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SingleFloatDevice
        Inherits WordDeviceDefinition
        Public Sub New(ByVal Address As WordAddress, ByVal InitialValue As Single)
            ' A Single is marked DoubleWord like the 32-bit integers, and its byte length comes
            ' from encoding 0 as a Single.
            MyBase.New(Address, DataSizeFlags.DoubleWord, DeviceConverter.SingleToByteArray(0).Length)
            Me._Value = InitialValue
        End Sub
        Private Dim _Value As Single
        Protected Overrides Sub OnSetValue(Value As Object)
            ' A Double or text set through Value is converted to Single here, so precision may be
            ' lost at assignment and not later.
            Me._Value = CType(Value, Single)
        End Sub
        Protected Overrides Function OnGetValue() As Object
            Return Me._Value
        End Function
        Public Overrides Sub DecodeBytes(Source As List(Of Byte))
            ' Decodes the float from Source with the same True flag as the integer devices.
            Me._Value = DeviceConverter.ByteToSingle(Source, True)
        End Sub
        Public Overrides Function GetBytes(AccessMode As AccessModeFlags) As Byte()
            Dim Data As New List(Of Byte)
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.Offset, 3, True))
            Data.AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.DeviceCode, 1, False))
            If AccessMode = AccessModeFlags.Write Then
                Dim Value As Byte() = DeviceConverter.SingleToByteArray(Me._Value)
                Value.Reverse()
                Data.AddRange(Value)
            End If
            Return Data.ToArray
        End Function
    End Class

    ''' <summary>
    ''' Melsec 1bit address. 
    ''' Device code indicate DEC (M0000 ~ M8191, etc)
    ''' but Bit number is came out HEX.
    ''' Offset + Bit number address to HEX
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BitAddress
        ''' <summary>
        ''' Bit address, set Address value by HEX
        ''' </summary>
        ''' <param name="Offset">Word device 16bit address(DEC) * 16 + Bit address(HEX)</param>
        ''' <param name="DeviceCode">Bit device code</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Offset As Integer, ByVal DeviceCode As BitDeviceFlags)
            ' The device code is checked against the offset here just as in WordAddress; an offset
            ' outside the code's range throws before any field is set.
            If CheckParameter(Offset, DeviceCode) = True Then
                Me._DeviceCode = DeviceCode
                Me._Offset = Offset
            Else
                Throw New AddressParameterMismatchException
            End If
        End Sub
        ''' <summary>
        ''' Bit address alternate method (Channel * 16 + Address -> Offset)
        ''' </summary>
        ''' <param name="Channel"></param>
        ''' <param name="Offset"></param>
        ''' <param name="DeviceCode"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Channel As Integer, ByVal Offset As Integer, ByVal DeviceCode As BitDeviceFlags)
            ' Channel and bit are combined before the check: Channel 2 with Offset 5 gives 37.
            ' Offset is not limited to 0 to 15, so Channel 2 with Offset 20 gives 52, the same as
            ' Channel 3 with Offset 4.
            Me.New(Channel * 16 + Offset, DeviceCode)
        End Sub
        ''' <summary>
        ''' String have to be HEX
        ''' </summary>
        ''' <param name="Address"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal Address As String)
            ' Offset and device code are parsed from the text by DeviceConverter and then go
            ' through the same range check as the numeric constructor.
            Dim Offset = DeviceConverter.GetDeviceAddress(Address)
            Dim DeviceCode = DeviceConverter.GetBitDeviceCode(Address)
            If CheckParameter(Offset, DeviceCode) = True Then
                Me._Offset = Offset
                Me._DeviceCode = DeviceCode
            Else
                Throw New AddressParameterMismatchException
            End If
        End Sub

        Public ReadOnly Property Offset As Integer
        Public ReadOnly Property DeviceCode As BitDeviceFlags

        ''' <summary>
        ''' Convert MELSec address expression
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function ToString() As String
            ' FlagEnumに表記を定義した場合、String(FullName)で取得できる
            Select Case Me.DeviceCode
                ' X, Y and B print their offset in hex, so X with Offset 31 gives "X1F".
                Case BitDeviceFlags.X, BitDeviceFlags.Y, BitDeviceFlags.B
                    Return Me.DeviceCode.ToString & Hex(Me.Offset)
                ' All other bit codes print decimal, so M with Offset 100 gives "M100".
                Case Else
                    Return Me.DeviceCode.ToString & Me.Offset.ToString
            End Select
        End Function

        ''' <summary>
        ''' Check parameter valid range
        ''' </summary>
        ''' <param name="Offset"></param>
        ''' <param name="DeviceCode"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function CheckParameter(ByVal Offset As Integer, ByVal DeviceCode As BitDeviceFlags) As Boolean
            ' All bounds are inclusive; X, Y, M, L and B allow 0 to 8191, CS and CC stop at 1023,
            ' and the rest listed allow 0 to 2047.
            Select Case DeviceCode
                Case BitDeviceFlags.SM
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case BitDeviceFlags.X
                    If 0 <= Offset And Offset <= 8191 Then
                        Return True
                    End If
                Case BitDeviceFlags.Y
                    If 0 <= Offset And Offset <= 8191 Then
                        Return True
                    End If
                Case BitDeviceFlags.M
                    If 0 <= Offset And Offset <= 8191 Then
                        Return True
                    End If
                Case BitDeviceFlags.L
                    If 0 <= Offset And Offset <= 8191 Then
                        Return True
                    End If
                Case BitDeviceFlags.F
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case BitDeviceFlags.V
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case BitDeviceFlags.B
                    If 0 <= Offset And Offset <= 8191 Then
                        Return True
                    End If
                Case BitDeviceFlags.TS
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case BitDeviceFlags.TC
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case BitDeviceFlags.RTS
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case BitDeviceFlags.RTC
                    If 0 <= Offset And Offset <= 2047 Then
                        Return True
                    End If
                Case BitDeviceFlags.CS
                    If 0 <= Offset And Offset <= 1023 Then
                        Return True
                    End If
                Case BitDeviceFlags.CC
                    If 0 <= Offset And Offset <= 1023 Then
                        Return True
                    End If
            End Select
            ' Any code not named above is rejected, including bit codes added to BitDeviceFlags
            ' later.
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Bit device detination class
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class BitDeviceDefinition
        ''' <summary>
        ''' Only the address is kept here; the initial value is stored by the subclass.
        ''' </summary>
        Public Sub New(ByVal Address As BitAddress)
            Me._Address = Address
        End Sub
        Public ReadOnly Property Address As BitAddress
        ''' <summary>
        ''' Routed through the subclass hooks in the same way as WordDeviceDefinition.Value, but
        ''' typed as Boolean, so no run-time conversion takes place.
        ''' </summary>
        Public Property Value As Boolean
            Set(value As Boolean)
                Me.OnSetValue(value)
            End Set
            Get
                Return Me.OnGetValue
            End Get
        End Property
        Protected MustOverride Sub OnSetValue(ByVal Value As Boolean)
        Protected MustOverride Function OnGetValue() As Boolean
        ''' <summary>
        ''' No access mode is taken, so the result always includes the value byte, unlike the word
        ''' devices.
        ''' </summary>
        Public MustOverride Function GetBytes() As Byte()
    End Class

    ''' <summary>
    ''' ビットデバイス定義
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BitDevice
        Inherits BitDeviceDefinition
        Public Sub New(ByVal Address As BitAddress, ByVal InitialValue As Boolean)
            MyBase.New(Address)
            ' The initial value goes straight to the field and does not pass through OnSetValue.
            Me._Value = InitialValue
        End Sub
        Private Dim _Value As Boolean
        Protected Overrides Sub OnSetValue(Value As Boolean)
            Me._Value = Value
        End Sub

        Protected Overrides Function OnGetValue() As Boolean
            Return Me._Value
        End Function

        Public Overrides Function GetBytes() As Byte()
            Dim Data As New List(Of Byte)
            With Data
                .AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.Offset, 3, True))
                .AddRange(DeviceConverter.EncodeHeaderByte(Me.Address.DeviceCode, 1, False))
                ' The state is encoded as 1 for True and 0 for False after the offset and device
                ' code, so each bit device adds one value field to its request.
                .AddRange(DeviceConverter.EncodeHeaderByte(IIf(Me.Value = True, 1, 0), 1, False))
            End With
            Return Data.ToArray
        End Function
    End Class

    ''' <summary>
    ''' Byte Order Adaptive data builder
    ''' </summary>
    ''' <remarks></remarks>
    Public Class DataBuilder
        ''' <summary>
        ''' Starts with an empty buffer, for building data with the Set methods.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal Source As Byte())
            ' Copies the given bytes into the buffer, ready for the Get methods; later changes to
            ' Source do not reach the builder.
            Me._PLCBytes.AddRange(Source)
        End Sub
        ''' <summary>
        ''' PLCByteコレクション
        ''' </summary>
        ''' <remarks></remarks>
        Private Dim _PLCBytes As New List(Of Byte)
        ''' <summary>
        ''' Number of bytes in the buffer at this moment, counting those added by Set methods and
        ''' reduced by any removals.
        ''' </summary>
        Public ReadOnly Property Bytes As Integer
            Get
                Return Me._PLCBytes.Count
            End Get
        End Property

        ''' <summary>
        ''' DefaultEncoding definition
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DefaultEncoding As Encoding = PLCEncoding.ShiftJIS

        ''' <summary>
        ''' 16bit unsigned integer
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <remarks></remarks>
        Public Sub SetUInt16(ByVal Value As Object)
            ' Each Set method appends at the end of the buffer, so values come out in the order
            ' they were set.
            Me._PLCBytes.AddRange(DeviceConverter.UInt16ToByteArray(Value))
        End Sub
        ''' <summary>
        ''' 16bit integer
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <remarks></remarks>
        Public Sub SetInt16(ByVal Value As Object)
            Me._PLCBytes.AddRange(DeviceConverter.Int16ToByteArray(Value))
        End Sub
        ''' <summary>
        ''' 32bit unsigned integer
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <remarks></remarks>
        Public Sub SetUInt32(ByVal Value As Object)
            Me._PLCBytes.AddRange(DeviceConverter.UInt32ToByteArray(Value))
        End Sub
        ''' <summary>
        ''' 32bit integer
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <remarks></remarks>
        Public Sub SetInt32(ByVal Value As Object)
            Me._PLCBytes.AddRange(DeviceConverter.Int32ToByteArray(Value))
        End Sub
        ''' <summary>
        ''' 32bit single float number
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <remarks></remarks>
        Public Sub SetSingle(ByVal Value As Object)
            Me._PLCBytes.AddRange(DeviceConverter.SingleToByteArray(Value))
        End Sub
        ''' <summary>
        ''' 64bit double float number
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <remarks></remarks>
        Public Sub SetDouble(ByVal Value As Object)
            Me._PLCBytes.AddRange(DeviceConverter.DoubleToByteArray(Value))
        End Sub
        ''' <summary>
        ''' String set in DefaultEncoding
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <param name="FormatWords"></param>
        ''' <remarks></remarks>
        Public Sub SetString(ByVal Value As Object, ByVal FormatWords As UInt16)
            ' Uses DefaultEncoding as it stands at the time of the call, so changing
            ' DefaultEncoding afterwards does not alter bytes already added.
            Me.SetString(Value, FormatWords, DefaultEncoding)
        End Sub
        ''' <summary>
        ''' String set in designated string encoding
        ''' </summary>
        ''' <param name="Value"></param>
        ''' <param name="FormatWords"></param>
        ''' <param name="StringEncoding"></param>
        ''' <remarks></remarks>
        Public Sub SetString(ByVal Value As Object, ByVal FormatWords As UInt16, ByVal StringEncoding As Encoding)
            ' FormatWords is passed on to DeviceConverter with the text and the encoding, and the
            ' bytes it returns are appended as they are.
            Me._PLCBytes.AddRange(DeviceConverter.StringToByteArray(Value, FormatWords, StringEncoding))
        End Sub
        ''' <summary>
        ''' NULL data in designated word length
        ''' </summary>
        ''' <param name="WordCount"></param>
        ''' <remarks></remarks>
        Public Sub SetNull(ByVal WordCount As UInt16)
            ' Two bytes per word, so WordCount 3 appends six zero bytes; WordCount 0 appends
            ' nothing because the loop runs from 1 to 0.
            Dim ByteCount As Integer = WordCount * 2
            For i = 1 To ByteCount
                Me._PLCBytes.Add(&H0)
            Next
        End Sub
        ''' <summary>
        ''' Any length byte data set
        ''' </summary>
        ''' <param name="Values"></param>
        ''' <remarks></remarks>
        Public Sub SetAnyBytes(ByVal Values As Byte())
            ' The array is appended unchanged, with no padding to a whole word.
            Me._PLCBytes.AddRange(Values)
        End Sub

        ''' <summary>
        ''' Extract 16bit unsigned integer
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetUInt16() As UInt16
            ' The length is checked before decoding, so a buffer that is too short throws
            ' ConvertDataShortageException rather than an error from the converter.
            If Me._PLCBytes.Count < 2 Then Throw New ConvertDataShortageException
            Return DeviceConverter.ByteToUInt16(Me._PLCBytes, True)
        End Function
        ''' <summary>
        ''' Extract 16bit integer
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetInt16() As Int16
            If Me._PLCBytes.Count < 2 Then Throw New ConvertDataShortageException
            Return DeviceConverter.ByteToInt16(Me._PLCBytes, True)
        End Function
        ''' <summary>
        ''' Extract 32bit unsigned integer
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetUInt32() As UInt32
            If Me._PLCBytes.Count < 4 Then Throw New ConvertDataShortageException
            ' Needs at least 4 bytes; with only 2 left, after reading a UInt16 for example, this
            ' throws.
            Return DeviceConverter.ByteToUInt32(Me._PLCBytes, True)
        End Function
        ''' <summary>
        ''' Extract 32bit integer
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetInt32() As Int32
            If Me._PLCBytes.Count < 4 Then Throw New ConvertDataShortageException
            Return DeviceConverter.ByteToInt32(Me._PLCBytes, True)
        End Function
        ''' <summary>
        ''' Extract 32bit single float number
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetSingle() As Single
            If Me._PLCBytes.Count < 4 Then Throw New ConvertDataShortageException
            Return DeviceConverter.ByteToSingle(Me._PLCBytes, True)
        End Function
        ''' <summary>
        ''' Extract 64bit double float number
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDouble() As Double
            If Me._PLCBytes.Count < 8 Then Throw New ConvertDataShortageException
            ' A Double needs 8 bytes, the largest fixed size that DataBuilder reads.
            Return DeviceConverter.ByteToDouble(Me._PLCBytes, True)
        End Function
        ''' <summary>
        ''' Extract String (DefaultEncoding)
        ''' </summary>
        ''' <param name="FormatWords"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetString(ByVal FormatWords As UInt16) As String
            Return Me.GetString(FormatWords, DefaultEncoding)
        End Function
        ''' <summary>
        ''' Extract String
        ''' </summary>
        ''' <param name="FormatWords"></param>
        ''' <param name="StringEncoding"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetString(ByVal FormatWords As UInt16, ByVal StringEncoding As Encoding) As String
            ' FormatWords counts words, so FormatWords 5 needs at least 10 buffered bytes before
            ' the string is decoded with the given encoding.
            If Me._PLCBytes.Count < FormatWords * 2 Then Throw New ConvertDataShortageException
            Return DeviceConverter.ByteToString(Me._PLCBytes, FormatWords, StringEncoding, True)
        End Function
        ''' <summary>
        ''' Extract any length byte data
        ''' </summary>
        ''' <param name="WordCount"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetAnyBytes(ByVal WordCount As UInt16) As Byte()
            ' WordCount 2 needs 4 bytes. Data(3) declares indices 0 to 3, so the array holds
            ' exactly WordCount * 2 bytes, and WordCount 0 gives an empty array.
            If Me._PLCBytes.Count < WordCount * 2 Then Throw New ConvertDataShortageException
            Dim Data(WordCount * 2 - 1) As Byte
            Me._PLCBytes.CopyTo(0, Data, 0, WordCount * 2)
            ' The copied bytes are removed from the front of the buffer, so the next Get call
            ' starts at the byte after them.
            Me._PLCBytes.RemoveRange(0, WordCount * 2)
            Return Data
        End Function
        ''' <summary>
        ''' Return legacy Bytes Data
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function ToArray() As Byte()
            ' Returns a new array of the bytes that remain; changing it does not affect the
            ' buffer.
            Return Me._PLCBytes.ToArray
        End Function
    End Class

    ''' <summary>
    ''' Word device definition collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Class WordDeviceCollection
        ''' <summary>
        ''' Holds devices in the order they were added; the filtered lists and DataLength all
        ''' iterate it in that order.
        ''' </summary>
        Private _Devices As New List(Of WordDeviceDefinition)
        ''' <summary>
        ''' Returns the live list and not a copy, so adding to it or clearing it changes the
        ''' collection directly.
        ''' </summary>
        Public ReadOnly Property Items As List(Of WordDeviceDefinition)
            Get
                Return _Devices
            End Get
        End Property
        ''' <summary>
        ''' Builds a new list on every read holding only the SingleWord devices, in their original
        ''' order; changing the returned list does not change the collection.
        ''' </summary>
        Public ReadOnly Property SingleWordDevices As List(Of WordDeviceDefinition)
            Get
                Dim Devices As New List(Of WordDeviceDefinition)
                For Each Item In _Devices
                    If Item.DataSize = DataSizeFlags.SingleWord Then
                        Devices.Add(Item)
                    End If
                Next
                Return Devices
            End Get
        End Property
        ''' <summary>
        ''' Same as SingleWordDevices but keeps DoubleWord devices, meaning the 32-bit integers and
        ''' the floats.
        ''' </summary>
        Public ReadOnly Property DoubleWordDevices As List(Of WordDeviceDefinition)
            Get
                Dim Devices As New List(Of WordDeviceDefinition)
                For Each Item In _Devices
                    If Item.DataSize = DataSizeFlags.DoubleWord Then
                        Devices.Add(Item)
                    End If
                Next
                Return Devices
            End Get
        End Property
        ''' <summary>
        ''' Calls GetBytes on every device and adds up the lengths, so the total depends on the
        ''' mode: in Write mode each device adds its value bytes on top of the address bytes. An
        ''' empty collection gives 0.
        ''' </summary>
        Public Function DataLength(ByVal AccessMode As AccessModeFlags) As Integer
            Dim Length = 0
            For Each Item In Me._Devices
                Length += Item.GetBytes(AccessMode).Length
            Next
            Return Length
        End Function
        ''' <summary>
        ''' One overload per concrete device type lets only these five types in through Add.
        ''' </summary>
        Public Sub Add(ByVal WordDevice As UInt16Device)
            Me._Devices.Add(WordDevice)
        End Sub
        Public Sub Add(ByVal WordDevice As Int16Device)
            Me._Devices.Add(WordDevice)
        End Sub
        Public Sub Add(ByVal WordDevice As UInt32Device)
            Me._Devices.Add(WordDevice)
        End Sub
        Public Sub Add(ByVal WordDevice As Int32Device)
            Me._Devices.Add(WordDevice)
        End Sub
        Public Sub Add(ByVal WordDevice As SingleFloatDevice)
            Me._Devices.Add(WordDevice)
        End Sub
    End Class

    ''' <summary>
    ''' Bit device definition collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BitDeviceCollection
        ''' <summary>
        ''' Stores the concrete BitDevice type, in the order the devices were added.
        ''' </summary>
        Private _Devices As New List(Of BitDevice)
        Public ReadOnly Property Items As List(Of BitDevice)
            Get
                Return _Devices
            End Get
        End Property
        ''' <summary>
        ''' Adds up the full GetBytes length of each bit device, value byte included, since bit
        ''' requests take no access mode; an empty collection gives 0.
        ''' </summary>
        Public Function DataLength() As Integer
            Dim Length = 0
            For Each Item In Me._Devices
                Length += Item.GetBytes.Length
            Next
            Return Length
        End Function
        ''' <summary>
        ''' Appends the device without checking whether the same address is already present.
        ''' </summary>
        Public Sub Add(ByVal BitDevice As BitDevice)
            Me._Devices.Add(BitDevice)
        End Sub
    End Class
End Namespace
