Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase

Namespace Global.esriDistGenDx

  ' The map application's districting extension: current plan, workspace, display and edit state.
  <ProgId("esriDistGenDx.DxExtension")>
  Public Class DxExtension
    Implements IExtension, IExtensionConfig, IDxExtension, IDxProperties, IDxEdit

    ''' <summary>
    ''' Set by Startup and cleared by Shutdown; OpenPlanDocument reads the templates and document
    ''' through it, so it can only run while the extension is started.
    ''' </summary>
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication

    Public ReadOnly Property Name As String Implements IExtension.Name
      Get
        Return "Generic Districting Extension"
      End Get
    End Property

    Public Sub Startup(ByRef initializationData As Object) Implements IExtension.Startup
      ' The host passes itself as the initialization data.
      m_pApp = initializationData
      Global.garnoVan.InitMain.Initialize()
    End Sub

    Public Sub Shutdown() Implements IExtension.Shutdown
      m_pApp = Nothing
    End Sub

    Public Property State As esriExtensionState = esriExtensionState.esriESEnabled Implements IExtensionConfig.State

    Public Property Plan As esriDistGenPlan.IPlan = New esriDistGenPlan.Plan Implements IDxExtension.Plan
    Public Property Workspace As IWorkspace Implements IDxExtension.Workspace
    Public Property PGDBFile As String = "" Implements IDxExtension.PGDBFile
    Public Property IsValid As Boolean Implements IDxExtension.IsValid
    Public Property PlanWorkspace As esriDistGenDBM.PlanWorkspace Implements IDxExtension.PlanWorkspace
    Public Property PlanStatistics As PlanStatistics Implements IDxExtension.PlanStatistics
    Public Property SAFormProperties As esriDistGenPlan.ISAFormProperties Implements IDxExtension.SAFormProperties
    Public Property SGFormProperties As esriDistGenPlan.ISGFormProperties Implements IDxExtension.SGFormProperties

    ' The open document is a plan's (<plan workspace base><dxm suffix>\<plan>.mxd beside <plan>.xml): loads that plan
    ' into the document's map in place of what it held, as Open Plan does. False when it is no plan document.
    Public Function OpenPlanDocument() As Boolean
      ' The last entry in Templates is taken as the open document's path. With suffix S,
      ' "C:\data\WorkS\Plan1.mxd" gives folder "C:\data\WorkS", plan name "Plan1", base "WorkS"
      ' and workspace "C:\data\Work.mdb".
      Dim sDoc As String = m_pApp.Templates.Item(m_pApp.Templates.Count - 1)
      Dim nCut As Integer = sDoc.LastIndexOfAny({"\"c, "/"c})
      Dim sFolder As String = sDoc.Substring(0, nCut)
      Dim sPlanName As String = IO.Path.GetFileNameWithoutExtension(sDoc.Substring(nCut + 1))
      Dim nFolderCut As Integer = sFolder.LastIndexOfAny({"\"c, "/"c})
      Dim sBase As String = sFolder.Substring(nFolderCut + 1)
      ' A document whose folder name does not end with the suffix is not a plan document; False is
      ' returned before any state changes.
      If Not sBase.EndsWith(Global.garnoVan.InitMain.g_sDXMSuffix) Then Return False
      Dim sWS As String = sFolder.Substring(0, nFolderCut + 1) & sBase.Substring(0, sBase.Length - Global.garnoVan.InitMain.g_sDXMSuffix.Length) & ".mdb"
      sWS = sWS.Replace("\"c, IO.Path.DirectorySeparatorChar)

      ' Plan is a Plan instance, which implements both IPlan and IPlanProperties, so this is the
      ' same object.
      Dim pProps As esriDistGenPlan.IPlanProperties = Plan
      pProps.PlanName = sPlanName
      pProps.PlanWorkspacePath = sWS
      ' Name and path are set first because the XML file's path is built from them.
      PlanWorkspace = New esriDistGenDBM.PlanWorkspace With {.ActivePlan = pProps}
      If Not PlanWorkspace.LoadPlanXML(pProps) Then Return False
      ' LoadPlanXML may have replaced the path with the one saved in the file; the path derived
      ' from the document's location is put back, so a moved folder still opens.
      pProps.PlanWorkspacePath = sWS
      SymbologyType = pProps.SymbologyType
      FillType = pProps.FillType
      Workspace = New esriDistGenDBM.DxAdmin_ado().GetDxWorkspace(sWS)
      PGDBFile = sWS

      Dim pDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument = m_pApp.Document
      Dim pMap As ESRI.ArcGIS.Carto.IMap = pDoc.FocusMap
      ' The map is emptied before LoadData; if loading then fails, False is returned with the map
      ' left empty.
      pMap.ClearLayers()
      CType(pMap, ESRI.ArcGIS.Carto.IStandaloneTableCollection).RemoveAllStandaloneTables()
      If Not Plan.LoadData(pDoc, pMap, Workspace) Then Return False
      Global.garnoVan.SGFunctions.UpdateSourceRenderer(Plan)
      Global.garnoVan.Utilities.DisplayCaption(m_pApp, pProps)
      ' EnableUndoRedo returns False, so transactions are off for these statistics.
      PlanStatistics = New PlanStatistics With {.CurrPlanProps = pProps, .EnableTransactions = EnableUndoRedo}
      PlanStatistics.PopulateAllStatsForm()
      ' The chart reads PlanStatistics.Current, which PopulateAllStatsForm has just set, so this
      ' call has to come after it.
      Call New esriDistGenDW.DockWinChart().ForceUpdateChart("Current Statistics")
      ' Only reached when every step succeeds; earlier returns leave IsValid as it was.
      IsValid = True
      Return True
    End Function

    ' The plan layers are loaded by IPlan.LoadData; nothing else has to be selected here.
    Public Sub CompletePlan() Implements IDxExtension.CompletePlan
    End Sub

    Public Property SymbologyType As Integer = 1 Implements IDxProperties.SymbologyType
    Public Property FillType As Integer Implements IDxProperties.FillType
    Public Property DistrictLabels As Boolean = True Implements IDxProperties.DistrictLabels
    Public Property UseWizard As Boolean = True Implements IDxProperties.UseWizard

    Public Property EditState As esriDxEditState Implements IDxEdit.EditState
    Public Property HasEdits As Boolean Implements IDxEdit.HasEdits

    Public ReadOnly Property EnableUndoRedo As Boolean Implements IDxEdit.EnableUndoRedo
      Get
        ' Fixed at False; nothing here sets it otherwise.
        Return False
      End Get
    End Property

    ' Edits are written to the workspace as they are made, so there is nothing pending to save or drop.
    Public Sub SaveEdits(ByVal bSave As Boolean) Implements IDxEdit.SaveEdits
      ' HasEdits is cleared whether bSave is True or False.
      HasEdits = False
    End Sub

  End Class

End Namespace
