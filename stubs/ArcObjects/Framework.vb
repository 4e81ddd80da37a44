' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Framework: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.Framework
  Public Interface IShortcutMenu
  End Interface
  ''' <summary>
  ''' Declares only these members; the real IApplication has more, such as hWnd and StatusBar.
  ''' </summary>
  Public Interface IApplication
    Property Caption As String
    ReadOnly Property Document As IDocument
    Function FindExtensionByName(extensionName As String) As IExtension
    Sub SaveAsDocument(saveAsPath As String, Optional saveAsCopy As Boolean = False)
    Sub SaveDocument(Optional saveAsPath As String = "")
    Sub Shutdown()
    ReadOnly Property Templates As ITemplates
  End Interface
  Public Interface IAppROT
    ReadOnly Property Count As Integer
    ReadOnly Property Item(Index As Integer) As IApplication
  End Interface
  Public Interface IDocument
    ReadOnly Property Parent As IApplication
  End Interface
  Public Interface IMouseCursor
    Sub SetCursor(cursorID As Object)
  End Interface
  Public Interface IProgressDialog2
    Property Animation As esriProgressAnimationTypes
    Property CancelEnabled As Boolean
    Sub HideDialog()
    Sub ShowDialog()
    Property Title As String
  End Interface
  Public Interface IProgressDialogFactory
    Function Create(trackCancel As ITrackCancel, hWnd As Integer) As IStepProgressor
  End Interface
  Public Interface ITemplates
    ReadOnly Property Count As Integer
    ReadOnly Default Property Item(Index As Integer) As String
  End Interface
  Public Enum esriProgressAnimationTypes
    esriProgressSpiral = 3
  End Enum
End Namespace
