Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Geodatabase

Namespace Global.esriDistGenDBM

  ' Opens plan workspaces (personal geodatabases).
  Public Class DxAdmin_ado

    Public Property DXWSPath As String

    Public Function GetDxWorkspace(ByVal sPath As String) As IWorkspace
      Dim pWSF As IWorkspaceFactory = New AccessWorkspaceFactory
      Return pWSF.OpenFromFile(sPath, 0)
    End Function

    Public Function GetDxUserWorkspace() As IWorkspace
      Return GetDxWorkspace(DXWSPath)
    End Function

  End Class

  ' Imports target only (frmWizSteps.vb); the project's own Utilities module holds the helpers.
  Public NotInheritable Class Utilities
  End Class

  Public NotInheritable Class InitMain
    ' Nothing of the DBM library needs settings beyond those the project's InitMain reads.
    Public Shared Sub Initialize()
    End Sub
  End Class

End Namespace
