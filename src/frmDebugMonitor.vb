Imports System.ComponentModel

Public Class frmDebugMonitor

    Sub New()
        ' The Me.InitializeComponent call is required for Windows Forms designer support.
        Me.InitializeComponent()
    End Sub
    ''' <summary>
    ''' Closing is cancelled and the window is hidden, so the same instance and its log can be shown
    ''' again.
    ''' </summary>
    Private Sub frmDebugMonitor_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        e.Cancel = True
        Me.Visible = False
    End Sub

    Public Sub SetText(Value As String)
        txtMonitor.AppendText(Value + vbCrLf)
        txtMonitor.SelectionStart = txtMonitor.Text.Length      '文字列の長さを選択開始位置にする
    End Sub
End Class
