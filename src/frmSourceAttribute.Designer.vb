<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSourceAttribute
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
	Public WithEvents cmdPlanWorkspace As System.Windows.Forms.Button
	Public WithEvents txtPlanWorkspace As System.Windows.Forms.TextBox
	Public WithEvents cbxOptValueFld As System.Windows.Forms.ComboBox
	Public WithEvents cbxUniverse As System.Windows.Forms.ComboBox
	Public WithEvents txtSATableName As System.Windows.Forms.TextBox
	Public WithEvents txtSADesc As System.Windows.Forms.TextBox
	Public WithEvents cbxSAKeyFld As System.Windows.Forms.ComboBox
	Public WithEvents cmdBrowseSA As System.Windows.Forms.Button
	Public WithEvents txtSAData As System.Windows.Forms.TextBox
	Public WithEvents cbxSAType As System.Windows.Forms.ComboBox
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSourceAttribute))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.cmdPlanWorkspace = New System.Windows.Forms.Button()
        Me.txtPlanWorkspace = New System.Windows.Forms.TextBox()
        Me.cbxOptValueFld = New System.Windows.Forms.ComboBox()
        Me.cbxUniverse = New System.Windows.Forms.ComboBox()
        Me.txtSATableName = New System.Windows.Forms.TextBox()
        Me.txtSADesc = New System.Windows.Forms.TextBox()
        Me.cbxSAKeyFld = New System.Windows.Forms.ComboBox()
        Me.cmdBrowseSA = New System.Windows.Forms.Button()
        Me.txtSAData = New System.Windows.Forms.TextBox()
        Me.cbxSAType = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(280, 368)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(65, 25)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(200, 368)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(65, 25)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdPlanWorkspace)
        Me.Frame1.Controls.Add(Me.txtPlanWorkspace)
        Me.Frame1.Controls.Add(Me.cbxOptValueFld)
        Me.Frame1.Controls.Add(Me.cbxUniverse)
        Me.Frame1.Controls.Add(Me.txtSATableName)
        Me.Frame1.Controls.Add(Me.txtSADesc)
        Me.Frame1.Controls.Add(Me.cbxSAKeyFld)
        Me.Frame1.Controls.Add(Me.cmdBrowseSA)
        Me.Frame1.Controls.Add(Me.txtSAData)
        Me.Frame1.Controls.Add(Me.cbxSAType)
        Me.Frame1.Controls.Add(Me.Label8)
        Me.Frame1.Controls.Add(Me.Label7)
        Me.Frame1.Controls.Add(Me.Label6)
        Me.Frame1.Controls.Add(Me.Label5)
        Me.Frame1.Controls.Add(Me.Label4)
        Me.Frame1.Controls.Add(Me.Label3)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(337, 353)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        '
        'cmdPlanWorkspace
        '
        Me.cmdPlanWorkspace.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPlanWorkspace.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPlanWorkspace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPlanWorkspace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPlanWorkspace.Image = CType(resources.GetObject("cmdPlanWorkspace.Image"), System.Drawing.Image)
        Me.cmdPlanWorkspace.Location = New System.Drawing.Point(304, 38)
        Me.cmdPlanWorkspace.Name = "cmdPlanWorkspace"
        Me.cmdPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPlanWorkspace.Size = New System.Drawing.Size(24, 24)
        Me.cmdPlanWorkspace.TabIndex = 2
        Me.cmdPlanWorkspace.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdPlanWorkspace.UseVisualStyleBackColor = False
        '
        'txtPlanWorkspace
        '
        Me.txtPlanWorkspace.AcceptsReturn = True
        Me.txtPlanWorkspace.BackColor = System.Drawing.SystemColors.Window
        Me.txtPlanWorkspace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPlanWorkspace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlanWorkspace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPlanWorkspace.Location = New System.Drawing.Point(24, 40)
        Me.txtPlanWorkspace.MaxLength = 0
        Me.txtPlanWorkspace.Name = "txtPlanWorkspace"
        Me.txtPlanWorkspace.ReadOnly = True
        Me.txtPlanWorkspace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPlanWorkspace.Size = New System.Drawing.Size(273, 20)
        Me.txtPlanWorkspace.TabIndex = 1
        '
        'cbxOptValueFld
        '
        Me.cbxOptValueFld.BackColor = System.Drawing.SystemColors.Window
        Me.cbxOptValueFld.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbxOptValueFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxOptValueFld.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxOptValueFld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxOptValueFld.Location = New System.Drawing.Point(24, 280)
        Me.cbxOptValueFld.Name = "cbxOptValueFld"
        Me.cbxOptValueFld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbxOptValueFld.Size = New System.Drawing.Size(185, 22)
        Me.cbxOptValueFld.TabIndex = 9
        '
        'cbxUniverse
        '
        Me.cbxUniverse.BackColor = System.Drawing.SystemColors.Window
        Me.cbxUniverse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbxUniverse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxUniverse.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxUniverse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxUniverse.Location = New System.Drawing.Point(24, 240)
        Me.cbxUniverse.Name = "cbxUniverse"
        Me.cbxUniverse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbxUniverse.Size = New System.Drawing.Size(185, 22)
        Me.cbxUniverse.TabIndex = 8
        '
        'txtSATableName
        '
        Me.txtSATableName.AcceptsReturn = True
        Me.txtSATableName.BackColor = System.Drawing.SystemColors.Window
        Me.txtSATableName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSATableName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSATableName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSATableName.Location = New System.Drawing.Point(24, 160)
        Me.txtSATableName.MaxLength = 25
        Me.txtSATableName.Name = "txtSATableName"
        Me.txtSATableName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSATableName.Size = New System.Drawing.Size(185, 20)
        Me.txtSATableName.TabIndex = 6
        '
        'txtSADesc
        '
        Me.txtSADesc.AcceptsReturn = True
        Me.txtSADesc.BackColor = System.Drawing.SystemColors.Window
        Me.txtSADesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSADesc.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSADesc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSADesc.Location = New System.Drawing.Point(24, 320)
        Me.txtSADesc.MaxLength = 50
        Me.txtSADesc.Name = "txtSADesc"
        Me.txtSADesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSADesc.Size = New System.Drawing.Size(273, 20)
        Me.txtSADesc.TabIndex = 10
        '
        'cbxSAKeyFld
        '
        Me.cbxSAKeyFld.BackColor = System.Drawing.SystemColors.Window
        Me.cbxSAKeyFld.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbxSAKeyFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSAKeyFld.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxSAKeyFld.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxSAKeyFld.Location = New System.Drawing.Point(24, 200)
        Me.cbxSAKeyFld.Name = "cbxSAKeyFld"
        Me.cbxSAKeyFld.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbxSAKeyFld.Size = New System.Drawing.Size(185, 22)
        Me.cbxSAKeyFld.TabIndex = 7
        '
        'cmdBrowseSA
        '
        Me.cmdBrowseSA.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowseSA.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowseSA.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseSA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowseSA.Image = CType(resources.GetObject("cmdBrowseSA.Image"), System.Drawing.Image)
        Me.cmdBrowseSA.Location = New System.Drawing.Point(304, 118)
        Me.cmdBrowseSA.Name = "cmdBrowseSA"
        Me.cmdBrowseSA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBrowseSA.Size = New System.Drawing.Size(24, 24)
        Me.cmdBrowseSA.TabIndex = 5
        Me.cmdBrowseSA.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdBrowseSA.UseVisualStyleBackColor = False
        '
        'txtSAData
        '
        Me.txtSAData.AcceptsReturn = True
        Me.txtSAData.BackColor = System.Drawing.SystemColors.Window
        Me.txtSAData.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSAData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSAData.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSAData.Location = New System.Drawing.Point(24, 120)
        Me.txtSAData.MaxLength = 0
        Me.txtSAData.Name = "txtSAData"
        Me.txtSAData.ReadOnly = True
        Me.txtSAData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSAData.Size = New System.Drawing.Size(273, 19)
        Me.txtSAData.TabIndex = 4
        '
        'cbxSAType
        '
        Me.cbxSAType.BackColor = System.Drawing.SystemColors.Window
        Me.cbxSAType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbxSAType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxSAType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxSAType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cbxSAType.Location = New System.Drawing.Point(24, 80)
        Me.cbxSAType.Name = "cbxSAType"
        Me.cbxSAType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbxSAType.Size = New System.Drawing.Size(185, 22)
        Me.cbxSAType.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(24, 264)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(105, 17)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Optimal value field:"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(24, 224)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(137, 17)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Universe field (E.g., Total):"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(24, 304)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(169, 17)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Source attribute description:"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(24, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(161, 17)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Source attribute key field name:"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(24, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(145, 17)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Attribute table name:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(24, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(209, 17)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Attribute data source:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(249, 17)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Source attribute data source type:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(257, 17)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Specify a plan workspace to add the source attribute:"
        '
        'frmSourceAttribute
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        ' Cancel closes the form from its Click handler, after the form properties are saved.
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ClientSize = New System.Drawing.Size(353, 397)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Frame1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(454, 206)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSourceAttribute"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Add source attribute"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
