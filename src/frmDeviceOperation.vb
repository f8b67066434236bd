' Lets an operator send six one-bit commands to the device behind a MelsecCPU connection and shows
' the heater, N2 valve and blower states. Once the form is shown, a BackgroundWorker reads six M
' bits from address 30 every 200 ms. It passes each list to ProgressChanged, which runs on the UI
' thread and sets the three labels. Each button click writes True to one M bit at 20 plus that
' command's offset. Closing cancels the worker and then pumps messages until RunWorkerCompleted
' has disposed it and cleared the field.
Imports System.ComponentModel
Imports System.Threading
Imports RecipeEditorViaMC3eJet.MelsecCommunication

Public Class frmDeviceOperation
    ''' <summary>
    ''' Each value is added to CommandAddressFrom, so HeaterSleep targets M21 and BlowerStop targets
    ''' M25.
    ''' </summary>
    Private Enum CommandOffset
        HeaterActive = 0
        HeaterSleep = 1
        N2ValveOpen = 2
        N2ValveClose = 3
        BlowerRun = 4
        BlowerStop = 5
    End Enum
    ''' <summary>
    ''' Each value indexes the six-bit list read from StatusReadAddressFrom, so N2ValveOpen is M32
    ''' and N2ValveClose is M33; each device's state comes from a pair of bits.
    ''' </summary>
    Private Enum StatusOffset
        HeaterActive = 0
        HeaterSleep = 1
        N2ValveOpen = 2
        N2ValveClose = 3
        BlowerRun = 4
        BlowerStop = 5
    End Enum

    Private Const CommandAddressFrom As Integer = 20
    Private Const StatusReadAddressFrom As Integer = 30
    ''' <summary>
    ''' Milliseconds slept before each status read.
    ''' </summary>
    Private Const PollingInterval As Integer = 200

    ''' <summary>
    ''' Created in Shown and set to Nothing in RunWorkerCompleted; Closing waits for that Nothing.
    ''' </summary>
    Private WithEvents BitDeviceWatchWorker As BackgroundWorker
    Private _QCPU As MelsecCPU

    Sub New(ByVal CPU As MelsecCPU)
        InitializeComponent()

        ' All six buttons share one handler, which tells them apart by sender.
        AddHandler cmdHeaterActive.Click, AddressOf DeviceOperation_Click
        AddHandler cmdHeaterSleep.Click, AddressOf DeviceOperation_Click
        AddHandler cmdN2ValveOpen.Click, AddressOf DeviceOperation_Click
        AddHandler cmdN2ValveClose.Click, AddressOf DeviceOperation_Click
        AddHandler cmdBlowerRun.Click, AddressOf DeviceOperation_Click
        AddHandler cmdBlowerStop.Click, AddressOf DeviceOperation_Click

        _QCPU = CPU
    End Sub

    Private Sub frmDeviceOperation_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The owner must be a frmMain, or this cast fails; the dialog copies that window's TopMost
        ' setting.
        Me.TopMost = CType(Me.Owner, frmMain).TopMost
        BitDeviceWatchWorker = New BackgroundWorker With {
            .WorkerReportsProgress = True,
            .WorkerSupportsCancellation = True
        }
        BitDeviceWatchWorker.RunWorkerAsync()
    End Sub

    Private Sub frmDeviceOperation_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' The worker is already gone when a failed read has ended polling.
        BitDeviceWatchWorker?.CancelAsync()
        ' DoEvents lets the queued RunWorkerCompleted run on this UI thread; without it the field
        ' would never become Nothing and this loop would not end.
        Do While Not BitDeviceWatchWorker Is Nothing : Application.DoEvents() : Loop
    End Sub

    Private Sub BitDeviceWatchWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles BitDeviceWatchWorker.DoWork

        Using Reader As New BitReader(_QCPU)
            ' Cancellation is checked only once per cycle, so closing can wait up to a full sleep
            ' plus a read.
            Do Until BitDeviceWatchWorker.CancellationPending
                Thread.Sleep(PollingInterval)
                ' Reads M30 through M35; an exception here leaves DoWork and arrives in
                ' RunWorkerCompleted as e.Error.
                Dim CurrentStatusList As List(Of Boolean) = Reader.Read(New BitAddress(StatusReadAddressFrom, BitDeviceFlags.M), 6)
                ' The percentage is unused; the list travels in UserState.
                BitDeviceWatchWorker.ReportProgress(0, CurrentStatusList)
            Loop
        End Using

    End Sub

    Private Sub BitDeviceWatchWorker_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles BitDeviceWatchWorker.ProgressChanged

        ' The list must hold at least six items, or Item throws.
        Dim CurrentStatusList As List(Of Boolean) = e.UserState

        Const DeviceActiveFlag As Boolean = True

        With CurrentStatusList
            ' The first Case whose value equals True wins; for example, active True with sleep
            ' False gives ACTIVE, and both True or both False fall to Unknown.
            Select Case DeviceActiveFlag
                Case .Item(StatusOffset.HeaterActive) And Not .Item(StatusOffset.HeaterSleep)
                    lblHeaterStatus.Text = "ACTIVE"
                Case Not .Item(StatusOffset.HeaterActive) And .Item(StatusOffset.HeaterSleep)
                    lblHeaterStatus.Text = "SLEEP"
                Case Else
                    lblHeaterStatus.Text = "Unknown"
            End Select

            Select Case DeviceActiveFlag
                Case .Item(StatusOffset.N2ValveOpen) And Not .Item(StatusOffset.N2ValveClose)
                    lblN2ValveStatus.Text = "OPEN"
                Case Not .Item(StatusOffset.N2ValveOpen) And .Item(StatusOffset.N2ValveClose)
                    lblN2ValveStatus.Text = "CLOSE"
                Case Else
                    lblN2ValveStatus.Text = "Unknown"
            End Select

            Select Case DeviceActiveFlag
                Case .Item(StatusOffset.BlowerRun) And Not .Item(StatusOffset.BlowerStop)
                    lblBlowerFanStatus.Text = "RUN"
                Case Not .Item(StatusOffset.BlowerRun) And .Item(StatusOffset.BlowerStop)
                    lblBlowerFanStatus.Text = "STOP"
                Case Else
                    lblBlowerFanStatus.Text = "Unknown"
            End Select
        End With

    End Sub

    Private Sub BitDeviceWatchWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BitDeviceWatchWorker.RunWorkerCompleted
        ' A read that throws ends polling, so the labels no longer follow the device.
        If e.Error IsNot Nothing Then
            lblHeaterStatus.Text = "Unknown"
            lblN2ValveStatus.Text = "Unknown"
            lblBlowerFanStatus.Text = "Unknown"
            MessageBox.Show("Device status read failed.")
        End If
        ' This also runs after a normal cancel, which is what ends the wait loop in Closing.
        BitDeviceWatchWorker.Dispose()
        BitDeviceWatchWorker = Nothing
    End Sub

    Private Sub DeviceOperation_Click(sender As Object, e As EventArgs)

        Const DeviceActiveFlag As Boolean = True

        ' Each click writes only True to its command bit.
        Using Writer As New BitWriter(_QCPU)
            Select Case True
                Case sender Is cmdHeaterActive
                    ' HeaterActive has offset 0, so this is CommandAddressFrom itself, M20.
                    Writer.Write(New BitAddress(CommandAddressFrom, BitDeviceFlags.M), New Boolean() {DeviceActiveFlag})
                Case sender Is cmdHeaterSleep
                    Writer.Write(New BitAddress(CommandAddressFrom + CommandOffset.HeaterSleep, BitDeviceFlags.M), New Boolean() {DeviceActiveFlag})
                Case sender Is cmdN2ValveOpen
                    Writer.Write(New BitAddress(CommandAddressFrom + CommandOffset.N2ValveOpen, BitDeviceFlags.M), New Boolean() {DeviceActiveFlag})
                Case sender Is cmdN2ValveClose
                    Writer.Write(New BitAddress(CommandAddressFrom + CommandOffset.N2ValveClose, BitDeviceFlags.M), New Boolean() {DeviceActiveFlag})
                Case sender Is cmdBlowerRun
                    Writer.Write(New BitAddress(CommandAddressFrom + CommandOffset.BlowerRun, BitDeviceFlags.M), New Boolean() {DeviceActiveFlag})
                Case sender Is cmdBlowerStop
                    Writer.Write(New BitAddress(CommandAddressFrom + CommandOffset.BlowerStop, BitDeviceFlags.M), New Boolean() {DeviceActiveFlag})
                ' Any other sender writes nothing, though the Writer is still created and
                ' disposed.
                Case Else
            End Select
        End Using

    End Sub
End Class
