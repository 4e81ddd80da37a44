' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Geodatabase: schema, filter and name classes the project creates.
Namespace Global.ESRI.ArcGIS.Geodatabase
  Public Class Field
    Implements IField, IFieldEdit
    Public Property Name As String Implements IField.Name, IFieldEdit.Name
    Public Property AliasName As String Implements IFieldEdit.AliasName
    Public Property Type As esriFieldType Implements IField.Type, IFieldEdit.Type
    Public Property Length As Integer Implements IField.Length, IFieldEdit.Length
    Public Property GeometryDef As IGeometryDef Implements IField.GeometryDef, IFieldEdit.GeometryDef
  End Class

  Public Class Fields
    Implements IFields, IFieldsEdit
    Private ReadOnly m_list As New List(Of IField)
    Public Sub AddField(Field As IField) Implements IFieldsEdit.AddField
      m_list.Add(Field)
    End Sub
    Public Property Field(Index As Integer) As IField Implements IFields.Field, IFieldsEdit.Field
      Get
        Return m_list(Index)
      End Get
      Set(value As IField)
        m_list(Index) = value
      End Set
    End Property
    Public Property FieldCount As Integer Implements IFields.FieldCount, IFieldsEdit.FieldCount
      Get
        Return m_list.Count
      End Get
      Set(value As Integer)
        While m_list.Count < value : m_list.Add(Nothing) : End While
        While m_list.Count > value : m_list.RemoveAt(m_list.Count - 1) : End While
      End Set
    End Property
    ' -1 when there is no such field; names compare without case.
    Public Function FindField(Name As String) As Integer Implements IFields.FindField
      For i As Integer = 0 To m_list.Count - 1
        If m_list(i) IsNot Nothing AndAlso String.Equals(m_list(i).Name, Name, StringComparison.OrdinalIgnoreCase) Then Return i
      Next
      Return -1
    End Function
  End Class

  Public Class GeometryDef
    Implements IGeometryDef, IGeometryDefEdit
    Public Property GeometryType As esriGeometryType = esriGeometryType.esriGeometryPolygon Implements IGeometryDefEdit.GeometryType
    Public Property GridCount As Integer Implements IGeometryDefEdit.GridCount
    ''' <summary>
    ''' The setter ignores its value and the getter always returns 0 in this stub, whereas the
    ''' ArcObjects GeometryDef stores a spatial index grid size for each grid level.
    ''' </summary>
    Public Property GridSize(Index As Integer) As Double Implements IGeometryDefEdit.GridSize
      Get
        Return 0
      End Get
      Set(value As Double)
      End Set
    End Property
    Public Property HasM As Boolean Implements IGeometryDefEdit.HasM
    Public Property HasZ As Boolean Implements IGeometryDefEdit.HasZ
    Public Property SpatialReference As ISpatialReference Implements IGeometryDef.SpatialReference, IGeometryDefEdit.SpatialReference
  End Class

  Public Class Index
    Implements IIndex, IIndexEdit
    Public Property Fields As IFields Implements IIndexEdit.Fields
    Public Property IsAscending As Boolean Implements IIndexEdit.IsAscending
    Public Property IsUnique As Boolean Implements IIndexEdit.IsUnique
    Public Property Name As String Implements IIndexEdit.Name
  End Class

  Public Class IndexClass
    Inherits Index
  End Class

  Public Class QueryFilter
    Implements IQueryFilter
    Public Property WhereClause As String = "" Implements IQueryFilter.WhereClause
    Public Property SubFields As String = "*" Implements IQueryFilter.SubFields
    ''' <summary>
    ''' The setter ignores its value and the getter always returns Nothing in this stub, whereas the
    ''' ArcObjects QueryFilter keeps the output spatial reference set for each field name.
    ''' </summary>
    Public Property OutputSpatialReference(FieldName As String) As ISpatialReference Implements IQueryFilter.OutputSpatialReference
      Get
        Return Nothing
      End Get
      Set(value As ISpatialReference)
      End Set
    End Property
  End Class

  Public Class QueryFilterClass
    Inherits QueryFilter
  End Class

  ' Names: IName.Open opens the workspace (a SQLite file) and then the dataset.
  Public Class WorkspaceName
    Implements IName, IWorkspaceName
    Private m_path As String
    Public Property ConnectionProperties As IPropertySet Implements IWorkspaceName.ConnectionProperties
    Public Property WorkspaceFactoryProgID As String Implements IWorkspaceName.WorkspaceFactoryProgID
    Public Property PathName As String Implements IWorkspaceName.PathName
      Get
        If String.IsNullOrEmpty(m_path) AndAlso ConnectionProperties IsNot Nothing Then
          Return CStr(ConnectionProperties.GetProperty("DATABASE"))
        End If
        Return m_path
      End Get
      Set(value As String)
        m_path = value
      End Set
    End Property
    Public Function Open() As Object Implements IName.Open
      Return SqliteWorkspace.OpenPath(PathName)
    End Function
  End Class

  Public MustInherit Class DatasetName
    Implements IName, IDatasetName
    Public Property Name As String Implements IDatasetName.Name
    Public Property WorkspaceName As IWorkspaceName Implements IDatasetName.WorkspaceName
    Public Overridable ReadOnly Property SubsetNames As IEnumDatasetName Implements IDatasetName.SubsetNames
      Get
        Return New EnumDatasetName(New List(Of IDatasetName))
      End Get
    End Property
    Protected Function OpenWorkspace() As SqliteWorkspace
      Return DirectCast(DirectCast(WorkspaceName, IName).Open(), SqliteWorkspace)
    End Function
    Public MustOverride Function Open() As Object Implements IName.Open
  End Class

  Public Class TableName
    Inherits DatasetName
    Implements ITableName
    Public Overrides Function Open() As Object
      Return OpenWorkspace().OpenTable(Name)
    End Function
  End Class

  Public Class FeatureClassName
    Inherits TableName
    Implements IFeatureClassName
    Public Property FeatureDatasetName As IDatasetName Implements IFeatureClassName.FeatureDatasetName
    Public Overrides Function Open() As Object
      Return OpenWorkspace().OpenFeatureClass(Name)
    End Function
  End Class

  ' A personal geodatabase here has no feature datasets: the name opens as an empty dataset.
  Public Class FeatureDatasetName
    Inherits DatasetName
    Implements IFeatureDatasetName
    Public Overrides Function Open() As Object
      Return New FeatureDataset(Name)
    End Function
  End Class

  Public Class FeatureDataset
    Implements IFeatureDataset
    Public Sub New(name As String)
      Me.Name = name
    End Sub
    Public ReadOnly Property Name As String Implements IFeatureDataset.Name
    Public ReadOnly Property Subsets As IEnumDataset Implements IFeatureDataset.Subsets
      Get
        Return New EnumDataset(New List(Of IDataset))
      End Get
    End Property
  End Class

  Public Class EnumDatasetName
    Implements IEnumDatasetName
    Private ReadOnly m_items As List(Of IDatasetName)
    Private m_pos As Integer
    Friend Sub New(items As List(Of IDatasetName))
      m_items = items
    End Sub
    Public Function [Next]() As IDatasetName Implements IEnumDatasetName.Next
      If m_pos >= m_items.Count Then Return Nothing
      m_pos += 1
      Return m_items(m_pos - 1)
    End Function
    Public Sub Reset() Implements IEnumDatasetName.Reset
      m_pos = 0
    End Sub
  End Class

  Public Class EnumDataset
    Implements IEnumDataset
    Private ReadOnly m_items As List(Of IDataset)
    Private m_pos As Integer
    Friend Sub New(items As List(Of IDataset))
      m_items = items
    End Sub
    Public Function [Next]() As IDataset Implements IEnumDataset.Next
      If m_pos >= m_items.Count Then Return Nothing
      m_pos += 1
      Return m_items(m_pos - 1)
    End Function
  End Class

  ' Hands the shapes of a feature class (or of a cursor) to ITopologicalOperator.ConstructUnion.
  Public Class EnumFeatureGeometry
    Implements IEnumGeometryBind, IEnumGeometry
    Private m_filter As IQueryFilter
    Private m_source As Object
    Public Sub BindGeometrySource(outputFilter As IQueryFilter, Source As Object) Implements IEnumGeometryBind.BindGeometrySource
      m_filter = outputFilter
      m_source = Source
    End Sub
    Friend Iterator Function Geometries() As IEnumerable(Of Object)
      If TypeOf m_source Is SqliteSelectionSet Then
        For Each r As SqliteRow In DirectCast(m_source, SqliteSelectionSet).Rows()
          Yield r.Shape
        Next
        Return
      End If
      Dim cur As IFeatureCursor
      If TypeOf m_source Is IFeatureClass Then
        cur = DirectCast(m_source, IFeatureClass).Search(m_filter, False)
      Else
        cur = DirectCast(m_source, IFeatureCursor)
      End If
      Dim f As IFeature = cur.NextFeature()
      While f IsNot Nothing
        Yield f.Shape
        f = cur.NextFeature()
      End While
    End Function
  End Class

  Public Class EnumFeatureGeometryClass
    Inherits EnumFeatureGeometry
  End Class
  ' Copies a feature class or table (rows and shapes) from one workspace file into another.
  Public Class FeatureDataConverter
    Implements IFeatureDataConverter
    ''' <summary>
    ''' In this stub, OutputGeometryDef, outputFDatasetName, FlushInterval and parentHWND are
    ''' ignored, and the target is built from OutputFields alone. The ArcObjects converter uses the
    ''' geometry definition and the output feature dataset when it creates the output.
    ''' </summary>
    Public Function ConvertFeatureClass(InputDatasetName As IFeatureClassName, InputQueryFilter As IQueryFilter, outputFDatasetName As IFeatureDatasetName, outputFClassName As IFeatureClassName, OutputGeometryDef As IGeometryDef, OutputFields As IFields, configKey As String, FlushInterval As Integer, parentHWND As Integer) As IEnumInvalidObject Implements IFeatureDataConverter.ConvertFeatureClass
      Dim outName As IDatasetName = DirectCast(outputFClassName, IDatasetName)
      Dim ws As SqliteWorkspace = DirectCast(DirectCast(outName.WorkspaceName, IName).Open(), SqliteWorkspace)
      Dim target As SqliteTable = DirectCast(ws.CreateFeatureClass(outName.Name, OutputFields, Nothing, Nothing, esriFeatureType.esriFTSimple, Nothing, configKey), SqliteTable)
      Copy(DirectCast(DirectCast(InputDatasetName, IName).Open(), SqliteTable), InputQueryFilter, target)
      ' This stub always returns an enumeration with no items, whereas ArcObjects lists the input
      ' rows that could not be converted.
      Return New EnumInvalidObject()
    End Function

    Public Function ConvertTable(InputDatasetName As IDatasetName, InputQueryFilter As IQueryFilter, outputTableName As IDatasetName, OutputFields As IFields, configKey As String, FlushInterval As Integer, parentHWND As Integer) As IEnumInvalidObject Implements IFeatureDataConverter.ConvertTable
      Dim ws As SqliteWorkspace = DirectCast(DirectCast(outputTableName.WorkspaceName, IName).Open(), SqliteWorkspace)
      Dim target As SqliteTable = DirectCast(ws.CreateTable(outputTableName.Name, OutputFields, Nothing, Nothing, configKey), SqliteTable)
      Copy(DirectCast(DirectCast(InputDatasetName, IName).Open(), SqliteTable), InputQueryFilter, target)
      Return New EnumInvalidObject()
    End Function

    ' Output field i takes input field i (FieldChecker keeps the order); new OIDs are given by the target.
    Private Shared Sub Copy(source As SqliteTable, filter As IQueryFilter, target As SqliteTable)
      Dim rows As List(Of SqliteRow) = source.ReadRows(filter)
      Using c As Mono.Data.Sqlite.SqliteConnection = Db.Connect(target.Ws.PathName), tx As Mono.Data.Sqlite.SqliteTransaction = c.BeginTransaction()
        For Each r As SqliteRow In rows
          Dim vals(target.FieldList.FieldCount - 1) As Object
          For i As Integer = 0 To vals.Length - 1
            vals(i) = If(i < r.Values.Length, r.Values(i), DBNull.Value)
          Next
          target.InsertValues(c, vals)
        Next
        tx.Commit()
      End Using
    End Sub
  End Class

  Public Class EnumInvalidObject
    Implements IEnumInvalidObject
    Public Function [Next]() As IInvalidObjectInfo Implements IEnumInvalidObject.Next
      Return Nothing
    End Function
  End Class

  Public Class FieldError
    Implements IFieldError
    Public Property FieldError As esriFieldNameErrorType Implements IFieldError.FieldError
    Public Property FieldIndex As Integer Implements IFieldError.FieldIndex
  End Class

  Public Class EnumFieldError
    Implements IEnumFieldError
    Friend ReadOnly Items As New List(Of IFieldError)
    Private m_pos As Integer
    Public Function [Next]() As IFieldError Implements IEnumFieldError.Next
      If m_pos >= Items.Count Then Return Nothing
      m_pos += 1
      Return Items(m_pos - 1)
    End Function
  End Class

  ' Checks field names for the target workspace: letters, digits and "_" only, at most 64 characters,
  ' no SQL reserved word, no duplicates. FixedFields is always a copy; Error_ stays Nothing when all names pass.
  Public Class FieldChecker
    Implements IFieldChecker
    Private Shared ReadOnly Reserved As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
      "ADD", "ALL", "ALTER", "AND", "AS", "ASC", "BETWEEN", "BY", "CREATE", "DELETE", "DESC", "DISTINCT", "DROP",
      "FROM", "GROUP", "HAVING", "IN", "INDEX", "INSERT", "INTO", "IS", "JOIN", "LIKE", "NOT", "NULL", "ON", "OR",
      "ORDER", "SELECT", "SET", "TABLE", "UNION", "UPDATE", "VALUES", "WHERE"}

    ''' <summary>
    ''' In this stub, names are judged by fixed rules (character set, 64-character limit, a built-in
    ''' reserved word list). The ArcObjects FieldChecker takes these limits from the workspace set
    ''' as its validate or input workspace.
    ''' </summary>
    Public Sub Validate(Fields As IFields, ByRef Error_ As IEnumFieldError, ByRef FixedFields As IFields) Implements IFieldChecker.Validate
      Dim errs As New EnumFieldError()
      Dim outFields As New Fields()
      Dim seen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
      For i As Integer = 0 To Fields.FieldCount - 1
        Dim f As IField = Fields.Field(i)
        Dim name As String = f.Name
        Dim kind As esriFieldNameErrorType = 0
        If Text.RegularExpressions.Regex.IsMatch(name, "[^A-Za-z0-9_]") Then
          name = Text.RegularExpressions.Regex.Replace(name, "[^A-Za-z0-9_]", "_") : kind = esriFieldNameErrorType.esriInvalidCharacter
        End If
        If Reserved.Contains(name) Then name &= "_" : kind = esriFieldNameErrorType.esriSQLReservedWord
        If name.Length > 64 Then name = name.Substring(0, 64) : kind = esriFieldNameErrorType.esriInvalidFieldNameLength
        If seen.Contains(name) Then
          Dim n As Integer = 1
          While seen.Contains(name & "_" & n) : n += 1 : End While
          name = name & "_" & n : kind = esriFieldNameErrorType.esriDuplicatedWord
        End If
        seen.Add(name)
        If kind <> 0 Then errs.Items.Add(New FieldError With {.FieldError = kind, .FieldIndex = i})
        Dim gd As IGeometryDef = Nothing
        Dim src As GeometryDef = TryCast(f.GeometryDef, GeometryDef)
        If src IsNot Nothing Then gd = New GeometryDef With {.GeometryType = src.GeometryType, .HasM = src.HasM, .HasZ = src.HasZ, .SpatialReference = src.SpatialReference}
        outFields.AddField(New Field With {.Name = name, .AliasName = name, .Type = f.Type, .GeometryDef = gd,
                                            .Length = f.Length})
      Next
      FixedFields = outFields
      Error_ = If(errs.Items.Count = 0, Nothing, errs)
    End Sub
  End Class
End Namespace
