' Dialog for choosing a polygon source geography and adding it to a plan workspace. Load restores
' earlier choices from a properties object kept on one of two extensions: the Gx help extension
' when opened from the wizard, and the Dx extension when opened from ArcMap. Browsing opens the
' source feature class into m_SGFC, and PopulateFields fills the key, universe and optimal lists
' from its fields. Choosing a key removes that field from the other two lists. cmdOK_Click copies
' the class into the plan geodatabase, indexes the key, builds a variables table in single-source
' mode and inserts a DX_SG row. OK and Cancel both save the form state back for the next opening.
Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports esriDistGenDx
Imports esriDistGenPlan
Imports esriDistGenGxHelp
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geoprocessor
Imports esriDistWZF
Imports ESRI.ArcGIS.DataManagementTools
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmSourceGeography
	Inherits System.Windows.Forms.Form
    Private Const c_sModuleFileName As String = "C:\prjs\AIDistricting\Source_Fensabex_Zalrenix\PlanFactory\frmSourceGeography.frm"
#Region "Form Variables"
    ''' <summary>
    ''' Plan workspace path handed over by the wizard through PlanWSPath; Load only shows it in
    ''' txtPlanWorkspace.
    ''' </summary>
    Dim m_sPlanWS As String
    ''' <summary>
    ''' The chosen source polygon class. Browsing and Load's restore set it, and the type change
    ''' handler clears it. PopulateFields, cmdOK_Click and UpdateDX_SG read it and expect it to be
    ''' set.
    ''' </summary>
    Dim m_SGFC As IFeatureClass
    ''' <summary>
    ''' Name of the source dataset as picked in the browse dialog or restored from saved properties;
    ''' Load opens the source class again by this name.
    ''' </summary>
    Dim m_sInSGName As String
    ''' <summary>
    ''' Set through ArcMapCall before the form is shown; Load and PopulateSGFormProps branch on it
    ''' to choose which extension holds the saved properties.
    ''' </summary>
    Dim m_bCallFromArcMap As Boolean
    Dim m_pWorkspaceFactory As IWorkspaceFactory
    ''' <summary>
    ''' Plan workspace that receives the copied class, its index and the DX_SG row.
    ''' </summary>
    Dim m_pWorkspace As IWorkspace
	Dim m_bSingleDataSource As Boolean
	Dim m_sUnivFld As String
	Dim m_sOptFld As String
	''' <summary>
	''' SG_NUMBER drawn for the new source geography in cmdOK_Click; the same value goes to the
	''' variables table and to column 0 of DX_SG.
	''' </summary>
	Dim m_nSGNameID As Integer
	''' <summary>
	''' Universe and optimal totals written to DX_SG columns 9 and 10; cmdOK_Click resets both to
	''' zero before the variables table is built.
	''' </summary>
	Dim m_nSumUniv As Integer
	Dim m_nSumOpti As Integer
	''' <summary>
	''' Set True by Cancel and False only after a completed OK, so a form closed any other way keeps
	''' its earlier value.
	''' </summary>
	Dim m_bCancelled As Boolean
	Dim m_bSDEData As Boolean
	''' <summary>
	''' Workspace of the source class; createSG reads its connection properties and fails early when
	''' it is Nothing.
	''' </summary>
	Dim m_pSourceWS As IWorkspace
	Dim m_pDxExtension As IDxExtension
    Dim m_pApp As IApplication
    ''' <summary>
    ''' True when Load took the plan workspace from the Dx extension; cmdPlanWorkspace_Click then
    ''' leaves the extension's PGDBFile alone.
    ''' </summary>
    Dim m_bFoundOnLoad As Boolean
    ''' <summary>
    ''' Properties object that carries the form's state between openings; PopulateSGFormProps fills
    ''' it and hands it to the owning extension.
    ''' </summary>
    Dim m_pSGFormProps As ISGFormProperties
	Dim m_bStartedFromWiz As Boolean
	''' <summary>
	''' Incremented at the end of Load, so the selections Load makes in cbxSGType don't trigger the
	''' clearing in cbxSGType_SelectedIndexChanged; only later changes do.
	''' </summary>
	Dim m_nTypeClicked As Short
	Dim m_pGxExt As DistGxHelp
	Dim m_bAddSource As Boolean
	''' <summary>
	''' Connection properties of the source workspace, saved so that Load can reopen the source
	''' workspace next time.
	''' </summary>
	Dim m_pSWPropertySet As IPropertySet
    Dim m_bBrowseSource As Boolean
