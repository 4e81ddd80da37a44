' Stand-in for the host's ArcObjects library ESRI.ArcGIS.esriSystem: the classes the project creates.
Namespace Global.ESRI.ArcGIS.esriSystem
  ''' <summary>
  ''' Keeps properties in a case-insensitive dictionary, giving Nothing for a missing name; the XML
  ''' variant then tries the name as an XPath from its document root.
  ''' </summary>
  Public Class PropertySet
    Implements IPropertySet
    Private ReadOnly m_props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Public Overridable Function GetProperty(Name As String) As Object Implements IPropertySet.GetProperty
      Dim v As Object = Nothing
      m_props.TryGetValue(Name, v)
      Return v
    End Function
    Public Sub SetProperty(Name As String, Value As Object) Implements IPropertySet.SetProperty
      m_props(Name) = Value
    End Sub
  End Class

  ' A property set over an XML document (metadata): a name not set explicitly is read as an XPath
  ' into the document, e.g. GetProperty("plan/name") gives that element's text.
  Public Class XmlPropertySet
    Inherits PropertySet
    Implements IXmlPropertySet2
    Public ReadOnly Property Document As New System.Xml.XmlDocument()
    Public Sub SetXml(XmlString As String) Implements IXmlPropertySet2.SetXml
      Document.LoadXml(XmlString)
    End Sub
    Public Overrides Function GetProperty(Name As String) As Object
      Dim v As Object = MyBase.GetProperty(Name)
      If v IsNot Nothing OrElse Document.DocumentElement Is Nothing Then Return v
      Try
        Dim n As System.Xml.XmlNode = Document.DocumentElement.SelectSingleNode(Name)
        Return If(n Is Nothing, Nothing, n.InnerText)
      Catch ex As System.Xml.XPath.XPathException
        Return Nothing
      End Try
    End Function
  End Class

  Public Class UID
    Implements IUID
    Public Property Value As Object Implements IUID.Value
  End Class

  Public Class UIDClass
    Inherits UID
  End Class

  Public Class MemoryBlobStream
    Implements IMemoryBlobStream
    Public Property Bytes As Byte() = New Byte() {}
    Public Sub LoadFromFile(FileName As String) Implements IMemoryBlobStream.LoadFromFile
      Bytes = System.IO.File.ReadAllBytes(FileName)
    End Sub
    Public Sub SaveToFile(FileName As String) Implements IMemoryBlobStream.SaveToFile
      System.IO.File.WriteAllBytes(FileName, Bytes)
    End Sub
  End Class
End Namespace
