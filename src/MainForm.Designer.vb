<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MainForm
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtModel As System.Windows.Forms.TextBox
    Public WithEvents cmdLdFlash As System.Windows.Forms.Button
    Public WithEvents frmSetup As System.Windows.Forms.GroupBox
    Public WithEvents txtSvrResp As System.Windows.Forms.TextBox
    Public WithEvents frm8065 As System.Windows.Forms.GroupBox
    Public WithEvents Timer2 As System.Windows.Forms.Timer
    Public cdbHelpOpen As System.Windows.Forms.OpenFileDialog
    Public cdbHelpSave As System.Windows.Forms.SaveFileDialog
    Public cdbHelpFont As System.Windows.Forms.FontDialog
    Public cdbHelpColor As System.Windows.Forms.ColorDialog
    Public cdbHelpPrint As System.Windows.Forms.PrintDialog
    Public WithEvents cmdFindSrvrs As System.Windows.Forms.Button
    Public WithEvents combSrvrs As System.Windows.Forms.ComboBox
    Public WithEvents cmdLink As System.Windows.Forms.Button
    Public WithEvents frmCtlrAddr As System.Windows.Forms.GroupBox
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents txtRev As System.Windows.Forms.TextBox
    Public WithEvents txtError As System.Windows.Forms.TextBox
    Public WithEvents txtResults As System.Windows.Forms.TextBox
    Public WithEvents frmResults As System.Windows.Forms.GroupBox
    Public WithEvents cmdExit As System.Windows.Forms.Button
    Public WithEvents lblLinkErr As System.Windows.Forms.Label
    Public WithEvents ImageICS As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdLdFlash = New System.Windows.Forms.Button()
        Me.frm8065 = New System.Windows.Forms.GroupBox()
        Me.txtSvrResp = New System.Windows.Forms.TextBox()
        Me.cmdFindSrvrs = New System.Windows.Forms.Button()
        Me.combSrvrs = New System.Windows.Forms.ComboBox()
        Me.cmdLink = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdReboot = New System.Windows.Forms.Button()
        Me.txtModel = New System.Windows.Forms.TextBox()
        Me.frmSetup = New System.Windows.Forms.GroupBox()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.cdbHelpOpen = New System.Windows.Forms.OpenFileDialog()
        Me.cdbHelpSave = New System.Windows.Forms.SaveFileDialog()
        Me.cdbHelpFont = New System.Windows.Forms.FontDialog()
        Me.cdbHelpColor = New System.Windows.Forms.ColorDialog()
        Me.cdbHelpPrint = New System.Windows.Forms.PrintDialog()
        Me.frmCtlrAddr = New System.Windows.Forms.GroupBox()
        Me.txtRev = New System.Windows.Forms.TextBox()
        Me.txtError = New System.Windows.Forms.TextBox()
        Me.frmResults = New System.Windows.Forms.GroupBox()
        Me.lblLinkErr = New System.Windows.Forms.Label()
        Me.ImageICS = New System.Windows.Forms.PictureBox()
        Me.lblNeedsUpdate = New System.Windows.Forms.Label()
        Me.lblCurrent = New System.Windows.Forms.Label()
        Me.frm8065.SuspendLayout()
        Me.frmSetup.SuspendLayout()
        Me.frmCtlrAddr.SuspendLayout()
        Me.frmResults.SuspendLayout()
        CType(Me.ImageICS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdLdFlash
        '
        Me.cmdLdFlash.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLdFlash.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLdFlash.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLdFlash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLdFlash.Location = New System.Drawing.Point(16, 24)
        Me.cmdLdFlash.Name = "cmdLdFlash"
        Me.cmdLdFlash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLdFlash.Size = New System.Drawing.Size(63, 39)
        Me.cmdLdFlash.TabIndex = 14
        Me.cmdLdFlash.Text = "Prgm  Flash"
        Me.ToolTip1.SetToolTip(Me.cmdLdFlash, "Loads file into User Flash area")
        Me.cmdLdFlash.UseVisualStyleBackColor = False
        '
        'frm8065
        '
        Me.frm8065.BackColor = System.Drawing.SystemColors.ControlLight
        Me.frm8065.Controls.Add(Me.txtSvrResp)
        Me.frm8065.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frm8065.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frm8065.Location = New System.Drawing.Point(16, 169)
        Me.frm8065.Name = "frm8065"
        Me.frm8065.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frm8065.Size = New System.Drawing.Size(382, 105)
        Me.frm8065.TabIndex = 10
        Me.frm8065.TabStop = False
        Me.frm8065.Text = "Server Response"
        Me.ToolTip1.SetToolTip(Me.frm8065, "Displays ")
        '
        'txtSvrResp
        '
        Me.txtSvrResp.AcceptsReturn = True
        Me.txtSvrResp.BackColor = System.Drawing.SystemColors.Window
        Me.txtSvrResp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSvrResp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSvrResp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSvrResp.Location = New System.Drawing.Point(16, 16)
        Me.txtSvrResp.MaxLength = 0
        Me.txtSvrResp.Multiline = True
        Me.txtSvrResp.Name = "txtSvrResp"
        Me.txtSvrResp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSvrResp.Size = New System.Drawing.Size(342, 67)
        Me.txtSvrResp.TabIndex = 11
        '
        'cmdFindSrvrs
        '
        Me.cmdFindSrvrs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindSrvrs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindSrvrs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindSrvrs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindSrvrs.Location = New System.Drawing.Point(8, 16)
        Me.cmdFindSrvrs.Name = "cmdFindSrvrs"
        Me.cmdFindSrvrs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFindSrvrs.Size = New System.Drawing.Size(73, 39)
        Me.cmdFindSrvrs.TabIndex = 9
        Me.cmdFindSrvrs.Text = "Find Server"
        Me.ToolTip1.SetToolTip(Me.cmdFindSrvrs, "Scans for VXI-11 Services (Interfaces aka Controllers)")
        Me.cmdFindSrvrs.UseVisualStyleBackColor = False
        '
        'combSrvrs
        '
        Me.combSrvrs.BackColor = System.Drawing.SystemColors.Window
        Me.combSrvrs.Cursor = System.Windows.Forms.Cursors.Default
        Me.combSrvrs.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.combSrvrs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.combSrvrs.Location = New System.Drawing.Point(96, 24)
        Me.combSrvrs.Name = "combSrvrs"
        Me.combSrvrs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.combSrvrs.Size = New System.Drawing.Size(161, 22)
        Me.combSrvrs.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.combSrvrs, "Select a found server or enter a server name before creating server link")
        '
        'cmdLink
        '
        Me.cmdLink.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLink.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLink.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLink.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLink.Location = New System.Drawing.Point(277, 16)
        Me.cmdLink.Name = "cmdLink"
        Me.cmdLink.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLink.Size = New System.Drawing.Size(81, 39)
        Me.cmdLink.TabIndex = 7
        Me.cmdLink.Text = "Select and Create Link"
        Me.ToolTip1.SetToolTip(Me.cmdLink, "Creates VXI-11 link to selected server")
        Me.cmdLink.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(441, 88)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(92, 25)
        Me.cmdHelp.TabIndex = 5
        Me.cmdHelp.Text = "Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Displays help file")
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'txtResults
        '
        Me.txtResults.AcceptsReturn = True
        Me.txtResults.BackColor = System.Drawing.SystemColors.Window
        Me.txtResults.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtResults.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtResults.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtResults.Location = New System.Drawing.Point(16, 16)
        Me.txtResults.MaxLength = 0
        Me.txtResults.Multiline = True
        Me.txtResults.Name = "txtResults"
        Me.txtResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtResults.Size = New System.Drawing.Size(342, 120)
        Me.txtResults.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtResults, "Displays command and device responses.")
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(434, 391)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(99, 25)
        Me.cmdExit.TabIndex = 0
        Me.cmdExit.Text = "Exit"
        Me.ToolTip1.SetToolTip(Me.cmdExit, "Exits the program")
        Me.cmdExit.UseVisualStyleBackColor = False
        '
        'cmdReboot
        '
        Me.cmdReboot.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReboot.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReboot.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReboot.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReboot.Location = New System.Drawing.Point(16, 72)
        Me.cmdReboot.Name = "cmdReboot"
        Me.cmdReboot.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReboot.Size = New System.Drawing.Size(63, 39)
        Me.cmdReboot.TabIndex = 13
        Me.cmdReboot.Text = "Save +  Reboot"
        Me.ToolTip1.SetToolTip(Me.cmdReboot, "Commits program to flash")
        Me.cmdReboot.UseVisualStyleBackColor = False
        '
        'txtModel
        '
        Me.txtModel.AcceptsReturn = True
        Me.txtModel.BackColor = System.Drawing.SystemColors.Menu
        Me.txtModel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtModel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtModel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtModel.Location = New System.Drawing.Point(128, 3)
        Me.txtModel.MaxLength = 0
        Me.txtModel.Name = "txtModel"
        Me.txtModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtModel.Size = New System.Drawing.Size(329, 15)
        Me.txtModel.TabIndex = 15
        '
        'frmSetup
        '
        Me.frmSetup.BackColor = System.Drawing.SystemColors.ControlLight
        Me.frmSetup.Controls.Add(Me.cmdLdFlash)
        Me.frmSetup.Controls.Add(Me.cmdReboot)
        Me.frmSetup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSetup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSetup.Location = New System.Drawing.Point(434, 182)
        Me.frmSetup.Name = "frmSetup"
        Me.frmSetup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSetup.Size = New System.Drawing.Size(99, 121)
        Me.frmSetup.TabIndex = 12
        Me.frmSetup.TabStop = False
        Me.frmSetup.Text = "    Setup"
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 64000
        '
        'cdbHelpOpen
        '
        Me.cdbHelpOpen.FileName = "GPIBkybd2.htm"
        '
        'frmCtlrAddr
        '
        Me.frmCtlrAddr.BackColor = System.Drawing.SystemColors.ControlLight
        Me.frmCtlrAddr.Controls.Add(Me.cmdFindSrvrs)
        Me.frmCtlrAddr.Controls.Add(Me.combSrvrs)
        Me.frmCtlrAddr.Controls.Add(Me.cmdLink)
        Me.frmCtlrAddr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmCtlrAddr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmCtlrAddr.Location = New System.Drawing.Point(16, 64)
        Me.frmCtlrAddr.Name = "frmCtlrAddr"
        Me.frmCtlrAddr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmCtlrAddr.Size = New System.Drawing.Size(382, 61)
        Me.frmCtlrAddr.TabIndex = 6
        Me.frmCtlrAddr.TabStop = False
        Me.frmCtlrAddr.Text = "VXI-11 Servers"
        '
        'txtRev
        '
        Me.txtRev.AcceptsReturn = True
        Me.txtRev.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.txtRev.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRev.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRev.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRev.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRev.Location = New System.Drawing.Point(416, 449)
        Me.txtRev.MaxLength = 0
        Me.txtRev.Name = "txtRev"
        Me.txtRev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRev.Size = New System.Drawing.Size(137, 13)
        Me.txtRev.TabIndex = 4
        '
        'txtError
        '
        Me.txtError.AcceptsReturn = True
        Me.txtError.BackColor = System.Drawing.SystemColors.Window
        Me.txtError.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtError.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtError.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtError.Location = New System.Drawing.Point(16, 24)
        Me.txtError.MaxLength = 0
        Me.txtError.Name = "txtError"
        Me.txtError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtError.Size = New System.Drawing.Size(537, 20)
        Me.txtError.TabIndex = 3
        Me.txtError.Visible = False
        '
        'frmResults
        '
        Me.frmResults.BackColor = System.Drawing.SystemColors.ControlLight
        Me.frmResults.Controls.Add(Me.txtResults)
        Me.frmResults.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmResults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmResults.Location = New System.Drawing.Point(16, 295)
        Me.frmResults.Name = "frmResults"
        Me.frmResults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmResults.Size = New System.Drawing.Size(382, 151)
        Me.frmResults.TabIndex = 1
        Me.frmResults.TabStop = False
        Me.frmResults.Text = "Progress Window"
        '
        'lblLinkErr
        '
        Me.lblLinkErr.BackColor = System.Drawing.Color.Red
        Me.lblLinkErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLinkErr.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLinkErr.Location = New System.Drawing.Point(416, 56)
        Me.lblLinkErr.Name = "lblLinkErr"
        Me.lblLinkErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLinkErr.Size = New System.Drawing.Size(137, 25)
        Me.lblLinkErr.TabIndex = 16
        Me.lblLinkErr.Text = "Warning -Link Lost"
        '
        'ImageICS
        '
        Me.ImageICS.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImageICS.Image = CType(resources.GetObject("ImageICS.Image"), System.Drawing.Image)
        Me.ImageICS.Location = New System.Drawing.Point(404, 320)
        Me.ImageICS.Name = "ImageICS"
        Me.ImageICS.Size = New System.Drawing.Size(156, 51)
        Me.ImageICS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImageICS.TabIndex = 17
        Me.ImageICS.TabStop = False
        '
        'lblNeedsUpdate
        '
        Me.lblNeedsUpdate.BackColor = System.Drawing.Color.Red
        Me.lblNeedsUpdate.Location = New System.Drawing.Point(29, 128)
        Me.lblNeedsUpdate.Name = "lblNeedsUpdate"
        Me.lblNeedsUpdate.Size = New System.Drawing.Size(170, 20)
        Me.lblNeedsUpdate.TabIndex = 55
        Me.lblNeedsUpdate.Text = "Firmware Needs Updating"
        Me.lblNeedsUpdate.Visible = False
        '
        'lblCurrent
        '
        Me.lblCurrent.BackColor = System.Drawing.Color.ForestGreen
        Me.lblCurrent.Location = New System.Drawing.Point(267, 128)
        Me.lblCurrent.Name = "lblCurrent"
        Me.lblCurrent.Size = New System.Drawing.Size(118, 20)
        Me.lblCurrent.TabIndex = 56
        Me.lblCurrent.Text = "Firmware Current"
        Me.lblCurrent.Visible = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(569, 465)
        Me.Controls.Add(Me.lblCurrent)
        Me.Controls.Add(Me.lblNeedsUpdate)
        Me.Controls.Add(Me.txtModel)
        Me.Controls.Add(Me.frmSetup)
        Me.Controls.Add(Me.frm8065)
        Me.Controls.Add(Me.frmCtlrAddr)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.txtRev)
        Me.Controls.Add(Me.txtError)
        Me.Controls.Add(Me.frmResults)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.lblLinkErr)
        Me.Controls.Add(Me.ImageICS)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "MainForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "VXI-11  Auto Update Program"
        Me.frm8065.ResumeLayout(False)
        Me.frm8065.PerformLayout()
        Me.frmSetup.ResumeLayout(False)
        Me.frmCtlrAddr.ResumeLayout(False)
        Me.frmResults.ResumeLayout(False)
        Me.frmResults.PerformLayout()
        CType(Me.ImageICS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNeedsUpdate As System.Windows.Forms.Label
    Friend WithEvents lblCurrent As System.Windows.Forms.Label
    Public WithEvents cmdReboot As System.Windows.Forms.Button
#End Region
End Class
