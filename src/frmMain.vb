' Drives a recipe editor window that reads and writes fixed-size recipe blocks in a PLC's D word
' devices through a MelsecCPU connection. It also offers a menu of sample word and bit transfers
' that log their results to a debug monitor window. The _QCPU field is the shared connection
' state: it is Nothing while disconnected, mnuConnect_Click sets it, and ResetConnection tears it
' down and clears the editor. A successful connection, synchronous or asynchronous, ends in
' QCPU_ConnectionCreated, which loads the selected recipe, enables the editor and only then wires
' the recipe index spinner to reload on change. Each menu's DropDownOpening handler enables
' PLC-dependent items only while _QCPU is set, and recipes can also be saved to and loaded from
' four-line text files.
Imports System.Text
Imports RecipeEditorViaMC3eJet.MelsecCommunication
Imports RecipeEditorViaMC3eJet.MelsecCommunication.CPUTypeFlags
Imports RecipeEditorViaMC3eJet.MelsecCommunication.WordDeviceFlags
Imports RecipeEditorViaMC3eJet.MelsecCommunication.BitDeviceFlags

Public Class frmMain

    ''' <summary>
    ''' Words per recipe. Recipe n starts at D(RecipeTopAddress + RecipeBlockSize × (n − 1)), so
    ''' recipe 1 is D1000 and recipe 3 is D1040. Load reads the whole 20-word block, but Update
    ''' builds only 13 words: 10 for the title, then one word each for process time, temperature and
    ''' N2 flow.
    ''' </summary>
    Private Const RecipeBlockSize As Integer = 20
    ''' <summary>
    ''' First D device of recipe 1. The sample handlers also use it as the base of their D and M
    ''' test areas.
    ''' </summary>
    Private Const RecipeTopAddress As Integer = 1000

    ''' <summary>
    ''' These are the defaults that prefill the connect dialog. mnuConnect_Click overwrites them
    ''' with the values the user confirmed, so the next dialog reopens with the last values.
    ''' </summary>
    Private _CPUAddress As String = "192.168.100.39"
    Private _ConnectionPort As Integer = 8192
    ''' <summary>
    ''' Encoding for recipe titles. Its code page is passed to the connect dialog and shown by name
    ''' once connected.
    ''' </summary>
    Private _TextEncoding As Encoding = PLCEncoding.ShiftJIS

    ''' <summary>
    ''' Live PLC connection, Nothing while disconnected. Menu enabling, the connect guard and
    ''' ResetConnection all use this null check as the connected flag.
    ''' </summary>
    Private _QCPU As MelsecCPU
    ''' <summary>
    ''' Log window for the sample menu. It is created hidden here and shown by
    ''' mnuSample_DropDownOpening.
    ''' </summary>
    Private WithEvents DebugMonitor As frmDebugMonitor

    Public Sub New()
        InitializeComponent()
        ' Runs before the form is shown to put the editor in its disconnected state. With _QCPU
        ' still Nothing, only the control reset applies, and RemoveHandler on the not-yet-attached
        ' handler does nothing.
        ResetConnection()
        DebugMonitor = New frmDebugMonitor With {.Visible = False}
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

    Private Sub frmMain_Closing(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closes and disposes any open connection before the debug monitor is disposed.
        ResetConnection()
        If DebugMonitor IsNot Nothing Then
            DebugMonitor.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Tears down the connection and returns the editor to its disconnected state. It is called at
    ''' startup, on disconnect, on close and after a failed connect.
    ''' </summary>
    Private Sub ResetConnection()
        ' This must come first. Otherwise the spinner reset below would raise ValueChanged and run
        ' cmdLoad_Click after _QCPU has been set to Nothing.
        RemoveHandler spnRecipeIndex.ValueChanged, AddressOf spnRecipeIndex_ValueChanged

        If _QCPU IsNot Nothing Then
            _QCPU.Disconnect()
            _QCPU.Dispose()
            _QCPU = Nothing
        End If

        ' Each spinner is reset to its own Minimum, which a NumericUpDown always accepts, whereas
        ' a fixed value such as zero could fall outside its range.
        spnRecipeIndex.Value = spnRecipeIndex.Minimum
        txtTitle.Text = ""
        spnProcessTime.Value = spnProcessTime.Minimum
        spnTemperature.Value = spnTemperature.Minimum
        spnN2Flow.Value = spnN2Flow.Minimum

        ' Disabling the layout keeps the editor controls inside it from being used until a
        ' connection is made.
        tblContentLayout.Enabled = False
        lblConnectionAddress.Text = "-"
        lblEncoding.Text = "-"

    End Sub

    ''' <summary>
    ''' Final step of every successful connect: ConnectAsync raises it as an event, and the
    ''' synchronous path in mnuConnect_Click calls it directly.
    ''' </summary>
    Private Sub QCPU_ConnectionCreated(sender As Object, e As ConnectionCreatedEventArgs)

        ' Both handlers are detached, so one connection attempt runs at most one outcome handler.
        ' In the synchronous path they were never attached, and RemoveHandler on an unattached
        ' handler does nothing.
        RemoveHandler _QCPU.ConnectionCreated, AddressOf QCPU_ConnectionCreated
        RemoveHandler _QCPU.ConnectionFailed, AddressOf QCPU_ConnectionFailed

        ' Shows the remote endpoint of the socket the new connection opened.
        lblConnectionAddress.Text = _QCPU.CommClient.Client.RemoteEndPoint.ToString
        ' Looks up the code page among the TextEncodeFlags members. A code page that is not a
        ' member makes GetName return Nothing and leaves the label empty.
        lblEncoding.Text = [Enum].GetName(GetType(TextEncodeFlags), _TextEncoding.CodePage)
        ' Reads the recipe at the current index, which ResetConnection left at the spinner
        ' minimum. This happens before the editor is enabled, so the editor opens on PLC data.
        cmdLoad_Click(sender, e)
        tblContentLayout.Enabled = True

        ' This handler is attached only after a successful connection. ResetConnection
        ' detaches it before resetting the spinner, so changing the index reads from the PLC only
        ' while connected.
        AddHandler spnRecipeIndex.ValueChanged, AddressOf spnRecipeIndex_ValueChanged

    End Sub

    ''' <summary>
    ''' Reached from the async ConnectionFailed event or from the Catch block of a synchronous
    ''' connect.
    ''' </summary>
    Private Sub QCPU_ConnectionFailed(sender As Object, e As EventArgs)

        RemoveHandler _QCPU.ConnectionCreated, AddressOf QCPU_ConnectionCreated
        RemoveHandler _QCPU.ConnectionFailed, AddressOf QCPU_ConnectionFailed

        MessageBox.Show("Connection failed.")
        ' Disposes the unconnected MelsecCPU and sets _QCPU back to Nothing, so the Comm menu
        ' offers Connect again.
        ResetConnection()

    End Sub

    ''' <summary>
    ''' Reads one recipe block from the PLC and fills the editor. Besides the button, it runs on
    ''' connection and on each recipe index change.
    ''' </summary>
    Private Sub cmdLoad_Click(sender As Object, e As EventArgs) Handles cmdLoad.Click

        ' Example: index 2 gives 1000 + 20 × 1 = D1020. The spinner value is Decimal, so CInt
        ' converts the result back to an address number.
        Dim ReadAddress As Integer = CInt(RecipeTopAddress + (RecipeBlockSize * (spnRecipeIndex.Value - 1)))
        Dim Data As DataBuilder

        Using WordReader As New WordReader(_QCPU)
            ' DefaultEncoding is set because the GetString call below passes no encoding of its
            ' own.
            Data = New DataBuilder(WordReader.Read(New WordAddress(ReadAddress, D), RecipeBlockSize)) With {.DefaultEncoding = _TextEncoding}
        End Using

        ' Each Get consumes the next words in block order: the title is in words 0–9, process time
        ' in word 10, temperature in word 11 and N2 flow in word 12. Temperature and N2 flow are
        ' stored in tenths, so a stored 253 shows as 25.3.
        txtTitle.Text = Data.GetString(10US)
        spnProcessTime.SetSafety(Data.GetInt16)
        spnTemperature.SetSafety(Data.GetInt16 / 10)
        spnN2Flow.SetSafety(Data.GetInt16 / 10)

    End Sub

    ''' <summary>
    ''' Writes the editor's values to the selected recipe's block in the same layout cmdLoad_Click
    ''' reads. The builder holds 10 + 3 words, so the block's remaining 7 words are not part of this
    ''' write.
    ''' </summary>
    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click

        Dim UpdateAddress As Integer = CInt(RecipeTopAddress + (RecipeBlockSize * (spnRecipeIndex.Value - 1)))
        Dim Data As DataBuilder = New DataBuilder With {.DefaultEncoding = _TextEncoding}

        With Data
            .SetString(txtTitle.Text, 10US)
            .SetInt16(spnProcessTime.Value)
            ' Scaled by 10 to match the tenths stored on the PLC, so 25.3 becomes 253.
            .SetInt16(spnTemperature.Value * 10)
            .SetInt16(spnN2Flow.Value * 10)
        End With

        Using WordWriter As New WordWriter(_QCPU)
            WordWriter.Write(New WordAddress(UpdateAddress, D), Data)
        End Using

    End Sub

    ''' <summary>
    ''' Recipe file load and save are offered only while connected. The TopMost check mark is
    ''' refreshed from the form each time the menu opens.
    ''' </summary>
    Private Sub mnuFile_DropDownOpening(sender As Object, e As EventArgs) Handles mnuFile.DropDownOpening
        mnuLoad.Enabled = _QCPU IsNot Nothing
        mnuSave.Enabled = _QCPU IsNot Nothing
        mnuTopMost.Checked = Me.TopMost
    End Sub

    ''' <summary>
    ''' Fills the editor from a .rcj file written by mnuSave_Click. Nothing is sent to the PLC;
    ''' cmdUpdate must be used to write the values.
    ''' </summary>
    Private Sub mnuLoad_Click(sender As Object, e As EventArgs) Handles mnuLoad.Click
        Using ofd As New OpenFileDialog
            With ofd
                .AddExtension = True
                .AutoUpgradeEnabled = True
                .CheckFileExists = True
                .CheckPathExists = True
                .DefaultExt = "rcj"
                .Filter = "RecipeJet|*.rcj"
                .FilterIndex = 1
                .Multiselect = False
                .ReadOnlyChecked = False
                .ShowHelp = False
                .ShowReadOnly = False
            End With
            If ofd.ShowDialog = DialogResult.OK Then
                Using reader As New System.IO.StreamReader(ofd.FileName)
                    ' Lines are read in the order they were saved. Each numeric line is converted
                    ' implicitly to the spinner's Decimal Value, so text that is not a number
                    ' throws, and a number outside the spinner's Minimum–Maximum range raises
                    ' ArgumentOutOfRangeException.
                    txtTitle.Text = reader.ReadLine
                    spnProcessTime.Value = reader.ReadLine
                    spnTemperature.Value = reader.ReadLine
                    spnN2Flow.Value = reader.ReadLine
                End Using
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Saves the editor's values as four lines: title, process time, temperature and N2 flow.
    ''' Temperature and N2 flow are stored in display units such as 25.3, not in the PLC's tenths,
    ''' which matches how mnuLoad_Click reads them back.
    ''' </summary>
    Private Sub mnuSave_Click(sender As Object, e As EventArgs) Handles mnuSave.Click
        Using ofd As New SaveFileDialog
            With ofd
                .AddExtension = True
                .AutoUpgradeEnabled = True
                .CheckFileExists = False
                .CheckPathExists = True
                .CreatePrompt = False
                .DefaultExt = "rcj"
                .FileName = "MyRecipe.rcj"
                .Filter = "RecipeJet|*.rcj"
                .FilterIndex = 1
                .OverwritePrompt = True
                .ShowHelp = False
            End With
            If ofd.ShowDialog = DialogResult.OK Then
                Using writer As New System.IO.StreamWriter(ofd.FileName)
                    writer.WriteLine(txtTitle.Text)
                    writer.WriteLine(spnProcessTime.Value.ToString)
                    writer.WriteLine(spnTemperature.Value.ToString)
                    writer.WriteLine(spnN2Flow.Value.ToString)
                End Using
            End If
        End Using
    End Sub

    Private Sub mnuTopMost_Click(sender As Object, e As EventArgs) Handles mnuTopMost.Click
        Me.TopMost = Not Me.TopMost
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Connect and Disconnect exclude each other, based only on whether _QCPU is set.
    ''' </summary>
    Private Sub mnuComm_DropDownOpening(sender As Object, e As EventArgs) Handles mnuComm.DropDownOpening
        mnuConnect.Enabled = _QCPU Is Nothing
        mnuDisconnect.Enabled = _QCPU IsNot Nothing
    End Sub

    ''' <summary>
    ''' Shows the connect dialog prefilled with the last settings. On OK it stores them and opens a
    ''' Q-series connection, either asynchronously through events or blocking inside a Try.
    ''' </summary>
    Private Sub mnuConnect_Click(sender As Object, e As EventArgs) Handles mnuConnect.Click

        ' Refuses to connect over an existing connection, since ResetConnection is the only
        ' teardown path.
        If _QCPU IsNot Nothing Then
            Return
        End If

        Using frm As New frmConnect With {.Address = _CPUAddress, .Port = _ConnectionPort, .Encoding = _TextEncoding.CodePage, .ConnectAsync = True}
            If frm.ShowDialog(Me) = DialogResult.OK Then
                _CPUAddress = frm.Address
                _ConnectionPort = frm.Port
                ' The dialog returns a code page number, and Encoding.GetEncoding turns it back
                ' into an Encoding. An unsupported code page throws here, before _QCPU is created.
                _TextEncoding = System.Text.Encoding.GetEncoding(frm.Encoding)

                _QCPU = New MelsecCPU(QSeries)
                If frm.ConnectAsync Then
                    ' Handlers are attached before ConnectAsync is called, so the outcome event
                    ' already has a handler when it is raised.
                    AddHandler _QCPU.ConnectionCreated, AddressOf QCPU_ConnectionCreated
                    AddHandler _QCPU.ConnectionFailed, AddressOf QCPU_ConnectionFailed
                    _QCPU.ConnectAsync(_CPUAddress, _ConnectionPort)
                Else
                    Try
                        ' Blocking path: a connect exception goes to the same failure handler, and
                        ' success calls the created handler with event args built from the new
                        ' client.
                        _QCPU.Connect(_CPUAddress, _ConnectionPort)
                        QCPU_ConnectionCreated(_QCPU, New ConnectionCreatedEventArgs(_QCPU.CommClient))
                    Catch ex As Exception
                        ' Passes the menu's own sender and args, which QCPU_ConnectionFailed does
                        ' not read.
                        QCPU_ConnectionFailed(sender, e)
                    End Try
                End If

            End If
        End Using

    End Sub

    Private Sub mnuDisconnect_Click(sender As Object, e As EventArgs) Handles mnuDisconnect.Click
        ' Disconnecting is the same as a reset: the connection is closed and the editor is cleared
        ' and disabled.
        ResetConnection()
    End Sub

    Private Sub mnuPLC_DropDownOpening(sender As Object, e As EventArgs) Handles mnuPLC.DropDownOpening
        ' The device operation dialog is built on the live connection, so it is offered only while
        ' _QCPU is set.
        mnuDeviceOperation.Enabled = _QCPU IsNot Nothing
    End Sub

    Private Sub mnuDeviceOperation_Click(sender As Object, e As EventArgs) Handles mnuDeviceOperation.Click

        ' Only the dialog is disposed when it closes; the shared connection it was given stays
        ' open.
        Using frm As New frmDeviceOperation(_QCPU)
            frm.ShowDialog(Me)
        End Using

    End Sub

    ''' <summary>
    ''' Attached only by QCPU_ConnectionCreated and detached by ResetConnection. It reloads the
    ''' block of the newly selected recipe.
    ''' </summary>
    Private Sub spnRecipeIndex_ValueChanged(sender As Object, e As EventArgs)
        cmdLoad_Click(sender, e)
    End Sub

    Private Sub mnuSample_DropDownOpening(sender As Object, e As EventArgs) Handles mnuSample.DropDownOpening

        ' Opening the Sample menu also brings up the log window. A hidden monitor is placed
        ' against the main form's right edge before it is shown, while a new monitor is shown
        ' without that placement.
        If DebugMonitor Is Nothing Then
            DebugMonitor = New frmDebugMonitor
            DebugMonitor.Show(Me)
        Else
            If Not DebugMonitor.Visible Then
                DebugMonitor.Location = New Point(Me.Location.X + Me.Width, Me.Location.Y)
                DebugMonitor.Visible = True
            End If
        End If

        ' Every sample action sends requests through _QCPU, so all of their items follow the
        ' connection state.
        mnuWordWriteSample1.Enabled = _QCPU IsNot Nothing
        mnuWordWriteSample2.Enabled = _QCPU IsNot Nothing
        mnuWordWriteSample3.Enabled = _QCPU IsNot Nothing
        mnuWordReadSample1.Enabled = _QCPU IsNot Nothing
        mnuWordReadSample2.Enabled = _QCPU IsNot Nothing
        mnuWordReadSample3.Enabled = _QCPU IsNot Nothing
        mnuBitWriteSample1.Enabled = _QCPU IsNot Nothing
        mnuBitWriteSample2.Enabled = _QCPU IsNot Nothing
        mnuBitWriteSample3.Enabled = _QCPU IsNot Nothing
        mnuBitReadSample1.Enabled = _QCPU IsNot Nothing
        mnuBitReadSample2.Enabled = _QCPU IsNot Nothing
        mnuWordRandomWriteSample.Enabled = _QCPU IsNot Nothing
        mnuWordRandomReadSample.Enabled = _QCPU IsNot Nothing
        mnuBitRandomWriteSample.Enabled = _QCPU IsNot Nothing
        mnuBitRandomReadSample.Enabled = _QCPU IsNot Nothing
        mnuFillSampleWordDevices0.Enabled = _QCPU IsNot Nothing
        mnuFillSampleWordDevices9999.Enabled = _QCPU IsNot Nothing
        mnuSetSampleBitDevicesFalse.Enabled = _QCPU IsNot Nothing
        mnuSetSampleBitDevicesTrue.Enabled = _QCPU IsNot Nothing

    End Sub

    Private Sub mnuFillSampleWordDevices0_Click(sender As Object, e As EventArgs) Handles mnuFillSampleWordDevices0.Click
        ClearSampleWordArea(0)
    End Sub

    Private Sub mnuFillSampleWordDevices9999_Click(sender As Object, e As EventArgs) Handles mnuFillSampleWordDevices9999.Click
        ClearSampleWordArea(9999)
    End Sub

    Private Sub mnuSetSampleBitDevicesFalse_Click(sender As Object, e As EventArgs) Handles mnuSetSampleBitDevicesFalse.Click
        ClearSampleBitArea(False)
    End Sub

    Private Sub mnuSetSampleBitDevicesTrue_Click(sender As Object, e As EventArgs) Handles mnuSetSampleBitDevicesTrue.Click
        ClearSampleBitArea(True)
    End Sub

    ''' <summary>
    ''' Writes FillValue to 30 consecutive words, D1000 to D1029. That covers recipe 1 and the first
    ''' 10 words of recipe 2, including the 13-word sample layout.
    ''' </summary>
    Private Sub ClearSampleWordArea(FillValue As Short)

        Dim writedata As DataBuilder = New DataBuilder

        For index As Integer = 0 To 29
            writedata.SetInt16(FillValue)
        Next

        Using writer As New WordWriter(_QCPU)
            writer.Write(New WordAddress("D1000"), writedata)
        End Using

        ' Each log message is followed by an empty line as a separator, as in every sample below.
        DebugMonitor.SetText("Fill sample word device " & FillValue.ToString & " done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Writes 32 copies of FillValue twice: to M1000–M1031 and to the 32 points starting at Y0.
    ''' </summary>
    Private Sub ClearSampleBitArea(FillValue As Boolean)

        Dim writedata As List(Of Boolean) = New List(Of Boolean)

        For index As Integer = 0 To 31
            writedata.Add(FillValue)
        Next

        Using writer As New BitWriter(_QCPU)
            writer.Write(New BitAddress("M1000"), writedata.ToArray)
            writer.Write(New BitAddress("Y0"), writedata.ToArray)
        End Using

        DebugMonitor.SetText("Set sample bit device " & FillValue.ToString & " done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Builds the 13-word sample layout at D1000 onward. It holds a UInt16 at D1000, an Int16 at
    ''' D1001, a UInt32 at D1002–D1003, an Int32 at D1004–D1005, a 4-word string at D1006–D1009 and
    ''' a 3-word string at D1010–D1012. The read samples decode exactly this layout.
    ''' </summary>
    Private Sub Sample_WriteWords1(sender As Object, e As EventArgs) Handles mnuWordWriteSample1.Click

        Dim toaddress As New WordAddress(RecipeTopAddress, D)
        Dim writedata As DataBuilder = New DataBuilder  'DefaultEncoding に PLCEncoding.ShiftJIS を指定しないと、String 関係のメソッドで空文字列が返される

        With writedata
            .SetUInt16(1234)
            .SetInt16(2345)
            .SetUInt32(3456)
            .SetInt32(4567)
            ' The string count is in words, as Sample_WriteWords3's addresses show: 4 words from
            ' D1006 end at D1009, so the next string starts at D1010.
            .SetString("MELSEC", 4, PLCEncoding.ShiftJIS)
            .SetString("SYSMAC", 3, PLCEncoding.ShiftJIS)
        End With

        Using writer As New WordWriter(_QCPU)
            writer.Write(toaddress, writedata)
        End Using

        DebugMonitor.SetText("Write word data (1) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Produces the same field sequence as Sample_WriteWords1, but three fields are encoded by
    ''' DeviceConverter and appended as raw bytes. The raw-byte and typed routes are mixed in one
    ''' builder.
    ''' </summary>
    Private Sub Sample_WriteWords2(sender As Object, e As EventArgs) Handles mnuWordWriteSample2.Click

        Dim toaddress = New WordAddress("D1000")
        Dim writedata As DataBuilder = New DataBuilder  'DefaultEncyoding に PLCEncoding.ShiftJIS を指定しないと、String 関係のメソッドで空文字列が返される

        With writedata
            .SetAnyBytes(DeviceConverter.UInt16ToByteArray(1234))
            .SetInt16(2345)
            .SetAnyBytes(DeviceConverter.UInt32ToByteArray(3456))
            .SetInt32(4567)
            .SetAnyBytes(DeviceConverter.StringToByteArray("MELSEC", 4, PLCEncoding.ShiftJIS))
            .SetString("SYSMAC", 3, PLCEncoding.ShiftJIS)
        End With

        Using writer As New WordWriter(_QCPU)
            writer.Write(toaddress, writedata)
        End Using

        DebugMonitor.SetText("Write word data (2) done.")
        DebugMonitor.SetText("")

    End Sub


    ''' <summary>
    ''' Each field is written with its own QuickWrite, so the addresses are worked out by hand from
    ''' the field sizes. Starting at 1000 and adding 1, 1, 2, 2 and 4 gives D1000, D1001, D1002,
    ''' D1004, D1006 and D1010.
    ''' </summary>
    Private Sub Sample_WriteWords3(sender As Object, e As EventArgs) Handles mnuWordWriteSample3.Click

        WordWriter.QuickWrite(_QCPU, New WordAddress("D1000"), 1234US)
        WordWriter.QuickWrite(_QCPU, New WordAddress("D1001"), CShort(2345))
        WordWriter.QuickWrite(_QCPU, New WordAddress("D1002"), CUInt(3456))
        WordWriter.QuickWrite(_QCPU, New WordAddress("D1004"), CInt(4567))
        WordWriter.QuickWrite(_QCPU, New WordAddress("D1006"), "MELSEC", 4US, PLCEncoding.ShiftJIS)
        WordWriter.QuickWrite(_QCPU, New WordAddress("D1010"), "SYSMAC", 3US, PLCEncoding.ShiftJIS)

        DebugMonitor.SetText("Write word data (3) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Reads 13 words, the sum 1 + 1 + 2 + 2 + 4 + 3 of the sample layout, and decodes them with
    ''' successive Get calls in the order they were written.
    ''' </summary>
    Private Sub Sample_ReadWords1(sender As Object, e As EventArgs) Handles mnuWordReadSample1.Click

        Dim fromaddress As New WordAddress(RecipeTopAddress, D)
        Dim readdata As Byte()
        Dim protocoldata As DataBuilder

        Using reader As New WordReader(_QCPU)
            readdata = reader.Read(fromaddress, 13)
            protocoldata = New DataBuilder(readdata)
        End Using

        Dim value1 As UInt16 = protocoldata.GetUInt16
        Dim value2 As Int16 = protocoldata.GetInt16
        Dim value3 As UInt32 = protocoldata.GetUInt32
        Dim value4 As Int32 = protocoldata.GetInt32
        ' The encoding is passed on each call because this builder has no DefaultEncoding.
        Dim value5 As String = protocoldata.GetString(4, PLCEncoding.ShiftJIS)
        Dim value6 As String = protocoldata.GetString(3, PLCEncoding.ShiftJIS)

        DebugMonitor.SetText(String.Format("D1000 = {0}", value1))
        DebugMonitor.SetText(String.Format("D1001 = {0}", value2))
        DebugMonitor.SetText(String.Format("D1002 = {0}", value3))
        DebugMonitor.SetText(String.Format("D1004 = {0}", value4))
        DebugMonitor.SetText(String.Format("D1006 = '{0}'", value5))
        DebugMonitor.SetText(String.Format("D1010 = '{0}'", value6))

        DebugMonitor.SetText("Read word data (1) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Decodes the same 13 words by byte offset instead, at two bytes per word, so word 6 starts at
    ''' byte 12 and word 10 at byte 20.
    ''' </summary>
    Private Sub Sample_ReadWord2(sender As Object, e As EventArgs) Handles mnuWordReadSample2.Click

        Dim fromaddress As New WordAddress(RecipeTopAddress, D)
        Dim readdata As List(Of Byte)

        Using reader As New WordReader(_QCPU)
            readdata = reader.Read(fromaddress, 13).ToList
        End Using

        Dim value1 As UInt16 = DeviceConverter.ByteToUInt16(New Byte() {readdata.Item(0), readdata.Item(1)})
        Dim value2 As Int16 = DeviceConverter.ByteToInt16(New Byte() {readdata.Item(2), readdata.Item(3)})
        Dim value3 As UInt32 = DeviceConverter.ByteToUInt32(readdata.GetRange(4, 4).ToArray)
        Dim value4 As Int32 = DeviceConverter.ByteToInt32(readdata.GetRange(8, 4).ToArray)
        Dim value5 As String = DeviceConverter.ByteToString(readdata.GetRange(12, 8).ToArray, PLCEncoding.ShiftJIS)
        Dim value6 As String = DeviceConverter.ByteToString(readdata.GetRange(20, 6).ToArray, PLCEncoding.ShiftJIS)
        ' These shorter slices decode only part of each string, 6 of the 8 bytes at D1006 and 4 of
        ' the 6 bytes at D1010, for comparison with value5 and value6.
        Dim value7 As String = DeviceConverter.ByteToString(readdata.GetRange(12, 6).ToArray, PLCEncoding.ShiftJIS)
        Dim value8 As String = DeviceConverter.ByteToString(readdata.GetRange(20, 4).ToArray, PLCEncoding.ShiftJIS)

        DebugMonitor.SetText(String.Format("D1000 = {0}", value1))
        DebugMonitor.SetText(String.Format("D1001 = {0}", value2))
        DebugMonitor.SetText(String.Format("D1002 = {0}", value3))
        DebugMonitor.SetText(String.Format("D1004 = {0}", value4))

        DebugMonitor.SetText(String.Format("D1006 (その1) = '{0}'", value5))
        DebugMonitor.SetText(String.Format("D1010 (その1) = '{0}'", value6))
        DebugMonitor.SetText(String.Format("D1006 (その2) = '{0}'", value7))
        DebugMonitor.SetText(String.Format("D1010 (その2) = '{0}'", value8))

        DebugMonitor.SetText("Read word data (2) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Issues one QuickRead per value, with the type flag matched to each field's declared type.
    ''' The string reads take the same word counts as the writes.
    ''' </summary>
    Private Sub Sample_ReadWord3(sender As Object, e As EventArgs) Handles mnuWordReadSample3.Click

        Dim value1 As UInt16 = WordReader.QuickRead(_QCPU, New WordAddress("D1000"), NumericDataTypeFlags.UnsignedSingleInt)
        Dim value2 As Int16 = WordReader.QuickRead(_QCPU, New WordAddress("D1001"), NumericDataTypeFlags.SignedSingleInt)
        Dim value3 As UInt32 = WordReader.QuickRead(_QCPU, New WordAddress("D1002"), NumericDataTypeFlags.UnsignedDoubleInt)
        Dim value4 As Int32 = WordReader.QuickRead(_QCPU, New WordAddress("D1004"), NumericDataTypeFlags.SignedDoubleInt)
        Dim value5 As String = WordReader.QuickRead(_QCPU, New WordAddress("D1006"), 4US, PLCEncoding.ShiftJIS)
        Dim value6 As String = WordReader.QuickRead(_QCPU, New WordAddress("D1010"), 3US, PLCEncoding.ShiftJIS)

        DebugMonitor.SetText(String.Format("D1000 = {0}", value1))
        DebugMonitor.SetText(String.Format("D1001 = {0}", value2))
        DebugMonitor.SetText(String.Format("D1002 = {0}", value3))
        DebugMonitor.SetText(String.Format("D1004 = {0}", value4))

        DebugMonitor.SetText(String.Format("D1006 = '{0}'", value5))
        DebugMonitor.SetText(String.Format("D1010 = '{0}'", value6))

        DebugMonitor.SetText("Read word data (3) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Writes the pattern True, False, True, True, False, True, False, True to M1000–M1007, the
    ''' eight bits the read samples report.
    ''' </summary>
    Private Sub Sample_WriteBits1(sender As Object, e As EventArgs) Handles mnuBitWriteSample1.Click

        Dim toaddress = New BitAddress(RecipeTopAddress, M)
        Dim writedata As List(Of Boolean) = New List(Of Boolean)

        With writedata
            .Add(True)
            .Add(False)
            .Add(True)
            .Add(True)
            .Add(False)
            .Add(True)
            .Add(False)
            .Add(True)
        End With

        Using writer As New BitWriter(_QCPU)
            writer.Write(toaddress, writedata.ToArray)
        End Using

        DebugMonitor.SetText("Write bit data (1) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Writes the same pattern to the same start address, using an array literal and the text form
    ''' of the address.
    ''' </summary>
    Private Sub Sample_WriteBits2(sender As Object, e As EventArgs) Handles mnuBitWriteSample2.Click

        Dim toaddress = New BitAddress("M1000")
        Dim writedata As Boolean() = New Boolean() {True, False, True, True, False, True, False, True}

        Using writer As New BitWriter(_QCPU)
            writer.Write(toaddress, writedata)
        End Using

        DebugMonitor.SetText("Write bit data (2) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Writes the same pattern one bit per QuickWrite call, with each address given by hand.
    ''' </summary>
    Private Sub Sample_WriteBits3(sender As Object, e As EventArgs) Handles mnuBitWriteSample3.Click

        BitWriter.QuickWrite(_QCPU, New BitAddress("M1000"), True)
        BitWriter.QuickWrite(_QCPU, New BitAddress("M1001"), False)
        BitWriter.QuickWrite(_QCPU, New BitAddress("M1002"), True)
        BitWriter.QuickWrite(_QCPU, New BitAddress("M1003"), True)
        BitWriter.QuickWrite(_QCPU, New BitAddress("M1004"), False)
        BitWriter.QuickWrite(_QCPU, New BitAddress("M1005"), True)
        BitWriter.QuickWrite(_QCPU, New BitAddress("M1006"), False)
        BitWriter.QuickWrite(_QCPU, New BitAddress("M1007"), True)

        DebugMonitor.SetText("Write bit data (3) done.")
        DebugMonitor.SetText("")

    End Sub


    ''' <summary>
    ''' Reads 8 bits from M1000. The items taken below stay within that count, since a larger index
    ''' would throw on the returned list.
    ''' </summary>
    Private Sub Sample_ReadBits1(sender As Object, e As EventArgs) Handles mnuBitReadSample1.Click

        Dim fromaddress As New BitAddress(RecipeTopAddress, M)
        Dim readdata As List(Of Boolean)

        Using reader As New BitReader(_QCPU)
            readdata = reader.Read(fromaddress, 8)
        End Using

        Dim value1 As Boolean = readdata.Item(0)
        Dim value2 As Boolean = readdata.Item(1)
        Dim value3 As Boolean = readdata.Item(2)
        Dim value4 As Boolean = readdata.Item(3)
        Dim value5 As Boolean = readdata.Item(4)
        Dim value6 As Boolean = readdata.Item(5)
        Dim value7 As Boolean = readdata.Item(6)
        Dim value8 As Boolean = readdata.Item(7)

        DebugMonitor.SetText(String.Format("M1000 = {0}", value1))
        DebugMonitor.SetText(String.Format("M1001 = {0}", value2))
        DebugMonitor.SetText(String.Format("M1002 = {0}", value3))
        DebugMonitor.SetText(String.Format("M1003 = {0}", value4))
        DebugMonitor.SetText(String.Format("M1004 = {0}", value5))
        DebugMonitor.SetText(String.Format("M1005 = {0}", value6))
        DebugMonitor.SetText(String.Format("M1006 = {0}", value7))
        DebugMonitor.SetText(String.Format("M1007 = {0}", value8))

        DebugMonitor.SetText("Read bit data (1) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Uses one request per bit and reports the same eight devices as Sample_ReadBits1.
    ''' </summary>
    Private Sub Sample_ReadBits2(sender As Object, e As EventArgs) Handles mnuBitReadSample2.Click

        Dim value1 As Boolean = BitReader.QuickRead(_QCPU, New BitAddress("M1000"))
        Dim value2 As Boolean = BitReader.QuickRead(_QCPU, New BitAddress("M1001"))
        Dim value3 As Boolean = BitReader.QuickRead(_QCPU, New BitAddress("M1002"))
        Dim value4 As Boolean = BitReader.QuickRead(_QCPU, New BitAddress("M1003"))
        Dim value5 As Boolean = BitReader.QuickRead(_QCPU, New BitAddress("M1004"))
        Dim value6 As Boolean = BitReader.QuickRead(_QCPU, New BitAddress("M1005"))
        Dim value7 As Boolean = BitReader.QuickRead(_QCPU, New BitAddress("M1006"))
        Dim value8 As Boolean = BitReader.QuickRead(_QCPU, New BitAddress("M1007"))

        DebugMonitor.SetText(String.Format("M1000 = {0}", value1))
        DebugMonitor.SetText(String.Format("M1001 = {0}", value2))
        DebugMonitor.SetText(String.Format("M1002 = {0}", value3))
        DebugMonitor.SetText(String.Format("M1003 = {0}", value4))
        DebugMonitor.SetText(String.Format("M1004 = {0}", value5))
        DebugMonitor.SetText(String.Format("M1005 = {0}", value6))
        DebugMonitor.SetText(String.Format("M1006 = {0}", value7))
        DebugMonitor.SetText(String.Format("M1007 = {0}", value8))

        DebugMonitor.SetText("Read bit data (2) done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Writes four values of different widths to non-consecutive words from one collection. They
    ''' are a UInt16 at D1000, an Int16 at D1002, a UInt32 at D1004–D1005 and an Int32 at
    ''' D1007–D1008; the words in between, such as D1001, D1003 and D1006, are not written.
    ''' </summary>
    Private Sub Sample_RandomWordWrite(sender As Object, e As EventArgs) Handles mnuWordRandomWriteSample.Click

        Dim writedata As WordDeviceCollection = New WordDeviceCollection

        With writedata
            .Add(New UInt16Device(New WordAddress(RecipeTopAddress, D), 1234))
            .Add(New Int16Device(New WordAddress(1002, D), 2345))
            .Add(New UInt32Device(New WordAddress(1004, D), 3456))
            .Add(New Int32Device(New WordAddress(1007, D), 4567))
        End With

        Using writer As New RandomWordWriter(_QCPU)
            writer.Write(writedata)
        End Using

        DebugMonitor.SetText("Write random word data done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Devices to read are listed with a placeholder value of 0. Each entry's class matches the
    ''' type the result is later converted to.
    ''' </summary>
    Private Sub Sample_RandomWordRead(sender As Object, e As EventArgs) Handles mnuWordRandomReadSample.Click

        Dim readdevices As WordDeviceCollection = New WordDeviceCollection
        Dim resultdata As Dictionary(Of String, Object)

        With readdevices
            .Add(New UInt16Device(New WordAddress("D1000"), 0))
            .Add(New Int16Device(New WordAddress("D1002"), 0))
            .Add(New UInt32Device(New WordAddress("D1004"), 0))
            .Add(New Int32Device(New WordAddress("D1007"), 0))
        End With

        Using reader As New RandomWordReader(_QCPU)
            resultdata = reader.Read(readdevices)
        End Using

        ' Results are fetched by address text. A key missing from the dictionary throws
        ' KeyNotFoundException, and CType fails if the boxed value cannot be converted.
        Dim value1 As UInt16 = CType(resultdata("D1000"), UInt16)
        Dim value2 As Int16 = CType(resultdata("D1002"), Int16)
        Dim value3 As UInt32 = CType(resultdata("D1004"), UInt32)
        Dim value4 As Int32 = CType(resultdata("D1007"), Int32)

        DebugMonitor.SetText(String.Format("{0} = {1}", "D1000", value1))
        DebugMonitor.SetText(String.Format("{0} = {1}", "D1002", value2))
        DebugMonitor.SetText(String.Format("{0} = {1}", "D1004", value3))
        DebugMonitor.SetText(String.Format("{0} = {1}", "D1007", value4))

        DebugMonitor.SetText("Read random word data done.")
        DebugMonitor.SetText("")

    End Sub

    ''' <summary>
    ''' Mixes text and numeric address forms for M and Y devices in one collection and writes them
    ''' all in one Write call.
    ''' </summary>
    Private Sub Sample_RandomBitWrite(sender As Object, e As EventArgs) Handles mnuBitRandomWriteSample.Click

        Dim writedata As BitDeviceCollection = New BitDeviceCollection

        With writedata
            .Add(New BitDevice(New BitAddress("M1000"), True))
            .Add(New BitDevice(New BitAddress(1003, M), False))
            .Add(New BitDevice(New BitAddress("Y3"), True))
            .Add(New BitDevice(New BitAddress(26, Y), False))
            .Add(New BitDevice(New BitAddress(28, Y), True))
            .Add(New BitDevice(New BitAddress(1, 13, Y), False))
        End With

        Using writer As New RandomBitWriter(_QCPU)
            writer.Write(writedata)
        End Using

        DebugMonitor.SetText("Write random bit data done.")
        DebugMonitor.SetText("")

    End Sub

    Private Sub Sample_RandomBitRead(sender As Object, e As EventArgs) Handles mnuBitRandomReadSample.Click

        Dim readdevices As BitDeviceCollection = New BitDeviceCollection
        Dim resultdata As Dictionary(Of String, Boolean)

        ' X and Y addresses such as XA and Y1C are written with hexadecimal digits.
        With readdevices
            .Add(New BitDevice(New BitAddress("M100"), False))
            .Add(New BitDevice(New BitAddress("M102"), False))
            .Add(New BitDevice(New BitAddress("M103"), False))
            .Add(New BitDevice(New BitAddress("X5"), False))
            .Add(New BitDevice(New BitAddress("X9"), False))
            .Add(New BitDevice(New BitAddress("XA"), False))
            .Add(New BitDevice(New BitAddress("Y12"), False))
            .Add(New BitDevice(New BitAddress("Y1C"), False))
            .Add(New BitDevice(New BitAddress("Y1D"), False))
        End With

        Using reader As New RandomBitReader(_QCPU)
            resultdata = reader.Read(readdevices)
        End Using

        ' Each lookup throws KeyNotFoundException if the reader returned no entry under that exact
        ' text.
        Dim value1 As Boolean = resultdata("M100")
        Dim value2 As Boolean = resultdata("M102")
        Dim value3 As Boolean = resultdata("M103")
        Dim value4 As Boolean = resultdata("X5")
        Dim value5 As Boolean = resultdata("X9")
        Dim value6 As Boolean = resultdata("XA")
        Dim value7 As Boolean = resultdata("Y12")
        Dim value8 As Boolean = resultdata("Y1C")
        Dim value9 As Boolean = resultdata("Y1D")

        ' The log lists every returned entry in the dictionary's own enumeration order, not in the
        ' order of the lookups above.
        For Each KeyName As KeyValuePair(Of String, Boolean) In resultdata
            DebugMonitor.SetText(KeyName.Key & " = " & KeyName.Value.ToString)
        Next

        DebugMonitor.SetText("Read random bit data done.")
        DebugMonitor.SetText("")

    End Sub

End Class
