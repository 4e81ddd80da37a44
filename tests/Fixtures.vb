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

End Module
