Imports ESRI.ArcGIS.Geodatabase

Namespace Global.esriDistGenDx

  ''' <summary>
  ''' The extension's state as other components see it; FileOperations.SaveEdits reaches the plan
  ''' and its PlanWorkspace through this interface.
  ''' </summary>
  Public Interface IDxExtension
    Property Plan As esriDistGenPlan.IPlan
    Property Workspace As IWorkspace
    Property PGDBFile As String
    Property IsValid As Boolean
    Property PlanWorkspace As esriDistGenDBM.PlanWorkspace
    Property PlanStatistics As PlanStatistics
    Property SAFormProperties As esriDistGenPlan.ISAFormProperties
    Property SGFormProperties As esriDistGenPlan.ISGFormProperties
    Sub CompletePlan()
  End Interface

  Public Interface IDxProperties
    Property SymbologyType As Integer
    Property FillType As Integer
    Property DistrictLabels As Boolean
    Property UseWizard As Boolean
  End Interface

  Public Interface IDxEdit
    Property EditState As esriDxEditState
    Property HasEdits As Boolean
    ReadOnly Property EnableUndoRedo As Boolean
    Sub SaveEdits(ByVal bSave As Boolean)
  End Interface

  ' 0: no edit session; 1: an edit session is open; 2: inserting.
  Public Enum esriDxEditState
    ''' <summary>
    ''' Several names share each value, so they compare equal: dxEditStateNoEdit equals
    ''' esriDxEditState_notEditing, and the four names with value 1 equal one another.
    ''' </summary>
    esriDxEditState_notEditing = 0
    dxEditStateNoEdit = 0
    esriDxBDS_EditStarted = 1
    esriDxStartEdit = 1
    esriDEInEditSession = 1
    esriDxEditStateEditing = 1
    dxEditStateInsert = 2
  End Enum

  ''' <summary>
  ''' PlanRenderer implements this; Plan.LoadData fills it from the plan's symbology and fill
  ''' settings.
  ''' </summary>
  Public Interface IPlanRenderer
    Property Category As String
    Property SymbologyType As Integer
    Property FillType As Integer
    Property DisplayLabels As Boolean
    Sub Update()
  End Interface

  Public Interface ILabelRenderer
    ReadOnly Property GetLabelSymbol As ESRI.ArcGIS.Display.ITextSymbol
  End Interface

  ''' <summary>
  ''' SourceRenderer returns itself after storing the lock field.
  ''' </summary>
  Public Interface ISourceRenderer
    Function SetDefaultRenderer(ByVal sLockField As String) As ESRI.ArcGIS.Carto.IFeatureRenderer
  End Interface

  ''' <summary>
  ''' FileOperations implements this by writing the plan's XML through the extension's
  ''' PlanWorkspace, doing nothing when there is none.
  ''' </summary>
  Public Interface IFileOperations
    Sub SaveEdits(ByVal pDxExtension As IDxExtension)
  End Interface

End Namespace
