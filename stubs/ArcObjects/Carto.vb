' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Carto: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.Carto
  Public Interface IActiveView
    Property Extent As IEnvelope
    Sub PartialRefresh(phase As esriViewDrawPhase, data As Object, envelope As IEnvelope)
    Sub Refresh()
  End Interface
  Public Interface IAnnotateLayerProperties
    Property DisplayAnnotation As Boolean
  End Interface
  Public Interface IAnnotateLayerPropertiesCollection
    Sub QueryItem(Index As Integer, ByRef Item As IAnnotateLayerProperties, ByRef placedElements As IElementCollection, ByRef unplacedElements As IElementCollection)
  End Interface
  Public Interface IBasicOverposterLayerProperties
  End Interface
  Public Interface IDisplayTable
    ReadOnly Property DisplayTable As ITable
    Function SelectDisplayTable(QueryFilter As IQueryFilter, selType As esriSelectionType, selOption As esriSelectionOption, selectionContainer As IWorkspace) As ISelectionSet
  End Interface
  Public Interface IElementCollection
  End Interface
  Public Interface IFeatureLayer
    Inherits ILayer
    ReadOnly Property AreaOfInterest As IEnvelope
    Property FeatureClass As IFeatureClass
  End Interface
  Public Interface IFeatureRenderer
  End Interface
  Public Interface IGeoFeatureLayer
    Inherits IFeatureLayer
    Property AnnotationProperties As IAnnotateLayerPropertiesCollection
    Property DisplayAnnotation As Boolean
    Property Renderer As IFeatureRenderer
  End Interface
  Public Interface ILabelEngineLayerProperties
    Property Expression As String
    Property IsExpressionSimple As Boolean
    Property Symbol As ITextSymbol
  End Interface
  Public Interface ILayer
    Property Name As String
  End Interface
  Public Interface ILayerGeneralProperties
    Property LayerDescription As String
  End Interface
  ''' <summary>
  ''' This is only a small part of the real IMap, which also has members such as FeatureSelection,
  ''' SpatialReference and SelectFeature.
  ''' </summary>
  Public Interface IMap
    Sub AddLayer(Layer As ILayer)
    Sub ClearLayers()
    ReadOnly Property Layer(Index As Integer) As ILayer
    ReadOnly Property LayerCount As Integer
    Property Name As String
  End Interface
  Public Interface IMaps
    Function Create() As IMap
  End Interface
  Public Interface IStandaloneTable
    Property Name As String
    Property Table As ITable
  End Interface
  Public Interface IStandaloneTableCollection
    Sub AddStandaloneTable(table As IStandaloneTable)
    Sub RemoveAllStandaloneTables()
    ReadOnly Property StandaloneTable(Index As Integer) As IStandaloneTable
    ReadOnly Property StandaloneTableCount As Integer
  End Interface
  ''' <summary>
  ''' Only two of the host enum's phases are here; their values 2 and 8 match it.
  ''' </summary>
  Public Enum esriViewDrawPhase
    esriViewGeography = 2
    esriViewGraphics = 8
  End Enum
End Namespace
