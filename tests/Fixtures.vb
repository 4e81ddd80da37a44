Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.CatalogUI

' Shared test set-up: temporary folders, plan workspaces and the stand-in applications.
Friend Module Fixtures

  Public Function NewTempDir() As String
    Dim sDir As String = Path.Combine(Path.GetTempPath(), "garnoVanTests", Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(sDir)
    Return sDir
  End Function

  ' An empty plan workspace, made as the Create Plan Workspace job makes it.
  Public Function NewPlanWorkspace(Optional ByVal sName As String = "plans") As String
    Dim sPath As String = Path.Combine(NewTempDir(), sName & ".mdb")
    garnoVan.modDXPlanWorkspace.CreateDXWorkspace(sPath)
    garnoVan.modDXPlanWorkspace.AddPlanWSAuxiliaryTables(sPath)
    Return sPath
  End Function

  ' The map application with the districting extension loaded, as the host starts it.
  Public Function NewMapApp() As MxApplication
    Dim pApp As New MxApplication
    pApp.LoadExtension(New esriDistGenDx.DxExtension)
    Return pApp
  End Function

  ' The catalog application with the catalog help extension loaded.
  Public Function NewCatalogApp() As GxApplication
    Dim pApp As New GxApplication
    pApp.LoadExtension(New esriDistGenGxHelp.DistGxHelp)
    Return pApp
  End Function

  ' A source geodatabase file (made with the geodatabase stand-in) holding feature class "tracts": four unit
  ' squares with the key TRACT_ID and the counts POP, VAP; and table "tract_pop" with TRACT_ID, POP, BLACK.
  Public Function NewSourceGeodatabase() As String
    Dim sPath As String = Path.Combine(NewTempDir(), "source.mdb")
    Dim pName As ESRI.ArcGIS.Geodatabase.IWorkspaceName = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().Create(Path.GetDirectoryName(sPath), "source.mdb", Nothing, 0)
    Dim pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace = CType(CType(pName, ESRI.ArcGIS.esriSystem.IName).Open(), ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
    Dim aPop As Integer() = {100, 200, 300, 400}
    Dim pFC As ESRI.ArcGIS.Geodatabase.ITable = pFWS.CreateFeatureClass("tracts", SourceFields(True, "VAP"), Nothing, Nothing, ESRI.ArcGIS.Geodatabase.esriFeatureType.esriFTSimple, "SHAPE", "")
    Dim pTable As ESRI.ArcGIS.Geodatabase.ITable = pFWS.CreateTable("tract_pop", SourceFields(False, "BLACK"), Nothing, Nothing, "")
    For Each pT As ESRI.ArcGIS.Geodatabase.ITable In {pFC, pTable}
      Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor = pT.Insert(True)
      For i As Integer = 0 To 3
        Dim pBuf As ESRI.ArcGIS.Geodatabase.IRowBuffer = pT.CreateRowBuffer()
        pBuf.Value(pT.FindField("TRACT_ID")) = i + 1
        pBuf.Value(pT.FindField("POP")) = aPop(i)
        pBuf.Value(pT.FindField("POP") + 1) = aPop(i) \ 2
        If pT Is pFC Then pBuf.Value(pT.FindField("SHAPE")) = New ESRI.ArcGIS.Geometry.Envelope With {.XMin = i Mod 2, .YMin = i \ 2, .XMax = i Mod 2 + 1, .YMax = i \ 2 + 1}
        pCursor.InsertRow(pBuf)
      Next
      pCursor.Flush()
    Next
    Return sPath
  End Function

  Private Function SourceFields(ByVal bShape As Boolean, ByVal sLast As String) As ESRI.ArcGIS.Geodatabase.IFields
    Dim pFields As New ESRI.ArcGIS.Geodatabase.Fields
    pFields.AddField(New ESRI.ArcGIS.Geodatabase.Field With {.Name = "OBJECTID", .Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeOID})
    If bShape Then pFields.AddField(New ESRI.ArcGIS.Geodatabase.Field With {.Name = "SHAPE", .Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeGeometry, .GeometryDef = New ESRI.ArcGIS.Geodatabase.GeometryDef})
    For Each sName As String In {"TRACT_ID", "POP", sLast}
      pFields.AddField(New ESRI.ArcGIS.Geodatabase.Field With {.Name = sName, .Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger})
    Next
    Return pFields
  End Function

  ' Puts a source geography straight into a plan workspace, as the Add Source Geography job leaves it: feature
  ' class sName (the four squares of NewSourceGeodatabase, key TRACT_ID, counts POP, VAP and BLACK), its DX_VARS_SG_<id>
  ' table and a single-source DX_SG row (universe POP, target VAP). Returns the SG id.
  Public Function AddSourceGeography(ByVal sPlanWS As String, Optional ByVal sName As String = "tracts") As Integer
    Dim pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace = CType(New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(sPlanWS, 0), ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
    Dim pFields As ESRI.ArcGIS.Geodatabase.IFieldsEdit = SourceFields(True, "VAP")
    pFields.AddField(New ESRI.ArcGIS.Geodatabase.Field With {.Name = "BLACK", .Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger})
    Dim pFC As ESRI.ArcGIS.Geodatabase.ITable = pFWS.CreateFeatureClass(sName, pFields, Nothing, Nothing, ESRI.ArcGIS.Geodatabase.esriFeatureType.esriFTSimple, "SHAPE", "")
    Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor = pFC.Insert(True)
    For i As Integer = 0 To 3
      Dim pBuf As ESRI.ArcGIS.Geodatabase.IRowBuffer = pFC.CreateRowBuffer()
      pBuf.Value(pFC.FindField("TRACT_ID")) = i + 1
      pBuf.Value(pFC.FindField("POP")) = (i + 1) * 100
      pBuf.Value(pFC.FindField("VAP")) = (i + 1) * 50
      pBuf.Value(pFC.FindField("BLACK")) = (i + 1) * 10
      pBuf.Value(pFC.FindField("SHAPE")) = New ESRI.ArcGIS.Geometry.Envelope With {.XMin = i Mod 2, .YMin = i \ 2, .XMax = i Mod 2 + 1, .YMax = i \ 2 + 1}
      pCursor.InsertRow(pBuf)
    Next
    Dim nID As Integer = garnoVan.Utilities.GetNewIDNumer(pFWS, "DX_SG_NUMBER", "SG_NUMBER")
    Dim nSumUniv, nSumOpti As Integer
    Dim pXML As System.Xml.XmlDocument = garnoVan.Utilities.PopulateVarsTable(True, sName, pFWS, garnoVan.Utilities.CreateDX_VarsTable(nID, pFWS, "SG"), "TRACT_ID", "POP", "VAP", nSumUniv, nSumOpti)
    Dim pSG As ESRI.ArcGIS.Geodatabase.ITable = pFWS.OpenTable("DX_SG")
    Dim pRow As ESRI.ArcGIS.Geodatabase.IRowBuffer = pSG.CreateRowBuffer()
    Dim aValues As Object() = {"SG_NAME_ID", nID, "SG_NAME", sName, "SG_DESC", "test tracts", "SG_TABNAME", sName, "SG_COLNAME", "TRACT_ID",
      "SG_COLTYPE", CInt(ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger), "SG_COLWIDTH", 4, "UNIV_COL", "POP", "OPTI_COL", "VAP",
      "SUM_UNIV", nSumUniv, "SUM_OPTI", nSumOpti, "VARSXML", New ESRI.ArcGIS.esriSystem.MemoryBlobStream With {.Bytes = System.Text.Encoding.UTF8.GetBytes(pXML.OuterXml)}, "FEATURES", 4}
    For i As Integer = 0 To aValues.Length - 1 Step 2
      pRow.Value(pSG.FindField(CStr(aValues(i)))) = aValues(i + 1)
    Next
    pSG.Insert(True).InsertRow(pRow)
    Return nID
  End Function

  ' Registers a plan on source geography nSGID (see AddSourceGeography) as plan creation leaves its data: plan table
  ' DX_PLAN_<id> with one row per unit (TRACT_ID i + 1 in district aDistIDs(i)) and a DX_PLAN_DATA row. Returns the id.
  Public Function AddPlan(ByVal sPlanWS As String, ByVal nSGID As Integer, ByVal sPlanName As String, ByVal ParamArray aDistIDs As Integer()) As Integer
    Dim pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace = CType(New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(sPlanWS, 0), ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
    Dim nID As Integer = garnoVan.Utilities.GetNewIDNumer(pFWS, "DX_PLAN_NUMBER", "PLAN_NUMBER")
    Dim pFields As New ESRI.ArcGIS.Geodatabase.Fields
    For Each sName As String In {"TRACT_ID", "DIST_ID", "PROP_ID", "LOCK_STATUS", "DIST_NAME", "PROP_NAME"}
      pFields.AddField(New ESRI.ArcGIS.Geodatabase.Field With {.Name = sName, .Length = 30,
        .Type = If(sName.EndsWith("_ID"), ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger, ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeString)})
    Next
    Dim pPlan As ESRI.ArcGIS.Geodatabase.ITable = pFWS.CreateTable("DX_PLAN_" & nID, pFields, Nothing, Nothing, "")
    Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor = pPlan.Insert(True)
    For i As Integer = 0 To aDistIDs.Length - 1
      Dim pBuf As ESRI.ArcGIS.Geodatabase.IRowBuffer = pPlan.CreateRowBuffer()
      Dim aValues As Object() = {i + 1, aDistIDs(i), 0, "UNLOCKED", If(aDistIDs(i) = 0, "Unassigned", "D" & aDistIDs(i)), "Unassigned"}
      For j As Integer = 0 To aValues.Length - 1
        pBuf.Value(j) = aValues(j)
      Next
      pCursor.InsertRow(pBuf)
    Next
    Dim pData As ESRI.ArcGIS.Geodatabase.ITable = pFWS.OpenTable("DX_PLAN_DATA")
    Dim pRow As ESRI.ArcGIS.Geodatabase.IRowBuffer = pData.CreateRowBuffer()
    Dim aData As Object() = {"PLAN_ID", nID, "PLAN_NAME", sPlanName, "SG_NAME_ID", nSGID, "SA_NAME_ID", 0, "DX_VAR_TAB", "DX_VARS_SG_" & nSGID,
      "DATE_CREATED", "01/01/2024", "NUMBER_DIST", If(aDistIDs.Length = 0, 0, aDistIDs.Max())}
    For i As Integer = 0 To aData.Length - 1 Step 2
      pRow.Value(pData.FindField(CStr(aData(i)))) = aData(i + 1)
    Next
    pData.Insert(True).InsertRow(pRow)
    Return nID
  End Function

  ' Registers the plan database object factory with the catalog (once), as the host does, so browse dialogs and the
  ' catalog turn a plan workspace into a GxPlanDBObject.
  Public Sub UsePlanDBFactory()
    If Not ESRI.ArcGIS.Catalog.GxCatalog.ObjectFactories.Any(Function(o) TypeOf o Is garnoVan.GxPlanDBObjectFactory) Then ESRI.ArcGIS.Catalog.GxCatalog.ObjectFactories.Add(New garnoVan.GxPlanDBObjectFactory)
  End Sub

  ' Adds source geography "Tracts" (feature class tracts of NewSourceGeodatabase, key TRACT_ID) and source attribute
  ' "TractPop" (its table tract_pop) to a plan workspace through the wizard page's Add buttons and the source forms.
  Public Sub AddSourcesByForms(ByVal sPlanWS As String)
    Dim sSource As String = NewSourceGeodatabase()
    Dim f As New garnoVan.frmWizSteps With {.planProps = New esriDistGenPlan.Plan, .App = NewMapApp(), .ArcMapCall = True}
    f.frmWizSteps_Load()
    f.txtPlanWorkspace.Text = sPlanWS
    ' The buttons click only when shown, as on the wizard's window.
    Dim pHost As New System.Windows.Forms.Form
    f.panelDS1Or2.Parent = pHost
    f.panelDS1Or2.Visible = True
    pHost.Show()
    Using d As New UiDriver
      DriveSourceForms(d, sSource)
      f.cmdSG.PerformClick()
      f.cmdSA.PerformClick()
    End Using
    pHost.Dispose()
    f.Dispose()
  End Sub

  ' Has the driver fill the two source forms when they show: "Tracts" from sSource's tracts, "TractPop" from its tract_pop.
  Public Sub DriveSourceForms(ByVal d As UiDriver, ByVal sSource As String)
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
        g.cmdOK.PerformClick()
      End Sub)
  End Sub

End Module
