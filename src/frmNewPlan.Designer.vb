<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewPlan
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtOptimField As System.Windows.Forms.TextBox
	Public WithEvents txtDevField As System.Windows.Forms.TextBox
	Public WithEvents txtUnivField As System.Windows.Forms.TextBox
	Public WithEvents fg As System.Windows.Forms.DataGridView
	Public WithEvents lblTargetFld As System.Windows.Forms.Label
	Public WithEvents lblDevFld As System.Windows.Forms.Label
	Public WithEvents lblUnivFld As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Frame4 As System.Windows.Forms.GroupBox
	Public WithEvents chxSingleDataSource As System.Windows.Forms.CheckBox
	Public WithEvents txtOptiTarget As System.Windows.Forms.TextBox
	Public WithEvents cbxSA As System.Windows.Forms.ComboBox
	Public WithEvents cbxSG As System.Windows.Forms.ComboBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents lblSA As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents cbxNumDist As System.Windows.Forms.ComboBox
	Public WithEvents cbxDistCaption As System.Windows.Forms.ComboBox
	Public WithEvents txtPlanName As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents cmdBrowsePWS As System.Windows.Forms.Button
	Public WithEvents txtPlanWorkspace As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewPlan))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me.cmdOK = New System.Windows.Forms.Button()
