Namespace Global.esriDistGenDW

  ' The statistics chart window; it shows the current plan statistics.
  Public Class DockWinChart

    Public Shared ChartName As String
    Public Shared DistrictRows As Integer

    Public Sub ForceUpdateChart(ByVal sChartName As String)
      ChartName = sChartName
      Dim pStats As esriDistGenDx.PlanStatistics = esriDistGenDx.PlanStatistics.Current
      DistrictRows = If(pStats Is Nothing, 0, pStats.Rows.Count)
    End Sub

  End Class

End Namespace
