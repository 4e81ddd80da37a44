<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDXWorkspace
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
	Public dlg1Save As System.Windows.Forms.SaveFileDialog
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdPlanWorkspace As System.Windows.Forms.Button
    Public WithEvents txtWSName As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDXWorkspace))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.dlg1Save = New System.Windows.Forms.SaveFileDialog()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.cmdPlanWorkspace = New System.Windows.Forms.Button()
        Me.txtWSName = New System.Windows.Forms.TextBox()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'frmDXWorkspace
        '
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Create Plan Workspace"
        Me.ClientSize = New System.Drawing.Size(380, 103)
        Me.Location = New System.Drawing.Point(382, 391)
        Me.Icon = CType(resources.GetObject("frmDXWorkspace.Icon"), System.Drawing.Icon)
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
        Me.Name = "frmDXWorkspace"
        '
        'cmdCancel
        '
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
        Me.cmdCancel.Location = New System.Drawing.Point(296, 72)
        Me.cmdCancel.TabIndex = 4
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
        Me.cmdOK.Location = New System.Drawing.Point(200, 72)
        Me.cmdOK.TabIndex = 3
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
        Me.Frame1.Text = "Specify a workspace path"
        Me.Frame1.Size = New System.Drawing.Size(361, 57)
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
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
        'cmdPlanWorkspace
        '
        Me.cmdPlanWorkspace.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdPlanWorkspace.Size = New System.Drawing.Size(24, 24)
        Me.cmdPlanWorkspace.Location = New System.Drawing.Point(328, 22)
        Me.cmdPlanWorkspace.Image = CType(resources.GetObject("cmdPlanWorkspace.Image"), System.Drawing.Image)
        Me.cmdPlanWorkspace.TabIndex = 2
        Me.cmdPlanWorkspace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPlanWorkspace.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPlanWorkspace.CausesValidation = True
        Me.cmdPlanWorkspace.Enabled = True
        Me.cmdPlanWorkspace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPlanWorkspace.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPlanWorkspace.TabStop = True
        Me.cmdPlanWorkspace.Name = "cmdPlanWorkspace"
        '
        'txtWSName
        '
        Me.txtWSName.AutoSize = False
        Me.txtWSName.Size = New System.Drawing.Size(313, 19)
        Me.txtWSName.Location = New System.Drawing.Point(8, 24)
        Me.txtWSName.ReadOnly = True
        Me.txtWSName.TabIndex = 1
        Me.txtWSName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWSName.AcceptsReturn = True
        Me.txtWSName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtWSName.BackColor = System.Drawing.SystemColors.Window
        Me.txtWSName.CausesValidation = True
        Me.txtWSName.Enabled = True
        Me.txtWSName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWSName.HideSelection = True
        Me.txtWSName.MaxLength = 0
        Me.txtWSName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWSName.MultiLine = False
        Me.txtWSName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWSName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtWSName.TabStop = True
        Me.txtWSName.Visible = True
        Me.txtWSName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtWSName.Name = "txtWSName"
        '
        'frmDXWorkspace
        '
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(Frame1)
        Me.Frame1.Controls.Add(cmdPlanWorkspace)
        Me.Frame1.Controls.Add(txtWSName)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
