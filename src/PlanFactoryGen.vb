' Creates a new district plan: it collects plan settings through a wizard or form, then builds the
' plan's tables in the geodatabase and records the plan. Once the dialog finishes without cancel,
' it runs a fixed sequence: a new ID, the plan feature class, a selected-features table, and a
' plan table seeded with one unassigned row per geography unit. It then adds three statistics
' query definitions, writes the plan XML, adds a row to DX_PLAN_DATA and saves a map document.
' With CallFromArcMap True it works through the Dx extension and the open document: it clears the
' map, loads data, and sets renderers, extent and symbology. Otherwise it needs Workspace (or
' DatabasePath) set first and only makes the plan active. m_pFWS and m_pWorkspace are shared by
' the private helpers during MakeNewPlan and are cleared when it returns.
Imports System.IO
Imports garnoVan.Utilities
Imports System.Xml
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.Win32

Imports esriDistGenPlan
Imports esriDistGenDBM
Imports esriDistGenDW

Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Framework
Imports esriSystem = ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.DataManagementTools

Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.ArcMapUI

Imports esriDistGenDx
Imports esriDistWZF
Imports ESRI.ArcGIS.Carto

Imports ESRI.ArcGIS.ADF

Imports ESRI.ArcGIS.Geometry

<System.Runtime.InteropServices.ProgId("PlanFactoryGen_NET.PlanFactoryGen"), _
System.Runtime.InteropServices.Guid("AD447B25-2291-4630-AA52-978792691603")> _
Public Class PlanFactoryGen

#Region "Class Member Variables"
    Private m_pApp As IApplication
    ''' <summary>
    ''' Feature-workspace view of the plan database, assigned in MakeNewPlan once the workspace is
    ''' known. CreateDXPlanTable, InitDXPlanTable and RegisterToPlanDataTable all open tables
    ''' through it.
    ''' </summary>
    Private m_pFWS As IFeatureWorkspace
    Private m_pMxDoc As IMxDocument
    Private m_pWorkspace As IWorkspace
    Private m_pMap As IMap
    Private m_pPlan As IPlan
    ''' <summary>
    ''' Set to "District" by MakeNewPlan and handed to UpdatePlanRenderer in PlanSetup.
    ''' </summary>
    Private m_sCategory As String
    ''' <summary>
    ''' MakeNewPlan sets this to 1 and m_iFillType to 0, then copies both into the Dx properties and
    ''' into the new plan's properties.
    ''' </summary>
    Private m_iSymbologyType As Integer
    Private m_iFillType As Integer
    Private m_pDxAdmin As DxAdmin_ado
    ''' <summary>
    ''' True only when the wizard or form closed without WizCanceled; every creation step in
    ''' MakeNewPlan is skipped when it is False.
    ''' </summary>
    Private m_bFinished As Boolean
    ''' <summary>
    ''' Chooses between the ArcMap path (extension, open document, map reload) and the standalone
    ''' path (caller-supplied workspace, empty map document).
    ''' </summary>
    Private m_bArcMapCall As Boolean
    ''' <summary>
    ''' Set by the Workspace and DatabasePath setters; the ArcMap path overwrites it with the plan
    ''' workspace path. MakeNewPlan uses it to find the folder for the plan's .xml and .mxd files.
    ''' </summary>
    Private m_sCurrDBPath As String
    Private m_bUseWizard As Boolean
    Private m_pPlanProperties As IPlanProperties
    Private m_pPlanFactoryProps As IPlanFactoryProps
    Private m_pPlanWorkspace As PlanWorkspace
    Private m_pDxProperties As IDxProperties
    Private m_pDxExtension As IDxExtension
    ''' <summary>
    ''' Plan geography layer, looked up after LoadData on the ArcMap path. GetAreaOfInterest reads
    ''' it through PreparePlan, so it must be set before PreparePlan runs.
    ''' </summary>
    Private m_pPlanGeogLayer As IFeatureLayer
#End Region

#Region "Class Properties"
    Public WriteOnly Property CurrApp() As IApplication
        Set(ByVal Value As IApplication)
            m_pApp = Value
        End Set
    End Property

    Public WriteOnly Property MxDoc() As IMxDocument
        Set(ByVal Value As IMxDocument)
            m_pMxDoc = Value
        End Set
    End Property

    ''' <summary>
    ''' Value must not be Nothing, since its PathName is read. This also overwrites DatabasePath, so
    ''' set DatabasePath after Workspace if a different path is wanted.
    ''' </summary>
    Public WriteOnly Property Workspace() As IWorkspace
        Set(ByVal Value As IWorkspace)
            m_pWorkspace = Value
            m_sCurrDBPath = Value.PathName
        End Set
    End Property

    Public WriteOnly Property DatabasePath() As String
        Set(ByVal Value As String)
            m_sCurrDBPath = Value
        End Set
    End Property

    Public ReadOnly Property PlanProperties() As IPlanProperties
        Get
            PlanProperties = m_pPlanProperties
        End Get
    End Property

    Public WriteOnly Property CallFromArcMap() As Boolean
        Set(ByVal Value As Boolean)
            m_bArcMapCall = Value
        End Set
    End Property

    Public WriteOnly Property Map() As IMap
        Set(ByVal Value As IMap)
            m_pMap = Value
        End Set
    End Property

    ''' <summary>
    ''' Reflects the last MakeNewPlan call only; stays False if the user declined to close the
    ''' current plan or cancelled the dialog.
    ''' </summary>
    Public ReadOnly Property WizFinished() As Boolean
        Get
            WizFinished = m_bFinished
        End Get
    End Property

