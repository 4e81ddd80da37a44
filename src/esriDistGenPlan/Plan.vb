Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase

Namespace Global.esriDistGenPlan

  ' The plan's property bag, saved in <plan>.xml and in DX_PLAN_DATA.PLAN_XML.
  Public Interface IPlanProperties
    ''' <summary>
    ''' SavePlanXML and LoadPlanXML walk these members by reflection, so a property added here is
    ''' saved and loaded with no other change, as long as Convert.ChangeType can build its type from
    ''' invariant-culture text.
    ''' </summary>
    Property CensusAttrDesc As String
    Property CensusAttrID As Integer
    Property CensusAttrName As String
    Property CensusAttrTable As String
    Property CensusGeogDesc As String
    Property CensusGeogID As Integer
    Property CensusGeogName As String
    Property CensusGeogTable As String
    Property CensusGeogType As Integer
    Property ColorsXML As String
    Property Comments As String
    Property CurrentDistrictName As String
    Property CurrentDistrictNumber As Integer
    ''' <summary>
    ''' Written with the invariant culture and parsed back with it on load.
    ''' </summary>
    Property DateCreated As Date
    Property DistrictCaption As String
    Property DistrictsUpdated As Boolean
    Property FillType As Integer
    ''' <summary>
    ''' RecordPlanAction appends one line per action here, each ending with a carriage return and
    ''' line feed.
    ''' </summary>
    Property History As String
    Property IdealPop As Double
    Property NumDistricts As Integer
    Property PlanDescription As String
    Property PlanGeogTable As String
    Property PlanGroupName As String
    Property PlanID As Integer
    ''' <summary>
    ''' Names the plan's XML file and the plan geography layer; on load it is taken from the
    ''' document's file name.
    ''' </summary>
    Property PlanName As String
    ''' <summary>
    ''' Opened as a table both by PlanStatistics and by the statistics view check.
    ''' </summary>
    Property PlanStatsTable As String
    Property PlanTable As String
    Property PlanType As String
    ''' <summary>
    ''' Opening a plan document sets this from the document's location, replacing the saved value.
    ''' </summary>
    Property PlanWorkspacePath As String
    Property ReferenceSourceName As String
    Property SAKeyFld As String
    Property SAKeyFldType As Integer
    Property SGKeyFld As String
    Property SGKeyFldType As Integer
    Property SGKeyFldWidth As Integer
    Property State As String
    Property SymbologyType As Integer
    Property TargetFieldName As String
    Property TotalPop As Double
    Property TotalTargetValue As Double
    Property UniverseFieldName As String
    Property UserAddress As String
    Property UserEmail As String
    Property UserFax As String
    Property UserName As String
    Property UserOrg As String
    Property UserPhone As String
    Property VarSetsXml As String
    Property Year As String
  End Interface

  Public Interface IPlan
    ReadOnly Property Districts As IDxDistricts
    ReadOnly Property SourceGeography As IFeatureLayer
    Function LoadData(ByVal pMxDoc As IMxDocument, ByVal pMap As IMap, ByVal pFWS As IFeatureWorkspace) As Boolean
  End Interface

  ''' <summary>
  ''' DistrictNameField is a field index in the plan geography feature class, as FindField returns
  ''' it, so it is -1 when DIST_NAME is absent.
  ''' </summary>
  Public Interface IDxDistricts
    ReadOnly Property DistrictCount As Integer
    ReadOnly Property DistrictNameField As Integer
  End Interface

  ' The districts of a loaded plan: their count and the plan geography's name field.
  Friend Class PlanDistricts
    Implements IDxDistricts

    ''' <summary>
    ''' Values are fixed at construction; Plan.LoadData builds a new instance each time it succeeds.
    ''' </summary>
    Public Sub New(ByVal nCount As Integer, ByVal nNameField As Integer)
      DistrictCount = nCount
      DistrictNameField = nNameField
    End Sub

    Public ReadOnly Property DistrictCount As Integer Implements IDxDistricts.DistrictCount
    Public ReadOnly Property DistrictNameField As Integer Implements IDxDistricts.DistrictNameField
  End Class

  ''' <summary>
  ''' One object carries both the saved properties and the loaded layers; the map extension casts
  ''' its Plan to IPlanProperties to fill it before loading.
  ''' </summary>
  Public Class Plan
    Implements IPlanProperties
    Implements IPlan

    Public Property CensusAttrDesc As String Implements IPlanProperties.CensusAttrDesc
    Public Property CensusAttrID As Integer Implements IPlanProperties.CensusAttrID
    Public Property CensusAttrName As String Implements IPlanProperties.CensusAttrName
    Public Property CensusAttrTable As String Implements IPlanProperties.CensusAttrTable
    Public Property CensusGeogDesc As String Implements IPlanProperties.CensusGeogDesc
    Public Property CensusGeogID As Integer Implements IPlanProperties.CensusGeogID
    Public Property CensusGeogName As String Implements IPlanProperties.CensusGeogName
    Public Property CensusGeogTable As String Implements IPlanProperties.CensusGeogTable
    Public Property CensusGeogType As Integer Implements IPlanProperties.CensusGeogType
    Public Property ColorsXML As String Implements IPlanProperties.ColorsXML
    Public Property Comments As String Implements IPlanProperties.Comments
    Public Property CurrentDistrictName As String Implements IPlanProperties.CurrentDistrictName
    Public Property CurrentDistrictNumber As Integer Implements IPlanProperties.CurrentDistrictNumber
    Public Property DateCreated As Date Implements IPlanProperties.DateCreated
    Public Property DistrictCaption As String Implements IPlanProperties.DistrictCaption
    Public Property DistrictsUpdated As Boolean Implements IPlanProperties.DistrictsUpdated
    Public Property FillType As Integer Implements IPlanProperties.FillType
    Public Property History As String Implements IPlanProperties.History
    Public Property IdealPop As Double Implements IPlanProperties.IdealPop
    Public Property NumDistricts As Integer Implements IPlanProperties.NumDistricts
    Public Property PlanDescription As String Implements IPlanProperties.PlanDescription
    Public Property PlanGeogTable As String Implements IPlanProperties.PlanGeogTable
    Public Property PlanGroupName As String Implements IPlanProperties.PlanGroupName
    Public Property PlanID As Integer Implements IPlanProperties.PlanID
    Public Property PlanName As String Implements IPlanProperties.PlanName
    Public Property PlanStatsTable As String Implements IPlanProperties.PlanStatsTable
    Public Property PlanTable As String Implements IPlanProperties.PlanTable
    Public Property PlanType As String Implements IPlanProperties.PlanType
    Public Property PlanWorkspacePath As String Implements IPlanProperties.PlanWorkspacePath
    Public Property ReferenceSourceName As String Implements IPlanProperties.ReferenceSourceName
    Public Property SAKeyFld As String Implements IPlanProperties.SAKeyFld
    Public Property SAKeyFldType As Integer Implements IPlanProperties.SAKeyFldType
    Public Property SGKeyFld As String Implements IPlanProperties.SGKeyFld
    Public Property SGKeyFldType As Integer Implements IPlanProperties.SGKeyFldType
    Public Property SGKeyFldWidth As Integer Implements IPlanProperties.SGKeyFldWidth
    Public Property State As String Implements IPlanProperties.State
    Public Property SymbologyType As Integer Implements IPlanProperties.SymbologyType
    Public Property TargetFieldName As String Implements IPlanProperties.TargetFieldName
    Public Property TotalPop As Double Implements IPlanProperties.TotalPop
    Public Property TotalTargetValue As Double Implements IPlanProperties.TotalTargetValue
    Public Property UniverseFieldName As String Implements IPlanProperties.UniverseFieldName
    Public Property UserAddress As String Implements IPlanProperties.UserAddress
    Public Property UserEmail As String Implements IPlanProperties.UserEmail
    Public Property UserFax As String Implements IPlanProperties.UserFax
    Public Property UserName As String Implements IPlanProperties.UserName
    Public Property UserOrg As String Implements IPlanProperties.UserOrg
    Public Property UserPhone As String Implements IPlanProperties.UserPhone
    Public Property VarSetsXml As String Implements IPlanProperties.VarSetsXml
    Public Property Year As String Implements IPlanProperties.Year

    ''' <summary>
    ''' Set only when LoadData succeeds; Nothing before any load.
    ''' </summary>
    Private m_pDistricts As IDxDistricts
    Private m_pSourceLayer As IFeatureLayer

    Public ReadOnly Property Districts As IDxDistricts Implements IPlan.Districts
      Get
        Return m_pDistricts
      End Get
    End Property

    Public ReadOnly Property SourceGeography As IFeatureLayer Implements IPlan.SourceGeography
      Get
        Return m_pSourceLayer
      End Get
    End Property

    ' Puts the plan in the map: the source geography joined to the plan table on the key (so "<PlanTable>.<field>"
    ' works in its selections and renderer), the plan geography on top with the district renderer and labels, and
    ' the plan table as a standalone table. False when a dataset of the plan cannot be opened.
    Public Function LoadData(ByVal pMxDoc As IMxDocument, ByVal pMap As IMap, ByVal pFWS As IFeatureWorkspace) As Boolean Implements IPlan.LoadData
      Try
        ' Each dataset is opened before anything is added to the map, so a missing table or
        ' feature class throws here and returns False with the map untouched by this method.
        Dim pPlanTable As ITable = pFWS.OpenTable(PlanTable)
        Dim pSourceLayer As New FeatureLayer With {.FeatureClass = pFWS.OpenFeatureClass(CensusGeogTable), .Name = CensusGeogName}
        ' The same field name is used on both sides, so the plan table must carry the source
        ' geography's key field under the SGKeyFld name.
        pSourceLayer.AddJoin(pPlanTable, SGKeyFld, SGKeyFld)

        Dim pPlanFC As IFeatureClass = pFWS.OpenFeatureClass(PlanGeogTable)
        Dim pPlanLayer As New FeatureLayer With {.FeatureClass = pPlanFC, .Name = PlanName}
        ' Symbology and fill come from the plan's saved properties; labels are switched on for
        ' every load.
        pPlanLayer.Renderer = New esriDistGenDx.PlanRenderer With {.Category = "District", .SymbologyType = SymbologyType, .FillType = FillType, .DisplayLabels = True}
        Dim pLabels As IAnnotateLayerProperties = Nothing
        ' The first annotation class of the layer receives the label expression.
        pPlanLayer.AnnotationProperties.QueryItem(0, pLabels, Nothing, Nothing)
        ' Labels show the DIST_NAME field of the plan geography.
        CType(pLabels, ILabelEngineLayerProperties).Expression = "[DIST_NAME]"
        pPlanLayer.DisplayAnnotation = True

        pMap.AddLayer(pSourceLayer)
        pMap.AddLayer(pPlanLayer)
        ' Adds the same table object the join uses.
        CType(pMap, IStandaloneTableCollection).AddStandaloneTable(New StandaloneTable With {.Table = pPlanTable})

        ' Stored only after the layers and table are added, so a failure above leaves the previous
        ' values in place.
        m_pSourceLayer = pSourceLayer
        ' The count comes from NumDistricts as saved, not from counting features; the name field
        ' index comes from the plan geography feature class.
        m_pDistricts = New PlanDistricts(NumDistricts, pPlanFC.FindField("DIST_NAME"))
        Return True
      Catch ex As Exception
        ' The plan name is logged with the message; layers already added before the failure stay
        ' in the map.
        Global.garnoVan.WriteLog.Write2Log("LoadData " & PlanName & ": " & ex.Message)
        Return False
      End Try
    End Function

  End Class

End Namespace
