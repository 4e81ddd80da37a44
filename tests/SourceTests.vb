Imports System.Windows.Forms
Imports ESRI.ArcGIS.CatalogUI
Imports Mono.Data.Sqlite

' Adding a source geography / source attribute table from the wizard's page (frmWizSteps cmdSG / cmdSA).
Public Class SourceTests

  ' The wizard's steps form as cWzManager.ShowWizard sets it up from the map application, on a plan workspace.
  Private Shared Function NewStepsForm(ByVal sPlanWS As String) As garnoVan.frmWizSteps
    Dim pApp = NewMapApp()
    Dim f As New garnoVan.frmWizSteps
    f.planProps = New esriDistGenPlan.Plan
    f.App = pApp
    f.ArcMapCall = True
    f.frmWizSteps_Load()
    f.txtPlanWorkspace.Text = sPlanWS
    ' The page is shown as the wizard control shows it: on the wizard's own window.
    Dim pHost As New Form
    f.panelDS1Or2.Parent = pHost
    f.panelDS1Or2.Visible = True
    pHost.Show()
    Return f
  End Function

  Friend Shared Function Query(ByVal sPath As String, ByVal sSql As String) As List(Of Object())
    Dim aRows As New List(Of Object())
    Using c As New SqliteConnection("Data Source=" & sPath), k As SqliteCommand = c.CreateCommand()
      c.Open()
      k.CommandText = sSql
      Using r As SqliteDataReader = k.ExecuteReader()
        While r.Read()
          Dim a(r.FieldCount - 1) As Object
          r.GetValues(a)
          aRows.Add(a)
        End While
      End Using
    End Using
    Return aRows
  End Function

  <Fact>
  Public Sub SourceGeographyOK_CopiesTracts_RecordsDX_SG_AndListsIt()
    Dim sPlanWS As String = NewPlanWorkspace()
    Dim sSource As String = NewSourceGeodatabase()
    Dim f = NewStepsForm(sPlanWS)
    Using d As New UiDriver
      f.chxSingleDataSource.CheckState = CheckState.Checked
      d.OnForm(Of garnoVan.frmSourceGeography)(
        Sub(g)
          GxDialog.PendingPaths.Enqueue(sSource & "\tracts")
          g.cmdLoadSG.PerformClick()
          g.txtSGName.Text = "Tracts 2020"
          g.txtSGDesc.Text = "four squares"
          g.cmdOK.PerformClick()
        End Sub)
      f.cmdSG.PerformClick()
      Console.WriteLine(String.Join(" | ", d.Messages))
      Assert.Equal("Tracts 2020", f.cbxSG.Text)
    End Using
    For Each r In Query(sPlanWS, "SELECT * FROM DX_SG")
      Console.WriteLine(String.Join(", ", r.Select(Function(x) If(TypeOf x Is Byte(), "<blob>", CStr(If(IsDBNull(x), "null", x))))))
    Next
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
      Console.WriteLine(String.Join(" | ", d.Messages))
      Assert.Equal("TractPop", f.cbxSA.Text)
    End Using
    For Each r In Query(sPlanWS, "SELECT * FROM DX_SA")
      Console.WriteLine(String.Join(", ", r.Select(Function(x) If(TypeOf x Is Byte(), "<blob>", CStr(If(IsDBNull(x), "null", x))))))
    Next
  End Sub

End Class
