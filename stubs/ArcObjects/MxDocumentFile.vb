' Stand-in for the host's map document (.mxd) format: a small XML file listing the focus map's layers and
' standalone tables with their data sources (workspace path, workspace factory ProgID, dataset name).
Imports System.Xml

Namespace Global.ESRI.ArcGIS.ArcMapUI
  Friend Module MxDocumentFile
    Private Const AccessProgID As String = "esriDataSourcesGDB.AccessWorkspaceFactory.1"

    Private Sub WriteSource(w As XmlWriter, ds As IDataset)
      If ds Is Nothing Then Exit Sub
      Dim progId As String = AccessProgID
      Dim wsName As IWorkspaceName = TryCast(CType(ds.Workspace, IDataset)?.FullName, IWorkspaceName)
      If wsName IsNot Nothing AndAlso Not String.IsNullOrEmpty(wsName.WorkspaceFactoryProgID) Then progId = wsName.WorkspaceFactoryProgID
      w.WriteAttributeString("workspace", ds.Workspace.PathName)
      w.WriteAttributeString("factory", progId)
      w.WriteAttributeString("dataset", ds.Name)
    End Sub

    ''' <summary>
    ''' Only the map name, layer names, feature layer descriptions, data sources, joins and
    ''' standalone tables are written; a real map document also stores each layer's symbology and
    ''' display settings, which this stub drops.
    ''' </summary>
    Sub Write(file As String, map As IMap)
      Dim settings As New XmlWriterSettings With {.Indent = True}
      Using w As XmlWriter = XmlWriter.Create(file, settings)
        w.WriteStartElement("MapDocument")
        w.WriteStartElement("Map")
        w.WriteAttributeString("name", map.Name)
        ' Bottom layer first, so that AddLayer on reading rebuilds the same order.
        For i As Integer = map.LayerCount - 1 To 0 Step -1
          Dim l As ILayer = map.Layer(i)
          w.WriteStartElement("Layer")
          w.WriteAttributeString("name", l.Name)
          Dim fl As FeatureLayer = TryCast(l, FeatureLayer)
          If fl IsNot Nothing Then
            w.WriteAttributeString("type", "FeatureLayer")
            If fl.LayerDescription IsNot Nothing Then w.WriteAttributeString("description", fl.LayerDescription)
            WriteSource(w, TryCast(fl.FeatureClass, IDataset))
            If fl.JoinedTable IsNot Nothing Then
              w.WriteStartElement("Join")
              w.WriteAttributeString("layerField", fl.JoinLayerField)
              w.WriteAttributeString("tableField", fl.JoinTableField)
              WriteSource(w, TryCast(fl.JoinedTable, IDataset))
              w.WriteEndElement()
            End If
          End If
          w.WriteEndElement()
        Next
        Dim tables As IStandaloneTableCollection = TryCast(map, IStandaloneTableCollection)
        If tables IsNot Nothing Then
          For i As Integer = 0 To tables.StandaloneTableCount - 1
            Dim t As IStandaloneTable = tables.StandaloneTable(i)
            w.WriteStartElement("Table")
            w.WriteAttributeString("name", t.Name)
            WriteSource(w, TryCast(t.Table, IDataset))
            w.WriteEndElement()
          Next
        End If
        w.WriteEndElement()
        w.WriteEndElement()
      End Using
    End Sub

    ' Opens a data source written by WriteSource through the geodatabase names (IName.Open).
    Private Function OpenSource(e As XmlElement, featureClass As Boolean) As Object
      If Not e.HasAttribute("dataset") Then Return Nothing
      Dim wsName As New WorkspaceName With {.PathName = e.GetAttribute("workspace"), .WorkspaceFactoryProgID = e.GetAttribute("factory")}
      Dim dsName As DatasetName = If(featureClass, New FeatureClassName(), New TableName())
      dsName.Name = e.GetAttribute("dataset")
      dsName.WorkspaceName = wsName
      Return CType(dsName, IName).Open()
    End Function

    Sub Read(file As String, map As IMap)
      Dim doc As New XmlDocument()
      doc.Load(file)
      Dim m As XmlElement = CType(doc.SelectSingleNode("/MapDocument/Map"), XmlElement)
      If m Is Nothing Then Exit Sub
      map.Name = m.GetAttribute("name")
      ' Every Layer element comes back as a FeatureLayer, so a layer of another kind returns as a
      ' feature layer with no feature class, where the host restores its own layer type.
      For Each e As XmlElement In m.SelectNodes("Layer")
        Dim fl As New FeatureLayer
        fl.FeatureClass = CType(OpenSource(e, True), IFeatureClass)
        fl.Name = e.GetAttribute("name")
        If e.HasAttribute("description") Then fl.LayerDescription = e.GetAttribute("description")
        Dim j As XmlElement = CType(e.SelectSingleNode("Join"), XmlElement)
        If j IsNot Nothing Then fl.AddJoin(CType(OpenSource(j, False), ITable), j.GetAttribute("layerField"), j.GetAttribute("tableField"))
        map.AddLayer(fl)
      Next
      Dim tables As IStandaloneTableCollection = CType(map, IStandaloneTableCollection)
      For Each e As XmlElement In m.SelectNodes("Table")
        tables.AddStandaloneTable(New StandaloneTable With {.Table = CType(OpenSource(e, False), ITable), .Name = e.GetAttribute("name")})
      Next
    End Sub
  End Module
End Namespace
