' Stand-in for the host's ArcObjects library ESRI.ArcGIS.SystemUI: the item the host hands to IMenuDef.GetItemInfo.
Namespace Global.ESRI.ArcGIS.SystemUI
  Public Class ItemDef
    Implements IItemDef
    Public Property Group As Boolean Implements IItemDef.Group
    Public Property ID As String Implements IItemDef.ID
  End Class
End Namespace
