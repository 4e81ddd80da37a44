' Stand-in for the host's ArcObjects library ESRI.ArcGIS.ArcMapUI: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.ArcMapUI
  Public Interface IMxApplication
  End Interface
  Public Interface IMxDocument
    Property ActiveView As IActiveView
    ReadOnly Property FocusMap As IMap
    ReadOnly Property Maps As IMaps
    Sub UpdateContents()
  End Interface
End Namespace
