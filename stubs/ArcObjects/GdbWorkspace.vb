' Stand-in for the host's personal geodatabase (ESRI.ArcGIS.Geodatabase workspace, tables, feature classes, rows, cursors):
' a workspace is one SQLite file at the .mdb path. Shapes are WKB blobs in the row; feature class facts are kept in GDB_ClassInfo.
Imports System.Data
Imports Mono.Data.Sqlite
Imports ESRI.ArcGIS.Geometry
Imports NTS = NetTopologySuite.Geometries

Namespace Global.ESRI.ArcGIS.Geodatabase
  ' SQLite access shared by the classes below. Every operation opens its own short connection, so no
  ' connection or reader keeps the file locked between calls.
  Friend Module Db
    Friend Const ClassInfo As String = "GDB_ClassInfo"

    ' The project builds Windows paths; native SQLite needs the real file name here.
    Friend Function ResolvePath(p As String) As String
      If System.IO.Path.DirectorySeparatorChar = "\"c OrElse String.IsNullOrEmpty(p) Then Return p
      p = p.Replace("\"c, "/"c)
      If System.IO.File.Exists(p) OrElse System.IO.Directory.Exists(p) Then Return p
      Dim parts As String() = p.Split("/"c)
      Dim cur As String = If(p.StartsWith("/"), "/", "")
      For i As Integer = 0 To parts.Length - 1
        If parts(i) = "" Then Continue For
        Dim nextPath As String = System.IO.Path.Combine(cur, parts(i))
        If Not (System.IO.File.Exists(nextPath) OrElse System.IO.Directory.Exists(nextPath)) AndAlso System.IO.Directory.Exists(If(cur = "", ".", cur)) Then
          For Each e As String In System.IO.Directory.GetFileSystemEntries(If(cur = "", ".", cur))
            If String.Equals(System.IO.Path.GetFileName(e), parts(i), StringComparison.OrdinalIgnoreCase) Then
              nextPath = System.IO.Path.Combine(cur, System.IO.Path.GetFileName(e))
              Exit For
            End If
          Next
        End If
        cur = nextPath
      Next
      Return cur
    End Function

    Friend Function Connect(path As String) As SqliteConnection
      Dim c As New SqliteConnection("Data Source=" & ResolvePath(path) & ";Version=3;Synchronous=Off")
      c.Open()
      Return c
    End Function

    Friend Function Cmd(c As SqliteConnection, sql As String, ParamArray args As Object()) As SqliteCommand
      Dim k As SqliteCommand = c.CreateCommand()
      k.CommandText = sql
      For i As Integer = 0 To args.Length - 1
        k.Parameters.Add(New SqliteParameter("@p" & i, If(args(i), DBNull.Value)))
      Next
      Return k
    End Function

    Friend Sub Exec(path As String, sql As String, ParamArray args As Object())
      Using c As SqliteConnection = Connect(path), k As SqliteCommand = Cmd(c, sql, args)
        k.ExecuteNonQuery()
      End Using
    End Sub

    Friend Function Quote(name As String) As String
      Return "[" & name.Trim("["c, "]"c) & "]"
    End Function

    Friend Function SqlType(f As IField) As String
      Select Case f.Type
        Case esriFieldType.esriFieldTypeSmallInteger : Return "SMALLINT"
        Case esriFieldType.esriFieldTypeInteger : Return "INTEGER"
        Case esriFieldType.esriFieldTypeDouble : Return "DOUBLE"
        Case esriFieldType.esriFieldTypeString
          Dim n As Integer = f.Length
          Return If(n > 0, "VARCHAR(" & n & ")", "TEXT") & " COLLATE NOCASE"
        Case esriFieldType.esriFieldTypeDate : Return "DATETIME"
        Case esriFieldType.esriFieldTypeOID : Return "INTEGER PRIMARY KEY"
        Case esriFieldType.esriFieldTypeGeometry : Return "GEOMETRY"
        Case Else : Return "BLOB"
      End Select
    End Function

    ' Field type from a declared SQLite type (tables made here or by the OLE DB stand-in).
    Friend Function FieldTypeOf(decl As String) As esriFieldType
      Dim t As String = decl.ToUpperInvariant()
      If t.Contains("GEOMETRY") Then Return esriFieldType.esriFieldTypeGeometry
      If t.Contains("BLOB") OrElse t.Contains("BINARY") OrElse t.Contains("IMAGE") OrElse t.Contains("OLEOBJECT") Then Return esriFieldType.esriFieldTypeBlob
      If t.Contains("CHAR") OrElse t.Contains("TEXT") OrElse t.Contains("MEMO") OrElse t.Contains("CLOB") OrElse t.Contains("STRING") Then Return esriFieldType.esriFieldTypeString
      If t.Contains("DATE") OrElse t.Contains("TIME") Then Return esriFieldType.esriFieldTypeDate
      If t.Contains("SMALLINT") OrElse t.Contains("SHORT") OrElse t.Contains("TINYINT") OrElse t.Contains("BYTE") OrElse t.Contains("BIT") OrElse t.Contains("YESNO") OrElse t.Contains("BOOL") Then Return esriFieldType.esriFieldTypeSmallInteger
      If t.Contains("INT") OrElse t.Contains("LONG") OrElse t.Contains("COUNTER") Then Return esriFieldType.esriFieldTypeInteger
      Return esriFieldType.esriFieldTypeDouble
    End Function

    ' A value as the project expects it back from IRow.Value.
    Friend Function FromDb(v As Object, t As esriFieldType) As Object
      If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
      Select Case t
        Case esriFieldType.esriFieldTypeSmallInteger
          Dim l As Long = Convert.ToInt64(v)
          If l >= Short.MinValue AndAlso l <= Short.MaxValue Then Return CShort(l)
          Return CInt(l)
        Case esriFieldType.esriFieldTypeInteger, esriFieldType.esriFieldTypeOID : Return Convert.ToInt32(v)
        Case esriFieldType.esriFieldTypeDouble : Return Convert.ToDouble(v)
        Case esriFieldType.esriFieldTypeString : Return Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
        Case esriFieldType.esriFieldTypeDate
          If TypeOf v Is String Then Return DateTime.Parse(CStr(v), Globalization.CultureInfo.InvariantCulture)
          Return v
        Case esriFieldType.esriFieldTypeBlob
          Return New esriSystem.MemoryBlobStream With {.Bytes = If(TryCast(v, Byte()), Text.Encoding.UTF8.GetBytes(CStr(v)))}
        Case esriFieldType.esriFieldTypeGeometry
          Return GeomUtil.Wrap(New NetTopologySuite.IO.WKBReader().Read(DirectCast(v, Byte())))
      End Select
      Return v
    End Function

    ' A value set through IRowBuffer.Value as SQLite stores it.
    Friend Function ToDb(v As Object, t As esriFieldType) As Object
      If v Is Nothing Then Return DBNull.Value
      Dim d As DateTime
      If t = esriFieldType.esriFieldTypeDate AndAlso TypeOf v Is String AndAlso DateTime.TryParse(CStr(v), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
      If TypeOf v Is esriSystem.MemoryBlobStream Then Return DirectCast(v, esriSystem.MemoryBlobStream).Bytes
      If TypeOf v Is IGeometry OrElse TypeOf v Is IEnvelope Then
        Dim g As NTS.Geometry = GeomUtil.Unwrap(v)
        If g Is Nothing Then Return DBNull.Value
        Return New NetTopologySuite.IO.WKBWriter().Write(g)
      End If
      If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
      Return v
    End Function
  End Module

  Public Class SqliteWorkspace
    Implements IWorkspace, IFeatureWorkspace, IDataset, IFeatureWorkspaceManage
    Private ReadOnly m_path As String

    Private Sub New(path As String)
      m_path = path
    End Sub

    ' Makes an empty workspace file (with the class information table).
    Friend Shared Sub CreateFile(path As String)
      Dim real As String = ResolvePath(path)
      If System.IO.File.Exists(real) Then Throw New System.IO.IOException("Workspace already exists: " & path)
      Exec(path, "CREATE TABLE " & ClassInfo & " (NAME TEXT PRIMARY KEY COLLATE NOCASE, OID_FIELD TEXT, SHAPE_FIELD TEXT, SHAPE_TYPE INTEGER, HAS_Z INTEGER, HAS_M INTEGER, ALIAS_NAME TEXT, MODEL_NAME TEXT, CLSID TEXT, EXT_CLSID TEXT)")
    End Sub

    Friend Shared Function OpenPath(path As String) As SqliteWorkspace
      If String.IsNullOrEmpty(path) OrElse Not System.IO.File.Exists(ResolvePath(path)) Then
        Throw New System.IO.FileNotFoundException("Workspace not found: " & path, path)
      End If
      Exec(path, "CREATE TABLE IF NOT EXISTS " & ClassInfo & " (NAME TEXT PRIMARY KEY COLLATE NOCASE, OID_FIELD TEXT, SHAPE_FIELD TEXT, SHAPE_TYPE INTEGER, HAS_Z INTEGER, HAS_M INTEGER, ALIAS_NAME TEXT, MODEL_NAME TEXT, CLSID TEXT, EXT_CLSID TEXT)")
      Return New SqliteWorkspace(path)
    End Function

    Public ReadOnly Property PathName As String Implements IWorkspace.PathName
      Get
        Return m_path
      End Get
    End Property

    Public ReadOnly Property ConnectionProperties As IPropertySet Implements IWorkspace.ConnectionProperties
      Get
        Dim ps As New esriSystem.PropertySet()
        ps.SetProperty("DATABASE", m_path)
        Return ps
      End Get
    End Property

    ' Rows of a query whose first column is a whole number (e.g. OIDs), for callers that select rows by SQL.
    Public Function QueryLongs(sql As String) As List(Of Long)
      Dim r As New List(Of Long)
      Using c As SqliteConnection = Connect(m_path), k As SqliteCommand = Cmd(c, sql), rd As SqliteDataReader = k.ExecuteReader()
        While rd.Read()
          r.Add(Convert.ToInt64(rd.GetValue(0)))
        End While
      End Using
      Return r
    End Function

    ' The stored name of a table or view (as created), Nothing when there is none.
    Friend Function StoredName(name As String) As String
      name = name.Trim("["c, "]"c)
      Using c As SqliteConnection = Connect(m_path), k As SqliteCommand = Cmd(c, "SELECT name FROM sqlite_master WHERE type IN ('table','view') AND name = @p0 COLLATE NOCASE", name)
        Dim o As Object = k.ExecuteScalar()
        Return If(o Is Nothing OrElse TypeOf o Is DBNull, Nothing, CStr(o))
      End Using
    End Function

    Friend Function IsFeatureClass(name As String) As Boolean
      Using c As SqliteConnection = Connect(m_path), k As SqliteCommand = Cmd(c, "SELECT SHAPE_FIELD FROM " & ClassInfo & " WHERE NAME = @p0", name)
        Dim o As Object = k.ExecuteScalar()
        Return o IsNot Nothing AndAlso Not TypeOf o Is DBNull AndAlso CStr(o) <> ""
      End Using
    End Function

    Public ReadOnly Property DatasetNames(DatasetType As esriDatasetType) As IEnumDatasetName Implements IWorkspace.DatasetNames
      Get
        Dim items As New List(Of IDatasetName)
        Dim names As New List(Of String)
        Using c As SqliteConnection = Connect(m_path), k As SqliteCommand = Cmd(c, "SELECT name FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' AND name <> '" & ClassInfo & "' ORDER BY name"), rd As SqliteDataReader = k.ExecuteReader()
          While rd.Read()
            names.Add(rd.GetString(0))
          End While
        End Using
        For Each n As String In names
          Dim fc As Boolean = IsFeatureClass(n)
          If DatasetType = esriDatasetType.esriDTFeatureClass AndAlso fc Then
            items.Add(New FeatureClassName With {.Name = n, .WorkspaceName = DirectCast(FullName, IWorkspaceName)})
          ElseIf DatasetType = esriDatasetType.esriDTTable AndAlso Not fc Then
            items.Add(New TableName With {.Name = n, .WorkspaceName = DirectCast(FullName, IWorkspaceName)})
          End If
        Next
        Return New EnumDatasetName(items)
      End Get
    End Property

    Public Function CreateTable(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, ConfigKeyword As String) As ITable Implements IFeatureWorkspace.CreateTable
      MakeTable(Name, Fields, Nothing, CLSID, EXTCLSID)
      Return OpenTable(Name)
    End Function

    Public Function CreateFeatureClass(Name As String, Fields As IFields, CLSID As UID, EXTCLSID As UID, FeatureType As esriFeatureType, ShapeFieldName As String, ConfigKeyword As String) As IFeatureClass Implements IFeatureWorkspace.CreateFeatureClass
      If String.IsNullOrEmpty(ShapeFieldName) Then
        For i As Integer = 0 To Fields.FieldCount - 1
          If Fields.Field(i).Type = esriFieldType.esriFieldTypeGeometry Then ShapeFieldName = Fields.Field(i).Name
        Next
      End If
      MakeTable(Name, Fields, ShapeFieldName, CLSID, EXTCLSID)
      Return OpenFeatureClass(Name)
    End Function

    Private Sub MakeTable(name As String, flds As IFields, shapeField As String, clsid As UID, extClsid As UID)
      Dim cols As New List(Of String)
      Dim oid As String = Nothing
      Dim gd As IGeometryDef = Nothing
      For i As Integer = 0 To flds.FieldCount - 1
        Dim f As IField = flds.Field(i)
        cols.Add(Quote(f.Name) & " " & SqlType(f))
        If f.Type = esriFieldType.esriFieldTypeOID Then oid = f.Name
        If shapeField IsNot Nothing AndAlso String.Equals(f.Name, shapeField, StringComparison.OrdinalIgnoreCase) Then gd = f.GeometryDef
      Next
      Exec(m_path, "CREATE TABLE " & Quote(name) & " (" & String.Join(", ", cols) & ")")
      If oid IsNot Nothing OrElse shapeField IsNot Nothing Then
        Dim gde As GeometryDef = TryCast(gd, GeometryDef)
        Exec(m_path, "INSERT OR REPLACE INTO " & ClassInfo & " (NAME, OID_FIELD, SHAPE_FIELD, SHAPE_TYPE, HAS_Z, HAS_M, CLSID, EXT_CLSID) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
             name, oid, shapeField,
             If(gde Is Nothing, CInt(esriGeometryType.esriGeometryPolygon), CInt(gde.GeometryType)),
             If(gde IsNot Nothing AndAlso gde.HasZ, 1, 0), If(gde IsNot Nothing AndAlso gde.HasM, 1, 0),
             If(clsid Is Nothing, Nothing, CStr(clsid.Value)), If(extClsid Is Nothing, Nothing, CStr(extClsid.Value)))
      End If
    End Sub

    ' Opens a table or view; a feature class comes back as an SqliteFeatureClass.
    Public Function OpenTable(Name As String) As ITable Implements IFeatureWorkspace.OpenTable
      Dim stored As String = StoredName(CStr(Name))
      ' A missing table raises an ArgumentException in this stub, while ArcObjects reports a
      ' missing dataset through a COMException, so a caller that catches only COMException will
      ' not catch it here.
      If stored Is Nothing Then Throw New ArgumentException("Table not found: " & CStr(Name))
      If IsFeatureClass(stored) Then Return New SqliteFeatureClass(Me, stored)
      Return New SqliteTable(Me, stored)
    End Function

    Public Function OpenFeatureClass(Name As String) As IFeatureClass Implements IFeatureWorkspace.OpenFeatureClass
      Dim stored As String = StoredName(Name)
      If stored Is Nothing OrElse Not IsFeatureClass(stored) Then Throw New ArgumentException("Feature class not found: " & Name)
      Return New SqliteFeatureClass(Me, stored)
    End Function

    Public Sub DeleteByName(aName As IDatasetName) Implements IFeatureWorkspaceManage.DeleteByName
      Dim stored As String = StoredName(aName.Name)
      If stored Is Nothing Then Throw New ArgumentException("Dataset not found: " & aName.Name)
      Using c As SqliteConnection = Connect(m_path)
        Dim isView As Boolean = CStr(Cmd(c, "SELECT type FROM sqlite_master WHERE name = @p0", stored).ExecuteScalar()) = "view"
        Cmd(c, "DROP " & If(isView, "VIEW ", "TABLE ") & Quote(stored)).ExecuteNonQuery()
        Cmd(c, "DELETE FROM " & ClassInfo & " WHERE NAME = @p0", stored).ExecuteNonQuery()
      End Using
    End Sub

    Public ReadOnly Property FullName As IName Implements IDataset.FullName
      Get
        Return New WorkspaceName With {.PathName = m_path, .ConnectionProperties = ConnectionProperties, .WorkspaceFactoryProgID = "esriDataSourcesGDB.AccessWorkspaceFactory.1"}
      End Get
    End Property

    Public ReadOnly Property Name As String Implements IDataset.Name
      Get
        Return System.IO.Path.GetFileName(m_path.Replace("\"c, "/"c))
      End Get
    End Property

    Public ReadOnly Property Type As esriDatasetType Implements IDataset.Type
      Get
        Return CType(0, esriDatasetType)
      End Get
    End Property

    Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
      Get
        Return Me
      End Get
    End Property
  End Class

  ' A table (or view) of the workspace. Rows are addressed by SQLite's rowid (the OID of a feature class).
  Public Class SqliteTable
    Implements ITable, IDataset, IObjectClass, IClassSchemaEdit, ISchemaLock
    Friend ReadOnly Ws As SqliteWorkspace
    Friend ReadOnly TblName As String
    Friend ReadOnly IsView As Boolean
    Friend ReadOnly FieldList As New Fields()
    Friend OidField As String = ""
    Friend ShapeField As String = ""
    Friend ShapeTypeValue As esriGeometryType = esriGeometryType.esriGeometryPolygon

    Friend Sub New(ws As SqliteWorkspace, name As String)
      Me.Ws = ws
      TblName = name
      Using c As SqliteConnection = Connect(ws.PathName)
        IsView = CStr(Cmd(c, "SELECT type FROM sqlite_master WHERE name = @p0", name).ExecuteScalar()) = "view"
        Dim gd As New GeometryDef()
        Using rd As SqliteDataReader = Cmd(c, "SELECT OID_FIELD, SHAPE_FIELD, SHAPE_TYPE, HAS_Z, HAS_M FROM " & ClassInfo & " WHERE NAME = @p0", name).ExecuteReader()
          If rd.Read() Then
            OidField = If(rd.IsDBNull(0), "", rd.GetString(0))
            ShapeField = If(rd.IsDBNull(1), "", rd.GetString(1))
            If Not rd.IsDBNull(2) Then ShapeTypeValue = CType(rd.GetInt32(2), esriGeometryType)
            gd.GeometryType = ShapeTypeValue
            gd.HasZ = Not rd.IsDBNull(3) AndAlso rd.GetInt32(3) <> 0
            gd.HasM = Not rd.IsDBNull(4) AndAlso rd.GetInt32(4) <> 0
          End If
        End Using
        Dim cols As New List(Of String())
        Using rd As SqliteDataReader = Cmd(c, "PRAGMA table_info(" & Quote(name) & ")").ExecuteReader()
          While rd.Read()
            cols.Add(New String() {rd.GetString(1), If(rd.IsDBNull(2), "", rd.GetString(2)), Convert.ToString(rd.GetValue(5))})
          End While
        End Using
        For Each col As String() In cols
          Dim f As New Field With {.Name = col(0), .AliasName = col(0)}
          If col(1) = "" Then
            ' An expression column of a view: typed by its first value.
            Dim t As Object = Cmd(c, "SELECT typeof(" & Quote(col(0)) & ") FROM " & Quote(name) & " WHERE " & Quote(col(0)) & " IS NOT NULL LIMIT 1").ExecuteScalar()
            f.Type = FieldTypeOf(If(t Is Nothing OrElse TypeOf t Is DBNull, "", CStr(t)))
          Else
            f.Type = FieldTypeOf(col(1))
          End If
          Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(col(1), "\((\d+)\)")
          If m.Success Then f.Length = CInt(m.Groups(1).Value)
          If col(2) = "1" AndAlso f.Type = esriFieldType.esriFieldTypeInteger AndAlso
             (String.Equals(col(0), OidField, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(col(0), "OBJECTID", StringComparison.OrdinalIgnoreCase)) Then
            f.Type = esriFieldType.esriFieldTypeOID
            OidField = col(0)
          End If
          If String.Equals(col(0), ShapeField, StringComparison.OrdinalIgnoreCase) Then
            f.Type = esriFieldType.esriFieldTypeGeometry
            f.GeometryDef = gd
          End If
          FieldList.AddField(f)
        Next
      End Using
    End Sub

    Public ReadOnly Property Fields As IFields Implements ITable.Fields
      Get
        Return FieldList
      End Get
    End Property

    Public Function FindField(Name As String) As Integer Implements ITable.FindField
      Return FieldList.FindField(Name)
    End Function

    ' The project's where clause, as SQL for SQLite (Access-style [names] and 'strings' pass as they are).
    Private Shared Function WhereSql(filter As IQueryFilter) As String
      ' Only the where clause of the filter is applied here. Any spatial filter geometry and
      ' relation are ignored, as are SubFields, so every field is returned. ArcObjects applies the
      ' spatial relation of an ISpatialFilter and may leave fields outside SubFields unfetched.
      If filter Is Nothing OrElse String.IsNullOrEmpty(Trim(filter.WhereClause)) Then Return ""
      Return " WHERE " & filter.WhereClause
    End Function

    ' Reads the matching rows at once (the cursor then holds no reader open on the file).
    Friend Function ReadRows(filter As IQueryFilter) As List(Of SqliteRow)
      Return ReadRowsSql(WhereSql(filter))
    End Function

    Friend Function ReadRowsSql(whereSql As String) As List(Of SqliteRow)
      Dim rows As New List(Of SqliteRow)
      Using c As SqliteConnection = Connect(Ws.PathName), k As SqliteCommand = Cmd(c, "SELECT " & If(IsView, "NULL", "rowid") & ", * FROM " & Quote(TblName) & whereSql & If(IsView, "", " ORDER BY rowid")), rd As SqliteDataReader = k.ExecuteReader()
        While rd.Read()
          Dim vals(FieldList.FieldCount - 1) As Object
          For i As Integer = 0 To vals.Length - 1
            Dim raw As Object
            Try
              raw = rd.GetValue(i + 1)
            Catch ex As FormatException
              raw = rd.GetString(i + 1)
            End Try
            vals(i) = FromDb(raw, FieldList.Field(i).Type)
          Next
          rows.Add(New SqliteRow(Me, If(rd.IsDBNull(0), -1L, rd.GetInt64(0)), vals))
        End While
      End Using
      Return rows
    End Function

    Friend Function InsertValues(c As SqliteConnection, vals As Object()) As Long
      Dim names As New List(Of String), ps As New List(Of String), args As New List(Of Object)
      For i As Integer = 0 To FieldList.FieldCount - 1
        If FieldList.Field(i).Type = esriFieldType.esriFieldTypeOID Then Continue For
        names.Add(Quote(FieldList.Field(i).Name))
        ps.Add("@p" & args.Count)
        args.Add(ToDb(vals(i), FieldList.Field(i).Type))
      Next
      Dim sql As String = If(names.Count = 0, "INSERT INTO " & Quote(TblName) & " DEFAULT VALUES",
        "INSERT INTO " & Quote(TblName) & " (" & String.Join(", ", names) & ") VALUES (" & String.Join(", ", ps) & ")")
      Using k As SqliteCommand = Cmd(c, sql, args.ToArray())
        k.ExecuteNonQuery()
      End Using
      Using k As SqliteCommand = Cmd(c, "SELECT last_insert_rowid()")
        Return Convert.ToInt64(k.ExecuteScalar())
      End Using
    End Function

    Friend Function InsertValues(vals As Object()) As Long
      Using c As SqliteConnection = Connect(Ws.PathName)
        Return InsertValues(c, vals)
      End Using
    End Function

    Friend Sub UpdateValues(rowid As Long, vals As Object())
      Dim sets As New List(Of String), args As New List(Of Object)
      For i As Integer = 0 To FieldList.FieldCount - 1
        If FieldList.Field(i).Type = esriFieldType.esriFieldTypeOID Then Continue For
        sets.Add(Quote(FieldList.Field(i).Name) & " = @p" & args.Count)
        args.Add(ToDb(vals(i), FieldList.Field(i).Type))
      Next
      args.Add(rowid)
      Exec(Ws.PathName, "UPDATE " & Quote(TblName) & " SET " & String.Join(", ", sets) & " WHERE rowid = @p" & (args.Count - 1), args.ToArray())
    End Sub

    Friend Function NewBuffer() As SqliteRow
      Dim vals(FieldList.FieldCount - 1) As Object
      For i As Integer = 0 To vals.Length - 1
        vals(i) = DBNull.Value
      Next
      Return New SqliteRow(Me, -1, vals)
    End Function

    Public Function CreateRowBuffer() As IRowBuffer Implements ITable.CreateRowBuffer
      Return NewBuffer()
    End Function

    ''' <summary>
    ''' useBuffering is ignored in this stub. Each InsertRow goes to the file at once on its own
    ''' connection, whereas an ArcObjects buffered insert cursor may hold rows until Flush or until
    ''' the cursor is released.
    ''' </summary>
    Public Function Insert(useBuffering As Boolean) As ICursor Implements ITable.Insert
      Return New SqliteCursor(Me, Nothing, True)
    End Function

    ''' <summary>
    ''' Recycling is ignored in this stub. Every row is a separate object filled in advance, whereas
    ''' a recycling ArcObjects cursor hands back the same row object on each NextRow, overwriting
    ''' the previous values.
    ''' </summary>
    Public Function Search(QueryFilter As IQueryFilter, Recycling As Boolean) As ICursor Implements ITable.Search
      Return New SqliteCursor(Me, ReadRows(QueryFilter), False)
    End Function

    Public Function Update(QueryFilter As IQueryFilter, Recycling As Boolean) As ICursor Implements ITable.Update
      ' This update cursor is the same snapshot as a search cursor. UpdateRow stores whichever row
      ' it is given rather than the cursor's current row, and there is no DeleteRow, unlike an
      ' ArcObjects update cursor, which writes back the row last fetched.
      Return New SqliteCursor(Me, ReadRows(QueryFilter), False)
    End Function

    Public Sub DeleteSearchedRows(QueryFilter As IQueryFilter) Implements ITable.DeleteSearchedRows
      Exec(Ws.PathName, "DELETE FROM " & Quote(TblName) & WhereSql(QueryFilter))
    End Sub

    ' A real SQLite index over the index's fields.
    Public Sub AddIndex(Index As IIndex) Implements ITable.AddIndex
      Dim ix As Global.ESRI.ArcGIS.Geodatabase.Index = DirectCast(CObj(Index), Global.ESRI.ArcGIS.Geodatabase.Index)
      Dim cols As New List(Of String)
      For i As Integer = 0 To ix.Fields.FieldCount - 1
        cols.Add(Quote(ix.Fields.Field(i).Name) & If(ix.IsAscending, "", " DESC"))
      Next
      Exec(Ws.PathName, "CREATE " & If(ix.IsUnique, "UNIQUE ", "") & "INDEX " & Quote(ix.Name) & " ON " & Quote(TblName) & " (" & String.Join(", ", cols) & ")")
    End Sub

    Friend Function CountRows(filter As IQueryFilter) As Integer
      Using c As SqliteConnection = Connect(Ws.PathName), k As SqliteCommand = Cmd(c, "SELECT COUNT(*) FROM " & Quote(TblName) & WhereSql(filter))
        Return Convert.ToInt32(k.ExecuteScalar())
      End Using
    End Function

    ' IDataset
    Public ReadOnly Property FullName As IName Implements IDataset.FullName
      Get
        Dim n As TableName = If(TypeOf Me Is SqliteFeatureClass, New FeatureClassName(), New TableName())
        n.Name = TblName
        n.WorkspaceName = DirectCast(Ws.FullName, IWorkspaceName)
        Return n
      End Get
    End Property

    Public ReadOnly Property Name As String Implements IDataset.Name
      Get
        Return TblName
      End Get
    End Property

    Public ReadOnly Property Type As esriDatasetType Implements IDataset.Type
      Get
        Return If(TypeOf Me Is SqliteFeatureClass, esriDatasetType.esriDTFeatureClass, esriDatasetType.esriDTTable)
      End Get
    End Property

    Public ReadOnly Property Workspace As IWorkspace Implements IDataset.Workspace
      Get
        Return Ws
      End Get
    End Property

    ' IClassSchemaEdit: kept in the class information table.
    Private Sub SetInfo(column As String, value As String)
      Exec(Ws.PathName, "INSERT OR IGNORE INTO " & ClassInfo & " (NAME) VALUES (@p0)", TblName)
      Exec(Ws.PathName, "UPDATE " & ClassInfo & " SET " & column & " = @p1 WHERE NAME = @p0", TblName, value)
    End Sub

    Public Sub AlterAliasName(Name As String) Implements IClassSchemaEdit.AlterAliasName
      SetInfo("ALIAS_NAME", Name)
    End Sub

    Public Sub AlterModelName(Name As String) Implements IClassSchemaEdit.AlterModelName
      SetInfo("MODEL_NAME", Name)
    End Sub

    Public Sub AlterClassExtensionCLSID(ClassExtensionCLSID As UID, classExtensionProperties As IPropertySet) Implements IClassSchemaEdit.AlterClassExtensionCLSID
      SetInfo("EXT_CLSID", If(ClassExtensionCLSID Is Nothing, Nothing, CStr(ClassExtensionCLSID.Value)))
    End Sub
  End Class

  Public Class SqliteFeatureClass
    Inherits SqliteTable
    Implements IFeatureClass, IGeoDataset

    Friend Sub New(ws As SqliteWorkspace, name As String)
      MyBase.New(ws, name)
    End Sub

    Public Function CreateFeatureBuffer() As IFeatureBuffer Implements IFeatureClass.CreateFeatureBuffer
      Return NewBuffer()
    End Function

    Public Function FeatureCount(QueryFilter As IQueryFilter) As Integer Implements IFeatureClass.FeatureCount
      Return CountRows(QueryFilter)
    End Function

    Public ReadOnly Property FeatureDataset As IFeatureDataset Implements IFeatureClass.FeatureDataset
      Get
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property FeatureFields As IFields Implements IFeatureClass.Fields
      Get
        Return FieldList
      End Get
    End Property

    Public Function FindFeatureField(Name As String) As Integer Implements IFeatureClass.FindField
      Return FieldList.FindField(Name)
    End Function

    Public Sub AddFeatureIndex(Index As IIndex) Implements IFeatureClass.AddIndex
      AddIndex(Index)
    End Sub

    Public Function InsertFeatures(useBuffering As Boolean) As IFeatureCursor Implements IFeatureClass.Insert
      Return New SqliteCursor(Me, Nothing, True)
    End Function

    ''' <summary>
    ''' As with Search, Recycling is ignored and the spatial part of the filter has no effect here.
    ''' A spatial query therefore returns every row that passes the where clause, not only those
    ''' meeting the geometry relation ArcObjects would test.
    ''' </summary>
    Public Function SearchFeatures(filter As IQueryFilter, Recycling As Boolean) As IFeatureCursor Implements IFeatureClass.Search
      Return New SqliteCursor(Me, ReadRows(filter), False)
    End Function

    Public ReadOnly Property OIDFieldName As String Implements IFeatureClass.OIDFieldName
      Get
        Return OidField
      End Get
    End Property

    Public ReadOnly Property ShapeFieldName As String Implements IFeatureClass.ShapeFieldName
      Get
        Return ShapeField
      End Get
    End Property

    Public ReadOnly Property ShapeType As esriGeometryType Implements IFeatureClass.ShapeType
      Get
        Return ShapeTypeValue
      End Get
    End Property

    ' IGeoDataset: the envelope of all shapes.
    Public ReadOnly Property Extent As IEnvelope Implements IGeoDataset.Extent
      Get
        Dim env As New NTS.Envelope()
        For Each r As SqliteRow In ReadRows(Nothing)
          Dim g As NTS.Geometry = GeomUtil.Unwrap(r.Shape)
          If g IsNot Nothing Then env.ExpandToInclude(g.EnvelopeInternal)
        Next
        Return Envelope.FromNts(env)
      End Get
    End Property

    Public ReadOnly Property SpatialReference As ISpatialReference Implements IGeoDataset.SpatialReference
      Get
        ' The stub has no coordinate system, so this always gives Nothing. An ArcObjects feature
        ' class returns an ISpatialReference object, possibly an unknown coordinate system, so
        ' callers reading its properties will fail here.
        Return Nothing
      End Get
    End Property
  End Class

  ' One row (or a new row buffer) with its values held in memory; Store writes it back.
  Public Class SqliteRow
    Implements IRow, IRowBuffer, IFeature, IFeatureBuffer
    Private ReadOnly m_table As SqliteTable
    Private m_rowid As Long
    Private ReadOnly m_vals As Object()

    Friend Sub New(table As SqliteTable, rowid As Long, vals As Object())
      m_table = table
      m_rowid = rowid
      m_vals = vals
    End Sub

    Public ReadOnly Property OID As Long
      Get
        Return m_rowid
      End Get
    End Property

    Friend ReadOnly Property Values As Object()
      Get
        Return m_vals
      End Get
    End Property

    Public ReadOnly Property Fields As IFields Implements IRow.Fields, IRowBuffer.Fields, IFeature.Fields, IFeatureBuffer.Fields
      Get
        Return m_table.FieldList
      End Get
    End Property

    Public Property Value(Index As Integer) As Object Implements IRow.Value, IRowBuffer.Value, IFeature.Value, IFeatureBuffer.Value
      Get
        Return m_vals(Index)
      End Get
      Set(v As Object)
        m_vals(Index) = v
      End Set
    End Property

    Public Property Shape As IGeometry Implements IFeature.Shape, IFeatureBuffer.Shape
      Get
        Dim i As Integer = m_table.FieldList.FindField(m_table.ShapeField)
        If i < 0 OrElse TypeOf m_vals(i) Is DBNull Then Return Nothing
        Return DirectCast(m_vals(i), IGeometry)
      End Get
      Set(v As IGeometry)
        m_vals(m_table.FieldList.FindField(m_table.ShapeField)) = v
      End Set
    End Property

    Public ReadOnly Property Extent As IEnvelope Implements IFeature.Extent
      Get
        Dim g As NTS.Geometry = GeomUtil.Unwrap(Shape)
        Return Envelope.FromNts(If(g Is Nothing, New NTS.Envelope(), g.EnvelopeInternal))
      End Get
    End Property

    ''' <summary>
    ''' For a buffer from CreateRowBuffer or CreateFeatureBuffer, Store inserts a new row and adopts
    ''' the new rowid, so a second Store updates that row. ArcObjects row buffers are meant to go
    ''' through an insert cursor instead.
    ''' </summary>
    Public Sub Store() Implements IFeature.Store
      If m_rowid < 0 Then
        m_rowid = m_table.InsertValues(m_vals)
      Else
        m_table.UpdateValues(m_rowid, m_vals)
      End If
    End Sub
  End Class

  ' Search and update cursors walk rows read beforehand; an insert cursor writes each row at once.
  Public Class SqliteCursor
    Implements ICursor, IFeatureCursor
    Private ReadOnly m_table As SqliteTable
    Private ReadOnly m_rows As List(Of SqliteRow)
    Private m_pos As Integer

    Friend Sub New(table As SqliteTable, rows As List(Of SqliteRow), forInsert As Boolean)
      m_table = table
      m_rows = rows
    End Sub

    Public Function NextRow() As IRow Implements ICursor.NextRow
      If m_rows Is Nothing OrElse m_pos >= m_rows.Count Then Return Nothing
      m_pos += 1
      Return m_rows(m_pos - 1)
    End Function

    Public Function NextFeature() As IFeature Implements IFeatureCursor.NextFeature
      Return DirectCast(NextRow(), IFeature)
    End Function

    Public Sub UpdateRow(Row As IRow) Implements ICursor.UpdateRow
      DirectCast(Row, SqliteRow).Store()
    End Sub

    Public Function InsertRow(buffer As IRowBuffer) As Object Implements ICursor.InsertRow
      ' The buffer is written immediately and its own OID is left at -1. The returned OID is
      ' narrowed with CInt, so the OID is returned as an Integer; the stored row id is a 64-bit
      ' Long.
      Return CInt(m_table.InsertValues(DirectCast(buffer, SqliteRow).Values))
    End Function

    Public Function InsertFeature(buffer As IFeatureBuffer) As Object Implements IFeatureCursor.InsertFeature
      Return CInt(m_table.InsertValues(DirectCast(buffer, SqliteRow).Values))
    End Function

    ''' <summary>
    ''' Flush does nothing because inserts are never held back in this stub. In ArcObjects, Flush
    ''' writes the rows still held by a buffered insert cursor.
    ''' </summary>
    Public Sub Flush() Implements ICursor.Flush
    End Sub
  End Class

  ' A set of rows of one table by OID; EnumFeatureGeometry reads their shapes.
  Public Class SqliteSelectionSet
    Implements ISelectionSet
    Friend ReadOnly Table As SqliteTable
    Friend ReadOnly OIDs As List(Of Long)
    Public Sub New(table As SqliteTable, oids As IEnumerable(Of Long))
      Me.Table = table
      Me.OIDs = New List(Of Long)(oids)
    End Sub
    Friend Function Rows() As List(Of SqliteRow)
      If OIDs.Count = 0 Then Return New List(Of SqliteRow)
      Return Table.ReadRowsSql(" WHERE rowid IN (" & String.Join(",", OIDs) & ")")
    End Function
  End Class
End Namespace
