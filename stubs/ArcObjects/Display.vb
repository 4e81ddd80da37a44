' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Display: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.Display
  Public Interface IRgbColor
    Property Blue As Integer
    Property Green As Integer
    Property Red As Integer
  End Interface
  Public Interface ISymbol
  End Interface
  Public Interface ITextSymbol
  End Interface
End Namespace
