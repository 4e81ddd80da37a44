' Stand-in for the host's ArcObjects library ESRI.ArcGIS.ArcMapUI: the ArcMap flavour of the application and its
' document. The document is saved as a small XML file listing the focus map's layers and tables with their data
' sources, and can be opened again from it.
Namespace Global.ESRI.ArcGIS.ArcMapUI
  Public Class MxApplication
    Inherits HostApplication
    Implements IMxApplication
    Private m_doc As MxDocument

    Public Sub New()
      MyBase.New("ArcMap")
      m_doc = New MxDocument(Me)
    End Sub

    Friend Sub New(doc As MxDocument)
      MyBase.New("ArcMap")
      m_doc = doc
    End Sub

    Public Overrides ReadOnly Property Document As IDocument
      Get
        Return m_doc
      End Get
    End Property

    Public ReadOnly Property MxDocument As MxDocument
      Get
        Return m_doc
      End Get
    End Property

    Public Overrides ReadOnly Property DocumentPath As String
      Get
        Return m_doc.Path
      End Get
    End Property

    Public Overrides Sub SaveDocument(Optional saveAsPath As String = "")
      If String.IsNullOrEmpty(saveAsPath) Then saveAsPath = m_doc.Path
      If String.IsNullOrEmpty(saveAsPath) Then Throw New InvalidOperationException("The document has no path.")
      m_doc.Save(saveAsPath)
      m_doc.Path = saveAsPath
    End Sub

    Public Overrides Sub SaveAsDocument(saveAsPath As String, Optional saveAsCopy As Boolean = False)
      m_doc.Save(saveAsPath)
      If Not saveAsCopy Then m_doc.Path = saveAsPath
    End Sub

    ' Opens a document saved by SaveDocument/SaveAsDocument: the focus map's layers and tables are made again
    ' from their data sources (through the geodatabase names' IName.Open).
    Public Sub OpenDocument(path As String)
      m_doc.Load(path)
      m_doc.Path = path
    End Sub
  End Class

  Public Class MxDocument
    Implements IDocument, IMxDocument
    Private m_parent As MxApplication
    Private ReadOnly m_maps As New Maps
    Private m_focusMap As IMap
    Private m_activeView As IActiveView
    Public Property Path As String = ""
    Public Property ContentsUpdates As Integer

    ' A new document comes with its own (hidden) ArcMap application, as in the host.
    Public Sub New()
      m_parent = New MxApplication(Me)
      Init()
    End Sub

    Friend Sub New(parent As MxApplication)
      m_parent = parent
      Init()
    End Sub

    Private Sub Init()
      m_focusMap = m_maps.Create()
    End Sub

    Public ReadOnly Property Parent As IApplication Implements IDocument.Parent
      Get
        Return m_parent
      End Get
    End Property

    Public ReadOnly Property FocusMap As IMap Implements IMxDocument.FocusMap
      Get
        Return m_focusMap
      End Get
    End Property

    Public ReadOnly Property Maps As IMaps Implements IMxDocument.Maps
      Get
        Return m_maps
      End Get
    End Property

    ' The data view: the focus map unless something else was set.
    Public Property ActiveView As IActiveView Implements IMxDocument.ActiveView
      Get
        If m_activeView Is Nothing Then Return CType(m_focusMap, IActiveView)
        Return m_activeView
      End Get
      Set(value As IActiveView)
        m_activeView = value
      End Set
    End Property

    Public Sub UpdateContents() Implements IMxDocument.UpdateContents
      ContentsUpdates += 1
    End Sub

    Friend Sub Save(file As String)
      MxDocumentFile.Write(file, m_focusMap)
    End Sub

    Friend Sub Load(file As String)
      Dim m As IMap = m_maps.Create()
      MxDocumentFile.Read(file, m)
      m_focusMap = m
      m_activeView = Nothing
    End Sub
  End Class
End Namespace
