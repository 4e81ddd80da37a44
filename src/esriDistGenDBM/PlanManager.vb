Imports esriDistGenPlan

Namespace Global.esriDistGenDBM

  ' Plan-level actions started from the catalog: open, export, history.
  Public Class PlanManager

    Public Enum dxPlanAction
      dxPlanCreated
      dxActionEdit
    End Enum

    ' Appends the action to the plan's history.
    Public Sub RecordPlanAction(ByVal eAction As dxPlanAction, ByVal pPlanProps As IPlanProperties, ByVal sPlanName As String)
      Dim sAction As String = If(eAction = dxPlanAction.dxPlanCreated, "Created", "Edited")
      pPlanProps.History = pPlanProps.History & sAction & " " & sPlanName & " " & Format(Now, "yyyy-MM-dd HH:mm:ss") & vbCrLf
    End Sub

    ' Starts the map application on the plan's document, as the host starts ArcMap with a document: the
    ' districting extension is loaded, the document opened, and the extension loads the plan the document is of.
    Public Function OpenPlanGen(ByVal sMxdPath As String) As Boolean
      Dim pApp As New ESRI.ArcGIS.ArcMapUI.MxApplication
      Dim pExt As New esriDistGenDx.DxExtension
      Try
        pApp.LoadExtension(pExt)
        pApp.OpenDocument(sMxdPath)
        If pExt.OpenPlanDocument() Then Return True
      Catch ex As Exception
        Global.garnoVan.WriteLog.Write2Log("OpenPlanGen " & sMxdPath & ": " & ex.Message)
      End Try
      pApp.Shutdown()
      Return False
    End Function

    Public Sub ExportPlanGen(ByVal sPlanWSPath As String, ByVal nPlanID As Integer)
      ' Writes the plan's assignment, one unit a line: the plan table's key (its first field other than the
      ' OID, as plan creation lays it out) and DIST_ID, comma-delimited under a header line.
      Dim sFile As String
      Using pDialog As New SaveFileDialog
        pDialog.Title = "Export Plan"
        pDialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        If pDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        sFile = pDialog.FileName
      End Using
      Dim pTable As ESRI.ArcGIS.Geodatabase.ITable = CType(New DxAdmin_ado().GetDxWorkspace(sPlanWSPath), ESRI.ArcGIS.Geodatabase.IFeatureWorkspace).OpenTable("DX_PLAN_" & nPlanID)
      Dim nKey As Integer = 0
      If pTable.Fields.Field(0).Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeOID Then nKey = 1
      Dim nDist As Integer = pTable.FindField("DIST_ID")
      Using pWriter As New IO.StreamWriter(sFile)
        pWriter.WriteLine(pTable.Fields.Field(nKey).Name & ",DIST_ID")
        Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor = pTable.Search(Nothing, False)
        Dim pRow As ESRI.ArcGIS.Geodatabase.IRow = pCursor.NextRow
        Do While pRow IsNot Nothing
          pWriter.WriteLine(pRow.Value(nKey) & "," & pRow.Value(nDist))
          pRow = pCursor.NextRow
        Loop
      End Using
    End Sub

  End Class

End Namespace
