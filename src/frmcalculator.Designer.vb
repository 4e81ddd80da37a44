<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmcalculator
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			Static fTerminateCalled As Boolean
			If Not fTerminateCalled Then
				Form_Terminate_Renamed()
				fTerminateCalled = True
			End If
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdRightParan As System.Windows.Forms.Button
	Public WithEvents cmdLeftParan As System.Windows.Forms.Button
	Public WithEvents TxtNewFld As System.Windows.Forms.TextBox
	Public WithEvents txtNewVarName As System.Windows.Forms.TextBox
	Public WithEvents cmdPlus As System.Windows.Forms.Button
	Public WithEvents cmdMinus As System.Windows.Forms.Button
	Public WithEvents cmdDivide As System.Windows.Forms.Button
	Public WithEvents cmdMultiply As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents txtNewVarLongName As System.Windows.Forms.TextBox
	Public WithEvents txtNewVarDesc As System.Windows.Forms.TextBox
	Public WithEvents tvwCalc As System.Windows.Forms.TreeView
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdCalcCancel As System.Windows.Forms.Button
	Public WithEvents cmdCalcOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmcalculator))
Me.components = New System.ComponentModel.Container()
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me.Frame1 = New System.Windows.Forms.GroupBox
Me.cmdRightParan = New System.Windows.Forms.Button
Me.cmdLeftParan = New System.Windows.Forms.Button
Me.TxtNewFld = New System.Windows.Forms.TextBox
Me.txtNewVarName = New System.Windows.Forms.TextBox
Me.cmdPlus = New System.Windows.Forms.Button
Me.cmdMinus = New System.Windows.Forms.Button
Me.cmdDivide = New System.Windows.Forms.Button
Me.cmdMultiply = New System.Windows.Forms.Button
Me.Command1 = New System.Windows.Forms.Button
Me.txtNewVarLongName = New System.Windows.Forms.TextBox
Me.txtNewVarDesc = New System.Windows.Forms.TextBox
Me.tvwCalc = New System.Windows.Forms.TreeView
Me.Label2 = New System.Windows.Forms.Label
Me.Label3 = New System.Windows.Forms.Label
Me.Label1 = New System.Windows.Forms.Label
Me.Label4 = New System.Windows.Forms.Label
Me.Label5 = New System.Windows.Forms.Label
Me.cmdCalcCancel = New System.Windows.Forms.Button
Me.cmdCalcOK = New System.Windows.Forms.Button
Me.Frame1.SuspendLayout()
Me.SuspendLayout()
Me.ToolTip1.Active = True
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Variable Calculator"
Me.ClientSize = New System.Drawing.Size(425, 341)
Me.Location = New System.Drawing.Point(215, 289)
Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
Me.ControlBox = True
Me.Enabled = True
Me.KeyPreview = False
Me.MaximizeBox = True
Me.MinimizeBox = True
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = True
Me.HelpButton = False
Me.WindowState = System.Windows.Forms.FormWindowState.Normal
Me.Name = "frmcalculator"
Me.Frame1.Size = New System.Drawing.Size(409, 297)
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
Me.cmdRightParan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.cmdRightParan.Text = ")"
Me.cmdRightParan.Size = New System.Drawing.Size(27, 25)
Me.cmdRightParan.Location = New System.Drawing.Point(208, 96)
Me.cmdRightParan.TabIndex = 7
Me.cmdRightParan.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdRightParan.BackColor = System.Drawing.SystemColors.Control
Me.cmdRightParan.CausesValidation = True
Me.cmdRightParan.Enabled = True
Me.cmdRightParan.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdRightParan.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdRightParan.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdRightParan.TabStop = True
Me.cmdRightParan.Name = "cmdRightParan"
Me.cmdLeftParan.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.cmdLeftParan.Text = "("
Me.cmdLeftParan.Size = New System.Drawing.Size(27, 25)
Me.cmdLeftParan.Location = New System.Drawing.Point(176, 96)
Me.cmdLeftParan.TabIndex = 6
Me.cmdLeftParan.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdLeftParan.BackColor = System.Drawing.SystemColors.Control
Me.cmdLeftParan.CausesValidation = True
Me.cmdLeftParan.Enabled = True
Me.cmdLeftParan.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdLeftParan.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdLeftParan.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdLeftParan.TabStop = True
Me.cmdLeftParan.Name = "cmdLeftParan"
Me.TxtNewFld.AutoSize = False
Me.TxtNewFld.Size = New System.Drawing.Size(225, 105)
Me.TxtNewFld.Location = New System.Drawing.Point(176, 184)
Me.TxtNewFld.Multiline = True
Me.TxtNewFld.TabIndex = 15
Me.TxtNewFld.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.TxtNewFld.AcceptsReturn = True
Me.TxtNewFld.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
Me.TxtNewFld.BackColor = System.Drawing.SystemColors.Window
Me.TxtNewFld.CausesValidation = True
Me.TxtNewFld.Enabled = True
Me.TxtNewFld.ForeColor = System.Drawing.SystemColors.WindowText
Me.TxtNewFld.HideSelection = True
Me.TxtNewFld.ReadOnly = False
Me.TxtNewFld.MaxLength = 0
Me.TxtNewFld.Cursor = System.Windows.Forms.Cursors.IBeam
Me.TxtNewFld.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.TxtNewFld.ScrollBars = System.Windows.Forms.ScrollBars.None
Me.TxtNewFld.TabStop = True
Me.TxtNewFld.Visible = True
Me.TxtNewFld.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.TxtNewFld.Name = "TxtNewFld"
Me.txtNewVarName.AutoSize = False
Me.txtNewVarName.Size = New System.Drawing.Size(73, 19)
Me.txtNewVarName.Location = New System.Drawing.Point(248, 32)
Me.txtNewVarName.MaxLength = 10
Me.txtNewVarName.TabIndex = 9
Me.txtNewVarName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNewVarName.AcceptsReturn = True
Me.txtNewVarName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
Me.txtNewVarName.BackColor = System.Drawing.SystemColors.Window
Me.txtNewVarName.CausesValidation = True
Me.txtNewVarName.Enabled = True
Me.txtNewVarName.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtNewVarName.HideSelection = True
Me.txtNewVarName.ReadOnly = False
Me.txtNewVarName.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtNewVarName.Multiline = False
Me.txtNewVarName.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtNewVarName.ScrollBars = System.Windows.Forms.ScrollBars.None
Me.txtNewVarName.TabStop = True
Me.txtNewVarName.Visible = True
Me.txtNewVarName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.txtNewVarName.Name = "txtNewVarName"
Me.cmdPlus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.cmdPlus.Text = "+"
Me.cmdPlus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdPlus.Size = New System.Drawing.Size(27, 27)
Me.cmdPlus.Location = New System.Drawing.Point(176, 64)
Me.cmdPlus.TabIndex = 4
Me.cmdPlus.BackColor = System.Drawing.SystemColors.Control
Me.cmdPlus.CausesValidation = True
Me.cmdPlus.Enabled = True
Me.cmdPlus.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdPlus.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdPlus.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdPlus.TabStop = True
Me.cmdPlus.Name = "cmdPlus"
Me.cmdMinus.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.cmdMinus.Text = "-"
Me.cmdMinus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdMinus.Size = New System.Drawing.Size(27, 27)
Me.cmdMinus.Location = New System.Drawing.Point(208, 64)
Me.cmdMinus.TabIndex = 5
Me.cmdMinus.BackColor = System.Drawing.SystemColors.Control
Me.cmdMinus.CausesValidation = True
Me.cmdMinus.Enabled = True
Me.cmdMinus.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdMinus.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdMinus.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdMinus.TabStop = True
Me.cmdMinus.Name = "cmdMinus"
Me.cmdDivide.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.cmdDivide.Text = "/"
Me.cmdDivide.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdDivide.Size = New System.Drawing.Size(27, 27)
Me.cmdDivide.Location = New System.Drawing.Point(208, 32)
Me.cmdDivide.TabIndex = 3
Me.cmdDivide.BackColor = System.Drawing.SystemColors.Control
Me.cmdDivide.CausesValidation = True
Me.cmdDivide.Enabled = True
Me.cmdDivide.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdDivide.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdDivide.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdDivide.TabStop = True
Me.cmdDivide.Name = "cmdDivide"
Me.cmdMultiply.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.cmdMultiply.Text = "*"
Me.cmdMultiply.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdMultiply.Size = New System.Drawing.Size(27, 27)
Me.cmdMultiply.Location = New System.Drawing.Point(176, 32)
Me.cmdMultiply.TabIndex = 2
Me.cmdMultiply.BackColor = System.Drawing.SystemColors.Control
Me.cmdMultiply.CausesValidation = True
Me.cmdMultiply.Enabled = True
Me.cmdMultiply.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdMultiply.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdMultiply.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdMultiply.TabStop = True
Me.cmdMultiply.Name = "cmdMultiply"
Me.Command1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.Command1.Text = "Clear"
Me.Command1.Size = New System.Drawing.Size(57, 25)
Me.Command1.Location = New System.Drawing.Point(177, 136)
Me.Command1.TabIndex = 8
Me.Command1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Command1.BackColor = System.Drawing.SystemColors.Control
Me.Command1.CausesValidation = True
Me.Command1.Enabled = True
Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Command1.TabStop = True
Me.Command1.Name = "Command1"
Me.txtNewVarLongName.AutoSize = False
Me.txtNewVarLongName.Size = New System.Drawing.Size(153, 19)
Me.txtNewVarLongName.Location = New System.Drawing.Point(248, 72)
Me.txtNewVarLongName.TabIndex = 11
Me.txtNewVarLongName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNewVarLongName.AcceptsReturn = True
Me.txtNewVarLongName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
Me.txtNewVarLongName.BackColor = System.Drawing.SystemColors.Window
Me.txtNewVarLongName.CausesValidation = True
Me.txtNewVarLongName.Enabled = True
Me.txtNewVarLongName.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtNewVarLongName.HideSelection = True
Me.txtNewVarLongName.ReadOnly = False
Me.txtNewVarLongName.MaxLength = 0
Me.txtNewVarLongName.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtNewVarLongName.Multiline = False
Me.txtNewVarLongName.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtNewVarLongName.ScrollBars = System.Windows.Forms.ScrollBars.None
Me.txtNewVarLongName.TabStop = True
Me.txtNewVarLongName.Visible = True
Me.txtNewVarLongName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.txtNewVarLongName.Name = "txtNewVarLongName"
Me.txtNewVarDesc.AutoSize = False
Me.txtNewVarDesc.Size = New System.Drawing.Size(153, 41)
Me.txtNewVarDesc.Location = New System.Drawing.Point(248, 120)
Me.txtNewVarDesc.Multiline = True
Me.txtNewVarDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
Me.txtNewVarDesc.TabIndex = 13
Me.txtNewVarDesc.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtNewVarDesc.AcceptsReturn = True
Me.txtNewVarDesc.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
Me.txtNewVarDesc.BackColor = System.Drawing.SystemColors.Window
Me.txtNewVarDesc.CausesValidation = True
Me.txtNewVarDesc.Enabled = True
Me.txtNewVarDesc.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtNewVarDesc.HideSelection = True
Me.txtNewVarDesc.ReadOnly = False
Me.txtNewVarDesc.MaxLength = 0
Me.txtNewVarDesc.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtNewVarDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtNewVarDesc.TabStop = True
Me.txtNewVarDesc.Visible = True
Me.txtNewVarDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
Me.txtNewVarDesc.Name = "txtNewVarDesc"
Me.tvwCalc.LabelEdit = True
Me.tvwCalc.CausesValidation = True
Me.tvwCalc.Size = New System.Drawing.Size(153, 257)
Me.tvwCalc.Location = New System.Drawing.Point(8, 32)
Me.tvwCalc.TabIndex = 1
Me.tvwCalc.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.tvwCalc.BorderStyle = System.Windows.Forms.BorderStyle.None
Me.tvwCalc.Name = "tvwCalc"
Me.Label2.Text = "Variable Name:"
Me.Label2.Size = New System.Drawing.Size(105, 17)
Me.Label2.Location = New System.Drawing.Point(248, 16)
Me.Label2.TabIndex = 18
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
Me.Label3.Text = "Variable Definition:"
Me.Label3.Size = New System.Drawing.Size(97, 17)
Me.Label3.Location = New System.Drawing.Point(176, 168)
Me.Label3.TabIndex = 16
Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopLeft
Me.Label3.BackColor = System.Drawing.SystemColors.Control
Me.Label3.Enabled = True
Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label3.UseMnemonic = True
Me.Label3.Visible = True
Me.Label3.AutoSize = False
Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.None
Me.Label3.Name = "Label3"
Me.Label1.Text = "Available  Fields:"
Me.Label1.Size = New System.Drawing.Size(113, 17)
Me.Label1.Location = New System.Drawing.Point(8, 16)
Me.Label1.TabIndex = 14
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
Me.Label4.Text = "Long Name:"
Me.Label4.Size = New System.Drawing.Size(65, 17)
Me.Label4.Location = New System.Drawing.Point(248, 56)
Me.Label4.TabIndex = 12
Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopLeft
Me.Label4.BackColor = System.Drawing.SystemColors.Control
Me.Label4.Enabled = True
Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label4.UseMnemonic = True
Me.Label4.Visible = True
Me.Label4.AutoSize = False
Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.None
Me.Label4.Name = "Label4"
Me.Label5.Text = "Variable Description:"
Me.Label5.Size = New System.Drawing.Size(105, 17)
Me.Label5.Location = New System.Drawing.Point(248, 104)
Me.Label5.TabIndex = 10
Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopLeft
Me.Label5.BackColor = System.Drawing.SystemColors.Control
Me.Label5.Enabled = True
Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label5.UseMnemonic = True
Me.Label5.Visible = True
Me.Label5.AutoSize = False
Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.None
Me.Label5.Name = "Label5"
Me.cmdCalcCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.cmdCalcCancel.Text = "Cancel"
Me.cmdCalcCancel.Size = New System.Drawing.Size(73, 26)
Me.cmdCalcCancel.Location = New System.Drawing.Point(336, 312)
Me.cmdCalcCancel.TabIndex = 19
Me.cmdCalcCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdCalcCancel.BackColor = System.Drawing.SystemColors.Control
Me.cmdCalcCancel.CausesValidation = True
Me.cmdCalcCancel.Enabled = True
Me.cmdCalcCancel.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCalcCancel.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCalcCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCalcCancel.TabStop = True
Me.cmdCalcCancel.Name = "cmdCalcCancel"
Me.cmdCalcOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
Me.cmdCalcOK.Text = "OK"
Me.cmdCalcOK.Size = New System.Drawing.Size(73, 26)
Me.cmdCalcOK.Location = New System.Drawing.Point(248, 312)
Me.cmdCalcOK.TabIndex = 17
Me.cmdCalcOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdCalcOK.BackColor = System.Drawing.SystemColors.Control
Me.cmdCalcOK.CausesValidation = True
Me.cmdCalcOK.Enabled = True
Me.cmdCalcOK.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCalcOK.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCalcOK.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCalcOK.TabStop = True
Me.cmdCalcOK.Name = "cmdCalcOK"
Me.Controls.Add(Frame1)
Me.Controls.Add(cmdCalcCancel)
Me.Controls.Add(cmdCalcOK)
Me.Frame1.Controls.Add(cmdRightParan)
Me.Frame1.Controls.Add(cmdLeftParan)
Me.Frame1.Controls.Add(TxtNewFld)
Me.Frame1.Controls.Add(txtNewVarName)
Me.Frame1.Controls.Add(cmdPlus)
Me.Frame1.Controls.Add(cmdMinus)
Me.Frame1.Controls.Add(cmdDivide)
Me.Frame1.Controls.Add(cmdMultiply)
Me.Frame1.Controls.Add(Command1)
Me.Frame1.Controls.Add(txtNewVarLongName)
Me.Frame1.Controls.Add(txtNewVarDesc)
Me.Frame1.Controls.Add(tvwCalc)
Me.Frame1.Controls.Add(Label2)
Me.Frame1.Controls.Add(Label3)
Me.Frame1.Controls.Add(Label1)
Me.Frame1.Controls.Add(Label4)
Me.Frame1.Controls.Add(Label5)
Me.Frame1.ResumeLayout(False)
Me.ResumeLayout(False)
Me.PerformLayout
	End Sub
#End Region 
End Class
