Imports RecipeEditorViaMC3eJet.MelsecCommunication.BitDeviceFlags
Imports RecipeEditorViaMC3eJet.MelsecCommunication.WordDeviceFlags

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.lblRecipeIndex = New System.Windows.Forms.Label()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.lblProcessTime = New System.Windows.Forms.Label()
        Me.lblProcessTimeUnit = New System.Windows.Forms.Label()
        Me.lblTemperature = New System.Windows.Forms.Label()
        Me.lblTemperatureUnit = New System.Windows.Forms.Label()
        Me.lblN2Flow = New System.Windows.Forms.Label()
        Me.lblN2FlowUnit = New System.Windows.Forms.Label()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.tblContentLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.spnN2Flow = New RecipeEditorViaMC3eJet.NumericUpDownEx()
        Me.spnTemperature = New RecipeEditorViaMC3eJet.NumericUpDownEx()
        Me.spnProcessTime = New RecipeEditorViaMC3eJet.NumericUpDownEx()
        Me.spnRecipeIndex = New RecipeEditorViaMC3eJet.NumericUpDownEx()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.pnlContentBody = New System.Windows.Forms.Panel()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssFileSeparator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTopMost = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuComm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDisconnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPLC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeviceOperation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSample = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWordWriteSample1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWordWriteSample2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWordWriteSample3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssSample01 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWordReadSample1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWordReadSample2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWordReadSample3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssSample02 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBitWriteSample1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBitWriteSample2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBitWriteSample3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssSample03 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBitReadSample1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBitReadSample2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssSample04 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWordRandomWriteSample = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWordRandomReadSample = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBitRandomWriteSample = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssSample05 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFillSampleWordDevices0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFillSampleWordDevices9999 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssSample06 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSetSampleBitDevicesFalse = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetSampleBitDevicesTrue = New System.Windows.Forms.ToolStripMenuItem()
        Me.stsStatus = New System.Windows.Forms.StatusStrip()
        Me.lblConnectionAddress = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblEncoding = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuBitRandomReadSample = New System.Windows.Forms.ToolStripMenuItem()
        Me.tblContentLayout.SuspendLayout()
        CType(Me.spnN2Flow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnTemperature, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnProcessTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnRecipeIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlContentBody.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.stsStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblRecipeIndex
        '
        Me.lblRecipeIndex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRecipeIndex.Location = New System.Drawing.Point(3, 0)
        Me.lblRecipeIndex.Name = "lblRecipeIndex"
        Me.lblRecipeIndex.Size = New System.Drawing.Size(98, 23)
        Me.lblRecipeIndex.TabIndex = 0
        Me.lblRecipeIndex.Text = "Recipe index"
        Me.lblRecipeIndex.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdLoad
        '
        Me.cmdLoad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdLoad.Location = New System.Drawing.Point(208, 0)
        Me.cmdLoad.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(80, 23)
        Me.cmdLoad.TabIndex = 2
        Me.cmdLoad.Text = "Load"
        Me.cmdLoad.UseVisualStyleBackColor = True
        Me.cmdLoad.Visible = False
        '
        'lblProcessTime
        '
        Me.lblProcessTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProcessTime.Location = New System.Drawing.Point(3, 67)
        Me.lblProcessTime.Name = "lblProcessTime"
        Me.lblProcessTime.Size = New System.Drawing.Size(98, 23)
        Me.lblProcessTime.TabIndex = 5
        Me.lblProcessTime.Text = "Process time"
        Me.lblProcessTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProcessTimeUnit
        '
        Me.tblContentLayout.SetColumnSpan(Me.lblProcessTimeUnit, 2)
        Me.lblProcessTimeUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProcessTimeUnit.Location = New System.Drawing.Point(203, 67)
        Me.lblProcessTimeUnit.Name = "lblProcessTimeUnit"
        Me.lblProcessTimeUnit.Size = New System.Drawing.Size(82, 23)
        Me.lblProcessTimeUnit.TabIndex = 7
        Me.lblProcessTimeUnit.Text = "[minutes]"
        Me.lblProcessTimeUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTemperature
        '
        Me.lblTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTemperature.Location = New System.Drawing.Point(3, 98)
        Me.lblTemperature.Name = "lblTemperature"
        Me.lblTemperature.Size = New System.Drawing.Size(98, 23)
        Me.lblTemperature.TabIndex = 8
        Me.lblTemperature.Text = "Temperatue"
        Me.lblTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTemperatureUnit
        '
        Me.tblContentLayout.SetColumnSpan(Me.lblTemperatureUnit, 2)
        Me.lblTemperatureUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTemperatureUnit.Location = New System.Drawing.Point(203, 98)
        Me.lblTemperatureUnit.Name = "lblTemperatureUnit"
        Me.lblTemperatureUnit.Size = New System.Drawing.Size(82, 23)
        Me.lblTemperatureUnit.TabIndex = 10
        Me.lblTemperatureUnit.Text = "[degree C]"
        Me.lblTemperatureUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblN2Flow
        '
        Me.lblN2Flow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblN2Flow.Location = New System.Drawing.Point(3, 129)
        Me.lblN2Flow.Name = "lblN2Flow"
        Me.lblN2Flow.Size = New System.Drawing.Size(98, 23)
        Me.lblN2Flow.TabIndex = 11
        Me.lblN2Flow.Text = "N2 flow"
        Me.lblN2Flow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblN2FlowUnit
        '
        Me.tblContentLayout.SetColumnSpan(Me.lblN2FlowUnit, 2)
        Me.lblN2FlowUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblN2FlowUnit.Location = New System.Drawing.Point(203, 129)
        Me.lblN2FlowUnit.Name = "lblN2FlowUnit"
        Me.lblN2FlowUnit.Size = New System.Drawing.Size(82, 23)
        Me.lblN2FlowUnit.TabIndex = 13
        Me.lblN2FlowUnit.Text = "[LCCM]"
        Me.lblN2FlowUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdUpdate.Location = New System.Drawing.Point(208, 165)
        Me.cmdUpdate.Margin = New System.Windows.Forms.Padding(0)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(80, 24)
        Me.cmdUpdate.TabIndex = 14
        Me.cmdUpdate.Text = "Update"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'tblContentLayout
        '
        Me.tblContentLayout.ColumnCount = 4
        Me.tblContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tblContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.tblContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblContentLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.tblContentLayout.Controls.Add(Me.lblRecipeIndex, 0, 0)
        Me.tblContentLayout.Controls.Add(Me.cmdUpdate, 3, 10)
        Me.tblContentLayout.Controls.Add(Me.lblProcessTime, 0, 4)
        Me.tblContentLayout.Controls.Add(Me.cmdLoad, 3, 0)
        Me.tblContentLayout.Controls.Add(Me.spnN2Flow, 1, 8)
        Me.tblContentLayout.Controls.Add(Me.lblTemperature, 0, 6)
        Me.tblContentLayout.Controls.Add(Me.spnTemperature, 1, 6)
        Me.tblContentLayout.Controls.Add(Me.lblN2Flow, 0, 8)
        Me.tblContentLayout.Controls.Add(Me.spnProcessTime, 1, 4)
        Me.tblContentLayout.Controls.Add(Me.spnRecipeIndex, 1, 0)
        Me.tblContentLayout.Controls.Add(Me.lblProcessTimeUnit, 2, 4)
        Me.tblContentLayout.Controls.Add(Me.lblTemperatureUnit, 2, 6)
        Me.tblContentLayout.Controls.Add(Me.lblN2FlowUnit, 2, 8)
        Me.tblContentLayout.Controls.Add(Me.lblTitle, 0, 2)
        Me.tblContentLayout.Controls.Add(Me.txtTitle, 1, 2)
        Me.tblContentLayout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblContentLayout.Location = New System.Drawing.Point(8, 8)
        Me.tblContentLayout.Name = "tblContentLayout"
        Me.tblContentLayout.RowCount = 11
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblContentLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tblContentLayout.Size = New System.Drawing.Size(288, 189)
        Me.tblContentLayout.TabIndex = 0
        '
        'spnN2Flow
        '
        Me.spnN2Flow.DecimalPlaces = 1
        Me.spnN2Flow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spnN2Flow.Location = New System.Drawing.Point(104, 129)
        Me.spnN2Flow.Margin = New System.Windows.Forms.Padding(0)
        Me.spnN2Flow.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.spnN2Flow.Name = "spnN2Flow"
        Me.spnN2Flow.Size = New System.Drawing.Size(96, 23)
        Me.spnN2Flow.TabIndex = 12
        Me.spnN2Flow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.spnN2Flow.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'spnTemperature
        '
        Me.spnTemperature.DecimalPlaces = 1
        Me.spnTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spnTemperature.Location = New System.Drawing.Point(104, 98)
        Me.spnTemperature.Margin = New System.Windows.Forms.Padding(0)
        Me.spnTemperature.Maximum = New Decimal(New Integer() {450, 0, 0, 0})
        Me.spnTemperature.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.spnTemperature.Name = "spnTemperature"
        Me.spnTemperature.Size = New System.Drawing.Size(96, 23)
        Me.spnTemperature.TabIndex = 9
        Me.spnTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.spnTemperature.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'spnProcessTime
        '
        Me.spnProcessTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spnProcessTime.Location = New System.Drawing.Point(104, 67)
        Me.spnProcessTime.Margin = New System.Windows.Forms.Padding(0)
        Me.spnProcessTime.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
        Me.spnProcessTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnProcessTime.Name = "spnProcessTime"
        Me.spnProcessTime.Size = New System.Drawing.Size(96, 23)
        Me.spnProcessTime.TabIndex = 6
        Me.spnProcessTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.spnProcessTime.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'spnRecipeIndex
        '
        Me.spnRecipeIndex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spnRecipeIndex.Location = New System.Drawing.Point(104, 0)
        Me.spnRecipeIndex.Margin = New System.Windows.Forms.Padding(0)
        Me.spnRecipeIndex.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.spnRecipeIndex.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.spnRecipeIndex.Name = "spnRecipeIndex"
        Me.spnRecipeIndex.Size = New System.Drawing.Size(96, 23)
        Me.spnRecipeIndex.TabIndex = 1
        Me.spnRecipeIndex.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.spnRecipeIndex.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblTitle
        '
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Location = New System.Drawing.Point(3, 36)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(98, 23)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Title"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTitle
        '
        Me.tblContentLayout.SetColumnSpan(Me.txtTitle, 3)
        Me.txtTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtTitle.Location = New System.Drawing.Point(104, 36)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.txtTitle.MaxLength = 18
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(184, 23)
        Me.txtTitle.TabIndex = 4
        '
        'pnlContentBody
        '
        Me.pnlContentBody.Controls.Add(Me.tblContentLayout)
        Me.pnlContentBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContentBody.Location = New System.Drawing.Point(0, 24)
        Me.pnlContentBody.Name = "pnlContentBody"
        Me.pnlContentBody.Padding = New System.Windows.Forms.Padding(8)
        Me.pnlContentBody.Size = New System.Drawing.Size(304, 205)
        Me.pnlContentBody.TabIndex = 1
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuComm, Me.mnuPLC, Me.mnuSample})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(304, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLoad, Me.mnuSave, Me.tssFileSeparator01, Me.mnuTopMost, Me.ToolStripSeparator1, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "File"
        '
        'mnuLoad
        '
        Me.mnuLoad.Name = "mnuLoad"
        Me.mnuLoad.Size = New System.Drawing.Size(149, 22)
        Me.mnuLoad.Text = "Open..."
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(149, 22)
        Me.mnuSave.Text = "SaveAs..."
        '
        'tssFileSeparator01
        '
        Me.tssFileSeparator01.Name = "tssFileSeparator01"
        Me.tssFileSeparator01.Size = New System.Drawing.Size(146, 6)
        '
        'mnuTopMost
        '
        Me.mnuTopMost.Name = "mnuTopMost"
        Me.mnuTopMost.Size = New System.Drawing.Size(149, 22)
        Me.mnuTopMost.Text = "Always on top"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(146, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(149, 22)
        Me.mnuExit.Text = "Exit"
        '
        'mnuComm
        '
        Me.mnuComm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConnect, Me.mnuDisconnect})
        Me.mnuComm.Name = "mnuComm"
        Me.mnuComm.Size = New System.Drawing.Size(53, 20)
        Me.mnuComm.Text = "Comm"
        '
        'mnuConnect
        '
        Me.mnuConnect.Name = "mnuConnect"
        Me.mnuConnect.Size = New System.Drawing.Size(133, 22)
        Me.mnuConnect.Text = "Connect..."
        '
        'mnuDisconnect
        '
        Me.mnuDisconnect.Name = "mnuDisconnect"
        Me.mnuDisconnect.Size = New System.Drawing.Size(133, 22)
        Me.mnuDisconnect.Text = "Disconnect"
        '
        'mnuPLC
        '
        Me.mnuPLC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeviceOperation})
        Me.mnuPLC.Name = "mnuPLC"
        Me.mnuPLC.Size = New System.Drawing.Size(39, 20)
        Me.mnuPLC.Text = "PLC"
        '
        'mnuDeviceOperation
        '
        Me.mnuDeviceOperation.Name = "mnuDeviceOperation"
        Me.mnuDeviceOperation.Size = New System.Drawing.Size(172, 22)
        Me.mnuDeviceOperation.Text = "Device operation..."
        '
        'mnuSample
        '
        Me.mnuSample.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWordWriteSample1, Me.mnuWordWriteSample2, Me.mnuWordWriteSample3, Me.tssSample01, Me.mnuWordReadSample1, Me.mnuWordReadSample2, Me.mnuWordReadSample3, Me.tssSample02, Me.mnuBitWriteSample1, Me.mnuBitWriteSample2, Me.mnuBitWriteSample3, Me.tssSample03, Me.mnuBitReadSample1, Me.mnuBitReadSample2, Me.tssSample04, Me.mnuWordRandomWriteSample, Me.mnuWordRandomReadSample, Me.mnuBitRandomWriteSample, Me.mnuBitRandomReadSample, Me.tssSample05, Me.mnuFillSampleWordDevices0, Me.mnuFillSampleWordDevices9999, Me.tssSample06, Me.mnuSetSampleBitDevicesFalse, Me.mnuSetSampleBitDevicesTrue})
        Me.mnuSample.Name = "mnuSample"
        Me.mnuSample.Size = New System.Drawing.Size(57, 20)
        Me.mnuSample.Text = "Sample"
        '
        'mnuWordWriteSample1
        '
        Me.mnuWordWriteSample1.Name = "mnuWordWriteSample1"
        Me.mnuWordWriteSample1.Size = New System.Drawing.Size(228, 22)
        Me.mnuWordWriteSample1.Text = "Word write sample 1"
        '
        'mnuWordWriteSample2
        '
        Me.mnuWordWriteSample2.Name = "mnuWordWriteSample2"
        Me.mnuWordWriteSample2.Size = New System.Drawing.Size(228, 22)
        Me.mnuWordWriteSample2.Text = "Word write sample 2"
        '
        'mnuWordWriteSample3
        '
        Me.mnuWordWriteSample3.Name = "mnuWordWriteSample3"
        Me.mnuWordWriteSample3.Size = New System.Drawing.Size(228, 22)
        Me.mnuWordWriteSample3.Text = "Word write sample 3"
        '
        'tssSample01
        '
        Me.tssSample01.Name = "tssSample01"
        Me.tssSample01.Size = New System.Drawing.Size(225, 6)
        '
        'mnuWordReadSample1
        '
        Me.mnuWordReadSample1.Name = "mnuWordReadSample1"
        Me.mnuWordReadSample1.Size = New System.Drawing.Size(228, 22)
        Me.mnuWordReadSample1.Text = "Word read sample 1"
        '
        'mnuWordReadSample2
        '
        Me.mnuWordReadSample2.Name = "mnuWordReadSample2"
        Me.mnuWordReadSample2.Size = New System.Drawing.Size(228, 22)
        Me.mnuWordReadSample2.Text = "Word read sample 2"
        '
        'mnuWordReadSample3
        '
        Me.mnuWordReadSample3.Name = "mnuWordReadSample3"
        Me.mnuWordReadSample3.Size = New System.Drawing.Size(228, 22)
        Me.mnuWordReadSample3.Text = "Word read sample 3"
        '
        'tssSample02
        '
        Me.tssSample02.Name = "tssSample02"
        Me.tssSample02.Size = New System.Drawing.Size(225, 6)
        '
        'mnuBitWriteSample1
        '
        Me.mnuBitWriteSample1.Name = "mnuBitWriteSample1"
        Me.mnuBitWriteSample1.Size = New System.Drawing.Size(228, 22)
        Me.mnuBitWriteSample1.Text = "Bit write sample 1"
        '
        'mnuBitWriteSample2
        '
        Me.mnuBitWriteSample2.Name = "mnuBitWriteSample2"
        Me.mnuBitWriteSample2.Size = New System.Drawing.Size(228, 22)
        Me.mnuBitWriteSample2.Text = "Bit write sample 2"
        '
        'mnuBitWriteSample3
        '
        Me.mnuBitWriteSample3.Name = "mnuBitWriteSample3"
        Me.mnuBitWriteSample3.Size = New System.Drawing.Size(228, 22)
        Me.mnuBitWriteSample3.Text = "Bit write sample 3"
        '
        'tssSample03
        '
        Me.tssSample03.Name = "tssSample03"
        Me.tssSample03.Size = New System.Drawing.Size(225, 6)
        '
        'mnuBitReadSample1
        '
        Me.mnuBitReadSample1.Name = "mnuBitReadSample1"
        Me.mnuBitReadSample1.Size = New System.Drawing.Size(228, 22)
        Me.mnuBitReadSample1.Text = "Bit read sample 1"
        '
        'mnuBitReadSample2
        '
        Me.mnuBitReadSample2.Name = "mnuBitReadSample2"
        Me.mnuBitReadSample2.Size = New System.Drawing.Size(228, 22)
        Me.mnuBitReadSample2.Text = "Bit read sample 2"
        '
        'tssSample04
        '
        Me.tssSample04.Name = "tssSample04"
        Me.tssSample04.Size = New System.Drawing.Size(225, 6)
        '
        'mnuWordRandomWriteSample
        '
        Me.mnuWordRandomWriteSample.Name = "mnuWordRandomWriteSample"
        Me.mnuWordRandomWriteSample.Size = New System.Drawing.Size(228, 22)
        Me.mnuWordRandomWriteSample.Text = "Word random write sample"
        '
        'mnuWordRandomReadSample
        '
        Me.mnuWordRandomReadSample.Name = "mnuWordRandomReadSample"
        Me.mnuWordRandomReadSample.Size = New System.Drawing.Size(228, 22)
        Me.mnuWordRandomReadSample.Text = "Word random read sample"
        '
        'mnuBitRandomWriteSample
        '
        Me.mnuBitRandomWriteSample.Name = "mnuBitRandomWriteSample"
        Me.mnuBitRandomWriteSample.Size = New System.Drawing.Size(228, 22)
        Me.mnuBitRandomWriteSample.Text = "Bit random write sample"
        '
        'tssSample05
        '
        Me.tssSample05.Name = "tssSample05"
        Me.tssSample05.Size = New System.Drawing.Size(225, 6)
        '
        'mnuFillSampleWordDevices0
        '
        Me.mnuFillSampleWordDevices0.Name = "mnuFillSampleWordDevices0"
        Me.mnuFillSampleWordDevices0.Size = New System.Drawing.Size(228, 22)
        Me.mnuFillSampleWordDevices0.Text = "Fill sample word devices 0"
        '
        'mnuFillSampleWordDevices9999
        '
        Me.mnuFillSampleWordDevices9999.Name = "mnuFillSampleWordDevices9999"
        Me.mnuFillSampleWordDevices9999.Size = New System.Drawing.Size(228, 22)
        Me.mnuFillSampleWordDevices9999.Text = "Fill sample word devices 9999"
        '
        'tssSample06
        '
        Me.tssSample06.Name = "tssSample06"
        Me.tssSample06.Size = New System.Drawing.Size(225, 6)
        '
        'mnuSetSampleBitDevicesFalse
        '
        Me.mnuSetSampleBitDevicesFalse.Name = "mnuSetSampleBitDevicesFalse"
        Me.mnuSetSampleBitDevicesFalse.Size = New System.Drawing.Size(228, 22)
        Me.mnuSetSampleBitDevicesFalse.Text = "Set sample bit devices FALSE"
        '
        'mnuSetSampleBitDevicesTrue
        '
        Me.mnuSetSampleBitDevicesTrue.Name = "mnuSetSampleBitDevicesTrue"
        Me.mnuSetSampleBitDevicesTrue.Size = New System.Drawing.Size(228, 22)
        Me.mnuSetSampleBitDevicesTrue.Text = "Set sample bit devices TRUE"
        '
        'stsStatus
        '
        Me.stsStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblConnectionAddress, Me.lblEncoding})
        Me.stsStatus.Location = New System.Drawing.Point(0, 229)
        Me.stsStatus.Name = "stsStatus"
        Me.stsStatus.Size = New System.Drawing.Size(304, 22)
        Me.stsStatus.SizingGrip = False
        Me.stsStatus.TabIndex = 2
        '
        'lblConnectionAddress
        '
        Me.lblConnectionAddress.AutoSize = False
        Me.lblConnectionAddress.Name = "lblConnectionAddress"
        Me.lblConnectionAddress.Size = New System.Drawing.Size(120, 17)
        Me.lblConnectionAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEncoding
        '
        Me.lblEncoding.Name = "lblEncoding"
        Me.lblEncoding.Size = New System.Drawing.Size(169, 17)
        Me.lblEncoding.Spring = True
        Me.lblEncoding.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuBitRandomReadSample
        '
        Me.mnuBitRandomReadSample.Name = "mnuBitRandomReadSample"
        Me.mnuBitRandomReadSample.Size = New System.Drawing.Size(228, 22)
        Me.mnuBitRandomReadSample.Text = "Bit random read sample"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(304, 251)
        Me.Controls.Add(Me.pnlContentBody)
        Me.Controls.Add(Me.stsStatus)
        Me.Controls.Add(Me.mnuMain)
        Me.Font = New System.Drawing.Font("Yu Gothic UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.mnuMain
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "Recipe Edit Jet"
        Me.tblContentLayout.ResumeLayout(False)
        Me.tblContentLayout.PerformLayout()
        CType(Me.spnN2Flow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnTemperature, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnProcessTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnRecipeIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlContentBody.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.stsStatus.ResumeLayout(False)
        Me.stsStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblRecipeIndex As Label
    Friend WithEvents spnRecipeIndex As NumericUpDownEx
    Friend WithEvents cmdLoad As Button
    Friend WithEvents lblProcessTime As Label
    Friend WithEvents spnProcessTime As NumericUpDownEx
    Friend WithEvents lblProcessTimeUnit As Label
    Friend WithEvents lblTemperature As Label
    Friend WithEvents tblContentLayout As TableLayoutPanel
    Friend WithEvents cmdUpdate As Button
    Friend WithEvents spnN2Flow As NumericUpDownEx
    Friend WithEvents spnTemperature As NumericUpDownEx
    Friend WithEvents lblN2Flow As Label
    Friend WithEvents lblTemperatureUnit As Label
    Friend WithEvents lblN2FlowUnit As Label
    Friend WithEvents pnlContentBody As Panel
    Friend WithEvents mnuMain As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuLoad As ToolStripMenuItem
    Friend WithEvents mnuSave As ToolStripMenuItem
    Friend WithEvents tssFileSeparator01 As ToolStripSeparator
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents lblTitle As Label
    Friend WithEvents txtTitle As TextBox
    Friend WithEvents mnuComm As ToolStripMenuItem
    Friend WithEvents mnuConnect As ToolStripMenuItem
    Friend WithEvents mnuDisconnect As ToolStripMenuItem
    Friend WithEvents stsStatus As StatusStrip
    Friend WithEvents lblConnectionAddress As ToolStripStatusLabel
    Friend WithEvents lblEncoding As ToolStripStatusLabel
    Friend WithEvents mnuPLC As ToolStripMenuItem
    Friend WithEvents mnuDeviceOperation As ToolStripMenuItem
    Friend WithEvents mnuSample As ToolStripMenuItem
    Friend WithEvents mnuWordWriteSample1 As ToolStripMenuItem
    Friend WithEvents mnuWordWriteSample2 As ToolStripMenuItem
    Friend WithEvents mnuWordWriteSample3 As ToolStripMenuItem
    Friend WithEvents mnuWordReadSample1 As ToolStripMenuItem
    Friend WithEvents mnuWordReadSample2 As ToolStripMenuItem
    Friend WithEvents tssSample01 As ToolStripSeparator
    Friend WithEvents mnuWordReadSample3 As ToolStripMenuItem
    Friend WithEvents mnuBitWriteSample1 As ToolStripMenuItem
    Friend WithEvents mnuBitWriteSample2 As ToolStripMenuItem
    Friend WithEvents mnuBitWriteSample3 As ToolStripMenuItem
    Friend WithEvents tssSample02 As ToolStripSeparator
    Friend WithEvents tssSample03 As ToolStripSeparator
    Friend WithEvents mnuBitReadSample1 As ToolStripMenuItem
    Friend WithEvents mnuBitReadSample2 As ToolStripMenuItem
    Friend WithEvents tssSample04 As ToolStripSeparator
    Friend WithEvents mnuWordRandomWriteSample As ToolStripMenuItem
    Friend WithEvents mnuWordRandomReadSample As ToolStripMenuItem
    Friend WithEvents mnuBitRandomWriteSample As ToolStripMenuItem
    Friend WithEvents tssSample05 As ToolStripSeparator
    Friend WithEvents mnuFillSampleWordDevices0 As ToolStripMenuItem
    Friend WithEvents mnuFillSampleWordDevices9999 As ToolStripMenuItem
    Friend WithEvents tssSample06 As ToolStripSeparator
    Friend WithEvents mnuSetSampleBitDevicesFalse As ToolStripMenuItem
    Friend WithEvents mnuSetSampleBitDevicesTrue As ToolStripMenuItem
    Friend WithEvents mnuTopMost As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents mnuBitRandomReadSample As ToolStripMenuItem
End Class
