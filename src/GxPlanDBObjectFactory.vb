Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Geodatabase

''' <summary>
''' The catalog's object factory for plan databases: an Access database (.mdb) that holds
''' DX_PLAN_DATA becomes a GxPlanDBObject named after the file. Any other file gives Nothing.
''' </summary>
Public Class GxPlanDBObjectFactory
    Implements IGxObjectFactory

    Public Function CreateObjectFromPath(ByVal path As String) As IGxObject Implements IGxObjectFactory.CreateObjectFromPath
        If Not String.Equals(System.IO.Path.GetExtension(path), ".mdb", StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Try
            Dim pFWS As IFeatureWorkspace = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(path, 0)
            pFWS.OpenTable("DX_PLAN_DATA")
        Catch
            Return Nothing
        End Try

        Dim pGxPlanDB As New GxPlanDBObject
        pGxPlanDB.name = System.IO.Path.GetFileName(path)
        pGxPlanDB.CurrentPath = path
        Return pGxPlanDB
    End Function

End Class
