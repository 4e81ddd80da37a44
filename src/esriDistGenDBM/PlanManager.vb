Imports esriDistGenPlan

Namespace Global.esriDistGenDBM

  ' Plan-level actions started from the catalog: open, export, history.
  Public Class PlanManager

    Public Enum dxPlanAction
      dxPlanCreated
      dxActionEdit
    End Enum

    ' Appends the action to the plan's history.
    Public Sub RecordPlanAction(ByVal eAction As dxPlanAction, ByVal pPlanProps As IPlanProperties, ByVal sPlanName As String)
      Dim sAction As String = If(eAction = dxPlanAction.dxPlanCreated, "Created", "Edited")
      pPlanProps.History = pPlanProps.History & sAction & " " & sPlanName & " " & Format(Now, "yyyy-MM-dd HH:mm:ss") & vbCrLf
    End Sub

    Public Function OpenPlanGen(ByVal sMxdPath As String) As Boolean
      Return False
    End Function

    Public Sub ExportPlanGen(ByVal sPlanWSPath As String, ByVal nPlanID As Integer)
    End Sub

  End Class

End Namespace
