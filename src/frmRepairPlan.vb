' Collects the districts to repair, either all districts or a numeric range. The caller passes the
' highest district number through MaximumDistricts, shows the form, and after it hides reads GetOK
' and RepairDistricts. OK normalises the From and To boxes and fills the shared list with every
' integer in the range; Cancel only clears the flag. When all districts is selected the list stays
' empty.
Imports VB = Microsoft.VisualBasic
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.Collections
Friend Class frmRepairPlan
	Inherits System.Windows.Forms.Form
	
	Private m_bOk As Boolean
	''' <summary>
	''' Upper limit for the To box; if MaximumDistricts is never called it stays 0, so any positive
	''' To is cut to 0.
	''' </summary>
	Private m_iMaxDistricts As Integer
	Private m_colDistIDs As ArrayList
	
	Public Function GetOK() As Boolean
		GetOK = m_bOk
	End Function
	
	Public Function RepairDistricts() As ArrayList
		RepairDistricts = m_colDistIDs
	End Function
	
	Public Sub MaximumDistricts(ByVal iMaxDistricts As Integer)
		m_iMaxDistricts = iMaxDistricts
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_bOk = False
		Me.Hide()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' Any failed CInt below jumps to ErrHandler, so an empty or non-numeric To box leaves the dialog
        ' open with m_bOk False.
        On Error GoTo ErrHandler
        m_bOk = True
        If optRange.Checked Then
            If txtFrom.Text = "" Or Not IsNumeric(txtFrom.Text) Then
                txtFrom.Text = "0"
            End If
            ' Reversed bounds are swapped, so From "8" and To "3" become 3 to 8.
            If CInt(txtFrom.Text) > CInt(txtTo.Text) Then
                Dim sTmp As String
                sTmp = txtFrom.Text
                txtFrom.Text = txtTo.Text
                txtTo.Text = sTmp
            End If
            If CInt(txtFrom.Text) < 0 Then txtFrom.Text = "0"
            If txtTo.Text = "" Or CInt(txtTo.Text) < 0 Then
                txtTo.Text = "0"
            ElseIf CInt(txtTo.Text) > m_iMaxDistricts Then
                txtTo.Text = CStr(m_iMaxDistricts)
            End If
            CreateIDCollection()
        End If
        Me.Hide()
        Exit Sub
ErrHandler:
        m_bOk = False
        MsgBox("A problem exists with the parameters." & vbCrLf & "Please make sure that valid district" & vbCrLf & "numbers has been selected.", MsgBoxStyle.Critical, "Error")
        Exit Sub
	End Sub
	Private Sub frmRepairPlan_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		m_bOk = False
		
		' The list is created on load, so it is empty when no range is chosen.
		m_colDistIDs = New ArrayList
		
	End Sub
	Private Sub optAllDistricts_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAllDistricts.CheckedChanged
		' CheckedChanged fires both for the option being cleared and for the one being set, so
		' only the newly checked option acts.
		If eventSender.Checked Then
			EnableControls()
		End If
	End Sub
	Private Sub EnableControls()
		If optAllDistricts.Checked = True Then
			txtFrom.Enabled = False
			txtTo.Enabled = False
		Else
			txtFrom.Enabled = True
			txtTo.Enabled = True
		End If
	End Sub
	Private Sub optRange_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRange.CheckedChanged
		If eventSender.Checked Then
			EnableControls()
			txtFrom.SelectionStart = 0
			txtFrom.SelectionLength = Len(txtFrom.Text)
			txtFrom.Focus()
		End If
	End Sub
	Private Sub CreateIDCollection()
		Dim c As Integer
		Dim iMin As Integer
		Dim iMax As Integer
        iMin = CInt(txtFrom.Text)
        iMax = CInt(txtTo.Text)
		' Inclusive loop, so 3 to 5 adds 3, 4 and 5; if iMin exceeds iMax nothing is added.
		For c = iMin To iMax
			m_colDistIDs.Add(c)
		Next c
	End Sub
	
	Private Sub txtFrom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFrom.Enter
		' Selects the text on entry so typing replaces the old number.
		txtFrom.SelectionStart = 0
		txtFrom.SelectionLength = 7
	End Sub
	
	Private Sub txtTo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTo.Enter
		txtTo.SelectionStart = 0
		txtTo.SelectionLength = 7
	End Sub
	
End Class
