Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Geodatabase

' Rebuild a plan's district shapes (the public call PlanGeographyUtil.PopulatePlanGeog on the plan open in the map).
Public Class RepairPlanTests

  <Fact>
  Public Sub PopulatePlanGeog_EachDistrictBecomesTheUnionOfItsUnits()
    ' Units 1, 2 (bottom row of the 2 x 2 squares) in district 1, units 3, 4 (top row) in district 2; the plan
    ' geography starts with the rows swapped.
    Dim sWS As String = NewPlanWorkspace()
    Dim nSG As Integer = AddSourceGeography(sWS)
    Dim nPlan As Integer = AddPlan(sWS, nSG, "PlanA", 1, 1, 2, 2)
    Dim pFWS As IFeatureWorkspace = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(sWS, 0)
    Dim pFields As New Fields
    pFields.AddField(New Field With {.Name = "OBJECTID", .Type = esriFieldType.esriFieldTypeOID})
    pFields.AddField(New Field With {.Name = "SHAPE", .Type = esriFieldType.esriFieldTypeGeometry, .GeometryDef = New GeometryDef})
    pFields.AddField(New Field With {.Name = "DIST_ID", .Type = esriFieldType.esriFieldTypeInteger})
    pFields.AddField(New Field With {.Name = "DIST_NAME", .Type = esriFieldType.esriFieldTypeString, .Length = 30})
    Dim pGeog As IFeatureClass = pFWS.CreateFeatureClass("DX_PLANGEOG_" & nPlan, pFields, Nothing, Nothing, esriFeatureType.esriFTSimple, "SHAPE", "")
    For nDist As Integer = 0 To 2
      Dim pBuf As IFeatureBuffer = pGeog.CreateFeatureBuffer()
      pBuf.Value(2) = nDist
      pBuf.Value(3) = "D" & nDist
      If nDist > 0 Then pBuf.Value(1) = New ESRI.ArcGIS.Geometry.Envelope With {.XMin = 0, .YMin = 2 - nDist, .XMax = 2, .YMax = 3 - nDist}
      pGeog.Insert(True).InsertFeature(pBuf)
    Next

    ' The plan open in the map application, as OpenPlan leaves it (properties filled, LoadData run). The App setter
    ' takes the running application (esriFramework.AppRef), so earlier tests' applications are shut down first.
    Dim pROT As New ESRI.ArcGIS.Framework.AppROT
    For i As Integer = pROT.Count - 1 To 0 Step -1
      pROT.Item(i).Shutdown()
    Next
    Dim pApp = NewMapApp()
    Dim pDx As esriDistGenDx.IDxExtension = pApp.FindExtensionByName("Generic Districting Extension")
    Dim pPlan As esriDistGenPlan.IPlanProperties = pDx.Plan
    With pPlan
      .PlanID = nPlan : .PlanName = "PlanA" : .PlanTable = "DX_PLAN_" & nPlan : .PlanGeogTable = "DX_PLANGEOG_" & nPlan
      .CensusGeogID = nSG : .CensusGeogTable = "tracts" : .SGKeyFld = "TRACT_ID" : .SAKeyFld = "TRACT_ID"
      .DistrictCaption = "District" : .NumDistricts = 2 : .PlanWorkspacePath = sWS
    End With
    pDx.PGDBFile = sWS
    Dim pDoc As IMxDocument = pApp.Document
    Assert.True(pDx.Plan.LoadData(pDoc, pDoc.FocusMap, pFWS))

    Dim pUtil As New garnoVan.PlanGeographyUtil
    Using d As New UiDriver
      pUtil.App = pApp
      pUtil.PopulatePlanGeog(pPlan, False, False)
      Assert.Empty(d.Messages)
    End Using

    Dim aShapes = SourceTests.Query(sWS, "SELECT DIST_ID, SHAPE FROM DX_PLANGEOG_" & nPlan & " ORDER BY DIST_ID").
      Select(Function(r) New NetTopologySuite.IO.WKBReader().Read(CType(r(1), Byte()))).ToList()
    Assert.True(aShapes(0).IsEmpty)
    Assert.Equal(New NetTopologySuite.Geometries.Envelope(0, 2, 0, 1), aShapes(1).EnvelopeInternal)
    Assert.Equal(New NetTopologySuite.Geometries.Envelope(0, 2, 1, 2), aShapes(2).EnvelopeInternal)
    Assert.Equal({2.0, 2.0}, {aShapes(1).Area, aShapes(2).Area})
  End Sub

End Class
