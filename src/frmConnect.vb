' A modal dialog for editing connection settings. The caller sets Address, Port, Encoding and
' ConnectAsync, Shown copies them into the controls, and OK writes the edited values back and
' closes with DialogResult.OK.
Imports System.Net
Imports System.Net.Sockets
Imports RecipeEditorViaMC3eJet.MelsecCommunication

Public Class frmConnect
    Public Property Address As String
    Public Property Port As Integer
    Public Property Encoding As TextEncodeFlags
    Public Property ConnectAsync As Boolean

    Private Sub frmConnect_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Owner must be a frmMain so the dialog matches its TopMost state.
        Me.TopMost = CType(Me.Owner, frmMain).TopMost
        txtIPAddress.Text = Address
        txtPort.Text = Port.ToString()
        For Each Flag As TextEncodeFlags In System.Enum.GetValues(GetType(TextEncodeFlags))
            cmbEncoding.Items.Add(New KeyValuePair(Of TextEncodeFlags, String)(Flag, [Enum].GetName(GetType(TextEncodeFlags), Flag)))
        Next
        cmbEncoding.ValueMember = "Key"
        cmbEncoding.DisplayMember = "Value"
        ' Items were added in enum-value order, so the value's position in that array is its combo
        ' index.
        cmbEncoding.SelectedIndex = Array.IndexOf([Enum].GetValues(GetType(TextEncodeFlags)), Encoding)
        chkConnectAsync.Checked = ConnectAsync
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        Try
            ' The endpoint is built only to validate the input: a bad address, text or port throws
            ' before any property is changed, so the dialog stays open.
            Dim ep As New IPEndPoint(IPAddress.Parse(txtIPAddress.Text), CInt(txtPort.Text))
            Address = txtIPAddress.Text
            Port = CInt(txtPort.Text)
            Encoding = CType(cmbEncoding.SelectedItem, KeyValuePair(Of TextEncodeFlags, String)).Key
            ConnectAsync = chkConnectAsync.Checked
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            MessageBox.Show("Not good.")
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
