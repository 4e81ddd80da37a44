' Stand-in for the host's ArcObjects library ESRI.ArcGIS.CatalogUI: the ArcCatalog flavour of the application and
' the browse dialog (a file dialog whose chosen file becomes catalog objects).
Namespace Global.ESRI.ArcGIS.CatalogUI
  Public Class GxApplication
    Inherits HostApplication
    Implements IGxApplication
    Private ReadOnly m_catalog As New GxCatalog
    Private ReadOnly m_selection As New GxSelection

    Public Sub New()
      MyBase.New("ArcCatalog")
      m_catalog.Selection = m_selection
    End Sub

    Public Overrides ReadOnly Property Document As IDocument
      Get
        Return Nothing
      End Get
    End Property

    Public ReadOnly Property Catalog As IGxCatalog Implements IGxApplication.Catalog
      Get
        Return m_catalog
      End Get
    End Property

    Public ReadOnly Property Selection As IGxSelection Implements IGxApplication.Selection
      Get
        Return m_selection
      End Get
    End Property

    ' The host selects a node (the tree's current location).
    Public Sub SelectObject(location As IGxObject)
      m_selection.Location = location
    End Sub

    ' The catalog object for "<file>" or "<file>\<name inside it>" (see GxCatalog.ObjectsFromPath), attached to
    ' this application's catalog; Nothing when there is none.
    Public Function GetObjectFromPath(path As String) As IGxObject
      Dim found As List(Of IGxObject) = GxCatalog.ObjectsFromPath(path, m_catalog)
      If found.Count = 0 Then Return Nothing
      Return found(0)
    End Function
  End Class

  Public Class GxDialog
    Implements IGxDialog
    Public Property Title As String Implements IGxDialog.Title
    Public Property ObjectFilter As IGxObjectFilter Implements IGxDialog.ObjectFilter

    ' When not empty, DoModalOpen takes the next path from here instead of showing a dialog.
    ' A path is "<file>" or "<file>\<dataset name>"; Nothing or "" means the user cancelled.
    Public Shared ReadOnly PendingPaths As New Queue(Of String)
    Private ReadOnly m_catalog As New GxCatalog

    Public Function DoModalOpen(parentWindow As Integer, ByRef Selection As IEnumGxObject) As Boolean Implements IGxDialog.DoModalOpen
      Selection = Nothing
      Dim path As String
      If PendingPaths.Count > 0 Then
        path = PendingPaths.Dequeue()
      Else
        Using dlg As New System.Windows.Forms.OpenFileDialog()
          dlg.Title = Title
          dlg.CheckFileExists = False
          If ObjectFilter IsNot Nothing Then dlg.Filter = ObjectFilter.Description & "|*.*"
          If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
          path = dlg.FileName
        End Using
      End If
      If String.IsNullOrEmpty(path) Then Return False
      Dim chosen As New GxObjectArray
      For Each o As IGxObject In GxCatalog.ObjectsFromPath(path, m_catalog)
        If ObjectFilter Is Nothing OrElse (ObjectFilter.CanDisplayObject(o) AndAlso ObjectFilter.CanChooseObject(o, esriDoubleClickResult.esriNone)) Then
          chosen.Insert(-1, o)
        End If
      Next
      If chosen.Count = 0 Then Return False
      Selection = chosen
      Return True
    End Function
  End Class
End Namespace
