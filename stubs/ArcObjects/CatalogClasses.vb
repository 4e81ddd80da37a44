' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Catalog: catalog, selection, object array, dataset objects
' and the browse filters. A file becomes catalog objects through the registered IGxObjectFactory objects, or else
' through the geodatabase stand-in (one GxDataset per feature class or table).
Namespace Global.ESRI.ArcGIS.Catalog
  Public Class GxCatalog
    Implements IGxCatalog
    Public ReadOnly Added As New List(Of IGxObject)
    Public ReadOnly Deleted As New List(Of IGxObject)
    ''' <summary>
    ''' ObjectAdded and ObjectDeleted only record the object in Added or Deleted (and clear a
    ''' matching selection); the real catalog also updates its views and raises its catalog events.
    ''' </summary>
    Public Sub ObjectAdded([object] As IGxObject) Implements IGxCatalog.ObjectAdded
      Added.Add([object])
    End Sub
    Public Sub ObjectDeleted([object] As IGxObject) Implements IGxCatalog.ObjectDeleted
      Deleted.Add([object])
      If Selection IsNot Nothing AndAlso Selection.Location Is [object] Then Selection.Location = Nothing
    End Sub
    ' The selection of the application showing this catalog: a deleted node is no longer selected.
    Public Property Selection As GxSelection

    ' Factories asked first, in order, to turn a file into a catalog object.
    Public Shared ReadOnly ObjectFactories As New List(Of IGxObjectFactory)

    ' The catalog objects for a path: "<file>" or "<file>\<dataset name>" (also with "/").
    ' A factory's object (or its child of that name) wins; otherwise the geodatabase file's datasets.
    ' The objects made for the file are attached to catalog when one is given; a factory's object then has the
    ' file's folder as its parent.
    Public Shared Function ObjectsFromPath(path As String, Optional catalog As IGxCatalog = Nothing) As List(Of IGxObject)
      Dim result As New List(Of IGxObject)
      If String.IsNullOrEmpty(path) Then Return result
      Dim file As String = path
      Dim inner As String = Nothing
      If Not System.IO.File.Exists(file) Then
        Dim cut As Integer = path.LastIndexOfAny(New Char() {"\"c, "/"c})
        If cut <= 0 Then Return result
        file = path.Substring(0, cut)
        inner = path.Substring(cut + 1)
        If Not System.IO.File.Exists(file) Then Return result
      End If
      For Each f As IGxObjectFactory In ObjectFactories
        Dim o As IGxObject = f.CreateObjectFromPath(file)
        If o Is Nothing Then Continue For
        If catalog IsNot Nothing Then o.Attach(New GxFolder(System.IO.Path.GetDirectoryName(file)).AddChild(o), catalog)
        If inner Is Nothing Then
          result.Add(o)
        ElseIf TypeOf o Is IGxObjectContainer Then
          Dim children As IEnumGxObject = CType(o, IGxObjectContainer).Children
          If children IsNot Nothing Then
            children.Reset()
            Dim c As IGxObject = children.Next()
            Do While c IsNot Nothing
              If String.Equals(c.Name, inner, StringComparison.OrdinalIgnoreCase) Then result.Add(c)
              c = children.Next()
            Loop
          End If
        End If
        Return result
      Next
      For Each d As GxDataset In GxDataset.DatasetsOfFile(file)
        If catalog IsNot Nothing Then d.Attach(Nothing, catalog)
        If inner Is Nothing OrElse String.Equals(d.Name, inner, StringComparison.OrdinalIgnoreCase) Then result.Add(d)
      Next
      Return result
    End Function
  End Class

  ' A folder as the catalog shows it: the parent of the objects made for a file in it.
  Public Class GxFolder
    Implements IGxObject, IGxObjectContainer
    Private ReadOnly m_path As String
    Private ReadOnly m_children As New GxObjectArray

    Public Sub New(path As String)
      m_path = path
    End Sub

    ' Returns the folder itself (the child's parent to attach to).
    Public Function AddChild(Child As IGxObject) As IGxObject Implements IGxObjectContainer.AddChild
      m_children.Insert(-1, Child)
      Return Me
    End Function
    Public Sub DeleteChild(Child As IGxObject) Implements IGxObjectContainer.DeleteChild
      For i As Integer = 0 To m_children.Count - 1
        If m_children.Item(i) Is Child Then
          m_children.Remove(i)
          Exit For
        End If
      Next
    End Sub
    Public ReadOnly Property Children As IEnumGxObject Implements IGxObjectContainer.Children
      Get
        Return m_children
      End Get
    End Property
    Public ReadOnly Property AreChildrenViewable As Boolean Implements IGxObjectContainer.AreChildrenViewable
      Get
        Return True
      End Get
    End Property
    Public ReadOnly Property HasChildren As Boolean Implements IGxObjectContainer.HasChildren
      Get
        Return m_children.Count > 0
      End Get
    End Property
    ''' <summary>
    ''' Attach ignores both its parent and its catalog, so Parent below is always Nothing; the real
    ''' GxFolder keeps the parent it is attached to.
    ''' </summary>
    Public Sub Attach(ByVal Parent As IGxObject, ByVal pCatalog As IGxCatalog) Implements IGxObject.Attach
    End Sub
    Public Sub Detach() Implements IGxObject.Detach
    End Sub
    Public Sub Refresh() Implements IGxObject.Refresh
    End Sub
    Public Function IsEqual(ByVal other As IGxObject) As Boolean Implements IGxObject.IsEqual
      Return other Is Me
    End Function
    Public ReadOnly Property BaseName As String Implements IGxObject.BaseName
      Get
        Return System.IO.Path.GetFileName(m_path)
      End Get
    End Property
    Public ReadOnly Property Category As String Implements IGxObject.Category
      Get
        Return "Folder"
      End Get
    End Property
    ''' <summary>
    ''' ClassID is Nothing here, as it is for GxDataset too, whereas the real catalog objects return
    ''' the UID of their class.
    ''' </summary>
    Public ReadOnly Property ClassID As UID Implements IGxObject.ClassID
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property FullName As String Implements IGxObject.FullName
      Get
        Return m_path
      End Get
    End Property
    Public ReadOnly Property InternalObjectName As IName Implements IGxObject.InternalObjectName
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property IsValid As Boolean Implements IGxObject.IsValid
      Get
        Return System.IO.Directory.Exists(m_path)
      End Get
    End Property
    Public ReadOnly Property Name As String Implements IGxObject.Name
      Get
        Return BaseName
      End Get
    End Property
    Public ReadOnly Property Parent As IGxObject Implements IGxObject.Parent
      Get
        Return Nothing
      End Get
    End Property
  End Class

  Public Class GxSelection
    Implements IGxSelection
    ' Set by the host (the node the user selected).
    Public Property Location As IGxObject Implements IGxSelection.Location
  End Class

  Public Class GxObjectArray
    Implements IGxObjectArray, IEnumGxObject
    Private ReadOnly m_items As New List(Of IGxObject)
    Private m_pos As Integer
    Public Sub Insert(Index As Integer, gxObject As IGxObject) Implements IGxObjectArray.Insert
      If Index < 0 OrElse Index >= m_items.Count Then m_items.Add(gxObject) Else m_items.Insert(Index, gxObject)
    End Sub
    Public Sub Remove(Index As Integer) Implements IGxObjectArray.Remove
      m_items.RemoveAt(Index)
      If m_pos > Index Then m_pos -= 1
    End Sub
    Public ReadOnly Property Count As Integer
      Get
        Return m_items.Count
      End Get
    End Property
    Public ReadOnly Property Item(Index As Integer) As IGxObject
      Get
        Return m_items(Index)
      End Get
    End Property
    Public Function [Next]() As IGxObject Implements IEnumGxObject.Next
      If m_pos >= m_items.Count Then Return Nothing
      m_pos += 1
      Return m_items(m_pos - 1)
    End Function
    Public Sub Reset() Implements IEnumGxObject.Reset
      m_pos = 0
    End Sub
  End Class

  ' A feature class or table inside a geodatabase file, as the catalog shows it.
  Public Class GxDataset
    Implements IGxObject, IGxDataset
    Private ReadOnly m_file As String
    Private ReadOnly m_name As IDatasetName
    Private m_parent As IGxObject

    Public Sub New(file As String, datasetName As IDatasetName)
      m_file = file
      m_name = datasetName
    End Sub

    Public ReadOnly Property FilePath As String
      Get
        Return m_file
      End Get
    End Property

    Public ReadOnly Property IsFeatureClass As Boolean
      Get
        Return TypeOf m_name Is IFeatureClassName
      End Get
    End Property

    ' One object per feature class and table of the geodatabase file (none when it is not one).
    Public Shared Function DatasetsOfFile(file As String) As List(Of GxDataset)
      Dim result As New List(Of GxDataset)
      Dim ws As IWorkspace
      Try
        ws = New DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(file, 0)
      Catch
        Return result
      End Try
      If ws Is Nothing Then Return result
      For Each t As esriDatasetType In New esriDatasetType() {esriDatasetType.esriDTFeatureClass, esriDatasetType.esriDTTable}
        Dim names As IEnumDatasetName = ws.DatasetNames(t)
        If names Is Nothing Then Continue For
        names.Reset()
        Dim n As IDatasetName = names.Next()
        Do While n IsNot Nothing
          result.Add(New GxDataset(file, n))
          n = names.Next()
        Loop
      Next
      Return result
    End Function

    Public ReadOnly Property Dataset As IDataset Implements IGxDataset.Dataset
      Get
        Return CType(CType(m_name, IName).Open(), IDataset)
      End Get
    End Property
    Public ReadOnly Property DatasetName As IDatasetName Implements IGxDataset.DatasetName
      Get
        Return m_name
      End Get
    End Property
    Public Sub Attach(ByVal Parent As IGxObject, ByVal pCatalog As IGxCatalog) Implements IGxObject.Attach
      m_parent = Parent
    End Sub
    Public Sub Detach() Implements IGxObject.Detach
      m_parent = Nothing
    End Sub
    Public Sub Refresh() Implements IGxObject.Refresh
    End Sub
    Public Function IsEqual(ByVal other As IGxObject) As Boolean Implements IGxObject.IsEqual
      Return other Is Me
    End Function
    Public ReadOnly Property BaseName As String Implements IGxObject.BaseName
      Get
        Return m_name.Name
      End Get
    End Property
    Public ReadOnly Property Category As String Implements IGxObject.Category
      Get
        Return If(IsFeatureClass, "Personal Geodatabase Feature Class", "Personal Geodatabase Table")
      End Get
    End Property
    Public ReadOnly Property ClassID As UID Implements IGxObject.ClassID
      Get
        Return Nothing
      End Get
    End Property
    Public ReadOnly Property FullName As String Implements IGxObject.FullName
      Get
        Return m_file & "\" & m_name.Name
      End Get
    End Property
    Public ReadOnly Property InternalObjectName As IName Implements IGxObject.InternalObjectName
      Get
        Return CType(m_name, IName)
      End Get
    End Property
    Public ReadOnly Property IsValid As Boolean Implements IGxObject.IsValid
      Get
        Return System.IO.File.Exists(m_file)
      End Get
    End Property
    Public ReadOnly Property Name As String Implements IGxObject.Name
      Get
        Return m_name.Name
      End Get
    End Property
    Public ReadOnly Property Parent As IGxObject Implements IGxObject.Parent
      Get
        Return m_parent
      End Get
    End Property
  End Class

  ' Shared behaviour of the host's browse filters: a filter accepts dataset objects of one kind whose file has one of
  ' the given extensions. Objects it does not know are neither shown nor chosen.
  Public MustInherit Class GxDatasetFilter
    Implements IGxObjectFilter
    Private ReadOnly m_name As String
    Private ReadOnly m_description As String
    Private ReadOnly m_featureClasses As Boolean
    Private ReadOnly m_extensions As String()

    Protected Sub New(name As String, description As String, featureClasses As Boolean, ParamArray extensions As String())
      m_name = name
      m_description = description
      m_featureClasses = featureClasses
      m_extensions = extensions
    End Sub

    ''' <summary>
    ''' Only this stub's GxDataset objects can pass, matched by kind and file extension, so a
    ''' shapefile or coverage passes only as such a dataset; the real filters accept their own
    ''' catalog object types.
    ''' </summary>
    Protected Overridable Function Accepts(o As IGxObject) As Boolean
      Dim d As GxDataset = TryCast(o, GxDataset)
      If d Is Nothing OrElse d.IsFeatureClass <> m_featureClasses Then Return False
      Dim ext As String = System.IO.Path.GetExtension(d.FilePath)
      For Each e As String In m_extensions
        If String.Equals(ext, e, StringComparison.OrdinalIgnoreCase) Then Return True
      Next
      Return False
    End Function

    ''' <summary>
    ''' The result argument is left unchanged here, while the real filters set the double-click
    ''' action for a chosen object.
    ''' </summary>
    Public Function CanChooseObject(ByVal Object_Renamed As IGxObject, ByRef result As esriDoubleClickResult) As Boolean Implements IGxObjectFilter.CanChooseObject
      Return Accepts(Object_Renamed)
    End Function
    Public Function CanDisplayObject(ByVal Object_Renamed As IGxObject) As Boolean Implements IGxObjectFilter.CanDisplayObject
      Return Accepts(Object_Renamed)
    End Function
    ''' <summary>
    ''' Always False, so no location is ever accepted for saving; the real feature class and table
    ''' filters accept suitable containers.
    ''' </summary>
    Public Function CanSaveObject(ByVal Location As IGxObject, ByVal newObjectName As String, ByRef objectAlreadyExists As Boolean) As Boolean Implements IGxObjectFilter.CanSaveObject
      Return False
    End Function
    Public ReadOnly Property Description As String Implements IGxObjectFilter.Description
      Get
        Return m_description
      End Get
    End Property
    Public ReadOnly Property Name As String Implements IGxObjectFilter.Name
      Get
        Return m_name
      End Get
    End Property
  End Class

  ' Folders and containers (anything holding children that is not a dataset); chooses nothing.
  Public Class GxFilterBasicTypes
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("Basic Types", "Basic Types", False)
    End Sub
    ''' <summary>
    ''' Always False, so this filter neither shows nor chooses anything, while the real basic types
    ''' filter shows folders and other containers.
    ''' </summary>
    Protected Overrides Function Accepts(o As IGxObject) As Boolean
      Return False
    End Function
  End Class

  Public Class GxFilterPGDBFeatureClasses
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("Personal Geodatabase Feature Classes", "Personal Geodatabase Feature Classes", True, ".mdb")
    End Sub
  End Class

  Public Class GxFilterPGDBTablesClass
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("Personal Geodatabase Tables", "Personal Geodatabase Tables", False, ".mdb")
    End Sub
  End Class

  Public Class GxFilterFGDBFeatureClasses
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("File Geodatabase Feature Classes", "File Geodatabase Feature Classes", True, ".gdb")
    End Sub
  End Class

  Public Class GxFilterFGDBTablesClass
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("File Geodatabase Tables", "File Geodatabase Tables", False, ".gdb")
    End Sub
  End Class

  Public Class GxFilterSDEFeatureClasses
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("Spatial Database Feature Classes", "Spatial Database Feature Classes", True, ".sde")
    End Sub
  End Class

  Public Class GxFilterSDETablesClass
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("Spatial Database Tables", "Spatial Database Tables", False, ".sde")
    End Sub
  End Class

  Public Class GxFilterShapefiles
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("Shapefiles", "Shapefiles", True, ".shp")
    End Sub
  End Class

  Public Class GxFilterCoverages
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("Coverages", "Coverages", True, ".adf")
    End Sub
  End Class

  Public Class GxFilterdBASEFilesClass
    Inherits GxDatasetFilter
    Public Sub New()
      MyBase.New("dBASE Files", "dBASE Files", False, ".dbf")
    End Sub
  End Class
End Namespace
