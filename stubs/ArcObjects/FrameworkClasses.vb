' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Framework: the application (shared part of the ArcMap and
' ArcCatalog flavours), AppRef, AppROT, templates, progress dialog and mouse cursor. Nothing is shown.
Imports System.Runtime.InteropServices

Namespace Global.ESRI.ArcGIS.Framework
  ' The part of the host program both flavours share. ArcMapUI.MxApplication and CatalogUI.GxApplication derive from it.
  Public MustInherit Class HostApplication
    Implements IApplication
    Private ReadOnly m_extensions As New List(Of IExtension)
    Private ReadOnly m_templates As New Templates
    Public Property Caption As String Implements IApplication.Caption
    Public Property IsRunning As Boolean = True

    Protected Sub New(caption As String)
      Me.Caption = caption
      SetShellFolders()
      AppROT.Register(Me)
    End Sub

    ' As Windows has it at start: HKCU\...\Explorer\Shell Folders\Personal = the user's documents folder
    ' (in Mono's registry).
    Private Shared Sub SetShellFolders()
      Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
        If k.GetValue("Personal") Is Nothing Then k.SetValue("Personal", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
      End Using
    End Sub

    Public MustOverride ReadOnly Property Document As IDocument Implements IApplication.Document

    ' Loads an extension as the host does at start-up: Startup gets the application as initializationData,
    ' then FindExtensionByName finds it by its Name.
    Public Sub LoadExtension(extension As IExtension)
      Dim initData As Object = Me
      extension.Startup(initData)
      m_extensions.Add(extension)
    End Sub

    Public ReadOnly Property Extensions As IList(Of IExtension)
      Get
        Return m_extensions.AsReadOnly()
      End Get
    End Property

    Public Function FindExtensionByName(extensionName As String) As IExtension Implements IApplication.FindExtensionByName
      For Each e As IExtension In m_extensions
        If String.Equals(e.Name, extensionName, StringComparison.OrdinalIgnoreCase) Then Return e
      Next
      Return Nothing
    End Function

    Public Overridable Sub SaveAsDocument(saveAsPath As String, Optional saveAsCopy As Boolean = False) Implements IApplication.SaveAsDocument
    End Sub

    Public Overridable Sub SaveDocument(Optional saveAsPath As String = "") Implements IApplication.SaveDocument
    End Sub

    Public Sub Shutdown() Implements IApplication.Shutdown
      If Not IsRunning Then Exit Sub
      IsRunning = False
      For Each e As IExtension In m_extensions.ToArray()
        e.Shutdown()
      Next
      m_extensions.Clear()
      AppROT.Unregister(Me)
    End Sub

    ' Item 0 is the normal template; the last item is the open document's path when it has one.
    Public ReadOnly Property Templates As ITemplates Implements IApplication.Templates
      Get
        m_templates.Items.Clear()
        m_templates.Items.Add(NormalTemplatePath)
        Dim p As String = DocumentPath
        If Not String.IsNullOrEmpty(p) Then m_templates.Items.Add(p)
        Return m_templates
      End Get
    End Property

    Public Shared Property NormalTemplatePath As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Normal.mxt")

    ' Path of the open document ("" when it was never saved or opened).
    Public Overridable ReadOnly Property DocumentPath As String
      Get
        Return ""
      End Get
    End Property
  End Class

  Public Class Templates
    Implements ITemplates
    Public ReadOnly Items As New List(Of String)
    Public ReadOnly Property Count As Integer Implements ITemplates.Count
      Get
        Return Items.Count
      End Get
    End Property
    Default Public ReadOnly Property Item(Index As Integer) As String Implements ITemplates.Item
      Get
        Return Items(Index)
      End Get
    End Property
  End Class

  ' The running-application table: every application stand-in registers itself when made and leaves at Shutdown.
  Public Class AppROT
    Implements IAppROT
    Private Shared ReadOnly s_apps As New List(Of IApplication)
    Friend Shared Sub Register(app As IApplication)
      SyncLock s_apps
        s_apps.Add(app)
      End SyncLock
    End Sub
    Friend Shared Sub Unregister(app As IApplication)
      SyncLock s_apps
        s_apps.Remove(app)
      End SyncLock
    End Sub
    ' The application the project code runs in: the one started last that is still running (an ArcMap started
    ' from the catalog runs the code from then on, as its own process would).
    Public Shared ReadOnly Property Running As IApplication
      Get
        SyncLock s_apps
          If s_apps.Count = 0 Then Return Nothing
          Return s_apps(s_apps.Count - 1)
        End SyncLock
      End Get
    End Property
    Public ReadOnly Property Count As Integer Implements IAppROT.Count
      Get
        SyncLock s_apps
          Return s_apps.Count
        End SyncLock
      End Get
    End Property
    Public ReadOnly Property Item(Index As Integer) As IApplication Implements IAppROT.Item
      Get
        SyncLock s_apps
          Return s_apps(Index)
        End SyncLock
      End Get
    End Property
  End Class

  ' CreateObject("esriFramework.AppRef") makes one of these; it forwards to the running application (AppROT.Running).
  <ProgId("esriFramework.AppRef")>
  Public Class AppRef
    Implements IApplication, IGxApplication
    Public ReadOnly Property Target As IApplication
      Get
        Dim a As IApplication = AppROT.Running
        If a Is Nothing Then Throw New InvalidOperationException("No application is running.")
        Return a
      End Get
    End Property
    Public Property Caption As String Implements IApplication.Caption
      Get
        Return Target.Caption
      End Get
      Set(value As String)
        Target.Caption = value
      End Set
    End Property
    Public ReadOnly Property Document As IDocument Implements IApplication.Document
      Get
        Return Target.Document
      End Get
    End Property
    Public ReadOnly Property Templates As ITemplates Implements IApplication.Templates
      Get
        Return Target.Templates
      End Get
    End Property
    Public Function FindExtensionByName(extensionName As String) As IExtension Implements IApplication.FindExtensionByName
      Return Target.FindExtensionByName(extensionName)
    End Function
    Public Sub SaveAsDocument(saveAsPath As String, Optional saveAsCopy As Boolean = False) Implements IApplication.SaveAsDocument
      Target.SaveAsDocument(saveAsPath, saveAsCopy)
    End Sub
    Public Sub SaveDocument(Optional saveAsPath As String = "") Implements IApplication.SaveDocument
      Target.SaveDocument(saveAsPath)
    End Sub
    Public Sub Shutdown() Implements IApplication.Shutdown
      Target.Shutdown()
    End Sub
    ' IGxApplication: only meaningful when the running application is the catalog flavour.
    Public ReadOnly Property Catalog As IGxCatalog Implements IGxApplication.Catalog
      Get
        Return CType(Target, IGxApplication).Catalog
      End Get
    End Property
    Public ReadOnly Property Selection As IGxSelection Implements IGxApplication.Selection
      Get
        Return CType(Target, IGxApplication).Selection
      End Get
    End Property
  End Class

  Public Class MouseCursorClass
    Implements IMouseCursor
    Public Shared Property LastCursorID As Object
    Public Sub SetCursor(cursorID As Object) Implements IMouseCursor.SetCursor
      LastCursorID = cursorID
    End Sub
  End Class

  Public Class ProgressDialogFactory
    Implements IProgressDialogFactory
    Public Function Create(trackCancel As ITrackCancel, hWnd As Integer) As IStepProgressor Implements IProgressDialogFactory.Create
      Return New ProgressDialog With {.TrackCancel = trackCancel}
    End Function
  End Class

  ' The progress dialog: keeps its state, shows nothing.
  Public Class ProgressDialog
    Implements IStepProgressor, IProgressDialog2
    Public Property TrackCancel As ITrackCancel
    Public Property Position As Integer
    Public Property Visible As Boolean
    Public Property MaxRange As Integer = 100 Implements IStepProgressor.MaxRange
    Public Property Message As String Implements IStepProgressor.Message
    Public Property StepValue As Integer = 1 Implements IStepProgressor.StepValue
    Public Sub Show() Implements IStepProgressor.Show
      Visible = True
    End Sub
    Public Sub [Step]() Implements IStepProgressor.Step
      Position += StepValue
    End Sub
    Public Property Animation As esriProgressAnimationTypes Implements IProgressDialog2.Animation
    Public Property CancelEnabled As Boolean Implements IProgressDialog2.CancelEnabled
    Public Property Title As String Implements IProgressDialog2.Title
    Public Sub ShowDialog() Implements IProgressDialog2.ShowDialog
      Visible = True
    End Sub
    Public Sub HideDialog() Implements IProgressDialog2.HideDialog
      Visible = False
    End Sub
  End Class
End Namespace
