#Region "VB PLANNER FORM DISTRICTS"
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRepairPlan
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
	Public WithEvents txtTo As System.Windows.Forms.MaskedTextBox
	Public WithEvents txtFrom As System.Windows.Forms.MaskedTextBox
    Public WithEvents optRange As System.Windows.Forms.RadioButton
    Public WithEvents optAllDistricts As System.Windows.Forms.RadioButton
   Public WithEvents Label3 As System.Windows.Forms.Label
   Public WithEvents Label2 As System.Windows.Forms.Label
  Public WithEvents Frame1 As System.Windows.Forms.GroupBox
  Public WithEvents cmdOk As System.Windows.Forms.Button
  Public WithEvents cmdCancel As System.Windows.Forms.Button
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRepairPlan))
    Me.components = New System.ComponentModel.Container()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
    Me.Frame1 = New System.Windows.Forms.GroupBox()
    Me.txtTo = New System.Windows.Forms.MaskedTextBox()
    Me.txtFrom = New System.Windows.Forms.MaskedTextBox()
    Me.optRange = New System.Windows.Forms.RadioButton()
    Me.optAllDistricts = New System.Windows.Forms.RadioButton()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.cmdOk = New System.Windows.Forms.Button()
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.Frame1.SuspendLayout()
    Me.SuspendLayout()
    '
    'ToolTip1
    '
    Me.ToolTip1.Active = True
    '
    'frmRepairPlan
    '
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.Text = "Repair Plan Geography"
    Me.ClientSize = New System.Drawing.Size(276, 201)
    Me.Location = New System.Drawing.Point(3, 22)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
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
    Me.Name = "frmRepairPlan"
    '
    'Frame1
    '
    Me.Frame1.Text = "Select the Districts to Repair"
    Me.Frame1.Size = New System.Drawing.Size(249, 137)
    Me.Frame1.Location = New System.Drawing.Point(16, 16)
    Me.Frame1.TabIndex = 2
    Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame1.Enabled = True
    Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Frame1.Visible = True
    Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
    Me.Frame1.Name = "Frame1"
    '
    'txtTo
    '
    Me.txtTo.AllowPromptAsInput = False
    Me.txtTo.Size = New System.Drawing.Size(67, 24)
    Me.txtTo.Location = New System.Drawing.Point(168, 96)
    Me.txtTo.TabIndex = 8
    Me.txtTo.Enabled = False
    Me.txtTo.MaxLength = 7
    Me.txtTo.Mask = "#######"
    Me.txtTo.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.txtTo.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtTo.Name = "txtTo"
    '
    'txtFrom
    '
    Me.txtFrom.AllowPromptAsInput = False
    Me.txtFrom.Size = New System.Drawing.Size(67, 24)
    Me.txtFrom.Location = New System.Drawing.Point(64, 96)
    Me.txtFrom.TabIndex = 7
    Me.txtFrom.Enabled = False
    Me.txtFrom.MaxLength = 7
    Me.txtFrom.Mask = "#######"
    Me.txtFrom.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
    Me.txtFrom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtFrom.Name = "txtFrom"
    '
    'optRange
    '
    Me.optRange.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.optRange.Text = "Select a Range"
    Me.optRange.Size = New System.Drawing.Size(201, 17)
    Me.optRange.Location = New System.Drawing.Point(16, 64)
    Me.optRange.TabIndex = 4
    Me.optRange.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optRange.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.optRange.BackColor = System.Drawing.SystemColors.Control
    Me.optRange.CausesValidation = True
    Me.optRange.Enabled = True
    Me.optRange.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optRange.Cursor = System.Windows.Forms.Cursors.Default
    Me.optRange.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optRange.Appearance = System.Windows.Forms.Appearance.Normal
    Me.optRange.TabStop = True
    Me.optRange.Checked = False
    Me.optRange.Visible = True
    Me.optRange.Name = "optRange"
    '
    'optAllDistricts
    '
    Me.optAllDistricts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.optAllDistricts.Text = "All Districts"
    Me.optAllDistricts.Size = New System.Drawing.Size(201, 17)
    Me.optAllDistricts.Location = New System.Drawing.Point(16, 32)
    Me.optAllDistricts.TabIndex = 3
    Me.optAllDistricts.Checked = True
    Me.optAllDistricts.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optAllDistricts.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.optAllDistricts.BackColor = System.Drawing.SystemColors.Control
    Me.optAllDistricts.CausesValidation = True
    Me.optAllDistricts.Enabled = True
    Me.optAllDistricts.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optAllDistricts.Cursor = System.Windows.Forms.Cursors.Default
    Me.optAllDistricts.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.optAllDistricts.Appearance = System.Windows.Forms.Appearance.Normal
    Me.optAllDistricts.TabStop = True
    Me.optAllDistricts.Visible = True
    Me.optAllDistricts.Name = "optAllDistricts"
    '
    'Label3
    '
    Me.Label3.Text = "To:"
    Me.Label3.Size = New System.Drawing.Size(16, 13)
    Me.Label3.Location = New System.Drawing.Point(144, 102)
    Me.Label3.TabIndex = 6
    Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopLeft
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.Enabled = True
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label3.UseMnemonic = True
    Me.Label3.Visible = True
    Me.Label3.AutoSize = True
    Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.Label3.Name = "Label3"
    '
    'Label2
    '
    Me.Label2.Text = "From:"
    Me.Label2.Size = New System.Drawing.Size(26, 13)
    Me.Label2.Location = New System.Drawing.Point(32, 102)
    Me.Label2.TabIndex = 5
    Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopLeft
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.Enabled = True
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
    Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.Label2.UseMnemonic = True
    Me.Label2.Visible = True
    Me.Label2.AutoSize = True
    Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.Label2.Name = "Label2"
    '
    'cmdOk
    '
    Me.cmdOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.cmdOk.Text = "&OK"
    Me.AcceptButton = Me.cmdOk
    Me.cmdOk.Size = New System.Drawing.Size(74, 24)
    Me.cmdOk.Location = New System.Drawing.Point(104, 168)
    Me.cmdOk.TabIndex = 0
    Me.cmdOk.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOk.CausesValidation = True
    Me.cmdOk.Enabled = True
    Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdOk.TabStop = True
    Me.cmdOk.Name = "cmdOk"
    '
    'cmdCancel
    '
    Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.CancelButton = Me.cmdCancel
    Me.cmdCancel.Text = "&Cancel"
    Me.cmdCancel.Size = New System.Drawing.Size(74, 24)
    Me.cmdCancel.Location = New System.Drawing.Point(192, 168)
    Me.cmdCancel.TabIndex = 1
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
    'frmRepairPlan
    '
    Me.Controls.Add(Frame1)
    Me.Controls.Add(cmdOk)
    Me.Controls.Add(cmdCancel)
    Me.Frame1.Controls.Add(txtTo)
    Me.Frame1.Controls.Add(txtFrom)
    Me.Frame1.Controls.Add(optRange)
    Me.Frame1.Controls.Add(optAllDistricts)
    Me.Frame1.Controls.Add(Label3)
    Me.Frame1.Controls.Add(Label2)
    Me.Frame1.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()
  End Sub
#End Region
End Class
#End Region
