' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Catalog: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.Catalog
  Public Interface IGxObject
    Sub Attach(ByVal Parent As IGxObject, ByVal pCatalog As IGxCatalog)
    ReadOnly Property BaseName() As String
    ReadOnly Property Category() As String
    ReadOnly Property ClassID() As UID
    Sub Detach()
    ReadOnly Property FullName() As String
    ReadOnly Property InternalObjectName() As IName
    Function IsEqual(ByVal other As IGxObject) As Boolean
    ReadOnly Property IsValid() As Boolean
    ReadOnly Property Name() As String
    ReadOnly Property Parent() As IGxObject
    Sub Refresh()
  End Interface
  Public Interface IGxObjectContainer
    Function AddChild(ByVal Child As IGxObject) As IGxObject
    ReadOnly Property AreChildrenViewable() As Boolean
    ReadOnly Property Children() As IEnumGxObject
    Sub DeleteChild(ByVal Child As IGxObject)
    ReadOnly Property HasChildren() As Boolean
  End Interface
  Public Interface IGxObjectFilter
    Function CanChooseObject(ByVal Object_Renamed As IGxObject, ByRef result As esriDoubleClickResult) As Boolean
    Function CanDisplayObject(ByVal Object_Renamed As IGxObject) As Boolean
    Function CanSaveObject(ByVal Location As IGxObject, ByVal newObjectName As String, ByRef objectAlreadyExists As Boolean) As Boolean
    ReadOnly Property Description() As String
    ReadOnly Property Name() As String
  End Interface
  Public Interface IGxObjectUI
    ReadOnly Property ContextMenu() As UID
    ReadOnly Property LargeImage() As Integer
    ReadOnly Property LargeSelectedImage() As Integer
    ReadOnly Property NewMenu() As UID
    ReadOnly Property SmallImage() As Integer
    ReadOnly Property SmallSelectedImage() As Integer
  End Interface
  Public Interface IGxBasicObject
  End Interface
  Public Interface IEnumGxObject
    Function [Next]() As IGxObject
    Sub Reset()
  End Interface
  ''' <summary>
  ''' The real IGxCatalog has many more members, such as ObjectChanged and GetObjectFromFullName.
  ''' </summary>
  Public Interface IGxCatalog
    Sub ObjectAdded([object] As IGxObject)
    Sub ObjectDeleted([object] As IGxObject)
  End Interface
  Public Interface IGxDataset
    ReadOnly Property Dataset As IDataset
    ReadOnly Property DatasetName As IDatasetName
  End Interface
  Public Interface IGxObjectArray
    Sub Insert(Index As Integer, gxObject As IGxObject)
    Sub Remove(Index As Integer)
  End Interface
  Public Interface IGxSelection
    ReadOnly Property Location As IGxObject
  End Interface
  ' Not in the host's API: how the catalog stand-in turns a file into catalog objects. The project implements it
  ' for plan databases; a factory returns Nothing when the file is not its kind.
  Public Interface IGxObjectFactory
    Function CreateObjectFromPath(path As String) As IGxObject
  End Interface
  ''' <summary>
  ''' esriNone exists only in this stub; the host's enum has esriDCRDefault, esriDCRChooseAndDismiss
  ''' and esriDCRShowChildren.
  ''' </summary>
  Public Enum esriDoubleClickResult
    esriNone = 0
  End Enum
End Namespace
