Imports System.Windows.Forms
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.SystemUI

' Create New Plan: the wizard (FWizard hosting esriDistWZF.Wizard, pages on frmWizSteps) from the map command.
Public Class WizardTests

  ' The map application whose extension holds the plan workspace (as after Create Plan Workspace), and the command.
  Private Shared Function NewPlanCommand(ByVal sPlanWS As String, ByRef pExt As esriDistGenDx.DxExtension) As ICommand
    ' Returns the command created on a new map application whose extension holds the plan
    ' workspace; pExt comes back through ByRef so the test can read pExt.Plan after the command
    ' has run.
    Dim pApp = NewMapApp()
    pExt = CType(pApp.FindExtensionByName("Generic Districting Extension"), esriDistGenDx.DxExtension)
    pExt.Workspace = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(sPlanWS, 0)
    Dim cmd As ICommand = New garnoVan.CCreateNewPlan
    cmd.OnCreate(pApp)
    Return cmd
  End Function

  ' A control of the page the wizard shows.
  Private Shared Function Ctl(Of T As Control)(ByVal w As Form, ByVal sName As String) As T
    ' Find searches the whole control tree; indexing (0) throws when no control has that name,
    ' failing the test at that step.
    Return CType(w.Controls.Find(sName, True)(0), T)
  End Function

  ' Runs the walk from the wizard window's message loop (not the driver's timer), so nested dialogs get driven.
  Private Shared Sub OnWizard(ByVal d As UiDriver, ByVal pWalk As Action(Of garnoVan.FWizard, esriDistWZF.Wizard))
    ' UiDriver drops a handler after its first run, so each OnWizard call drives only one showing
    ' of FWizard.
    d.OnForm(Of garnoVan.FWizard)(Sub(w) w.BeginInvoke(New Action(Sub() pWalk(w, w.Wizard1))))
  End Sub

  <Fact>
  Public Sub CreateNewPlan_WizardWalksToFinish_FillsPlanProperties()
    Dim sPlanWS As String = NewPlanWorkspace()
    Dim sSource As String = NewSourceGeodatabase()
    Dim pExt As esriDistGenDx.DxExtension = Nothing
    Dim cmd As ICommand = NewPlanCommand(sPlanWS, pExt)
    Dim aPages As New List(Of String)
    Using d As New UiDriver
      ' Registered before the wizard opens, so the source forms raised by cmdSG and cmdSA on the
      ' second page find a handler waiting.
      DriveSourceForms(d, sSource)
      OnWizard(d,
        Sub(w, wz)
          ' A page name is recorded after each Next, so aPages shows the sequence the wizard
          ' actually took.
          aPages.Add(wz.CurrentStep.Control.Name)
          Ctl(Of TextBox)(w, "txtPlanName").Text = "PlanA"
          wz.cmdNext.PerformClick()
          aPages.Add(wz.CurrentStep.Control.Name)
          Ctl(Of Button)(w, "cmdSG").PerformClick()
          Ctl(Of Button)(w, "cmdSA").PerformClick()
          wz.cmdNext.PerformClick()
          aPages.Add(wz.CurrentStep.Control.Name)
          Ctl(Of ComboBox)(w, "cbxNumDist").Text = "2"
          wz.cmdNext.PerformClick()
          ' The target box shows 500 here: the total of 1000 split over the 2 districts set on the
          ' previous page.
          aPages.Add(wz.CurrentStep.Control.Name & " " & Ctl(Of TextBox)(w, "TxtOptiTarget").Text)
          wz.cmdNext.PerformClick()
          aPages.Add(wz.CurrentStep.Control.Name)
          wz.cmdFinish.PerformClick()
        End Sub)
      ' Building the plan after Finish is another job's; only the properties Finish leaves are read here.
      Record.Exception(Sub() cmd.OnClick())
    End Using
    ' Five pages in order, the target page carrying its 500 default.
    Assert.Equal({"panelPlanName", "panelDS1Or2", "panelDistrictInfo", "panelOptimalVal 500", "panelFields"}, aPages)
    Dim p As esriDistGenPlan.IPlanProperties = CType(pExt.Plan, esriDistGenPlan.IPlanProperties)
    Assert.Equal({"PlanA", sPlanWS, "Tracts", "TractPop", "TRACT_ID", "TRACT_ID", "District"},
                 {p.PlanName, p.PlanWorkspacePath, p.CensusGeogName, p.CensusAttrName, p.SGKeyFld, p.SAKeyFld, p.DistrictCaption})
    ' IdealPop 500 is TotalPop 1000 divided by NumDistricts 2.
    Assert.Equal({1.0, 2, 1000, 1000, 500}, {CDbl(p.CensusGeogType), p.NumDistricts, p.TotalPop, p.TotalTargetValue, p.IdealPop})
    ' BLACK is the only (so the last) candidate field of the grid; it must become a plan variable.
    Assert.Contains("<var name=""BLACK"" dxtype=""SUM""", p.VarSetsXml)
    ' The plan variables also gain POP_DEV.
    Assert.Contains("<var name=""POP_DEV""", p.VarSetsXml)
  End Sub

  <Fact>
  Public Sub PlanNamePage_RefusesEmptyAndTakenNames_AndCancelClosesOnlyAfterYes()
    Dim sPlanWS As String = NewPlanWorkspace()
    ' Query runs the INSERT and returns no rows; the row makes "Taken" a plan name already in use.
    SourceTests.Query(sPlanWS, "INSERT INTO DX_PLAN_DATA (PLAN_ID, PLAN_NAME) VALUES (1, 'Taken')")
    Dim pExt As esriDistGenDx.DxExtension = Nothing
    Dim cmd As ICommand = NewPlanCommand(sPlanWS, pExt)
    Dim aPages As New List(Of String)
    Using d As New UiDriver
      OnWizard(d,
        Sub(w, wz)
          ' Next with no name raises the first message, and Next with "Taken" the second; the page
          ' does not change.
          wz.cmdNext.PerformClick()
          Ctl(Of TextBox)(w, "txtPlanName").Text = "Taken"
          wz.cmdNext.PerformClick()
          ' A new plan workspace path whose file is missing (its creation failed) is refused with a message.
          Ctl(Of RadioButton)(w, "optNewPlanWS").Checked = True
          Ctl(Of TextBox)(w, "txtPlanWorkspace").Text = Path.Combine(Path.GetDirectoryName(sPlanWS), "none.mdb")
          Ctl(Of TextBox)(w, "txtPlanName").Text = "PlanA"
          ' Record.Exception returns Nothing when nothing is thrown, so "none" means the bad
          ' workspace was refused by message box rather than by an exception, and the page stays
          ' on panelPlanName.
          aPages.Add(If(Record.Exception(Sub() wz.cmdNext.PerformClick()), New Exception("none")).Message)
          aPages.Add(wz.CurrentStep.Control.Name)
          ' The first Cancel is answered No, so the wizard is still visible ("True"); the second
          ' gets the driver's default Yes and closes it.
          d.Answers.Enqueue(DialogResult.No)
          wz.cmdCancel.PerformClick()
          aPages.Add(CStr(w.Visible))
          wz.cmdCancel.PerformClick()
        End Sub)
      cmd.OnClick()
      Assert.Equal({"Please enter a plan name.",
                    "Plan with the name Taken exists in the plan database. Please enter a different plan name.",
                    "Error opening plan workspace.", "Do you really want to cancel?", "Do you really want to cancel?"},
                   d.Messages.Select(Function(m) m.Trim()))
    End Using
    Assert.Equal({"none", "panelPlanName", "True"}, aPages)
    ' No plan name reaches the plan properties because the wizard was cancelled.
    Assert.Null(CType(pExt.Plan, esriDistGenPlan.IPlanProperties).PlanName)
  End Sub

  <Fact>
  Public Sub CreateNewPlan_DialogWithoutWizard_RefusesNames_ThenOKFillsPlanProperties()
    Dim sPlanWS As String = NewPlanWorkspace()
    AddSourcesByForms(sPlanWS)
    SourceTests.Query(sPlanWS, "INSERT INTO DX_PLAN_DATA (PLAN_ID, PLAN_NAME) VALUES (1, 'Taken')")
    Dim pExt As esriDistGenDx.DxExtension = Nothing
    Dim cmd As ICommand = NewPlanCommand(sPlanWS, pExt)
    ' With UseWizard False the command shows frmNewPlan, the form the handler below waits for.
    pExt.UseWizard = False
    Using d As New UiDriver
      d.OnForm(Of garnoVan.frmNewPlan)(Sub(f) f.BeginInvoke(New Action(
        Sub()
          f.cbxNumDist.Text = "2"
          ' Three OKs: no name, a taken name, then "PlanA", which is accepted.
          f.cmdOK.PerformClick()
          f.txtPlanName.Text = "Taken"
          f.cmdOK.PerformClick()
          f.txtPlanName.Text = "PlanA"
          f.cmdOK.PerformClick()
        End Sub)))
      ' Building the plan after OK is another job's; only the properties OK leaves are read here.
      Record.Exception(Sub() cmd.OnClick())
      ' Only the first two messages are checked; anything raised while building the plan after the
      ' accepted OK is not this test's concern.
      Assert.Equal({"Please enter a plan name.",
                    "Plan with the name Taken exists in the plan database. Please enter a different plan name."},
                   d.Messages.Take(2).Select(Function(m) m.Trim()))
    End Using
    Dim p As esriDistGenPlan.IPlanProperties = CType(pExt.Plan, esriDistGenPlan.IPlanProperties)
    Assert.Equal({"PlanA", sPlanWS, "Tracts", "TractPop", "TRACT_ID", "TRACT_ID", "District"},
                 {p.PlanName, p.PlanWorkspacePath, p.CensusGeogName, p.CensusAttrName, p.SGKeyFld, p.SAKeyFld, p.DistrictCaption})
    Assert.Equal({1.0, 2, 1000, 1000, 500}, {CDbl(p.CensusGeogType), p.NumDistricts, p.TotalPop, p.TotalTargetValue, p.IdealPop})
    ' BLACK is the only (so the last) candidate field of the grid; it must become a plan variable.
    Assert.Contains("<var name=""BLACK"" dxtype=""SUM""", p.VarSetsXml)
    Assert.Contains("<var name=""POP_DEV""", p.VarSetsXml)
  End Sub

  <Fact>
  Public Sub CreateNewPlan_Dialog_SourceWithoutTargetTotal_TakesATargetNearThePopulationShare()
    Dim sPlanWS As String = NewPlanWorkspace()
    AddSourceGeography(sPlanWS)
    ' SUM_OPTI 0 gives the source no target total to divide among districts.
    SourceTests.Query(sPlanWS, "UPDATE DX_SG SET SUM_OPTI = 0")
    Dim pExt As esriDistGenDx.DxExtension = Nothing
    Dim cmd As ICommand = NewPlanCommand(sPlanWS, pExt)
    pExt.UseWizard = False
    Using d As New UiDriver
      d.OnForm(Of garnoVan.frmNewPlan)(Sub(f) f.BeginInvoke(New Action(
        Sub()
          f.chxSingleDataSource.CheckState = CheckState.Checked
          f.cbxNumDist.Text = "2"
          f.txtPlanName.Text = "PlanA"
          ' The population share is 1000 / 2 districts.
          f.txtOptiTarget.Text = "600"
          ' 600 is above the share of 500 and must be accepted without a "too large" message.
          f.cmdOK.PerformClick()
          ' If OK did not close the form, Cancel does, so ShowDialog returns and the test cannot
          ' hang.
          If f.Visible Then f.cmdCancel.PerformClick()
        End Sub)))
      Record.Exception(Sub() cmd.OnClick())
      Assert.DoesNotContain(d.Messages, Function(m) m.Contains("too large"))
    End Using
    Dim p As esriDistGenPlan.IPlanProperties = CType(pExt.Plan, esriDistGenPlan.IPlanProperties)
    ' IdealPop keeps the 600 typed, not the computed share.
    Assert.Equal({"PlanA", "600"}, {p.PlanName, CStr(p.IdealPop)})
    ' The wizard's target page takes the same target and goes on to the fields page (Cancel, Yes ends it).
    cmd = NewPlanCommand(sPlanWS, pExt)
    Dim sPage As String = ""
    Using d As New UiDriver
      OnWizard(d,
        Sub(w, wz)
          Ctl(Of TextBox)(w, "txtPlanName").Text = "PlanB"
          wz.cmdNext.PerformClick()
          Ctl(Of CheckBox)(w, "chxSingleDataSource").CheckState = CheckState.Checked
          wz.cmdNext.PerformClick()
          Ctl(Of ComboBox)(w, "cbxNumDist").Text = "2"
          wz.cmdNext.PerformClick()
          Ctl(Of TextBox)(w, "TxtOptiTarget").Text = "600"
          wz.cmdNext.PerformClick()
          sPage = wz.CurrentStep.Control.Name
          ' The driver answers the cancel question with its default Yes, closing the wizard.
          wz.cmdCancel.PerformClick()
        End Sub)
      cmd.OnClick()
      Assert.DoesNotContain(d.Messages, Function(m) m.Contains("too large"))
    End Using
    Assert.Equal("panelFields", sPage)
  End Sub

  ' The user-variable calculator: edit mode loads the variable; a new name taken in either variable document is
  ' refused, and the typed fields survive the message; a click on the tree with no node selected does nothing.
  <Fact>
  Public Sub Calculator_EditLoadsVariable_NewNameClashIsRefused_TreeClickWithoutSelection()
    ' The shared variable document is swapped for a small one and restored in Finally, so other
    ' tests keep their own.
    Dim pSaved As System.Xml.XmlDocument = garnoVan.InitMain.g_docXML
    garnoVan.InitMain.g_docXML = New System.Xml.XmlDocument
    garnoVan.InitMain.g_docXML.LoadXml("<vars><set name=""Census"" status=""ON""><var name=""POP"" status=""ON"" optional=""N""/></set></vars>")
    Dim pUser As New System.Xml.XmlDocument
    pUser.LoadXml("<vars><set name=""Custom Variables""><var name=""DENS"" longname=""Density"" description=""per unit""/></set></vars>")
    Dim aSeen As New List(Of String)
    Try
      Using d As New UiDriver
        Dim f As New garnoVan.frmcalculator With {.EditMode = True, .VarName = "DENS", .VarDef = "[POP]/2", .UserVarXML = pUser, .ImageListObj = New ImageList}
        d.OnForm(Of garnoVan.frmcalculator)(Sub(c) c.BeginInvoke(New Action(
          Sub()
            aSeen.Add(String.Join("|", c.txtNewVarName.Text, c.txtNewVarName.ReadOnly, c.TxtNewFld.Text, c.txtNewVarLongName.Text, c.txtNewVarDesc.Text))
            c.tvwCalc.SelectedNode = Nothing
            ' OnClick is protected, so it is invoked by reflection; with SelectedNode Nothing it
            ' must not throw, giving "none".
            aSeen.Add(If(Record.Exception(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c.tvwCalc, {EventArgs.Empty})), New Exception("none")).Message)
            c.cmdCalcCancel.PerformClick()
          End Sub)))
        f.ShowDialog()
        ' "dens" clashes with DENS in the user document and "pop" with POP in the shared one; both
        ' clashes are found despite the lower case.
        For Each sName As String In {"dens", "pop"}
          f = New garnoVan.frmcalculator With {.UserVarXML = pUser, .ImageListObj = New ImageList}
          d.OnForm(Of garnoVan.frmcalculator)(Sub(c) c.BeginInvoke(New Action(
            Sub()
              c.txtNewVarName.Text = sName
              c.TxtNewFld.Text = "[POP]"
              c.cmdCalcOK.PerformClick()
              ' Queued behind the refusal, so the boxes are read after its message box has been
              ' answered, while the form is still open.
              c.BeginInvoke(New Action(Sub()
                                         aSeen.Add(c.txtNewVarName.Text & "|" & c.TxtNewFld.Text)
                                         c.cmdCalcCancel.PerformClick()
                                       End Sub))
            End Sub)))
          f.ShowDialog()
        Next
        Assert.Equal({"A variable with the same name already exists.", "A variable with the same name already exists."}, d.Messages.Select(Function(m) m.Trim()))
      End Using
    Finally
      garnoVan.InitMain.g_docXML = pSaved
    End Try
    Assert.Equal({"DENS|True|[POP]/2|Density|per unit", "none", "dens|[POP]", "pop|[POP]"}, aSeen)
    ' Neither refused name was added; the user document still holds only DENS.
    Assert.Equal(1, pUser.SelectNodes("//var").Count)
  End Sub

End Class
