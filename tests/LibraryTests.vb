Imports PlcStandIn
Imports RecipeEditorViaMC3eJet.MelsecCommunication

''' <summary>
''' xUnit makes a new instance for every test, so each test gets its own PlcServer with all device
''' memory zero.
''' </summary>
Public Class LibraryTests
    Implements IDisposable

    ''' <summary>
    ''' Port 0 lets the system pick a free port; Plc.Port reads the bound endpoint, so it is
    ''' meaningful only after Start.
    ''' </summary>
    Private ReadOnly Plc As New PlcServer(0)

    Public Sub New()
        Plc.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Plc.Stop()
    End Sub

    <Fact>
    Public Sub AddressesOfWXYAndBAreHexadecimal()
        ' W is hexadecimal, so "W1A" is 26 and 26 prints as "W1A"; D is decimal, and a lower-case
        ' device letter is accepted.
        Assert.Equal(26, New WordAddress("W1A").Offset)
        Assert.Equal("W1A", New WordAddress(26, WordDeviceFlags.W).ToString)
        Assert.Equal(100, New WordAddress("d100").Offset)
        Assert.Equal(WordDeviceFlags.SD, New WordAddress("SD10").DeviceCode)
        Assert.Equal(31, New BitAddress("X1F").Offset)
        Assert.Equal(16, New BitAddress("B10").Offset)
        ' Y is hexadecimal too, so 1 × 16 + 13 = 29 = &H1D prints as "Y1D", while M stays decimal.
        Assert.Equal("Y1D", New BitAddress(1, 13, BitDeviceFlags.Y).ToString)
        Assert.Equal("M37", New BitAddress(37, BitDeviceFlags.M).ToString)
    End Sub

    <Fact>
    Public Sub AddressesOutsideTheirRangeThrow()
        ' Too large an offset, non-numeric text, a device of the other kind and a negative offset
        ' all raise the same exception type.
        Assert.Throws(Of AddressParameterMismatchException)(Function() New WordAddress("D122288"))
        Assert.Throws(Of AddressParameterMismatchException)(Function() New WordAddress(8192, WordDeviceFlags.W))
        Assert.Throws(Of AddressParameterMismatchException)(Function() New WordAddress("Dxyz"))
        Assert.Throws(Of AddressParameterMismatchException)(Function() New WordAddress("M100"))
        Assert.Throws(Of AddressParameterMismatchException)(Function() New BitAddress("X2000"))
        Assert.Throws(Of AddressParameterMismatchException)(Function() New BitAddress(-1, BitDeviceFlags.M))
        Assert.Throws(Of AddressParameterMismatchException)(Function() New BitAddress("D100"))
    End Sub

    <Fact>
    Public Sub DataBuilderRoundTripsEveryType()
        Dim Data As New DataBuilder With {.DefaultEncoding = PLCEncoding.UTF8}
        Data.SetUInt16(65535)
        Data.SetInt16(-2)
        Data.SetUInt32(4000000000UI)
        Data.SetInt32(-70000)
        Data.SetSingle(1.5F)
        Data.SetDouble(-2.25R)
        Data.SetString("焼成", 4US, PLCEncoding.ShiftJIS)
        Data.SetString("ab", 2US)
        ' SetNull(1US) adds one zero word, so GetAnyBytes(2US) below returns that word followed by
        ' the bytes 1 and 2.
        Data.SetNull(1US)
        Data.SetAnyBytes({1, 2})

        Dim Back As New DataBuilder(Data.ToArray) With {.DefaultEncoding = PLCEncoding.UTF8}
        Assert.Equal(65535US, Back.GetUInt16)
        Assert.Equal(-2S, Back.GetInt16)
        Assert.Equal(4000000000UI, Back.GetUInt32)
        Assert.Equal(-70000, Back.GetInt32)
        Assert.Equal(1.5F, Back.GetSingle)
        Assert.Equal(-2.25R, Back.GetDouble)
        Assert.Equal("焼成", Back.GetString(4US, PLCEncoding.ShiftJIS))
        Assert.Equal("ab", Back.GetString(2US))
        Assert.Equal(New Byte() {0, 0, 1, 2}, Back.GetAnyBytes(2US))
        Assert.Equal(0, Back.Bytes)
    End Sub

    <Fact>
    Public Sub StringsKeepTheirLastWordZero()
        ' Three words hold six bytes but the last word stays zero, so only "MELS" of "MELSEC" fits
        ' and reading stops at that zero.
        Assert.Equal(New Byte() {&H4D, &H45, &H4C, &H53, 0, 0}, DeviceConverter.StringToByteArray("MELSEC", 3US, PLCEncoding.ShiftJIS))
        Assert.Equal("MELS", DeviceConverter.ByteToString(DeviceConverter.StringToByteArray("MELSEC", 3US, PLCEncoding.ShiftJIS), PLCEncoding.ShiftJIS))
    End Sub

    <Fact>
    Public Sub ShortBuffersThrow()
        ' Each buffer is one byte short: New Byte(6) has 7 bytes against the 8 of a Double, and
        ' New Byte(18) has 19 against the 20 of ten words.
        Assert.Throws(Of ConvertDataShortageException)(Function() New DataBuilder({1, 2, 3}).GetInt32)
        Assert.Throws(Of ConvertDataShortageException)(Function() New DataBuilder(New Byte(6) {}).GetDouble)
        Assert.Throws(Of ConvertDataShortageException)(Function() New DataBuilder(New Byte(18) {}).GetString(10US))
        Assert.Throws(Of ConvertDataShortageException)(Function() New DataBuilder({1}).GetAnyBytes(1US))
    End Sub

    <Fact>
    Public Sub BitsAndWordsConvertBothWays()
        ' Element i sets bit i, so {True, False, True} gives 1 + 4 = 5.
        Assert.Equal(5US, DeviceConverter.BitsToSingleWord({True, False, True}))
        Assert.Equal(&H80000001UI, DeviceConverter.BitsToDoubleWord(Enumerable.Range(0, 32).Select(Function(i) i = 0 OrElse i = 31).ToArray))
        Dim Bits As Boolean() = DeviceConverter.SingleWordToBits(&H8001US)
        Assert.Equal(16, Bits.Length)
        Assert.Equal({0, 15}, Enumerable.Range(0, 16).Where(Function(i) Bits(i)))
        Assert.True(DeviceConverter.DoubleWordToBits(&H80000000UI)(31))
    End Sub

    <Fact>
    Public Sub WordOperationTestsSetsResetsAndInverts()
        ' &H8 has only bit 3 set, so setting bit 0 gives &H9, and resetting or inverting bit 3
        ' gives zero.
        Assert.True(WordOperation.BitTest(&H8US, 3US))
        Assert.False(WordOperation.BitTest(&H8US, 2US))
        Assert.Equal(&H9US, WordOperation.BitSet(&H8US, 0US))
        Assert.Equal(&H0US, WordOperation.BitReset(&H8US, 3US))
        Assert.Equal(&H0US, WordOperation.BitInvert(&H8US, 3US))
        Assert.True(WordOperation.BitTest(&H80000000UI, 31US))
        Assert.Equal(&H80000008UI, WordOperation.BitInvert(&H8UI, 31US))
        Assert.Equal(&H7FFFFFFFUI, WordOperation.BitReset(&HFFFFFFFFUI, 31US))
    End Sub

    <Fact>
    Public Sub BitPositionsOutsideTheValueChangeNothing()
        ' A position at or past the width, 16 for a UShort and 32 for a UInteger, tests False and
        ' changes nothing.
        Assert.False(WordOperation.BitTest(&HFFFFUS, 16US))
        Assert.Equal(&H0US, WordOperation.BitSet(&H0US, 16US))
        Assert.False(WordOperation.BitTest(&HFFFFFFFFUI, 32US))
        Assert.Equal(&H1UI, WordOperation.BitInvert(&H1UI, 32US))
    End Sub

    ''' <summary>
    ''' PlcServer keys memory by device code and address alone, so whichever batch subcommand a
    ''' platform sends, its writes must read back through the other connection.
    ''' </summary>
    <Theory>
    <InlineData(CPUTypeFlags.QSeries)>
    <InlineData(CPUTypeFlags.RSeries)>
    Public Sub BatchReadAndWriteOfWordsAndBits(Platform As CPUTypeFlags)
        Using Cpu As MelsecCPU = ConnectedCpu(Plc.Port, Platform), QCpu As MelsecCPU = ConnectedCpu(Plc.Port)
            Dim Data As New DataBuilder
            ' An Int16 and a UInt32 take 1 + 2 = 3 words, the count read back below.
            Data.SetInt16(-5)
            Data.SetUInt32(123456)
            Using Writer As New WordWriter(Cpu)
                Writer.Write(New WordAddress("W1F0"), Data)
            End Using
            Using Writer As New BitWriter(Cpu)
                ' PlcServer packs bit data two to a byte, high nibble first, so these three bits
                ' travel in two bytes.
                Writer.Write(New BitAddress("B1F"), {True, False, True})
            End Using

            Using Reader As New WordReader(QCpu)
                Assert.Equal(Data.ToArray, Reader.Read(New WordAddress(&H1F0, WordDeviceFlags.W), 3))
            End Using
            ' An odd count comes back as exactly that many bits.
            Using Reader As New BitReader(Cpu)
                Assert.Equal({True, False, True}, Reader.Read(New BitAddress("B1F"), 3))
            End Using
            ' B21 is &H1F + 2, the third bit written, which was True.
            Assert.True(BitReader.QuickRead(QCpu, New BitAddress("B21")))
        End Using
    End Sub

    <Fact>
    Public Sub AReplyArrivingInPartsIsReadWhole()
        ' Relay passes each reply on in two halves 50 ms apart, so this passes only if the client
        ' keeps reading until the whole reply is in.
        Using Link As New Relay(Plc.Port), Cpu As MelsecCPU = ConnectedCpu(Link.Port)
            WordWriter.QuickWrite(Cpu, New WordAddress("D300"), 4000000000UI)
            Assert.Equal(4000000000UI, WordReader.QuickRead(Cpu, New WordAddress("D300"), NumericDataTypeFlags.UnsignedDoubleInt))
        End Using
    End Sub

    <Fact>
    Public Sub ARefusedRequestGivesNothing()
        ' PlcServer answers 0403 only with subcommand 0000 and refuses any other with a non-zero
        ' end code and no data; the reader must then return an empty dictionary rather than throw.
        Dim Devices As New WordDeviceCollection
        Devices.Add(New UInt16Device(New WordAddress("D0"), 0))

        Using Cpu As MelsecCPU = ConnectedCpu(Plc.Port, CPUTypeFlags.RSeries), Reader As New RandomWordReader(Cpu)
            Assert.Empty(Reader.Read(Devices))
        End Using
    End Sub

    <Fact>
    Public Sub FloatsByQuickAccessAndInRandomAccess()
        Using Cpu As MelsecCPU = ConnectedCpu(Plc.Port)
            WordWriter.QuickWrite(Cpu, New WordAddress("D200"), 3.5F)
            WordWriter.QuickWrite(Cpu, New WordAddress("D202"), -1.25R)
            Assert.Equal(3.5F, WordReader.QuickRead(Cpu, New WordAddress("D200"), NumericDataTypeFlags.SingleFloat))
            Assert.Equal(-1.25R, WordReader.QuickRead(Cpu, New WordAddress("D202"), NumericDataTypeFlags.DoubleFloat))

            Dim Devices As New WordDeviceCollection
            ' The float spans D210 and D211 and the UInt16 sits at D213, leaving D212 between them
            ' untouched.
            Devices.Add(New SingleFloatDevice(New WordAddress("D210"), 0.75F))
            Devices.Add(New UInt16Device(New WordAddress("D213"), 7))
            Using Writer As New RandomWordWriter(Cpu)
                Writer.Write(Devices)
            End Using
            Dim Result As Dictionary(Of String, Object)
            Using Reader As New RandomWordReader(Cpu)
                Result = Reader.Read(Devices)
            End Using

            ' Results are keyed by address text and keep each device's type: a Single for the
            ' float and a UShort for the UInt16.
            Assert.Equal(0.75F, Result("D210"))
            Assert.Equal(7US, Result("D213"))
            ' A batch read of D210 shows the random write stored the float in the same two-word
            ' layout that QuickWrite and QuickRead use.
            Assert.Equal(0.75F, WordReader.QuickRead(Cpu, New WordAddress("D210"), NumericDataTypeFlags.SingleFloat))
        End Using
    End Sub

End Class
