Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase

Namespace Global.esriDistGenDx

  ' The map application's districting extension: current plan, workspace, display and edit state.
  <ProgId("esriDistGenDx.DxExtension")>
  Public Class DxExtension
    Implements IExtension, IExtensionConfig, IDxExtension, IDxProperties, IDxEdit

    Private m_pApp As ESRI.ArcGIS.Framework.IApplication

    Public ReadOnly Property Name As String Implements IExtension.Name
      Get
        Return "Generic Districting Extension"
      End Get
    End Property

    Public Sub Startup(ByRef initializationData As Object) Implements IExtension.Startup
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
        Return False
      End Get
    End Property

    ' Edits are written to the workspace as they are made, so there is nothing pending to save or drop.
    Public Sub SaveEdits(ByVal bSave As Boolean) Implements IDxEdit.SaveEdits
      HasEdits = False
    End Sub

  End Class

End Namespace
