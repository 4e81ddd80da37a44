' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Geodatabase: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.Geodatabase
  Public Interface IMetadata
    Property Metadata() As IPropertySet
    Sub Synchronize(ByVal Action As esriMetadataSyncAction, ByVal Interval As Integer)
  End Interface
  Public Interface INativeType
    ReadOnly Property Description() As String
    ReadOnly Property TypeID() As UID
  End Interface
  Public Interface IClassSchemaEdit
    Sub AlterAliasName(Name As String)
    Sub AlterClassExtensionCLSID(ClassExtensionCLSID As UID, classExtensionProperties As IPropertySet)
    Sub AlterModelName(Name As String)
  End Interface
  Public Interface ICursor
    Sub Flush()
    Function InsertRow(buffer As IRowBuffer) As Object
    Function NextRow() As IRow
    Sub UpdateRow(Row As IRow)
  End Interface
  Public Interface IDataset
    ReadOnly Property FullName As IName
    ReadOnly Property Name As String
    ReadOnly Property Type As esriDatasetType
    ReadOnly Property Workspace As IWorkspace
  End Interface
  Public Interface IDatasetName
    Property Name As String
    ReadOnly Property SubsetNames As IEnumDatasetName
    Property WorkspaceName As IWorkspaceName
  End Interface
  Public Interface IEnumDataset
    Function [Next]() As IDataset
  End Interface
  Public Interface IEnumDatasetName
    Function [Next]() As IDatasetName
    Sub Reset()
  End Interface
  Public Interface IEnumFieldError
    Function [Next]() As IFieldError
  End Interface
  Public Interface IEnumGeometryBind
    Sub BindGeometrySource(outputFilter As IQueryFilter, Source As Object)
  End Interface
  Public Interface IEnumInvalidObject
    Function [Next]() As IInvalidObjectInfo
  End Interface
  Public Interface IFeature
    ReadOnly Property Extent As IEnvelope
    ReadOnly Property Fields As IFields
    Property Shape As IGeometry
    Sub Store()
    Property Value(Index As Integer) As Object
  End Interface
  Public Interface IFeatureBuffer
    ReadOnly Property Fields As IFields
    Property Shape As IGeometry
    Property Value(Index As Integer) As Object
  End Interface
  Public Interface IFeatureClass
    Sub AddIndex(Index As IIndex)
    Function CreateFeatureBuffer() As IFeatureBuffer
    Function FeatureCount(QueryFilter As IQueryFilter) As Integer
    ReadOnly Property FeatureDataset As IFeatureDataset
    ReadOnly Property Fields As IFields
    Function FindField(Name As String) As Integer
    Function Insert(useBuffering As Boolean) As IFeatureCursor
    ReadOnly Property OIDFieldName As String
    Function Search(filter As IQueryFilter, Recycling As Boolean) As IFeatureCursor
    ReadOnly Property ShapeFieldName As String
    ReadOnly Property ShapeType As esriGeometryType
  End Interface
  Public Interface IFeatureClassName
    Property FeatureDatasetName As IDatasetName
  End Interface
  Public Interface IFeatureCursor
    Function InsertFeature(buffer As IFeatureBuffer) As Object
    Function NextFeature() As IFeature
  End Interface
  Public Interface IFeatureDataConverter
    Function ConvertFeatureClass(InputDatasetName As IFeatureClassName, InputQueryFilter As IQueryFilter, outputFDatasetName As IFeatureDatasetName, outputFClassName As IFeatureClassName, OutputGeometryDef As IGeometryDef, OutputFields As IFields, configKey As String, FlushInterval As Integer, parentHWND As Integer) As IEnumInvalidObject
    Function ConvertTable(InputDatasetName As IDatasetName, InputQueryFilter As IQueryFilter, outputTableName As IDatasetName, OutputFields As IFields, configKey As String, FlushInterval As Integer, parentHWND As Integer) As IEnumInvalidObject
  End Interface
  Public Interface IFeatureDataset
    ReadOnly Property Name As String
    ReadOnly Property Subsets As IEnumDataset
  End Interface
  ''' <summary>
  ''' This stub's IFeatureDatasetName declares nothing, unlike ArcObjects, where it lists the
  ''' dataset's contents through FeatureClassNames.
  ''' </summary>
  Public Interface IFeatureDatasetName
  End Interface
  Public Interface IFeatureWorkspace
    Function CreateFeatureClass(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, FeatureType As esriFeatureType, ShapeFieldName As String, ConfigKeyword As String) As IFeatureClass
    Function CreateTable(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, ConfigKeyword As String) As ITable
    Function OpenFeatureClass(Name As String) As IFeatureClass
    Function OpenTable(Name As String) As ITable
  End Interface
  Public Interface IFeatureWorkspaceManage
    Sub DeleteByName(aName As IDatasetName)
  End Interface
  Public Interface IField
    ReadOnly Property GeometryDef As IGeometryDef
    ReadOnly Property Length As Integer
    ReadOnly Property Name As String
    ReadOnly Property Type As esriFieldType
  End Interface
  Public Interface IFieldChecker
    Sub Validate(Fields As IFields, ByRef Error_ As IEnumFieldError, ByRef FixedFields As IFields)
  End Interface
  Public Interface IFieldEdit
    Property AliasName As String
    Property GeometryDef As IGeometryDef
    Property Length As Integer
    Property Name As String
    Property Type As esriFieldType
  End Interface
  Public Interface IFieldError
    ReadOnly Property FieldError As esriFieldNameErrorType
    ReadOnly Property FieldIndex As Integer
  End Interface
  Public Interface IFields
    ReadOnly Property Field(Index As Integer) As IField
    ReadOnly Property FieldCount As Integer
    Function FindField(Name As String) As Integer
  End Interface
  Public Interface IFieldsEdit
    Sub AddField(Field As IField)
    Property Field(Index As Integer) As IField
    Property FieldCount As Integer
  End Interface
  Public Interface IGeoDataset
    ReadOnly Property Extent As IEnvelope
    ReadOnly Property SpatialReference As ISpatialReference
  End Interface
  ''' <summary>
  ''' Only SpatialReference can be read here, unlike ArcObjects, whose IGeometryDef also exposes
  ''' GeometryType, HasM, HasZ, GridCount and GridSize.
  ''' </summary>
  Public Interface IGeometryDef
    ReadOnly Property SpatialReference As ISpatialReference
  End Interface
  Public Interface IGeometryDefEdit
    Property GeometryType As esriGeometryType
    Property GridCount As Integer
    Property GridSize(Index As Integer) As Double
    Property HasM As Boolean
    Property HasZ As Boolean
    Property SpatialReference As ISpatialReference
  End Interface
  ''' <summary>
  ''' This stub's IIndex has no members, unlike ArcObjects, whose IIndex exposes Fields,
  ''' IsAscending, IsUnique and Name for reading; here those are set and read only through
  ''' IIndexEdit.
  ''' </summary>
  Public Interface IIndex
  End Interface
  Public Interface IIndexEdit
    Property Fields As IFields
    Property IsAscending As Boolean
    Property IsUnique As Boolean
    Property Name As String
  End Interface
  ''' <summary>
  ''' This stub's IInvalidObjectInfo is empty, unlike ArcObjects, where each entry reports
  ''' InvalidObjectID and ErrorDescription, so the failed rows of a conversion cannot be examined
  ''' here.
  ''' </summary>
  Public Interface IInvalidObjectInfo
  End Interface
  Public Interface IObjectClass
  End Interface
  Public Interface IQueryFilter
    Property OutputSpatialReference(FieldName As String) As ISpatialReference
    Property SubFields As String
    Property WhereClause As String
  End Interface
  Public Interface IRow
    ReadOnly Property Fields As IFields
    Property Value(Index As Integer) As Object
  End Interface
  Public Interface IRowBuffer
    ReadOnly Property Fields As IFields
    Property Value(Index As Integer) As Object
  End Interface
  Public Interface ISchemaLock
  End Interface
  Public Interface IScratchWorkspaceFactory2
    ReadOnly Property DefaultScratchWorkspace As IWorkspace
  End Interface
  Public Interface ISelectionSet
  End Interface
  Public Interface ISQLPrivilege
  End Interface
  Public Interface ITable
    Sub AddIndex(Index As IIndex)
    Function CreateRowBuffer() As IRowBuffer
    Sub DeleteSearchedRows(QueryFilter As IQueryFilter)
    ReadOnly Property Fields As IFields
    Function FindField(Name As String) As Integer
    Function Insert(useBuffering As Boolean) As ICursor
    Function Search(QueryFilter As IQueryFilter, Recycling As Boolean) As ICursor
    Function Update(QueryFilter As IQueryFilter, Recycling As Boolean) As ICursor
  End Interface
  Public Interface ITableName
  End Interface
  Public Interface IWorkspace
    ReadOnly Property ConnectionProperties As IPropertySet
    ReadOnly Property DatasetNames(DatasetType As esriDatasetType) As IEnumDatasetName
    ReadOnly Property PathName As String
  End Interface
  Public Interface IWorkspaceFactory
    Function Create(WorkspaceDirectory As String, Name As String, ConnectionProperties As IPropertySet, hWnd As Integer) As IWorkspaceName
    Function OpenFromFile(FileName As String, hWnd As Integer) As IWorkspace
  End Interface
  Public Interface IWorkspaceName
    Property ConnectionProperties As IPropertySet
    Property PathName As String
    Property WorkspaceFactoryProgID As String
  End Interface
  Public Enum esriDatasetType
    esriDTFeatureClass = 5
    esriDTTable = 10
  End Enum
  Public Enum esriFeatureType
    esriFTSimple = 1
  End Enum
  Public Enum esriFieldNameErrorType
    esriDuplicatedWord = 2
    esriInvalidCharacter = 3
    esriInvalidFieldNameLength = 4
    esriSQLReservedWord = 1
  End Enum
  Public Enum esriFieldType
    esriFieldTypeBlob = 8
    esriFieldTypeDate = 5
    esriFieldTypeDouble = 3
    esriFieldTypeGeometry = 7
    esriFieldTypeInteger = 1
    esriFieldTypeOID = 6
    esriFieldTypeSmallInteger = 0
    esriFieldTypeString = 4
  End Enum
  Public Enum esriMetadataSyncAction
    esriNone = 0
  End Enum
  Public Enum esriSelectionOption
    esriSelectionOptionNormal = 1
  End Enum
  Public Enum esriSelectionType
    esriSelectionTypeIDSet = 1
  End Enum
End Namespace
