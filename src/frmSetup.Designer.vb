<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetup))
        Me.txtComputerName = New System.Windows.Forms.TextBox
        Me.txtCompanyName = New System.Windows.Forms.TextBox
        Me.txtVersionNumber = New System.Windows.Forms.TextBox
        Me.cmdSearchPOSServers = New System.Windows.Forms.Button
        Me.lblComputerName = New System.Windows.Forms.Label
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.lblVersionNumber = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.lblPOSSettingsHeader = New System.Windows.Forms.Label
        Me.cbSerialPort = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.chkValidateChecksums = New System.Windows.Forms.CheckBox
        Me.chkSearchUOMAltVendors = New System.Windows.Forms.CheckBox
        Me.grpBoxItemCaching = New System.Windows.Forms.GroupBox
        Me.optLoadInventoryEveryTime = New System.Windows.Forms.RadioButton
        Me.optLoadInventoryOnLoad = New System.Windows.Forms.RadioButton
        Me.chkUseOverflowVoucher = New System.Windows.Forms.CheckBox
        Me.chkUseUnrecognizedScans = New System.Windows.Forms.CheckBox
        Me.lblunrecognizedScanItemNumber = New System.Windows.Forms.Label
        Me.txtunrecognizedScanItemNumber = New System.Windows.Forms.TextBox
        Me.grpBoxItemCaching.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtComputerName
        '
        Me.txtComputerName.Location = New System.Drawing.Point(159, 71)
        Me.txtComputerName.Name = "txtComputerName"
        Me.txtComputerName.Size = New System.Drawing.Size(173, 20)
        Me.txtComputerName.TabIndex = 0
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Location = New System.Drawing.Point(159, 97)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(173, 20)
        Me.txtCompanyName.TabIndex = 1
        '
        'txtVersionNumber
        '
        Me.txtVersionNumber.Location = New System.Drawing.Point(159, 123)
        Me.txtVersionNumber.Name = "txtVersionNumber"
        Me.txtVersionNumber.Size = New System.Drawing.Size(136, 20)
        Me.txtVersionNumber.TabIndex = 2
        '
        'cmdSearchPOSServers
        '
        Me.cmdSearchPOSServers.Location = New System.Drawing.Point(148, 150)
        Me.cmdSearchPOSServers.Name = "cmdSearchPOSServers"
        Me.cmdSearchPOSServers.Size = New System.Drawing.Size(136, 23)
        Me.cmdSearchPOSServers.TabIndex = 3
        Me.cmdSearchPOSServers.Text = "Search For POS Settings"
        Me.cmdSearchPOSServers.UseVisualStyleBackColor = True
        '
        'lblComputerName
        '
        Me.lblComputerName.AutoSize = True
        Me.lblComputerName.Location = New System.Drawing.Point(70, 74)
        Me.lblComputerName.Name = "lblComputerName"
        Me.lblComputerName.Size = New System.Drawing.Size(83, 13)
        Me.lblComputerName.TabIndex = 4
        Me.lblComputerName.Text = "Computer Name"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Location = New System.Drawing.Point(70, 100)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(82, 13)
        Me.lblCompanyName.TabIndex = 5
        Me.lblCompanyName.Text = "Company Name"
        '
        'lblVersionNumber
        '
        Me.lblVersionNumber.AutoSize = True
        Me.lblVersionNumber.Location = New System.Drawing.Point(70, 126)
        Me.lblVersionNumber.Name = "lblVersionNumber"
        Me.lblVersionNumber.Size = New System.Drawing.Size(82, 13)
        Me.lblVersionNumber.TabIndex = 6
        Me.lblVersionNumber.Text = "Version Number"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(49, 406)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(206, 406)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(111, 23)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "Save Settings"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'lblPOSSettingsHeader
        '
        Me.lblPOSSettingsHeader.AutoSize = True
        Me.lblPOSSettingsHeader.Location = New System.Drawing.Point(30, 50)
        Me.lblPOSSettingsHeader.Name = "lblPOSSettingsHeader"
        Me.lblPOSSettingsHeader.Size = New System.Drawing.Size(159, 13)
        Me.lblPOSSettingsHeader.TabIndex = 9
        Me.lblPOSSettingsHeader.Text = "QBPOS Server Connection Info:"
        '
        'cbSerialPort
        '
        Me.cbSerialPort.FormattingEnabled = True
        Me.cbSerialPort.Location = New System.Drawing.Point(159, 12)
        Me.cbSerialPort.Name = "cbSerialPort"
        Me.cbSerialPort.Size = New System.Drawing.Size(96, 21)
        Me.cbSerialPort.TabIndex = 39
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(94, 15)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(58, 13)
        Me.Label15.TabIndex = 40
        Me.Label15.Text = "Serial Port:"
        '
        'chkValidateChecksums
        '
        Me.chkValidateChecksums.AutoSize = True
        Me.chkValidateChecksums.Location = New System.Drawing.Point(49, 188)
        Me.chkValidateChecksums.Name = "chkValidateChecksums"
        Me.chkValidateChecksums.Size = New System.Drawing.Size(230, 17)
        Me.chkValidateChecksums.TabIndex = 41
        Me.chkValidateChecksums.Text = "Validate Checksums On UPC Normalization"
        Me.chkValidateChecksums.UseVisualStyleBackColor = True
        '
        'chkSearchUOMAltVendors
        '
        Me.chkSearchUOMAltVendors.AutoSize = True
        Me.chkSearchUOMAltVendors.Location = New System.Drawing.Point(49, 211)
        Me.chkSearchUOMAltVendors.Name = "chkSearchUOMAltVendors"
        Me.chkSearchUOMAltVendors.Size = New System.Drawing.Size(183, 17)
        Me.chkSearchUOMAltVendors.TabIndex = 42
        Me.chkSearchUOMAltVendors.Text = "Search UOM / Alternate Vendors"
        Me.chkSearchUOMAltVendors.UseVisualStyleBackColor = True
        '
        'grpBoxItemCaching
        '
        Me.grpBoxItemCaching.Controls.Add(Me.optLoadInventoryEveryTime)
        Me.grpBoxItemCaching.Controls.Add(Me.optLoadInventoryOnLoad)
        Me.grpBoxItemCaching.Location = New System.Drawing.Point(49, 308)
        Me.grpBoxItemCaching.Name = "grpBoxItemCaching"
        Me.grpBoxItemCaching.Size = New System.Drawing.Size(268, 78)
        Me.grpBoxItemCaching.TabIndex = 45
        Me.grpBoxItemCaching.TabStop = False
        Me.grpBoxItemCaching.Text = "Item Caching Options"
        '
        'optLoadInventoryEveryTime
        '
        Me.optLoadInventoryEveryTime.AutoSize = True
        Me.optLoadInventoryEveryTime.Location = New System.Drawing.Point(20, 47)
        Me.optLoadInventoryEveryTime.Name = "optLoadInventoryEveryTime"
        Me.optLoadInventoryEveryTime.Size = New System.Drawing.Size(228, 17)
        Me.optLoadInventoryEveryTime.TabIndex = 46
        Me.optLoadInventoryEveryTime.TabStop = True
        Me.optLoadInventoryEveryTime.Text = "Scan Inventory Before Each Handheld Pull"
        Me.optLoadInventoryEveryTime.UseVisualStyleBackColor = True
        '
        'optLoadInventoryOnLoad
        '
        Me.optLoadInventoryOnLoad.AutoSize = True
        Me.optLoadInventoryOnLoad.Location = New System.Drawing.Point(20, 24)
        Me.optLoadInventoryOnLoad.Name = "optLoadInventoryOnLoad"
        Me.optLoadInventoryOnLoad.Size = New System.Drawing.Size(181, 17)
        Me.optLoadInventoryOnLoad.TabIndex = 45
        Me.optLoadInventoryOnLoad.TabStop = True
        Me.optLoadInventoryOnLoad.Text = "Scan Inventory On Program Start"
        Me.optLoadInventoryOnLoad.UseVisualStyleBackColor = True
        '
        'chkUseOverflowVoucher
        '
        Me.chkUseOverflowVoucher.AutoSize = True
        Me.chkUseOverflowVoucher.Location = New System.Drawing.Point(49, 234)
        Me.chkUseOverflowVoucher.Name = "chkUseOverflowVoucher"
        Me.chkUseOverflowVoucher.Size = New System.Drawing.Size(133, 17)
        Me.chkUseOverflowVoucher.TabIndex = 46
        Me.chkUseOverflowVoucher.Text = "Use Overflow Voucher"
        Me.chkUseOverflowVoucher.UseVisualStyleBackColor = True
        '
        'chkUseUnrecognizedScans
        '
        Me.chkUseUnrecognizedScans.AutoSize = True
        Me.chkUseUnrecognizedScans.Location = New System.Drawing.Point(49, 257)
        Me.chkUseUnrecognizedScans.Name = "chkUseUnrecognizedScans"
        Me.chkUseUnrecognizedScans.Size = New System.Drawing.Size(147, 17)
        Me.chkUseUnrecognizedScans.TabIndex = 47
        Me.chkUseUnrecognizedScans.Text = "Use Unrecognized Scans"
        Me.chkUseUnrecognizedScans.UseVisualStyleBackColor = True
        '
        'lblunrecognizedScanItemNumber
        '
        Me.lblunrecognizedScanItemNumber.AutoSize = True
        Me.lblunrecognizedScanItemNumber.Location = New System.Drawing.Point(46, 280)
        Me.lblunrecognizedScanItemNumber.Name = "lblunrecognizedScanItemNumber"
        Me.lblunrecognizedScanItemNumber.Size = New System.Drawing.Size(136, 13)
        Me.lblunrecognizedScanItemNumber.TabIndex = 49
        Me.lblunrecognizedScanItemNumber.Text = "Unrecognized Item Number"
        '
        'txtunrecognizedScanItemNumber
        '
        Me.txtunrecognizedScanItemNumber.Location = New System.Drawing.Point(188, 277)
        Me.txtunrecognizedScanItemNumber.Name = "txtunrecognizedScanItemNumber"
        Me.txtunrecognizedScanItemNumber.Size = New System.Drawing.Size(67, 20)
        Me.txtunrecognizedScanItemNumber.TabIndex = 48
        '
        'frmSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(358, 442)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblunrecognizedScanItemNumber)
        Me.Controls.Add(Me.txtunrecognizedScanItemNumber)
        Me.Controls.Add(Me.chkUseUnrecognizedScans)
        Me.Controls.Add(Me.chkUseOverflowVoucher)
        Me.Controls.Add(Me.grpBoxItemCaching)
        Me.Controls.Add(Me.chkSearchUOMAltVendors)
        Me.Controls.Add(Me.chkValidateChecksums)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.cbSerialPort)
        Me.Controls.Add(Me.lblPOSSettingsHeader)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblVersionNumber)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblComputerName)
        Me.Controls.Add(Me.cmdSearchPOSServers)
        Me.Controls.Add(Me.txtVersionNumber)
        Me.Controls.Add(Me.txtCompanyName)
        Me.Controls.Add(Me.txtComputerName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetup"
        Me.Text = "Configuration Settings"
        Me.grpBoxItemCaching.ResumeLayout(False)
        Me.grpBoxItemCaching.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtComputerName As System.Windows.Forms.TextBox
    Friend WithEvents txtCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents txtVersionNumber As System.Windows.Forms.TextBox
    Friend WithEvents cmdSearchPOSServers As System.Windows.Forms.Button
    Friend WithEvents lblComputerName As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblVersionNumber As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblPOSSettingsHeader As System.Windows.Forms.Label
    Friend WithEvents cbSerialPort As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents chkValidateChecksums As System.Windows.Forms.CheckBox
    Friend WithEvents chkSearchUOMAltVendors As System.Windows.Forms.CheckBox
    Friend WithEvents grpBoxItemCaching As System.Windows.Forms.GroupBox
    Friend WithEvents optLoadInventoryEveryTime As System.Windows.Forms.RadioButton
    Friend WithEvents optLoadInventoryOnLoad As System.Windows.Forms.RadioButton
    Friend WithEvents chkUseOverflowVoucher As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseUnrecognizedScans As System.Windows.Forms.CheckBox
    Friend WithEvents lblunrecognizedScanItemNumber As System.Windows.Forms.Label
    Friend WithEvents txtunrecognizedScanItemNumber As System.Windows.Forms.TextBox
End Class
