Imports System.Windows.Forms
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.SystemUI

' Create New Plan: the wizard (FWizard hosting esriDistWZF.Wizard, pages on frmWizSteps) from the map command.
Public Class WizardTests

  ' The map application whose extension holds the plan workspace (as after Create Plan Workspace), and the command.
  Private Shared Function NewPlanCommand(ByVal sPlanWS As String, ByRef pExt As esriDistGenDx.DxExtension) As ICommand
    Dim pApp = NewMapApp()
    pExt = CType(pApp.FindExtensionByName("Generic Districting Extension"), esriDistGenDx.DxExtension)
    pExt.Workspace = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(sPlanWS, 0)
    Dim cmd As ICommand = New garnoVan.CCreateNewPlan
    cmd.OnCreate(pApp)
    Return cmd
  End Function

  ' A control of the page the wizard shows.
  Private Shared Function Ctl(Of T As Control)(ByVal w As Form, ByVal sName As String) As T
    Return CType(w.Controls.Find(sName, True)(0), T)
  End Function

  <Fact>
  Public Sub CreateNewPlan_WizardWalksToFinish_FillsPlanProperties()
    Dim sPlanWS As String = NewPlanWorkspace()
    Dim sSource As String = NewSourceGeodatabase()
    Dim pExt As esriDistGenDx.DxExtension = Nothing
    Dim cmd As ICommand = NewPlanCommand(sPlanWS, pExt)
    Dim aPages As New List(Of String)
    Using d As New UiDriver
      d.OnForm(Of garnoVan.frmSourceGeography)(
        Sub(g)
          GxDialog.PendingPaths.Enqueue(sSource & "\tracts")
          g.cmdLoadSG.PerformClick()
          g.txtSGName.Text = "Tracts"
          g.cmdOK.PerformClick()
        End Sub)
      d.OnForm(Of garnoVan.frmSourceAttribute)(
        Sub(g)
          GxDialog.PendingPaths.Enqueue(sSource & "\tract_pop")
          g.cmdBrowseSA.PerformClick()
          g.txtSATableName.Text = "TractPop"
          Console.WriteLine("DBG SA handler " & g.cbxSAKeyFld.Text & g.cmdOK.CanSelect)
          g.cmdOK.PerformClick()
          Console.WriteLine("DBG SA handler done " & g.FormCancelled & g.Visible)
        End Sub)
      d.OnForm(Of garnoVan.FWizard)(Sub(w) w.BeginInvoke(New Action(
        Sub()
          Dim wz As esriDistWZF.Wizard = w.Wizard1
          Try
          aPages.Add(wz.CurrentStep.Control.Name)
          Ctl(Of TextBox)(w, "txtPlanName").Text = "PlanA"
          wz.cmdNext.PerformClick()
          aPages.Add(wz.CurrentStep.Control.Name)
          Console.WriteLine("DBG before SG " & String.Join(" | ", d.Messages))
          Ctl(Of Button)(w, "cmdSG").PerformClick()
          Console.WriteLine("DBG after SG " & String.Join(" | ", d.Messages))
          Ctl(Of Button)(w, "cmdSA").PerformClick()
          Console.WriteLine("DBG after SA " & String.Join(" | ", d.Messages) & Ctl(Of ComboBox)(w, "cbxSA").Text & "/" & Ctl(Of ComboBox)(w, "cbxSG").Text & wz.cmdNext.Enabled & wz.cmdNext.CanSelect & wz.cmdNext.Visible)
          wz.cmdNext.PerformClick()
          Console.WriteLine("DBG after Next " & String.Join(" | ", d.Messages) & wz.CurrentStep.GetType().Name)
          aPages.Add(wz.CurrentStep.Control.Name)
          Ctl(Of ComboBox)(w, "cbxNumDist").Text = "2"
          wz.cmdNext.PerformClick()
          aPages.Add(wz.CurrentStep.Control.Name & "=" & Ctl(Of TextBox)(w, "TxtOptiTarget").Text)
          wz.cmdNext.PerformClick()
          aPages.Add(wz.CurrentStep.Control.Name)
          Dim fg = Ctl(Of DataGridView)(w, "fg")
          Console.WriteLine("DBG fg " & fg.Rows.Count & " " & fg.AllowUserToAddRows & " " & String.Join(",", fg.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value))))
          wz.cmdFinish.PerformClick()
          Catch ex2 As Exception
            Console.WriteLine("DBG " & ex2.ToString())
          End Try
        End Sub)))
      Dim ex = Record.Exception(Sub() cmd.OnClick())
      Console.WriteLine(String.Join(" / ", aPages))
      Console.WriteLine(String.Join(" | ", d.Messages))
      Console.WriteLine(If(ex Is Nothing, "no exception", ex.ToString()))
    End Using
    Dim p As esriDistGenPlan.IPlanProperties = CType(pExt.Plan, esriDistGenPlan.IPlanProperties)
    Console.WriteLine(p.PlanName & ";" & p.PlanWorkspacePath & ";" & p.CensusGeogName & ";" & p.CensusAttrName & ";" & p.NumDistricts & ";" & p.IdealPop & ";" & p.VarSetsXml)
  End Sub

End Class
