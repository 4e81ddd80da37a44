Imports System.Windows.Forms
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.SystemUI

' Open Plan from the map (OpenPlan with frmOpenPlan) and from the catalog (GXOpenPlan, PlanManager.OpenPlanGen).
Public Class OpenPlanTests

  ' Browses to the workspace in frmOpenPlan, picks sPlan (when given) and clicks OK (then Cancel, when the form is
  ' still up), each click posted on its own so the driver can answer the form's messages.
  Private Shared Sub ChoosePlan(ByVal f As garnoVan.frmOpenPlan, ByVal sWS As String, ByVal sPlan As String)
    Dim aSteps As New Queue(Of Action)
    ' As the host at start-up, the catalog turns plan databases into the project's objects (in browse dialogs too).
    If Not ESRI.ArcGIS.Catalog.GxCatalog.ObjectFactories.OfType(Of garnoVan.GxPlanDBObjectFactory)().Any() Then ESRI.ArcGIS.Catalog.GxCatalog.ObjectFactories.Add(New garnoVan.GxPlanDBObjectFactory)
    aSteps.Enqueue(Sub()
                     ESRI.ArcGIS.CatalogUI.GxDialog.PendingPaths.Enqueue(sWS)
                     f.cmdBrowsePWS.PerformClick()
                   End Sub)
    aSteps.Enqueue(Sub()
                     If sPlan IsNot Nothing Then f.cbxPlanName.SelectedItem = sPlan
                     f.cmdOK.PerformClick()
                   End Sub)
    aSteps.Enqueue(Sub() f.cmdCancel.PerformClick())
    PlanTests.RunSteps(f, aSteps)
  End Sub

  ' A workspace with the source geography and plans PlanA (id 1) and PlanB (id 2), made through the map command.
  Friend Shared Function WorkspaceWithTwoPlans() As String
    Dim sWS As String = NewPlanWorkspace()
    AddSourceGeography(sWS)
    PlanTests.CreatePlanFromMap(sWS, "PlanA").Shutdown()
    PlanTests.CreatePlanFromMap(sWS, "PlanB").Shutdown()
    Return sWS
  End Function

  Private Shared Function LayerNames(ByVal pMap As IMap) As String()
    Dim aNames As New List(Of String)
    For i As Integer = 0 To pMap.LayerCount - 1
      aNames.Add(pMap.Layer(i).Name)
    Next
    aNames.Add(CType(pMap, IStandaloneTableCollection).StandaloneTable(0).Name)
    Return aNames.ToArray()
  End Function

  <Fact>
  Public Sub OpenPlan_FromMap_LoadsChosenPlanRestoringItsXmlFromTheDatabase()
    Dim sWS As String = WorkspaceWithTwoPlans()
    Dim sXml As String = Path.Combine(Path.GetDirectoryName(sWS), "plans_dxm", "PlanA.xml")
    File.Delete(sXml)
    Dim pApp = NewMapApp()
    Try
      Dim pCmd As ICommand = New garnoVan.OpenPlan
      pCmd.OnCreate(pApp)
      Using d As New UiDriver
        d.OnForm(Of garnoVan.frmOpenPlan)(Sub(f) ChoosePlan(f, sWS, "PlanA"))
        pCmd.OnClick()
        Assert.Empty(d.Messages)
      End Using
      Assert.Equal({"PlanA", "tracts", "DX_PLAN_1"}, LayerNames(pApp.MxDocument.FocusMap))
      Assert.Equal("Plan:  PlanA", pApp.Caption)
      Dim pExt As esriDistGenDx.IDxExtension = pApp.FindExtensionByName("Generic Districting Extension")
      Assert.True(pExt.IsValid)
      Assert.Contains("Edited PlanA", CType(pExt.Plan, esriDistGenPlan.IPlanProperties).History)
      Assert.True(File.Exists(sXml))
      Assert.Contains("dataset=""Dx_PlanGeog_1""", File.ReadAllText(Path.ChangeExtension(sXml, ".mxd")))
    Finally
      pApp.Shutdown()
    End Try
  End Sub

  <Fact>
  Public Sub OpenPlan_OkWithNoPlanChosen_AnswersWithTheFormsMessageAndLeavesTheMap()
    Dim sWS As String = NewPlanWorkspace()
    Dim pApp = NewMapApp()
    Try
      Dim pCmd As ICommand = New garnoVan.OpenPlan
      pCmd.OnCreate(pApp)
      Using d As New UiDriver
        d.OnForm(Of garnoVan.frmOpenPlan)(Sub(f) ChoosePlan(f, sWS, Nothing))
        pCmd.OnClick()
        Assert.Equal(2, d.Messages.Count)
        Assert.Contains("There are no more plans to be opened", d.Messages(0))
        Assert.Contains("Please select a plan name to open.", d.Messages(1))
      End Using
      Assert.Equal(0, pApp.MxDocument.FocusMap.LayerCount)
      Assert.False(CType(pApp.FindExtensionByName("Generic Districting Extension"), esriDistGenDx.IDxExtension).IsValid)
    Finally
      pApp.Shutdown()
    End Try
  End Sub

  <Fact>
  Public Sub GXOpenPlan_MakesMissingXmlAndMxd_OpensThePlanInANewMapApplication()
    Dim sWS As String = WorkspaceWithTwoPlans()
    Dim sXml As String = Path.Combine(Path.GetDirectoryName(sWS), "plans_dxm", "PlanB.xml")
    File.Delete(sXml)
    File.Delete(Path.ChangeExtension(sXml, ".mxd"))
    Dim pApp = NewCatalogApp()
    Dim pMapApp As ESRI.ArcGIS.ArcMapUI.MxApplication = Nothing
    Try
      Dim pDB As ESRI.ArcGIS.Catalog.IGxObject = New garnoVan.GxPlanDBObjectFactory().CreateObjectFromPath(sWS)
      pDB.Attach(Nothing, pApp.Catalog)
      Dim pChildren As ESRI.ArcGIS.Catalog.IEnumGxObject = CType(pDB, ESRI.ArcGIS.Catalog.IGxObjectContainer).Children
      Dim pPlan As ESRI.ArcGIS.Catalog.IGxObject = pChildren.Next()
      Do While pPlan.Name <> "PlanB"
        pPlan = pChildren.Next()
      Loop
      pApp.SelectObject(pPlan)
      Dim pCmd As ICommand = New garnoVan.GXOpenPlan
      pCmd.OnCreate(pApp)
      Assert.True(pCmd.Enabled)
      Using d As New UiDriver
        pCmd.OnClick()
        Assert.Empty(d.Messages)
      End Using
      Dim pROT As New ESRI.ArcGIS.Framework.AppROT
      pMapApp = CType(pROT.Item(pROT.Count - 1), ESRI.ArcGIS.ArcMapUI.MxApplication)
      Assert.Equal("Plan:  PlanB", pMapApp.Caption)
      Assert.Equal({"PlanB", "tracts", "DX_PLAN_2"}, LayerNames(pMapApp.MxDocument.FocusMap))
      Assert.True(File.Exists(sXml))
      Assert.True(File.Exists(Path.ChangeExtension(sXml, ".mxd")))
    Finally
      If pMapApp IsNot Nothing Then pMapApp.Shutdown()
      pApp.Shutdown()
    End Try
  End Sub

  ' The Open Plan dialog closed with its window's close button cancels, as Cancel does.
  <Fact>
  Public Sub OpenPlan_DialogClosedByTheWindow_LeavesTheMap()
    Dim pApp = NewMapApp()
    Try
      Dim pCmd As ICommand = New garnoVan.OpenPlan
      pCmd.OnCreate(pApp)
      Using d As New UiDriver
        d.OnForm(Of garnoVan.frmOpenPlan)(Sub(f) f.Close())
        pCmd.OnClick()
        Assert.Empty(d.Messages)
      End Using
      Assert.Equal("ArcMap", pApp.Caption)
    Finally
      pApp.Shutdown()
    End Try
  End Sub

  ' OK in the Open Plan dialog when the plan's XML cannot be written out (a folder holds its name): the error is
  ' shown and the plan is not opened.
  <Fact>
  Public Sub OpenPlan_XmlCannotBeWritten_ShowsTheErrorAndLeavesTheMap()
    Dim sWS As String = WorkspaceWithTwoPlans()
    Dim sXml As String = Path.Combine(Path.GetDirectoryName(sWS), "plans_dxm", "PlanA.xml")
    File.Delete(sXml)
    Directory.CreateDirectory(sXml)
    Dim pApp = NewMapApp()
    Try
      Dim pCmd As ICommand = New garnoVan.OpenPlan
      pCmd.OnCreate(pApp)
      Using d As New UiDriver
        d.OnForm(Of garnoVan.frmOpenPlan)(Sub(f) ChoosePlan(f, sWS, "PlanA"))
        pCmd.OnClick()
        Assert.Contains("Error in cmdOK_Click", d.Messages.Single())
      End Using
      Assert.Equal(0, pApp.MxDocument.FocusMap.LayerCount)
      Assert.Equal("ArcMap", pApp.Caption)
    Finally
      pApp.Shutdown()
    End Try
  End Sub

End Class
