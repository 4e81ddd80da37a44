' Stand-in for the host's ESRI.ArcGIS.ADF.CATIDs: component-category registration. Register/Unregister only record the key.
Namespace Global.ESRI.ArcGIS.ADF.CATIDs
  Public Class GxCommandBars
    ''' <summary>
    ''' This list exists only in the stub; the real Register writes the category key into the
    ''' Windows registry.
    ''' </summary>
    Public Shared ReadOnly Registered As New List(Of String)
    Public Shared Sub Register(regKey As String)
      If Not Registered.Contains(regKey) Then Registered.Add(regKey)
    End Sub
    Public Shared Sub Unregister(regKey As String)
      Registered.Remove(regKey)
    End Sub
  End Class

  Public Class MxCommandBars
    Public Shared ReadOnly Registered As New List(Of String)
    Public Shared Sub Register(regKey As String)
      If Not Registered.Contains(regKey) Then Registered.Add(regKey)
    End Sub
    Public Shared Sub Unregister(regKey As String)
      Registered.Remove(regKey)
    End Sub
  End Class
End Namespace
