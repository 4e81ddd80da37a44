' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Carto: map, layers, standalone tables and label properties (nothing is drawn).
Namespace Global.ESRI.ArcGIS.Carto
  Public Class Map
    Implements IMap, IActiveView, IStandaloneTableCollection
    Private ReadOnly m_layers As New List(Of ILayer)
    Private ReadOnly m_tables As New List(Of IStandaloneTable)
    Public Property Name As String = "Layers" Implements IMap.Name
    Public Sub AddLayer(Layer As ILayer) Implements IMap.AddLayer
      m_layers.Insert(0, Layer)
    End Sub
    Public Sub ClearLayers() Implements IMap.ClearLayers
      m_layers.Clear()
    End Sub
    Public ReadOnly Property Layer(Index As Integer) As ILayer Implements IMap.Layer
      Get
        Return m_layers(Index)
      End Get
    End Property
    Public ReadOnly Property LayerCount As Integer Implements IMap.LayerCount
      Get
        Return m_layers.Count
      End Get
    End Property
    ' IActiveView
    Public Property Extent As IEnvelope Implements IActiveView.Extent
    Public Property RefreshCount As Integer
    Public Sub PartialRefresh(phase As esriViewDrawPhase, data As Object, envelope As IEnvelope) Implements IActiveView.PartialRefresh
      RefreshCount += 1
    End Sub
    Public Sub Refresh() Implements IActiveView.Refresh
      RefreshCount += 1
    End Sub
    ' IStandaloneTableCollection
    Public Sub AddStandaloneTable(table As IStandaloneTable) Implements IStandaloneTableCollection.AddStandaloneTable
      m_tables.Add(table)
    End Sub
    Public Sub RemoveAllStandaloneTables() Implements IStandaloneTableCollection.RemoveAllStandaloneTables
      m_tables.Clear()
    End Sub
    Public ReadOnly Property StandaloneTable(Index As Integer) As IStandaloneTable Implements IStandaloneTableCollection.StandaloneTable
      Get
        Return m_tables(Index)
      End Get
    End Property
    Public ReadOnly Property StandaloneTableCount As Integer Implements IStandaloneTableCollection.StandaloneTableCount
      Get
        Return m_tables.Count
      End Get
    End Property
  End Class

  Public Class Maps
    Implements IMaps
    Public ReadOnly Items As New List(Of IMap)
    Public Function Create() As IMap Implements IMaps.Create
      Dim m As New Map
      Items.Add(m)
      Return m
    End Function
  End Class

  Public Class StandaloneTable
    Implements IStandaloneTable
    Private m_name As String
    Public Property Table As ITable Implements IStandaloneTable.Table
    Public Property Name As String Implements IStandaloneTable.Name
      Get
        If m_name Is Nothing AndAlso TypeOf Table Is IDataset Then Return CType(Table, IDataset).Name
        Return m_name
      End Get
      Set(value As String)
        m_name = value
      End Set
    End Property
  End Class

  Public Class FeatureLayer
    Implements ILayer, IFeatureLayer, IGeoFeatureLayer, IDisplayTable, IGeoDataset, ILayerGeneralProperties
    Private m_name As String
    Private ReadOnly m_annoProps As New AnnotateLayerPropertiesCollection
    Public Property FeatureClass As IFeatureClass Implements IFeatureLayer.FeatureClass
    Public Property Name As String Implements ILayer.Name
      Get
        If m_name Is Nothing AndAlso TypeOf FeatureClass Is IDataset Then Return CType(FeatureClass, IDataset).Name
        Return m_name
      End Get
      Set(value As String)
        m_name = value
      End Set
    End Property
    Public ReadOnly Property AreaOfInterest As IEnvelope Implements IFeatureLayer.AreaOfInterest
      Get
        Return Extent
      End Get
    End Property
    ' IGeoFeatureLayer
    Public Property Renderer As IFeatureRenderer Implements IGeoFeatureLayer.Renderer
    Public Property DisplayAnnotation As Boolean Implements IGeoFeatureLayer.DisplayAnnotation
    ''' <summary>
    ''' The setter ignores its value in this stub, unlike ArcObjects, where assigning a collection
    ''' replaces the layer's label classes.
    ''' </summary>
    Public Property AnnotationProperties As IAnnotateLayerPropertiesCollection Implements IGeoFeatureLayer.AnnotationProperties
      Get
        Return m_annoProps
      End Get
      Set(value As IAnnotateLayerPropertiesCollection)
      End Set
    End Property
    ' ILayerGeneralProperties
    Public Property LayerDescription As String Implements ILayerGeneralProperties.LayerDescription
    ' IGeoDataset
    Public ReadOnly Property Extent As IEnvelope Implements IGeoDataset.Extent
      Get
        If TypeOf FeatureClass Is IGeoDataset Then Return CType(FeatureClass, IGeoDataset).Extent
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property SpatialReference As ISpatialReference Implements IGeoDataset.SpatialReference
      Get
        If TypeOf FeatureClass Is IGeoDataset Then Return CType(FeatureClass, IGeoDataset).SpatialReference
        Return Nothing
      End Get
    End Property
    ' IDisplayTable. A join (e.g. a source geography joined to its plan table) makes the joined table's fields
    ' usable in SelectDisplayTable's where clause as "<table>.<field>".
    Public Property JoinedTable As ITable
    Public Property JoinLayerField As String
    Public Property JoinTableField As String

    ''' <summary>
    ''' This is not part of the ArcObjects FeatureLayer, which joins through
    ''' IDisplayRelationshipClass; here one join is kept and a second call replaces it.
    ''' </summary>
    Public Sub AddJoin(table As ITable, layerField As String, tableField As String)
      JoinedTable = table
      JoinLayerField = layerField
      JoinTableField = tableField
    End Sub

    ''' <summary>
    ''' This is always the bare feature class, even with a join; in ArcObjects a joined layer's
    ''' display table is the join's RelQueryTable.
    ''' </summary>
    Public ReadOnly Property DisplayTable As ITable Implements IDisplayTable.DisplayTable
      Get
        Return CType(FeatureClass, ITable)
      End Get
    End Property

    ' Runs the where clause on the layer's feature class (joined to JoinedTable when there is a join) and returns
    ' the matching features as a selection set.
    Public Function SelectDisplayTable(QueryFilter As IQueryFilter, selType As esriSelectionType, selOption As esriSelectionOption, selectionContainer As IWorkspace) As ISelectionSet Implements IDisplayTable.SelectDisplayTable
      ' The stub ignores selType, selOption and selectionContainer, unlike ArcObjects, which uses
      ' them to choose the kind of selection set and the workspace that holds it.
      Dim fc As SqliteTable = CType(FeatureClass, SqliteTable)
      Dim ws As SqliteWorkspace = CType(fc.Workspace, SqliteWorkspace)
      Dim fcName As String = "[" & fc.Name & "]"
      Dim sql As String = "SELECT " & fcName & ".rowid FROM " & fcName
      If JoinedTable IsNot Nothing Then
        Dim tName As String = "[" & CType(JoinedTable, IDataset).Name & "]"
        sql &= " JOIN " & tName & " ON " & fcName & ".[" & JoinLayerField & "] = " & tName & ".[" & JoinTableField & "]"
      End If
      If QueryFilter IsNot Nothing AndAlso Not String.IsNullOrEmpty(Trim(QueryFilter.WhereClause)) Then sql &= " WHERE " & QueryFilter.WhereClause
      Return New SqliteSelectionSet(fc, ws.QueryLongs(sql))
    End Function
  End Class

  ' What IAnnotateLayerPropertiesCollection.QueryItem hands out: one label class per layer.
  Public Class LabelEngineLayerProperties
    Implements IAnnotateLayerProperties, ILabelEngineLayerProperties
    Public Property DisplayAnnotation As Boolean Implements IAnnotateLayerProperties.DisplayAnnotation
    Public Property Expression As String = "" Implements ILabelEngineLayerProperties.Expression
    Public Property IsExpressionSimple As Boolean = True Implements ILabelEngineLayerProperties.IsExpressionSimple
    Public Property Symbol As ITextSymbol = New TextSymbol Implements ILabelEngineLayerProperties.Symbol
  End Class

  Public Class AnnotateLayerPropertiesCollection
    Implements IAnnotateLayerPropertiesCollection
    Public ReadOnly Items As New List(Of IAnnotateLayerProperties) From {New LabelEngineLayerProperties}
    Public Sub QueryItem(Index As Integer, ByRef Item As IAnnotateLayerProperties, ByRef placedElements As IElementCollection, ByRef unplacedElements As IElementCollection) Implements IAnnotateLayerPropertiesCollection.QueryItem
      Item = Items(Index)
      placedElements = Nothing
      unplacedElements = Nothing
    End Sub
  End Class

  ''' <summary>
  ''' This is empty here, while the ArcObjects class carries placement settings such as FeatureType
  ''' and NumLabelsOption.
  ''' </summary>
  Public Class BasicOverposterLayerProperties
    Implements IBasicOverposterLayerProperties
  End Class

  Public Class BasicOverposterLayerPropertiesClass
    Inherits BasicOverposterLayerProperties
  End Class
End Namespace