#End Region

    '+++ VersionHistory +++
    '*** 9.2.1 ***
    ' Allow adding new source geography to a plan
    ' Add ability to copy parent source geography to a plan when new parent source geography is added.
    ' 3/31/06
    '*** 9.3 ***
    ' Check to see if source polygons are self-enclosed when a source geography is being added. 
    ' 3/9/07
    '--- End of VersionHistory ---

    Public ReadOnly Property AddedSource() As Boolean
        Get
            ' True only once cmdOK_Click has copied the class and written its DX_SG row.
            AddedSource = m_bAddSource
        End Get
    End Property
    Public ReadOnly Property BrowsedSource() As Boolean
        Get
            BrowsedSource = m_bBrowseSource
        End Get
    End Property
    Public ReadOnly Property FormCancelled() As Boolean
		Get
			FormCancelled = m_bCancelled
		End Get
	End Property
	''' <summary>
	''' Must be set before the form loads, because Load's two paths and PopulateSGFormProps' choice
	''' of extension both follow this flag.
	''' </summary>
	Public WriteOnly Property ArcMapCall() As Boolean
		Set(ByVal Value As Boolean)
			m_bCallFromArcMap = Value
		End Set
	End Property
	''' <summary>
	''' Plan workspace; on the ArcMap path Load may replace it with the workspace held by the Dx
	''' extension or by the saved properties.
	''' </summary>
	Public WriteOnly Property Workspace() As IWorkspace
		Set(ByVal Value As IWorkspace)
			m_pWorkspace = Value
		End Set
	End Property
	Public WriteOnly Property PlanWSPath() As String
		Set(ByVal Value As String)
			m_sPlanWS = Value
		End Set
	End Property
	''' <summary>
	''' Needed by Load on both paths to find the extensions.
	''' </summary>
	Public WriteOnly Property App() As IApplication
		Set(ByVal value As IApplication)
			m_pApp = value
		End Set
	End Property
    ''' <summary>
    ''' Saved state for the form; Load may replace it with properties held by an extension or with a
    ''' new object.
    ''' </summary>
    Public WriteOnly Property SGFormProps() As ISGFormProperties
        Set(ByVal Value As ISGFormProperties)
            m_pSGFormProps = Value
        End Set
    End Property
    ''' <summary>
    ''' On the ArcMap path, True keeps Load from filling the plan workspace from the extension or
    ''' the saved properties.
    ''' </summary>
    Public WriteOnly Property StartFromWiz() As Boolean
        Set(ByVal value As Boolean)
            m_bStartedFromWiz = value
        End Set
    End Property
	''' <summary>
	''' Removes the chosen key field from the optimal and universe lists, comparing names without
	''' case, then selects the first remaining entry. Example: key TRACT with optimal list POP,
	''' TRACT, VAP leaves POP, VAP with POP selected. The lists only shrink here; a field taken out
	''' comes back only when PopulateFields or PopulateUnivOptiFlds refill them. Disabled lists, as
	''' in multi-source mode, are left alone.
	''' </summary>
	Private Sub cbxSGKeyFld_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxSGKeyFld.SelectedIndexChanged
		
		Dim intCounter As Integer
		Dim arrCbxOptimal As System.Collections.ArrayList
		Dim arrCbxUniverse As System.Collections.ArrayList
		
		If Len(cbxSGKeyFld.Text) > 0 Then
			If cbxOptimal.Enabled = True Then
				If cbxOptimal.Items.Count > 0 Then
					' Entries are copied out before Items.Clear so the list can be rebuilt in its
					' old order without the key.
					arrCbxOptimal = New System.Collections.ArrayList
					For intCounter = 0 To cbxOptimal.Items.Count - 1
						If UCase(GetItemString(cbxOptimal, intCounter)) <> UCase(cbxSGKeyFld.Text) Then
							arrCbxOptimal.Add(GetItemString(cbxOptimal, intCounter))
						End If
					Next 
					cbxOptimal.Items.Clear()
					If arrCbxOptimal.Count > 0 Then
						For intCounter = 0 To arrCbxOptimal.Count - 1
							cbxOptimal.Items.Add(arrCbxOptimal.Item(intCounter))
						Next 
						' If every entry matched the key, the list stays empty and nothing is
						' selected.
						cbxOptimal.SelectedIndex = 0
					End If
				End If
			End If
			If cbxUniverse.Enabled = True Then
				If cbxUniverse.Items.Count > 0 Then
					arrCbxUniverse = New System.Collections.ArrayList
					For intCounter = 0 To cbxUniverse.Items.Count - 1
						If UCase(GetItemString(cbxUniverse, intCounter)) <> UCase(cbxSGKeyFld.Text) Then
							arrCbxUniverse.Add(GetItemString(cbxUniverse, intCounter))
						End If
					Next 
					cbxUniverse.Items.Clear()
					If arrCbxUniverse.Count > 0 Then
						For intCounter = 0 To arrCbxUniverse.Count - 1
							cbxUniverse.Items.Add(arrCbxUniverse.Item(intCounter))
						Next 
						cbxUniverse.SelectedIndex = 0
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Changing the source type drops the loaded source and its field lists, since the class was
	''' picked with the old type's browse filter. The guard skips this while Load sets the type,
	''' which happens before m_nTypeClicked is incremented.
	''' </summary>
	Private Sub cbxSGType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxSGType.SelectedIndexChanged
		
		If m_nTypeClicked > 0 Then
			cbxOptimal.Items.Clear()
			cbxSGKeyFld.Items.Clear()
			cbxUniverse.Items.Clear()
			txtSGData.Text = ""
			' Clearing these makes createSG and cmdOK_Click refuse to run until a new source is
			' browsed.
			m_pSourceWS = Nothing
			m_SGFC = Nothing
		End If
	End Sub
	
	''' <summary>
	''' Switches between single-source mode, where universe and optimal fields are chosen from the
	''' source class, and multi-source mode, where those lists are emptied and disabled.
	''' </summary>
	Private Sub chxSingleDataSource_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chxSingleDataSource.CheckStateChanged
		
		On Error GoTo ErrorHandler
		
		' Setting CheckState from code, as the Load handler does,
		' also runs this handler.
		If chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Checked Then
			m_bSingleDataSource = True
			Frame3.Enabled = True
			cbxUniverse.Enabled = True
			cbxOptimal.Enabled = True
			lblUniverse.Enabled = True
			lbOptimal.Enabled = True
			' The lists are refilled only if a source class is already open; otherwise
			' PopulateFields fills them once one is loaded.
			If Not m_SGFC Is Nothing Then
				PopulateUnivOptiFlds()
			End If
            ' Reselects the saved optimal and universe fields by case-insensitive name; when the
            ' saved name is not in the list, the first entry is chosen.
            If Not m_pSGFormProps Is Nothing Then
                Dim i As Short
                Dim bFoundMatch As Boolean
                If cbxOptimal.Items.Count > 0 Then
                    i = 0
                    bFoundMatch = False
                    Do Until i > cbxOptimal.Items.Count - 1
                        If UCase(m_pSGFormProps.OptFld) = UCase(GetItemString(cbxOptimal, i)) Then
                            bFoundMatch = True
                            Exit Do
                        End If
                        i = i + 1
                    Loop 
                    If bFoundMatch = True Then
                        cbxOptimal.SelectedIndex = i
                    Else
                        cbxOptimal.SelectedIndex = 0
                    End If
                End If
                If cbxUniverse.Items.Count > 0 Then
                    i = 0
                    bFoundMatch = False
                    Do Until i > (cbxUniverse.Items.Count - 1)
                        If UCase(m_pSGFormProps.UnivFld) = UCase(GetItemString(cbxUniverse, i)) Then
                            bFoundMatch = True
                            Exit Do
                        End If
                        i = i + 1
                    Loop 
                    If bFoundMatch = True Then
                        cbxUniverse.SelectedIndex = i
                    Else
                        cbxUniverse.SelectedIndex = 0
                    End If
                End If
            End If
        Else
            ' Leaving single-source mode empties and disables both lists and their frame.
            cbxOptimal.Items.Clear()
            cbxUniverse.Items.Clear()
            m_bSingleDataSource = False
            cbxUniverse.Enabled = False
            cbxOptimal.Enabled = False
            lblUniverse.Enabled = False
            lbOptimal.Enabled = False
            Frame3.Enabled = False
        End If
        Exit Sub
        
ErrorHandler: 
        MsgBox("Error in chxSingleDataSource_Click. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Click Event")
    End Sub
	
    ''' <summary>
    ''' Saves the form state even on cancel, so the next opening shows the same entries; setting
    ''' DialogResult closes the modal dialog.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        PopulateSGFormProps()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        m_bCancelled = True
    End Sub
	
    ''' <summary>
    ''' Copies the source geography into the plan workspace under the name typed, indexes its key,
    ''' builds its variables table (single source) and records it in DX_SG.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Under Option Strict Off this assignment casts the plan workspace to IFeatureWorkspace at
        ' run time. The same object opens the copied class and the DX tables.
        Dim pFWS As IFeatureWorkspace = m_pWorkspace
        Dim sSGName As String = Trim(txtSGName.Text)
        Dim pXML As System.Xml.XmlDocument = Nothing
        Dim pKeyFld As IField

        ' Both checks return with the dialog still open and nothing written.
        If sSGName = "" Then
            MsgBox("Please enter a source geography name.", MsgBoxStyle.Information, "Add Source Geography")
            Exit Sub
        End If
        If m_SGFC Is Nothing Or cbxSGKeyFld.Text = "" Then
            MsgBox("Please select the source geography data and its key field.", MsgBoxStyle.Information, "Add Source Geography")
            Exit Sub
        End If
        ' The ID is drawn before any copying so the variables table and the DX_SG row carry the
        ' same number.
        m_nSGNameID = GetNewIDNumer(pFWS, "DX_SG_NUMBER", "SG_NUMBER")
        ' createSG copies m_SGFC into the plan geodatabase under the typed name. A False result
        ' leaves the dialog open with no index or DX_SG row made.
        If Not createSG(txtSGData.Text, m_sInSGName, modConvertData.convDataType.convDataTypePersonalGDB, m_pWorkspace.PathName, sSGName) Then Exit Sub
        ' Opens the copy just made and adds a unique index named after it, e.g. Tracts_IDX for
        ' name Tracts. An ArgumentException for a key name not found in the copy leaves this
        ' handler, which has no error handling.
        AddIndexToFeatureClass(pFWS.OpenFeatureClass(sSGName), sSGName & "_IDX", cbxSGKeyFld.Text)
        If m_bSingleDataSource Then
            ' Totals are reset so none from an earlier OK reach DX_SG columns 9 and 10. pXML stays
            ' Nothing in multi-source mode, which makes UpdateDX_SG skip columns 7 to 11.
            m_nSumUniv = 0
            m_nSumOpti = 0
            pXML = PopulateVarsTable(True, sSGName, pFWS, CreateDX_VarsTable(m_nSGNameID, pFWS, "SG"), cbxSGKeyFld.Text, cbxUniverse.Text, cbxOptimal.Text, m_nSumUniv, m_nSumOpti)
        End If
        ' Type and length of the key field are read from the source class, not from the copy.
        pKeyFld = m_SGFC.Fields.Field(m_SGFC.FindField(cbxSGKeyFld.Text))
        If Not UpdateDX_SG(sSGName, txtSGDesc.Text, sSGName, cbxSGKeyFld.Text, pKeyFld.Type, pKeyFld.Length, cbxUniverse.Text, cbxOptimal.Text, pXML) Then Exit Sub
        ' State is saved and the success flags set only after the DX_SG row is written.
        PopulateSGFormProps()
        m_bCancelled = False
        m_bAddSource = True
        ' Closes the modal dialog; FormClosing then hides it.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

	''' <summary>
	''' Lets the user pick source data of the type shown in cbxSGType, accepts only polygon data and
	''' loads its fields into the three lists.
	''' </summary>
	Private Sub cmdLoadSG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadSG.Click
		
		Dim pGxObjectFilter As IGxObjectFilter
		Dim pGxDialog As IGxDialog
		Dim pEnumGxObject As IEnumGxObject
		Dim pName As IName
		Dim pGxObject As IGxObject
		Dim pFeatureDataset As IFeatureDataset
		Dim pDataset As IDataset
		Dim pEnumDataset As IEnumDataset
		Dim pMouseCursor As IMouseCursor
        Dim bQueryResult As Boolean

        ' Set before the dialog opens, so it is True even if the user cancels.
        m_bBrowseSource = True

        ' Picks the browse filter for the chosen type. The five cases match the list Load builds;
        ' any other text leaves the filter Nothing.
        Select Case cbxSGType.Text
            Case "Personal Geodatabase Featureclass"
                pGxObjectFilter = New GxFilterPGDBFeatureClasses
            Case "Shapefile"
                pGxObjectFilter = New GxFilterShapefiles
            Case "SDE Geodatabase Featureclass"
                pGxObjectFilter = New GxFilterSDEFeatureClasses
            Case "Coverage"
                pGxObjectFilter = New GxFilterCoverages
            Case "File Geodatabase Featureclass"
                pGxObjectFilter = New GxFilterFGDBFeatureClasses
        End Select

        pGxDialog = New GxDialog
        pGxDialog.ObjectFilter = pGxObjectFilter
        pGxDialog.Title = "Browse Source Geography"

        ' DoModalOpen returns False when the user cancels; after that the code only reselects the
        ' first key if the list has entries.
        bQueryResult = pGxDialog.DoModalOpen(0, pEnumGxObject)

        Try
            If bQueryResult = True Then
                pMouseCursor = New ESRI.ArcGIS.Framework.MouseCursorClass
                pMouseCursor.SetCursor(2)
                pEnumGxObject.Reset()
                pGxObject = pEnumGxObject.Next
                ' The catalog name of the picked item is later passed to createSG and saved for
                ' Load.
                m_sInSGName = pGxObject.Name
                pName = pGxObject.InternalObjectName

                ' A feature class is accepted only if its shape type is polygon. Its workspace and
                ' connection properties are kept for createSG and for reopening in Load.
                If TypeOf pGxObject.InternalObjectName Is IFeatureClassName Then
                    m_SGFC = pName.Open
                    pDataset = m_SGFC
                    m_pSourceWS = pDataset.Workspace
                    m_pSWPropertySet = m_pSourceWS.ConnectionProperties
                    If m_SGFC.ShapeType <> esriGeometryType.esriGeometryPolygon Then
                        MsgBox("The source geography data has to be polygon type.", MsgBoxStyle.Information, "Add Source Geography")
                        m_SGFC = Nothing
                        Exit Sub
                    End If
                ElseIf TypeOf pGxObject.InternalObjectName Is IFeatureDatasetName Then
                    ' A feature dataset, which is how a coverage appears, is searched for a subset
                    ' feature class named POLYGON, compared without case; the first such class
                    ' becomes the source.
                    pFeatureDataset = pName.Open
                    ' A class loaded from an earlier browse must not stand in for this dataset.
                    m_SGFC = Nothing
                    pEnumDataset = pFeatureDataset.Subsets
                    pDataset = pEnumDataset.Next

                    Do While Not pDataset Is Nothing
                        If pDataset.Type = esriDatasetType.esriDTFeatureClass Then
                            If UCase(pDataset.Name) = UCase("POLYGON") Then
                                m_SGFC = pDataset
                                m_pSourceWS = pDataset.Workspace
                                m_pSWPropertySet = m_pSourceWS.ConnectionProperties()
                                Exit Do
                            End If
                        End If
                        pDataset = pEnumDataset.Next
                    Loop
                    ' No POLYGON class was found, so the selection is rejected.
                    If m_SGFC Is Nothing Then
                        MsgBox("The source geography data has to be polygon type.", MsgBoxStyle.Information, "Add Source Geography")
                        m_SGFC = Nothing
                        Exit Sub
                    End If
                Else
                    MsgBox("Unrecognized datatype.", MsgBoxStyle.Information, "Add Source Geography")
                    Exit Sub
                End If

                ' A new source clears the name and description, refills the lists and selects the
                ' first universe and optimal entries.
                If Not (m_SGFC Is Nothing) Then
                    txtSGName.Text = ""
                    txtSGDesc.Text = ""
                    Call PopulateFields()
                    If cbxUniverse.Items.Count > 0 Then
                        cbxUniverse.SelectedIndex = 0
                    End If
                    If cbxOptimal.Items.Count > 0 Then
                        cbxOptimal.SelectedIndex = 0
                    End If
                    Dim sPath As String
                    ' FullName can throw for some catalog objects. The fallback builds the path
                    ' from the workspace path, then the feature dataset name when the class sits
                    ' in one, then the dataset name. Example: workspace D:\data\city.gdb, dataset
                    ' Admin, class Tracts gives D:\data\city.gdb\Admin\Tracts.
                    Try
                        sPath = pGxObject.FullName
                    Catch ex As Exception
                        Dim pGxDataset As ESRI.ArcGIS.Catalog.IGxDataset
                        pGxDataset = CType(pGxObject, ESRI.ArcGIS.Catalog.IGxDataset)
                        Dim pDS As ESRI.ArcGIS.Geodatabase.IDataset
                        Dim sParentPath As String
                        pDS = pGxDataset.Dataset
                        sParentPath = pDS.Workspace.PathName
                        Dim ftrclass As ESRI.ArcGIS.Geodatabase.IFeatureClass
                        ftrclass = CType(pDS, ESRI.ArcGIS.Geodatabase.IFeatureClass)
                        If Not (ftrclass Is Nothing) Then
                            If Not (ftrclass.FeatureDataset Is Nothing) Then
                                sParentPath = System.IO.Path.Combine(sParentPath, ftrclass.FeatureDataset.Name)
                            End If
                        End If
                        sPath = System.IO.Path.Combine(sParentPath, pDS.Name)
                    End Try
                    ' For coverages createSG splits this text back into folder and name, so it has
                    ' to hold the full path.
                    txtSGData.Text = sPath
                Else
                    MsgBox("Error access the source data.", MsgBoxStyle.Information, "Add Source Geogrpahy")
                End If
                pMouseCursor.SetCursor(0)
            End If

            ' Selecting the key after the lists are filled fires cbxSGKeyFld_SelectedIndexChanged,
            ' which removes the key from the universe and optimal lists.
            If (cbxSGKeyFld.Items.Count > 0) Then
                cbxSGKeyFld.SelectedIndex = 0
            End If

            pGxDialog = Nothing
            pGxObjectFilter = Nothing
            pEnumGxObject = Nothing
            pName = Nothing
            pGxObject = Nothing
            pFeatureDataset = Nothing
            pDataset = Nothing
            pEnumDataset = Nothing
            pMouseCursor = Nothing

        Catch ex As Exception
            pMouseCursor.SetCursor(0)
            MsgBox("Error in cmdLoadSG_Click. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Click Event")
        End Try

    End Sub

    ''' <summary>
    ''' Copies the source class into the plan personal geodatabase as sSGTablename. It returns True
    ''' only when the converter reports exactly Load completed; any other message returns False
    ''' without a message box here.
    ''' </summary>
    Private Function createSG(ByVal sSGPath As String, ByVal sSGName As String, ByVal eNumInDataType As modConvertData.convDataType, ByVal sPlanWS As String, ByVal sSGTablename As String) As Boolean

        Dim pOutPropSet As IPropertySet
        Dim pInPropSet As IPropertySet
		Dim sMsg As String = Nothing
		Dim eOutWSType As modConvertData.convDataType
		Dim bOvrWrtSDE As Boolean

        On Error GoTo ErrorHandler

        ' The source workspace must be set, even though only the last branch below uses its
        ' properties.
        If Not (m_pSourceWS Is Nothing) Then
            pInPropSet = m_pSourceWS.ConnectionProperties
        Else
            MsgBox("Error opening source workspace.", MsgBoxStyle.Information, "Create Source Geography")
            GoTo CleanUp
        End If

        'Determine output workspace propertyset
        pOutPropSet = New PropertySet
        ' Output goes to the geodatabase at sPlanWS, and bOvrWrtSDE is always True here.
        pOutPropSet.SetProperty("DATABASE", sPlanWS)

        'Set output workspace type to personal geodatabase
		eOutWSType = modConvertData.convDataType.convDataTypePersonalGDB
		bOvrWrtSDE = True
		
        If cbxSGType.Text = "Coverage" Then
			'Convert coverage - raw tables are contained within the coverage folder. Feature table is
			'named POLYGON.
            Dim p_dataPath, p_table As String
            ' txtSGData holds the path set when browsing or restored from saved properties;
            ' SplitPath's two outputs are handed to ConvertCoverData as folder and table.
            SplitPath(txtSGData.Text, p_dataPath, p_table, False)
            sMsg = modConvertData.ConvertCoverData(p_dataPath, p_table, pOutPropSet, sSGTablename, "", eOutWSType, bOvrWrtSDE)
        Else
            ' With an open class, the converter reads it as a table. eNumInDataType and pInPropSet
            ' are used only when no class is open.
            If Not (m_SGFC Is Nothing) Then
                Dim pInDataset As ITable
                pInDataset = m_SGFC
                sMsg = modConvertData.ConvertData(pInDataset, pOutPropSet, sSGTablename, "", eOutWSType, bOvrWrtSDE)
			Else
				sMsg = modConvertData.ConvertData(pInPropSet, sSGName, eNumInDataType, pOutPropSet, sSGTablename, "", eOutWSType, bOvrWrtSDE)
			End If
        End If

        ' Exact comparison of the returned text, case-sensitive under the default Option Compare
        ' Binary.
        If sMsg = "Load completed" Then
            createSG = True
        Else

            createSG = False
        End If
        GoTo CleanUp

