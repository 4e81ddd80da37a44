' The example host program: does the host's part and no more.
'   Host.exe [--no-wizard] ArcMap <CommandClass> [file] [name inside file]
'   Host.exe ArcMap PlanGeographyUtil <plan .mxd>
'   Host.exe ArcCatalog <CommandClass> <plan .mdb> [plan name]
' It makes the stand-in application, loads the project's extensions, (ArcCatalog) selects the catalog item and prints
' its context menu and metadata, creates garnoVan.<CommandClass>, calls OnCreate(app), prints Enabled, calls OnClick
' and prints what the host would show. --no-wizard turns the districting extension's "use wizard" option off.
Imports System.Reflection
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.SystemUI

Public Module Program
  Private Const Usage As String = "usage: Host.exe [--no-wizard] ArcMap <CommandClass> [file] [name inside file]" & vbLf &
                                  "       Host.exe ArcMap PlanGeographyUtil <plan .mxd>" & vbLf &
                                  "       Host.exe ArcCatalog <CommandClass> <plan .mdb> [plan name]"

  <STAThread>
  Public Function Main(args As String()) As Integer
    Dim useWizard As Boolean = args.Length = 0 OrElse args(0) <> "--no-wizard"
    If Not useWizard Then args = args.Skip(1).ToArray()
    If args.Length < 2 Then
      Console.Error.WriteLine(Usage)
      Return 2
    End If
    ' The catalog and the file dialogs hand out full paths.
    If args.Length >= 3 Then args(2) = IO.Path.GetFullPath(args(2))
    Dim garnoVan As Assembly = GetType(Global.garnoVan.GxPlanDBFilter).Assembly
    ' The catalog (tree and browse dialogs, in both applications) turns plan databases into the project's objects.
    GxCatalog.ObjectFactories.Add(New Global.garnoVan.GxPlanDBObjectFactory)
    Dim app As HostApplication
    Select Case args(0).ToLowerInvariant()
      Case "arcmap"
        app = StartArcMap(args, useWizard)
        If String.Equals(args(1), "PlanGeographyUtil", StringComparison.OrdinalIgnoreCase) Then Return RunPlanGeographyUtil(CType(app, MxApplication))
      Case "arccatalog"
        If args.Length < 3 Then
          Console.Error.WriteLine(Usage)
          Return 2
        End If
        app = StartArcCatalog(garnoVan, args)
        If app Is Nothing Then Return 1
      Case Else
        Console.Error.WriteLine(Usage)
        Return 2
    End Select

    Dim cmdType As Type = garnoVan.GetType("garnoVan." & args(1), False, True)
    If cmdType Is Nothing Then
      Console.Error.WriteLine("No command class garnoVan." & args(1))
      Return 1
    End If
    Dim cmd As ICommand = CType(Activator.CreateInstance(cmdType), ICommand)
    cmd.OnCreate(app)
    Dim enabled As Boolean = cmd.Enabled
    Console.WriteLine("Enabled: " & enabled)
    ' As in the host, a disabled command cannot be clicked.
    If enabled Then cmd.OnClick()

    If TypeOf app Is MxApplication Then
      PrintMap(CType(app, MxApplication))
    Else
      PrintSelection(CType(app, GxApplication))
    End If
    ' A map application the command started (a plan opened from the catalog) shows its map too.
    Dim rot As New AppROT
    For i As Integer = rot.Count - 1 To 0 Step -1
      Dim started As MxApplication = TryCast(rot.Item(i), MxApplication)
      If started Is Nothing OrElse started Is app Then Continue For
      Console.WriteLine("Started ArcMap:")
      PrintMap(started)
      started.Shutdown()
    Next
    app.Shutdown()
    Return 0
  End Function

  ' ArcMap with the districting extension. A map document (.mxd) given as the file is opened; any other file is
  ' what the next browse dialogs choose: first the file, then "<file>\<name inside file>".
  Private Function StartArcMap(args As String(), useWizard As Boolean) As HostApplication
    Dim app As New MxApplication
    Dim ext As New esriDistGenDx.DxExtension With {.UseWizard = useWizard}
    app.LoadExtension(ext)
    If args.Length >= 3 Then
      Dim file As String = args(2)
      If String.Equals(IO.Path.GetExtension(file), ".mxd", StringComparison.OrdinalIgnoreCase) Then
        app.OpenDocument(file)
        ' The document-opened event: the districting extension loads the plan a plan document is for.
        ext.OpenPlanDocument()
      Else
        GxDialog.PendingPaths.Enqueue(file)
      End If
      If args.Length >= 4 Then GxDialog.PendingPaths.Enqueue(file & "\" & args(3))
    End If
    Return app
  End Function

  ' ArcCatalog with the catalog helper extension; selects the plan database
  ' (or the plan of that name under it).
  Private Function StartArcCatalog(garnoVan As Assembly, args As String()) As HostApplication
    Dim app As New GxApplication
    app.LoadExtension(New esriDistGenGxHelp.DistGxHelp)
    Dim path As String = args(2)
    If args.Length >= 4 Then path = path & "\" & args(3)
    Dim item As IGxObject = app.GetObjectFromPath(path)
    If item Is Nothing Then
      Console.Error.WriteLine("No catalog item for " & path)
      Return Nothing
    End If
    app.SelectObject(item)
    PrintContextMenu(garnoVan, item)
    Return app
  End Function

  ' The catalog's part on a right-click: the menu class whose GUID the node names, and each item's command, found by
  ' the GUID in the item's ID. For a plan node, also the metadata the catalog's metadata view reads, when it can.
  Private Sub PrintContextMenu(garnoVan As Assembly, node As IGxObject)
    Dim menuId As Object = CType(node, IGxObjectUI).ContextMenu.Value
    Dim menu As IMenuDef = CType(Activator.CreateInstance(ClassOf(garnoVan, menuId)), IMenuDef)
    Console.WriteLine("Context menu: " & menu.Caption)
    For pos As Integer = 0 To menu.ItemCount - 1
      Dim itemDef As New ItemDef
      menu.GetItemInfo(pos, itemDef)
      Dim cmdType As Type = ClassOf(garnoVan, itemDef.ID)
      Console.WriteLine("  item: " & CType(Activator.CreateInstance(cmdType), ICommand).Caption & " (" & cmdType.Name & ")")
    Next
    If Not TypeOf node Is IMetadata Then Exit Sub
    ' As a catalog does, the metadata is shown when it can be read; the commands run either way.
    Dim metadata As IPropertySet
    Try
      metadata = CType(node, IMetadata).Metadata
    Catch ex As Exception
      Console.WriteLine("  metadata could not be read: " & ex.Message)
      Exit Sub
    End Try
    For Each name As String In {"PlanName", "NumDistricts", "DistrictCaption", "DateCreated"}
      Console.WriteLine("  metadata " & name & ": " & CStr(metadata.GetProperty(name)))
    Next
  End Sub

  Private Function ClassOf(garnoVan As Assembly, id As Object) As Type
    Dim guid As New Guid(CStr(id))
    Return garnoVan.GetTypes().First(Function(t) t.IsClass AndAlso t.GUID = guid)
  End Function

  ' The README's call, made by a caller in the map application on the plan the opened document loaded; then each
  ' feature of the plan geography layer with its shape's extent and area.
  Private Function RunPlanGeographyUtil(app As MxApplication) As Integer
    Dim pDx As esriDistGenDx.IDxExtension = app.FindExtensionByName("Generic Districting Extension")
    Dim pPlan As esriDistGenPlan.IPlanProperties = CType(pDx.Plan, esriDistGenPlan.IPlanProperties)
    Dim pUtil As New Global.garnoVan.PlanGeographyUtil
    pUtil.App = app
    pUtil.PopulatePlanGeog(pPlan, False, False)
    Console.WriteLine("Caption: " & app.Caption)
    Dim map As IMap = CType(app.Document, IMxDocument).FocusMap
    Dim fc As IFeatureClass = Nothing
    For i As Integer = 0 To map.LayerCount - 1
      Dim fl As IFeatureLayer = TryCast(map.Layer(i), IFeatureLayer)
      If fl IsNot Nothing AndAlso String.Equals(CType(fl.FeatureClass, IDataset).Name, pPlan.PlanGeogTable, StringComparison.OrdinalIgnoreCase) Then fc = fl.FeatureClass
    Next
    Dim cursor As IFeatureCursor = fc.Search(Nothing, False)
    Dim f As IFeature = cursor.NextFeature()
    Do While f IsNot Nothing
      Dim e As IEnvelope = f.Extent
      Console.WriteLine(String.Format(Globalization.CultureInfo.InvariantCulture, "  DIST_ID {0} {1}: extent {2} {3} {4} {5}, area {6}",
        f.Value(fc.FindField("DIST_ID")), f.Value(fc.FindField("DIST_NAME")), e.XMin, e.YMin, e.XMax, e.YMax, CType(f.Shape, IArea).Area))
      f = cursor.NextFeature()
    Loop
    app.Shutdown()
    Return 0
  End Function

  Private Function Source(ds As Object) As String
    Dim d As IDataset = TryCast(ds, IDataset)
    If d Is Nothing Then Return "(no data source)"
    Return d.Workspace.PathName & " | " & d.Name
  End Function

  Private Sub PrintMap(app As MxApplication)
    Console.WriteLine("Caption: " & app.Caption)
    Dim map As IMap = CType(app.Document, IMxDocument).FocusMap
    Console.WriteLine("Map: " & map.Name)
    Console.WriteLine("Layers: " & map.LayerCount)
    For i As Integer = 0 To map.LayerCount - 1
      Dim l As ILayer = map.Layer(i)
      Dim fl As IFeatureLayer = TryCast(l, IFeatureLayer)
      Console.WriteLine("  " & l.Name & " = " & If(fl Is Nothing, "(not a feature layer)", Source(fl.FeatureClass)))
    Next
    Dim tables As IStandaloneTableCollection = CType(map, IStandaloneTableCollection)
    Console.WriteLine("Tables: " & tables.StandaloneTableCount)
    For i As Integer = 0 To tables.StandaloneTableCount - 1
      Dim t As IStandaloneTable = tables.StandaloneTable(i)
      Console.WriteLine("  " & t.Name & " = " & Source(t.Table))
    Next
  End Sub

  ' The selected node and its children; for a node without children, its parent's children.
  Private Sub PrintSelection(app As GxApplication)
    Dim node As IGxObject = app.Selection.Location
    If node Is Nothing Then
      Console.WriteLine("Selected: (nothing)")
      Exit Sub
    End If
    Console.WriteLine("Selected: " & node.Name & " (" & node.Category & ")")
    If Not TypeOf node Is IGxObjectContainer AndAlso TypeOf node.Parent Is IGxObjectContainer Then
      node = node.Parent
      Console.WriteLine("Parent: " & node.Name & " (" & node.Category & ")")
    End If
    Dim container As IGxObjectContainer = TryCast(node, IGxObjectContainer)
    If container Is Nothing Then Exit Sub
    Dim children As IEnumGxObject = container.Children
    Dim n As Integer = 0
    If children IsNot Nothing Then
      children.Reset()
      Dim c As IGxObject = children.Next()
      Do While c IsNot Nothing
        Console.WriteLine("  child: " & c.Name & " (" & c.Category & ")")
        n += 1
        c = children.Next()
      Loop
    End If
    Console.WriteLine("Children: " & n)
    Dim cat As GxCatalog = CType(app.Catalog, GxCatalog)
    For Each o As IGxObject In cat.Added
      Console.WriteLine("  catalog added: " & o.Name)
    Next
    For Each o As IGxObject In cat.Deleted
      Console.WriteLine("  catalog deleted: " & o.Name)
    Next
  End Sub
End Module
