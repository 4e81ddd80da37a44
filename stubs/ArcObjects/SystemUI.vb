' Stand-in for the host's ArcObjects library ESRI.ArcGIS.SystemUI: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.SystemUI
  ''' <summary>
  ''' Declares the command and menu contracts the host calls; the item definition here lacks the
  ''' real IItemDef's SubType property.
  ''' </summary>
  Public Interface ICommand
    ReadOnly Property Bitmap() As Integer
    ReadOnly Property Caption() As String
    ReadOnly Property Category() As String
    ReadOnly Property Checked() As Boolean
    ReadOnly Property Enabled() As Boolean
    ReadOnly Property HelpContextID() As Integer
    ReadOnly Property HelpFile() As String
    ReadOnly Property Message() As String
    ReadOnly Property Name() As String
    Sub OnClick()
    Sub OnCreate(ByVal hook As Object)
    ReadOnly Property Tooltip() As String
  End Interface
  Public Interface IMenuDef
    ReadOnly Property Caption() As String
    Sub GetItemInfo(ByVal pos As Integer, ByVal itemDef As IItemDef)
    ReadOnly Property ItemCount() As Integer
    ReadOnly Property Name() As String
  End Interface
  Public Interface IItemDef
    Property Group As Boolean
    Property ID As String
  End Interface
End Namespace
