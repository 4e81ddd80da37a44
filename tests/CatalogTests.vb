Imports Mono.Data.Sqlite
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.SystemUI

' Plan databases and plans in the catalog (GxPlanDBObjectFactory, GxPlanDBObject, GxPlanObject) and
' Delete Plan Workspace.
Public Class CatalogTests

  ' The catalog application with the plan database factory registered, as the host registers it.
  Private Shared Function CatalogAppWithFactory() As GxApplication
    ' The check keeps repeated calls, one per test, from adding a second plan database factory to
    ' the shared ObjectFactories collection.
    If Not GxCatalog.ObjectFactories.OfType(Of garnoVan.GxPlanDBObjectFactory)().Any() Then
      GxCatalog.ObjectFactories.Add(New garnoVan.GxPlanDBObjectFactory)
    End If
    Return NewCatalogApp()
  End Function

  ''' <summary>
  ''' Inserts a plan row straight through SQLite with named parameters; only PLAN_ID and PLAN_NAME
  ''' are given, so any other column of DX_PLAN_DATA takes its default or null.
  ''' </summary>
  Private Shared Sub AddPlanRow(ByVal sMdb As String, ByVal nPlanID As Integer, ByVal sPlanName As String)
    Using pConn As New SqliteConnection("Data Source=" & sMdb)
      pConn.Open()
      Using pCmd As New SqliteCommand("INSERT INTO DX_PLAN_DATA (PLAN_ID, PLAN_NAME) VALUES (@id, @name)", pConn)
        pCmd.Parameters.AddWithValue("@id", nPlanID)
        pCmd.Parameters.AddWithValue("@name", sPlanName)
        pCmd.ExecuteNonQuery()
      End Using
    End Using
  End Sub

  <Fact>
  Public Sub PlanDatabase_ListsOnePlanObjectPerPlanDataRow()
    Dim pApp As GxApplication = CatalogAppWithFactory()
    Dim sMdb As String = NewPlanWorkspace("county")
    AddPlanRow(sMdb, 5, "North")
    AddPlanRow(sMdb, 9, "South")

    Dim pNode As IGxObject = pApp.GetObjectFromPath(sMdb)
    Assert.Equal("county.mdb", pNode.Name)
    Assert.Equal(sMdb, CType(pNode, garnoVan.GxPlanDBObject).CurrentPath)
    ' As after Create New Plan on a database never expanded: the new plan's row is in the table and its node is added.
    Dim pNew As New garnoVan.GxPlanObject
    pNew.name = "South"
    pNew.PlanID = 9
    ' Plan 9 already has a row, so the expected list below, with South 9 once, requires the added
    ' node and the row to yield a single child.
    CType(pNode, IGxObjectContainer).AddChild(pNew)

    Dim aPlans As New List(Of garnoVan.GxPlanObject)
    Dim pChildren As IEnumGxObject = CType(pNode, IGxObjectContainer).Children
    pChildren.Reset()
    Dim pChild As IGxObject = pChildren.Next()
    Do While pChild IsNot Nothing
      Assert.Same(pNode, pChild.Parent)
      aPlans.Add(CType(pChild, garnoVan.GxPlanObject))
      pChild = pChildren.Next()
    Loop
    ' Children must come in row order, each named by its plan name and carrying its PLAN_ID: North
    ' 5, then South 9.
    Assert.Equal({"North 5", "South 9"}, aPlans.Select(Function(p) CType(p, IGxObject).Name & " " & p.PlanID))
  End Sub

  <Fact>
  Public Sub DeletePlanWorkspace_NoKeepsAll_YesRemovesNodeMdbAndDxmFolder()
    Dim pApp As GxApplication = CatalogAppWithFactory()
    Dim sMdb As String = NewPlanWorkspace("county")
    ' Writing a plan XML and a map document into the DXM folder makes it non-empty, so the
    ' deletion must remove a folder with files in it.
    Dim sDXM As String = garnoVan.Utilities.GetDXMFolder(sMdb)
    File.WriteAllText(Path.Combine(sDXM, "North.xml"), "<plan/>")
    File.WriteAllText(Path.Combine(sDXM, "North.mxd"), "")
    Dim pNode As IGxObject = pApp.GetObjectFromPath(sMdb)
    Dim pFolder As IGxObjectContainer = pNode.Parent
    pApp.SelectObject(pNode)
    Dim pCmd As ICommand = New garnoVan.GXDeletePlanWorkspace
    pCmd.OnCreate(pApp)
    Assert.True(pCmd.Enabled)

    Using d As New UiDriver
      ' The queued No answers the first click's confirmation; the database, its DXM files and the
      ' node's place in its folder must stay unchanged.
      d.Answers.Enqueue(System.Windows.Forms.DialogResult.No)
      pCmd.OnClick()
      Assert.True(File.Exists(sMdb))
      Assert.True(File.Exists(Path.Combine(sDXM, "North.xml")))
      Assert.Same(pFolder, pNode.Parent)

      ' No answer is queued for this click, and the test expects the deletion to go ahead.
      pCmd.OnClick()
      Assert.Equal(2, d.Messages.Count)
      Assert.All(d.Messages, Sub(m) Assert.Contains("Do you really want to delete COUNTY.MDB?", m))
    End Using
    ' Afterwards the .mdb and the whole DXM folder are gone, the node is detached and its folder
    ' empty, and the catalog records it as deleted.
    Assert.False(File.Exists(sMdb))
    Assert.False(Directory.Exists(sDXM))
    Assert.Null(pNode.Parent)
    Assert.Null(pFolder.Children.Next())
    Assert.Contains(pNode, CType(pApp.Catalog, GxCatalog).Deleted)
  End Sub

  ' The host reads the nodes' images and the commands' bitmaps on every redraw; each hands out the one handle it made.
  <Fact>
  Public Sub ImagesAndBitmaps_EveryReadGivesTheSameHandle()
    Dim aImages As New List(Of Func(Of Integer))
    For Each pUI As IGxObjectUI In {CType(New garnoVan.GxPlanDBObject, IGxObjectUI), New garnoVan.GxPlanObject}
      ' Each lambda captures its own pUI, since a For Each variable is fresh on every pass; the
      ' same holds for pCmd below.
      aImages.AddRange({Function() pUI.SmallImage, Function() pUI.SmallSelectedImage, Function() pUI.LargeImage, Function() pUI.LargeSelectedImage})
    Next
    For Each pCmd As ICommand In {CType(New garnoVan.GXDeletePlanWorkspace, ICommand), New garnoVan.GXDeletePlan, New garnoVan.GXOpenPlan}
      aImages.Add(Function() pCmd.Bitmap)
    Next
    ' Four images for each of two nodes and one bitmap for each of three commands: eleven readers,
    ' each called twice.
    Assert.All(aImages, Sub(f) Assert.Equal(f(), f()))
  End Sub

  ' The class a catalog GUID (a node's menu, a menu item's command) names, as the host resolves it.
  Private Shared Function ClassOf(ByVal oGuid As Object) As Type
    ' Single throws unless exactly one class in the assembly carries that GUID; the string may be
    ' in any form New Guid accepts, braces included.
    Return GetType(garnoVan.GxPlanDBObject).Assembly.GetTypes().Single(Function(t) t.IsClass AndAlso t.GUID = New Guid(CStr(oGuid)))
  End Function

  <Fact>
  Public Sub ContextMenus_NameTheirCommands_PlanMetadataComesFromThePlanXml()
    Dim pApp As GxApplication = CatalogAppWithFactory()
    Dim sMdb As String = NewPlanWorkspace("county")
    AddPlanRow(sMdb, 5, "North")
    File.WriteAllText(Path.Combine(garnoVan.Utilities.GetDXMFolder(sMdb), "North.xml"), "<plan><PlanName>North</PlanName><NumDistricts>4</NumDistricts></plan>")
    Dim aMenus As New List(Of String)
    For Each pNode As IGxObject In {pApp.GetObjectFromPath(sMdb), pApp.GetObjectFromPath(sMdb & "\North")}
      Dim pMenu As IMenuDef = Activator.CreateInstance(ClassOf(CType(pNode, IGxObjectUI).ContextMenu.Value))
      For i As Integer = 0 To pMenu.ItemCount - 1
        Dim pItem As New ItemDef
        ' GetItemInfo must fill the item's ID with the GUID of the command at position i, which
        ' ClassOf turns back into a class name.
        pMenu.GetItemInfo(i, pItem)
        aMenus.Add(pMenu.Caption & ": " & ClassOf(pItem.ID).Name)
      Next
    Next
    Assert.Equal({"Districting Plan Database: GXCreateNewPlan", "Districting Plan Database: GXDeletePlanWorkspace",
                  "Districting Plan: GXOpenPlan", "Districting Plan: GXDeletePlan", "Districting Plan: GXExportPlan"}, aMenus)
    Dim pMetadata As ESRI.ArcGIS.esriSystem.IPropertySet = CType(pApp.GetObjectFromPath(sMdb & "\North"), ESRI.ArcGIS.Geodatabase.IMetadata).Metadata
    ' The metadata is read from North.xml: each name is an element under the root, and the values
    ' come back as text, hence "4" rather than 4.
    Assert.Equal({"North", "4"}, {pMetadata.GetProperty("PlanName"), pMetadata.GetProperty("NumDistricts")})
  End Sub

End Class
