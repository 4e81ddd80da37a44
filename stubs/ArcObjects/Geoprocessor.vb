' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Geoprocessor: runs the one tool the project uses (Dissolve).
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataManagementTools

Namespace Global.ESRI.ArcGIS.Geoprocessor
  Public Class Geoprocessor
    Public Property AddOutputsToMap As Boolean
    Public Function Execute(process As IGPProcess, trackCancel As ITrackCancel) As Object
      DirectCast(process, Dissolve).Run()
      Return New GeoProcessorResult()
    End Function
  End Class

  Public Class GeoProcessorResult
    Implements IGeoProcessorResult
  End Class
End Namespace
