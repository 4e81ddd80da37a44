' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Display: cancel tracker, text symbol, RGB colour.
Namespace Global.ESRI.ArcGIS.Display
  Public Class CancelTracker
    Implements ITrackCancel
    Public Property Cancelled As Boolean
    Public Function [Continue]() As Boolean Implements ITrackCancel.Continue
      Return Not Cancelled
    End Function
  End Class

  Public Class TextSymbol
    Implements ITextSymbol, ISymbol
  End Class

  Public Class RgbColor
    Implements IRgbColor
    Public Property Red As Integer Implements IRgbColor.Red
    Public Property Green As Integer Implements IRgbColor.Green
    Public Property Blue As Integer Implements IRgbColor.Blue
  End Class
End Namespace