ErrorHandler: 
        createSG = False
        MsgBox("Error in createSG. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Create Source Geography")

CleanUp: 
		pInPropSet = Nothing
		pOutPropSet = Nothing

	End Function
	
	''' <summary>
	''' Adds a one-field unique index named indexName to the class, reusing the IField taken from
	''' the class itself. A name that FindField cannot resolve throws ArgumentException before any
	''' index object is made.
	''' </summary>
	Public Sub AddIndexToFeatureClass(ByVal featureClass As IFeatureClass, ByVal indexName As String, ByVal nameOfField As String)
		' make sure the field is actually in the feature class
		Dim fieldPos As Integer = featureClass.FindField(nameOfField)
		If fieldPos = -1 Then
			Throw New ArgumentException("The specified field does not exist in the feature class.")
		End If
		
		Dim fields As IFields = featureClass.Fields
		Dim field As IField = fields.Field(fieldPos)
		
		Dim indexFields As IFields = New Fields
		Dim indexFieldsEdit As IFieldsEdit = indexFields
		indexFieldsEdit.FieldCount = 1
		indexFieldsEdit.Field(0) = field
		
		'create a new index object
		Dim index As IIndex = New Index
		Dim indexEdit As IIndexEdit = index
		indexEdit.Fields = indexFields
		' Descending and unique. PopulateFields only offers key fields that Utilities.FieldUnique
		' accepts.
		indexEdit.IsAscending = False
		indexEdit.IsUnique = True
		indexEdit.Name = indexName
		
		'after the Fields and Name properties are set, call AddIndex
		featureClass.AddIndex(index)
	End Sub
	
	''' <summary>
	''' Inserts one row into DX_SG of the plan workspace, writing values by ordinal position 0 to
	''' 12, so the table's field order must match. Columns 7 to 11 hold the universe and optimal
	''' names, their totals and the variables XML, and are filled only when pXML is given. Column 12
	''' always gets the source feature count. Returns True after the insert; on any error the
	''' handler shows a message and the result stays False.
	''' </summary>
	Private Function UpdateDX_SG(ByVal sSGName As String, ByVal sSGDesc As String, ByVal sSGTabName As String, ByVal sSGColName As String, ByVal nSGFldType As Short, ByVal nSGFldWidth As Integer, ByVal sUnivName As String, ByVal sOptVal As String, ByRef pXML As System.Xml.XmlDocument) As Boolean

        Dim pTable As ITable
        Dim pCursor As ICursor
        Dim pRowBuffer As IRowBuffer
		Dim sSGLocation As String
		Dim pMemoryBlobStream As IMemoryBlobStream
		Dim pWorkspace As IFeatureWorkspace
        Dim sWSPath As String
        On Error GoTo ErrorHandler
        ' FeatureCount with a Nothing filter counts every feature of the source class, not of the
        ' copy.
        Dim nCount As Integer = m_SGFC.FeatureCount(Nothing)

        ' The XML reaches the blob column through a file. It is saved to temp.xml under the user's
        ' Documents folder, read from the Shell Folders Personal value, and then loaded into a
        ' memory blob stream.
        If pXML Is Nothing = False Then
            Dim sTemplatePath As String = g_AppHome & "\temp\temp.xml"
            Dim pRegistry As New esriDistGenDx.RegistryObject()
            If Not pRegistry Is Nothing Then
                sWSPath = CStr(pRegistry.RegRead(Microsoft.Win32.Registry.CurrentUser, _
                    "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", _
                    "Personal", Nothing, Microsoft.Win32.RegistryValueKind.Unknown))
            End If
            ' On first use the DX folder is created and seeded with the template from the
            ' application's temp folder; an existing temp.xml is simply overwritten by Save.
            If Not sWSPath Is Nothing Then
                If Not System.IO.File.Exists(sWSPath & _
                    "\ArcGIS\DX\temp.xml") Then
                    System.IO.Directory.CreateDirectory(sWSPath & "\ArcGIS\DX")
                    FileCopy(sTemplatePath, sWSPath & _
                    "\ArcGIS\DX\temp.xml")
                End If
            End If

            sSGLocation = sWSPath & _
                "\ArcGIS\DX\temp.xml"
            pXML.Save(sSGLocation)
            pMemoryBlobStream = New MemoryBlobStream
            pMemoryBlobStream.LoadFromFile(sSGLocation)
        End If

        pWorkspace = m_pWorkspace
        pTable = pWorkspace.OpenTable("DX_SG")
        ' Insert cursor with buffering on; the row goes in through the row buffer created next.
        pCursor = pTable.Insert(True)
		pRowBuffer = pTable.CreateRowBuffer
		
		pRowBuffer.Value(0) = m_nSGNameID 'SG_ID
		pRowBuffer.Value(1) = sSGName
		pRowBuffer.Value(2) = sSGDesc
		pRowBuffer.Value(3) = sSGTabName
		pRowBuffer.Value(4) = sSGColName
		pRowBuffer.Value(5) = nSGFldType
		pRowBuffer.Value(6) = nSGFldWidth
		If pXML Is Nothing = False Then
            pRowBuffer.Value(7) = sUnivName
            pRowBuffer.Value(8) = sOptVal
			pRowBuffer.Value(9) = m_nSumUniv
			pRowBuffer.Value(10) = m_nSumOpti
			pRowBuffer.Value(11) = pMemoryBlobStream
        End If
        pRowBuffer.Value(12) = nCount
		pCursor.InsertRow(pRowBuffer)
        UpdateDX_SG = True
        GoTo CleanUp
