Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.SystemUI

' Remove an unused source (map command RemoveSG -> frmRemoveSource).
Public Class RemoveSourceTests

  ''' <summary>
  ''' Passes only if the form lists just the source no plan uses, OK raises no message box, and
  ''' removal takes that source's DX_SG row, its table and its DX_VARS_SG_ table while the used
  ''' source keeps all three.
  ''' </summary>
  <Fact>
  Public Sub RemoveSG_OkDeletesOnlyTheUnusedSourceItsVarsTableAndRow()
    UsePlanDBFactory()
    Dim sWS As String = NewPlanWorkspace()
    Dim nUsed As Integer = AddSourceGeography(sWS, "tracts")
    Dim nFree As Integer = AddSourceGeography(sWS, "blocks")
    ' Tying PlanA to nUsed is what keeps "tracts" out of the list; without this plan both sources
    ' would be offered for removal.
    AddPlan(sWS, nUsed, "PlanA", 1, 1, 2, 2)
    Dim pCmd As ICommand = New garnoVan.RemoveSG
    pCmd.OnCreate(NewMapApp())
    Dim aListed As String() = Nothing
    Dim pForm As garnoVan.frmRemoveSource = Nothing
    Using d As New UiDriver
      d.OnForm(Of garnoVan.frmRemoveSource)(Sub(f)
                                              pForm = f
                                              ' Browsed twice: the list shows the workspace's sources once.
                                              GxDialog.PendingPaths.Enqueue(sWS)
                                              f.cmdBrowsePWS.PerformClick()
                                              GxDialog.PendingPaths.Enqueue(sWS)
                                              f.cmdBrowsePWS.PerformClick()
                                              ' The list is read before OK is clicked, while the
                                              ' form still holds it.
                                              aListed = f.cbxSource.Items.Cast(Of Object)().Select(Function(o) CStr(o)).ToArray()
                                              f.cmdOK.PerformClick()
                                            End Sub)
      pCmd.OnClick()
      ' Any message box the driver had to answer would fail the test here, so removal must finish
      ' silently.
      Assert.Empty(d.Messages)
    End Using
    Assert.Equal({"blocks"}, aListed)
    Assert.False(pForm.CancelForm)
    ' Only the used source's row may remain, keyed by the id AddSourceGeography returned for it.
    Assert.Equal({"tracts|" & nUsed}, SourceTests.Query(sWS, "SELECT SG_NAME, SG_NAME_ID FROM DX_SG").Select(Function(r) r(0) & "|" & r(1)))
    Dim aTables = SourceTests.Query(sWS, "SELECT name FROM sqlite_master WHERE type = 'table'").Select(Function(r) CStr(r(0))).ToList()
    Assert.Contains("tracts", aTables)
    Assert.Contains("DX_VARS_SG_" & nUsed, aTables)
    Assert.DoesNotContain("blocks", aTables)
    Assert.DoesNotContain("DX_VARS_SG_" & nFree, aTables)
  End Sub

End Class
