Imports PlcStandIn
Imports RecipeEditorViaMC3eJet.MelsecCommunication

''' <summary>
''' Each test starts a PlcServer, connects the window to it and opens a second connection, Cpu, to
''' read and set device memory directly.
''' </summary>
Public Class SampleMenuTests
    Implements IDisposable

    Private ReadOnly Plc As New PlcServer(0)
    Private ReadOnly Main As New frmMain
    Private ReadOnly Cpu As MelsecCPU

    Public Sub New()
        Plc.Start()
        Main.Show()
        Connect(Main, Plc.Port)
        Cpu = ConnectedCpu(Plc.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The test's own connection is closed first, then the window, and the server last.
        Cpu.Dispose()
        Main.Close()
        Plc.Stop()
    End Sub

    Private ReadOnly Property Monitor As frmDebugMonitor
        Get
            ' Single throws unless exactly one debug monitor is open.
            Return Application.OpenForms.OfType(Of frmDebugMonitor).Single
        End Get
    End Property

    ''' <summary>Opens the Sample menu, clicks Item and returns the lines it printed in the monitor.</summary>
    Private Function Run(Item As ToolStripMenuItem) As String()
        OpenMenu(Main.mnuSample)
        Dim Before As Integer = Monitor.txtMonitor.Lines.Length
        Item.PerformClick()
        ' Text ending in a line break gives a last empty entry in Lines; skipping Before − 1 keeps
        ' that last line, where new output may begin, and empty lines are then dropped, while
        ' Math.Max keeps the count from going below zero.
        Return Monitor.txtMonitor.Lines.Skip(Math.Max(Before - 1, 0)).Where(Function(Line) Line <> "").ToArray
    End Function

    Private Function ReadBits(Address As String, Count As Integer) As List(Of Boolean)
        Using Reader As New BitReader(Cpu)
            Return Reader.Read(New BitAddress(Address), Count)
        End Using
    End Function

    <Fact>
    Public Sub MonitorComesWithTheMenuAndItemsNeedAConnection()
        OpenMenu(Main.mnuSample)
        Assert.True(Monitor.Visible)
        ' The monitor's left edge sits on the main window's right edge.
        Assert.Equal(Main.Location.X + Main.Width, Monitor.Location.X)
        Assert.True(Main.mnuBitRandomReadSample.Enabled)

        Monitor.Close()
        Assert.False(Monitor.Visible)
        OpenMenu(Main.mnuComm)
        Main.mnuDisconnect.PerformClick()
        OpenMenu(Main.mnuSample)

        Assert.True(Monitor.Visible)
        ' After disconnecting, every sample item is disabled; the item text names any that is not.
        Assert.All(Main.mnuSample.DropDownItems.OfType(Of ToolStripMenuItem), Sub(Item) Assert.False(Item.Enabled, Item.Text))
    End Sub

    <Fact>
    Public Sub WordWriteSamplesWriteTheSameLayout()
        For Each Item As ToolStripMenuItem In {Main.mnuWordWriteSample1, Main.mnuWordWriteSample2, Main.mnuWordWriteSample3}
            ' Zeroing the area first keeps values left by the previous sample from passing the
            ' check.
            Run(Main.mnuFillSampleWordDevices0)
            Run(Item)

            Dim Data As DataBuilder
            Using Reader As New WordReader(Cpu)
                ' 14 words: 1 + 1 + 2 + 2 for the numbers, 4 and 3 for the strings, and one word
                ' past them.
                Data = New DataBuilder(Reader.Read(New WordAddress("D1000"), 14))
            End Using
            Assert.Equal(1234US, Data.GetUInt16)
            Assert.Equal(2345S, Data.GetInt16)
            Assert.Equal(3456UI, Data.GetUInt32)
            Assert.Equal(4567, Data.GetInt32)
            ' Four words take the six characters of "MELSEC" plus the zero last word.
            Assert.Equal("MELSEC", Data.GetString(4US, PLCEncoding.ShiftJIS))
            ' The last word of a string is always zero, so three words keep four characters.
            Assert.Equal("SYSM", Data.GetString(3US, PLCEncoding.ShiftJIS))
            Assert.Equal(0S, Data.GetInt16)
        Next
    End Sub

    <Fact>
    Public Sub WordReadSamplesAgree()
        Run(Main.mnuFillSampleWordDevices9999)
        ' Two words of 9999 read as one value give 9999 × 65536 + 9999 = 655304463.
        Dim Expected As String() = {"D1000 = 9999", "D1001 = 9999", "D1002 = 655304463", "D1004 = 655304463"}

        For Each Item As ToolStripMenuItem In {Main.mnuWordReadSample1, Main.mnuWordReadSample2, Main.mnuWordReadSample3}
            Assert.Equal(Expected, Run(Item).Take(4))
        Next

        Run(Main.mnuWordWriteSample1)
        ' The strings written by the first write sample start at D1006 and D1010.
        Assert.Equal({"D1006 = 'MELSEC'", "D1010 = 'SYSM'"}, Run(Main.mnuWordReadSample1).Skip(4).Take(2))
        Assert.Equal({"D1006 = 'MELSEC'", "D1010 = 'SYSM'"}, Run(Main.mnuWordReadSample3).Skip(4).Take(2))
    End Sub

    <Fact>
    Public Sub BitWriteSamplesWriteTheSamePattern()
        Dim Pattern As Boolean() = {True, False, True, True, False, True, False, True}
        For Each Item As ToolStripMenuItem In {Main.mnuBitWriteSample1, Main.mnuBitWriteSample2, Main.mnuBitWriteSample3}
            ' Clearing first keeps one sample's bits from passing the check for the next.
            Run(Main.mnuSetSampleBitDevicesFalse)
            Run(Item)
            Assert.Equal(Pattern, ReadBits("M1000", 8))
        Next
    End Sub

    <Fact>
    Public Sub BitReadSamplesPrintTheBits()
        Run(Main.mnuBitWriteSample1)
        Dim Expected As String() = {"M1000 = True", "M1001 = False", "M1002 = True", "M1003 = True", "M1004 = False", "M1005 = True", "M1006 = False", "M1007 = True", "Read bit data (1) done."}

        Assert.Equal(Expected, Run(Main.mnuBitReadSample1))
        ' Only the closing line differs between the two read samples.
        Expected(8) = "Read bit data (2) done."
        Assert.Equal(Expected, Run(Main.mnuBitReadSample2))
    End Sub

    <Fact>
    Public Sub WordRandomWriteAndReadMeetInTheMiddle()
        Run(Main.mnuFillSampleWordDevices9999)
        Run(Main.mnuWordRandomWriteSample)

        Assert.Equal({"D1000 = 1234", "D1002 = 2345", "D1004 = 3456", "D1007 = 4567"}, Run(Main.mnuWordRandomReadSample).Take(4))
        ' D1001, D1003 and D1006 are not written.
        Using Reader As New WordReader(Cpu)
            Dim Data As New DataBuilder(Reader.Read(New WordAddress("D1000"), 10))
            ' D1005 and D1008 read 0 because 3456 and 4567 went in as two-word values whose high
            ' word is zero.
            Assert.Equal({1234S, 9999S, 2345S, 9999S, 3456S, 0S, 9999S, 4567S, 0S, 9999S}, Enumerable.Range(0, 10).Select(Function(i) Data.GetInt16))
        End Using
    End Sub

    <Fact>
    Public Sub BitRandomWriteAndReadUseHexadecimalXAndY()
        Run(Main.mnuSetSampleBitDevicesTrue)
        Run(Main.mnuBitRandomWriteSample)

        ' Among the bits checked, the random write over all-True bits clears M1003, Y1A and Y1D; Y
        ' addresses count in hexadecimal, Y18 to Y1D.
        Assert.Equal({True, True, True, False, True, True}, ReadBits("M1000", 6))
        Assert.Equal({True, True, False, True, True, False}, ReadBits("Y18", 6))
        Dim Printed As String() = Run(Main.mnuBitRandomReadSample)
        ' Printed X and Y addresses are hexadecimal, as "Y1C" and "XA" show.
        Assert.Contains("Y12 = True", Printed)
        Assert.Contains("Y1C = True", Printed)
        Assert.Contains("Y1D = False", Printed)
        Assert.Contains("XA = False", Printed)
        Assert.Contains("M100 = False", Printed)
    End Sub

    <Fact>
    Public Sub FillAndSetCoverTheSampleAreas()
        ' The fill covers D1000 to D1029 and the set covers 32 bits from M1000 and from Y0, so the
        ' word and bit just past each area stay zero and False.
        Run(Main.mnuFillSampleWordDevices9999)
        Run(Main.mnuSetSampleBitDevicesTrue)

        Using Reader As New WordReader(Cpu)
            Dim Data As New DataBuilder(Reader.Read(New WordAddress("D1000"), 31))
            Assert.All(Enumerable.Range(0, 30).Select(Function(i) Data.GetInt16), Sub(Value) Assert.Equal(9999S, Value))
            Assert.Equal(0S, Data.GetInt16)
        End Using
        Assert.Equal(Enumerable.Repeat(True, 32).Concat({False}), ReadBits("M1000", 33))
        Assert.Equal(Enumerable.Repeat(True, 32).Concat({False}), ReadBits("Y0", 33))

        Run(Main.mnuFillSampleWordDevices0)
        Run(Main.mnuSetSampleBitDevicesFalse)
        ' D1029, the last filled word, is zero again after the zero fill.
        Assert.Equal(0S, WordReader.QuickRead(Cpu, New WordAddress("D1029"), NumericDataTypeFlags.SignedSingleInt))
        Assert.Equal(Enumerable.Repeat(False, 32), ReadBits("Y0", 32))
    End Sub

End Class
