' Refreshes a plan's source geography layer: its description becomes the census geography name,
' and its renderer is rebuilt by SourceRenderer from the plan table's LOCK_STATUS field.
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework

Module SGFunctions

    Public Sub UpdateSourceRenderer(ByRef pPlan As esriDistGenPlan.IPlan)

        ' Any exception is caught and discarded, so the caller cannot tell whether the layer was
        ' updated.
        Try
            Dim pSourceRen As esriDistGenDx.ISourceRenderer
            pSourceRen = New esriDistGenDx.SourceRenderer

            Dim pFGLayer As IGeoFeatureLayer
            pFGLayer = pPlan.SourceGeography

            Dim pPlanProps As esriDistGenPlan.IPlanProperties
            pPlanProps = pPlan
            Dim pGenProps As ILayerGeneralProperties
            pGenProps = pFGLayer
            pGenProps.LayerDescription = pPlanProps.CensusGeogName
            Dim sPlanTable As String
            sPlanTable = pPlanProps.PlanTable
            ' The field name joins the plan table and column, e.g. table PLAN1 gives
            ' "PLAN1.LOCK_STATUS".
            pFGLayer.Renderer = pSourceRen.SetDefaultRenderer(sPlanTable & ".LOCK_STATUS")


            pFGLayer = Nothing
            pSourceRen = Nothing

        Catch ex As System.Exception

        End Try

    End Sub

End Module
