<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDeviceOperation
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Form は Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblBlowerFan = New System.Windows.Forms.Label()
        Me.lblOperation = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblHeater = New System.Windows.Forms.Label()
        Me.lblN2Valve = New System.Windows.Forms.Label()
        Me.cmdHeaterActive = New System.Windows.Forms.Button()
        Me.cmdHeaterSleep = New System.Windows.Forms.Button()
        Me.cmdBlowerRun = New System.Windows.Forms.Button()
        Me.cmdBlowerStop = New System.Windows.Forms.Button()
        Me.cmdN2ValveOpen = New System.Windows.Forms.Button()
        Me.cmdN2ValveClose = New System.Windows.Forms.Button()
        Me.lblHeaterStatus = New System.Windows.Forms.Label()
        Me.lblN2ValveStatus = New System.Windows.Forms.Label()
        Me.lblBlowerFanStatus = New System.Windows.Forms.Label()
        Me.tblMainLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.tblMainLayout.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblBlowerFan
        '
        Me.lblBlowerFan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBlowerFan.Location = New System.Drawing.Point(3, 125)
        Me.lblBlowerFan.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblBlowerFan.Name = "lblBlowerFan"
        Me.lblBlowerFan.Size = New System.Drawing.Size(94, 37)
        Me.lblBlowerFan.TabIndex = 10
        Me.lblBlowerFan.Text = "Blower FAN"
        Me.lblBlowerFan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOperation
        '
        Me.tblMainLayout.SetColumnSpan(Me.lblOperation, 3)
        Me.lblOperation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOperation.Location = New System.Drawing.Point(103, 0)
        Me.lblOperation.Name = "lblOperation"
        Me.lblOperation.Size = New System.Drawing.Size(162, 24)
        Me.lblOperation.TabIndex = 0
        Me.lblOperation.Text = "Operation"
        Me.lblOperation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStatus.Location = New System.Drawing.Point(279, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(66, 24)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.Text = "Status"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblHeater
        '
        Me.lblHeater.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeater.Location = New System.Drawing.Point(3, 29)
        Me.lblHeater.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblHeater.Name = "lblHeater"
        Me.lblHeater.Size = New System.Drawing.Size(94, 37)
        Me.lblHeater.TabIndex = 2
        Me.lblHeater.Text = "Heater"
        Me.lblHeater.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblN2Valve
        '
        Me.lblN2Valve.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblN2Valve.Location = New System.Drawing.Point(3, 77)
        Me.lblN2Valve.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblN2Valve.Name = "lblN2Valve"
        Me.lblN2Valve.Size = New System.Drawing.Size(94, 37)
        Me.lblN2Valve.TabIndex = 6
        Me.lblN2Valve.Text = "N2 valve"
        Me.lblN2Valve.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdHeaterActive
        '
        Me.cmdHeaterActive.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdHeaterActive.Location = New System.Drawing.Point(100, 37)
        Me.cmdHeaterActive.Margin = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.cmdHeaterActive.Name = "cmdHeaterActive"
        Me.cmdHeaterActive.Size = New System.Drawing.Size(80, 24)
        Me.cmdHeaterActive.TabIndex = 3
        Me.cmdHeaterActive.Text = "ACTIVE"
        Me.cmdHeaterActive.UseVisualStyleBackColor = True
        '
        'cmdHeaterSleep
        '
        Me.cmdHeaterSleep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdHeaterSleep.Location = New System.Drawing.Point(188, 37)
        Me.cmdHeaterSleep.Margin = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.cmdHeaterSleep.Name = "cmdHeaterSleep"
        Me.cmdHeaterSleep.Size = New System.Drawing.Size(80, 24)
        Me.cmdHeaterSleep.TabIndex = 4
        Me.cmdHeaterSleep.Text = "SLEEP"
        Me.cmdHeaterSleep.UseVisualStyleBackColor = True
        '
        'cmdBlowerRun
        '
        Me.cmdBlowerRun.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdBlowerRun.Location = New System.Drawing.Point(100, 133)
        Me.cmdBlowerRun.Margin = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.cmdBlowerRun.Name = "cmdBlowerRun"
        Me.cmdBlowerRun.Size = New System.Drawing.Size(80, 24)
        Me.cmdBlowerRun.TabIndex = 11
        Me.cmdBlowerRun.Text = "RUN"
        Me.cmdBlowerRun.UseVisualStyleBackColor = True
        '
        'cmdBlowerStop
        '
        Me.cmdBlowerStop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdBlowerStop.Location = New System.Drawing.Point(188, 133)
        Me.cmdBlowerStop.Margin = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.cmdBlowerStop.Name = "cmdBlowerStop"
        Me.cmdBlowerStop.Size = New System.Drawing.Size(80, 24)
        Me.cmdBlowerStop.TabIndex = 12
        Me.cmdBlowerStop.Text = "STOP"
        Me.cmdBlowerStop.UseVisualStyleBackColor = True
        '
        'cmdN2ValveOpen
        '
        Me.cmdN2ValveOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdN2ValveOpen.Location = New System.Drawing.Point(100, 85)
        Me.cmdN2ValveOpen.Margin = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.cmdN2ValveOpen.Name = "cmdN2ValveOpen"
        Me.cmdN2ValveOpen.Size = New System.Drawing.Size(80, 24)
        Me.cmdN2ValveOpen.TabIndex = 7
        Me.cmdN2ValveOpen.Text = "OPEN"
        Me.cmdN2ValveOpen.UseVisualStyleBackColor = True
        '
        'cmdN2ValveClose
        '
        Me.cmdN2ValveClose.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdN2ValveClose.Location = New System.Drawing.Point(188, 85)
        Me.cmdN2ValveClose.Margin = New System.Windows.Forms.Padding(0, 8, 0, 8)
        Me.cmdN2ValveClose.Name = "cmdN2ValveClose"
        Me.cmdN2ValveClose.Size = New System.Drawing.Size(80, 24)
        Me.cmdN2ValveClose.TabIndex = 8
        Me.cmdN2ValveClose.Text = "CLOSE"
        Me.cmdN2ValveClose.UseVisualStyleBackColor = True
        '
        'lblHeaterStatus
        '
        Me.lblHeaterStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHeaterStatus.Location = New System.Drawing.Point(279, 29)
        Me.lblHeaterStatus.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblHeaterStatus.Name = "lblHeaterStatus"
        Me.lblHeaterStatus.Size = New System.Drawing.Size(66, 37)
        Me.lblHeaterStatus.TabIndex = 5
        Me.lblHeaterStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblN2ValveStatus
        '
        Me.lblN2ValveStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblN2ValveStatus.Location = New System.Drawing.Point(279, 77)
        Me.lblN2ValveStatus.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblN2ValveStatus.Name = "lblN2ValveStatus"
        Me.lblN2ValveStatus.Size = New System.Drawing.Size(66, 37)
        Me.lblN2ValveStatus.TabIndex = 9
        Me.lblN2ValveStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBlowerFanStatus
        '
        Me.lblBlowerFanStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblBlowerFanStatus.Location = New System.Drawing.Point(279, 125)
        Me.lblBlowerFanStatus.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblBlowerFanStatus.Name = "lblBlowerFanStatus"
        Me.lblBlowerFanStatus.Size = New System.Drawing.Size(66, 37)
        Me.lblBlowerFanStatus.TabIndex = 13
        Me.lblBlowerFanStatus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tblMainLayout
        '
        Me.tblMainLayout.ColumnCount = 6
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80!))
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8!))
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80!))
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8!))
        Me.tblMainLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 72!))
        Me.tblMainLayout.Controls.Add(Me.lblHeater, 0, 2)
        Me.tblMainLayout.Controls.Add(Me.lblStatus, 5, 0)
        Me.tblMainLayout.Controls.Add(Me.lblBlowerFanStatus, 5, 6)
        Me.tblMainLayout.Controls.Add(Me.lblOperation, 1, 0)
        Me.tblMainLayout.Controls.Add(Me.lblN2Valve, 0, 4)
        Me.tblMainLayout.Controls.Add(Me.lblN2ValveStatus, 5, 4)
        Me.tblMainLayout.Controls.Add(Me.lblBlowerFan, 0, 6)
        Me.tblMainLayout.Controls.Add(Me.lblHeaterStatus, 5, 2)
        Me.tblMainLayout.Controls.Add(Me.cmdHeaterActive, 1, 2)
        Me.tblMainLayout.Controls.Add(Me.cmdBlowerStop, 3, 6)
        Me.tblMainLayout.Controls.Add(Me.cmdN2ValveClose, 3, 4)
        Me.tblMainLayout.Controls.Add(Me.cmdHeaterSleep, 3, 2)
        Me.tblMainLayout.Controls.Add(Me.cmdN2ValveOpen, 1, 4)
        Me.tblMainLayout.Controls.Add(Me.cmdBlowerRun, 1, 6)
        Me.tblMainLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblMainLayout.Location = New System.Drawing.Point(8, 8)
        Me.tblMainLayout.Name = "tblMainLayout"
        Me.tblMainLayout.RowCount = 7
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8!))
        Me.tblMainLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40!))
        Me.tblMainLayout.Size = New System.Drawing.Size(348, 165)
        Me.tblMainLayout.TabIndex = 0
        '
        'frmDeviceOperation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 15!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 181)
        Me.Controls.Add(Me.tblMainLayout)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeviceOperation"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Device operation"
        Me.tblMainLayout.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblBlowerFan As Label
    Friend WithEvents lblOperation As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents lblHeater As Label
    Friend WithEvents lblN2Valve As Label
    Friend WithEvents cmdHeaterActive As Button
    Friend WithEvents cmdHeaterSleep As Button
    Friend WithEvents cmdBlowerRun As Button
    Friend WithEvents cmdBlowerStop As Button
    Friend WithEvents cmdN2ValveOpen As Button
    Friend WithEvents cmdN2ValveClose As Button
    Friend WithEvents lblHeaterStatus As Label
    Friend WithEvents lblN2ValveStatus As Label
    Friend WithEvents lblBlowerFanStatus As Label
    Friend WithEvents tblMainLayout As TableLayoutPanel
End Class
