Imports System.Xml
Imports System.Reflection
Imports esriDistGenPlan

Namespace Global.esriDistGenDBM

  ' Saves and loads a plan's properties as <dxm folder>\<plan name>.xml.
  Public Class PlanWorkspace

    ''' <summary>
    ''' Set by the map extension when it opens a plan document; the save and load methods below take
    ''' their plan as an argument rather than reading this.
    ''' </summary>
    Public Property ActivePlan As IPlanProperties

    ''' <summary>
    ''' Needs both PlanWorkspacePath and PlanName to be set; a plan renamed before saving is written
    ''' to a new file, and nothing here removes the file under the old name.
    ''' </summary>
    Private Shared Function PlanXMLPath(ByVal pPlan As IPlanProperties) As String
      Return Global.garnoVan.Utilities.GetDXMFolder(pPlan.PlanWorkspacePath) & "\" & pPlan.PlanName & ".xml"
    End Function

    Public Sub SavePlanXML(ByVal pPlan As IPlanProperties)
      Dim pDoc As New XmlDocument
      Dim pRoot As XmlElement = pDoc.AppendChild(pDoc.CreateElement("plan"))
      ' Each property of IPlanProperties becomes a child element named after it, whatever the
      ' concrete class; the invariant culture makes a Double such as 1234.5 read "1234.5" in every
      ' locale, so loading can parse it back.
      For Each pProp As PropertyInfo In GetType(IPlanProperties).GetProperties()
        Dim oValue As Object = pProp.GetValue(pPlan, Nothing)
        Dim pElem As XmlElement = pRoot.AppendChild(pDoc.CreateElement(pProp.Name))
        If oValue IsNot Nothing Then
          pElem.InnerText = Convert.ToString(oValue, Globalization.CultureInfo.InvariantCulture)
        End If
      Next
      ' Errors from Save, such as a missing folder, are not caught here and reach the caller.
      pDoc.Save(PlanXMLPath(pPlan))
    End Sub

    Public Function LoadPlanXML(ByVal pPlan As IPlanProperties) As Boolean
      Dim sPath As String = PlanXMLPath(pPlan)
      If Not IO.File.Exists(sPath) Then Return False
      ' Kept so that the name taken from the file path wins over the PlanName stored inside the
      ' file.
      Dim sName As String = pPlan.PlanName
      Try
        Dim pDoc As New XmlDocument
        pDoc.Load(sPath)
        For Each pProp As PropertyInfo In GetType(IPlanProperties).GetProperties()
          Dim pElem As XmlNode = pDoc.DocumentElement.Item(pProp.Name)
          ' Missing or empty elements leave the property as it is, so a string saved as Nothing
          ' stays at its current value; unknown elements are ignored.
          If pElem IsNot Nothing AndAlso pElem.InnerText <> "" Then
            ' ChangeType turns text back into the property's type, e.g. "12" into Integer 12 and
            ' "True" into Boolean True.
            pProp.SetValue(pPlan, Convert.ChangeType(pElem.InnerText, pProp.PropertyType, Globalization.CultureInfo.InvariantCulture), Nothing)
          End If
        Next
      Catch ex As Exception
        ' Properties set before the failing element keep their new values.
        Return False
      End Try
      pPlan.PlanName = sName
      Return True
    End Function

    ' Checks that the plan's statistics view opens.
    Public Sub UpdateDxStatsView(ByVal pPlan As IPlanProperties)
      Try
        Dim pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace = New DxAdmin_ado().GetDxWorkspace(pPlan.PlanWorkspacePath)
        ' Opening the view is the whole check; a failure is logged and nothing is returned to the
        ' caller.
        pFWS.OpenTable(pPlan.PlanStatsTable)
      Catch ex As Exception
        Global.garnoVan.WriteLog.Write2Log("UpdateDxStatsView: " & ex.Message)
      End Try
    End Sub

  End Class

End Namespace