Me.cmdCancel = New System.Windows.Forms.Button()
Me.Frame4 = New System.Windows.Forms.GroupBox()
Me.txtOptimField = New System.Windows.Forms.TextBox()
Me.txtDevField = New System.Windows.Forms.TextBox()
Me.txtUnivField = New System.Windows.Forms.TextBox()
Me.fg = New System.Windows.Forms.DataGridView()
Me.lblTargetFld = New System.Windows.Forms.Label()
Me.lblDevFld = New System.Windows.Forms.Label()
Me.lblUnivFld = New System.Windows.Forms.Label()
Me.Label8 = New System.Windows.Forms.Label()
Me.Label4 = New System.Windows.Forms.Label()
Me.Frame3 = New System.Windows.Forms.GroupBox()
Me.chxSingleDataSource = New System.Windows.Forms.CheckBox()
Me.txtOptiTarget = New System.Windows.Forms.TextBox()
Me.cbxSA = New System.Windows.Forms.ComboBox()
Me.cbxSG = New System.Windows.Forms.ComboBox()
Me.Label7 = New System.Windows.Forms.Label()
Me.lblSA = New System.Windows.Forms.Label()
Me.Label3 = New System.Windows.Forms.Label()
Me.Frame2 = New System.Windows.Forms.GroupBox()
Me.cbxNumDist = New System.Windows.Forms.ComboBox()
Me.cbxDistCaption = New System.Windows.Forms.ComboBox()
Me.Label6 = New System.Windows.Forms.Label()
Me.Label5 = New System.Windows.Forms.Label()
Me.txtPlanName = New System.Windows.Forms.TextBox()
Me.Label2 = New System.Windows.Forms.Label()
Me.Frame1 = New System.Windows.Forms.GroupBox()
Me.cmdBrowsePWS = New System.Windows.Forms.Button()
Me.txtPlanWorkspace = New System.Windows.Forms.TextBox()
Me.Label1 = New System.Windows.Forms.Label()
Me.Frame4.SuspendLayout()
CType(Me.fg, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Frame3.SuspendLayout()
Me.Frame2.SuspendLayout()
Me.Frame1.SuspendLayout()
Me.SuspendLayout()
Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdOK.Location = New System.Drawing.Point(313, 437)
Me.cmdOK.Name = "cmdOK"
Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdOK.Size = New System.Drawing.Size(73, 25)
Me.cmdOK.TabIndex = 11
Me.cmdOK.Text = "&OK"
Me.cmdOK.UseVisualStyleBackColor = false
Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCancel.Location = New System.Drawing.Point(392, 437)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCancel.Size = New System.Drawing.Size(73, 25)
Me.cmdCancel.TabIndex = 12
Me.cmdCancel.Text = "&Cancel"
Me.cmdCancel.UseVisualStyleBackColor = false
Me.Frame4.BackColor = System.Drawing.SystemColors.Control
Me.Frame4.Controls.Add(Me.txtOptimField)
Me.Frame4.Controls.Add(Me.txtDevField)
Me.Frame4.Controls.Add(Me.txtUnivField)
Me.Frame4.Controls.Add(Me.fg)
Me.Frame4.Controls.Add(Me.lblTargetFld)
Me.Frame4.Controls.Add(Me.lblDevFld)
Me.Frame4.Controls.Add(Me.lblUnivFld)
Me.Frame4.Controls.Add(Me.Label8)
Me.Frame4.Controls.Add(Me.Label4)
Me.Frame4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame4.Location = New System.Drawing.Point(253, 85)
Me.Frame4.Name = "Frame4"
Me.Frame4.Padding = New System.Windows.Forms.Padding(0)
Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Frame4.Size = New System.Drawing.Size(233, 337)
Me.Frame4.TabIndex = 22
Me.Frame4.TabStop = false
Me.Frame4.Text = "Plan Statistics"
Me.txtOptimField.AcceptsReturn = true
Me.txtOptimField.BackColor = System.Drawing.SystemColors.Window
Me.txtOptimField.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtOptimField.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtOptimField.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtOptimField.Location = New System.Drawing.Point(120, 312)
Me.txtOptimField.MaxLength = 0
Me.txtOptimField.Name = "txtOptimField"
Me.txtOptimField.ReadOnly = true
Me.txtOptimField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtOptimField.Size = New System.Drawing.Size(105, 20)
Me.txtOptimField.TabIndex = 30
Me.txtDevField.AcceptsReturn = true
Me.txtDevField.BackColor = System.Drawing.SystemColors.Window
Me.txtDevField.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtDevField.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtDevField.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtDevField.Location = New System.Drawing.Point(104, 286)
Me.txtDevField.MaxLength = 0
Me.txtDevField.Name = "txtDevField"
Me.txtDevField.ReadOnly = true
Me.txtDevField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtDevField.Size = New System.Drawing.Size(121, 20)
Me.txtDevField.TabIndex = 29
Me.txtUnivField.AcceptsReturn = true
Me.txtUnivField.BackColor = System.Drawing.SystemColors.Window
Me.txtUnivField.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtUnivField.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtUnivField.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtUnivField.Location = New System.Drawing.Point(104, 264)
Me.txtUnivField.MaxLength = 0
Me.txtUnivField.Name = "txtUnivField"
Me.txtUnivField.ReadOnly = true
Me.txtUnivField.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtUnivField.Size = New System.Drawing.Size(121, 20)
Me.txtUnivField.TabIndex = 28
Me.fg.AllowUserToAddRows = False
Me.fg.Location = New System.Drawing.Point(8, 32)
Me.fg.Name = "fg"
Me.fg.Size = New System.Drawing.Size(217, 209)
Me.fg.TabIndex = 10
Me.lblTargetFld.BackColor = System.Drawing.SystemColors.Control
Me.lblTargetFld.Cursor = System.Windows.Forms.Cursors.Default
Me.lblTargetFld.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblTargetFld.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblTargetFld.Location = New System.Drawing.Point(16, 312)
Me.lblTargetFld.Name = "lblTargetFld"
Me.lblTargetFld.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblTargetFld.Size = New System.Drawing.Size(105, 17)
Me.lblTargetFld.TabIndex = 27
Me.lblTargetFld.Text = "Optimal Value Field:"
Me.lblDevFld.BackColor = System.Drawing.SystemColors.Control
Me.lblDevFld.Cursor = System.Windows.Forms.Cursors.Default
Me.lblDevFld.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblDevFld.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblDevFld.Location = New System.Drawing.Point(16, 288)
Me.lblDevFld.Name = "lblDevFld"
Me.lblDevFld.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblDevFld.Size = New System.Drawing.Size(81, 17)
Me.lblDevFld.TabIndex = 26
Me.lblDevFld.Text = "Deviation Field:"
Me.lblUnivFld.BackColor = System.Drawing.SystemColors.Control
Me.lblUnivFld.Cursor = System.Windows.Forms.Cursors.Default
Me.lblUnivFld.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblUnivFld.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblUnivFld.Location = New System.Drawing.Point(16, 264)
Me.lblUnivFld.Name = "lblUnivFld"
Me.lblUnivFld.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblUnivFld.Size = New System.Drawing.Size(81, 17)
Me.lblUnivFld.TabIndex = 25
Me.lblUnivFld.Text = "Universe Field:"
Me.Label8.BackColor = System.Drawing.SystemColors.Control
Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
Me.Label8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label8.Location = New System.Drawing.Point(8, 248)
Me.Label8.Name = "Label8"
Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label8.Size = New System.Drawing.Size(89, 17)
Me.Label8.TabIndex = 24
Me.Label8.Text = "Required Fields:"
Me.Label4.BackColor = System.Drawing.SystemColors.Control
Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label4.Location = New System.Drawing.Point(8, 16)
Me.Label4.Name = "Label4"
Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label4.Size = New System.Drawing.Size(137, 17)
Me.Label4.TabIndex = 23
Me.Label4.Text = "Check fields for statistics:"
Me.Frame3.BackColor = System.Drawing.SystemColors.Control
Me.Frame3.Controls.Add(Me.chxSingleDataSource)
Me.Frame3.Controls.Add(Me.txtOptiTarget)
Me.Frame3.Controls.Add(Me.cbxSA)
Me.Frame3.Controls.Add(Me.cbxSG)
Me.Frame3.Controls.Add(Me.Label7)
Me.Frame3.Controls.Add(Me.lblSA)
Me.Frame3.Controls.Add(Me.Label3)
Me.Frame3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame3.Location = New System.Drawing.Point(17, 85)
Me.Frame3.Name = "Frame3"
Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Frame3.Size = New System.Drawing.Size(230, 194)
Me.Frame3.TabIndex = 17
Me.Frame3.TabStop = false
Me.Frame3.Text = "Plan Data Source"
Me.chxSingleDataSource.BackColor = System.Drawing.SystemColors.Control
Me.chxSingleDataSource.Cursor = System.Windows.Forms.Cursors.Default
Me.chxSingleDataSource.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chxSingleDataSource.ForeColor = System.Drawing.SystemColors.ControlText
Me.chxSingleDataSource.Location = New System.Drawing.Point(16, 16)
Me.chxSingleDataSource.Name = "chxSingleDataSource"
Me.chxSingleDataSource.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chxSingleDataSource.Size = New System.Drawing.Size(212, 17)
Me.chxSingleDataSource.TabIndex = 6
Me.chxSingleDataSource.Text = "Source geography has attribute data"
Me.chxSingleDataSource.UseVisualStyleBackColor = false
Me.txtOptiTarget.AcceptsReturn = true
Me.txtOptiTarget.BackColor = System.Drawing.SystemColors.Window
Me.txtOptiTarget.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtOptiTarget.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtOptiTarget.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtOptiTarget.Location = New System.Drawing.Point(16, 162)
Me.txtOptiTarget.MaxLength = 10
Me.txtOptiTarget.Name = "txtOptiTarget"
Me.txtOptiTarget.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtOptiTarget.Size = New System.Drawing.Size(169, 20)
Me.txtOptiTarget.TabIndex = 9
Me.cbxSA.BackColor = System.Drawing.SystemColors.Window
Me.cbxSA.Cursor = System.Windows.Forms.Cursors.Default
Me.cbxSA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cbxSA.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cbxSA.ForeColor = System.Drawing.SystemColors.WindowText
Me.cbxSA.Location = New System.Drawing.Point(16, 117)
Me.cbxSA.Name = "cbxSA"
Me.cbxSA.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cbxSA.Size = New System.Drawing.Size(169, 22)
Me.cbxSA.TabIndex = 8
Me.cbxSG.BackColor = System.Drawing.SystemColors.Window
Me.cbxSG.Cursor = System.Windows.Forms.Cursors.Default
Me.cbxSG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cbxSG.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cbxSG.ForeColor = System.Drawing.SystemColors.WindowText
Me.cbxSG.Location = New System.Drawing.Point(16, 60)
Me.cbxSG.Name = "cbxSG"
Me.cbxSG.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cbxSG.Size = New System.Drawing.Size(169, 22)
Me.cbxSG.TabIndex = 7
Me.Label7.BackColor = System.Drawing.SystemColors.Control
Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
Me.Label7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label7.Location = New System.Drawing.Point(16, 142)
Me.Label7.Name = "Label7"
Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label7.Size = New System.Drawing.Size(150, 17)
Me.Label7.TabIndex = 20
Me.Label7.Text = "Optimal Target Value:"
Me.lblSA.BackColor = System.Drawing.SystemColors.Control
Me.lblSA.Cursor = System.Windows.Forms.Cursors.Default
Me.lblSA.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblSA.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblSA.Location = New System.Drawing.Point(16, 97)
Me.lblSA.Name = "lblSA"
Me.lblSA.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblSA.Size = New System.Drawing.Size(123, 17)
Me.lblSA.TabIndex = 19
Me.lblSA.Text = "Source Attribute:"
Me.Label3.BackColor = System.Drawing.SystemColors.Control
Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label3.Location = New System.Drawing.Point(16, 40)
Me.Label3.Name = "Label3"
Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label3.Size = New System.Drawing.Size(113, 17)
Me.Label3.TabIndex = 18
Me.Label3.Text = "Source Geography:"
Me.Frame2.BackColor = System.Drawing.SystemColors.Control
Me.Frame2.Controls.Add(Me.cbxNumDist)
Me.Frame2.Controls.Add(Me.cbxDistCaption)
Me.Frame2.Controls.Add(Me.Label6)
Me.Frame2.Controls.Add(Me.Label5)
Me.Frame2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame2.Location = New System.Drawing.Point(17, 285)
Me.Frame2.Name = "Frame2"
Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Frame2.Size = New System.Drawing.Size(230, 137)
Me.Frame2.TabIndex = 13
Me.Frame2.TabStop = false
Me.Frame2.Text = "Plan Properties"
Me.cbxNumDist.BackColor = System.Drawing.SystemColors.Window
Me.cbxNumDist.Cursor = System.Windows.Forms.Cursors.Default
Me.cbxNumDist.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cbxNumDist.ForeColor = System.Drawing.SystemColors.WindowText
Me.cbxNumDist.Location = New System.Drawing.Point(16, 103)
Me.cbxNumDist.Name = "cbxNumDist"
Me.cbxNumDist.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cbxNumDist.Size = New System.Drawing.Size(169, 22)
Me.cbxNumDist.TabIndex = 5
Me.cbxDistCaption.BackColor = System.Drawing.SystemColors.Window
Me.cbxDistCaption.Cursor = System.Windows.Forms.Cursors.Default
Me.cbxDistCaption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cbxDistCaption.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cbxDistCaption.ForeColor = System.Drawing.SystemColors.WindowText
Me.cbxDistCaption.Location = New System.Drawing.Point(16, 45)
Me.cbxDistCaption.Name = "cbxDistCaption"
Me.cbxDistCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cbxDistCaption.Size = New System.Drawing.Size(169, 22)
Me.cbxDistCaption.TabIndex = 4
Me.Label6.BackColor = System.Drawing.SystemColors.Control
Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
Me.Label6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label6.Location = New System.Drawing.Point(16, 79)
Me.Label6.Name = "Label6"
Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label6.Size = New System.Drawing.Size(150, 17)
Me.Label6.TabIndex = 16
Me.Label6.Text = "Number of Districts:"
Me.Label5.BackColor = System.Drawing.SystemColors.Control
Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label5.Location = New System.Drawing.Point(13, 25)
Me.Label5.Name = "Label5"
Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label5.Size = New System.Drawing.Size(150, 17)
Me.Label5.TabIndex = 15
Me.Label5.Text = "District Caption:"
Me.txtPlanName.AcceptsReturn = true
Me.txtPlanName.BackColor = System.Drawing.SystemColors.Window
Me.txtPlanName.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtPlanName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtPlanName.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtPlanName.Location = New System.Drawing.Point(120, 42)
Me.txtPlanName.MaxLength = 25
Me.txtPlanName.Name = "txtPlanName"
Me.txtPlanName.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtPlanName.Size = New System.Drawing.Size(307, 20)
Me.txtPlanName.TabIndex = 3
Me.Label2.BackColor = System.Drawing.SystemColors.Control
Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label2.Location = New System.Drawing.Point(16, 45)
Me.Label2.Name = "Label2"
Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label2.Size = New System.Drawing.Size(65, 17)
Me.Label2.TabIndex = 14
Me.Label2.Text = "Plan Name:"
Me.Frame1.BackColor = System.Drawing.SystemColors.Control
Me.Frame1.Controls.Add(Me.cmdBrowsePWS)
Me.Frame1.Controls.Add(Me.txtPlanWorkspace)
Me.Frame1.Controls.Add(Me.txtPlanName)
Me.Frame1.Controls.Add(Me.Label1)
Me.Frame1.Controls.Add(Me.Label2)
Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame1.Location = New System.Drawing.Point(8, 8)
Me.Frame1.Name = "Frame1"
Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Frame1.Size = New System.Drawing.Size(478, 71)
Me.Frame1.TabIndex = 0
Me.Frame1.TabStop = false
Me.Frame1.Text = "Plan Destination"
Me.cmdBrowsePWS.BackColor = System.Drawing.SystemColors.Control
Me.cmdBrowsePWS.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdBrowsePWS.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdBrowsePWS.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdBrowsePWS.Image = CType(resources.GetObject("cmdBrowsePWS.Image"),System.Drawing.Image)
Me.cmdBrowsePWS.Location = New System.Drawing.Point(433, 16)
Me.cmdBrowsePWS.Name = "cmdBrowsePWS"
Me.cmdBrowsePWS.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdBrowsePWS.Size = New System.Drawing.Size(24, 24)
Me.cmdBrowsePWS.TabIndex = 2
Me.cmdBrowsePWS.TextAlign = System.Drawing.ContentAlignment.BottomCenter
Me.cmdBrowsePWS.UseVisualStyleBackColor = false
Me.txtPlanWorkspace.AcceptsReturn = true
Me.txtPlanWorkspace.BackColor = System.Drawing.SystemColors.Window
Me.txtPlanWorkspace.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtPlanWorkspace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtPlanWorkspace.ForeColor = System.Drawing.SystemColors.WindowText
Me.txtPlanWorkspace.Location = New System.Drawing.Point(120, 16)
Me.txtPlanWorkspace.MaxLength = 0
Me.txtPlanWorkspace.Name = "txtPlanWorkspace"
Me.txtPlanWorkspace.ReadOnly = true
Me.txtPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtPlanWorkspace.Size = New System.Drawing.Size(307, 20)
Me.txtPlanWorkspace.TabIndex = 1
Me.Label1.BackColor = System.Drawing.SystemColors.Control
Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(16, 16)
Me.Label1.Name = "Label1"
Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label1.Size = New System.Drawing.Size(89, 17)
Me.Label1.TabIndex = 21
Me.Label1.Text = "Plan Workspace:"
Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 14!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.SystemColors.Control
Me.CancelButton = Me.cmdCancel
Me.ClientSize = New System.Drawing.Size(501, 483)
Me.Controls.Add(Me.cmdOK)
Me.Controls.Add(Me.cmdCancel)
Me.Controls.Add(Me.Frame4)
Me.Controls.Add(Me.Frame3)
Me.Controls.Add(Me.Frame2)
Me.Controls.Add(Me.Frame1)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
Me.Location = New System.Drawing.Point(362, 186)
Me.MaximizeBox = false
Me.MinimizeBox = false
Me.Name = "frmNewPlan"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = false
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Create New Plan"
Me.Frame4.ResumeLayout(false)
Me.Frame4.PerformLayout
CType(Me.fg,System.ComponentModel.ISupportInitialize).EndInit
Me.Frame3.ResumeLayout(false)
Me.Frame3.PerformLayout
Me.Frame2.ResumeLayout(false)
Me.Frame1.ResumeLayout(false)
Me.Frame1.PerformLayout
Me.ResumeLayout(false)

End Sub
#End Region 
End Class
