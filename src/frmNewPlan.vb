' Collects the settings for a new districting plan in a dialog and writes them into the plan
' properties object the caller supplies, then sets WizCanceled on the factory properties to tell
' the caller whether to go on. The plan workspace comes from the application's extension at load
' or from the browse dialog, and its DX_SG and DX_SA tables fill the geography and attribute
' lists. Choosing an entry copies that row's keys, totals and field names into the plan
' properties; those totals drive the suggested per-district target, and the table they name fills
' a grid of numeric fields whose checkbox choices are mirrored in two arrays. The caller must set
' PlanFactoryProps, planProps and App before the form loads, because the load and selection
' handlers read them. OK validates the inputs, completes the properties and hides the form so the
' caller can read them.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports System.Windows.Forms
Imports esriDistGenDx
Imports esriDistGenPlan
Imports ESRI.ArcGIS.Framework

Friend Class frmNewPlan
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Not read by the code here; the universe total is kept in the plan properties as TotalPop.
	''' </summary>
	Dim m_nTotPop As Integer
	Dim m_pPlanFactoryProps As IPlanFactoryProps
	Dim m_pPlanProperties As esriDistGenPlan.IPlanProperties
	''' <summary>
	''' Universe column name from the chosen DX_SG or DX_SA row, copied into UniverseFieldName as
	''' well.
	''' </summary>
	Dim m_sPlanWS As String
	Dim m_sUnivFld As String
	Dim m_sOptiFld As String
	''' <summary>
	''' Holds the same workspace object as m_pWorkspace, seen through its feature-workspace
	''' interface so tables can be opened by name.
	''' </summary>
	Dim m_pFWS As IFeatureWorkspace
	''' <summary>
	''' Cached handle to the DX_SG table, reopened by populateSGComboBox and released when the form
	''' closes.
	''' </summary>
	Dim m_pSGTable As ITable
	Dim m_pSATable As ITable
	Dim m_bArcMapCall As Boolean
	
	''' <summary>
	''' Checkbox state of the grid's Sum column, one entry per grid row index (index 0 belongs to
	''' the title row); 1 means checked, 0 unchecked.
	''' </summary>
	Dim m_ArrCol1() As Short
	''' <summary>
	''' Same as m_ArrCol1 for the Percent column.
	''' </summary>
	Dim m_ArrCol2() As Short
	Dim m_pDxExtension As esriDistGenDx.IDxExtension
	Dim m_pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
	Dim m_pApp As ESRI.ArcGIS.Framework.IApplication
	''' <summary>
	''' True when the extension already held a workspace at load; while it is False, a workspace
	''' picked by browsing is pushed back into the extension.
	''' </summary>
	Dim m_bFoundOnLoad As Boolean
	''' <summary>
	''' Not read by the code here.
	''' </summary>
	Dim m_nSingleChecked As Short
	''' <summary>
	''' Feature count of the chosen source geography, read from the DX_SG FEATURES column; OK
	''' rejects more districts than this.
	''' </summary>
	Dim m_nNumFeatures As Integer
	
	Private Const c_sModuleFileName As String = "C:\Prjs\AIDistricting\Source\PlanFactory\frmNewPlan.frm"
	
	
	''' <summary>
	''' Factory settings shared with the caller; its WizCanceled flag is how the dialog reports OK
	''' versus cancel or close.
	''' </summary>
	Property PlanFactoryProps() As IPlanFactoryProps
		Get
			PlanFactoryProps = m_pPlanFactoryProps
		End Get
		Set(ByVal Value As IPlanFactoryProps)
			m_pPlanFactoryProps = Value
		End Set
	End Property
	''' <summary>
	''' Plan properties object that the selection handlers and OK fill in place; the caller must
	''' supply it before the form loads.
	''' </summary>
	Property planProps() As esriDistGenPlan.IPlanProperties
		Get
			planProps = m_pPlanProperties
		End Get
		Set(ByVal Value As esriDistGenPlan.IPlanProperties)
			m_pPlanProperties = Value
		End Set
	End Property
	''' <summary>
	''' Stored but not read by the code here.
	''' </summary>
	WriteOnly Property CallFromArcMap() As Boolean
		Set(ByVal Value As Boolean)
			m_bArcMapCall = Value
		End Set
	End Property
    ''' <summary>
    ''' Application used at load to find the extension that holds the current plan workspace.
    ''' </summary>
    WriteOnly Property App() As ESRI.ArcGIS.Framework.IApplication
        Set(ByVal Value As ESRI.ArcGIS.Framework.IApplication)
            m_pApp = Value
        End Set
    End Property
	''' <summary>
	''' Typing a number and picking one from the list both recompute the suggested target.
	''' </summary>
	Private Sub cbxNumDist_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxNumDist.TextChanged
		SyncControls()
	End Sub
	Private Sub cbxNumDist_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxNumDist.SelectedIndexChanged
		SyncControls()
	End Sub
	''' <summary>
	''' Recomputes the suggested per-district target from the totals of the current source
	''' selection. It does nothing while the district count is not numeric, blanks the target when
	''' the active source list (geography in single-source mode, attribute otherwise) has no text,
	''' and otherwise divides the target total, or the universe total when the target total is not
	''' positive, by the district count. Example: target total 100000 with 7 districts gives
	''' 14285.71, shown as 14286.
	''' </summary>
	Private Sub SyncControls()
		If IsNumeric(cbxNumDist.Text) Then
			If (chxSingleDataSource.CheckState = CheckState.Checked) Then
				If Len(cbxSG.Text) = 0 Then
					txtOptiTarget.Text = ""
				Else
					' A district count of zero would divide by zero, so the whole total is shown
					' instead.
					If CDbl(cbxNumDist.Text) = 0 Or CDbl(cbxNumDist.Text) = 0 Then
						If m_pPlanProperties.TotalTargetValue > 0 Then
							txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue))
						Else
							txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop))
						End If
					Else
						If (m_pPlanProperties.TotalTargetValue > 0) Then
							' Math.Round with zero digits rounds halves to the nearest even
							' number, so 12.5 shows as 12 and 13.5 as 14.
							txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue / CDbl(cbxNumDist.Text), 0))
						Else
							txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop / CDbl(cbxNumDist.Text), 0))
						End If
					End If
				End If
			Else
				If Len(cbxSA.Text) = 0 Then
					txtOptiTarget.Text = ""
				Else
					If CDbl(cbxNumDist.Text) = 0 Or CDbl(cbxNumDist.Text) = 0 Then
						If m_pPlanProperties.TotalTargetValue > 0 Then
							txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue))
						Else
							txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop))
						End If
						
					Else
						If (m_pPlanProperties.TotalTargetValue > 0) Then
							txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue / CDbl(cbxNumDist.Text), 0))
						Else
							txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop / CDbl(cbxNumDist.Text), 0))
						End If
					End If
				End If
			End If
		End If
		
	End Sub
	''' <summary>
	''' Limits the district count to digits, backspace (8) and delete (127). Once the text is longer
	''' than nine characters only backspace and delete get through, which keeps the count within
	''' range for CInt in OK.
	''' </summary>
	Private Sub cbxNumDist_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cbxNumDist.KeyPress
		Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
		If Len(cbxNumDist.Text) > 9 Then
			If (KeyAscii <> 8) And (KeyAscii <> 127) Then
				KeyAscii = 0
			End If
		Else
			If Not (KeyAscii = 8 Or ((KeyAscii >= 48) And (KeyAscii <= 57)) Or (KeyAscii = 127)) Then
				KeyAscii = 0
			End If
		End If
		' A rejected key is turned into character 0 and marked handled so the combo box ignores
		' it.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Loads the chosen source attribute's DX_SA row into the plan properties: its ID, table,
	''' description, join key name and type, universe and target columns and their totals. It then
	''' refreshes the suggested target, the field text boxes and the variable grid. Nothing happens
	''' without a name or an open workspace.
	''' </summary>
	Private Sub cbxSA_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxSA.SelectedIndexChanged
		Dim pQF As IQueryFilter
		Dim pCursor As ICursor
		Dim pRow As IRow
		Dim bSetTargetValue As Boolean = False
		On Error GoTo ErrorHandler
		If Len(cbxSA.Text) > 0 Then
			If Not m_pFWS Is Nothing Then
				m_pPlanProperties.CensusAttrName = cbxSA.Text
				If m_pSATable Is Nothing Then
					' The table is opened once and cached for later selections.
					m_pSATable = m_pFWS.OpenTable("DX_SA")
				End If
				pQF = New QueryFilter
				' Doubling single quotes keeps a name such as O'Brien a single SQL literal:
				' SA_NAME = 'O''Brien'.
				pQF.WhereClause = "SA_NAME = '" + Replace(cbxSA.Text, "'", "''") + "'"
				pCursor = m_pSATable.Search(pQF, False)
				' Get the only matching record and set the current source attribute variables
				pRow = pCursor.NextRow
				If Not pRow Is Nothing Then
					m_pPlanProperties.CensusAttrID = pRow.Value(pRow.Fields.FindField("SA_NAME_ID"))
					m_pPlanProperties.CensusAttrTable = pRow.Value(pRow.Fields.FindField("SA_TABNAME"))
					m_pPlanProperties.CensusAttrDesc = pRow.Value(pRow.Fields.FindField("SA_DESC"))
					m_pPlanProperties.SAKeyFld = pRow.Value(pRow.Fields.FindField("SA_COLNAME"))
					m_pPlanProperties.SAKeyFldType = pRow.Value(pRow.Fields.FindField("SA_COLTYPE"))
					m_pPlanProperties.TotalPop = pRow.Value(pRow.Fields.FindField("SUM_UNIV"))
					m_sUnivFld = pRow.Value(pRow.Fields.FindField("UNIV_COL"))
					m_pPlanProperties.UniverseFieldName = m_sUnivFld
					m_pPlanProperties.TargetFieldName = pRow.Value(pRow.Fields.FindField("OPTI_COL"))
					m_pPlanProperties.TotalTargetValue = pRow.Value(pRow.Fields.FindField("SUM_OPTI"))
					' A blank, non-numeric or zero district count means the whole total is
					' suggested rather than a per-district share.
					If Len(cbxNumDist.Text) = 0 Then
						bSetTargetValue = True
					ElseIf Not IsNumeric(cbxNumDist.Text) Then
						bSetTargetValue = True
					ElseIf CDbl(cbxNumDist.Text) = 0 Then
						bSetTargetValue = True
					End If
					If bSetTargetValue Then
						If m_pPlanProperties.TotalTargetValue > 0 Then
                            txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue))
						Else
                            txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop))
						End If
					Else
						If (m_pPlanProperties.TotalTargetValue > 0) Then
                            txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue / CDbl(cbxNumDist.Text), 0))
						Else
                            txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop / CDbl(cbxNumDist.Text), 0))
						End If
					End If
				Else
					MsgBox("SA query error. ", MsgBoxStyle.Critical, "Creating New Plan")
				End If
				txtUnivField.Text = m_pPlanProperties.UniverseFieldName
				' The deviation column is named after the target field with _DEV added, e.g. POP
				' becomes POP_DEV.
				txtDevField.Text = m_pPlanProperties.TargetFieldName + "_DEV"
				' The separate target field is only shown when the target column differs from the
				' universe column.
				If m_pPlanProperties.TargetFieldName <> m_pPlanProperties.UniverseFieldName Then
					lblTargetFld.Visible = True
					txtOptimField.Visible = True
					txtOptimField.Text = m_pPlanProperties.TargetFieldName
				Else
					lblTargetFld.Visible = False
					txtOptimField.Visible = False
				End If
				' The grid lists the numeric fields of the attribute table just named, so it must
				' be rebuilt after the properties change.
				PopulateDataGrid()
			End If
		End If
		GoTo NormalExit
ErrorHandler: 
		MsgBox("Error in cbxSA_click. " + "Error number: " + CStr(Err.Number) + " Description: " + Err.Description, MsgBoxStyle.Information, "Click Event")
NormalExit: 
		If Not pCursor Is Nothing Then
			' FinalReleaseComObject frees the geodatabase cursor at once instead of waiting for
			' garbage collection.
			If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
		End If
		pQF = Nothing
		pCursor = Nothing
		pRow = Nothing
		Exit Sub
	End Sub
	''' <summary>
	''' Rebuilds the variable grid from the numeric columns of the current source table: the
	''' attribute table in two-source mode, the geography table in single-source mode. It lists each
	''' numeric field except the join keys, the universe and target fields, the area, perimeter and
	''' shape columns, and any name ending in "_" or "_ID". Every Sum and Percent box starts
	''' unchecked, and both state arrays are reset to match.
	''' </summary>
	Private Sub PopulateDataGrid()
		Dim idx As Integer
		Dim pTable As ITable
		Dim pRow As IRow
		Dim pCursor As ICursor
		Dim sFldName As String
		Dim arrFlds As System.Collections.ArrayList
		Dim arrColumns As System.Collections.ArrayList
		Dim intColIndex As Integer
		
		On Error GoTo ErrorHandler
		If (chxSingleDataSource.CheckState = CheckState.Unchecked) Then
			pTable = m_pFWS.OpenTable((m_pPlanProperties.CensusAttrTable))
		Else
			pTable = m_pFWS.OpenTable((m_pPlanProperties.CensusGeogTable))
		End If
		pCursor = pTable.Search(Nothing, False)
		' Field definitions are read from the first row, so a table with no rows leaves pRow as
		' Nothing and ends in the error handler.
		pRow = pCursor.NextRow
		arrFlds = New System.Collections.ArrayList
		For idx = 0 To pRow.Fields.FieldCount - 1
			sFldName = pRow.Fields.Field(idx).Name
			' In esriFieldType the numeric types (small integer, integer, single, double) come
			' before String, so this comparison keeps only numeric fields.
			If pRow.Fields.Field(idx).Type < ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString Then
				If UCase(sFldName) <> UCase(m_pPlanProperties.SAKeyFld) And UCase(sFldName) <> UCase(m_pPlanProperties.SGKeyFld) And UCase(sFldName) <> UCase(m_pPlanProperties.UniverseFieldName) And UCase(sFldName) <> UCase(m_pPlanProperties.TargetFieldName) And UCase(sFldName) <> "AREA" And UCase(sFldName) <> "PERIMETER" And UCase(sFldName) <> "SHAPE_AREA" And UCase(sFldName) <> "SHAPE_LENGTH" And Strings.Right(sFldName, 1) <> "_" And UCase(Strings.Right(sFldName, 3)) <> "_ID" Then
					arrFlds.Add(pRow.Fields.Field(idx).Name)
				End If
			End If
		Next idx
		arrColumns = New System.Collections.ArrayList
		arrColumns.Add("Field Name")
		arrColumns.Add("Sum")
		arrColumns.Add("Percent")
		' With headers hidden, row 0 carries the column titles and field rows start at row 1, so
		' the grid needs one row more than there are fields.
		fg.ColumnHeadersVisible = False
		fg.RowHeadersVisible = False
		fg.ColumnCount = 3
		fg.RowCount = arrFlds.Count + 1
		For idx = 0 To arrFlds.Count
			For intColIndex = 0 To 2
				If idx = 0 Then
					fg.Rows.Item(idx).Cells.Item(intColIndex).Value = arrColumns.Item(intColIndex)
				Else
					If intColIndex = 0 Then
						fg.Rows.Item(idx).Cells.Item(intColIndex).Value = arrFlds.Item(idx - 1)
					Else
						' Each checkbox cell uses 0 as its unchecked value, matching the 0/1
						' values kept in m_ArrCol1 and m_ArrCol2.
						Dim cell As New System.Windows.Forms.DataGridViewCheckBoxCell
						cell.FalseValue = 0
						cell.Value = 0
						fg.Rows.Item(idx).Cells.Item(intColIndex) = cell
						fg.Columns.Item(intColIndex).Width = 50
					End If
				End If
				fg.Rows.Item(idx).Resizable = DataGridViewTriState.False
				fg.Columns.Item(intColIndex).Resizable = DataGridViewTriState.False
			Next intColIndex
		Next idx
		' ReDim with arrFlds.Count gives Count+1 slots, one for each grid row index from the title
		' row through the last field row.
		ReDim m_ArrCol1(arrFlds.Count)
		ReDim m_ArrCol2(arrFlds.Count)

        For idx = 0 To arrFlds.Count - 1
            m_ArrCol1(idx) = 0
            m_ArrCol2(idx) = 0
        Next idx

        GoTo NormalExit

