Imports esriDistGenDBM.Utilities
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.ArcMapUI
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Wizard page that collects the plan workspace, source geography and attribute choices, district
''' settings and summary field flags. The caller reads the results back through the public
''' properties.
''' </summary>
Friend Class frmWizSteps
	Inherits System.Windows.Forms.Form
	
    'holds module name for error handling
    Const c_sModuleFileName As String = "C:\Prjs\AIDistricting\Source\PlanFactory\frmWizSteps.frm"
	
	Private m_cnn As System.Data.OleDb.OleDbConnection
	Private m_pDxPlanProperties As esriDistGenPlan.IPlanProperties
	Private m_pDxExtension As esriDistGenDx.IDxExtension
	
	Private m_bCallFromArcMap As Boolean 'flag that decides if this form was called from ArcMap
	Private m_pWorkspace As IWorkspace   'workspace - holds a reference to the plan workplace
	Private m_sCurrDBPath As String      'path to the plan workspace
	
	Private m_pApp As IApplication       'a reference to the calling app - passed to the plan FF wiz for AddNewSourceGeography and AddNewSourceAttribute screens
	
	Private m_ArrCol1() As Short 'arrays of the selected fields - in the plan FF wiz
	Private m_ArrCol2() As Short
	
	Private m_sUnivFld As String 'the name of the selected universe field
	''' <summary>
	''' Set only when Load, on the ArcMap path, finds a workspace on the extension. When True,
	''' browsing does not push a new workspace to the extension.
	''' </summary>
	Private m_bFoundOnLoad As Boolean 'was the current plan workspace found by the plan FF when the WizSteps form is loaded?
	
	Private m_bCreateNewPlanWS As Boolean 'do we need to create a new plan workspace
	Private m_pSAFormProperties As esriDistGenPlan.ISAFormProperties 'holds the structure that collects the SA screen name/description/source path
	Private m_pSGFormProperties As esriDistGenPlan.ISGFormProperties 'holds the structure that collects the SG screen name/description/source path
	Private m_nNumFeatures As Integer 'how many features are we processing?
	
	Private m_bAddSource As Boolean       ' flag for new SG or SA added thru the frmSG or frmSA - clicked the Add New button
	Private m_bPassedSGSA As Boolean      ' flag - was the SA or SG name found and added to the combos? we don't want progress bar in the plan FF wiz to start moving until after the SG or SA is successfully added
	
	Private Sub cbxNumDist_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cbxNumDist.KeyPress
	Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
        ' At 10 or more characters, only backspace (8) and delete (127) get through. Shorter text
        ' also accepts digits.
        If Len(cbxNumDist.Text) > 9 Then
            If KeyAscii <> System.Windows.Forms.Keys.Back And KeyAscii <> 127 Then
                KeyAscii = 0
            End If
            'disallow any more digits
        Else
            ' VB's And binds tighter than Or, so this reads as Back, or 0 to 9, or 127. The Keys
            ' values Back (8) and D0 to D9 (48 to 57) equal the ASCII codes of backspace and the
            ' digit characters, which is why comparing them to KeyAscii works.
            If Not (KeyAscii = System.Windows.Forms.Keys.Back Or KeyAscii >= System.Windows.Forms.Keys.D0 And KeyAscii <= System.Windows.Forms.Keys.D9 Or KeyAscii = 127) Then
                KeyAscii = 0
            End If
            'allow only digits and backspaces
        End If
		
		' Chr(0) together with Handled = True discards the keystroke.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub chxSingleDataSource_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chxSingleDataSource.CheckStateChanged
		'user checked or unchecked the Source unit has attribute data checkbox
		'reload cbxSG based on what the user selected
		Dim pWS As IFeatureWorkspace
		Dim pTable As ITable
		Dim pCursor As ICursor
		Dim pRow As IRow
		Dim fld As Object
		
		cbxSG.Items.Clear()
		
		If chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			' CensusGeogType is 1 for geography with separate attribute data and 2 for geography
			' carrying its own attributes. planProps must be set before this handler runs, because
			' it is used here without a check. An indeterminate check state changes neither the
			' type nor the SA controls.
			m_pDxPlanProperties.CensusGeogType = 1
			lblSA.Enabled = True
			cbxSA.Enabled = True
			cmdSA.Enabled = True
		ElseIf chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Checked Then 
			m_pDxPlanProperties.CensusGeogType = 2
			lblSA.Enabled = False
			cbxSA.Enabled = False
			cmdSA.Enabled = False
		End If
		
		If Not m_pWorkspace Is Nothing Then
			pWS = m_pWorkspace
			pTable = pWS.OpenTable("DX_SG")
			pCursor = pTable.Search(Nothing, True)
			pRow = pCursor.NextRow
			
            If Not (pRow Is Nothing) Then
                Do While Not (pRow Is Nothing)
                    fld = pRow.Value(pRow.Fields.FindField("UNIV_COL"))
                    ' Unchecked lists rows whose UNIV_COL is null or empty. Checked lists rows
                    ' with a non-empty UNIV_COL. In the indeterminate state no rows are listed and
                    ' no warning is shown.
                    If chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                        If IsDBNull(fld) Then
                            cbxSG.Items.Add(pRow.Value(pRow.Fields.FindField("SG_NAME")))
                        Else
                            If Len(fld) = 0 Then
                                'add only if fld is set to unattributed
                                cbxSG.Items.Add(pRow.Value(pRow.Fields.FindField("SG_NAME")))
                            End If
                        End If
                    ElseIf chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Checked Then 
                        If Not IsDBNull(fld) Then
                            'fld contains the Universe field - it is set.
                            If Len(fld) > 0 Then
                                ' the universe field is set and it is either the same or different
                                cbxSG.Items.Add(pRow.Value(pRow.Fields.FindField("SG_NAME")))
                                ' When several rows qualify, m_sUnivFld ends up holding the
                                ' UNIV_COL of the last one read.
                                m_sUnivFld = fld
                            End If
                        End If
                    End If
                    pRow = pCursor.NextRow
                Loop 
            End If
		End If

        ' Selecting index 0 picks the alphabetically first name, because cbxSG is sorted.
        If cbxSG.Items.Count > 0 Then
            cbxSG.SelectedIndex = 0
        Else
            If chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Checked Then
                MsgBox("There is no source geography dataset which contains attribute data. Either uncheck 'Source geography contains attribute data' or add a new source geography dataset which contains attribute data.", MsgBoxStyle.OkOnly, "Warning")
            ElseIf chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                MsgBox("There is no valid source geography in the plan database. Please add a new source geography dataset.", MsgBoxStyle.OkOnly, "Warning")
            End If
        End If

        ' Release the COM cursor now instead of waiting for garbage collection.
        If Not pCursor Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        End If
		
		pWS = Nothing
		pTable = Nothing
		pCursor = Nothing
		pRow = Nothing
	End Sub
	
	Private Sub cmdBrowsePWS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowsePWS.Click
		Dim pGXdlg As IGxDialog
		Dim pFilter As IGxObjectFilter
		Dim bRet As Boolean
		Dim pEnumGxObj As IEnumGxObject
		Dim pGxObject As IGxObject
		Dim pName As IName
		Dim pGxDxObject As GxPlanDBObject
		Dim pFwS As IFeatureWorkspace
        Dim dxADO As New esriDistGenDBM.DxAdmin_ado
        Dim sPath As String


        ' m_cnn must be assigned through ADOConn before this button is used. The connection is
        ' closed before another plan workspace is opened or created.
        If m_cnn.State = ConnectionState.Open Then
            m_cnn.Close()
        End If

        sPath = Nothing

        If optFileSys.Checked = True Then
            pFilter = New GxPlanDBFilter
            pGXdlg = New GxDialog
            pGXdlg.ObjectFilter = pFilter
            pGXdlg.Title = "Browse Plan Workspace"
            bRet = pGXdlg.DoModalOpen(Me.Handle.ToInt32, pEnumGxObj)

            If bRet = True Then
                pEnumGxObj.Reset()
                pGxObject = pEnumGxObj.Next
                pName = pGxObject.InternalObjectName
                'if pName.geodatabase.pathname is set - the source workspace is a file geodatabase
                If TypeOf pGxObject.InternalObjectName Is IWorkspaceName Then
                    If TypeOf pGxObject Is GxPlanDBObject Then
                        pGxDxObject = pGxObject
                        sPath = pGxDxObject.CurrentPath
                    End If
                    m_pWorkspace = pName.Open
                    'does not work for file GDBs
                    If Len(m_pWorkspace.PathName) > 0 Then
                        txtPlanWorkspace.Text = m_pWorkspace.PathName
                        'in case of an *.mdb
                    ElseIf Len(sPath) > 0 Then
                        txtPlanWorkspace.Text = sPath
                    ElseIf Len(m_pDxExtension.PGDBFile) > 0 Then
                        'in case of a file GDB
                        txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                    End If
                Else
                    MsgBox("Error finding plan workspace.")
                End If
                ' The choice is passed to the extension only when no workspace was found at load.
                ' Otherwise the extension keeps the workspace it already had.
                If Not m_bFoundOnLoad And Not m_pWorkspace Is Nothing Then
                    If Not m_pDxExtension Is Nothing Then
                        m_pDxExtension.Workspace = m_pWorkspace
                        'Does not work for file GDB
                        If Len(m_pWorkspace.PathName) > 0 Then
                            m_pDxExtension.PGDBFile = m_pWorkspace.PathName
                            'in case of a file GDB
                        ElseIf Len(txtPlanWorkspace.Text) > 0 Then
                            m_pDxExtension.PGDBFile = txtPlanWorkspace.Text
                        End If
                    End If
                End If
            End If
        Else
            dlg1Save.DefaultExt = "mdb"
            dlg1Save.Title = "Plan Workspace Path"
            dlg1Save.Filter = "Geodatabase (*.mdb)|*.mdb"
            ' The dialog result is not checked, only FileName. On a first cancel FileName is empty
            ' and nothing happens.
            dlg1Save.ShowDialog()
            If Len(dlg1Save.FileName) > 0 Then
                ' An existing file is refused, so an existing database is never overwritten by a
                ' new plan workspace.
                If System.IO.File.Exists(dlg1Save.FileName) Then
                    MsgBox(dlg1Save.FileName & " exists in the file system. Please specify a different filename.", MsgBoxStyle.Information, "Create Plan Workspace")
                Else
                    'set the textbox value to the geodatabase selected by the user
                    txtPlanWorkspace.Text = dlg1Save.FileName
                    'create a plan workspace - save a new plan workspace in a new *.mdb file
                    modDXPlanWorkspace.CreateDXWorkspace(txtPlanWorkspace.Text)
                    'Create the auxiliary tables
                    AddPlanWSAuxiliaryTables(txtPlanWorkspace.Text)
                    'Create the folder in the same directory where the plan DB is saved.
                    GetDXMFolder(txtPlanWorkspace.Text)
                    ' The workspace is opened only after the .mdb, its auxiliary tables and the
                    ' folder beside it have been created from this path.
                    If Len(txtPlanWorkspace.Text) > 0 Then
                        m_pWorkspace = dxADO.GetDxWorkspace(txtPlanWorkspace.Text)
                    End If
                    If Not (m_bFoundOnLoad) And Not (m_pWorkspace Is Nothing) Then
                        If Not m_pDxExtension Is Nothing Then
                            m_pDxExtension.Workspace = m_pWorkspace
                            'Does not work for file GDB
                            If Len(m_pWorkspace.PathName) > 0 Then
                                m_pDxExtension.PGDBFile = m_pWorkspace.PathName
                                'in case of a file GDB
                            ElseIf Len(txtPlanWorkspace.Text) > 0 Then
                                m_pDxExtension.PGDBFile = txtPlanWorkspace.Text
                            End If
                        End If
                    End If
                End If
            End If
        End If

        pGXdlg = Nothing
        pFilter = Nothing
        pEnumGxObj = Nothing
        pName = Nothing
        pGxObject = Nothing
        pFwS = Nothing
        dxADO = Nothing

    End Sub
	
	Private Sub cmdSA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSA.Click
        Dim pWSF As IWorkspaceFactory
        Dim pGxApp As IGxApplication
        Dim pGxSelection As IGxSelection
        Dim pGxObject As IGxObject
        Dim pSrcAttributeform As frmSourceAttribute
        pSrcAttributeform = New frmSourceAttribute


        If (TypeOf m_pApp Is IMxApplication) Then
            'if this wizard was called from ArcMap peoperly set the text in the plan workspace box and hide the browse button
            pSrcAttributeform.ArcMapCall = True
            pSrcAttributeform.txtPlanWorkspace.Text = txtPlanWorkspace.Text
            pSrcAttributeform.txtPlanWorkspace.ReadOnly = True
            pSrcAttributeform.cmdPlanWorkspace.Enabled = False
            If Not m_pWorkspace Is Nothing Then
                'somehow the workspace was set in the FF
                pSrcAttributeform.Workspace = m_pWorkspace
            Else
                'check if it is a personal geodatabase
                pWSF = New AccessWorkspaceFactory
                ' With no workspace yet, the text box path is opened as a personal geodatabase
                ' (.mdb).
                m_pWorkspace = pWSF.OpenFromFile(txtPlanWorkspace.Text, 0)
                If Not m_pWorkspace Is Nothing Then
                    pSrcAttributeform.Workspace = m_pWorkspace
                Else
                    'if the plan workspace is not identified yet just return
                    MsgBox("Error opening plan workspace.", MsgBoxStyle.Information, "Add Source Geography")
                    GoTo Next_
                End If
            End If
        Else ' called from CatalogUI
            ' Any application other than ArcMap is treated as the catalog application. The
            ' selected catalog location becomes the plan workspace, replacing m_pWorkspace.
            pGxApp = m_pApp
            pGxSelection = pGxApp.Selection
            pGxObject = pGxSelection.Location
            m_pWorkspace = pGxObject.InternalObjectName.Open
            pSrcAttributeform.ArcMapCall = False
            pSrcAttributeform.PlanWSPath = txtPlanWorkspace.Text
            pSrcAttributeform.Workspace = m_pWorkspace

        End If

        pSrcAttributeform.App = m_pApp
        pSrcAttributeform.StartFromWiz = True 'this form is invoked from the WizIF form
        pSrcAttributeform.ShowDialog()
        If Not pSrcAttributeform.FormCancelled Then
            'set the new source attribute as a current one
            Dim sAddedSATabName As String
            Dim i As Integer
            sAddedSATabName = pSrcAttributeform.txtSATableName.Text
            'add the source attribute to cbxSA and select it
            cbxSA.Items.Add(sAddedSATabName)
            For i = 0 To cbxSA.Items.Count - 1
                If VB6.GetItemString(cbxSA, i) = sAddedSATabName Then
                    cbxSA.SelectedIndex = i
                    Exit For
                End If
            Next i
            'the source attribute was found and added so start the progress bar working
            m_bPassedSGSA = True

        Else
            ' Even after a cancel, a source the dialog already found and added still counts, so
            ' the progress bar may start.
            If pSrcAttributeform.BrowsedSource = True Then
                'this form was cancelled, but the source was successfully found and added - start the progress bar
                m_bPassedSGSA = True
            End If

        End If

        'if the SA was added set AddSource flag to True. This will enable the progress bar to start in the plan FF wiz
        If m_bAddSource = False Then
            ' Once true, m_bAddSource stays true for the life of this form, so a later dialog
            ' without an addition cannot reset it.
            m_bAddSource = pSrcAttributeform.AddedSource
        End If

        pSrcAttributeform.Close()
        pSrcAttributeform = Nothing

Next_:
        pWSF = Nothing
        pGxApp = Nothing
        pGxSelection = Nothing
        pGxObject = Nothing

    End Sub
	
	Private Sub cmdSG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSG.Click
        Dim pWSF As IWorkspaceFactory
        Dim pGxApp As IGxApplication
        Dim pGxSelection As IGxSelection
        Dim pGxObject As IGxObject
        Dim i As Integer
        Dim pSGform As frmSourceGeography

        On Error GoTo Err_Handler

        pSGform = New frmSourceGeography

        ' Copy the attributed/unattributed choice and lock it, so a new source geography matches
        ' the filter cbxSG was built with.
        pSGform.chxSingleDataSource.CheckState = chxSingleDataSource.CheckState
        pSGform.chxSingleDataSource.Enabled = False


        If (TypeOf m_pApp Is IMxApplication) Then
            'if this wizard was called from ArcMap peoperly set the text in the plan workspace box and hide the browse button
            pSGform.ArcMapCall = True
            pSGform.txtPlanWorkspace.Text = txtPlanWorkspace.Text
            pSGform.txtPlanWorkspace.ReadOnly = True
            pSGform.cmdPlanWorkspace.Enabled = False
            If Not m_pWorkspace Is Nothing Then
                'somehow the workspace was set in the FF
                pSGform.Workspace = m_pWorkspace
            Else
                'check if it is a personal geodatabase

                pWSF = New AccessWorkspaceFactory
                m_pWorkspace = pWSF.OpenFromFile(txtPlanWorkspace.Text, 0)
                If Not m_pWorkspace Is Nothing Then
                    pSGform.Workspace = m_pWorkspace
                Else
                    'if the plan workspace is not identified yet just return
                    MsgBox("Error opening plan workspace.", MsgBoxStyle.Information, "Add Source Geography")
                    GoTo Next_
                End If
            End If
        Else ' called from CatalogUI
            pGxApp = m_pApp
            pGxSelection = pGxApp.Selection
            pGxObject = pGxSelection.Location
            m_pWorkspace = pGxObject.InternalObjectName.Open
            pSGform.Workspace = m_pWorkspace
            pSGform.ArcMapCall = False

            pSGform.PlanWSPath = txtPlanWorkspace.Text

        End If
        pSGform.App = m_pApp
        pSGform.StartFromWiz = True
        pSGform.ShowDialog()

        If Not pSGform.FormCancelled Then
            'set the new source geography as a current one
            Dim sAddedSGName As String
            sAddedSGName = pSGform.txtSGName.Text
            'add the source geography to cbxSG and select it after updating the dx_sg table
            cbxSG.Items.Add(sAddedSGName)
            For i = 0 To cbxSG.Items.Count - 1
                If VB6.GetItemString(cbxSG, i) = sAddedSGName Then
                    cbxSG.SelectedIndex = i
                    Exit For
                End If
            Next i
            'the source geography was found and added so start the progress bar working
            m_bPassedSGSA = True
        Else
            If pSGform.BrowsedSource = True Then
                'this form was cancelled, but the source geography was successfully found and added - start the progress bar
                m_bPassedSGSA = True
            End If
        End If

        'if the SG was added set AddSource flag to True. This will enable the progress bar to start in the plan FF wiz
        If m_bAddSource = False Then
            m_bAddSource = pSGform.AddedSource
        End If

        pSGform.Close()
        pSGform = Nothing

        ' Jump over the error handler on the normal path. Both paths then reach the cleanup at
        ' Next_.
        GoTo Next_

Err_Handler:
        MsgBox("Error in cmdSG_Click. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Click Event")

Next_:
        pGxApp = Nothing
        pGxSelection = Nothing
        pGxObject = Nothing
        pWSF = Nothing

    End Sub
	
	''' <summary>
	''' Columns 1 and 2 toggle 0/1 in m_ArrCol1 and m_ArrCol2 at the row's index. Both arrays must
	''' be set through Array1/Array2, indexed from 0 in grid row order, with at least one element
	''' per row.
	''' </summary>
	Private Sub fg_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles fg.CellContentClick
		Dim i As Integer
		Dim j As Integer
		
		
		i = fg.CurrentCell.RowIndex
		j = fg.CurrentCell.ColumnIndex
		
		If j = 1 Then
			If m_ArrCol1(i) = 0 Then
				m_ArrCol1(i) = 1
				fg.Rows(i).Cells(j).Value = 1
			Else
				m_ArrCol1(i) = 0
				fg.Rows(i).Cells(j).Value = 0
			End If
		ElseIf j = 2 Then 
			If m_ArrCol2(i) = 0 Then
				m_ArrCol2(i) = 1
				fg.Rows(i).Cells(j).Value = 1
			Else
				m_ArrCol2(i) = 0
				fg.Rows(i).Cells(j).Value = 0
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' This method is not wired to the Load event, so the owner calls it. ArcMapCall, App,
	''' Workspace and DatabasePath must be set first. It replaces the designer's caption and count
	''' lists.
	''' </summary>
	Public Sub frmWizSteps_Load()
		Dim i As Short
        cbxDistCaption.Items.Clear()
        cbxDistCaption.Items.Add("District")
        cbxDistCaption.Items.Add("Precinct")
        cbxDistCaption.Items.Add("Region")
        cbxDistCaption.Items.Add("Ward")

        cbxNumDist.Items.Clear()
        'put the maximum allowed number of districts (in the cong default it is set to 435, in the slate default it is 125, in other states it could be different) in the cbxNumDist combobox
        For i = 1 To g_nMaxNumDist
            cbxNumDist.Items.Add(CStr(i))
        Next i
			
		If (m_bCallFromArcMap) Then
			'if this wizard was called from ArcMap peoperly set the text in the plan workspace box and hide the browse button - are always creating a new plan workspace here
			txtPlanWorkspace.Text = ""
			txtPlanWorkspace.ReadOnly = False 'let the user browse for the workspace himself
			cmdBrowsePWS.Enabled = True
			' Checking optFileSys raises its CheckedChanged event, which clears
			' m_bCreateNewPlanWS.
			optFileSys.Checked = True
			optFileSys.Enabled = True
            optNewPlanWS.Enabled = True
            optNewPlanWS.Checked = False
            'look for an existing plan workspce
            m_pDxExtension = GetPlanProperties(m_pApp)
            If Not m_pDxExtension Is Nothing Then
                m_pWorkspace = m_pDxExtension.Workspace
                If Not m_pWorkspace Is Nothing Then
                    ' m_bFoundOnLoad is set only on this ArcMap path. Outside ArcMap it stays
                    ' False.
                    m_bFoundOnLoad = True
                    'fix for the file based geodatabase (GDB)
                    If Len(m_pWorkspace.PathName) > 0 Then
                        txtPlanWorkspace.Text = m_pWorkspace.PathName
                        'in case of a file GDB
                    ElseIf Len(m_pDxExtension.PGDBFile) > 0 Then
                        txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                    End If
                End If
            End If
		Else
			' Outside ArcMap, the workspace is fixed to DatabasePath and cannot be browsed.
			' Neither plan workspace option is selectable.
			If Not (m_pWorkspace Is Nothing) Then
				txtPlanWorkspace.Text = m_sCurrDBPath
				txtPlanWorkspace.ReadOnly = True
				cmdBrowsePWS.Enabled = False
			End If
			optFileSys.Checked = False
            optNewPlanWS.Checked = False
			optFileSys.Enabled = False
			optNewPlanWS.Enabled = False
            'create new form properties
            m_pSAFormProperties = New esriDistGenPlan.ISAFormProperties
            m_pSGFormProperties = New esriDistGenPlan.ISGFormProperties
		End If
	End Sub
	
	Public Sub ClearWorkspaceConnection()
        ' don't hold a ref to the plan workspace
        ' release the ref too
        m_pWorkspace = Nothing
	End Sub
	
	''' <summary>
	''' The connection is only dereferenced here, not closed. It came in through ADOConn.
	''' </summary>
	Private Sub frmWizSteps_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' release all references
        m_cnn = Nothing
        m_pApp = Nothing
        m_pDxExtension = Nothing
        m_pSAFormProperties = Nothing
        m_pSGFormProperties = Nothing
        m_pDxPlanProperties = Nothing

        ' on leaving WizSteps - set this to nothing too
        ' don't hold a ref to the plan workspace
        m_pWorkspace = Nothing

    End Sub
	
	Private Sub optFileSys_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFileSys.CheckedChanged
        If eventSender.Checked Then
            m_bCreateNewPlanWS = False

        End If
    End Sub
	
	Private Sub optNewPlanWS_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNewPlanWS.CheckedChanged
        ' Choosing a new workspace drops the current one, so that Workspace returns Nothing until
        ' another is browsed or created.
        If eventSender.Checked Then
            ' created a new plan workspace in WizIF
            txtPlanWorkspace.Text = ""
            ' don't hold a ref to the plan workspace
            m_pWorkspace = Nothing
            m_bCreateNewPlanWS = True
        End If
    End Sub
	
	Private Sub TxtOptiTarget_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtOptiTarget.KeyPress
	Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
        ' Only digits, backspace and delete are accepted. Together with MaxLength 10, the value is
        ' at most ten digits and may be empty.
        If Not (KeyAscii = System.Windows.Forms.Keys.Back Or KeyAscii >= System.Windows.Forms.Keys.D0 And KeyAscii <= System.Windows.Forms.Keys.D9 Or KeyAscii = 127) Then
            KeyAscii = 0
        End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub txtPlanWorkspace_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPlanWorkspace.KeyPress
	Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Every typed character is discarded, even when Load clears ReadOnly. The path changes
		' only through the browse button or code.
		KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	
	Public WriteOnly Property App() As ESRI.ArcGIS.Framework.IApplication
		Set(ByVal Value As IApplication)
			m_pApp = Value

		End Set
	End Property
	
	Public ReadOnly Property AddedSource() As Boolean
		Get
			AddedSource = m_bAddSource
		End Get
	End Property
	
	Public ReadOnly Property BrowsedSource() As Boolean
		Get
			' True once either Add New dialog found and added a source, even if that dialog was
			' then cancelled.
			BrowsedSource = m_bPassedSGSA
		End Get
	End Property
	
	Public Property SGFeatures() As Integer
		Get
			SGFeatures = m_nNumFeatures
		End Get
		Set(ByVal Value As Integer)
			m_nNumFeatures = Value
		End Set
	End Property
	
    Public Property planProps() As esriDistGenPlan.IPlanProperties
		Get
			planProps = m_pDxPlanProperties
		End Get
		Set(ByVal Value As esriDistGenPlan.IPlanProperties)
			m_pDxPlanProperties = Value
		End Set
	End Property
	
	Public WriteOnly Property ArcMapCall() As Boolean
		Set(ByVal Value As Boolean)
			m_bCallFromArcMap = Value
		End Set
	End Property
	
	Public Property Workspace() As IWorkspace
		Get
			Workspace = m_pWorkspace
		End Get
		Set(ByVal Value As IWorkspace)
			m_pWorkspace = Value
		End Set
	End Property
	
	Public Property DatabasePath() As String
		Get
			DatabasePath = m_sCurrDBPath
		End Get
		Set(ByVal Value As String)
			m_sCurrDBPath = Value
		End Set
	End Property
	
	Public Property ADOConn() As System.Data.OleDb.OleDbConnection
		Get
			ADOConn = m_cnn
		End Get
		Set(ByVal Value As System.Data.OleDb.OleDbConnection)
			m_cnn = Value
		End Set
	End Property

    Public Property Array1() As Object
        Get
            ' The getter returns a copy, so edits by the caller do not reach the grid flags.
            Array1 = VB6.CopyArray(m_ArrCol1)
        End Get
        Set(ByVal Value As Object)
            ' Value must be a Short array. The form keeps that same array, so later grid clicks
            ' change it in place.
            m_ArrCol1 = Value
        End Set
    End Property

    Public Property Array2() As Object
        Get
            Array2 = VB6.CopyArray(m_ArrCol2)
        End Get
        Set(ByVal Value As Object)
            m_ArrCol2 = Value
        End Set
    End Property

    Public ReadOnly Property NewPlanWorkspaceInWiz() As Boolean
        Get
            ' True only while optNewPlanWS was the last plan workspace option checked.
            NewPlanWorkspaceInWiz = m_bCreateNewPlanWS
        End Get
    End Property

End Class
