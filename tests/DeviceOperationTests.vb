Imports PlcStandIn

Public Class DeviceOperationTests
    Implements IDisposable

    Private ReadOnly Plc As New PlcServer(0)
    Private ReadOnly Main As New frmMain

    Public Sub New()
        Plc.Start()
        Main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Close()
        Plc.Stop()
    End Sub

    <Fact>
    Public Sub ButtonsDriveTheStatusLabelsUntilTheWindowCloses()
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
        Assert.Empty(Application.OpenForms.OfType(Of frmDeviceOperation))
    End Sub

End Class
