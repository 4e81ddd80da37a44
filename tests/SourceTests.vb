Imports System.Windows.Forms
Imports ESRI.ArcGIS.CatalogUI
Imports Mono.Data.Sqlite

' Adding a source geography / source attribute table from the wizard's page (frmWizSteps cmdSG / cmdSA).
Public Class SourceTests

  ' The wizard's steps form as cWzManager.ShowWizard sets it up from the map application, on a plan workspace.
  Private Shared Function NewStepsForm(ByVal sPlanWS As String) As garnoVan.frmWizSteps
    ' Returns the steps form with its source page moved onto a shown host Form; the host is not
    ' returned or closed, so it stays open for the rest of the test.
    Dim pApp = NewMapApp()
    Dim f As New garnoVan.frmWizSteps
    f.planProps = New esriDistGenPlan.Plan
    f.App = pApp
    f.ArcMapCall = True
    ' The load handler is called directly because the steps form itself is never shown; only its
    ' panel is.
    f.frmWizSteps_Load()
    f.txtPlanWorkspace.Text = sPlanWS
    ' The page is shown as the wizard control shows it: on the wizard's own window.
    Dim pHost As New Form
    ' Moving the panel to another parent and showing that parent lets its buttons be clicked as
    ' they would be on screen.
    f.panelDS1Or2.Parent = pHost
    f.panelDS1Or2.Visible = True
    pHost.Show()
    Return f
  End Function

  ''' <summary>
  ''' Opens a new SQLite connection per call, runs sSql and returns every row as an object array in
  ''' reader column order; a statement with no result set, such as an INSERT or UPDATE, just returns
  ''' an empty list, which is how other test classes use it to change a workspace.
  ''' </summary>
  Friend Shared Function Query(ByVal sPath As String, ByVal sSql As String) As List(Of Object())
    Dim aRows As New List(Of Object())
    Using c As New SqliteConnection("Data Source=" & sPath), k As SqliteCommand = c.CreateCommand()
      c.Open()
      k.CommandText = sSql
      Using r As SqliteDataReader = k.ExecuteReader()
        While r.Read()
          ' VB declares the upper bound, so FieldCount - 1 gives one slot per column; a new array
          ' per row keeps earlier rows from being overwritten by GetValues.
          Dim a(r.FieldCount - 1) As Object
          r.GetValues(a)
          aRows.Add(a)
        End While
      End Using
    End Using
    Return aRows
  End Function

  ''' <summary>
  ''' Byte arrays such as SHAPE and VARSXML render as "&lt;blob&gt;" so rows can be compared as
  ''' text; null and empty text both become "", which is why the DX_SA row shows an empty
  ''' description as "||".
  ''' </summary>
  Private Shared Function Cell(ByVal x As Object) As String
    Return If(TypeOf x Is Byte(), "<blob>", If(IsDBNull(x), "", CStr(x)))
  End Function

  ' Rows of a table of the workspace, each as "a|b|c".
  Private Shared Function Rows(ByVal sPath As String, ByVal sSql As String) As List(Of String)
    ' Each row becomes its cells joined by "|", in column order, so a SELECT * row compares
    ' against one expected string.
    Return Query(sPath, sSql).Select(Function(r) String.Join("|", r.Select(AddressOf Cell))).ToList()
  End Function

  <Fact>
  Public Sub SourceGeographyOK_CopiesTracts_RecordsDX_SG_AndListsIt()
    Dim sPlanWS As String = NewPlanWorkspace()
    Dim sSource As String = NewSourceGeodatabase()
    Dim f = NewStepsForm(sPlanWS)
    Using d As New UiDriver
      f.chxSingleDataSource.CheckState = CheckState.Checked
      ' Registered before the click, because cmdSG shows the geography form modally and the click
      ' only returns once the handler, run from the driver's timer, has clicked OK.
      d.OnForm(Of garnoVan.frmSourceGeography)(
        Sub(g)
          GxDialog.PendingPaths.Enqueue(sSource & "\tracts")
          g.cmdLoadSG.PerformClick()
          g.txtSGName.Text = "Tracts2020"
          g.txtSGDesc.Text = "four squares"
          g.cmdOK.PerformClick()
        End Sub)
      f.cmdSG.PerformClick()
    End Using
    Assert.Equal("Tracts2020", f.cbxSG.Text)
    Assert.True(f.AddedSource)
    ' Read against DX_SG's columns: id 1, the name also used as the table name, key TRACT_ID,
    ' column type 1 and width 0, POP as both universe and optimal column with totals 1000, VARSXML
    ' as a blob and FEATURES 4, one per unit.
    Assert.Equal({"1|Tracts2020|four squares|Tracts2020|TRACT_ID|1|0|POP|POP|1000|1000|<blob>|4"}, Rows(sPlanWS, "SELECT * FROM DX_SG"))
    ' The counter holds the same id the DX_SG row took.
    Assert.Equal({"1"}, Rows(sPlanWS, "SELECT SG_NUMBER FROM DX_SG_NUMBER"))
    ' length(SHAPE) > 0 yields 1 for a non-empty geometry, so the copied shape is checked without
    ' comparing its bytes.
    Assert.Equal({"1|100|50|1", "4|400|200|1"}, Rows(sPlanWS, "SELECT TRACT_ID, POP, VAP, length(SHAPE) > 0 FROM Tracts2020 WHERE TRACT_ID IN (1, 4) ORDER BY TRACT_ID"))
    ' Each summed source field gets a companion _P variable of type PER, switched OFF.
    Assert.Equal({"POP|SUM|ON", "POP_P|PER|OFF", "VAP|SUM|ON", "VAP_P|PER|OFF"}, Rows(sPlanWS, "SELECT DXVAR, TYPE, STATUS FROM DX_VARS_SG_1"))
  End Sub

  <Fact>
  Public Sub SourceAttributeOK_CopiesTable_RecordsDX_SA_AndListsIt()
    Dim sPlanWS As String = NewPlanWorkspace()
    Dim sSource As String = NewSourceGeodatabase()
    Dim f = NewStepsForm(sPlanWS)
    Using d As New UiDriver
      d.OnForm(Of garnoVan.frmSourceAttribute)(
        Sub(g)
          GxDialog.PendingPaths.Enqueue(sSource & "\tract_pop")
          g.cmdBrowseSA.PerformClick()
          g.txtSATableName.Text = "TractPop"
          g.cmdOK.PerformClick()
        End Sub)
      f.cmdSA.PerformClick()
    End Using
    Assert.Equal("TractPop", f.cbxSA.Text)
    Assert.True(f.AddedSource)
    ' DX_SA has no SG_COLWIDTH or FEATURES columns, so its row is two fields shorter than the
    ' DX_SG row.
    Assert.Equal({"1|TractPop||TractPop|TRACT_ID|1|POP|POP|1000|1000|<blob>"}, Rows(sPlanWS, "SELECT * FROM DX_SA"))
    Assert.Equal({"1"}, Rows(sPlanWS, "SELECT SA_NUMBER FROM DX_SA_NUMBER"))
    Assert.Equal(4, Rows(sPlanWS, "SELECT * FROM TractPop").Count)
    ' POP and BLACK each come with a _P companion, in the order the rows were written.
    Assert.Equal({"POP|SUM|ON", "POP_P|PER|OFF", "BLACK|SUM|ON", "BLACK_P|PER|OFF"}, Rows(sPlanWS, "SELECT DXVAR, TYPE, STATUS FROM DX_VARS_SA_1"))
  End Sub

  <Fact>
  Public Sub SourceForms_RefuseEmptyNameAndMissingKeyField_CancelQuietly()
    Dim sPlanWS As String = NewPlanWorkspace()
    Dim sSource As String = NewSourceGeodatabase()
    Dim f = NewStepsForm(sPlanWS)
    Using d As New UiDriver
      ' Posted, so the message boxes they raise are answered by the driver's timer. A source browsed and then
      ' cancelled is not an added source.
      d.OnForm(Of garnoVan.frmSourceGeography)(Sub(g) g.BeginInvoke(New Action(
        Sub()
          GxDialog.PendingPaths.Enqueue(sSource & "\tracts")
          g.cmdLoadSG.PerformClick()
          ' OK with no name typed raises the first expected message; Cancel then closes the form.
          g.cmdOK.PerformClick()
          g.cmdCancel.PerformClick()
        End Sub)))
      d.OnForm(Of garnoVan.frmSourceAttribute)(Sub(g) g.BeginInvoke(New Action(
        Sub()
          g.txtSATableName.Text = "TractPop"
          ' OK before any table is browsed raises the second message; the later browse and Cancel
          ' must still add nothing.
          g.cmdOK.PerformClick()
          GxDialog.PendingPaths.Enqueue(sSource & "\tract_pop")
          g.cmdBrowseSA.PerformClick()
          g.cmdCancel.PerformClick()
        End Sub)))
      f.cmdSG.PerformClick()
      f.cmdSA.PerformClick()
      ' Trimmed because UiDriver builds each text by joining the box's string fields with spaces.
      Assert.Equal({"Please enter a source geography name.", "Please select the source attribute data and its key field."},
                   d.Messages.Select(Function(m) m.Trim()))
    End Using
    ' One query over both tables, so a single empty result shows that neither form wrote a row.
    Assert.Empty(Rows(sPlanWS, "SELECT SG_NAME FROM DX_SG UNION ALL SELECT SA_NAME FROM DX_SA"))
    Assert.False(f.AddedSource)
  End Sub

  ' Opened from the catalog application, the form restores the choices saved in the catalog help extension.
  <Fact>
  Public Sub SourceAttributeFromCatalog_RestoresSavedSourceType()
    Dim sPlanWS As String = NewPlanWorkspace()
    Dim pApp = NewCatalogApp()
    Dim pProps As New esriDistGenPlan.ISAFormProperties With {.SASourceType = "File Geodatabase Table", .SourceDataSetName = "tract_pop",
      .SWPropertySet = New ESRI.ArcGIS.esriSystem.PropertySet, .SAKeyFld = "TRACT_ID", .UnivFld = "POP", .OptFld = "POP"}
    pProps.SWPropertySet.SetProperty("DATABASE", NewSourceGeodatabase())
    CType(pApp.FindExtensionByName("Generic Gx Districting Help"), esriDistGenGxHelp.DistGxHelp).PlanSAProps = pProps
    ' ArcMapCall False with a catalog application is what makes the form take its starting choices
    ' from PlanSAProps.
    Dim f As New garnoVan.frmSourceAttribute With {.ArcMapCall = False, .App = pApp, .PlanWSPath = sPlanWS}
    Dim sSeen As String = Nothing
    Using d As New UiDriver
      d.OnForm(Of garnoVan.frmSourceAttribute)(Sub(g)
                                                 ' Both combo texts are read before Cancel, while the
                                                 ' form still shows what it loaded.
                                                 sSeen = g.cbxSAType.Text & "|" & g.cbxSAKeyFld.Text
                                                 g.cmdCancel.PerformClick()
                                               End Sub)
      f.ShowDialog()
    End Using
    ' Both values come from pProps: SASourceType and SAKeyFld.
    Assert.Equal("File Geodatabase Table|TRACT_ID", sSeen)
  End Sub

End Class
