<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblIPAddress = New System.Windows.Forms.Label()
        Me.txtIPAddress = New System.Windows.Forms.TextBox()
        Me.lblAddressSample = New System.Windows.Forms.Label()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tblMainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.tblDialogControl = New System.Windows.Forms.TableLayoutPanel()
        Me.lblEncoding = New System.Windows.Forms.Label()
        Me.cmbEncoding = New System.Windows.Forms.ComboBox()
        Me.chkConnectAsync = New System.Windows.Forms.CheckBox()
        Me.tblMainLayout.SuspendLayout()
        Me.tblDialogControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblIPAddress
        '
        Me.lblIPAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblIPAddress.Location = New System.Drawing.Point(3, 0)
        Me.lblIPAddress.Name = "lblIPAddress"
        Me.lblIPAddress.Size = New System.Drawing.Size(74, 23)
        Me.lblIPAddress.TabIndex = 0
        Me.lblIPAddress.Text = "IP Address"
        Me.lblIPAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIPAddress
        '
        Me.txtIPAddress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtIPAddress.Location = New System.Drawing.Point(80, 0)
        Me.txtIPAddress.Margin = New System.Windows.Forms.Padding(0)
        Me.txtIPAddress.Name = "txtIPAddress"
        Me.txtIPAddress.Size = New System.Drawing.Size(168, 23)
        Me.txtIPAddress.TabIndex = 1
        Me.txtIPAddress.Text = "192.168.100.100"
        '
        'lblAddressSample
        '
        Me.lblAddressSample.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAddressSample.Enabled = False
        Me.lblAddressSample.Location = New System.Drawing.Point(83, 23)
        Me.lblAddressSample.Name = "lblAddressSample"
        Me.lblAddressSample.Size = New System.Drawing.Size(162, 19)
        Me.lblAddressSample.TabIndex = 2
        Me.lblAddressSample.Text = "eg. 192.168.100.39"
        '
        'lblPort
        '
        Me.lblPort.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPort.Location = New System.Drawing.Point(3, 42)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(74, 23)
        Me.lblPort.TabIndex = 3
        Me.lblPort.Text = "Port"
        Me.lblPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPort
        '
        Me.txtPort.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtPort.Location = New System.Drawing.Point(80, 42)
        Me.txtPort.Margin = New System.Windows.Forms.Padding(0)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(88, 23)
        Me.txtPort.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdOK.Location = New System.Drawing.Point(80, 0)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCancel.Location = New System.Drawing.Point(168, 0)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 24)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'tblMainLayout
        '
        Me.tblMainLayout.ColumnCount = 2
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblMainLayout.Controls.Add(Me.tblDialogControl, 0, 8)
        Me.tblMainLayout.Controls.Add(Me.lblIPAddress, 0, 0)
        Me.tblMainLayout.Controls.Add(Me.lblPort, 0, 2)
        Me.tblMainLayout.Controls.Add(Me.txtIPAddress, 1, 0)
        Me.tblMainLayout.Controls.Add(Me.lblAddressSample, 1, 1)
        Me.tblMainLayout.Controls.Add(Me.txtPort, 1, 2)
        Me.tblMainLayout.Controls.Add(Me.lblEncoding, 0, 4)
        Me.tblMainLayout.Controls.Add(Me.cmbEncoding, 1, 4)
        Me.tblMainLayout.Controls.Add(Me.chkConnectAsync, 0, 6)
        Me.tblMainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMainLayout.Location = New System.Drawing.Point(8, 8)
        Me.tblMainLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.tblMainLayout.Name = "tblMainLayout"
        Me.tblMainLayout.RowCount = 9
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 19.0!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tblMainLayout.Size = New System.Drawing.Size(248, 169)
        Me.tblMainLayout.TabIndex = 0
        '
        'tblDialogControl
        '
        Me.tblDialogControl.ColumnCount = 4
        Me.tblMainLayout.SetColumnSpan(Me.tblDialogControl, 2)
        Me.tblDialogControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDialogControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblDialogControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblDialogControl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblDialogControl.Controls.Add(Me.cmdCancel, 3, 0)
        Me.tblDialogControl.Controls.Add(Me.cmdOK, 1, 0)
        Me.tblDialogControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblDialogControl.Location = New System.Drawing.Point(0, 145)
        Me.tblDialogControl.Margin = New System.Windows.Forms.Padding(0)
        Me.tblDialogControl.Name = "tblDialogControl"
        Me.tblDialogControl.RowCount = 1
        Me.tblDialogControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblDialogControl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tblDialogControl.Size = New System.Drawing.Size(248, 24)
        Me.tblDialogControl.TabIndex = 8
        '
        'lblEncoding
        '
        Me.lblEncoding.AutoSize = True
        Me.lblEncoding.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEncoding.Location = New System.Drawing.Point(3, 73)
        Me.lblEncoding.Name = "lblEncoding"
        Me.lblEncoding.Size = New System.Drawing.Size(74, 23)
        Me.lblEncoding.TabIndex = 5
        Me.lblEncoding.Text = "Encoding"
        Me.lblEncoding.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbEncoding
        '
        Me.cmbEncoding.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbEncoding.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEncoding.FormattingEnabled = True
        Me.cmbEncoding.Location = New System.Drawing.Point(80, 73)
        Me.cmbEncoding.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbEncoding.Name = "cmbEncoding"
        Me.cmbEncoding.Size = New System.Drawing.Size(168, 23)
        Me.cmbEncoding.TabIndex = 6
        '
        'chkConnectAsync
        '
        Me.tblMainLayout.SetColumnSpan(Me.chkConnectAsync, 2)
        Me.chkConnectAsync.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkConnectAsync.Location = New System.Drawing.Point(3, 104)
        Me.chkConnectAsync.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.chkConnectAsync.Name = "chkConnectAsync"
        Me.chkConnectAsync.Size = New System.Drawing.Size(242, 23)
        Me.chkConnectAsync.TabIndex = 7
        Me.chkConnectAsync.Text = "Connect asynchronously"
        Me.chkConnectAsync.UseVisualStyleBackColor = True
        '
        'frmConnect
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(264, 185)
        Me.Controls.Add(Me.tblMainLayout)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnect"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Connection"
        Me.tblMainLayout.ResumeLayout(False)
        Me.tblMainLayout.PerformLayout()
        Me.tblDialogControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblIPAddress As Label
    Friend WithEvents txtIPAddress As TextBox
    Friend WithEvents lblAddressSample As Label
    Friend WithEvents lblPort As Label
    Friend WithEvents txtPort As TextBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents tblMainLayout As TableLayoutPanel
    Friend WithEvents tblDialogControl As TableLayoutPanel
    Friend WithEvents lblEncoding As Label
    Friend WithEvents cmbEncoding As ComboBox
    Friend WithEvents chkConnectAsync As CheckBox
End Class
