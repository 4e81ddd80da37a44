' Stand-in for the host's ArcObjects library ESRI.ArcGIS.Geometry: interfaces and enums the project uses.
Namespace Global.ESRI.ArcGIS.Geometry
  Public Interface IArea
    ReadOnly Property Area As Double
  End Interface
  Public Interface IEnumGeometry
  End Interface
  Public Interface IEnvelope
    Property Height As Double
    ReadOnly Property IsEmpty As Boolean
    Property SpatialReference As ISpatialReference
    Property Width As Double
    Property XMax As Double
    Property XMin As Double
    Property YMax As Double
    Property YMin As Double
  End Interface
  Public Interface IGeometry
    Property SpatialReference As ISpatialReference
  End Interface
  Public Interface IGeometryCollection
  End Interface
  Public Interface IMAware
    Property MAware As Boolean
  End Interface
  ''' <summary>
  ''' This stub's IPolygon has no members, unlike ArcObjects, where IPolygon carries ring members
  ''' such as ExteriorRingCount.
  ''' </summary>
  Public Interface IPolygon
  End Interface
  Public Interface ISpatialReference
  End Interface
  Public Interface ITopologicalOperator
    Sub ConstructUnion(geometries As IEnumGeometry)
    Sub Simplify()
  End Interface
  Public Interface IZAware
    Property ZAware As Boolean
  End Interface
  Public Enum esriGeometryType
    esriGeometryMultipoint = 2
    esriGeometryPoint = 1
    esriGeometryPolygon = 4
  End Enum
End Namespace
