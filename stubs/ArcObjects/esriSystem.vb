' Stand-in for the host's ArcObjects library ESRI.ArcGIS.esriSystem: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.esriSystem
  ''' <summary>
  ''' Declares the system contracts cut down to the members the project calls; the real
  ''' IPropertySet, for one, also counts, lists and removes properties.
  ''' </summary>
  Public Interface IExtension
    ReadOnly Property Name As String
    Sub Startup(ByRef initializationData As Object)
    Sub Shutdown()
  End Interface
  Public Interface IExtensionConfig
    Property State As esriExtensionState
  End Interface
  Public Interface IMemoryBlobStream
    Sub LoadFromFile(FileName As String)
    Sub SaveToFile(FileName As String)
  End Interface
  Public Interface IName
    Function Open() As Object
  End Interface
  Public Interface IPropertySet
    Function GetProperty(Name As String) As Object
    Sub SetProperty(Name As String, Value As Object)
  End Interface
  Public Interface IStepProgressor
    Property MaxRange As Integer
    Property Message As String
    Sub Show()
    Sub [Step]()
    Property StepValue As Integer
  End Interface
  Public Interface ITrackCancel
    Function [Continue]() As Boolean
  End Interface
  Public Interface IUID
    Property Value As Object
  End Interface
  Public Interface IXmlPropertySet2
    Sub SetXml(XmlString As String)
  End Interface
  Public Enum esriExtensionState
    esriESEnabled = 1
  End Enum
End Namespace
