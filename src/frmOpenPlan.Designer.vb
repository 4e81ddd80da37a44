<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmOpenPlan
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler cmdBrowsePWS.Click, AddressOf cmdBrowsePWS_Click
	End Sub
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtPlanWorkspace As System.Windows.Forms.TextBox
	Public WithEvents cmdBrowsePWS As System.Windows.Forms.Button
	Public WithEvents cbxPlanName As System.Windows.Forms.ComboBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOpenPlan))
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.txtPlanWorkspace = New System.Windows.Forms.TextBox
		Me.cmdBrowsePWS = New System.Windows.Forms.Button
		Me.cbxPlanName = New System.Windows.Forms.ComboBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Open Plan"
		Me.ClientSize = New System.Drawing.Size(487, 160)
		Me.Location = New System.Drawing.Point(321, 350)
		Me.Icon = CType(resources.GetObject("frmOpenPlan.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmOpenPlan"
		Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.Size = New System.Drawing.Size(65, 25)
		Me.cmdOK.Location = New System.Drawing.Point(328, 128)
		Me.cmdOK.TabIndex = 4
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.CausesValidation = True
		Me.cmdOK.Enabled = True
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.TabStop = True
		Me.cmdOK.Name = "cmdOK"
		Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = Me.cmdCancel
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
		Me.cmdCancel.Location = New System.Drawing.Point(416, 128)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.CausesValidation = True
		Me.cmdCancel.Enabled = True
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.TabStop = True
		Me.cmdCancel.Name = "cmdCancel"
		Me.Frame1.Size = New System.Drawing.Size(473, 121)
		Me.Frame1.Location = New System.Drawing.Point(8, 0)
		Me.Frame1.TabIndex = 0
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Enabled = True
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Visible = True
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.Name = "Frame1"
		Me.txtPlanWorkspace.AutoSize = False
		Me.txtPlanWorkspace.Size = New System.Drawing.Size(409, 20)
		Me.txtPlanWorkspace.Location = New System.Drawing.Point(16, 32)
		Me.txtPlanWorkspace.ReadOnly = True
		Me.txtPlanWorkspace.TabIndex = 1
		Me.txtPlanWorkspace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPlanWorkspace.AcceptsReturn = True
		Me.txtPlanWorkspace.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtPlanWorkspace.BackColor = System.Drawing.SystemColors.Window
		Me.txtPlanWorkspace.CausesValidation = True
		Me.txtPlanWorkspace.Enabled = True
		Me.txtPlanWorkspace.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPlanWorkspace.HideSelection = True
		Me.txtPlanWorkspace.MaxLength = 0
		Me.txtPlanWorkspace.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPlanWorkspace.MultiLine = False
		Me.txtPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPlanWorkspace.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtPlanWorkspace.TabStop = True
		Me.txtPlanWorkspace.Visible = True
		Me.txtPlanWorkspace.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtPlanWorkspace.Name = "txtPlanWorkspace"
		Me.cmdBrowsePWS.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.cmdBrowsePWS.Size = New System.Drawing.Size(24, 24)
		Me.cmdBrowsePWS.Location = New System.Drawing.Point(440, 30)
		Me.cmdBrowsePWS.Image = CType(resources.GetObject("cmdBrowsePWS.Image"), System.Drawing.Image)
		Me.cmdBrowsePWS.TabIndex = 2
		Me.cmdBrowsePWS.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowsePWS.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowsePWS.CausesValidation = True
		Me.cmdBrowsePWS.Enabled = True
		Me.cmdBrowsePWS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowsePWS.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowsePWS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowsePWS.TabStop = True
		Me.cmdBrowsePWS.Name = "cmdBrowsePWS"
		Me.cbxPlanName.Size = New System.Drawing.Size(321, 20)
		Me.cbxPlanName.Location = New System.Drawing.Point(16, 80)
		Me.cbxPlanName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbxPlanName.TabIndex = 3
		Me.cbxPlanName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxPlanName.BackColor = System.Drawing.SystemColors.Window
		Me.cbxPlanName.CausesValidation = True
		Me.cbxPlanName.Enabled = True
		Me.cbxPlanName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxPlanName.IntegralHeight = True
		Me.cbxPlanName.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxPlanName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxPlanName.Sorted = False
		Me.cbxPlanName.TabStop = True
		Me.cbxPlanName.Visible = True
		Me.cbxPlanName.Name = "cbxPlanName"
		Me.Label1.Text = "Navigate to a plan workspace:"
		Me.Label1.Size = New System.Drawing.Size(281, 17)
		Me.Label1.Location = New System.Drawing.Point(16, 16)
		Me.Label1.TabIndex = 7
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Enabled = True
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.UseMnemonic = True
		Me.Label1.Visible = True
		Me.Label1.AutoSize = False
		Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label1.Name = "Label1"
		Me.Label2.Text = "Select a plan to open:"
		Me.Label2.Size = New System.Drawing.Size(225, 17)
		Me.Label2.Location = New System.Drawing.Point(16, 64)
		Me.Label2.TabIndex = 6
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Enabled = True
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.UseMnemonic = True
		Me.Label2.Visible = True
		Me.Label2.AutoSize = False
		Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label2.Name = "Label2"
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(Frame1)
		Me.Frame1.Controls.Add(txtPlanWorkspace)
		Me.Frame1.Controls.Add(cmdBrowsePWS)
		Me.Frame1.Controls.Add(cbxPlanName)
		Me.Frame1.Controls.Add(Label1)
		Me.Frame1.Controls.Add(Label2)
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
