' Defines two ArcMap toolbar commands in the "Districting Tools" category. Each keeps the
' application passed as the hook in OnCreate and fetches the districting extension through
' Utilities.GetPlanProperties. Enabled uses that extension to allow the command only while the
' extension is enabled and no edit session is started. Until OnCreate has run the extension is
' Nothing, so both commands report disabled. CCreateNewPlan hands the current document and focus
' map to a PlanFactoryGen that builds the plan, while CreateDXWorkspace only opens the workspace
' dialog.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.SystemUI

#Region "CCreateNewPlan"

''' <summary>
''' The Guid fixes the COM class identity under which this command is registered, and the ProgId
''' gives it a readable name.
''' </summary>
<ProgId("garnoVan.CCreateNewPlan")>
<Guid("25706861-BC59-40b7-93DE-9AA7C08D1F63")>
Public Class CCreateNewPlan

  Implements ICommand

#Region "Class Level Variables"
  Private m_pApp As IApplication
  Private m_pFWS As IFeatureWorkspace
  Private m_pWorkspace As IWorkspace
  Private m_pMxDoc As IMxDocument
  Private m_pMap As IMap
  Private m_pPlanProperties As esriDistGenPlan.IPlanProperties
  Private m_pPlanFactoryProps As IPlanFactoryProps
  Private m_pPlan As esriDistGenPlan.IPlan
  Private m_pPlanWorkspace As esriDistGenDBM.PlanWorkspace
  Private m_pDxProperties As esriDistGenDx.IDxProperties
  ''' <summary>
  ''' Set in OnCreate and read only by Enabled, which casts it to IExtensionConfig and to IDxEdit,
  ''' so the object returned by GetPlanProperties must support both interfaces.
  ''' </summary>
  Private m_pDxExtension As esriDistGenDx.IDxExtension
  Private m_sCategory As String
  Private m_iSymbologyType As Integer
  Private m_iFillType As Integer
  Private m_pDxAdmin As esriDistGenDBM.DxAdmin_ado
  Private m_bFinished As Boolean

  Private Const c_sModuleFileName As String = _
      "C:\Prjs\AIDistricting\Source\PlanFactory\CCreateNewPlan.cls"