ErrorHandler:
        MsgBox("Error in PopulateDataGrid. " + "Error number: " + CStr(Err.Number) + " Description: " + Err.Description, MsgBoxStyle.Information, "Populate Grid")

NormalExit:
        If Not pCursor Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        End If
        pTable = Nothing
        pRow = Nothing
        arrFlds = Nothing
        pCursor = Nothing

    End Sub
	
	''' <summary>
	''' Loads the chosen source geography's DX_SG row: its ID, table, join key name, type and width,
	''' description and feature count. In single-source mode the geography row also supplies the
	''' universe and target columns and totals, so the attribute-source properties are cleared and
	''' the target and grid are refreshed as in the attribute handler. In two-source mode those
	''' values stay with the attribute selection.
	''' </summary>
	Private Sub cbxSG_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxSG.SelectedIndexChanged
		Dim pQF As IQueryFilter
		Dim pCursor As ICursor
		Dim pRow As IRow
		Dim bSetTargetValue As Boolean = False
		On Error GoTo ErrorHandler
		If Not m_pFWS Is Nothing Then
			If (m_pSGTable Is Nothing) Then
				m_pSGTable = m_pFWS.OpenTable("DX_SG")
			End If
			pQF = New QueryFilter
			pQF.WhereClause = "SG_NAME = '" + Replace(cbxSG.Text, "'", "''") + "'"
			' All columns are requested because the handler reads many of them below.
			pQF.SubFields = "*"
			pCursor = m_pSGTable.Search(pQF, False)
			' Get the only matching record and set the current source geography variables
			pRow = pCursor.NextRow
			If Not pRow Is Nothing Then
				m_pPlanProperties.CensusGeogID = pRow.Value(pRow.Fields.FindField("SG_NAME_ID"))
				m_pPlanProperties.CensusGeogTable = pRow.Value(pRow.Fields.FindField("SG_TABNAME"))
				m_pPlanProperties.SGKeyFld = pRow.Value(pRow.Fields.FindField("SG_COLNAME"))
				m_pPlanProperties.SGKeyFldType = pRow.Value(pRow.Fields.FindField("SG_COLTYPE"))
				m_pPlanProperties.SGKeyFldWidth = pRow.Value(pRow.Fields.FindField("SG_COLWIDTH"))
				m_pPlanProperties.CensusGeogDesc = pRow.Value(pRow.Fields.FindField("SG_DESC"))
				m_nNumFeatures = pRow.Value(pRow.Fields.FindField("FEATURES"))
				If chxSingleDataSource.CheckState = CheckState.Checked Then
					m_pPlanProperties.CensusAttrName = ""
					m_pPlanProperties.CensusAttrID = 0
					m_pPlanProperties.CensusAttrTable = ""
					' In single-source mode the geography key doubles as the attribute key, so the
					' key-name comparison in OK cannot fail.
					m_pPlanProperties.SAKeyFld = pRow.Value(pRow.Fields.FindField("SG_COLNAME"))
					m_pPlanProperties.TotalPop = pRow.Value(pRow.Fields.FindField("SUM_UNIV"))
					m_sUnivFld = pRow.Value(pRow.Fields.FindField("UNIV_COL"))
					m_pPlanProperties.UniverseFieldName = m_sUnivFld
					m_pPlanProperties.TargetFieldName = pRow.Value(pRow.Fields.FindField("OPTI_COL"))
					m_pPlanProperties.TotalTargetValue = pRow.Value(pRow.Fields.FindField("SUM_OPTI"))
					If Len(cbxNumDist.Text) = 0 Then
						bSetTargetValue = True
					ElseIf Not IsNumeric(cbxNumDist.Text) Then
						bSetTargetValue = True
					ElseIf CDbl(cbxNumDist.Text) = 0 Then
						bSetTargetValue = True
					End If
					If bSetTargetValue Then
                        If m_pPlanProperties.TotalTargetValue > 0 Then
                            txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue))
                        Else
                            txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop))
                        End If
                    Else
                        If (m_pPlanProperties.TotalTargetValue > 0) Then
                            txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue / CDbl(cbxNumDist.Text), 0))
                        Else
                            txtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop / CDbl(cbxNumDist.Text), 0))
                        End If
                    End If
                    txtUnivField.Text = m_pPlanProperties.UniverseFieldName
                    txtDevField.Text = m_pPlanProperties.TargetFieldName + "_DEV"
                    If m_pPlanProperties.TargetFieldName <> m_pPlanProperties.UniverseFieldName Then
                        lblTargetFld.Visible = True
                        txtOptimField.Visible = True
                        txtOptimField.Text = m_pPlanProperties.TargetFieldName
                    Else
                        lblTargetFld.Visible = False
                        txtOptimField.Visible = False
                    End If
                    PopulateDataGrid()
                End If
			End If
		End If
		GoTo NormalExit
ErrorHandler: 
		MsgBox("Error in cbxSG_click. " + "Error number: " + CStr(Err.Number) + " Description: " + Err.Description, MsgBoxStyle.Information, "Click Event")
NormalExit: 
		If Not pCursor Is Nothing Then
			If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
		End If
		pQF = Nothing
		pCursor = Nothing
		pRow = Nothing
		Exit Sub
	End Sub
	
	''' <summary>
	''' Switches between a single source (geography with its own attribute columns) and separate
	''' geography and attribute sources. CensusGeogType records the mode as 1 for two sources and 2
	''' for one source. The geography list is then rebuilt for the new mode; choosing its first
	''' entry runs the geography handler, and an empty list shows a mode-specific message and blanks
	''' the derived fields.
	''' </summary>
	Private Sub chxSingleDataSource_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chxSingleDataSource.CheckStateChanged
		Dim pCursor As ICursor
		Dim pRow As IRow
		Dim sMsg As String
		On Error GoTo ErrorHandler
		' Items.Clear resets SelectedIndex to -1, so setting it back to 0 below is a real change
		' and fires the geography handler.
		cbxSG.Items.Clear()
		If chxSingleDataSource.CheckState = CheckState.Unchecked Then
			m_pPlanProperties.CensusGeogType = 1
			lblSA.Enabled = True
			cbxSA.Enabled = True
			' Running the attribute handler again puts the attribute row's totals and fields back
			' into the plan properties, replacing any left by the geography row in single-source
			' mode.
			cbxSA_SelectedIndexChanged(cbxSA, New System.EventArgs())
		ElseIf chxSingleDataSource.CheckState = CheckState.Checked Then 
			m_pPlanProperties.CensusGeogType = 2
			' disable
			lblSA.Enabled = False
			cbxSA.Enabled = False
		End If
		If chxSingleDataSource.CheckState = CheckState.Checked Then
			sMsg = "There is no source geography dataset which contains attribute data. Add a new source geography dataset which contains attribute data."
		Else
			sMsg = "There is no source geography in the plan database. Please add a new source geography dataset."
		End If
		If Not m_pWorkspace Is Nothing Then
			populateSGComboBox(m_pWorkspace)
			If cbxSG.Items.Count > 0 Then
				cbxSG.SelectedIndex = 0
			Else
				MsgBox(sMsg, MsgBoxStyle.Information, "Create New Plan")
				txtUnivField.Text = ""
				txtDevField.Text = ""
				If m_pPlanProperties.TargetFieldName <> m_pPlanProperties.UniverseFieldName Then
					lblTargetFld.Visible = True
					txtOptimField.Visible = True
					txtOptimField.Text = ""
				Else
					lblTargetFld.Visible = False
					txtOptimField.Visible = False
				End If
				txtOptiTarget.Text = ""
			End If
		End If
        GoTo NormalExit

