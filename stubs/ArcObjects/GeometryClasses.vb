' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Geometry: Polygon and Envelope, over NetTopologySuite.
Imports NTS = NetTopologySuite.Geometries

Namespace Global.ESRI.ArcGIS.Geometry
  Friend Module GeomUtil
    Friend ReadOnly Factory As New NTS.GeometryFactory()
    ' Wraps an NTS geometry as the stand-in IGeometry (polygons and anything else alike).
    Friend Function Wrap(g As NTS.Geometry) As IGeometry
      If g Is Nothing Then Return Nothing
      Return New Polygon With {.Geom = g}
    End Function
    Friend Function Unwrap(g As Object) As NTS.Geometry
      If TypeOf g Is Polygon Then Return DirectCast(g, Polygon).Geom
      If TypeOf g Is Envelope Then Return Factory.ToGeometry(DirectCast(g, Envelope).ToNts())
      Return Nothing
    End Function
  End Module

  Public Class Envelope
    Implements IEnvelope
    Private m_empty As Boolean = True
    Private m_xmin, m_ymin, m_xmax, m_ymax As Double
    Public Property SpatialReference As ISpatialReference Implements IEnvelope.SpatialReference
    Friend Shared Function FromNts(e As NTS.Envelope) As Envelope
      Dim r As New Envelope()
      If e IsNot Nothing AndAlso Not e.IsNull Then
        r.m_xmin = e.MinX : r.m_ymin = e.MinY : r.m_xmax = e.MaxX : r.m_ymax = e.MaxY : r.m_empty = False
      End If
      Return r
    End Function
    Friend Function ToNts() As NTS.Envelope
      If m_empty Then Return New NTS.Envelope()
      Return New NTS.Envelope(m_xmin, m_xmax, m_ymin, m_ymax)
    End Function
    Public ReadOnly Property IsEmpty As Boolean Implements IEnvelope.IsEmpty
      Get
        Return m_empty
      End Get
    End Property
    Public Property XMin As Double Implements IEnvelope.XMin
      Get
        Return m_xmin
      End Get
      Set(value As Double)
        m_xmin = value : m_empty = False
      End Set
    End Property
    Public Property YMin As Double Implements IEnvelope.YMin
      Get
        Return m_ymin
      End Get
      Set(value As Double)
        m_ymin = value : m_empty = False
      End Set
    End Property
    Public Property XMax As Double Implements IEnvelope.XMax
      Get
        Return m_xmax
      End Get
      Set(value As Double)
        m_xmax = value : m_empty = False
      End Set
    End Property
    Public Property YMax As Double Implements IEnvelope.YMax
      Get
        Return m_ymax
      End Get
      Set(value As Double)
        m_ymax = value : m_empty = False
      End Set
    End Property
    Public Property Width As Double Implements IEnvelope.Width
      Get
        Return m_xmax - m_xmin
      End Get
      Set(value As Double)
        m_xmax = m_xmin + value
      End Set
    End Property
    Public Property Height As Double Implements IEnvelope.Height
      Get
        Return m_ymax - m_ymin
      End Get
      Set(value As Double)
        m_ymax = m_ymin + value
      End Set
    End Property
  End Class

  ' The one geometry class: a polygon (or any NTS geometry read from a shape field).
  Public Class Polygon
    Implements IPolygon, IGeometry, ITopologicalOperator, IZAware, IMAware, IGeometryCollection, IArea
    Friend Geom As NTS.Geometry = GeomUtil.Factory.CreatePolygon()
    Public ReadOnly Property Area As Double Implements IArea.Area
      Get
        Return Geom.Area
      End Get
    End Property
    Public Property SpatialReference As ISpatialReference Implements IGeometry.SpatialReference
    Public Property ZAware As Boolean Implements IZAware.ZAware
    Public Property MAware As Boolean Implements IMAware.MAware
    Friend ReadOnly Property Extent As IEnvelope
      Get
        Return Envelope.FromNts(Geom.EnvelopeInternal)
      End Get
    End Property
    ' Replaces this geometry by the union of all geometries of the enumeration.
    Public Sub ConstructUnion(geometries As IEnumGeometry) Implements ITopologicalOperator.ConstructUnion
      Dim parts As New List(Of NTS.Geometry)
      For Each g As Object In DirectCast(geometries, ESRI.ArcGIS.Geodatabase.EnumFeatureGeometry).Geometries()
        Dim n As NTS.Geometry = GeomUtil.Unwrap(g)
        If n IsNot Nothing AndAlso Not n.IsEmpty Then parts.Add(n)
      Next
      If parts.Count = 0 Then
        Geom = GeomUtil.Factory.CreatePolygon()
      Else
        Geom = NetTopologySuite.Operation.Union.UnaryUnionOp.Union(parts)
        If Geom Is Nothing Then Geom = GeomUtil.Factory.CreatePolygon()
      End If
    End Sub
    Public Sub Simplify() Implements ITopologicalOperator.Simplify
      ' This stub changes the geometry only when NetTopologySuite reports it invalid. ArcObjects
      ' Simplify also normalizes valid polygons, for example ring orientation, so results here can
      ' keep a layout that ArcObjects would rewrite.
      If Not Geom.IsValid Then Geom = NetTopologySuite.Geometries.Utilities.GeometryFixer.Fix(Geom)
    End Sub
  End Class
End Namespace
