<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSourceGeography
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler cmdOK.Click, AddressOf cmdOK_Click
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
	Public WithEvents chxSingleDataSource As System.Windows.Forms.CheckBox
	Public WithEvents cbxOptimal As System.Windows.Forms.ComboBox
	Public WithEvents cbxUniverse As System.Windows.Forms.ComboBox
	Public WithEvents lbOptimal As System.Windows.Forms.Label
	Public WithEvents lblUniverse As System.Windows.Forms.Label
	Public WithEvents Frame3 As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdPlanWorkspace As System.Windows.Forms.Button
	Public WithEvents txtPlanWorkspace As System.Windows.Forms.TextBox
	Public WithEvents txtSGDesc As System.Windows.Forms.TextBox
	Public WithEvents txtSGName As System.Windows.Forms.TextBox
	Public WithEvents cbxSGType As System.Windows.Forms.ComboBox
	Public WithEvents cbxSGKeyFld As System.Windows.Forms.ComboBox
	Public WithEvents cmdLoadSG As System.Windows.Forms.Button
	Public WithEvents txtSGData As System.Windows.Forms.TextBox
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSourceGeography))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.chxSingleDataSource = New System.Windows.Forms.CheckBox
		Me.Frame3 = New System.Windows.Forms.GroupBox
		Me.cbxOptimal = New System.Windows.Forms.ComboBox
		Me.cbxUniverse = New System.Windows.Forms.ComboBox
		Me.lbOptimal = New System.Windows.Forms.Label
		Me.lblUniverse = New System.Windows.Forms.Label
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.cmdPlanWorkspace = New System.Windows.Forms.Button
		Me.txtPlanWorkspace = New System.Windows.Forms.TextBox
		Me.txtSGDesc = New System.Windows.Forms.TextBox
		Me.txtSGName = New System.Windows.Forms.TextBox
		Me.cbxSGType = New System.Windows.Forms.ComboBox
		Me.cbxSGKeyFld = New System.Windows.Forms.ComboBox
		Me.cmdLoadSG = New System.Windows.Forms.Button
		Me.txtSGData = New System.Windows.Forms.TextBox
		Me.Label6 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.Frame3.SuspendLayout()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		Me.chxSingleDataSource.BackColor = System.Drawing.SystemColors.Control
		Me.chxSingleDataSource.Cursor = System.Windows.Forms.Cursors.Default
		Me.chxSingleDataSource.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chxSingleDataSource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chxSingleDataSource.Location = New System.Drawing.Point(16, 16)
		Me.chxSingleDataSource.Name = "chxSingleDataSource"
		Me.chxSingleDataSource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chxSingleDataSource.Size = New System.Drawing.Size(235, 17)
		Me.chxSingleDataSource.TabIndex = 1
		Me.chxSingleDataSource.Text = "Source geography contains attribute data"
		Me.chxSingleDataSource.UseVisualStyleBackColor = False
		Me.Frame3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3.Controls.Add(Me.cbxOptimal)
		Me.Frame3.Controls.Add(Me.cbxUniverse)
		Me.Frame3.Controls.Add(Me.lbOptimal)
		Me.Frame3.Controls.Add(Me.lblUniverse)
		Me.Frame3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3.Location = New System.Drawing.Point(8, 320)
		Me.Frame3.Name = "Frame3"
		Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame3.Size = New System.Drawing.Size(353, 65)
		Me.Frame3.TabIndex = 20
		Me.Frame3.TabStop = False
		Me.Frame3.Text = "Attribute Data Fields"
		Me.cbxOptimal.BackColor = System.Drawing.SystemColors.Window
		Me.cbxOptimal.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxOptimal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbxOptimal.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxOptimal.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxOptimal.Location = New System.Drawing.Point(192, 32)
		Me.cbxOptimal.Name = "cbxOptimal"
		Me.cbxOptimal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxOptimal.Size = New System.Drawing.Size(145, 22)
		Me.cbxOptimal.TabIndex = 11
		Me.cbxUniverse.BackColor = System.Drawing.SystemColors.Window
		Me.cbxUniverse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxUniverse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbxUniverse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxUniverse.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxUniverse.Location = New System.Drawing.Point(24, 32)
		Me.cbxUniverse.Name = "cbxUniverse"
		Me.cbxUniverse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxUniverse.Size = New System.Drawing.Size(145, 22)
		Me.cbxUniverse.TabIndex = 10
		Me.lbOptimal.BackColor = System.Drawing.SystemColors.Control
		Me.lbOptimal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbOptimal.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbOptimal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbOptimal.Location = New System.Drawing.Point(192, 16)
		Me.lbOptimal.Name = "lbOptimal"
		Me.lbOptimal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbOptimal.Size = New System.Drawing.Size(113, 17)
		Me.lbOptimal.TabIndex = 22
		Me.lbOptimal.Text = "Optimal-value field:"
		Me.lblUniverse.BackColor = System.Drawing.SystemColors.Control
		Me.lblUniverse.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUniverse.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUniverse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUniverse.Location = New System.Drawing.Point(24, 16)
		Me.lblUniverse.Name = "lblUniverse"
		Me.lblUniverse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUniverse.Size = New System.Drawing.Size(89, 17)
		Me.lblUniverse.TabIndex = 21
		Me.lblUniverse.Text = "Universe field:"
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(296, 392)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
		Me.cmdCancel.TabIndex = 13
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(224, 392)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(65, 25)
		Me.cmdOK.TabIndex = 12
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cmdPlanWorkspace)
		Me.Frame1.Controls.Add(Me.txtPlanWorkspace)
		Me.Frame1.Controls.Add(Me.txtSGDesc)
		Me.Frame1.Controls.Add(Me.txtSGName)
		Me.Frame1.Controls.Add(Me.cbxSGType)
		Me.Frame1.Controls.Add(Me.cbxSGKeyFld)
		Me.Frame1.Controls.Add(Me.cmdLoadSG)
		Me.Frame1.Controls.Add(Me.txtSGData)
		Me.Frame1.Controls.Add(Me.Label6)
		Me.Frame1.Controls.Add(Me.Label5)
		Me.Frame1.Controls.Add(Me.Label4)
		Me.Frame1.Controls.Add(Me.Label3)
		Me.Frame1.Controls.Add(Me.Label2)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 40)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(353, 265)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Basic Source Geography Information"
		Me.cmdPlanWorkspace.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPlanWorkspace.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPlanWorkspace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPlanWorkspace.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPlanWorkspace.Image = CType(resources.GetObject("cmdPlanWorkspace.Image"), System.Drawing.Image)
		Me.cmdPlanWorkspace.Location = New System.Drawing.Point(320, 30)
		Me.cmdPlanWorkspace.Name = "cmdPlanWorkspace"
		Me.cmdPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPlanWorkspace.Size = New System.Drawing.Size(24, 24)
		Me.cmdPlanWorkspace.TabIndex = 3
		Me.cmdPlanWorkspace.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.cmdPlanWorkspace.UseVisualStyleBackColor = False
		Me.txtPlanWorkspace.AcceptsReturn = True
		Me.txtPlanWorkspace.BackColor = System.Drawing.SystemColors.Window
		Me.txtPlanWorkspace.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPlanWorkspace.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPlanWorkspace.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPlanWorkspace.Location = New System.Drawing.Point(24, 32)
		Me.txtPlanWorkspace.MaxLength = 0
		Me.txtPlanWorkspace.Name = "txtPlanWorkspace"
		Me.txtPlanWorkspace.ReadOnly = True
		Me.txtPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPlanWorkspace.Size = New System.Drawing.Size(289, 20)
		Me.txtPlanWorkspace.TabIndex = 2
		Me.txtSGDesc.AcceptsReturn = True
		Me.txtSGDesc.BackColor = System.Drawing.SystemColors.Window
		Me.txtSGDesc.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSGDesc.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSGDesc.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSGDesc.Location = New System.Drawing.Point(24, 232)
		Me.txtSGDesc.MaxLength = 50
		Me.txtSGDesc.Name = "txtSGDesc"
		Me.txtSGDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSGDesc.Size = New System.Drawing.Size(289, 20)
		Me.txtSGDesc.TabIndex = 9
		Me.txtSGName.AcceptsReturn = True
		Me.txtSGName.BackColor = System.Drawing.SystemColors.Window
		Me.txtSGName.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSGName.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSGName.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSGName.Location = New System.Drawing.Point(24, 152)
		Me.txtSGName.MaxLength = 25
		Me.txtSGName.Name = "txtSGName"
		Me.txtSGName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSGName.Size = New System.Drawing.Size(289, 20)
		Me.txtSGName.TabIndex = 7
		Me.cbxSGType.BackColor = System.Drawing.SystemColors.Window
		Me.cbxSGType.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxSGType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbxSGType.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxSGType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxSGType.Location = New System.Drawing.Point(24, 72)
		Me.cbxSGType.Name = "cbxSGType"
		Me.cbxSGType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxSGType.Size = New System.Drawing.Size(225, 22)
		Me.cbxSGType.TabIndex = 4
		Me.cbxSGKeyFld.BackColor = System.Drawing.SystemColors.Window
		Me.cbxSGKeyFld.Cursor = System.Windows.Forms.Cursors.Default
		Me.cbxSGKeyFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbxSGKeyFld.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbxSGKeyFld.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cbxSGKeyFld.Location = New System.Drawing.Point(24, 192)
		Me.cbxSGKeyFld.Name = "cbxSGKeyFld"
		Me.cbxSGKeyFld.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cbxSGKeyFld.Size = New System.Drawing.Size(129, 22)
		Me.cbxSGKeyFld.TabIndex = 8
		Me.cmdLoadSG.BackColor = System.Drawing.SystemColors.Control
		Me.cmdLoadSG.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdLoadSG.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdLoadSG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdLoadSG.Image = CType(resources.GetObject("cmdLoadSG.Image"), System.Drawing.Image)
		Me.cmdLoadSG.Location = New System.Drawing.Point(320, 110)
		Me.cmdLoadSG.Name = "cmdLoadSG"
		Me.cmdLoadSG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdLoadSG.Size = New System.Drawing.Size(24, 24)
		Me.cmdLoadSG.TabIndex = 6
		Me.cmdLoadSG.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.cmdLoadSG.UseVisualStyleBackColor = False
		Me.txtSGData.AcceptsReturn = True
		Me.txtSGData.BackColor = System.Drawing.SystemColors.Window
		Me.txtSGData.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSGData.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSGData.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSGData.Location = New System.Drawing.Point(24, 112)
		Me.txtSGData.MaxLength = 0
		Me.txtSGData.Name = "txtSGData"
		Me.txtSGData.ReadOnly = True
		Me.txtSGData.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSGData.Size = New System.Drawing.Size(289, 20)
		Me.txtSGData.TabIndex = 5
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(24, 216)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(193, 17)
		Me.Label6.TabIndex = 19
		Me.Label6.Text = "Source geography description:"
		Me.Label5.BackColor = System.Drawing.SystemColors.Control
		Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label5.Location = New System.Drawing.Point(24, 136)
		Me.Label5.Name = "Label5"
		Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label5.Size = New System.Drawing.Size(129, 17)
		Me.Label5.TabIndex = 18
		Me.Label5.Text = "Source geography name:"
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(24, 16)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(281, 17)
		Me.Label4.TabIndex = 17
		Me.Label4.Text = "Select a plan workspace to add the source geography:"
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(24, 176)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(169, 17)
		Me.Label3.TabIndex = 16
		Me.Label3.Text = "Source geography key field name:"
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(24, 96)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(161, 17)
		Me.Label2.TabIndex = 15
		Me.Label2.Text = "Source geography data source:"
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(24, 56)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(209, 25)
		Me.Label1.TabIndex = 14
		Me.Label1.Text = "Geographic data source type:"
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		' Cancel closes the form from its Click handler, after the form properties are saved.
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.None
		Me.ClientSize = New System.Drawing.Size(369, 422)
		Me.Controls.Add(Me.chxSingleDataSource)
		Me.Controls.Add(Me.Frame3)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(454, 186)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSourceGeography"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Add Source Geography"
		Me.Frame3.ResumeLayout(False)
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
