Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase

Namespace Global.esriDistGenDx

  ' The plan geography layer's renderer: one category per district.
  Public Class PlanRenderer
    Implements IFeatureRenderer, IPlanRenderer

    Public Property Category As String Implements IPlanRenderer.Category
    Public Property SymbologyType As Integer Implements IPlanRenderer.SymbologyType
    Public Property FillType As Integer Implements IPlanRenderer.FillType
    Public Property DisplayLabels As Boolean Implements IPlanRenderer.DisplayLabels

    ' The host stand-in draws nothing, so there are no symbols to rebuild.
    Public Sub Update() Implements IPlanRenderer.Update
    End Sub

  End Class

  Public Class LabelRenderer
    Implements ILabelRenderer

    Public ReadOnly Property GetLabelSymbol As ESRI.ArcGIS.Display.ITextSymbol Implements ILabelRenderer.GetLabelSymbol
      Get
        Return New ESRI.ArcGIS.Display.TextSymbol
      End Get
    End Property

  End Class

  ' Renders the source geography by the lock status field of the joined plan table.
  Public Class SourceRenderer
    Implements ISourceRenderer, IFeatureRenderer

    Public Property LockField As String

    Public Function SetDefaultRenderer(ByVal sLockField As String) As IFeatureRenderer Implements ISourceRenderer.SetDefaultRenderer
      LockField = sLockField
      Return Me
    End Function

  End Class

  Public Class RegistryObject

    Public Function RegRead(ByVal hive As Microsoft.Win32.RegistryKey, ByVal sSubKey As String, ByVal sValueName As String, ByVal oDefault As Object, ByVal eKind As Microsoft.Win32.RegistryValueKind) As Object
      Dim pKey As Microsoft.Win32.RegistryKey = hive.OpenSubKey(sSubKey)
      If pKey Is Nothing Then Return oDefault
      Return pKey.GetValue(sValueName, oDefault)
    End Function

  End Class

  ' The class extension attached to every plan geography feature class.
  <ComVisible(True), Guid("6C7E3B52-4F2A-4D8B-9E1D-2B7A4C5D9F10")>
  Public Class DxClassExtension
  End Class

  ' Per-district statistics of the current plan, read from its DX_STATS_CURR view.
  Public Class PlanStatistics

    Public Shared Current As PlanStatistics

    Public Property CurrPlanProps As esriDistGenPlan.IPlanProperties
    Public Property EnableTransactions As Boolean
    Public ReadOnly Property Rows As New List(Of Object())

    Public Sub PopulateAllStatsForm()
      Rows.Clear()
      Dim pFWS As IFeatureWorkspace = New esriDistGenDBM.DxAdmin_ado().GetDxWorkspace(CurrPlanProps.PlanWorkspacePath)
      Dim pCursor As ICursor = pFWS.OpenTable(CurrPlanProps.PlanStatsTable).Search(Nothing, False)
      Dim pRow As IRow = pCursor.NextRow
      Do While pRow IsNot Nothing
        Dim aValues(pRow.Fields.FieldCount - 1) As Object
        For i As Integer = 0 To aValues.Length - 1
          aValues(i) = pRow.Value(i)
        Next
        Rows.Add(aValues)
        pRow = pCursor.NextRow
      Loop
      Current = Me
    End Sub

  End Class

  Public Class FileOperations
    Implements IFileOperations

    ' Writes the saved plan state to its plan file.
    Public Sub SaveEdits(ByVal pDxExtension As IDxExtension) Implements IFileOperations.SaveEdits
      If pDxExtension.PlanWorkspace IsNot Nothing Then pDxExtension.PlanWorkspace.SavePlanXML(pDxExtension.Plan)
    End Sub

  End Class

End Namespace
