' Stand-in for the host's ArcObjects library ESRI.ArcGIS.DataManagementTools: the Dissolve tool.
Imports ESRI.ArcGIS.Geodatabase

Namespace Global.ESRI.ArcGIS.DataManagementTools
  ' Dissolves all features of in_features ("<workspace file>\<feature class>") into one feature of
  ' the new feature class out_feature_class ("<workspace file>\<name>", or "/" as separator).
  Public Class Dissolve
    Implements IGPProcess
    Public Property in_features As Object
    Public Property out_feature_class As Object
    Public Property multi_part As Object
    Public Property unsplit_lines As Object

    Private Shared Sub SplitPath(p As String, ByRef ws As String, ByRef name As String)
      Dim i As Integer = Math.Max(p.LastIndexOf("\"c), p.LastIndexOf("/"c))
      ws = p.Substring(0, i)
      name = p.Substring(i + 1)
    End Sub

    Friend Sub Run()
      Dim inWs As String = Nothing, inName As String = Nothing, outWs As String = Nothing, outName As String = Nothing
      SplitPath(CStr(in_features), inWs, inName)
      SplitPath(CStr(out_feature_class), outWs, outName)
      Dim source As SqliteFeatureClass = DirectCast(SqliteWorkspace.OpenPath(inWs).OpenFeatureClass(inName), SqliteFeatureClass)
      Dim parts As New List(Of NetTopologySuite.Geometries.Geometry)
      For Each r As SqliteRow In source.ReadRows(Nothing)
        Dim g As NetTopologySuite.Geometries.Geometry = ESRI.ArcGIS.Geometry.GeomUtil.Unwrap(r.Shape)
        If g IsNot Nothing AndAlso Not g.IsEmpty Then parts.Add(g)
      Next
      Dim union As NetTopologySuite.Geometries.Geometry = If(parts.Count = 0, Nothing, NetTopologySuite.Operation.Union.UnaryUnionOp.Union(parts))

      Dim target As SqliteWorkspace = SqliteWorkspace.OpenPath(outWs)
      ' An existing output is deleted and replaced without a check, unlike the real tool, which
      ' fails when the output exists and overwriting is off.
      If target.StoredName(outName) IsNot Nothing Then target.DeleteByName(New FeatureClassName With {.Name = outName})
      Dim flds As New Fields()
      flds.AddField(New Field With {.Name = "OBJECTID", .Type = esriFieldType.esriFieldTypeOID})
      flds.AddField(New Field With {.Name = "SHAPE", .Type = esriFieldType.esriFieldTypeGeometry, .GeometryDef = New GeometryDef()})
      Dim fc As IFeatureClass = target.CreateFeatureClass(outName, flds, Nothing, Nothing, esriFeatureType.esriFTSimple, "SHAPE", "")
      If union Is Nothing Then Return
      Dim pieces As New List(Of NetTopologySuite.Geometries.Geometry)
      If String.Equals(CStr(multi_part), "false", StringComparison.OrdinalIgnoreCase) Then
        For i As Integer = 0 To union.NumGeometries - 1
          pieces.Add(union.GetGeometryN(i))
        Next
      Else
        pieces.Add(union)
      End If
      Dim cur As IFeatureCursor = fc.Insert(True)
      For Each piece As NetTopologySuite.Geometries.Geometry In pieces
        Dim buf As IFeatureBuffer = fc.CreateFeatureBuffer()
        buf.Shape = ESRI.ArcGIS.Geometry.GeomUtil.Wrap(piece)
        cur.InsertFeature(buf)
      Next
    End Sub
  End Class
End Namespace
