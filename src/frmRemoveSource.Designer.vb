<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemoveSource
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdBrowsePWS As System.Windows.Forms.Button
	Public WithEvents cbxSource As System.Windows.Forms.ComboBox
	Public WithEvents txtPlanWorkspace As System.Windows.Forms.TextBox
	Public WithEvents lblSource As System.Windows.Forms.Label
	Public WithEvents lblPlanWS As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRemoveSource))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.cmdBrowsePWS = New System.Windows.Forms.Button
        Me.cbxSource = New System.Windows.Forms.ComboBox
        Me.txtPlanWorkspace = New System.Windows.Forms.TextBox
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblPlanWS = New System.Windows.Forms.Label
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'frmRemoveSource
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Remove Source Geography"
        Me.ClientSize = New System.Drawing.Size(489, 152)
        Me.Location = New System.Drawing.Point(2, 22)
        Me.Icon = CType(resources.GetObject("frmRemoveSource.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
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
        Me.Name = "frmRemoveSource"
        '
        'cmdCancel
        '
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
        Me.cmdCancel.Location = New System.Drawing.Point(416, 120)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.Size = New System.Drawing.Size(65, 25)
        Me.cmdOK.Location = New System.Drawing.Point(328, 120)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Name = "cmdOK"
        '
        'Frame1
        '
        Me.Frame1.Size = New System.Drawing.Size(473, 113)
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
        '
        'cmdBrowsePWS
        '
        Me.cmdBrowsePWS.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdBrowsePWS.Size = New System.Drawing.Size(24, 24)
        Me.cmdBrowsePWS.Location = New System.Drawing.Point(440, 30)
        Me.cmdBrowsePWS.Image = CType(resources.GetObject("cmdBrowsePWS.Image"), System.Drawing.Image)
        Me.cmdBrowsePWS.TabIndex = 5
        Me.cmdBrowsePWS.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowsePWS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowsePWS.CausesValidation = True
        Me.cmdBrowsePWS.Enabled = True
        Me.cmdBrowsePWS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowsePWS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowsePWS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowsePWS.TabStop = True
        Me.cmdBrowsePWS.Name = "cmdBrowsePWS"
        '
        'cbxSource
        '
        Me.cbxSource.Size = New System.Drawing.Size(281, 20)
        Me.cbxSource.Location = New System.Drawing.Point(8, 80)
        Me.cbxSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSource.TabIndex = 4
        Me.cbxSource.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxSource.BackColor = System.Drawing.SystemColors.Window
        Me.cbxSource.CausesValidation = True
        Me.cbxSource.Enabled = True
        Me.cbxSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxSource.IntegralHeight = True
        Me.cbxSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbxSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbxSource.Sorted = False
        Me.cbxSource.TabStop = True
        Me.cbxSource.Visible = True
        Me.cbxSource.Name = "cbxSource"
        '
        'txtPlanWorkspace
        '
        Me.txtPlanWorkspace.AutoSize = False
        Me.txtPlanWorkspace.Size = New System.Drawing.Size(425, 20)
        Me.txtPlanWorkspace.Location = New System.Drawing.Point(8, 32)
        Me.txtPlanWorkspace.ReadOnly = True
        Me.txtPlanWorkspace.TabIndex = 2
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
        Me.txtPlanWorkspace.Multiline = False
        Me.txtPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPlanWorkspace.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtPlanWorkspace.TabStop = True
        Me.txtPlanWorkspace.Visible = True
        Me.txtPlanWorkspace.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPlanWorkspace.Name = "txtPlanWorkspace"
        '
        'lblSource
        '
        Me.lblSource.Text = "Select a source geograpy to remove:"
        Me.lblSource.Size = New System.Drawing.Size(201, 17)
        Me.lblSource.Location = New System.Drawing.Point(8, 64)
        Me.lblSource.TabIndex = 3
        Me.lblSource.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblSource.BackColor = System.Drawing.SystemColors.Control
        Me.lblSource.Enabled = True
        Me.lblSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSource.UseMnemonic = True
        Me.lblSource.Visible = True
        Me.lblSource.AutoSize = False
        Me.lblSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSource.Name = "lblSource"
        '
        'lblPlanWS
        '
        Me.lblPlanWS.Text = "Nevigate to a plan workspace:"
        Me.lblPlanWS.Size = New System.Drawing.Size(161, 17)
        Me.lblPlanWS.Location = New System.Drawing.Point(8, 16)
        Me.lblPlanWS.TabIndex = 1
        Me.lblPlanWS.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlanWS.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblPlanWS.BackColor = System.Drawing.SystemColors.Control
        Me.lblPlanWS.Enabled = True
        Me.lblPlanWS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPlanWS.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPlanWS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPlanWS.UseMnemonic = True
        Me.lblPlanWS.Visible = True
        Me.lblPlanWS.AutoSize = False
        Me.lblPlanWS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblPlanWS.Name = "lblPlanWS"
        '
        'frmRemoveSource
        '
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(Frame1)
        Frame1.Controls.Add(cmdBrowsePWS)
        Frame1.Controls.Add(cbxSource)
        Frame1.Controls.Add(txtPlanWorkspace)
        Frame1.Controls.Add(lblSource)
        Frame1.Controls.Add(lblPlanWS)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
