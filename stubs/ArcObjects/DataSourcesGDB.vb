' Stand-in for the host's ArcObjects library ESRI.ArcGIS.DataSourcesGDB: the personal geodatabase factory (one SQLite file per .mdb).
Imports ESRI.ArcGIS.Geodatabase

Namespace Global.ESRI.ArcGIS.DataSourcesGDB
  Public Class AccessWorkspaceFactory
    Implements IWorkspaceFactory
    ' Makes the empty workspace file WorkspaceDirectory\Name and returns its name object.
    Public Function Create(WorkspaceDirectory As String, Name As String, ConnectionProperties As IPropertySet, hWnd As Integer) As IWorkspaceName Implements IWorkspaceFactory.Create
      Dim path As String = System.IO.Path.Combine(WorkspaceDirectory, Name)
      SqliteWorkspace.CreateFile(path)
      Return New WorkspaceName With {.PathName = path, .WorkspaceFactoryProgID = "esriDataSourcesGDB.AccessWorkspaceFactory.1"}
    End Function
    Public Function OpenFromFile(FileName As String, hWnd As Integer) As IWorkspace Implements IWorkspaceFactory.OpenFromFile
      Return SqliteWorkspace.OpenPath(FileName)
    End Function
  End Class

  Public Class AccessWorkspaceFactoryClass
    Inherits AccessWorkspaceFactory
  End Class

  ' The scratch workspace is a SQLite file in a temporary folder, made on first use.
  Public Class FileGDBScratchWorkspaceFactory
    Implements IScratchWorkspaceFactory2
    Public ReadOnly Property DefaultScratchWorkspace As IWorkspace Implements IScratchWorkspaceFactory2.DefaultScratchWorkspace
      Get
        Dim dir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "garnoVan_scratch")
        System.IO.Directory.CreateDirectory(dir)
        Dim path As String = System.IO.Path.Combine(dir, "scratch.gdb")
        If Not System.IO.File.Exists(path) Then SqliteWorkspace.CreateFile(path)
        Return SqliteWorkspace.OpenPath(path)
      End Get
    End Property
  End Class
End Namespace