#End Region

  Public Sub New()
    MyBase.New()

  End Sub

  ''' <summary>
  ''' Sets the held interface references to Nothing so that the COM objects behind them can be
  ''' released.
  ''' </summary>
  Private Sub Class_Terminate_Renamed()

    m_pApp = Nothing
    m_pFWS = Nothing
    m_pWorkspace = Nothing
    m_pMxDoc = Nothing
    m_pMap = Nothing
    m_pPlanFactoryProps = Nothing
    m_pPlan = Nothing
    m_pPlanWorkspace = Nothing
    m_pDxProperties = Nothing
    m_pDxExtension = Nothing
    m_pDxAdmin = Nothing

  End Sub

  Private ReadOnly Property ICommand_Bitmap() As Integer Implements ICommand.Bitmap
    Get

      Return 0

    End Get
  End Property

  Private ReadOnly Property ICommand_Caption() As String Implements ICommand.Caption
    Get

      Return "Create New Plan..."

    End Get
  End Property

  Private ReadOnly Property ICommand_Category() As String Implements ICommand.Category
    Get

      Return "Districting Tools"

    End Get
  End Property

  Private ReadOnly Property ICommand_Checked() As Boolean Implements ICommand.Checked
    Get

      ' Nothing converted to Boolean is False, so the command is never drawn as checked.
      Return Nothing

    End Get
  End Property

  Private ReadOnly Property ICommand_Enabled() As Boolean Implements ICommand.Enabled
    Get

      ' Stays False. Any path that does not reach the inner Return True falls through to it.
      Dim bEnabled As Boolean = False

      ' Three checks in order: the extension exists, it is enabled, and its edit state is not
      ' started. For example, an enabled extension with an edit session started gives False, and
      ' the same extension with no edit session gives True.
      If Not (m_pDxExtension Is Nothing) Then
        If CType(m_pDxExtension, IExtensionConfig).State = esriExtensionState.esriESEnabled Then
          If Not CType(m_pDxExtension, esriDistGenDx.IDxEdit).EditState = esriDistGenDx.esriDxEditState.esriDxBDS_EditStarted Then
            Return True
          End If
        End If
      End If

      Return bEnabled

    End Get
  End Property

  Private ReadOnly Property ICommand_HelpContextID() As Integer Implements ICommand.HelpContextID
    Get

      ' Both commands return this context ID with the same help file, so both open the same help
      ' topic.
      Return 1003

    End Get
  End Property

  Private ReadOnly Property ICommand_HelpFile() As String Implements ICommand.HelpFile
    Get

      ' Read from shared module state at each call, so a help path set after OnCreate is still
      ' picked up.
      Return InitMain.g_sHelpFile

    End Get
  End Property

  Private ReadOnly Property ICommand_Message() As String Implements ICommand.Message
    Get

      Return "Create a new plan."

    End Get
  End Property

  Private ReadOnly Property ICommand_Name() As String Implements ICommand.Name
    Get

      Return "Create_New_Plan"

    End Get
  End Property

  Private ReadOnly Property ICommand_Tooltip() As String Implements ICommand.Tooltip
    Get

      Return "Create New Plan"

    End Get
  End Property

  ''' <summary>
  ''' Passes the document and its focus map as they are at click time, since the user may have
  ''' opened another document or changed the map since OnCreate. CallFromArcMap is set before
  ''' MakeNewPlan runs.
  ''' </summary>
  Private Sub ICommand_OnClick() Implements ICommand.OnClick

    Dim pPlanFactory As PlanFactoryGen
    m_pMxDoc = Me.m_pApp.Document
    m_pMap = Me.m_pMxDoc.FocusMap
    pPlanFactory = New PlanFactoryGen()
    pPlanFactory.CallFromArcMap = True
    pPlanFactory.CurrApp = Me.m_pApp
    pPlanFactory.Map = Me.m_pMap
    pPlanFactory.MxDoc = Me.m_pMxDoc
    pPlanFactory.MakeNewPlan()

  End Sub

  ''' <summary>
  ''' Runs once when ArcMap creates the command. The document and its focus map read here are read
  ''' again at each click.
  ''' </summary>
  Private Sub ICommand_OnCreate(ByVal hook As Object) Implements ICommand.OnCreate

    ' The hook is assigned without an explicit cast, so a hook that is not an IApplication fails
    ' here at run time.
    m_pApp = hook
    m_pMxDoc = Me.m_pApp.Document
    m_pMap = Me.m_pMxDoc.FocusMap

    ' Enabled tests this value. If it is Nothing, the command stays disabled for the life of the
    ' instance.
    m_pDxExtension = Utilities.GetPlanProperties(m_pApp)

    Return

  End Sub

End Class

#End Region

#Region "CreateDXWorkspace"

''' <summary>
''' Only a ProgId is given here, with no explicit Guid attribute.
''' </summary>
<ProgId("CreateDXWorkspace_NET.CreateDXWorkspace")>
Public Class CreateDXWorkspace


  Implements ESRI.ArcGIS.SystemUI.ICommand
  Private m_pApp As ESRI.ArcGIS.Framework.IApplication
  Private m_pDxExtension As esriDistGenDx.IDxExtension

  Sub New()
    MyBase.New()
  End Sub

  Private Sub Class_Terminate_Renamed()
    m_pDxExtension = Nothing
    m_pApp = Nothing
  End Sub

  Private ReadOnly Property ICommand_Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
    Get

      Return 0

    End Get
  End Property

  Private ReadOnly Property ICommand_Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
    Get

      Return "Create Plan Workspace..."

    End Get
  End Property

  Private ReadOnly Property ICommand_Category() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Category
    Get

      Return "Districting Tools"

    End Get
  End Property

  Private ReadOnly Property ICommand_Checked() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Checked
    Get

      Return Nothing

    End Get
  End Property


  ''' <summary>
  ''' Applies the same rule as CCreateNewPlan: the extension must exist and be enabled, and no edit
  ''' session may be started.
  ''' </summary>
  Private ReadOnly Property ICommand_Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
    Get

      Dim bEnabled As Boolean = False

      If Not (m_pDxExtension Is Nothing) Then
        If CType(m_pDxExtension, IExtensionConfig).State = esriExtensionState.esriESEnabled Then
          If Not CType(m_pDxExtension, esriDistGenDx.IDxEdit).EditState = esriDistGenDx.esriDxEditState.esriDxBDS_EditStarted Then
            Return True
          End If
        End If
      End If

      Return bEnabled

    End Get
  End Property

  Private ReadOnly Property ICommand_HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
    Get

      Return 1003

    End Get
  End Property

  Private ReadOnly Property ICommand_HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
    Get

      Return InitMain.g_sHelpFile

    End Get
  End Property

  Private ReadOnly Property ICommand_Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
    Get

      Return "Create plan workspace."

    End Get
  End Property

  Private ReadOnly Property ICommand_Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
    Get

      ' Differs from the other command's internal name, so the two can be told apart when the
      ' framework looks commands up by name.
      Return "CreateDXWS"

    End Get
  End Property

  Private ReadOnly Property ICommand_Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
    Get

      Return "Create plan workspace"

    End Get
  End Property

  ''' <summary>
  ''' Passes nothing from the application or the extension to the form, so the dialog works
  ''' independently of the current map.
  ''' </summary>
  Private Sub ICommand_OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick

    Dim pForm As frmDXWorkspace
    pForm = New frmDXWorkspace
    ' ShowDialog blocks until the user closes the form. A form shown modally is not disposed on
    ' close, so Dispose must follow.
    pForm.ShowDialog()
    pForm.Dispose()
    pForm = Nothing

  End Sub

  Private Sub ICommand_OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate

    m_pApp = hook
    ' Unlike CCreateNewPlan, no document or map is read here, because OnClick needs neither.
    m_pDxExtension = Utilities.GetPlanProperties(m_pApp)

    Return

  End Sub

End Class
#End Region
