Imports System.Reflection
Imports System.Threading
Imports RecipeEditorViaMC3eJet.MelsecCommunication

' Windows Forms under Mono keeps one display connection, so the tests that show forms run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the forms as a user does: pumps window messages while waiting and answers modal windows
''' through their own controls once they are shown.
''' </summary>
Friend Module Ui

    Friend Sub WaitFor(Condition As Func(Of Boolean), Optional Seconds As Integer = 10)
        Dim Deadline As Date = Now.AddSeconds(Seconds)
        Do Until Condition()
            If Now > Deadline Then Throw New TimeoutException("The window did not get there in time.")
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Runs Open, and gives Action the first visible form of type T for which Ready holds, whether
    ''' Open shows it modally or it comes up later.
    ''' </summary>
    Friend Sub Answer(Of T As Form)(Open As Action, Action As Action(Of T), Optional Ready As Func(Of T, Boolean) = Nothing)
        Dim Answered As Boolean = False
        Using Poll As New System.Windows.Forms.Timer With {.Interval = 50}
            AddHandler Poll.Tick,
                Sub()
                    Dim Shown As T = Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) f.Visible AndAlso (Ready Is Nothing OrElse Ready(f)))
                    If Shown Is Nothing OrElse Answered Then Return
                    Answered = True
                    Poll.Stop()
                    Action(Shown)
                End Sub
            Poll.Start()
            Open()
            WaitFor(Function() Answered)
        End Using
    End Sub

    ''' <summary>The text of the message box that Open brings up; the box is closed.</summary>
    Friend Function MessageShownBy(Open As Action) As String
        Dim Message As String = Nothing
        Answer(Of Form)(Open,
            Sub(Box)
                Message = CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box))
                Box.Close()
            End Sub,
            Function(f) f.GetType.Name = "MessageBoxForm")
        Return Message
    End Function

    ''' <summary>Answers the file dialog that Open brings up with FileName.</summary>
    Friend Sub ChooseFile(Open As Action, FileName As String)
        Answer(Of Form)(Open,
            Sub(Dialog)
                Dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                DirectCast(Dialog.AcceptButton, Button).PerformClick()
            End Sub,
            Function(f) f.GetType.Name = "DialogForm")
    End Sub

    ''' <summary>Opens a menu, which runs its DropDownOpening handler, and closes it again.</summary>
    Friend Sub OpenMenu(Menu As ToolStripMenuItem)
        Menu.ShowDropDown()
        Menu.HideDropDown()
    End Sub

    ''' <summary>Comm > Connect…: the dialog is answered with Address and Port.</summary>
    Friend Sub ConnectDialog(Main As frmMain, Address As String, Port As Integer, Optional ConnectAsync As Boolean = True)
        OpenMenu(Main.mnuComm)
        Answer(Of frmConnect)(AddressOf Main.mnuConnect.PerformClick,
            Sub(Dialog)
                Dialog.txtIPAddress.Text = Address
                Dialog.txtPort.Text = Port.ToString
                Dialog.chkConnectAsync.Checked = ConnectAsync
                Dialog.cmdOK.PerformClick()
            End Sub,
            Function(Dialog) Dialog.cmbEncoding.SelectedIndex >= 0)
    End Sub

    ''' <summary>Connects the main window to the stand-in and waits until the content is enabled.</summary>
    Friend Sub Connect(Main As frmMain, Port As Integer, Optional ConnectAsync As Boolean = True)
        ConnectDialog(Main, "127.0.0.1", Port, ConnectAsync)
        WaitFor(Function() Main.tblContentLayout.Enabled)
    End Sub

    ''' <summary>A CPU of the protocol library connected to the stand-in, to set or check devices.</summary>
    Friend Function ConnectedCpu(Port As Integer, Optional Platform As CPUTypeFlags = CPUTypeFlags.QSeries) As MelsecCPU
        Dim Cpu As New MelsecCPU(Platform)
        Cpu.Connect("127.0.0.1", Port)
        Return Cpu
    End Function

End Module
