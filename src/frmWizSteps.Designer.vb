<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizSteps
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
	Public WithEvents optNewPlanWS As System.Windows.Forms.RadioButton
	Public WithEvents optFileSys As System.Windows.Forms.RadioButton
	Public WithEvents txtPlanWorkspace As System.Windows.Forms.TextBox
	Public WithEvents cmdBrowsePWS As System.Windows.Forms.Button
	Public WithEvents txtPlanName As System.Windows.Forms.TextBox
	Public WithEvents Picture5 As System.Windows.Forms.PictureBox
	Public WithEvents Label9 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents vsPlanName As System.Windows.Forms.TabPage
	Public WithEvents panelPlanName As System.Windows.Forms.Panel
	Public WithEvents fg As System.Windows.Forms.DataGridView
	Public WithEvents Picture8 As System.Windows.Forms.PictureBox
	Public WithEvents lblTargetFld As System.Windows.Forms.Label
	Public WithEvents lblDevFld As System.Windows.Forms.Label
	Public WithEvents lblUnivFld As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents vsFields As System.Windows.Forms.TabPage
	Public WithEvents panelFields As System.Windows.Forms.Panel
	Public WithEvents Picture7 As System.Windows.Forms.PictureBox
	Public WithEvents TxtOptiTarget As System.Windows.Forms.TextBox
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents vsOptimalVal As System.Windows.Forms.TabPage
	Public WithEvents panelOptimalVal As System.Windows.Forms.Panel
	Public WithEvents Picture6 As System.Windows.Forms.PictureBox
	Public WithEvents cbxNumDist As System.Windows.Forms.ComboBox
	Public WithEvents cbxDistCaption As System.Windows.Forms.ComboBox
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents vsDistrictInfo As System.Windows.Forms.TabPage
	Public WithEvents panelDistrictInfo As System.Windows.Forms.Panel
	Public WithEvents Combo6 As System.Windows.Forms.ComboBox
	Public WithEvents Command5 As System.Windows.Forms.Button
	Public WithEvents Text6 As System.Windows.Forms.TextBox
	Public WithEvents Picture4 As System.Windows.Forms.PictureBox
	Public WithEvents Option11 As System.Windows.Forms.RadioButton
	Public WithEvents Option10 As System.Windows.Forms.RadioButton
	Public WithEvents Option9 As System.Windows.Forms.RadioButton
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents vsSAType As System.Windows.Forms.TabPage
	Public WithEvents panelSAType As System.Windows.Forms.Panel
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Text5 As System.Windows.Forms.TextBox
	Public WithEvents Picture3 As System.Windows.Forms.PictureBox
	Public WithEvents Option8 As System.Windows.Forms.RadioButton
	Public WithEvents Option7 As System.Windows.Forms.RadioButton
	Public WithEvents Option6 As System.Windows.Forms.RadioButton
	Public WithEvents Option5 As System.Windows.Forms.RadioButton
	Public WithEvents Option4 As System.Windows.Forms.RadioButton
	Public WithEvents Option3 As System.Windows.Forms.RadioButton
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents vsSGType As System.Windows.Forms.TabPage
	Public WithEvents panelSGType As System.Windows.Forms.Panel
	Public WithEvents Picture2 As System.Windows.Forms.PictureBox
	Public WithEvents cbxSA As System.Windows.Forms.ComboBox
	Public WithEvents cmdSA As System.Windows.Forms.Button
	Public WithEvents cbxSG As System.Windows.Forms.ComboBox
	Public WithEvents cmdSG As System.Windows.Forms.Button
	Public WithEvents chxSingleDataSource As System.Windows.Forms.CheckBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblSA As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents vsDS1Or2 As System.Windows.Forms.TabPage
	Public WithEvents panelDS1Or2 As System.Windows.Forms.Panel
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents Option13 As System.Windows.Forms.RadioButton
	Public WithEvents Option12 As System.Windows.Forms.RadioButton
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents vsPlanNameBad As System.Windows.Forms.TabPage
	Public WithEvents panelPlanNameBad As System.Windows.Forms.Panel
	Public WithEvents vsIndexTab1 As System.Windows.Forms.TabControl
	Public dlg1Save As System.Windows.Forms.SaveFileDialog
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizSteps))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.dlg1Save = New System.Windows.Forms.SaveFileDialog()
		Me.vsIndexTab1 = New System.Windows.Forms.TabControl()
		Me.vsPlanName = New System.Windows.Forms.TabPage()
		Me.panelPlanName = New System.Windows.Forms.Panel()
		Me.optNewPlanWS = New System.Windows.Forms.RadioButton()
		Me.optFileSys = New System.Windows.Forms.RadioButton()
		Me.txtPlanWorkspace = New System.Windows.Forms.TextBox()
		Me.cmdBrowsePWS = New System.Windows.Forms.Button()
		Me.txtPlanName = New System.Windows.Forms.TextBox()
		Me.Picture5 = New System.Windows.Forms.PictureBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.vsFields = New System.Windows.Forms.TabPage()
		Me.panelFields = New System.Windows.Forms.Panel()
		Me.fg = New System.Windows.Forms.DataGridView()
		Me.Picture8 = New System.Windows.Forms.PictureBox()
		Me.lblTargetFld = New System.Windows.Forms.Label()
		Me.lblDevFld = New System.Windows.Forms.Label()
		Me.lblUnivFld = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label17 = New System.Windows.Forms.Label()
		Me.vsOptimalVal = New System.Windows.Forms.TabPage()
		Me.panelOptimalVal = New System.Windows.Forms.Panel()
		Me.Picture7 = New System.Windows.Forms.PictureBox()
		Me.TxtOptiTarget = New System.Windows.Forms.TextBox()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.vsDistrictInfo = New System.Windows.Forms.TabPage()
		Me.panelDistrictInfo = New System.Windows.Forms.Panel()
		Me.Picture6 = New System.Windows.Forms.PictureBox()
		Me.cbxNumDist = New System.Windows.Forms.ComboBox()
		Me.cbxDistCaption = New System.Windows.Forms.ComboBox()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.vsSAType = New System.Windows.Forms.TabPage()
		Me.panelSAType = New System.Windows.Forms.Panel()
		Me.Combo6 = New System.Windows.Forms.ComboBox()
		Me.Command5 = New System.Windows.Forms.Button()
		Me.Text6 = New System.Windows.Forms.TextBox()
		Me.Picture4 = New System.Windows.Forms.PictureBox()
		Me.Option11 = New System.Windows.Forms.RadioButton()
		Me.Option10 = New System.Windows.Forms.RadioButton()
		Me.Option9 = New System.Windows.Forms.RadioButton()
		Me.Label21 = New System.Windows.Forms.Label()
		Me.Label20 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.vsSGType = New System.Windows.Forms.TabPage()
		Me.panelSGType = New System.Windows.Forms.Panel()
		Me.Combo1 = New System.Windows.Forms.ComboBox()
		Me.Command4 = New System.Windows.Forms.Button()
		Me.Text5 = New System.Windows.Forms.TextBox()
		Me.Picture3 = New System.Windows.Forms.PictureBox()
		Me.Option8 = New System.Windows.Forms.RadioButton()
		Me.Option7 = New System.Windows.Forms.RadioButton()
		Me.Option6 = New System.Windows.Forms.RadioButton()
		Me.Option5 = New System.Windows.Forms.RadioButton()
		Me.Option4 = New System.Windows.Forms.RadioButton()
		Me.Option3 = New System.Windows.Forms.RadioButton()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label19 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.vsDS1Or2 = New System.Windows.Forms.TabPage()
		Me.panelDS1Or2 = New System.Windows.Forms.Panel()
		Me.Picture2 = New System.Windows.Forms.PictureBox()
		Me.cbxSA = New System.Windows.Forms.ComboBox()
		Me.cmdSA = New System.Windows.Forms.Button()
		Me.cbxSG = New System.Windows.Forms.ComboBox()
		Me.cmdSG = New System.Windows.Forms.Button()
		Me.chxSingleDataSource = New System.Windows.Forms.CheckBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.lblSA = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.vsPlanNameBad = New System.Windows.Forms.TabPage()
		Me.panelPlanNameBad = New System.Windows.Forms.Panel()
		Me.Picture1 = New System.Windows.Forms.PictureBox()
		Me.Option13 = New System.Windows.Forms.RadioButton()
		Me.Option12 = New System.Windows.Forms.RadioButton()
		Me.Command1 = New System.Windows.Forms.Button()
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.Label18 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.vsIndexTab1.SuspendLayout()
		Me.vsPlanName.SuspendLayout()
		Me.panelPlanName.SuspendLayout()
		CType(Me.Picture5, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.vsFields.SuspendLayout()
		Me.panelFields.SuspendLayout()
		CType(Me.fg, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture8, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.vsOptimalVal.SuspendLayout()
		Me.panelOptimalVal.SuspendLayout()
		CType(Me.Picture7, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.vsDistrictInfo.SuspendLayout()
		Me.panelDistrictInfo.SuspendLayout()
		CType(Me.Picture6, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.vsSAType.SuspendLayout()
		Me.panelSAType.SuspendLayout()
		CType(Me.Picture4, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.vsSGType.SuspendLayout()
		Me.panelSGType.SuspendLayout()
		CType(Me.Picture3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.vsDS1Or2.SuspendLayout()
		Me.panelDS1Or2.SuspendLayout()
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.vsPlanNameBad.SuspendLayout()
		Me.panelPlanNameBad.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'vsIndexTab1
		'
		Me.vsIndexTab1.Controls.Add(vsPlanName)
		Me.vsIndexTab1.Controls.Add(vsFields)
		Me.vsIndexTab1.Controls.Add(vsOptimalVal)
		Me.vsIndexTab1.Controls.Add(vsDistrictInfo)
		Me.vsIndexTab1.Controls.Add(vsSAType)
		Me.vsIndexTab1.Controls.Add(vsSGType)
		Me.vsIndexTab1.Controls.Add(vsDS1Or2)
		Me.vsIndexTab1.Controls.Add(vsPlanNameBad)
		Me.vsIndexTab1.Location = New System.Drawing.Point(0, 0)
		Me.vsIndexTab1.Name = "vsIndexTab1"
		Me.vsIndexTab1.SelectedIndex = 0
		Me.vsIndexTab1.Size = New System.Drawing.Size(505, 353)
		Me.vsIndexTab1.TabIndex = 0
		'
		'vsPlanName
		'
		Me.vsPlanName.Controls.Add(panelPlanName)
		Me.vsPlanName.Location = New System.Drawing.Point(4, 23)
		Me.vsPlanName.Name = "vsPlanName"
		Me.vsPlanName.Size = New System.Drawing.Size(497, 326)
		Me.vsPlanName.TabIndex = 46
		'
		'panelPlanName
		'
		Me.panelPlanName.Controls.Add(optNewPlanWS)
		Me.panelPlanName.Controls.Add(optFileSys)
		Me.panelPlanName.Controls.Add(txtPlanWorkspace)
		Me.panelPlanName.Controls.Add(cmdBrowsePWS)
		Me.panelPlanName.Controls.Add(txtPlanName)
		Me.panelPlanName.Controls.Add(Picture5)
		Me.panelPlanName.Controls.Add(Label9)
		Me.panelPlanName.Controls.Add(Label8)
		Me.panelPlanName.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelPlanName.Location = New System.Drawing.Point(0, 0)
		Me.panelPlanName.Name = "panelPlanName"
		Me.panelPlanName.Size = New System.Drawing.Size(497, 326)
		Me.panelPlanName.TabIndex = 0
		'
		'optNewPlanWS
		'
		Me.optNewPlanWS.BackColor = System.Drawing.SystemColors.Control
		Me.optNewPlanWS.Checked = True
		Me.optNewPlanWS.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNewPlanWS.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNewPlanWS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNewPlanWS.Location = New System.Drawing.Point(200, 67)
		Me.optNewPlanWS.Name = "optNewPlanWS"
		Me.optNewPlanWS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNewPlanWS.Size = New System.Drawing.Size(209, 17)
		Me.optNewPlanWS.TabIndex = 66
		Me.optNewPlanWS.TabStop = True
		Me.optNewPlanWS.Text = "Create a new plan workspace"
		Me.optNewPlanWS.UseVisualStyleBackColor = False
		'
		'optFileSys
		'
		Me.optFileSys.BackColor = System.Drawing.SystemColors.Control
		Me.optFileSys.Cursor = System.Windows.Forms.Cursors.Default
		Me.optFileSys.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFileSys.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFileSys.Location = New System.Drawing.Point(200, 44)
		Me.optFileSys.Name = "optFileSys"
		Me.optFileSys.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optFileSys.Size = New System.Drawing.Size(217, 17)
		Me.optFileSys.TabIndex = 65
		Me.optFileSys.TabStop = True
		Me.optFileSys.Text = "Select plan workspace from file system"
		Me.optFileSys.UseVisualStyleBackColor = False
		'
		'txtPlanWorkspace
		'
		Me.txtPlanWorkspace.AcceptsReturn = True
		Me.txtPlanWorkspace.BackColor = System.Drawing.SystemColors.Window
		Me.txtPlanWorkspace.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPlanWorkspace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPlanWorkspace.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPlanWorkspace.Location = New System.Drawing.Point(200, 90)
		Me.txtPlanWorkspace.MaxLength = 0
		Me.txtPlanWorkspace.Name = "txtPlanWorkspace"
		Me.txtPlanWorkspace.ReadOnly = True
		Me.txtPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPlanWorkspace.Size = New System.Drawing.Size(241, 20)
		Me.txtPlanWorkspace.TabIndex = 56
		'
		'cmdBrowsePWS
		'
		Me.cmdBrowsePWS.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowsePWS.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowsePWS.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowsePWS.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowsePWS.Image = CType(resources.GetObject("cmdBrowsePWS.Image"), System.Drawing.Image)
		Me.cmdBrowsePWS.Location = New System.Drawing.Point(447, 86)
		Me.cmdBrowsePWS.Name = "cmdBrowsePWS"
		Me.cmdBrowsePWS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowsePWS.Size = New System.Drawing.Size(24, 24)
		Me.cmdBrowsePWS.TabIndex = 55
		Me.cmdBrowsePWS.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.cmdBrowsePWS.UseVisualStyleBackColor = False
		'
		'txtPlanName
		'
		Me.txtPlanName.AcceptsReturn = True
		Me.txtPlanName.BackColor = System.Drawing.SystemColors.Window
		Me.txtPlanName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPlanName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPlanName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPlanName.Location = New System.Drawing.Point(200, 153)
		Me.txtPlanName.MaxLength = 25
		Me.txtPlanName.Name = "txtPlanName"
		Me.txtPlanName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPlanName.Size = New System.Drawing.Size(161, 20)
		Me.txtPlanName.TabIndex = 49
		'
		'Picture5
		'
		Me.Picture5.BackColor = System.Drawing.SystemColors.Window
		Me.Picture5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture5.Image = CType(resources.GetObject("Picture5.Image"), System.Drawing.Image)
		Me.Picture5.Location = New System.Drawing.Point(24, 24)
		Me.Picture5.Name = "Picture5"
		Me.Picture5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture5.Size = New System.Drawing.Size(153, 272)
		Me.Picture5.TabIndex = 47
		Me.Picture5.TabStop = False
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(200, 24)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(185, 17)
		Me.Label9.TabIndex = 53
		Me.Label9.Text = "Plan workspace:"
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.SystemColors.Control
		Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label8.Location = New System.Drawing.Point(197, 133)
		Me.Label8.Name = "Label8"
		Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label8.Size = New System.Drawing.Size(89, 17)
		Me.Label8.TabIndex = 48
		Me.Label8.Text = "Plan name:"
		'
		'vsFields
		'
		Me.vsFields.Controls.Add(panelFields)
		Me.vsFields.Location = New System.Drawing.Point(4, 23)
		Me.vsFields.Name = "vsFields"
		Me.vsFields.Size = New System.Drawing.Size(497, 326)
		Me.vsFields.TabIndex = 27
		'
		'panelFields
		'
		Me.panelFields.Controls.Add(fg)
		Me.panelFields.Controls.Add(Picture8)
		Me.panelFields.Controls.Add(lblTargetFld)
		Me.panelFields.Controls.Add(lblDevFld)
		Me.panelFields.Controls.Add(lblUnivFld)
		Me.panelFields.Controls.Add(Label5)
		Me.panelFields.Controls.Add(Label17)
		Me.panelFields.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelFields.Location = New System.Drawing.Point(0, 0)
		Me.panelFields.Name = "panelFields"
		Me.panelFields.Size = New System.Drawing.Size(497, 326)
		Me.panelFields.TabIndex = 0
		'
		'fg
		'
		Me.fg.AllowUserToAddRows = False
		Me.fg.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
		Me.fg.ColumnHeadersVisible = False
		Me.fg.Location = New System.Drawing.Point(214, 60)
		Me.fg.Name = "fg"
		Me.fg.RowHeadersVisible = False
		Me.fg.Size = New System.Drawing.Size(280, 177)
		Me.fg.TabIndex = 52
		'
		'Picture8
		'
		Me.Picture8.BackColor = System.Drawing.SystemColors.Window
		Me.Picture8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture8.Image = CType(resources.GetObject("Picture8.Image"), System.Drawing.Image)
		Me.Picture8.Location = New System.Drawing.Point(24, 24)
		Me.Picture8.Name = "Picture8"
		Me.Picture8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture8.Size = New System.Drawing.Size(161, 272)
		Me.Picture8.TabIndex = 37
		Me.Picture8.TabStop = False
		'
		'lblTargetFld
		'
		Me.lblTargetFld.BackColor = System.Drawing.SystemColors.Control
		Me.lblTargetFld.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTargetFld.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTargetFld.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTargetFld.Location = New System.Drawing.Point(224, 288)
		Me.lblTargetFld.Name = "lblTargetFld"
		Me.lblTargetFld.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTargetFld.Size = New System.Drawing.Size(217, 17)
		Me.lblTargetFld.TabIndex = 71
		Me.lblTargetFld.Text = "Optimal Value Field:"
		'
		'lblDevFld
		'
		Me.lblDevFld.BackColor = System.Drawing.SystemColors.Control
		Me.lblDevFld.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDevFld.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDevFld.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDevFld.Location = New System.Drawing.Point(224, 272)
		Me.lblDevFld.Name = "lblDevFld"
		Me.lblDevFld.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDevFld.Size = New System.Drawing.Size(225, 17)
		Me.lblDevFld.TabIndex = 70
		Me.lblDevFld.Text = "Deviation Field:"
		'
		'lblUnivFld
		'
		Me.lblUnivFld.BackColor = System.Drawing.SystemColors.Control
		Me.lblUnivFld.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUnivFld.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUnivFld.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUnivFld.Location = New System.Drawing.Point(224, 256)
		Me.lblUnivFld.Name = "lblUnivFld"
		Me.lblUnivFld.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUnivFld.Size = New System.Drawing.Size(225, 17)
		Me.lblUnivFld.TabIndex = 69
		Me.lblUnivFld.Text = "Universe Field:"
		'
		'Label5
		'
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(216, 240)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(89, 17)
		Me.Label5.TabIndex = 68
		Me.Label5.Text = "Required Fields:"
		'
		'Label17
		'
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(216, 24)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(233, 33)
		Me.Label17.TabIndex = 28
		Me.Label17.Text = "Check the fields you want to calculate sum and percentage values for each distric" & _
	"t."
		'
		'vsOptimalVal
		'
		Me.vsOptimalVal.Controls.Add(panelOptimalVal)
		Me.vsOptimalVal.Location = New System.Drawing.Point(4, 23)
		Me.vsOptimalVal.Name = "vsOptimalVal"
		Me.vsOptimalVal.Size = New System.Drawing.Size(497, 326)
		Me.vsOptimalVal.TabIndex = 24
		'
		'panelOptimalVal
		'
		Me.panelOptimalVal.Controls.Add(Picture7)
		Me.panelOptimalVal.Controls.Add(TxtOptiTarget)
		Me.panelOptimalVal.Controls.Add(Label15)
		Me.panelOptimalVal.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelOptimalVal.Location = New System.Drawing.Point(0, 0)
		Me.panelOptimalVal.Name = "panelOptimalVal"
		Me.panelOptimalVal.Size = New System.Drawing.Size(497, 326)
		Me.panelOptimalVal.TabIndex = 0
		'
		'Picture7
		'
		Me.Picture7.BackColor = System.Drawing.SystemColors.Window
		Me.Picture7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture7.Image = CType(resources.GetObject("Picture7.Image"), System.Drawing.Image)
		Me.Picture7.Location = New System.Drawing.Point(24, 24)
		Me.Picture7.Name = "Picture7"
		Me.Picture7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture7.Size = New System.Drawing.Size(161, 277)
		Me.Picture7.TabIndex = 36
		Me.Picture7.TabStop = False
		'
		'TxtOptiTarget
		'
		Me.TxtOptiTarget.AcceptsReturn = True
		Me.TxtOptiTarget.BackColor = System.Drawing.SystemColors.Window
		Me.TxtOptiTarget.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtOptiTarget.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtOptiTarget.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtOptiTarget.Location = New System.Drawing.Point(216, 48)
		Me.TxtOptiTarget.MaxLength = 10
		Me.TxtOptiTarget.Name = "TxtOptiTarget"
		Me.TxtOptiTarget.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtOptiTarget.Size = New System.Drawing.Size(89, 20)
		Me.TxtOptiTarget.TabIndex = 26
		Me.TxtOptiTarget.Text = "5000"
		'
		'Label15
		'
		Me.Label15.BackColor = System.Drawing.SystemColors.Control
		Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label15.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label15.Location = New System.Drawing.Point(216, 24)
		Me.Label15.Name = "Label15"
		Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label15.Size = New System.Drawing.Size(185, 17)
		Me.Label15.TabIndex = 25
		Me.Label15.Text = "The optimal target value:"
		'
		'vsDistrictInfo
		'
		Me.vsDistrictInfo.Controls.Add(panelDistrictInfo)
		Me.vsDistrictInfo.Location = New System.Drawing.Point(4, 23)
		Me.vsDistrictInfo.Name = "vsDistrictInfo"
		Me.vsDistrictInfo.Size = New System.Drawing.Size(497, 326)
		Me.vsDistrictInfo.TabIndex = 19
		'
		'panelDistrictInfo
		'
		Me.panelDistrictInfo.Controls.Add(Picture6)
		Me.panelDistrictInfo.Controls.Add(cbxNumDist)
		Me.panelDistrictInfo.Controls.Add(cbxDistCaption)
		Me.panelDistrictInfo.Controls.Add(Label12)
		Me.panelDistrictInfo.Controls.Add(Label11)
		Me.panelDistrictInfo.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelDistrictInfo.Location = New System.Drawing.Point(0, 0)
		Me.panelDistrictInfo.Name = "panelDistrictInfo"
		Me.panelDistrictInfo.Size = New System.Drawing.Size(497, 326)
		Me.panelDistrictInfo.TabIndex = 0
		'
		'Picture6
		'
		Me.Picture6.BackColor = System.Drawing.SystemColors.Window
		Me.Picture6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture6.Image = CType(resources.GetObject("Picture6.Image"), System.Drawing.Image)
		Me.Picture6.Location = New System.Drawing.Point(32, 32)
		Me.Picture6.Name = "Picture6"
		Me.Picture6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture6.Size = New System.Drawing.Size(145, 265)
		Me.Picture6.TabIndex = 35
		Me.Picture6.TabStop = False
		'
		'cbxNumDist
		'
		Me.cbxNumDist.BackColor = System.Drawing.SystemColors.Window
		Me.cbxNumDist.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxNumDist.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxNumDist.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxNumDist.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8"})
		Me.cbxNumDist.Location = New System.Drawing.Point(208, 96)
		Me.cbxNumDist.Name = "cbxNumDist"
		Me.cbxNumDist.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxNumDist.Size = New System.Drawing.Size(113, 22)
		Me.cbxNumDist.TabIndex = 23
		Me.cbxNumDist.Text = "cbxNumDist"
		'
		'cbxDistCaption
		'
		Me.cbxDistCaption.BackColor = System.Drawing.SystemColors.Window
		Me.cbxDistCaption.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxDistCaption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbxDistCaption.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxDistCaption.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxDistCaption.Items.AddRange(New Object() {"District", "Ward", "Princinct"})
		Me.cbxDistCaption.Location = New System.Drawing.Point(208, 40)
		Me.cbxDistCaption.Name = "cbxDistCaption"
		Me.cbxDistCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxDistCaption.Size = New System.Drawing.Size(113, 22)
		Me.cbxDistCaption.TabIndex = 21
		'
		'Label12
		'
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(208, 80)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(113, 17)
		Me.Label12.TabIndex = 22
		Me.Label12.Text = "Number of districts:"
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(208, 24)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(105, 17)
		Me.Label11.TabIndex = 20
		Me.Label11.Text = "District caption:"
		'
		'vsSAType
		'
		Me.vsSAType.Controls.Add(panelSAType)
		Me.vsSAType.Location = New System.Drawing.Point(4, 23)
		Me.vsSAType.Name = "vsSAType"
		Me.vsSAType.Size = New System.Drawing.Size(497, 326)
		Me.vsSAType.TabIndex = 14
		'
		'panelSAType
		'
		Me.panelSAType.Controls.Add(Combo6)
		Me.panelSAType.Controls.Add(Command5)
		Me.panelSAType.Controls.Add(Text6)
		Me.panelSAType.Controls.Add(Picture4)
		Me.panelSAType.Controls.Add(Option11)
		Me.panelSAType.Controls.Add(Option10)
		Me.panelSAType.Controls.Add(Option9)
		Me.panelSAType.Controls.Add(Label21)
		Me.panelSAType.Controls.Add(Label20)
		Me.panelSAType.Controls.Add(Label7)
		Me.panelSAType.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelSAType.Location = New System.Drawing.Point(0, 0)
		Me.panelSAType.Name = "panelSAType"
		Me.panelSAType.Size = New System.Drawing.Size(497, 326)
		Me.panelSAType.TabIndex = 0
		'
		'Combo6
		'
		Me.Combo6.BackColor = System.Drawing.SystemColors.Window
		Me.Combo6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Combo6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Combo6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Combo6.Location = New System.Drawing.Point(200, 216)
		Me.Combo6.Name = "Combo6"
		Me.Combo6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Combo6.Size = New System.Drawing.Size(153, 22)
		Me.Combo6.TabIndex = 45
		Me.Combo6.Text = "tract_id"
		'
		'Command5
		'
		Me.Command5.BackColor = System.Drawing.SystemColors.Control
		Me.Command5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command5.Image = CType(resources.GetObject("Command5.Image"), System.Drawing.Image)
		Me.Command5.Location = New System.Drawing.Point(376, 160)
		Me.Command5.Name = "Command5"
		Me.Command5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command5.Size = New System.Drawing.Size(24, 24)
		Me.Command5.TabIndex = 43
		Me.Command5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command5.UseVisualStyleBackColor = False
		'
		'Text6
		'
		Me.Text6.AcceptsReturn = True
		Me.Text6.BackColor = System.Drawing.SystemColors.Window
		Me.Text6.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text6.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text6.Location = New System.Drawing.Point(200, 160)
		Me.Text6.MaxLength = 0
		Me.Text6.Name = "Text6"
		Me.Text6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text6.Size = New System.Drawing.Size(161, 20)
		Me.Text6.TabIndex = 42
		Me.Text6.Text = "c:\temp\countypop.dbf"
		'
		'Picture4
		'
		Me.Picture4.BackColor = System.Drawing.SystemColors.Control
		Me.Picture4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture4.Image = CType(resources.GetObject("Picture4.Image"), System.Drawing.Image)
		Me.Picture4.Location = New System.Drawing.Point(24, 16)
		Me.Picture4.Name = "Picture4"
		Me.Picture4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture4.Size = New System.Drawing.Size(137, 272)
		Me.Picture4.TabIndex = 34
		Me.Picture4.TabStop = False
		'
		'Option11
		'
		Me.Option11.BackColor = System.Drawing.SystemColors.Control
		Me.Option11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option11.Location = New System.Drawing.Point(200, 112)
		Me.Option11.Name = "Option11"
		Me.Option11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option11.Size = New System.Drawing.Size(129, 25)
		Me.Option11.TabIndex = 18
		Me.Option11.TabStop = True
		Me.Option11.Text = "ArcSDE Table"
		Me.Option11.UseVisualStyleBackColor = False
		'
		'Option10
		'
		Me.Option10.BackColor = System.Drawing.SystemColors.Control
		Me.Option10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option10.Location = New System.Drawing.Point(200, 88)
		Me.Option10.Name = "Option10"
		Me.Option10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option10.Size = New System.Drawing.Size(113, 25)
		Me.Option10.TabIndex = 17
		Me.Option10.TabStop = True
		Me.Option10.Text = "dBASE IV table"
		Me.Option10.UseVisualStyleBackColor = False
		'
		'Option9
		'
		Me.Option9.BackColor = System.Drawing.SystemColors.Control
		Me.Option9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option9.Location = New System.Drawing.Point(200, 64)
		Me.Option9.Name = "Option9"
		Me.Option9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option9.Size = New System.Drawing.Size(105, 25)
		Me.Option9.TabIndex = 16
		Me.Option9.TabStop = True
		Me.Option9.Text = "Access table"
		Me.Option9.UseVisualStyleBackColor = False
		'
		'Label21
		'
		Me.Label21.BackColor = System.Drawing.SystemColors.Control
		Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label21.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label21.Location = New System.Drawing.Point(200, 200)
		Me.Label21.Name = "Label21"
		Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label21.Size = New System.Drawing.Size(201, 17)
		Me.Label21.TabIndex = 44
		Me.Label21.Text = "Source attribute key field:"
		'
		'Label20
		'
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label20.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label20.Location = New System.Drawing.Point(200, 144)
		Me.Label20.Name = "Label20"
		Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label20.Size = New System.Drawing.Size(113, 17)
		Me.Label20.TabIndex = 41
		Me.Label20.Text = "Source attribute data:"
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(200, 32)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(169, 25)
		Me.Label7.TabIndex = 15
		Me.Label7.Text = "Source attribute data type:"
		'
		'vsSGType
		'
		Me.vsSGType.Controls.Add(panelSGType)
		Me.vsSGType.Location = New System.Drawing.Point(4, 23)
		Me.vsSGType.Name = "vsSGType"
		Me.vsSGType.Size = New System.Drawing.Size(497, 326)
		Me.vsSGType.TabIndex = 6
		'
		'panelSGType
		'
		Me.panelSGType.Controls.Add(Combo1)
		Me.panelSGType.Controls.Add(Command4)
		Me.panelSGType.Controls.Add(Text5)
		Me.panelSGType.Controls.Add(Picture3)
		Me.panelSGType.Controls.Add(Option8)
		Me.panelSGType.Controls.Add(Option7)
		Me.panelSGType.Controls.Add(Option6)
		Me.panelSGType.Controls.Add(Option5)
		Me.panelSGType.Controls.Add(Option4)
		Me.panelSGType.Controls.Add(Option3)
		Me.panelSGType.Controls.Add(Label10)
		Me.panelSGType.Controls.Add(Label19)
		Me.panelSGType.Controls.Add(Label6)
		Me.panelSGType.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelSGType.Location = New System.Drawing.Point(0, 0)
		Me.panelSGType.Name = "panelSGType"
		Me.panelSGType.Size = New System.Drawing.Size(497, 326)
		Me.panelSGType.TabIndex = 0
		'
		'Combo1
		'
		Me.Combo1.BackColor = System.Drawing.SystemColors.Window
		Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Combo1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Combo1.Location = New System.Drawing.Point(200, 240)
		Me.Combo1.Name = "Combo1"
		Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Combo1.Size = New System.Drawing.Size(113, 22)
		Me.Combo1.TabIndex = 51
		Me.Combo1.Text = "TractCode"
		'
		'Command4
		'
		Me.Command4.BackColor = System.Drawing.SystemColors.Control
		Me.Command4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command4.Image = CType(resources.GetObject("Command4.Image"), System.Drawing.Image)
		Me.Command4.Location = New System.Drawing.Point(384, 184)
		Me.Command4.Name = "Command4"
		Me.Command4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command4.Size = New System.Drawing.Size(24, 24)
		Me.Command4.TabIndex = 40
		Me.Command4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command4.UseVisualStyleBackColor = False
		'
		'Text5
		'
		Me.Text5.AcceptsReturn = True
		Me.Text5.BackColor = System.Drawing.SystemColors.Window
		Me.Text5.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text5.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text5.Location = New System.Drawing.Point(200, 184)
		Me.Text5.MaxLength = 0
		Me.Text5.Name = "Text5"
		Me.Text5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text5.Size = New System.Drawing.Size(169, 20)
		Me.Text5.TabIndex = 39
		Me.Text5.Text = "c:\temp\county.shp"
		'
		'Picture3
		'
		Me.Picture3.BackColor = System.Drawing.SystemColors.Control
		Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture3.Image = CType(resources.GetObject("Picture3.Image"), System.Drawing.Image)
		Me.Picture3.Location = New System.Drawing.Point(24, 16)
		Me.Picture3.Name = "Picture3"
		Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture3.Size = New System.Drawing.Size(137, 272)
		Me.Picture3.TabIndex = 33
		Me.Picture3.TabStop = False
		'
		'Option8
		'
		Me.Option8.BackColor = System.Drawing.SystemColors.Control
		Me.Option8.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option8.Location = New System.Drawing.Point(232, 136)
		Me.Option8.Name = "Option8"
		Me.Option8.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option8.Size = New System.Drawing.Size(81, 17)
		Me.Option8.TabIndex = 13
		Me.Option8.TabStop = True
		Me.Option8.Text = "SQLServer"
		Me.Option8.UseVisualStyleBackColor = False
		'
		'Option7
		'
		Me.Option7.BackColor = System.Drawing.SystemColors.Control
		Me.Option7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option7.Location = New System.Drawing.Point(232, 120)
		Me.Option7.Name = "Option7"
		Me.Option7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option7.Size = New System.Drawing.Size(65, 17)
		Me.Option7.TabIndex = 12
		Me.Option7.TabStop = True
		Me.Option7.Text = "Oracle"
		Me.Option7.UseVisualStyleBackColor = False
		'
		'Option6
		'
		Me.Option6.BackColor = System.Drawing.SystemColors.Control
		Me.Option6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option6.Location = New System.Drawing.Point(200, 104)
		Me.Option6.Name = "Option6"
		Me.Option6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option6.Size = New System.Drawing.Size(209, 17)
		Me.Option6.TabIndex = 11
		Me.Option6.TabStop = True
		Me.Option6.Text = "ArcSDE geodatabase featureclass"
		Me.Option6.UseVisualStyleBackColor = False
		'
		'Option5
		'
		Me.Option5.BackColor = System.Drawing.SystemColors.Control
		Me.Option5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option5.Location = New System.Drawing.Point(200, 88)
		Me.Option5.Name = "Option5"
		Me.Option5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option5.Size = New System.Drawing.Size(89, 17)
		Me.Option5.TabIndex = 10
		Me.Option5.TabStop = True
		Me.Option5.Text = "Coverage"
		Me.Option5.UseVisualStyleBackColor = False
		'
		'Option4
		'
		Me.Option4.BackColor = System.Drawing.SystemColors.Control
		Me.Option4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option4.Location = New System.Drawing.Point(200, 72)
		Me.Option4.Name = "Option4"
		Me.Option4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option4.Size = New System.Drawing.Size(81, 17)
		Me.Option4.TabIndex = 9
		Me.Option4.TabStop = True
		Me.Option4.Text = "Shapefile"
		Me.Option4.UseVisualStyleBackColor = False
		'
		'Option3
		'
		Me.Option3.BackColor = System.Drawing.SystemColors.Control
		Me.Option3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option3.Location = New System.Drawing.Point(200, 56)
		Me.Option3.Name = "Option3"
		Me.Option3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option3.Size = New System.Drawing.Size(193, 17)
		Me.Option3.TabIndex = 8
		Me.Option3.TabStop = True
		Me.Option3.Text = "Personal geodatabase featureclass"
		Me.Option3.UseVisualStyleBackColor = False
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(200, 216)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(209, 17)
		Me.Label10.TabIndex = 50
		Me.Label10.Text = "Source geography key field name:"
		'
		'Label19
		'
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label19.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(200, 160)
		Me.Label19.Name = "Label19"
		Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label19.Size = New System.Drawing.Size(145, 17)
		Me.Label19.TabIndex = 38
		Me.Label19.Text = "Source geography data:"
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(200, 32)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(121, 17)
		Me.Label6.TabIndex = 7
		Me.Label6.Text = "Geographic data type:"
		'
		'vsDS1Or2
		'
		Me.vsDS1Or2.Controls.Add(panelDS1Or2)
		Me.vsDS1Or2.Location = New System.Drawing.Point(4, 23)
		Me.vsDS1Or2.Name = "vsDS1Or2"
		Me.vsDS1Or2.Size = New System.Drawing.Size(497, 326)
		Me.vsDS1Or2.TabIndex = 5
		'
		'panelDS1Or2
		'
		Me.panelDS1Or2.Controls.Add(Picture2)
		Me.panelDS1Or2.Controls.Add(cbxSA)
		Me.panelDS1Or2.Controls.Add(cmdSA)
		Me.panelDS1Or2.Controls.Add(cbxSG)
		Me.panelDS1Or2.Controls.Add(cmdSG)
		Me.panelDS1Or2.Controls.Add(chxSingleDataSource)
		Me.panelDS1Or2.Controls.Add(Label4)
		Me.panelDS1Or2.Controls.Add(lblSA)
		Me.panelDS1Or2.Controls.Add(Label3)
		Me.panelDS1Or2.Controls.Add(Label2)
		Me.panelDS1Or2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelDS1Or2.Location = New System.Drawing.Point(0, 0)
		Me.panelDS1Or2.Name = "panelDS1Or2"
		Me.panelDS1Or2.Size = New System.Drawing.Size(497, 326)
		Me.panelDS1Or2.TabIndex = 0
		'
		'Picture2
		'
		Me.Picture2.BackColor = System.Drawing.SystemColors.Window
		Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
		Me.Picture2.Location = New System.Drawing.Point(24, 24)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture2.Size = New System.Drawing.Size(153, 272)
		Me.Picture2.TabIndex = 67
		Me.Picture2.TabStop = False
		'
		'cbxSA
		'
		Me.cbxSA.BackColor = System.Drawing.SystemColors.Window
		Me.cbxSA.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxSA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbxSA.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxSA.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxSA.Location = New System.Drawing.Point(224, 246)
		Me.cbxSA.Name = "cbxSA"
		Me.cbxSA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxSA.Size = New System.Drawing.Size(161, 22)
		Me.cbxSA.Sorted = True
		Me.cbxSA.TabIndex = 60
		'
		'cmdSA
		'
		Me.cmdSA.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSA.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSA.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSA.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSA.Location = New System.Drawing.Point(312, 274)
		Me.cmdSA.Name = "cmdSA"
		Me.cmdSA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSA.Size = New System.Drawing.Size(73, 22)
		Me.cmdSA.TabIndex = 61
		Me.cmdSA.Text = "Add New"
		Me.cmdSA.UseVisualStyleBackColor = False
		'
		'cbxSG
		'
		Me.cbxSG.BackColor = System.Drawing.SystemColors.Window
		Me.cbxSG.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxSG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbxSG.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxSG.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxSG.Location = New System.Drawing.Point(224, 174)
		Me.cbxSG.Name = "cbxSG"
		Me.cbxSG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxSG.Size = New System.Drawing.Size(161, 22)
		Me.cbxSG.Sorted = True
		Me.cbxSG.TabIndex = 58
		'
		'cmdSG
		'
		Me.cmdSG.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSG.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSG.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSG.Location = New System.Drawing.Point(312, 202)
		Me.cmdSG.Name = "cmdSG"
		Me.cmdSG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSG.Size = New System.Drawing.Size(73, 21)
		Me.cmdSG.TabIndex = 59
		Me.cmdSG.Text = "Add New"
		Me.cmdSG.UseVisualStyleBackColor = False
		'
		'chxSingleDataSource
		'
		Me.chxSingleDataSource.BackColor = System.Drawing.SystemColors.Control
		Me.chxSingleDataSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.chxSingleDataSource.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chxSingleDataSource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chxSingleDataSource.Location = New System.Drawing.Point(224, 151)
		Me.chxSingleDataSource.Name = "chxSingleDataSource"
		Me.chxSingleDataSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chxSingleDataSource.Size = New System.Drawing.Size(209, 17)
		Me.chxSingleDataSource.TabIndex = 57
		Me.chxSingleDataSource.Text = "Source geography has attribute data"
		Me.chxSingleDataSource.UseVisualStyleBackColor = False
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(216, 68)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(233, 63)
		Me.Label4.TabIndex = 64
		Me.Label4.Text = "If there is no source geography or no source attribute in the drop-down " & _
	"lists, you can click on the ""Add New"" buttons to add new source data."
		'
		'lblSA
		'
		Me.lblSA.BackColor = System.Drawing.SystemColors.Control
		Me.lblSA.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSA.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSA.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSA.Location = New System.Drawing.Point(224, 226)
		Me.lblSA.Name = "lblSA"
		Me.lblSA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSA.Size = New System.Drawing.Size(97, 17)
		Me.lblSA.TabIndex = 63
		Me.lblSA.Text = "Source Attribute"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(224, 131)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(113, 17)
		Me.Label3.TabIndex = 62
		Me.Label3.Text = "Source geography"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(216, 11)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(241, 57)
		Me.Label2.TabIndex = 54
		Me.Label2.Text = "Select your source geography and attribute data for the new districting plan. If" & _
	" your source geography also contains attribute data, check ""Source geography ha" & _
	"s attribute data"" option."
		'
		'vsPlanNameBad
		'
		Me.vsPlanNameBad.Controls.Add(panelPlanNameBad)
		Me.vsPlanNameBad.Location = New System.Drawing.Point(4, 23)
		Me.vsPlanNameBad.Name = "vsPlanNameBad"
		Me.vsPlanNameBad.Size = New System.Drawing.Size(497, 326)
		Me.vsPlanNameBad.TabIndex = 1
		'
		'panelPlanNameBad
		'
		Me.panelPlanNameBad.Controls.Add(Picture1)
		Me.panelPlanNameBad.Controls.Add(Option13)
		Me.panelPlanNameBad.Controls.Add(Option12)
		Me.panelPlanNameBad.Controls.Add(Command1)
		Me.panelPlanNameBad.Controls.Add(Text1)
		Me.panelPlanNameBad.Controls.Add(Label18)
		Me.panelPlanNameBad.Controls.Add(Label1)
		Me.panelPlanNameBad.Dock = System.Windows.Forms.DockStyle.Fill
		Me.panelPlanNameBad.Location = New System.Drawing.Point(0, 0)
		Me.panelPlanNameBad.Name = "panelPlanNameBad"
		Me.panelPlanNameBad.Size = New System.Drawing.Size(497, 326)
		Me.panelPlanNameBad.TabIndex = 0
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Control
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
		Me.Picture1.Location = New System.Drawing.Point(24, 16)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(137, 272)
		Me.Picture1.TabIndex = 32
		Me.Picture1.TabStop = False
		'
		'Option13
		'
		Me.Option13.BackColor = System.Drawing.SystemColors.Control
		Me.Option13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option13.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option13.Location = New System.Drawing.Point(200, 168)
		Me.Option13.Name = "Option13"
		Me.Option13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option13.Size = New System.Drawing.Size(193, 17)
		Me.Option13.TabIndex = 31
		Me.Option13.TabStop = True
		Me.Option13.Text = "ArcSDE geodatabase"
		Me.Option13.UseVisualStyleBackColor = False
		'
		'Option12
		'
		Me.Option12.BackColor = System.Drawing.SystemColors.Control
		Me.Option12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Option12.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Option12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Option12.Location = New System.Drawing.Point(200, 144)
		Me.Option12.Name = "Option12"
		Me.Option12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Option12.Size = New System.Drawing.Size(201, 17)
		Me.Option12.TabIndex = 30
		Me.Option12.TabStop = True
		Me.Option12.Text = "Personal geodatabase"
		Me.Option12.UseVisualStyleBackColor = False
		'
		'Command1
		'
		Me.Command1.BackColor = System.Drawing.SystemColors.Control
		Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Command1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
		Me.Command1.Location = New System.Drawing.Point(416, 64)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(25, 25)
		Me.Command1.TabIndex = 4
		Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command1.UseVisualStyleBackColor = False
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.BackColor = System.Drawing.SystemColors.Window
		Me.Text1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.Text1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Text1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Text1.Location = New System.Drawing.Point(200, 64)
		Me.Text1.MaxLength = 0
		Me.Text1.Name = "Text1"
		Me.Text1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text1.Size = New System.Drawing.Size(225, 20)
		Me.Text1.TabIndex = 3
		Me.Text1.Text = "PlanName1"
		'
		'Label18
		'
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(200, 120)
		Me.Label18.Name = "Label18"
		Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label18.Size = New System.Drawing.Size(257, 33)
		Me.Label18.TabIndex = 29
		Me.Label18.Text = "Plan storage type:"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(200, 32)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(241, 25)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "Please specify a plan name:"
		'
		'frmWizSteps
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(507, 354)
		Me.Controls.Add(vsIndexTab1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(250, 207)
		Me.Name = "frmWizSteps"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Form1"
		Me.vsIndexTab1.ResumeLayout(False)
		Me.vsPlanName.ResumeLayout(False)
		Me.panelPlanName.ResumeLayout(False)
		Me.panelPlanName.PerformLayout()
		CType(Me.Picture5, System.ComponentModel.ISupportInitialize).EndInit()
		Me.vsFields.ResumeLayout(False)
		Me.panelFields.ResumeLayout(False)
		CType(Me.fg, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture8, System.ComponentModel.ISupportInitialize).EndInit()
		Me.vsOptimalVal.ResumeLayout(False)
		Me.panelOptimalVal.ResumeLayout(False)
		Me.panelOptimalVal.PerformLayout()
		CType(Me.Picture7, System.ComponentModel.ISupportInitialize).EndInit()
		Me.vsDistrictInfo.ResumeLayout(False)
		Me.panelDistrictInfo.ResumeLayout(False)
		CType(Me.Picture6, System.ComponentModel.ISupportInitialize).EndInit()
		Me.vsSAType.ResumeLayout(False)
		Me.panelSAType.ResumeLayout(False)
		Me.panelSAType.PerformLayout()
		CType(Me.Picture4, System.ComponentModel.ISupportInitialize).EndInit()
		Me.vsSGType.ResumeLayout(False)
		Me.panelSGType.ResumeLayout(False)
		Me.panelSGType.PerformLayout()
		CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.vsDS1Or2.ResumeLayout(False)
		Me.panelDS1Or2.ResumeLayout(False)
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.vsPlanNameBad.ResumeLayout(False)
		Me.panelPlanNameBad.ResumeLayout(False)
		Me.panelPlanNameBad.PerformLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