ErrorHandler: 
        MsgBox("Error in UpdateDX_SG. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Update DX_SG")
CleanUp: 
        ' The insert cursor is released at once with FinalReleaseComObject rather than left for
        ' garbage collection; this runs on success and after errors.
        If Not pCursor Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        End If
        pTable = Nothing
        pCursor = Nothing
		pRowBuffer = Nothing
		pMemoryBlobStream = Nothing
		pWorkspace = Nothing
	End Function
	
	''' <summary>
	''' Lets the user choose a plan database and opens it as m_pWorkspace. The text box shows the
	''' workspace path, else the GxPlanDBObject current path, else the Dx extension's PGDBFile. Load
	''' disables this button on the wizard path and enables it on the ArcMap path.
	''' </summary>
	Private Sub cmdPlanWorkspace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPlanWorkspace.Click

        Dim pGxDialog As IGxDialog
        Dim pGxObjectFilter As IGxObjectFilter
        Dim pGxObject As IGxObject
		Dim pEnumGxObject As IEnumGxObject
		Dim pName As IName
		Dim sCurrentPath As String = Nothing
		Dim pGxPlanDBObject As GxPlanDBObject

        On Error GoTo ErrorHandler

        pGxObjectFilter = New GxPlanDBFilter
        pGxDialog = New GxDialog
        pGxDialog.ObjectFilter = pGxObjectFilter
        pGxDialog.Title = "Browse Plan Workspace"

        ' The dialog is parented to this form's window handle.
        If pGxDialog.DoModalOpen(Me.Handle.ToInt32, pEnumGxObject) Then
            pEnumGxObject.Reset()
			pGxObject = pEnumGxObject.Next
			pName = pGxObject.InternalObjectName
            ' Only workspace names are accepted; anything else shows a message and leaves
            ' m_pWorkspace as it was.
            If TypeOf pGxObject.InternalObjectName Is IWorkspaceName Then
                If TypeOf pGxObject Is GxPlanDBObject Then
                    pGxPlanDBObject = pGxObject
                    sCurrentPath = pGxPlanDBObject.CurrentPath
                End If
                m_pWorkspace = pName.Open
                If Len(m_pWorkspace.PathName) > 0 Then
                    txtPlanWorkspace.Text = m_pWorkspace.PathName
                Else
                    If Len(sCurrentPath) > 0 Then
                        txtPlanWorkspace.Text = sCurrentPath
                    Else
                        If Len(m_pDxExtension.PGDBFile) > 0 Then
                            txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                        End If
                    End If
                End If
            Else
                MsgBox("Error opening plan workspace.")
                Exit Sub
            End If

            ' When Load found no workspace in the extension, the chosen one is written back to the
            ' extension's PGDBFile, by its path or else by the text shown.
            If m_bFoundOnLoad = False And Not (m_pWorkspace Is Nothing) Then
                If Not (m_pDxExtension Is Nothing) Then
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

        GoTo CleanUp
ErrorHandler: 
        MsgBox("Error in cmdPlanWorkspace_Click. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Click Event")

CleanUp: 
        pGxDialog = Nothing
        pGxObjectFilter = Nothing
        pEnumGxObject = Nothing
        pName = Nothing

    End Sub

    ''' <summary>
    ''' Fills the type list and restores the previous state. On the wizard path (ArcMapCall False)
    ''' the plan path is fixed and saved properties come from the Gx help extension. On the ArcMap
    ''' path they come from the Dx extension through GetPlanProperties, and the plan workspace comes
    ''' from the extension or the saved properties unless started from the wizard. Without saved
    ''' properties a new object is made and the single-source controls follow the checkbox.
    ''' </summary>
    Private Sub frmSourceGeography_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load

		Dim pDataset As IDataset
		Dim nCntr As Short
		Dim eDataType As modConvertData.convDataType
		Dim pFeatureWorkspace As IFeatureWorkspace
		Dim sSourcePath As String = Nothing
		Dim sWSName As String = Nothing
		Dim sPath As String = Nothing
		
		On Error GoTo ErrorHandler
		
		' The form is reused between openings, so the type list is built only once. Its texts must
		' match the Select Case strings in cmdLoadSG_Click and Load and the Coverage test in
		' createSG.
		If cbxSGType.Items.Count = 0 Then
            cbxSGType.Items.Add("Personal Geodatabase Featureclass")
            cbxSGType.Items.Add("Shapefile")
            cbxSGType.Items.Add("SDE Geodatabase Featureclass")
			cbxSGType.Items.Add("Coverage")
			cbxSGType.Items.Add("File Geodatabase Featureclass")
		End If
		If cbxSGType.Items.Count > 0 Then
			' Runs before m_nTypeClicked is incremented, so the type change handler does not clear
			' anything.
			cbxSGType.SelectedIndex = 0
		End If
		
		If m_bCallFromArcMap = False Then
			'If the form was called from frmPlanFactoryWiz
			txtPlanWorkspace.Text = m_sPlanWS
			cmdPlanWorkspace.Enabled = False 'don't allow user to change plan workspace if form is called from wiz
			m_pGxExt = m_pApp.FindExtensionByName("Generic Gx Districting Help")
			If Not m_pGxExt Is Nothing Then
				' No saved properties yet: start with a new object and set the single-source
				' controls from the checkbox's current state.
				If m_pGxExt.PlanSGProps Is Nothing Then 'first source geography being added from wiz
                    m_pSGFormProps = New ISGFormProperties
                    If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
						m_bSingleDataSource = False
						cbxUniverse.Enabled = False
						cbxOptimal.Enabled = False
						lblUniverse.Enabled = False
						lbOptimal.Enabled = False
						Frame3.Enabled = False
					Else
						m_bSingleDataSource = True
						cbxUniverse.Enabled = True
						cbxOptimal.Enabled = True
						lblUniverse.Enabled = True
						lbOptimal.Enabled = True
						Frame3.Enabled = True
					End If
				Else 'user has already added a source geography from within this wiz
					m_pSGFormProps = m_pGxExt.PlanSGProps
					'Single source check box
					If chxSingleDataSource.Enabled = True Then
                        m_bSingleDataSource = m_pSGFormProps.SingleSource
                        If m_bSingleDataSource = True Then
                            chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked
						End If
					Else
                        If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Checked) Then
							m_bSingleDataSource = True
						Else
							m_bSingleDataSource = False
						End If
					End If
                    ' Either way, the controls then follow the checkbox state.
                    If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
						m_bSingleDataSource = False
						cbxUniverse.Enabled = False
						cbxOptimal.Enabled = False
						lblUniverse.Enabled = False
						lbOptimal.Enabled = False
						Frame3.Enabled = False
                    Else
                        m_bSingleDataSource = True
                        cbxUniverse.Enabled = True
                        cbxOptimal.Enabled = True
                        lblUniverse.Enabled = True
                        lbOptimal.Enabled = True
                        Frame3.Enabled = True
                    End If
					txtSGDesc.Text = m_pSGFormProps.Description
					txtSGName.Text = m_pSGFormProps.SGName
					m_sInSGName = m_pSGFormProps.SourceDataSetName
					nCntr = 0
					If cbxSGType.Items.Count > 0 Then
						' Finds the saved source type by case-insensitive text. If none matches,
						' nCntr ends at Count and the last type is selected; e.g. with five types,
						' index 4.
						Do Until nCntr > cbxSGType.Items.Count - 1
                            If UCase(m_pSGFormProps.SGSourceType) = UCase(GetItemString(cbxSGType, nCntr)) Then
                                Exit Do
                            End If
							nCntr = nCntr + 1
						Loop 
						If nCntr > cbxSGType.Items.Count - 1 Then
							cbxSGType.SelectedIndex = nCntr - 1
						Else
							cbxSGType.SelectedIndex = nCntr
						End If
					End If
                    m_nSumOpti = m_pSGFormProps.nSumOptFldVal
                    m_nSumUniv = m_pSGFormProps.nSumUnivFldVal
                    m_bSDEData = m_pSGFormProps.SDEData
                    m_nSGNameID = m_pSGFormProps.SGNameID
                    m_pSWPropertySet = m_pSGFormProps.SWPropertySet
                    ' Maps the saved type text to the converter's data type; text outside the five
                    ' cases leaves eDataType at its default.
                    Select Case m_pSGFormProps.SGSourceType
                        Case "Personal Geodatabase Featureclass"
                            eDataType = modConvertData.convDataType.convDataTypePersonalGDB
                        Case "Shapefile"
                            eDataType = modConvertData.convDataType.convDataTypeShapefile
                        Case "SDE Geodatabase Featureclass"
                            eDataType = modConvertData.convDataType.convDataTypeGDB
                        Case "Coverage"
                            eDataType = modConvertData.convDataType.convDataTypeCoverage
                        Case "File Geodatabase Featureclass"
                            eDataType = modConvertData.convDataType.convDataTypeFGDB
                    End Select
                    ' The source class is reopened only when connection properties were saved. A
                    ' coverage is opened from its folder through GetFCFromCoverage and its
                    ' workspace is taken from the class. Other types reopen the workspace from the
                    ' saved properties and open the class by name.
                    If Not (m_pSWPropertySet Is Nothing) Then
                        If eDataType = modConvertData.convDataType.convDataTypeCoverage Then
                            sPath = m_pSGFormProps.SourceDataSetPath
                            SplitPath(sPath, sSourcePath, sWSName, False)
                            m_SGFC = GetFCFromCoverage(sSourcePath, m_sInSGName)
                            If m_SGFC Is Nothing = False Then
                                pDataset = m_SGFC
                                m_pSourceWS = pDataset.Workspace
                            End If
                        Else
                            m_pSourceWS = ReturnSourceWorkspace(m_pSWPropertySet, eDataType)
                            If Not (m_pSourceWS Is Nothing) Then
                                pFeatureWorkspace = m_pSourceWS
                                m_SGFC = pFeatureWorkspace.OpenFeatureClass(m_sInSGName)
                                m_SGFC = pFeatureWorkspace.OpenFeatureClass(m_sInSGName)
                            End If
                        End If
                    End If
                    ' With the class reopened, the lists are rebuilt and the saved key, optimal
                    ' and universe names reselected; an empty saved optimal or universe name
                    ' selects index 0.
                    If Not (m_SGFC Is Nothing) Then
                        txtSGData.Text = m_pSGFormProps.SourceDataSetPath
                        Call PopulateFields()
                        If cbxSGKeyFld.Items.Count > 0 Then
                            nCntr = 0
                            Do Until nCntr > cbxSGKeyFld.Items.Count - 1
                                If UCase(m_pSGFormProps.SGKeyFld) = UCase(GetItemString(cbxSGKeyFld, nCntr)) Then
                                    Exit Do
                                End If
                                nCntr = nCntr + 1
                            Loop 
                            cbxSGKeyFld.SelectedIndex = nCntr
                        End If
                        If cbxOptimal.Items.Count > 0 Then
                            nCntr = 0
                            If Len(m_pSGFormProps.OptFld) > 0 Then
                                Do Until nCntr > cbxOptimal.Items.Count - 1
                                    If UCase(m_pSGFormProps.OptFld) = UCase(GetItemString(cbxOptimal, nCntr)) Then
                                        Exit Do
                                    End If
                                    nCntr = nCntr + 1
                                Loop 
                            End If
                            cbxOptimal.SelectedIndex = nCntr
                        End If
                        If cbxUniverse.Items.Count > 0 Then
                            nCntr = 0
                            If Len(m_pSGFormProps.UnivFld) > 0 Then
                                Do Until nCntr > cbxUniverse.Items.Count - 1
                                    If UCase(m_pSGFormProps.UnivFld) = UCase(GetItemString(cbxUniverse, nCntr)) Then
                                        Exit Do
                                    End If
                                    nCntr = nCntr + 1
                                Loop 
                            End If
                            cbxUniverse.SelectedIndex = nCntr
                        End If
                    End If
                End If
            Else
                ' Wizard path without the Gx help extension: the form gets new properties and
                ' controls that follow the checkbox.
                m_pSGFormProps = New ISGFormProperties
                If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
                    m_bSingleDataSource = False
                    cbxUniverse.Enabled = False
                    cbxOptimal.Enabled = False
                    lblUniverse.Enabled = False
                    lbOptimal.Enabled = False
                    Frame3.Enabled = False
                Else
                    m_bSingleDataSource = True
                    cbxUniverse.Enabled = True
                    cbxOptimal.Enabled = True
                    lblUniverse.Enabled = True
                    lbOptimal.Enabled = True
                    Frame3.Enabled = True
                End If
            End If
        Else
            'If the form is called from within ArcMap
            m_pDxExtension = GetPlanProperties(m_pApp)
            ' ArcMap path. With no saved properties the plan workspace comes from the Dx
            ' extension, and m_bFoundOnLoad records that it was found there.
            If Not m_pDxExtension Is Nothing Then
                If m_pDxExtension.SGFormProperties Is Nothing Then
                    ' When started from the wizard, the plan workspace is left to the caller.
                    If Not m_bStartedFromWiz Then
                        m_pWorkspace = m_pDxExtension.Workspace
                        If Not m_pWorkspace Is Nothing Then
                            m_bFoundOnLoad = True
                            If Len(m_pWorkspace.PathName) > 0 Then
                                txtPlanWorkspace.Text = m_pWorkspace.PathName
                            Else
                                If Len(m_pDxExtension.PGDBFile) > 0 Then
                                    txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                                End If
                            End If
                        Else
                            txtPlanWorkspace.Text = ""
                        End If
                    End If
                    m_pSGFormProps = New ISGFormProperties
                    If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
                        m_bSingleDataSource = False
                        cbxUniverse.Enabled = False
                        cbxOptimal.Enabled = False
                        lblUniverse.Enabled = False
                        lbOptimal.Enabled = False
                        Frame3.Enabled = False
                    Else
                        m_bSingleDataSource = True
                        cbxUniverse.Enabled = True
                        cbxOptimal.Enabled = True
                        lblUniverse.Enabled = True
                        lbOptimal.Enabled = True
                        Frame3.Enabled = True
                    End If
                Else
                    ' Saved properties exist. The plan workspace comes from them, or else is
                    ' reopened from the saved path as a personal geodatabase through
                    ' AccessWorkspaceFactory.
                    m_pSGFormProps = m_pDxExtension.SGFormProperties
                    If Not m_bStartedFromWiz Then
                        m_pWorkspace = m_pSGFormProps.PlanWorkspace
                        If Not m_pWorkspace Is Nothing Then
                            If Len(m_pWorkspace.PathName) > 0 Then
                                txtPlanWorkspace.Text = m_pWorkspace.PathName
                            Else
                                If Len(m_pSGFormProps.PlanWSPath) > 0 Then
                                    txtPlanWorkspace.Text = m_pSGFormProps.PlanWSPath
                                End If
                            End If
                        Else
                            If Len(m_pSGFormProps.PlanWSPath) > 0 Then
                                txtPlanWorkspace.Text = m_pSGFormProps.PlanWSPath
                                m_pWorkspaceFactory = New AccessWorkspaceFactory
                                m_pWorkspace = m_pWorkspaceFactory.OpenFromFile(m_pSGFormProps.PlanWSPath, 0)
                            Else
                                txtPlanWorkspace.Text = ""
                            End If
                        End If
                    End If

                    'Single source check box
                    If chxSingleDataSource.Enabled = True Then
                        ' Same single-source restore as on the wizard path.
                        m_bSingleDataSource = m_pSGFormProps.SingleSource
                        If m_bSingleDataSource = True Then
                            chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Checked
                        Else
                            chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked
                        End If
                    Else
                        If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Checked) Then
                            m_bSingleDataSource = True
                        Else
                            m_bSingleDataSource = False
                        End If
                    End If
                    If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
                        m_bSingleDataSource = False
                        cbxUniverse.Enabled = False
                        cbxOptimal.Enabled = False
                        lblUniverse.Enabled = False
                        lbOptimal.Enabled = False
                        Frame3.Enabled = False
                    Else
                        m_bSingleDataSource = True
                        cbxUniverse.Enabled = True
                        cbxOptimal.Enabled = True
                        lblUniverse.Enabled = True
                        lbOptimal.Enabled = True
                        Frame3.Enabled = True
                    End If
                    txtSGDesc.Text = m_pSGFormProps.Description
                    txtSGName.Text = m_pSGFormProps.SGName
                    m_sInSGName = m_pSGFormProps.SourceDataSetName
                    nCntr = 0
                    If cbxSGType.Items.Count > 0 Then
                        Do Until nCntr > cbxSGType.Items.Count - 1
                            If UCase(m_pSGFormProps.SGSourceType) = UCase(GetItemString(cbxSGType, nCntr)) Then
                                Exit Do
                            End If
                            nCntr = nCntr + 1
                        Loop 
                        If m_pSGFormProps Is Nothing Then
                            cbxSGType.SelectedIndex = 0
                        ElseIf nCntr > cbxSGType.Items.Count - 1 Then
                            cbxSGType.SelectedIndex = nCntr - 1
                        Else
                            cbxSGType.SelectedIndex = nCntr
                        End If
                    End If

                    m_nSumOpti = m_pSGFormProps.nSumOptFldVal
                    m_nSumUniv = m_pSGFormProps.nSumUnivFldVal
                    m_bSDEData = m_pSGFormProps.SDEData
                    m_nSGNameID = m_pSGFormProps.SGNameID
                    m_pSWPropertySet = m_pSGFormProps.SWPropertySet
                    Select Case m_pSGFormProps.SGSourceType
                        Case "Personal Geodatabase Featureclass"
                            eDataType = modConvertData.convDataType.convDataTypePersonalGDB
                        Case "Shapefile"
                            eDataType = modConvertData.convDataType.convDataTypeShapefile
                        Case "SDE Geodatabase Featureclass"
                            eDataType = modConvertData.convDataType.convDataTypeGDB
                        Case "Coverage"
                            eDataType = modConvertData.convDataType.convDataTypeCoverage
                        Case "File Geodatabase Featureclass"
                            eDataType = modConvertData.convDataType.convDataTypeFGDB
                    End Select
                    ' Unlike the wizard path, a coverage here is reached only after the source
                    ' workspace reopens from the saved properties, and m_pSourceWS is that
                    ' workspace rather than the class's own.
                    If Not (m_pSWPropertySet Is Nothing) Then
                        m_pSourceWS = ReturnSourceWorkspace(m_pSWPropertySet, eDataType)
                        If Not (m_pSourceWS Is Nothing) Then
                            pFeatureWorkspace = m_pSourceWS
                            If eDataType = modConvertData.convDataType.convDataTypeCoverage Then
                                sPath = m_pSGFormProps.SourceDataSetPath
                                SplitPath(sPath, sSourcePath, sWSName, False)
                                m_SGFC = GetFCFromCoverage(sSourcePath, m_sInSGName)
                            Else
                                m_SGFC = pFeatureWorkspace.OpenFeatureClass(m_sInSGName)
                            End If
                        End If
                    End If
                    If Not (m_SGFC Is Nothing) Then
                        txtSGData.Text = m_pSGFormProps.SourceDataSetPath
                        Call PopulateFields()
                        If cbxSGKeyFld.Items.Count > 0 Then
                            nCntr = 0
                            Do Until nCntr > cbxSGKeyFld.Items.Count - 1
                                If UCase(m_pSGFormProps.SGKeyFld) = UCase(GetItemString(cbxSGKeyFld, nCntr)) Then
                                    Exit Do
                                End If
                                nCntr = nCntr + 1
                            Loop 
                            cbxSGKeyFld.SelectedIndex = nCntr
                        End If
                        If cbxOptimal.Items.Count > 0 Then
                            nCntr = 0
                            If Len(m_pSGFormProps.OptFld) > 0 Then
                                Do Until nCntr > cbxOptimal.Items.Count - 1
                                    If UCase(m_pSGFormProps.OptFld) = UCase(GetItemString(cbxOptimal, nCntr)) Then
                                        Exit Do
                                    End If
                                    nCntr = nCntr + 1
                                Loop 
                            End If
                            cbxOptimal.SelectedIndex = nCntr
                        End If
                        If cbxUniverse.Items.Count > 0 Then
                            nCntr = 0
                            If Len(m_pSGFormProps.UnivFld) > 0 Then
                                Do Until nCntr > cbxUniverse.Items.Count - 1
                                    If UCase(m_pSGFormProps.UnivFld) = UCase(GetItemString(cbxUniverse, nCntr)) Then
                                        Exit Do
                                    End If
                                    nCntr = nCntr + 1
                                Loop 
                            End If
                            cbxUniverse.SelectedIndex = nCntr
                        End If
                    End If
                End If
            Else
                ' No Dx extension: the form gets new properties and controls that follow the
                ' checkbox.
                m_pSGFormProps = New ISGFormProperties

                If (chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked) Then
                    m_bSingleDataSource = False
                    cbxUniverse.Enabled = False
                    cbxOptimal.Enabled = False
                    lblUniverse.Enabled = False
                    lbOptimal.Enabled = False
                    Frame3.Enabled = False
                Else
                    m_bSingleDataSource = True
                    cbxUniverse.Enabled = True
                    cbxOptimal.Enabled = True
                    lblUniverse.Enabled = True
                    lbOptimal.Enabled = True
                    Frame3.Enabled = True
                End If
            End If
            ' On the ArcMap path the user may always pick a plan workspace.
            cmdPlanWorkspace.Enabled = True
        End If

        ' Counted after all of Load's own selections, so only later type changes clear the loaded
        ' source; an error above jumps past this line.
        m_nTypeClicked = m_nTypeClicked + 1

        GoTo CleanUp
