' Stand-in for the host's ArcObjects library ESRI.ArcGIS.CatalogUI: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.CatalogUI
  Public Interface IGxApplication
    ReadOnly Property Catalog As IGxCatalog
    ReadOnly Property Selection As IGxSelection
  End Interface
  Public Interface IGxDialog
    Function DoModalOpen(parentWindow As Integer, ByRef Selection As IEnumGxObject) As Boolean
    Property ObjectFilter As IGxObjectFilter
    Property Title As String
  End Interface
End Namespace
