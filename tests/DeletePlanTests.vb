Imports System.Windows.Forms
Imports ESRI.ArcGIS.SystemUI

' Delete Plan from the map (DeletePlan with frmOpenPlan) and from the catalog (GXDeletePlan).
Public Class DeletePlanTests

  ' The plans' tables, views and feature classes, the DX_PLAN_DATA names and the feature class records.
  Private Shared Function PlanObjects(ByVal sWS As String) As String()
    ' Each name ending in _1 or _2 other than the DX_VARS tables, then the plan names in id order,
    ' then the plan geography class records; for the two-plan workspace, PlanBOnly is what remains
    ' once plan 1 is gone.
    Return PlanTests.Query(sWS, "SELECT name FROM sqlite_master WHERE type IN ('table', 'view') AND name GLOB '*_[12]' AND name NOT LIKE 'DX_VARS%' ORDER BY name") _
      .Concat(PlanTests.Query(sWS, "SELECT PLAN_NAME FROM DX_PLAN_DATA ORDER BY PLAN_ID")) _
      .Concat(PlanTests.Query(sWS, "SELECT NAME FROM GDB_ClassInfo WHERE NAME LIKE 'Dx_PlanGeog%' ORDER BY NAME")).ToArray()
  End Function

  ''' <summary>
  ''' Dx_PlanGeog_2 appears twice: once as a table from sqlite_master and once as its GDB_ClassInfo
  ''' record, following the order of the three concatenated queries in PlanObjects.
  ''' </summary>
  Private Shared ReadOnly PlanBOnly As String() = {"DX_PLAN_2", "DX_STATS_ASGN_2", "DX_STATS_CURR_2", "DX_STATS_PROP_2", "DX_SelectedFeatures_2", "Dx_PlanGeog_2", "PlanB", "Dx_PlanGeog_2"}

  ' Runs DeletePlan once: the form (which lists the plans of the session's workspace) answers with sPlan and OK, or
  ' with Cancel when sPlan is Nothing.
  Private Shared Sub RunDeletePlan(ByVal pApp As ESRI.ArcGIS.Framework.IApplication, ByVal sPlan As String, ByVal d As UiDriver)
    Dim pCmd As ICommand = New garnoVan.DeletePlan
    pCmd.OnCreate(pApp)
    ' The handler must be registered before OnClick, which shows the form; the clicks are posted
    ' with BeginInvoke so they run from the form's message loop rather than inside the handler
    ' itself.
    d.OnForm(Of garnoVan.frmOpenPlan)(Sub(f) f.BeginInvoke(New Action(
      Sub()
        If sPlan Is Nothing Then
          f.cmdCancel.PerformClick()
        Else
          f.cbxPlanName.SelectedItem = sPlan
          f.cmdOK.PerformClick()
        End If
      End Sub)))
    pCmd.OnClick()
  End Sub

  <Fact>
  Public Sub DeletePlan_FromMap_CancelKeepsAll_OkDropsOnlyTheChosenPlan()
    Dim sWS As String = OpenPlanTests.WorkspaceWithTwoPlans()
    Dim aBefore As String() = PlanObjects(sWS)
    Dim pApp = NewMapApp()
    Try
      ' Pointing the extension at this workspace is what makes frmOpenPlan list PlanA and PlanB.
      Dim pExt As esriDistGenDx.IDxExtension = pApp.FindExtensionByName("Generic Districting Extension")
      pExt.Workspace = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(sWS, 0)
      pExt.PGDBFile = sWS
      Using d As New UiDriver
        RunDeletePlan(pApp, Nothing, d)
        Assert.Equal(aBefore, PlanObjects(sWS))
        RunDeletePlan(pApp, "PlanA", d)
        ' Both runs together show a single message, which reads Cancelled once trimmed.
        Assert.Equal({"Cancelled"}, d.Messages.Select(Function(s) s.Trim()))
      End Using
      Assert.Equal(PlanBOnly, PlanObjects(sWS))
    Finally
      pApp.Shutdown()
    End Try
  End Sub

  <Fact>
  Public Sub GXDeletePlan_NoKeepsAll_YesDropsThePlanItsNodeAndFiles()
    Dim sWS As String = OpenPlanTests.WorkspaceWithTwoPlans()
    Dim aBefore As String() = PlanObjects(sWS)
    Dim sDxm As String = Path.Combine(Path.GetDirectoryName(sWS), "plans_dxm")
    Dim pApp = NewCatalogApp()
    Try
      Dim pDB As ESRI.ArcGIS.Catalog.IGxObject = New garnoVan.GxPlanDBObjectFactory().CreateObjectFromPath(sWS)
      pDB.Attach(Nothing, pApp.Catalog)
      ' Enumerates again from Reset on each call, so the node list read after the delete reflects
      ' the catalog anew.
      Dim Children = Function()
                       Dim aNodes As New List(Of ESRI.ArcGIS.Catalog.IGxObject)
                       Dim pEnum As ESRI.ArcGIS.Catalog.IEnumGxObject = CType(pDB, ESRI.ArcGIS.Catalog.IGxObjectContainer).Children
                       pEnum.Reset()
                       Dim pNode As ESRI.ArcGIS.Catalog.IGxObject = pEnum.Next()
                       Do While pNode IsNot Nothing
                         aNodes.Add(pNode)
                         pNode = pEnum.Next()
                       Loop
                       Return aNodes
                     End Function
      ' GXDeletePlan acts on the selected node, here PlanA.
      pApp.SelectObject(Children().First(Function(n) n.Name = "PlanA"))
      Dim pCmd As ICommand = New garnoVan.GXDeletePlan
      pCmd.OnCreate(pApp)
      Using d As New UiDriver
        ' Only the first click finds an answer queued, and No keeps everything; the second click
        ' then deletes PlanA, and the two clicks raise two messages in all.
        d.Answers.Enqueue(DialogResult.No)
        pCmd.OnClick()
        Assert.Equal(aBefore, PlanObjects(sWS))
        pCmd.OnClick()
        Assert.Equal(2, d.Messages.Count)
      End Using
      Assert.Equal(PlanBOnly, PlanObjects(sWS))
      Assert.Equal({"PlanB"}, Children().Select(Function(n) n.Name))
      ' Deleting PlanA removes its .mxd and .xml from plans_dxm; the names are sorted so the
      ' comparison does not depend on directory order.
      Assert.Equal({"PlanB.mxd", "PlanB.xml"}, Directory.GetFiles(sDxm).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    Finally
      pApp.Shutdown()
    End Try
  End Sub

End Class