ErrorHandler: 
        MsgBox("Error in Form_Activate. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Activate Form")

CleanUp: 
		pDataset = Nothing
		pFeatureWorkspace = Nothing
		
	End Sub
	''' <summary>
	''' Opens the POLYGON feature class of coverage sInName in folder sPathName by building names
	''' rather than opening a workspace. It makes a workspace name with the ArcInfo workspace
	''' factory and a feature dataset name for the coverage, then scans its subset names for a
	''' feature class named POLYGON, trimmed and compared without case. If none is found, opening
	''' Nothing raises an error; the handler shows it and the function returns Nothing.
	''' </summary>
	Private Function GetFCFromCoverage(ByVal sPathName As String, ByVal sInName As String) As IFeatureClass

        Dim pWSName As IWorkspaceName
        Dim pDSName As IDatasetName
        Dim pName As IName
        Dim p_SGName As IDatasetName
        Dim pEnumDSName As IEnumDatasetName
        Dim pOutFC As IFeatureClass

        On Error GoTo ErrorHandler
        GetFCFromCoverage = Nothing

        pWSName = New WorkspaceName
        pWSName.PathName = sPathName

        'find sInName
        pWSName.WorkspaceFactoryProgID = "esriDataSourcesFile.ArcInfoWorkspaceFactory.1"
        pDSName = New FeatureDatasetName
        pDSName.Name = sInName
        pDSName.WorkspaceName = pWSName

        'Determine if the polygon feature class is in the feature dataset
        pEnumDSName = pDSName.SubsetNames
        pEnumDSName.Reset()
        p_SGName = pEnumDSName.Next
        Do Until p_SGName Is Nothing
            If TypeOf p_SGName Is IFeatureClassName Then
                If Trim(UCase(p_SGName.Name)) = "POLYGON" Then
                    Exit Do
                End If
            End If
            p_SGName = pEnumDSName.Next
        Loop

        pName = p_SGName
        pOutFC = pName.Open
        GetFCFromCoverage = pOutFC

        pWSName = Nothing
        pDSName = Nothing
        pOutFC = Nothing
        p_SGName = Nothing
        pEnumDSName = Nothing
        pName = Nothing

        Exit Function
ErrorHandler: 
        MsgBox("Error in GetFCFromCoverage. Error number: " _
            & Err.Number & ". Description: " & Err.Description)
    End Function
    ''' <summary>
    ''' Hides the form first; the Cancel value is passed back unchanged, so closing goes ahead.
    ''' </summary>
    Private Sub frmSourceGeography_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Me.Visible = False
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub frmSourceGeography_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'so form will clean up properly - form does not reinitialize when opened
        m_SGFC = Nothing
        ' Only object references are released. Flags and counters such as m_nTypeClicked,
        ' m_bCancelled and m_bAddSource keep their values.
        m_pWorkspace = Nothing
        m_pSourceWS = Nothing
        m_pDxExtension = Nothing
        m_pApp = Nothing
        m_pWorkspaceFactory = Nothing
        m_pDxExtension = Nothing
        m_pSGFormProps = Nothing
        m_pGxExt = Nothing
        m_pSWPropertySet = Nothing
    End Sub
    ''' <summary>
    ''' Copies the form's fields and control texts into m_pSGFormProps and hands the object to the
    ''' extension that gives it back to Load next time: the Dx extension on the ArcMap path, the Gx
    ''' help extension on the wizard path. Texts are saved as shown, including names changed by
    ''' PopulateFields. An error, such as a missing properties object, shows a message and skips the
    ''' remaining assignments.
    ''' </summary>
    Private Sub PopulateSGFormProps()

        On Error GoTo ErrorHandler

        m_pSGFormProps.SourceDataSetName = m_sInSGName
        m_pSGFormProps.SWPropertySet = m_pSWPropertySet
        m_pSGFormProps.SourceDataSetPath = txtSGData.Text
        m_pSGFormProps.Description = txtSGDesc.Text
        m_pSGFormProps.SGName = txtSGName.Text
        m_pSGFormProps.SGSourceType = cbxSGType.Text
        m_pSGFormProps.nSumOptFldVal = m_nSumOpti
        m_pSGFormProps.nSumUnivFldVal = m_nSumUniv
        m_pSGFormProps.OptFld = cbxOptimal.Text
        m_pSGFormProps.PlanWSPath = txtPlanWorkspace.Text
        m_pSGFormProps.SDEData = m_bSDEData
        m_pSGFormProps.SGKeyFld = cbxSGKeyFld.Text
        m_pSGFormProps.SGNameID = m_nSGNameID
        m_pSGFormProps.SingleSource = m_bSingleDataSource
        m_pSGFormProps.UnivFld = cbxUniverse.Text
        If m_bCallFromArcMap Then
            m_pDxExtension.SGFormProperties = m_pSGFormProps
        Else
            m_pGxExt.PlanSGProps = m_pSGFormProps
        End If
        Exit Sub
ErrorHandler: 
        MsgBox("Error in PopulateSGFormProps. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Populate SG Form")
    End Sub
    ''' <summary>
    ''' Rebuilds all three lists from the fields of m_SGFC, which must be set. Key candidates are
    ''' integer, small integer or string fields that Utilities.FieldUnique accepts. In single-source
    ''' mode only, universe and optimal candidates are integer, small integer or double fields whose
    ''' shown name differs, ignoring case, from the current key text.
    ''' </summary>
    Private Sub PopulateFields()

        Dim i As Short
        Dim sFieldName As String

        cbxSGKeyFld.Items.Clear()
        cbxUniverse.Items.Clear()
        cbxOptimal.Items.Clear()


        For i = 0 To CShort(m_SGFC.Fields.FieldCount - 1)
            sFieldName = m_SGFC.Fields.Field(i).Name
            ' Shown names have # and - replaced by _, e.g. POP-2000 is listed as POP_2000; later
            ' lookups by the selected text use this form.
            If InStr(sFieldName, "#") > 0 Then
                sFieldName = Replace(sFieldName, "#", "_")
            End If
            If InStr(sFieldName, "-") > 0 Then
                sFieldName = Replace(sFieldName, "-", "_")
            End If

            'integer or string
            If m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeInteger Or _
               m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeSmallInteger Or _
               m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeString Then
                If Utilities.FieldUnique(m_SGFC, i) = True Then
                    cbxSGKeyFld.Items.Add(sFieldName)
                End If
            End If

            'For universe and optimal cbx, this if statement limits to numeric fields other than the key field
            If m_bSingleDataSource = True Then
                If m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeInteger Or _
                   m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeSmallInteger Or _
                   m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeDouble Then
                    If UCase(sFieldName) <> UCase(cbxSGKeyFld.Text) Then
                        cbxUniverse.Items.Add(sFieldName)
                        cbxOptimal.Items.Add(sFieldName)
                    End If
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Refills only the universe and optimal lists with numeric fields, using the same name
    ''' replacement as PopulateFields but without excluding the key. The key handler removes the key
    ''' the next time the key selection changes. Called from the checkbox handler after
    ''' m_bSingleDataSource is set True.
    ''' </summary>
    Private Sub PopulateUnivOptiFlds()

        Dim i As Short
        Dim sFieldName As String

        cbxUniverse.Items.Clear()
        cbxOptimal.Items.Clear()

        For i = 0 To CShort(m_SGFC.Fields.FieldCount - 1)
            sFieldName = m_SGFC.Fields.Field(i).Name
            If InStr(sFieldName, "#") > 0 Then
                sFieldName = Replace(sFieldName, "#", "_")
            End If
            If InStr(sFieldName, "-") > 0 Then
                sFieldName = Replace(sFieldName, "-", "_")
            End If
            If m_bSingleDataSource = True Then
                If m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeInteger Or _
                   m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeSmallInteger Or _
                   m_SGFC.Fields.Field(i).Type = esriFieldType.esriFieldTypeDouble Then
                    cbxUniverse.Items.Add(sFieldName)
                    cbxOptimal.Items.Add(sFieldName)
                End If
            End If
        Next
    End Sub

End Class
