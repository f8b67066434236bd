Imports System.IO
Imports PlcStandIn
Imports RecipeEditorViaMC3eJet.MelsecCommunication

''' <summary>
''' Each test gets its own PlcServer and a shown main window; Dispose closes the window only if the
''' test has not already disposed it, as the Exit test does.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    Private ReadOnly Plc As New PlcServer(0)
    Private ReadOnly Main As New frmMain

    Public Sub New()
        Plc.Start()
        Main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Main.IsDisposed Then Main.Close()
        Plc.Stop()
    End Sub

    ''' <summary>Puts a recipe into its 20-word block the way the PLC holds it.</summary>
    Private Sub PutRecipe(Index As Integer, Title As String, ProcessTime As Short, TemperatureTenths As Short, N2FlowTenths As Short)
        ' A recipe is a 10-word ShiftJIS title followed by process time, temperature and N2 flow
        ' as Int16, the last two in tenths: 13 of the block's 20 words.
        Dim Data As New DataBuilder
        Data.SetString(Title, 10US, PLCEncoding.ShiftJIS)
        Data.SetInt16(ProcessTime)
        Data.SetInt16(TemperatureTenths)
        Data.SetInt16(N2FlowTenths)
        ' This connection is separate from the window's; PlcServer shares memory across
        ' connections, so the window sees the recipe once it connects.
        Using Cpu As MelsecCPU = ConnectedCpu(Plc.Port), Writer As New WordWriter(Cpu)
            ' Block n starts at D1000 + 20 × (n − 1), so recipe 1 is at D1000 and recipe 3 at
            ' D1040.
            Writer.Write(New WordAddress(1000 + 20 * (Index - 1), WordDeviceFlags.D), Data)
        End Using
    End Sub

    <Fact>
    Public Sub StartsWithContentDisabledAndNoConnectionShown()
        Assert.False(Main.tblContentLayout.Enabled)
        Assert.Equal("-", Main.lblConnectionAddress.Text)
        Assert.Equal("-", Main.lblEncoding.Text)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ConnectShowsTheEndPointAndLoadsRecipeOne(ConnectAsync As Boolean)
        ' 2555 and 123 are tenths: 255.5 degrees and a flow of 12.3.
        PutRecipe(1, "焼成", 45, 2555, 123)

        Connect(Main, Plc.Port, ConnectAsync)

        ' The label shows the loopback address and the port the system chose.
        Assert.Equal("127.0.0.1:" & Plc.Port.ToString, Main.lblConnectionAddress.Text)
        Assert.Equal("ShiftJIS", Main.lblEncoding.Text)
        Assert.Equal("焼成", Main.txtTitle.Text)
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub ConnectWithNothingListeningFailsAndResets(ConnectAsync As Boolean)
        ' The port is read while the listener is still bound; after Stop nothing listens on it, so
        ' the connect must fail.
        Dim Port As Integer = Plc.Port
        Plc.Stop()

        Dim Message As String = MessageShownBy(Sub() ConnectDialog(Main, "127.0.0.1", Port, ConnectAsync))

        Assert.Equal("Connection failed.", Message)
        Assert.False(Main.tblContentLayout.Enabled)
        Assert.Equal("-", Main.lblConnectionAddress.Text)
        OpenMenu(Main.mnuComm)
        Assert.True(Main.mnuConnect.Enabled)
    End Sub

    <Fact>
    Public Sub ConnectWithABadAddressKeepsTheDialogOpen()
        Dim Message As String = Nothing
        Dim StillOpen As Boolean = False
        Answer(Of frmConnect)(AddressOf Main.mnuConnect.PerformClick,
            Sub(Dialog)
                Dialog.txtIPAddress.Text = "127.0.0.256"
                Message = MessageShownBy(AddressOf Dialog.cmdOK.PerformClick)
                StillOpen = Dialog.Visible
                Dialog.cmdCancel.PerformClick()
            End Sub,
            Function(Dialog) Dialog.cmbEncoding.SelectedIndex >= 0)

        Assert.Equal("Not good.", Message)
        Assert.True(StillOpen)
        Assert.Equal("-", Main.lblConnectionAddress.Text)
    End Sub

    <Fact>
    Public Sub DisconnectResetsTheWindow()
        Connect(Main, Plc.Port)

        OpenMenu(Main.mnuComm)
        Main.mnuDisconnect.PerformClick()

        Assert.False(Main.tblContentLayout.Enabled)
        Assert.Equal("-", Main.lblConnectionAddress.Text)
        Assert.Equal("-", Main.lblEncoding.Text)
        OpenMenu(Main.mnuComm)
        Assert.True(Main.mnuConnect.Enabled)
        Assert.False(Main.mnuDisconnect.Enabled)
    End Sub

    <Fact>
    Public Sub ChangingTheIndexLoadsThatRecipe()
        ' Recipe 2 starts at D1020; 1805 and 25 tenths become the 180.5 and 2.5 checked below.
        PutRecipe(2, "乾燥レシピ", 90, 1805, 25)
        Connect(Main, Plc.Port)

        ' Setting the index alone, with no button, must load that recipe's block.
        Main.spnRecipeIndex.Value = 2

        Assert.Equal("乾燥レシピ", Main.txtTitle.Text)
        Assert.Equal(90D, Main.spnProcessTime.Value)
        Assert.Equal(180.5D, Main.spnTemperature.Value)
        Assert.Equal(2.5D, Main.spnN2Flow.Value)
    End Sub

    <Fact>
    Public Sub UpdateWritesTheRecipeIntoItsBlock()
        Connect(Main, Plc.Port)
        ' Recipe 3 is at D1000 + 40 = D1040, read below as 13 words: 10 for the title and one each
        ' for the three values.
        Main.spnRecipeIndex.Value = 3
        Main.txtTitle.Text = "Bake A"
        Main.spnProcessTime.Value = 30
        Main.spnTemperature.Value = 220.5D
        Main.spnN2Flow.Value = 1.5D

        Main.cmdUpdate.PerformClick()

        Dim Data As DataBuilder
        Using Cpu As MelsecCPU = ConnectedCpu(Plc.Port), Reader As New WordReader(Cpu)
            Data = New DataBuilder(Reader.Read(New WordAddress("D1040"), 13))
        End Using
        Assert.Equal("Bake A", Data.GetString(10US, PLCEncoding.ShiftJIS))
        Assert.Equal(30S, Data.GetInt16)
        ' 220.5 and 1.5 are stored in tenths, as 2205 and 15.
        Assert.Equal(2205S, Data.GetInt16)
        Assert.Equal(15S, Data.GetInt16)
    End Sub

    <Fact>
    Public Sub SaveWritesTheShownRecipeToAFile()
        ' A fresh file name in the temp folder keeps runs from meeting each other's files.
        Dim FileName As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".rcj")
        Connect(Main, Plc.Port)
        Main.txtTitle.Text = "Bake B"
        Main.spnProcessTime.Value = 12
        Main.spnTemperature.Value = 99.5D
        Main.spnN2Flow.Value = 0.5D

        OpenMenu(Main.mnuFile)
        ChooseFile(AddressOf Main.mnuSave.PerformClick, FileName)

        ' The file holds four lines, title, time, temperature and flow, with the values in their
        ' displayed units, not in tenths.
        Assert.Equal({"Bake B", "12", "99.5", "0.5"}, File.ReadAllLines(FileName))
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub LoadReadsAFileIntoTheFields()
        Dim FileName As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString & ".rcj")
        File.WriteAllLines(FileName, {"Bake C", "60", "300.5", "7.5"})
        Connect(Main, Plc.Port)

        OpenMenu(Main.mnuFile)
        ChooseFile(AddressOf Main.mnuLoad.PerformClick, FileName)

        Assert.Equal("Bake C", Main.txtTitle.Text)
        Assert.Equal(60D, Main.spnProcessTime.Value)
        Assert.Equal(300.5D, Main.spnTemperature.Value)
        Assert.Equal(7.5D, Main.spnN2Flow.Value)
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub TopMostTogglesAndTheDialogsFollow()
        ' The first click turns TopMost on; the dialog opened afterwards must take it over, and a
        ' second click turns it off again.
        Main.mnuTopMost.PerformClick()
        Dim DialogTopMost As Boolean = False
        Answer(Of frmConnect)(AddressOf Main.mnuConnect.PerformClick,
            Sub(Dialog)
                DialogTopMost = Dialog.TopMost
                Dialog.cmdCancel.PerformClick()
            End Sub,
            Function(Dialog) Dialog.cmbEncoding.SelectedIndex >= 0)

        Assert.True(Main.TopMost)
        Assert.True(DialogTopMost)
        OpenMenu(Main.mnuFile)
        Assert.True(Main.mnuTopMost.Checked)
        Main.mnuTopMost.PerformClick()
        Assert.False(Main.TopMost)
    End Sub

    <Fact>
    Public Sub ExitClosesAndDisconnects()
        Connect(Main, Plc.Port)

        Main.mnuExit.PerformClick()

        ' Exit disposes the window and disconnects, so the address label falls back to "-".
        Assert.True(Main.IsDisposed)
        Assert.Equal("-", Main.lblConnectionAddress.Text)
    End Sub

    <Fact>
    Public Sub ButtonsDriveTheStatusLabelsUntilTheWindowCloses()
        ' PlcServer turns a True written to a command bit M20–M25 into a status pair in M30–M35
        ' and clears the command bit, so each button's effect appears in the labels only after a
        ' poll.
        Connect(Main, Plc.Port)
        Dim Heater As String = Nothing, Blower As String = Nothing

        OpenMenu(Main.mnuPLC)
        Answer(Of frmDeviceOperation)(AddressOf Main.mnuDeviceOperation.PerformClick,
            Sub(Dialog)
                ' Each click follows a poll at once, so it never meets the next poll on the wire.
                WaitFor(Function() Dialog.lblHeaterStatus.Text = "Unknown")
                Dialog.cmdHeaterActive.PerformClick()
                WaitFor(Function() Dialog.lblHeaterStatus.Text = "ACTIVE")
                Dialog.cmdBlowerStop.PerformClick()
                WaitFor(Function() Dialog.lblBlowerFanStatus.Text = "STOP")
                Heater = Dialog.lblHeaterStatus.Text
                Blower = Dialog.lblBlowerFanStatus.Text
                Dialog.Close()
            End Sub)

        Assert.Equal("ACTIVE", Heater)
        Assert.Equal("STOP", Blower)
        ' Closing the dialog must take it out of the open forms.
        Assert.Empty(Application.OpenForms.OfType(Of frmDeviceOperation))
    End Sub

    <Fact>
    Public Sub ALostConnectionIsShownAndTheWindowStillCloses()
        ' M30 is set directly before the window connects, so the first poll shows the heater
        ' ACTIVE without any button being pressed.
        Using Cpu As MelsecCPU = ConnectedCpu(Plc.Port), Writer As New BitWriter(Cpu)
            Writer.Write(New BitAddress(30, BitDeviceFlags.M), {True})
        End Using
        ' Relay lets the test cut the line: after Cut it passes one more reply and then resets the
        ' window's connection.
        Using Link As New Relay(Plc.Port)
            Connect(Main, Link.Port)
            Dim Message As String = Nothing, Heater As String = Nothing

            OpenMenu(Main.mnuPLC)
            Answer(Of frmDeviceOperation)(AddressOf Main.mnuDeviceOperation.PerformClick,
                Sub(Dialog)
                    WaitFor(Function() Dialog.lblHeaterStatus.Text = "ACTIVE")
                    ' Cutting makes the next poll fail; the error message is captured and the
                    ' heater label returns to Unknown.
                    Message = MessageShownBy(AddressOf Link.Cut)
                    Heater = Dialog.lblHeaterStatus.Text
                    Dialog.Close()
                End Sub)

            Assert.Equal("Device status read failed.", Message)
            Assert.Equal("Unknown", Heater)
            Assert.Empty(Application.OpenForms.OfType(Of frmDeviceOperation))
        End Using
    End Sub

End Class
