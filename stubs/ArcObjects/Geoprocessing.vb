' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Geoprocessing: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.Geoprocessing
  Public Interface IGeoProcessorResult
  End Interface
  Public Interface IGPProcess
  End Interface
End Namespace
