Imports System.Windows.Forms
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports Mono.Data.Sqlite

' Create New Plan, part 2: what Finish builds (PlanFactoryGen.MakeNewPlan from "If m_bFinished").
Public Class PlanTests

  ' Walks the Create New Plan wizard through its own pages: the workspace (the session's one in the map, the selected database in the catalog),
  ' the name, the single-source geography, caption and district count, the suggested target, then Finish. Each
  ' click is posted on its own so the driver can answer the message boxes it raises.
  Friend Shared Sub FinishWizard(ByVal f As garnoVan.FWizard, ByVal sPlan As String)
    Dim pWiz As esriDistWZF.Wizard = f.Wizard1
    Dim Ctl = Function(sName As String) pWiz.CurrentStep.Control.Controls.Find(sName, True)(0)
    Dim aSteps As New Queue(Of Action)
    aSteps.Enqueue(Sub()
                     Ctl("txtPlanName").Text = sPlan
                     pWiz.cmdNext.PerformClick()
                   End Sub)
    aSteps.Enqueue(Sub()
                     CType(Ctl("chxSingleDataSource"), CheckBox).CheckState = CheckState.Checked
                     CType(Ctl("cbxSG"), ComboBox).SelectedItem = "tracts"
                     pWiz.cmdNext.PerformClick()
                   End Sub)
    aSteps.Enqueue(Sub()
                     Ctl("cbxDistCaption").Text = "District"
                     Ctl("cbxNumDist").Text = "2"
                     pWiz.cmdNext.PerformClick()
                   End Sub)
    aSteps.Enqueue(Sub() pWiz.cmdNext.PerformClick())
    aSteps.Enqueue(Sub() pWiz.cmdFinish.PerformClick())
    RunSteps(f, aSteps)
  End Sub

  Friend Shared Sub RunSteps(ByVal f As Form, ByVal aSteps As Queue(Of Action))
    If aSteps.Count = 0 OrElse f.IsDisposed OrElse Not f.Visible Then Return
    f.BeginInvoke(Sub()
                    aSteps.Dequeue()()
                    RunSteps(f, aSteps)
                  End Sub)
  End Sub

  ' Creates plan sPlan through the map command with the wizard finished by its own controls; returns the map app
  ' (the caller shuts it down). sOpenDoc: a map document the user opens after the command was created.
  Friend Shared Function CreatePlanFromMap(ByVal sWS As String, ByVal sPlan As String, Optional ByVal d As UiDriver = Nothing, Optional ByVal sOpenDoc As String = Nothing) As ESRI.ArcGIS.ArcMapUI.MxApplication
    Dim pApp = NewMapApp()
    Dim pExt As esriDistGenDx.IDxExtension = pApp.FindExtensionByName("Generic Districting Extension")
    pExt.Workspace = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(sWS, 0)
    pExt.PGDBFile = sWS
    Dim pCmd As ESRI.ArcGIS.SystemUI.ICommand = New garnoVan.CCreateNewPlan
    pCmd.OnCreate(pApp)
    If sOpenDoc IsNot Nothing Then pApp.OpenDocument(sOpenDoc)
    Using pOwn As UiDriver = If(d Is Nothing, New UiDriver, Nothing)
      Dim pDriver As UiDriver = If(d, pOwn)
      pDriver.OnForm(Of garnoVan.FWizard)(Sub(f) FinishWizard(f, sPlan))
      pCmd.OnClick()
    End Using
    Return pApp
  End Function

  ' Rows of a query on the workspace file, each row's values joined by "|".
  Friend Shared Function Query(ByVal sWS As String, ByVal sSql As String) As List(Of String)
    Dim aRows As New List(Of String)
    Using c As New SqliteConnection("Data Source=" & sWS), k As New SqliteCommand(sSql, c)
      c.Open()
      Using r As SqliteDataReader = k.ExecuteReader()
        While r.Read()
          aRows.Add(String.Join("|", Enumerable.Range(0, r.FieldCount).Select(Function(i) Convert.ToString(r.GetValue(i)))))
        End While
      End Using
    End Using
    Return aRows
  End Function

  <Fact>
  Public Sub CreateNewPlan_FromMap_BuildsPlanTablesStatsViewsDataRowAndLoadsThePlan()
    Dim sWS As String = NewPlanWorkspace()
    AddSourceGeography(sWS)
    Dim pApp = CreatePlanFromMap(sWS, "PlanA")
    Try
      Assert.Equal({"1|0|Unassigned", "2|1|D1", "3|2|D2"}, Query(sWS, "SELECT OBJECTID, DIST_ID, DIST_NAME FROM Dx_PlanGeog_1"))
      Assert.Equal({"1|0|0|UNLOCKED|Unassigned", "4|0|0|UNLOCKED|Unassigned"}, Query(sWS, "SELECT TRACT_ID, DIST_ID, PROP_ID, LOCK_STATUS, DIST_NAME FROM DX_PLAN_1 WHERE TRACT_ID IN (1, 4) ORDER BY TRACT_ID"))
      Assert.Equal({"0"}, Query(sWS, "SELECT COUNT(*) FROM DX_SelectedFeatures_1"))
      Dim sXml As String = Path.Combine(Path.GetDirectoryName(sWS), "plans_dxm", "PlanA.xml")
      Assert.Equal({"1|PlanA|1|DX_VARS_SG_1|2|" & File.ReadAllText(sXml)}, Query(sWS, "SELECT PLAN_ID, PLAN_NAME, SG_NAME_ID, DX_VAR_TAB, NUMBER_DIST, CAST(PLAN_XML AS TEXT) FROM DX_PLAN_DATA"))

      ' The statistics view sums the units per district once units are assigned; Jet divides in floating point.
      Query(sWS, "UPDATE DX_PLAN_1 SET DIST_ID = 1 + (TRACT_ID > 1), DIST_NAME = 'D' || (1 + (TRACT_ID > 1))")
      Dim pView As ITable = CType(CType(pApp.FindExtensionByName("Generic Districting Extension"), esriDistGenDx.IDxExtension).Workspace, IFeatureWorkspace).OpenTable("DX_STATS_CURR_1")
      Dim aSums As New List(Of String)
      Dim pCursor As ICursor = pView.Search(Nothing, False)
      Dim pRow As IRow = pCursor.NextRow()
      Do While pRow IsNot Nothing
        aSums.Add(pRow.Value(pView.FindField("DIST_ID")) & ":" & pRow.Value(pView.FindField("District")) & ":" & pRow.Value(pView.FindField("POP")) & ":" & pRow.Value(pView.FindField("VAP")) & ":" & pRow.Value(pView.FindField("VAP_DVP")))
        pRow = pCursor.NextRow()
      Loop
      Assert.Equal({"1:D1:100:50:-80", "2:D2:900:450:80"}, aSums)

      ' The map: the plan layer with the district renderer over the source layer joined to the plan table.
      Dim pMap As IMap = pApp.MxDocument.FocusMap
      Assert.Equal({"PlanA", "tracts"}, {pMap.Layer(0).Name, pMap.Layer(1).Name})
      Assert.IsAssignableFrom(Of esriDistGenDx.IPlanRenderer)(CType(pMap.Layer(0), IGeoFeatureLayer).Renderer)
      Dim pSource As FeatureLayer = CType(pMap.Layer(1), FeatureLayer)
      Assert.Equal({"DX_PLAN_1", "TRACT_ID", "TRACT_ID"}, {CType(pSource.JoinedTable, IDataset).Name, pSource.JoinLayerField, pSource.JoinTableField})
      Assert.Equal("DX_PLAN_1", CType(pMap, IStandaloneTableCollection).StandaloneTable(0).Name)
      Assert.Equal("Plan:  PlanA", pApp.Caption)
      Assert.True(File.ReadAllText(Path.ChangeExtension(sXml, ".mxd")).Contains("dataset=""Dx_PlanGeog_1"""))
    Finally
      pApp.Shutdown()
    End Try
  End Sub

  <Fact>
  Public Sub CreateNewPlan_AfterAnotherDocumentIsOpened_BuildsThePlanInThatDocumentsMapAlone()
    Dim sWS As String = NewPlanWorkspace()
    AddSourceGeography(sWS)
    CreatePlanFromMap(sWS, "PlanA").Shutdown()
    Dim pApp = CreatePlanFromMap(sWS, "PlanB", sOpenDoc:=Path.Combine(Path.GetDirectoryName(sWS), "plans_dxm", "PlanA.mxd"))
    Try
      Dim pMap As IMap = pApp.MxDocument.FocusMap
      Assert.Equal({"PlanB", "tracts"}, Enumerable.Range(0, pMap.LayerCount).Select(Function(i) pMap.Layer(i).Name))
    Finally
      pApp.Shutdown()
    End Try
  End Sub

  <Fact>
  Public Sub CreateNewPlan_FromCatalog_AddsNodeBesideExistingPlansAndSavesAMapDocument()
    Dim sWS As String = NewPlanWorkspace()
    AddSourceGeography(sWS)
    CreatePlanFromMap(sWS, "PlanA").Shutdown()
    Dim pApp = NewCatalogApp()
    Try
      Dim pDB As ESRI.ArcGIS.Catalog.IGxObject = New garnoVan.GxPlanDBObjectFactory().CreateObjectFromPath(sWS)
      pDB.Attach(Nothing, pApp.Catalog)
      pApp.SelectObject(pDB)
      Dim pCmd As ESRI.ArcGIS.SystemUI.ICommand = New garnoVan.GXCreateNewPlan
      pCmd.OnCreate(pApp)
      Using d As New UiDriver
        d.OnForm(Of garnoVan.FWizard)(Sub(f) FinishWizard(f, "PlanB"))
        pCmd.OnClick()
      End Using
      Dim aNames As New List(Of String)
      Dim pChildren As ESRI.ArcGIS.Catalog.IEnumGxObject = CType(pDB, ESRI.ArcGIS.Catalog.IGxObjectContainer).Children
      Dim pChild As ESRI.ArcGIS.Catalog.IGxObject = pChildren.Next()
      Do While pChild IsNot Nothing
        aNames.Add(pChild.Name)
        pChild = pChildren.Next()
      Loop
      Assert.Equal({"PlanA", "PlanB"}, aNames)
      Assert.Equal({"2|PlanB|4"}, Query(sWS, "SELECT PLAN_ID, PLAN_NAME, (SELECT COUNT(*) FROM DX_PLAN_2) FROM DX_PLAN_DATA WHERE PLAN_ID = 2"))
      ' The .mxd the catalog leaves is a map document that opens.
      Dim pMap As New ESRI.ArcGIS.ArcMapUI.MxApplication
      pMap.OpenDocument(Path.Combine(Path.GetDirectoryName(sWS), "plans_dxm", "PlanB.mxd"))
      pMap.Shutdown()
    Finally
      pApp.Shutdown()
    End Try
  End Sub

  ' The Plans list's cursor, read where no plan is (an empty list): the getter answers with its message.
  <Fact>
  Public Sub Plans_ReadWithTheCursorAtTheCount_AnswersWithTheMessage()
    Using d As New UiDriver
      Dim pPlans As New garnoVan.Plans
      Assert.Null(pPlans.PlanName)
      Assert.Contains("Index out of range.", d.Messages.Last())
    End Using
  End Sub

End Class
