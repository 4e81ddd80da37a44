Imports ESRI.ArcGIS.SystemUI

' Export Plan (catalog command GXExportPlan -> esriDistGenDBM.PlanManager.ExportPlanGen).
Public Class ExportPlanTests

  <Fact>
  Public Sub GXExportPlan_WritesEachUnitWithItsDistrict()
    UsePlanDBFactory()
    Dim sWS As String = NewPlanWorkspace()
    ' Units with TRACT_ID 1 to 4 go to districts 1, 2, 2 and 0, which the export writes back one
    ' line each under the header TRACT_ID,DIST_ID.
    AddPlan(sWS, AddSourceGeography(sWS), "PlanA", 1, 2, 2, 0)
    Dim pApp = NewCatalogApp()
    pApp.SelectObject(pApp.GetObjectFromPath(sWS & "\PlanA"))
    Dim pCmd As ICommand = New garnoVan.GXExportPlan
    pCmd.OnCreate(pApp)
    Assert.True(pCmd.Enabled)
    Dim sFile As String = Path.Combine(NewTempDir(), "PlanA.txt")
    Using d As New UiDriver
      ' The save dialog is answered with sFile, so the export lands there.
      d.OnFileDialog(sFile)
      pCmd.OnClick()
      Assert.Empty(d.Messages)
    End Using
    Assert.Equal({"TRACT_ID,DIST_ID", "1,1", "2,2", "3,2", "4,0"}, File.ReadAllLines(sFile))
  End Sub

End Class