#End Region

#Region "Initialize and Terminate"
    ''' <summary>
    ''' Gives PlanProperties a non-Nothing value before MakeNewPlan is ever called.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        InitMain.Initialize()
        m_pPlanFactoryProps = New PlanFactoryProps
        m_pPlanProperties = New Plan
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
#End Region

#Region "Class Methods and Properites"
    ''' <summary>
    ''' Needs CurrApp and CallFromArcMap set first, plus MxDoc and Map for the ArcMap path, or
    ''' Workspace for the standalone path. Progress steps run in a fixed order because later steps
    ''' open tables made by earlier ones.
    ''' </summary>
    Public Sub MakeNewPlan()
        ' Category, symbology and fill type are reset, and a fresh PlanWorkspace and
        ' PlanFactoryProps are made on every call, so nothing carries over from a previous plan.
        m_sCategory = "District"
        m_iSymbologyType = 1
        m_iFillType = 0
        m_pPlanWorkspace = New PlanWorkspace
        m_pPlanFactoryProps = New PlanFactoryProps

        Dim pColl As ESRI.ArcGIS.Carto.IStandaloneTableCollection
        Dim pXMLDoc As XmlDocument
        Dim sPlanMXDPath As String
        Dim sPlanXMLFlder As String
        Dim sPlanFileName As String
        Dim sPlanName As String
        Dim varDocPath As Object
        Dim sPlanXMLFilePath As String
        Dim pWzStepMgr As IEWzStepManager
        Dim prjFilesWzCls As cWzManager
        Dim pProgDlgFact As IProgressDialogFactory
        Dim pProgDlg As IProgressDialog2
        Dim pStepProg As esriSystem.IStepProgressor
        Dim pTrackCancel As esriSystem.ITrackCancel
        Dim pNewPlanWzForm As frmNewPlan
        Dim iPlanID As Integer
        Dim bSuccess As Boolean
        Dim pPlanMgr As PlanManager

        If m_pPlanProperties Is Nothing Then m_pPlanProperties = New Plan

        pNewPlanWzForm = New frmNewPlan

        If m_bArcMapCall Then
            m_pDxExtension = GetPlanProperties(m_pApp)
            ' An open plan makes the extension valid, so the user must confirm closing it.
            ' Answering No leaves the method at once, with m_bFinished unchanged.
            If m_pDxExtension.IsValid Then
                If MsgBox("Do you really want to close the current plan and create a new plan?", MsgBoxStyle.YesNo, "Create New Plan") = MsgBoxResult.Yes Then
                    SaveCurrentEdits()

                    ' Saves the document of the last entry in the application's Templates
                    ' collection before the current plan is replaced.
                    m_pApp.SaveDocument(m_pApp.Templates(m_pApp.Templates.Count - 1))
                Else
                    Exit Sub
                End If

            End If

            ' The extension object itself serves as the Dx properties, and the plan properties
            ' point at its Plan. Values entered in the dialog therefore land directly in the
            ' extension's plan.
            m_pDxProperties = m_pDxExtension
            m_pPlanProperties = m_pDxExtension.Plan
            m_pPlan = m_pDxExtension.Plan

            m_pDxProperties.SymbologyType = m_iSymbologyType
            m_pDxProperties.FillType = m_iFillType

            ' UseWizard picks the multi-step wizard manager; otherwise the single frmNewPlan
            ' dialog collects the same properties.
            If m_pDxProperties.UseWizard Then
                prjFilesWzCls = New cWzManager
                pWzStepMgr = prjFilesWzCls

                prjFilesWzCls.planProps = m_pPlanProperties
                prjFilesWzCls.PlanFactoryProps = m_pPlanFactoryProps
                prjFilesWzCls.App = m_pApp
                prjFilesWzCls.ArcMapCall = True

                pWzStepMgr.ShowWizard()

                pWzStepMgr = Nothing
                prjFilesWzCls = Nothing

                m_bFinished = Not m_pPlanFactoryProps.WizCanceled

            Else
                ' Ideal population starts at 0 so the form shows no value left from the
                ' extension's previous plan.
                m_pPlanProperties.IdealPop = 0
                pNewPlanWzForm.planProps = m_pPlanProperties
                pNewPlanWzForm.PlanFactoryProps = m_pPlanFactoryProps
                pNewPlanWzForm.App = m_pApp

                pNewPlanWzForm.ShowDialog()

                m_bFinished = Not m_pPlanFactoryProps.WizCanceled
                pNewPlanWzForm.Close()
                pNewPlanWzForm = Nothing
            End If
        Else
            ' Outside ArcMap a fresh Plan is used, and the wizard also receives the workspace and
            ' database path set by the caller.
            m_pPlanProperties = New Plan
            prjFilesWzCls = New cWzManager
            pWzStepMgr = prjFilesWzCls

            prjFilesWzCls.planProps = m_pPlanProperties
            prjFilesWzCls.PlanFactoryProps = m_pPlanFactoryProps
            prjFilesWzCls.Workspace = m_pWorkspace
            prjFilesWzCls.DatabasePath = m_sCurrDBPath
            prjFilesWzCls.App = m_pApp
            prjFilesWzCls.ArcMapCall = False

            pWzStepMgr.ShowWizard()

            pWzStepMgr = Nothing
            prjFilesWzCls = Nothing

            m_bFinished = Not m_pPlanFactoryProps.WizCanceled
        End If

        pPlanMgr = New PlanManager

        If m_bFinished Then
            pProgDlgFact = New ProgressDialogFactory
            pTrackCancel = New ESRI.ArcGIS.Display.CancelTracker
            ' Cancel is disabled on the progress dialog, so once creation starts every step runs
            ' to the end.
            pStepProg = pProgDlgFact.Create(pTrackCancel, 0)

            pProgDlg = CType(pStepProg, IProgressDialog2)
            pProgDlg.CancelEnabled = False
            pProgDlg.Animation = esriProgressAnimationTypes.esriProgressSpiral

            pProgDlg.Title = "Create New Plan"
            pStepProg.MaxRange = 8
            pProgDlg.ShowDialog()

            pStepProg.Show()

            If m_bArcMapCall Then
                ' Layers and standalone tables of the previous plan are removed before the
                ' workspace is switched, so no old tables stay bound to the map.
                m_pMap.ClearLayers()
                pColl = CType(m_pMap, ESRI.ArcGIS.Carto.IStandaloneTableCollection)
                pColl.RemoveAllStandaloneTables()
                pColl = Nothing

                m_pDxAdmin = New DxAdmin_ado
                m_pDxAdmin.DXWSPath = m_pPlanProperties.PlanWorkspacePath
                m_sCurrDBPath = m_pPlanProperties.PlanWorkspacePath

                ' The workspace comes from the plan workspace path chosen in the dialog, and the
                ' extension is pointed at that same workspace.
                m_pWorkspace = m_pDxAdmin.GetDxWorkspace(m_sCurrDBPath)
                m_pFWS = m_pWorkspace
                m_pDxExtension.Workspace = m_pWorkspace
            Else
                m_pDxAdmin = New DxAdmin_ado
                m_pDxAdmin.DXWSPath = m_pPlanProperties.PlanWorkspacePath

                ' The standalone path depends on Workspace having been set before the call;
                ' m_pWorkspace is cleared at the end of every call, so it must be set again for
                ' each new plan.
                If Not m_pWorkspace Is Nothing Then
                    m_pFWS = m_pWorkspace
                Else
                    MsgBox("Error with plan database workspace.")
                    Exit Sub
                End If

            End If

            ' The new ID names every per-plan object. For ID 7 these are Dx_PlanGeog_7, DX_PLAN_7,
            ' DX_SelectedFeatures_7, and DX_STATS_CURR_7, DX_STATS_ASGN_7 and DX_STATS_PROP_7.
            iPlanID = GetNewIDNumer(m_pFWS, "DX_PLAN_NUMBER", "PLAN_NUMBER")
            m_pPlanProperties.PlanID = iPlanID
            m_pPlanProperties.PlanGeogTable = "Dx_PlanGeog_" & m_pPlanProperties.PlanID
            m_pPlanProperties.PlanTable = "DX_PLAN_" & m_pPlanProperties.PlanID
            m_pPlanProperties.ColorsXML = "<symbolcolors/>"

            pStepProg.Message = "Making plan featureclass..."
            pStepProg.Step()
            ' Order matters here: the statistics queries name DX_PLAN_<id> and
            ' DX_SelectedFeatures_<id>, so both tables are created and the plan table seeded
            ' before CreateStatsQueries runs.
            MakePlanFeatureClassGen(m_pPlanProperties, False)

            pStepProg.Message = "Getting information on the selected features..."
            pStepProg.Step()
            ' Uses m_pWorkspace, which at this point refers to the same workspace as m_pFWS on
            ' both paths.
            CreateDXSelFeatures()

            pStepProg.Message = "Creating plan table..."
            pStepProg.Step()
            CreateDXPlanTable(m_pPlanProperties.PlanTable, _
                m_pPlanProperties.SGKeyFld, _
                m_pPlanProperties.SGKeyFldType, _
                CShort(m_pPlanProperties.SGKeyFldWidth))

            InitDXPlanTable(m_pPlanProperties)

            CreateStatsQueries(m_pPlanProperties)
            m_pPlanWorkspace.UpdateDxStatsView(m_pPlanProperties)

            m_pPlanProperties.SymbologyType = m_iSymbologyType
            m_pPlanProperties.FillType = m_iFillType

            If m_bArcMapCall Then
                Dim pNewMap As ESRI.ArcGIS.Carto.Map

                ' District 0 named "Unassigned" matches the DIST_ID and DIST_NAME that
                ' InitDXPlanTable writes into every plan row.
                m_pPlanProperties.CurrentDistrictNumber = 0
                m_pPlanProperties.CurrentDistrictName = "Unassigned"

                pNewMap = m_pMxDoc.Maps.Create()
                m_pMap = m_pMxDoc.FocusMap
                ' With an earlier plan open, the focus map's layers are cleared again before
                ' LoadData fills it.
                If m_pDxExtension.IsValid Then
                    m_pMxDoc.FocusMap.ClearLayers()
                    m_pMap = m_pMxDoc.FocusMap
                End If

                ' The LoadData result is only reported after PreparePlan and CompletePlan have
                ' run.
                bSuccess = m_pPlan.LoadData(m_pMxDoc, m_pMap, m_pFWS)

                ' Must be fetched before PreparePlan, because PlanSetup zooms to this layer's area
                ' of interest.
                m_pPlanGeogLayer = GetPlanGeographyLayer(m_pApp, m_pPlanProperties)
                PreparePlan()
                m_pDxExtension.CompletePlan()
                m_pPlanProperties.DistrictsUpdated = True

                If Not bSuccess Then
                    MsgBox("Error loading data into plan.")
                End If
            Else
                m_pPlanWorkspace.ActivePlan = m_pPlanProperties
            End If

            ' Both files go in the folder GetDXMFolder returns for the current database path and
            ' share the plan name. A plan named North gets North.xml and North.mxd.
            sPlanXMLFlder = GetDXMFolder((m_sCurrDBPath))
            sPlanName = m_pPlanProperties.PlanName
            sPlanFileName = sPlanName & ".xml"
            sPlanXMLFilePath = System.IO.Path.Combine(sPlanXMLFlder, sPlanFileName)

            pPlanMgr.RecordPlanAction(PlanManager.dxPlanAction.dxPlanCreated, m_pPlanProperties, m_pPlanProperties.PlanName)

            pPlanMgr = Nothing

            ' RegisterToPlanDataTable reads sPlanXMLFilePath from disk into a blob, so it runs
            ' after SavePlanXML.
            m_pPlanWorkspace.SavePlanXML(m_pPlanProperties)

            RegisterToPlanDataTable(sPlanXMLFilePath)

            pStepProg.Message = "Saving the new document..."
            pStepProg.Step()

            sPlanFileName = sPlanName & ".mxd"
            sPlanMXDPath = System.IO.Path.Combine(sPlanXMLFlder, sPlanFileName)
            varDocPath = sPlanMXDPath

            If m_bArcMapCall Then
                m_pDxExtension.PlanWorkspace = m_pPlanWorkspace

                ' In ArcMap the open document is saved under the new .mxd path, and the extension
                ' is marked valid afterwards.
                m_pApp.SaveAsDocument(CStr(varDocPath), False)
                m_pDxExtension.IsValid = True
            Else
                ' Outside ArcMap an empty map document is saved, as GXOpenPlan makes one, and
                ' only when no file of that name exists. An existing file is kept as it is.
                If Not File.Exists(CStr(varDocPath)) Then
                    Dim pNewDoc As IDocument = New MxDocument
                    pNewDoc.Parent.SaveDocument(CStr(varDocPath))
                    pNewDoc.Parent.Shutdown()
                End If
            End If

            ' Symbology applies only to the ArcMap document; the standalone path has no map to
            ' style.
            If m_bArcMapCall Then
                SetSymbology(m_pDxProperties, m_pMxDoc, m_pPlan)
            End If

            ' The last step, then the progress dialog is hidden whether or not the ArcMap path
            ' ran.
            pStepProg.Step()
            pProgDlg.HideDialog()
            pProgDlg = Nothing
            pStepProg = Nothing
            pProgDlgFact = Nothing
            pTrackCancel = Nothing
        End If

        pColl = Nothing
        pXMLDoc = Nothing
        pWzStepMgr = Nothing
        prjFilesWzCls = Nothing
        m_pPlanGeogLayer = Nothing

        ' Both workspace references are dropped even when the dialog was cancelled, so the
        ' standalone path needs Workspace set again before the next call.
        m_pFWS = Nothing
        m_pWorkspace = Nothing
    End Sub

    ''' <summary>
    ''' Builds DX_SelectedFeatures_&lt;id&gt; with a single column, the geography key field with its
    ''' type and width, and indexes it as DX_SelectedFeatures_&lt;id&gt;_sg_idx. The assignment
    ''' statistics query joins this table by that key.
    ''' </summary>
    Private Sub CreateDXSelFeatures()
        Dim sSel_TableName, sSel_Index As String
        Dim pFldDefs As FieldDefs

        pFldDefs = New FieldDefs

        ' FieldDefs takes the field type as the string form of the esriFieldType integer value.
        pFldDefs.Add(m_pPlanProperties.SGKeyFld, CStr(CInt(m_pPlanProperties.SGKeyFldType)), m_pPlanProperties.SGKeyFldWidth)

        sSel_TableName = "DX_SelectedFeatures_" & m_pPlanProperties.PlanID
        CreateNewTable(sSel_TableName, m_pWorkspace, pFldDefs)

        sSel_Index = "DX_SelectedFeatures_" & m_pPlanProperties.PlanID & "_sg_idx"
        AddIndexToTable(sSel_TableName, m_pWorkspace, sSel_Index, m_pPlanProperties.SGKeyFld)

        pFldDefs = Nothing
    End Sub

    ''' <summary>
    ''' Creates DX_PLAN_&lt;id&gt; with the key field and the district, proposal, lock and name
    ''' columns, then indexes the key. For a key field KEY and ID 7, this gives the table DX_PLAN_7
    ''' and the index DX_PLAN_7_sg_idx.
    ''' </summary>
    Private Sub CreateDXPlanTable(ByVal sPlanTableName As String, _
                                    ByVal sSGKeyFld As String, _
                                    ByVal nFldType As Short, _
                                    ByRef nFldWidth As Short)
        Dim sPlanIDxName As String
        Dim pNewFDefs As FieldDefs

        pNewFDefs = New FieldDefs

        pNewFDefs.Add(sSGKeyFld, CStr(CInt(nFldType)), nFldWidth)
        ' DIST_ID and PROP_ID are integer fields of width 10. LOCK_STATUS holds 8 characters,
        ' enough for "UNLOCKED", and the name fields hold 30.
        pNewFDefs.Add("DIST_ID", CStr(CInt(esriFieldType.esriFieldTypeInteger)), 10)
        pNewFDefs.Add("PROP_ID", CStr(CInt(esriFieldType.esriFieldTypeInteger)), 10)
        pNewFDefs.Add("LOCK_STATUS", CStr(CInt(esriFieldType.esriFieldTypeString)), 8)
        pNewFDefs.Add("DIST_NAME", CStr(CInt(esriFieldType.esriFieldTypeString)), 30)
        pNewFDefs.Add("PROP_NAME", CStr(CInt(esriFieldType.esriFieldTypeString)), 30)

        CreateNewTable(sPlanTableName, m_pFWS, pNewFDefs)

        sPlanIDxName = sPlanTableName & "_sg_idx"
        AddIndexToTable(sPlanTableName, m_pFWS, sPlanIDxName, sSGKeyFld)

        pNewFDefs = Nothing
    End Sub

    ''' <summary>
    ''' The properties passed in are the ones used here; the class field m_pPlanProperties is
    ''' not read.
    ''' </summary>
    Private Sub InitDXPlanTable(ByRef pPlanProps As IPlanProperties)
        Dim pPlanTable As ITable
        Dim pSGTbl As ITable
        Dim pSGCur As ICursor
        Dim pPlanRowBuf As IRowBuffer
        Dim pInsertCur As ICursor
        Dim pSGRow As IRow

        ' Opens both tables through m_pFWS, so MakeNewPlan must have set it first.
        pPlanTable = m_pFWS.OpenTable(pPlanProps.PlanTable)
        pSGTbl = m_pFWS.OpenTable(pPlanProps.CensusGeogTable)
        ' A recycling search cursor reuses one row object, so each key value is copied into the
        ' buffer before NextRow is called again.
        pSGCur = pSGTbl.Search(Nothing, True)
        ' The insert cursor is opened with buffering on.
        pInsertCur = pPlanTable.Insert(True)

        'Step thru each SG
        pSGRow = pSGCur.NextRow
        ' One row buffer is reused for every insert; each of the six fields is written on every
        ' pass, so no value carries over from the previous row.
        pPlanRowBuf = pPlanTable.CreateRowBuffer
        ' One plan row per geography row. 1,200 geography rows give 1,200 plan rows, all with
        ' DIST_ID 0, PROP_ID 0, "UNLOCKED" and "Unassigned" names.
        Do While Not pSGRow Is Nothing
            pPlanRowBuf.Value(pPlanRowBuf.Fields.FindField(pPlanProps.SGKeyFld)) = pSGRow.Value(pSGRow.Fields.FindField(pPlanProps.SGKeyFld))
            pPlanRowBuf.Value(pPlanRowBuf.Fields.FindField("DIST_ID")) = 0
            pPlanRowBuf.Value(pPlanRowBuf.Fields.FindField("PROP_ID")) = 0
            pPlanRowBuf.Value(pPlanRowBuf.Fields.FindField("LOCK_STATUS")) = "UNLOCKED"
            pPlanRowBuf.Value(pPlanRowBuf.Fields.FindField("DIST_NAME")) = "Unassigned"
            pPlanRowBuf.Value(pPlanRowBuf.Fields.FindField("PROP_NAME")) = "Unassigned"

            pInsertCur.InsertRow(pPlanRowBuf)
            pSGRow = pSGCur.NextRow
        Loop

        ' Both cursors are released with FinalReleaseComObject as soon as the loop ends, rather
        ' than left for garbage collection.
        If Not pInsertCur Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pInsertCur) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pInsertCur)
        End If

        If Not pSGCur Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pSGCur) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pSGCur)
        End If
        pPlanTable = Nothing
        pSGTbl = Nothing
        pInsertCur = Nothing
        pPlanRowBuf = Nothing
        pSGCur = Nothing
        pSGRow = Nothing
    End Sub

    ''' <summary>
    ''' Runs only on the ArcMap path after LoadData. It relies on m_pFWS, m_pPlanGeogLayer,
    ''' m_pDxExtension and m_pPlanWorkspace being set by MakeNewPlan.
    ''' </summary>
    Private Sub PreparePlan()
        If m_pFWS Is Nothing Then
            MsgBox("No Workspace")
            Exit Sub
        End If

        PlanSetup()

        DisplayCaption(m_pApp, m_pPlanProperties)

        ' The extension and the plan workspace both get the same plan object, so later edits and
        ' statistics refer to one plan.
        m_pDxExtension.Plan = m_pPlan

        m_pPlanWorkspace.ActivePlan = m_pPlan

        Dim pDxEdit As IDxEdit

        Dim pPlanStats As PlanStatistics

        pDxEdit = m_pDxExtension
        ' The statistics object works from the new plan properties and uses transactions only when
        ' the extension has undo/redo enabled. It is attached to the extension before the forms
        ' are populated.
        pPlanStats = New PlanStatistics
        pPlanStats.CurrPlanProps = m_pPlanProperties
        pPlanStats.EnableTransactions = pDxEdit.EnableUndoRedo
        m_pDxExtension.PlanStatistics = pPlanStats
        pPlanStats.PopulateAllStatsForm()

        ' Populate the stats dockable window
        Dim pCurrStatsDW As esriDistGenDW.DockWinChart
        pCurrStatsDW = New esriDistGenDW.DockWinChart
        pCurrStatsDW.ForceUpdateChart("Current Statistics")

        ' Marks the extension as holding a usable plan, so a later MakeNewPlan asks before
        ' replacing it.
        m_pDxExtension.IsValid = True
    End Sub

    Private Sub PlanSetup()
        ' Renderers are set before the extent changes, so the single refresh below draws the new
        ' symbology.
        UpdatePlanRenderer(m_sCategory, m_pDxProperties, m_pPlan, m_pPlanProperties)

        UpdateSourceRenderer(m_pPlan)

        m_pMxDoc.ActiveView.Extent = GetAreaOfInterest()
        m_pMxDoc.UpdateContents()
        m_pMxDoc.ActiveView.Refresh()
    End Sub

    ''' <summary>
    ''' Pads the layer's area of interest by 5% of its width and height on each side. An extent from
    ''' X 1000 to 3000 (width 2000) becomes 900 to 3100, 10% wider overall.
    ''' </summary>
    Private Function GetAreaOfInterest() As IEnvelope
        'Returns a little larger extent than AOI of the plan features

        Dim pEnvelope As IEnvelope
        Dim pRetEnv As IEnvelope
        Dim pPlanGeoDataset As IGeoDataset
        Dim dWidth As Double
        Dim dHeight As Double

        pRetEnv = New Envelope

        pEnvelope = m_pPlanGeogLayer.AreaOfInterest

        pPlanGeoDataset = m_pPlanGeogLayer
        ' The padded envelope takes the layer's spatial reference, so it matches the map units
        ' used for the extent.
        pRetEnv.SpatialReference = pPlanGeoDataset.SpatialReference

        dWidth = pEnvelope.Width * 0.05
        dHeight = pEnvelope.Height * 0.05
        pRetEnv.XMin = pEnvelope.XMin - dWidth
        pRetEnv.YMin = pEnvelope.YMin - dHeight
        pRetEnv.XMax = pEnvelope.XMax + dWidth
        pRetEnv.YMax = pEnvelope.YMax + dHeight

        GetAreaOfInterest = pRetEnv

        pRetEnv = Nothing
        pEnvelope = Nothing
        pPlanGeoDataset = Nothing
    End Function

    ''' <summary>
    ''' Sets the label expression and text symbol on the layer's first annotation class and turns
    ''' labels on. Nothing happens when pFL is Nothing.
    ''' </summary>
    Private Sub DisplayLabels(ByRef pFL As IFeatureLayer, ByRef pTextSymbol As ESRI.ArcGIS.Display.ISymbol, ByVal sExpression As String)
        Dim pGeoFL As IGeoFeatureLayer
        Dim pAnnoProps As IAnnotateLayerPropertiesCollection
        Dim pLabelEngineProps As ILabelEngineLayerProperties
        Dim pAnnoLayerProps As IAnnotateLayerProperties
        Dim pOverPosLayerProps As IBasicOverposterLayerProperties

        pGeoFL = pFL

        If Not pFL Is Nothing Then
            pAnnoProps = pGeoFL.AnnotationProperties
            ' Item 0 is the first annotation class; only its label engine properties are changed.
            pAnnoProps.QueryItem(0, pLabelEngineProps, Nothing, Nothing)
            pLabelEngineProps.Expression = sExpression
            pAnnoLayerProps = pLabelEngineProps

            ' StrComp returns greater than 0 when the expression sorts after "Function", ignoring
            ' case, rather than only when it starts with it. "Function FindLabel" shares the
            ' prefix and is longer, so it is treated as an advanced expression.
            If StrComp(sExpression, "Function", vbTextCompare) > 0 Then
                pLabelEngineProps.IsExpressionSimple = False
                pAnnoLayerProps.DisplayAnnotation = True
                pOverPosLayerProps = New BasicOverposterLayerProperties

            Else
                pLabelEngineProps.IsExpressionSimple = True
            End If

            pLabelEngineProps.Symbol = pTextSymbol
            pGeoFL.DisplayAnnotation = True
        End If

        pAnnoProps = Nothing
        pAnnoLayerProps = Nothing
        pLabelEngineProps = Nothing
        pGeoFL = Nothing
    End Sub

    ''' <summary>
    ''' Opens the plan database with DAO and stores three saved queries that sum the enabled
    ''' variables: per district over all units, per proposal over the selected units, and per
    ''' proposal over all units. Each query keeps only rows whose universe field is above 0.
    ''' </summary>
    Private Sub CreateStatsQueries(ByRef pPlanProps As IPlanProperties)
        Dim pDAOMgr As DAOMgr
        Dim pXMLDoc As XmlDocument
        Dim pVariableNodes As XmlNodeList
        Dim pVariableNode As XmlElement

        Dim sCurrQueryDef As String
        Dim sPropQueryDef As String
        Dim sAsgnQueryDef As String
        Dim sDBPath As String
        Dim sSGTable As String
        Dim sPlanTable As String
        Dim sPlanSGFld As String
        Dim sSGFld As String
        Dim sPlanName As String
        Dim sVarNext As String
        Dim sVariableName As String
        Dim sDistrictCaption As String
        Dim iPlanID As Integer
        Dim iVarCount As Integer
        Dim sUniverseFieldName As String
        Dim sVariableSetXML As String
        Dim nFile As Integer

        pDAOMgr = New DAOMgr
        sUniverseFieldName = pPlanProps.UniverseFieldName

        sDBPath = pPlanProps.PlanWorkspacePath
        pDAOMgr.FileName = sDBPath
        pDAOMgr.OpenDB()

        ' Census geography type 1 reads its statistics from the attribute table joined on the SA
        ' key; any other type uses the geography table and the SG key. The plan table side always
        ' uses the SG key.
        If pPlanProps.CensusGeogType = 1 Then
            sSGTable = pPlanProps.CensusAttrTable
            sSGFld = pPlanProps.SAKeyFld
        Else
            sSGTable = pPlanProps.CensusGeogTable
            sSGFld = pPlanProps.SGKeyFld
        End If
        sPlanTable = pPlanProps.PlanTable
        sPlanSGFld = pPlanProps.SGKeyFld
        iPlanID = pPlanProps.PlanID
        sDistrictCaption = pPlanProps.DistrictCaption

        sVariableSetXML = pPlanProps.VarSetsXml

        pXMLDoc = New XmlDocument
        pXMLDoc.LoadXml(sVariableSetXML)

        sCurrQueryDef = ""
        sAsgnQueryDef = ""
        sPropQueryDef = ""

        sCurrQueryDef = sCurrQueryDef & "SELECT [" & sPlanTable & "].[DIST_ID] AS DIST_ID, "
        ' The name column is aliased with the plan's district caption, so that caption becomes a
        ' column header in the statistics views.
        sCurrQueryDef = sCurrQueryDef & "[" & sPlanTable & "].[DIST_NAME] AS " & sDistrictCaption & ", "

        sAsgnQueryDef = sAsgnQueryDef & "SELECT [" & sPlanTable & "].[PROP_ID] AS PROP_ID, "
        sAsgnQueryDef = sAsgnQueryDef & "[" & sPlanTable & "].[PROP_NAME] AS " & sDistrictCaption & ", "

        sPropQueryDef = sPropQueryDef & "SELECT [" & sPlanTable & "].[PROP_ID] AS PROP_ID, "
        sPropQueryDef = sPropQueryDef & "[" & sPlanTable & "].[PROP_NAME] AS " & sDistrictCaption & ", "

        ' Only var elements under the vars root whose status attribute is ON become columns, in
        ' document order.
        pVariableNodes = pXMLDoc.SelectNodes("vars/var[@status='ON']")
        If pVariableNodes.Count > 0 Then
            iVarCount = 0
            For Each pVariableNode In pVariableNodes
                iVarCount = iVarCount + 1
                sVariableName = XMLFunctions.GetAttributeValue(pVariableNode, "name")

                If Len(sVariableName) > 0 Then
                    sVarNext = XMLFunctions.GetAttributeValue(pVariableNode, "sqlpart")

                    ' The last selected node ends with a space instead of a comma. With two vars,
                    ' Sum(POP) named POP and Sum(VAP) named VAP, the list ends "Sum(POP) AS POP,
                    ' Sum(VAP) AS VAP " before FROM.
                    If iVarCount = pVariableNodes.Count Then
                        sCurrQueryDef = sCurrQueryDef & sVarNext & " AS " & sVariableName & " "
                        sAsgnQueryDef = sAsgnQueryDef & sVarNext & " AS " & sVariableName & " "
                        sPropQueryDef = sPropQueryDef & sVarNext & " AS " & sVariableName & " "
                    Else
                        sCurrQueryDef = sCurrQueryDef & sVarNext & " AS " & sVariableName & ", "
                        sAsgnQueryDef = sAsgnQueryDef & sVarNext & " AS " & sVariableName & ", "
                        sPropQueryDef = sPropQueryDef & sVarNext & " AS " & sVariableName & ", "
                    End If
                End If
            Next

            ' Each grouped row is one district, keyed by DIST_ID and DIST_NAME, summed over units
            ' with a positive universe value.
            sCurrQueryDef = sCurrQueryDef & "FROM " & sSGTable & " " & _
                            "INNER JOIN " & sPlanTable & " ON [" & sPlanTable & "].[" & _
                                sPlanSGFld & "]=[" & sSGTable & "].[" & _
                                sSGFld & "] where " & sUniverseFieldName & " > 0"
            sCurrQueryDef = sCurrQueryDef & " GROUP BY [" & sPlanTable & "].[DIST_ID], [" & _
                sPlanTable & "].[DIST_NAME]; "

            ' The assignment query first joins the selected-features table to the statistics
            ' table, then to the plan table, so it sums only currently selected units, grouped by
            ' proposal.
            sAsgnQueryDef = sAsgnQueryDef & "FROM (DX_SelectedFeatures_" & iPlanID & _
                " INNER JOIN " & sSGTable & _
                " ON [DX_SelectedFeatures_" & iPlanID & "].[" & sPlanSGFld & "]=[" & _
                sSGTable & "].[" & sSGFld & "]) INNER JOIN " & sPlanTable & " ON [" & _
                sSGTable & "].[" & sSGFld & "]=[" & _
                sPlanTable & "].[" & sPlanSGFld & "] where " & sUniverseFieldName & " > 0"
            sAsgnQueryDef = sAsgnQueryDef & " GROUP BY [" & _
                sPlanTable & "].[PROP_ID], [" & _
                sPlanTable & "].[PROP_NAME]; "

            sPropQueryDef = sPropQueryDef & "FROM " & sSGTable & " " & _
                            "INNER JOIN " & sPlanTable & " ON [" & sSGTable & "].[" & _
                                sSGFld & "]=[" & _
                                sPlanTable & "].[" & sPlanSGFld & "] where " & sUniverseFieldName & " > 0"

            sPropQueryDef = sPropQueryDef & " GROUP BY [" & sPlanTable & "].[PROP_ID], [" & _
                sPlanTable & "].[PROP_NAME]; "

        End If

        nFile = FreeFile()

        ' Each query is saved under a name ending in the plan ID, for example DX_STATS_CURR_7,
        ' alongside the plan's tables.
        pDAOMgr.CreatePermQueryDef("DX_STATS_CURR_" & pPlanProps.PlanID, sCurrQueryDef)
        pDAOMgr.CreatePermQueryDef("DX_STATS_ASGN_" & pPlanProps.PlanID, sAsgnQueryDef)
        pDAOMgr.CreatePermQueryDef("DX_STATS_PROP_" & pPlanProps.PlanID, sPropQueryDef)

        pDAOMgr.CloseDB()

        ' The current-district query becomes the plan's statistics table name.
        pPlanProps.PlanStatsTable = "DX_STATS_CURR_" & pPlanProps.PlanID

        pXMLDoc = Nothing
        pVariableNodes = Nothing
        pVariableNode = Nothing
        pDAOMgr = Nothing
    End Sub

    ''' <summary>
    ''' Only asks when the extension reports edits. Yes saves them, clears the flag and writes them
    ''' out through FileOperations; No discards them. Either way editing is stopped.
    ''' </summary>
    Private Sub SaveCurrentEdits()
        Dim pDxEdit As IDxEdit
        Dim pDxProps As IDxProperties
        Dim pFileOps As IFileOperations

        pDxEdit = m_pDxExtension
        pDxProps = m_pDxExtension
        pFileOps = New FileOperations

        If pDxEdit.HasEdits Then
            Dim nYesNo As Short

            nYesNo = MsgBox("Save Edits?", MsgBoxStyle.YesNo, "Save Edits")

            If nYesNo = MsgBoxResult.Yes Then
                pDxEdit.SaveEdits(True)
                pDxEdit.HasEdits = False
                pFileOps.SaveEdits(m_pDxExtension)
            Else
                pDxEdit.SaveEdits(False)
            End If
        End If
        pDxEdit.EditState = esriDxEditState.esriDxEditState_notEditing

        pFileOps = Nothing
        pDxProps = Nothing
        pDxEdit = Nothing
    End Sub

    ''' <summary>
    ''' Adds one DX_PLAN_DATA row with the plan ID, name, geography IDs, variable table name,
    ''' creation date, district count and the XML file as a blob. Any error shows a message box, and
    ''' the cursor is still released.
    ''' </summary>
    Private Sub RegisterToPlanDataTable(ByVal sXMLFilePath As String)
        On Error GoTo RegisterError
        Dim pPlanDataTable As ITable
        Dim pPlanXMLStream As esriSystem.IMemoryBlobStream
        Dim pInsertCur As ICursor
        Dim pRowBuf As IRowBuffer

        pPlanDataTable = m_pFWS.OpenTable("DX_PLAN_DATA")
        pPlanXMLStream = New esriSystem.MemoryBlobStream

        ' The file must already exist at sXMLFilePath; a load failure jumps to RegisterError and
        ' no row is inserted.
        pPlanXMLStream.LoadFromFile(sXMLFilePath)

        pInsertCur = pPlanDataTable.Insert(True)
        pRowBuf = pPlanDataTable.CreateRowBuffer

        pRowBuf.Value(pRowBuf.Fields.FindField("PLAN_ID")) = m_pPlanProperties.PlanID
        pRowBuf.Value(pRowBuf.Fields.FindField("PLAN_NAME")) = m_pPlanProperties.PlanName

        ' SG_NAME_ID is always stored. SA_NAME_ID is 0 unless the census geography type is 1,
        ' which also picks the DX_VARS_SA_ or DX_VARS_SG_ table name.
        pRowBuf.Value(pRowBuf.Fields.FindField("SG_NAME_ID")) = m_pPlanProperties.CensusGeogID

        If m_pPlanProperties.CensusGeogType = 1 Then
            pRowBuf.Value(pRowBuf.Fields.FindField("SA_NAME_ID")) = m_pPlanProperties.CensusAttrID
            pRowBuf.Value(pRowBuf.Fields.FindField("DX_VAR_TAB")) = "DX_VARS_SA_" & m_pPlanProperties.CensusAttrID
        Else
            pRowBuf.Value(pRowBuf.Fields.FindField("SA_NAME_ID")) = 0
            pRowBuf.Value(pRowBuf.Fields.FindField("DX_VAR_TAB")) = "DX_VARS_SG_" & m_pPlanProperties.CensusGeogID
        End If

        ' The creation date is stored as text in month/day/year form.
        pRowBuf.Value(pRowBuf.Fields.FindField("DATE_CREATED")) = VB6.Format(Now, "mm/dd/yyyy")

        pRowBuf.Value(pRowBuf.Fields.FindField("PLAN_XML")) = pPlanXMLStream
        pRowBuf.Value(pRowBuf.Fields.FindField("NUMBER_DIST")) = m_pPlanProperties.NumDistricts
        pInsertCur.InsertRow(pRowBuf)
        ' The cursor was opened with buffering, so Flush writes the row before the cursor is
        ' released.
        pInsertCur.Flush()
        GoTo RegisterExit
' After the message box, execution falls through into the cleanup below.
RegisterError:
        MsgBox("Error in RegisterToPlanDataTable. Error Number: " & Err.Number & ". Description: " & Err.Description, MsgBoxStyle.Information, "Register Plan Data Table")
RegisterExit:
        If Not pInsertCur Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pInsertCur) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pInsertCur)
        End If

        pPlanDataTable = Nothing
        pInsertCur = Nothing
        pRowBuf = Nothing
        pPlanXMLStream = Nothing
    End Sub

    ''' <summary>
    ''' Drops the references held in fields; m_pFWS, m_pWorkspace and m_pPlanProperties are not
    ''' among them.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        m_pApp = Nothing
        m_pMxDoc = Nothing
        m_pMap = Nothing
        m_pPlan = Nothing
        m_pDxAdmin = Nothing
        m_pPlanFactoryProps = Nothing
        m_pPlanWorkspace = Nothing
        m_pDxProperties = Nothing
        m_pDxExtension = Nothing
        m_pPlanGeogLayer = Nothing
    End Sub


#End Region

End Class