ErrorHandler:
        MsgBox("Error in chxSingleDataSource_Click. " + "Error number: " + CStr(Err.Number) + " Description: " + Err.Description, MsgBoxStyle.Information, "Click Event")
NormalExit:
        If Not pCursor Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        End If

        pCursor = Nothing
        pRow = Nothing
        Exit Sub

    End Sub
    ''' <summary>
    ''' Lets the user pick a plan database through a catalog dialog filtered to plan databases,
    ''' opens it, and loads its geography and attribute lists. The path shown comes from the
    ''' workspace itself, then from the catalog object's current path, then from the extension's
    ''' stored file name, whichever is first non-empty. Cancelling the dialog changes nothing.
    ''' </summary>
    Private Sub cmdBrowsePWS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowsePWS.Click
        Dim pGxDialog As IGxDialog
        Dim pFilter As IGxObjectFilter
        Dim pEnumPWS As IEnumGxObject
        Dim bOk As Boolean
        Dim pName As IName
        Dim pGxObject As IGxObject
        Dim pCursor As ICursor
        Dim pRow As IRow
        Dim pGxPlanDbObject As GxPlanDBObject
        Dim sPath As String = Nothing

        pFilter = New GxPlanDBFilter

        pGxDialog = New GxDialog
        pGxDialog.ObjectFilter = pFilter
        pGxDialog.Title = "Browse Plan Workspace"

        ' DoModalOpen returns False when the user cancels; on OK, pEnumPWS holds the selection and
        ' only its first object is used.
        bOk = pGxDialog.DoModalOpen(Me.Handle.ToInt32, pEnumPWS)

        If (bOk) Then
            pEnumPWS.Reset()
            pGxObject = pEnumPWS.Next
            pName = pGxObject.InternalObjectName

            If TypeOf pGxObject.InternalObjectName Is IWorkspaceName Then
                If TypeOf pGxObject Is GxPlanDBObject Then
                    pGxPlanDbObject = pGxObject
                    sPath = pGxPlanDbObject.CurrentPath
                End If
                m_pWorkspace = pName.Open()
                If Len(m_pWorkspace.PathName) > 0 Then
                    txtPlanWorkspace.Text = m_pWorkspace.PathName
                Else
                    If Len(sPath) > 0 Then
                        txtPlanWorkspace.Text = sPath
                    Else
                        If Len(m_pDxExtension.PGDBFile) > 0 Then
                            txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                        End If
                    End If
                End If
            Else
                MsgBox("Error finding plan workspace.")
            End If
            ' Option Strict Off lets this assignment reach the IFeatureWorkspace interface of the
            ' same workspace object.
            m_pFWS = m_pWorkspace
            populateSGComboBox(m_pWorkspace)
            If cbxSG.Items.Count > 0 Then
                cbxSG.SelectedIndex = 0
            End If
            If chxSingleDataSource.CheckState = CheckState.Unchecked Then
                populateSAComboBox(m_pWorkspace)
            End If
            ' When the extension had no workspace at load, the chosen one becomes its workspace so
            ' other tools that read the extension use the same database.
            If Not m_bFoundOnLoad And Not m_pWorkspace Is Nothing Then
                If Not m_pDxExtension Is Nothing Then
                    m_pDxExtension.Workspace = m_pWorkspace
                    If Len(m_pWorkspace.PathName) > 0 Then
                        m_pDxExtension.PGDBFile = m_pWorkspace.PathName
                    Else
                        If Len(txtPlanWorkspace.Text) > 0 Then
                            m_pDxExtension.PGDBFile = txtPlanWorkspace.Text
                        End If
                    End If
                End If
            End If
        End If

        pGxDialog = Nothing
        pFilter = Nothing
        pEnumPWS = Nothing
        pName = Nothing
        pGxObject = Nothing
        If Not pCursor Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        End If
        pCursor = Nothing
        pRow = Nothing

    End Sub
	''' <summary>
	''' Hides rather than closes; the caller sees WizCanceled set to True.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_pPlanFactoryProps.WizCanceled = True
		Me.Visible = False
	End Sub
	
	''' <summary>
	''' Validates the dialog and, when every check passes, completes the plan properties and hides
	''' the form with WizCanceled False. Each failed check shows a message and returns with the form
	''' still open, often focusing and selecting the offending text. The order matters: the cheap
	''' text checks come first, then the district count against the feature count, then the target
	''' range, then the workspace lookups and the join key checks that only apply when attribute
	''' data comes from a separate source.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim sPlanWorkspace As String
		Dim sPlanName As String
		Dim xmlD As Xml.XmlDocument
		On Error GoTo ErrorHandler
		sPlanWorkspace = txtPlanWorkspace.Text
		If Len(sPlanWorkspace) = 0 Then
			MsgBox("Please specify a plan workspace.", MsgBoxStyle.Information, "Create New Plan")
			Exit Sub
		End If
		sPlanName = txtPlanName.Text
		If Len(sPlanName) = 0 Then
			MsgBox("Please enter a plan name.", MsgBoxStyle.Information, "Create New Plan")
			Exit Sub
		End If
		' Any name containing "*" is rejected.
		If InStr(sPlanName, "*") > 0 Then
			MsgBox("invlid plan name.", MsgBoxStyle.Information, "Create New Plan")
			Exit Sub
		End If
		' Only a name made of exactly one of these characters is rejected; a name such as "a."
		' passes.
		If sPlanName = "." Or sPlanName = "!" Or sPlanName = "@" Or sPlanName = "#" Or sPlanName = "$" Or sPlanName = "%" Or sPlanName = "^" Or sPlanName = "&" Or sPlanName = "(" Or sPlanName = ")" Or sPlanName = "-" Or sPlanName = "_" Or sPlanName = "+" Or sPlanName = "=" Or sPlanName = "{" Or sPlanName = "}" Or sPlanName = "[" Or sPlanName = "]" Or sPlanName = ":" Or sPlanName = "|" Or sPlanName = "\" Or sPlanName = ";" Or sPlanName = "'" Or sPlanName = """" Or sPlanName = "<" Or sPlanName = ">" Or sPlanName = "," Or sPlanName = "." Or sPlanName = "?" Or sPlanName = "/" Or sPlanName = "~" Or sPlanName = "`" Then
			MsgBox("Invalid plan name.", MsgBoxStyle.Information, "Create New Plan")
			Exit Sub
		End If
		If Not IsNumeric(cbxNumDist.Text) Then
			MsgBox("Please enter a numeric value for the number of districts. ", MsgBoxStyle.Information, "Create New Plan")
			Exit Sub
		End If
		If Len(cbxNumDist.Text) = 0 Or CDbl(cbxNumDist.Text) = 0 Then
			MsgBox("Please enter a numeric value for the number of districts. ", MsgBoxStyle.Information, "Create New Plan")
			cbxNumDist.Focus()
			cbxNumDist.SelectionStart = 0
			cbxNumDist.SelectionLength = Len(cbxNumDist.Text)
			Exit Sub
		End If
		' At most one district per feature is allowed: with 120 features, 121 districts is
		' refused.
		If CDbl(cbxNumDist.Text) > m_nNumFeatures Then
			MsgBox("Invalid number of districts. The maximum number of districts is " + CStr(m_nNumFeatures) + " (total number of features in the source geography data).", MsgBoxStyle.Information, "Create New Plan")
			cbxNumDist.Focus()
			cbxNumDist.SelectionStart = 0
			cbxNumDist.SelectionLength = Len(cbxNumDist.Text)
			Exit Sub
		End If
		If Len(cbxSA.Text) = 0 Then
            If chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                MsgBox("Please enter a valid source attribute data.", MsgBoxStyle.Information, "Create Plan")
                Exit Sub
            End If
        End If

        If Len(cbxSG.Text) = 0 Then
            MsgBox("Please enter a valid source attribute data.", MsgBoxStyle.Information, "Create Plan")
            Exit Sub
        End If

        If Len(txtOptiTarget.Text) = 0 Then
            MsgBox("Target value must be a positive non-zero value.", MsgBoxStyle.Information, "Create Plan")
            Exit Sub
        End If
        
        ' The estimate falls back to the universe total when there is no target total, as the
        ' suggested target does.
        Dim dEstimatedValue As Double = IIf(m_pPlanProperties.TotalTargetValue > 0, m_pPlanProperties.TotalTargetValue, m_pPlanProperties.TotalPop) / CDbl(cbxNumDist.Text)

        If (CDbl(txtOptiTarget.Text) <= 0) Then
			MsgBox("Target value must be a positive non-zero value.", MsgBoxStyle.Information, "Create New Plan")
			txtOptiTarget.Focus()
			txtOptiTarget.SelectionStart = 0
			txtOptiTarget.SelectionLength = Len(txtOptiTarget.Text)
			Exit Sub
        End If


        ' With an estimate of 25000 a target of 50000 passes and 50001 is refused.
        If CDbl(txtOptiTarget.Text) > (dEstimatedValue * 2 ) Then
            MsgBox("Optimal value is too large. It more than doubles the estimated value.", MsgBoxStyle.Information, "Create New Plan")
            txtOptiTarget.Focus()
            txtOptiTarget.SelectionStart = 0
            txtOptiTarget.SelectionLength = Len(txtOptiTarget.Text)
            Exit Sub
        End If

        If m_pFWS Is Nothing Then
			MsgBox("Error with plan workspace. ", MsgBoxStyle.Information, "Create New Plan")
			Me.Close()
			Exit Sub
		End If
		' Plan names must be unique among the rows of DX_PLAN_DATA in the plan workspace.
		If Utilities.RecordWithNameExists(m_pFWS, "DX_PLAN_DATA", "PLAN_NAME", sPlanName) Then
			MsgBox("Plan with the name " + sPlanName + " exists in the plan database. Please enter a different plan name.", MsgBoxStyle.Information, "Create New Plan")
			Exit Sub
		End If
		
		If Len(cbxSG.Text) = 0 Then
			MsgBox("No Source Geography data assigned.", MsgBoxStyle.Information, "Create New Plan")
			Exit Sub
		End If
		
		If chxSingleDataSource.CheckState = CheckState.Unchecked Then
			If Len(cbxSA.Text) = 0 Then
				MsgBox("No Source Attribute data assigned.", MsgBoxStyle.Information, "Create New Plan")
				Exit Sub
			End If
			' The two tables are joined on their key columns, so the names must match ignoring
			' case and the types must match exactly.
			If UCase(m_pPlanProperties.SAKeyFld) <> UCase(m_pPlanProperties.SGKeyFld) Then
				MsgBox("The join key field of the Source Geography (" + m_pPlanProperties.SGKeyFld + ") does not equal that of the Source Attribute (" + m_pPlanProperties.SAKeyFld + ").", MsgBoxStyle.Information, "Create New Plan")
				Exit Sub
			End If
			If m_pPlanProperties.SAKeyFldType <> m_pPlanProperties.SGKeyFldType Then
				MsgBox("The join key field of the Source Geography is not the same data type as that of the Source Attribute.", MsgBoxStyle.Information, "Create New Plan")
				Exit Sub
			End If
		End If
		
		If chxSingleDataSource.CheckState = CheckState.Unchecked Then
			m_pPlanProperties.CensusGeogType = 1
		Else
			m_pPlanProperties.CensusGeogType = 2
		End If
		
		m_pPlanProperties.PlanWorkspacePath = sPlanWorkspace
		m_pPlanProperties.PlanName = txtPlanName.Text
		m_pPlanProperties.CensusGeogName = cbxSG.Text
		m_pPlanProperties.DistrictCaption = cbxDistCaption.Text
		' The KeyPress filter keeps the count to whole digits, so CInt does no rounding here.
		m_pPlanProperties.NumDistricts = CInt(cbxNumDist.Text)
		m_pPlanProperties.IdealPop = CDbl(txtOptiTarget.Text)
		' The grid and both checkbox arrays are turned into the variable-set XML stored with the
		' plan.
		xmlD = XMLFunctions.BuildVariablesXML(m_pPlanProperties, fg, m_ArrCol1, m_ArrCol2)
		m_pPlanProperties.VarSetsXml = xmlD.OuterXml
		m_pPlanProperties.UserAddress = ""
		m_pPlanProperties.UserEmail = ""
		m_pPlanProperties.UserFax = ""
		m_pPlanProperties.UserName = ""
		m_pPlanProperties.UserOrg = ""
		m_pPlanProperties.UserPhone = ""
		m_pPlanProperties.Comments = ""
		m_pPlanProperties.DateCreated = Now
		m_pPlanProperties.History = ""
		m_pPlanFactoryProps.WizCanceled = False
		' Hiding keeps the form and its properties alive for the caller to read after the modal
		' call returns.
		Me.Visible = False
        GoTo NormalExit

ErrorHandler:
        ' Any error raised during validation or filling the properties, such as a failed CDbl,
        ' reports the plan as cancelled.
        m_pPlanFactoryProps.WizCanceled = True
        MsgBox("Error in cmdOK_Click. " + "Error number: " + CStr(Err.Number) + " Description: " + Err.Description, MsgBoxStyle.Information, "Click Event")

NormalExit:
        xmlD = Nothing
    End Sub
	
	''' <summary>
	''' Toggles the 0/1 state of the Sum (column 1) or Percent (column 2) box in the clicked row,
	''' updating both the state array and the cell so the two stay in step. The row index is used
	''' directly as the array index, matching the Count+1 sizing in PopulateDataGrid.
	''' </summary>
	Private Sub fg_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles fg.CellContentClick
        ' Capture mouse click event when a user checks or unchecks a field

        Dim iLine As Integer
        Dim iCol As Integer

        iLine = fg.CurrentCell.RowIndex
        iCol = fg.CurrentCell.ColumnIndex

        If iCol = 1 Then
            If m_ArrCol1(iLine) = 0 Then
                m_ArrCol1(iLine) = 1
                fg.Rows.Item(iLine).Cells.Item(iCol).Value = 1
            Else
                m_ArrCol1(iLine) = 0
                fg.Rows.Item(iLine).Cells.Item(iCol).Value = 0
            End If

        ElseIf iCol = 2 Then
            If m_ArrCol2(iLine) = 0 Then
                m_ArrCol2(iLine) = 1
                fg.Rows.Item(iLine).Cells.Item(iCol).Value = 1
            Else
                m_ArrCol2(iLine) = 0
                fg.Rows.Item(iLine).Cells.Item(iCol).Value = 0
            End If
        End If

    End Sub
	
	''' <summary>
	''' Fills the caption choices and the district count list (1 up to g_nMaxNumDist), then takes
	''' the plan workspace from the application's extension if it has one. With a workspace it shows
	''' the path, loads the geography list and, in two-source mode, the attribute list; selecting
	''' the first entry in each runs their selection handlers. Without one the user must browse for
	''' it.
	''' </summary>
	Private Sub frmNewPlan_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim idx As Short
		cbxDistCaption.Items.Clear()
		cbxDistCaption.Items.Add("District")
		cbxDistCaption.Items.Add("Precinct")
		cbxDistCaption.Items.Add("Region")
		cbxDistCaption.Items.Add("Ward")
		cbxDistCaption.SelectedIndex = 0
		For idx = 1 To InitMain.g_nMaxNumDist
			cbxNumDist.Items.Add(CStr(idx))
		Next idx
		' Selecting the first count runs SyncControls, which reads m_pPlanProperties, so planProps
		' must already be set.
		cbxNumDist.SelectedIndex = 0
		m_pDxExtension = Utilities.GetPlanProperties(m_pApp)
		If Not m_pDxExtension Is Nothing Then
			m_pWorkspace = m_pDxExtension.Workspace
			If Not m_pWorkspace Is Nothing Then
				m_bFoundOnLoad = True
				m_pFWS = m_pWorkspace
				If Len(m_pWorkspace.PathName) > 0 Then
					txtPlanWorkspace.Text = m_pWorkspace.PathName
				Else
					If Len(m_pDxExtension.PGDBFile) > 0 Then
						txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
					End If
				End If
				populateSGComboBox(m_pWorkspace)
				If cbxSG.Items.Count > 0 Then
					cbxSG.SelectedIndex = 0
				End If
				If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
					populateSAComboBox(m_pWorkspace)
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Leaves the close request as it was; nothing is cancelled here.
	''' </summary>
	Private Sub frmNewPlan_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		
		eventArgs.Cancel = Cancel
	End Sub
	
	''' <summary>
	''' Runs on every close, including after OK has hidden the form, so WizCanceled reads True once
	''' the form is closed; the caller must read the result before closing.
	''' </summary>
	Private Sub frmNewPlan_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		m_pSGTable = Nothing
		m_pSATable = Nothing
		m_pFWS = Nothing
		m_pWorkspace = Nothing
		m_pApp = Nothing
		m_pDxExtension = Nothing
		m_pPlanFactoryProps.WizCanceled = True
	End Sub
	
	''' <summary>
	''' Fills the geography list from DX_SG according to the current mode. Two-source mode lists
	''' rows whose UNIV_COL is null (geography without attribute columns); single-source mode lists
	''' rows whose UNIV_COL is non-null and non-empty. A row with an empty UNIV_COL appears in
	''' neither list.
	''' </summary>
	Private Sub populateSGComboBox(ByRef pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
		Dim pCursor As ICursor
		Dim pRow As IRow
		Dim pUnivFld As Object
		m_pSGTable = pFWS.OpenTable("DX_SG")
		If Not m_pSGTable Is Nothing Then
			' The recycling cursor reuses one row object, which is safe because each value is
			' copied into the list before the next fetch.
			pCursor = m_pSGTable.Search(Nothing, True)
			pRow = pCursor.NextRow
			cbxSG.Items.Clear()
			Do While Not pRow Is Nothing
				pUnivFld = pRow.Value(pRow.Fields.FindField("UNIV_COL"))
				If chxSingleDataSource.CheckState = CheckState.Unchecked Then
					If IsDBNull(pUnivFld) Then
						cbxSG.Items.Add(pRow.Value(pRow.Fields.FindField("SG_NAME")))
					End If
				ElseIf chxSingleDataSource.CheckState = CheckState.Checked Then 
					If Not IsDBNull(pUnivFld) Then
						If Len(pUnivFld) > 0 Then
							cbxSG.Items.Add(pRow.Value(pRow.Fields.FindField("SG_NAME")))
						End If
					End If
				End If
				pRow = pCursor.NextRow
			Loop 
		End If
		If Not pCursor Is Nothing Then
			If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
		End If
		pCursor = Nothing
		pRow = Nothing
	End Sub
	
	''' <summary>
	''' Lists every DX_SA entry and selects the first, which runs the attribute handler and loads
	''' that row's properties and grid.
	''' </summary>
	Private Sub populateSAComboBox(ByRef pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
		Dim pCursor As ICursor
		Dim pRow As IRow
		m_pSATable = pFWS.OpenTable("DX_SA")
		pCursor = m_pSATable.Search(Nothing, True)
		pRow = pCursor.NextRow
		cbxSA.Items.Clear()
		Do While Not pRow Is Nothing
			cbxSA.Items.Add(pRow.Value(pRow.Fields.FindField("SA_NAME")))
			pRow = pCursor.NextRow
		Loop 
		If cbxSA.Items.Count > 0 Then
			cbxSA.SelectedIndex = 0
		End If
		If Not pCursor Is Nothing Then
			If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
		End If
		pCursor = Nothing
		pRow = Nothing
	End Sub
	
	''' <summary>
	''' Allows only digits, backspace and delete in the target, so it cannot hold a sign or decimal
	''' point; OK still checks that the value is above zero.
	''' </summary>
	Private Sub TxtOptiTarget_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtOptiTarget.KeyPress
		Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
		If Not (KeyAscii = 8 Or ((KeyAscii >= 48) And (KeyAscii <= 57)) Or (KeyAscii = 127)) Then
			KeyAscii = 0
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
End Class
