' Rebuilds a districting plan's geography layer from its source geography and supplies two
' supporting COM classes. PlanGeographyUtil takes the running ArcMap application and plan
' extension, confirms the repair with the user, and then calls PopulatePlanGeog. PopulatePlanGeog
' opens a progress dialog and calls AssignDistricts. For each district ID, AssignDistricts unions
' the source features joined to that ID and stores the result in the matching plan feature. The
' district ID list, the plan table name and the error flag are class fields shared across these
' calls, so the App property must be set first. PlanFactoryProps holds plan-creation wizard
' settings, and GXPlanObjMenu defines a three-item shortcut menu.
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.ADF.CATIDs

Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.DataManagementTools

Imports esriDistGenPlan
Imports esriDistGenDBM
Imports esriDistGenDx
Imports esriDistGenGxHelp
Imports esriDistGenDW
Imports esriDistWZF
Imports System.IO
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Geoprocessor

''' <summary>
''' Holds the application, document and plan extension, plus the progress and cancel objects that
''' Repare and PopulatePlanGeog create and then pass into AssignDistricts.
''' </summary>
<Runtime.InteropServices.ProgId("PlanGeographyUtil_NET.PlanGeographyUtil")> Public Class PlanGeographyUtil

#Region "Member Variables"
    Dim m_pApp As IApplication
    Dim m_pMxDoc As IMxDocument
    Dim m_pDxExtension As IDxExtension
    ''' <summary>
    ''' Name of the plan statistics table, set in PopulatePlanGeog; GetDistrict uses it to qualify
    ''' DIST_ID in its where clause against the layer's joined display table.
    ''' </summary>
    Dim m_sPlanTable As String
    ''' <summary>
    ''' District IDs to rebuild. Repare fills it from the repair form, and GetAllDistIDs fills it
    ''' when it is empty. AssignDistricts sets it to Nothing when it finishes, so each run starts
    ''' from a fresh list.
    ''' </summary>
    Dim m_colUniqueIDs As ArrayList
    Dim m_pProgfact As IProgressDialogFactory
    Dim m_pProgDialog As IProgressDialog2
    Dim m_pStepProg As IStepProgressor
    Dim m_pTrackCancel As ITrackCancel
    ''' <summary>
    ''' Set by assignDistFeature when storing a feature throws, and read by Repare to warn the user
    ''' after the repair.
    ''' </summary>
    Dim m_bErrors As Boolean
    ''' <summary>
    ''' District name prefix taken from the plan's district caption; RestoreOriginalDistricts uses
    ''' it to build DIST_NAME values.
    ''' </summary>
    Dim m_sDistNamePrefix As String
#End Region

#Region "Properties (Set)"
    ''' <summary>
    ''' The assigned value is not read. The running application is taken from AppRef instead, and
    ''' the document and plan extension are cached from it. This setter must run before Repare or
    ''' PopulatePlanGeog, which both use m_pMxDoc and m_pApp.
    ''' </summary>
    Public WriteOnly Property App() As IApplication
        Set(ByVal value As IApplication)
            Dim pObj As Object = CreateObject("esriFramework.AppRef")
            m_pApp = pObj

            m_pMxDoc = m_pApp.Document
            m_pDxExtension = GetPlanProperties(m_pApp)
        End Set
    End Property
#End Region

#Region "class Events"
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Initialize_Renamed()
        m_colUniqueIDs = New ArrayList
    End Sub

    Private Sub Class_Terminate_Renamed()
        m_pDxExtension = Nothing
        m_pMxDoc = Nothing
        m_pApp = Nothing
        m_colUniqueIDs = Nothing
    End Sub
#End Region

#Region "Methods - Private"
    ''' <summary>
    ''' Repairs the plan geography. It refuses while unsaved edits exist, asks for confirmation,
    ''' lets the user pick districts on frmRepairPlan, and then rebuilds them through
    ''' PopulatePlanGeog under a progress dialog. Cancelling the form leaves the plan untouched.
    ''' </summary>
    Private Sub Repare()
        Dim pPlan As IPlan
        Dim pDistricts As IDxDistricts
        Dim nResult As Integer

        pPlan = m_pDxExtension.Plan

        Dim pDxEdit As IDxEdit = m_pDxExtension
        ' Saved edits are required because the repair stores features directly, and it cannot be
        ' undone.
        If pDxEdit.EditState = esriDxEditState.esriDEInEditSession And pDxEdit.HasEdits Then
            MsgBox("You must save your edits before attempting to repair the plan", MsgBoxStyle.Information, "Save Edits")
        Else
            nResult = MsgBox("This will create a plan geography based" & vbCrLf & _
              "on the plan statistics table.  You cannot" & vbCrLf & _
              "undo the repair.  Click Yes to proceed.", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Repair Plan Geography")
            If nResult = vbYes Then
                pDistricts = pPlan.Districts

                Dim pfrm As New frmRepairPlan
                ' The form is told how many districts the plan has, so the user's choices stay
                ' within that count.
                pfrm.MaximumDistricts(pDistricts.DistrictCount)
                pfrm.ShowDialog()
                If pfrm.GetOK Then
                    ' The IDs chosen here become the list AssignDistricts walks. If none are
                    ' chosen, AssignDistricts falls back to every DIST_ID in the plan layer.
                    m_colUniqueIDs = pfrm.RepairDistricts
                Else
                    Exit Sub
                End If

                m_pProgfact = New ProgressDialogFactory
                m_pTrackCancel = New CancelTracker
                ' A window handle of 0 is passed, so the dialog has no owner window.
                m_pStepProg = m_pProgfact.Create(m_pTrackCancel, 0)
                m_pProgDialog = m_pStepProg
                m_pProgDialog.CancelEnabled = False
                m_pProgDialog.Animation = esriProgressAnimationTypes.esriProgressSpiral
                m_pProgDialog.Title = "Repair Plan Geography"
                m_pProgDialog.ShowDialog()

                ' PopulatePlanGeog replaces m_pProgDialog with its own dialog, so this one is kept
                ' to be hidden once the repair is done.
                Dim pRepairDialog As IProgressDialog2 = m_pProgDialog
                PopulatePlanGeog(pPlan, True, False)
                pRepairDialog.HideDialog()

                ' The shared progress fields now refer to objects created inside PopulatePlanGeog;
                ' clearing them releases those references.
                m_pStepProg = Nothing
                m_pProgfact = Nothing
                m_pTrackCancel = Nothing

                If m_bErrors Then
                    MsgBox("Some errors may have occurred while repairing the plan Geography.", MsgBoxStyle.Information, "Repair Error")
                End If
                m_pMxDoc.ActiveView.Refresh()
            End If
        End If
    End Sub
#End Region

#Region "Methods - Public"
    ''' <summary>
    ''' Builds its own progress dialog and reads the plan table name and the district caption
    ''' prefix. It then hands the plan geography layer and the source geography layer to
    ''' AssignDistricts. If either layer cannot be found, it only reports which one is missing.
    ''' </summary>
    Public Sub PopulatePlanGeog(ByRef pDxPlanProperties As IPlanProperties, ByVal bRestorePlanGeog As Boolean, ByVal bImport As Boolean)
        m_pProgfact = New ProgressDialogFactory
        m_pTrackCancel = New CancelTracker
        m_pStepProg = m_pProgfact.Create(m_pTrackCancel, 0)
        m_pProgDialog = m_pStepProg
        m_pProgDialog.CancelEnabled = False
        m_pProgDialog.Animation = esriProgressAnimationTypes.esriProgressSpiral
        m_pProgDialog.Title = "Assigning Plan Districts..."
        m_pProgDialog.ShowDialog()

        m_sPlanTable = pDxPlanProperties.PlanTable
        ' The same plan object is viewed through IPlan to reach its layers.
        Dim pPlan As IPlan = pDxPlanProperties
        Dim pFLPlanGeog As IFeatureLayer = GetPlanGeographyLayer(m_pApp, pPlan)

        Dim pFLSourceGeog As IFeatureLayer = pPlan.SourceGeography
        m_sDistNamePrefix = DistNamePrefix(pDxPlanProperties.DistrictCaption)
        If Not pFLPlanGeog Is Nothing And Not pFLSourceGeog Is Nothing Then
            AssignDistricts(pFLPlanGeog, pFLSourceGeog, bRestorePlanGeog, m_pStepProg, m_pTrackCancel, m_sDistNamePrefix)
        Else
            ' Each part of the message shows True or False, for example "pFLPlanGeog Is Nothing
            ' False pFLSourceGeog Is Nothing True" when only the source layer is missing.
            MsgBox("pFLPlanGeog Is Nothing  " & (pFLPlanGeog Is Nothing) & " pFLSourceGeog Is Nothing " & (pFLSourceGeog Is Nothing))
        End If

        m_pProgDialog.HideDialog()
        m_pMxDoc.ActiveView.Refresh()
        pFLPlanGeog = Nothing
        pFLSourceGeog = Nothing
    End Sub

    ''' <summary>
    ''' For each district ID, the matching source features are unioned into one polygon and stored
    ''' into the plan feature with that DIST_ID. The progress bar advances only when a polygon comes
    ''' back. A cursor over the untouched plan features is kept so that cancelling can restore them.
    ''' </summary>
    Public Sub AssignDistricts(ByRef pFLPlanGeog As ILayer, ByRef pSourceLayer As ILayer, ByVal bRestorePlanGeog As Boolean, ByRef pStepProg As IStepProgressor, ByRef pTrackCancel As ITrackCancel, ByVal sDistNamePrefix As String)
        Dim pFLPlan As IFeatureLayer = pFLPlanGeog
        Dim pPoly As IPolygon
        Dim pFeatcls As IFeatureClass = pFLPlan.FeatureClass
        Dim pDataset As IDataset
        ' The cursor is opened before anything is written, so RestoreOriginalDistricts can walk
        ' the features as they were before the repair.
        Dim pOrigPlanFCCursor As IFeatureCursor = pFeatcls.Search(Nothing, False)
        If m_colUniqueIDs Is Nothing Then
            m_colUniqueIDs = New ArrayList
        End If
        ' An empty list means no districts were chosen, so every DIST_ID in the plan layer is
        ' gathered instead.
        If m_colUniqueIDs.Count = 0 Then
            pDataset = pFeatcls
            GetAllDistIDs(pFeatcls)
        End If

        If Not m_colUniqueIDs Is Nothing Then
            If m_colUniqueIDs.Count > 0 Then
                ' One step per ID. For example, 5 IDs give a range of 5, so the bar is full only
                ' if all five districts return a polygon.
                pStepProg.MaxRange = m_colUniqueIDs.Count
                pStepProg.StepValue = 1

                Dim i As Integer

                For i = 0 To m_colUniqueIDs.Count - 1
                    ' Because the repair writes features one at a time, a cancel mid-loop rolls
                    ' every plan feature back through RestoreOriginalDistricts rather than leaving
                    ' some districts rebuilt.
                    If Not pTrackCancel.Continue Then
                        pStepProg.Message = "Cancelling..."
                        MsgBox("Cancelling this operation may result in an invalid plan.", MsgBoxStyle.Exclamation, "Repair Plan")
                        RestoreOriginalDistricts(pFeatcls, pOrigPlanFCCursor, sDistNamePrefix)
                        Exit Sub
                    End If
                    ' The counter is zero-based, so with 5 IDs the first message reads "Repairing
                    ' District: 0 of 5".
                    pStepProg.Message = "Repairing District: " & i & " of " & m_colUniqueIDs.Count

                    ' List items are Objects, for example the strings added by GetAllDistIDs, and
                    ' are converted to Integer for GetDistrict's parameter.
                    pPoly = GetDistrict(pSourceLayer, m_colUniqueIDs.Item(i))
                    If Not pPoly Is Nothing Then
                        assignDistFeature(pFeatcls, m_colUniqueIDs.Item(i), sDistNamePrefix, pPoly)
                        pStepProg.Step()
                    End If
                Next i
            End If
        End If

        ' The snapshot cursor is released explicitly so the feature class is not held open by it
        ' after the loop.
        If Not pOrigPlanFCCursor Is Nothing AndAlso Marshal.IsComObject(pOrigPlanFCCursor) Then Marshal.FinalReleaseComObject(pOrigPlanFCCursor)
        m_colUniqueIDs = Nothing
        pFLPlan = Nothing
        pDataset = Nothing
        pPoly = Nothing
        pFeatcls = Nothing
        pOrigPlanFCCursor = Nothing
    End Sub

    ''' <summary>
    ''' Returns the union of every source feature whose joined plan-table DIST_ID equals nDistID, in
    ''' the layer's spatial reference. It selects through the layer's display table, so the join's
    ''' fields can be used in the where clause.
    ''' </summary>
    Private Function GetDistrict(ByRef pLayer As ILayer, ByVal nDistID As Integer) As IPolygon
        Dim pPolygon As IPolygon
        Dim pPolygonCollection As IGeometryCollection
        Dim pLayerGeoDataset As IGeoDataset
        Dim pFeaturelayer As IFeatureLayer = pLayer
        Dim pFeatureClass As IFeatureClass = pFeaturelayer.FeatureClass
        Dim pWorkspace As IWorkspace
        Dim pSQL As String

        Dim pCombinedGeom As IGeometry
        Dim pTopoOp As ITopologicalOperator
        Dim pLayerSpatialref As ISpatialReference
        Dim pFeatCur As IFeatureCursor
        Dim pFeat As IFeature
        Dim pQFilter As IQueryFilter
        Dim pDisplayTable As IDisplayTable
        Dim ptstr As String
        Dim sSubFields As String
        Dim pEnumGeomBind As IEnumGeometryBind
        Dim pEnumGeom As IEnumGeometry
        Dim pDataset As IDataset
        Dim pSelSet As ISelectionSet

        pDataset = pFeatureClass
        pWorkspace = pDataset.Workspace
        pLayerGeoDataset = CType(pFeatureClass, IGeoDataset)
        pLayerSpatialref = pLayerGeoDataset.SpatialReference

        pCombinedGeom = New Polygon
        pTopoOp = pCombinedGeom
        pCombinedGeom.SpatialReference = pLayerSpatialref
        pQFilter = New QueryFilter
        ' With a plan table named T and ID 3, this builds "T.DIST_ID = 3". The qualification is
        ' needed because DIST_ID comes from the joined table, not from the source class.
        pSQL = m_sPlanTable & ".DIST_ID = " & nDistID
        pDisplayTable = pFeaturelayer
        ' Geometries are read in the same spatial reference as the union target, so ConstructUnion
        ' combines shapes that share coordinates.
        pQFilter.OutputSpatialReference("SHAPE") = pLayerSpatialref
        pQFilter.WhereClause = pSQL
        pQFilter.SubFields = "*"
        ' An ID-set selection on the display table honours the join. It is evaluated in the source
        ' workspace.
        pSelSet = pDisplayTable.SelectDisplayTable(pQFilter, esriSelectionType.esriSelectionTypeIDSet, esriSelectionOption.esriSelectionOptionNormal, pWorkspace)
        pEnumGeomBind = New EnumFeatureGeometry
        ' The enumerator feeds the shapes of the selected features only, so the union covers just
        ' this district.
        pEnumGeomBind.BindGeometrySource(pQFilter, pSelSet)
        pEnumGeom = pEnumGeomBind

        ' All selected shapes are merged into pCombinedGeom; if nothing matched, the polygon stays
        ' empty.
        pTopoOp.ConstructUnion(pEnumGeom)

        If pTopoOp Is Nothing Then
            pTopoOp = New Polygon
        End If
        pPolygon = pTopoOp
        If Not pFeatCur Is Nothing AndAlso Marshal.IsComObject(pFeatCur) Then Marshal.FinalReleaseComObject(pFeatCur)
        pPolygonCollection = Nothing
        pLayerGeoDataset = Nothing
        pFeaturelayer = Nothing
        pWorkspace = Nothing
        pFeatureClass = Nothing
        pLayerSpatialref = Nothing
        pDisplayTable = Nothing
        pCombinedGeom = Nothing
        pFeatCur = Nothing
        pQFilter = Nothing
        pFeat = Nothing
        Return pPolygon
    End Function

    ''' <summary>
    ''' Fills m_colUniqueIDs from the DIST_ID field of the plan feature class. Each row adds its
    ''' value, so IDs repeated across features appear more than once. For example, rows with 1, 2
    ''' and 2 give "1", "2", "2" and then 0.
    ''' </summary>
    Private Sub GetAllDistIDs(ByRef pOrigFC As IFeatureClass)
        Dim pField As IField
        Dim pFields As IFields
        Dim nIndex As Integer

        pFields = pOrigFC.Fields
        ' If the class has no DIST_ID field, FindField returns -1 and the following reads fail.
        nIndex = pFields.FindField("DIST_ID")
        pField = pFields.Field(nIndex)
        Dim pCur As ICursor
        pCur = pOrigFC.Search(Nothing, False)
        Dim pRow As IRow
        pRow = pCur.NextRow
        Dim sDistID As String
        m_colUniqueIDs = New ArrayList
        Dim pArray As ArrayList
        Dim pUniqueArray As ArrayList
        Dim bZeroFound As Boolean
        While Not pRow Is Nothing
            sDistID = pRow.Value(nIndex)
            ' The check compares the value as text, so only a value that reads exactly "0" counts
            ' as the unassigned district already present.
            If sDistID = "0" Then bZeroFound = True
            m_colUniqueIDs.Add(sDistID)
            pRow = pCur.NextRow
        End While
        ' District 0 is appended when no row holds it, so the unassigned district is always
        ' rebuilt as well.
        If Not bZeroFound Then
            m_colUniqueIDs.Add(0)
        End If

        If Not pCur Is Nothing AndAlso Marshal.IsComObject(pCur) Then Marshal.FinalReleaseComObject(pCur)
        pField = Nothing
        pFields = Nothing
        pCur = Nothing
        pRow = Nothing
        pArray = Nothing
        pUniqueArray = Nothing
    End Sub

    ''' <summary>
    ''' Writes the polygon into the first feature whose DIST_ID matches, and later matches are left
    ''' alone. If nothing matches, pFeat is Nothing and the failure ends in the message box below,
    ''' and m_bErrors tells Repare that errors occurred.
    ''' </summary>
    Private Sub assignDistFeature(ByRef pFeatcls As IFeatureClass, ByVal nDistID As Object, ByVal sDistNamePrefix As String, Optional ByRef pPoly As IPolygon = Nothing)
        Try
            Dim pFields As IFields
            Dim pQueryFilter As IQueryFilter
            Dim pfCursor As IFeatureCursor
            Dim pFeat As IFeature
            Dim pField As IField
            Dim pGeo As IGeometry
            Dim pZ As IZAware
            Dim pM As IMAware
            Dim pFieldEdit As IFieldEdit
            Dim pFeatTmp As IFeature


            pFields = pFeatcls.Fields

            pQueryFilter = New QueryFilter
            ' The filter is unqualified, because it runs on the plan feature class itself rather
            ' than a joined display table.
            pQueryFilter.WhereClause = "DIST_ID = " & nDistID
            pQueryFilter.SubFields = "*"
            pfCursor = pFeatcls.Search(pQueryFilter, False)
            pFeat = pfCursor.NextFeature
            If Not pPoly Is Nothing Then
                pGeo = pPoly
            Else
                ' A missing polygon is replaced by an empty one, so the matched feature's shape is
                ' cleared rather than left as it was.
                pGeo = New Polygon
            End If

            ' Z and M awareness is switched off, so the stored shape carries no Z or M values.
            pZ = pGeo
            pZ.ZAware = False

            pM = pGeo
            pM.MAware = False

            pFeat.Shape = pGeo
            ' DIST_ID is written back unchanged from the query value, keeping the field consistent
            ' with the where clause that found the feature.
            pFeat.value(pFields.FindField("DIST_ID")) = nDistID

            pFeat.Store()


            pFields = Nothing
            pField = Nothing
            pFieldEdit = Nothing
            pGeo = Nothing
            If Not pfCursor Is Nothing AndAlso Marshal.IsComObject(pfCursor) Then Marshal.FinalReleaseComObject(pfCursor)

        Catch ex As Exception
            MsgBox("assignDistFeature " & Err.Number & " " & Err.Description, MsgBoxStyle.Exclamation, "Error ")
            m_bErrors = True
        End Try

    End Sub
    ''' <summary>
    ''' Pairs features by position from a fresh cursor and from the snapshot cursor that
    ''' AssignDistricts opened before any writes. Each current feature gets the paired feature's
    ''' shape, DIST_ID and a rebuilt DIST_NAME, and the walk stops when either cursor runs out.
    ''' </summary>
    Private Sub RestoreOriginalDistricts(ByRef pOrigFC As IFeatureClass, ByRef pOrigDistricts As IFeatureCursor, ByVal sDistNamePrefix As String)
        Dim pFCur As IFeatureCursor = pOrigFC.Search(Nothing, False)
        Dim pFeat As IFeature
        Dim pCopyFeat As IFeature
        Dim pFields As IFields
        pFeat = pFCur.NextFeature
        pCopyFeat = pOrigDistricts.NextFeature

        Dim x As Integer
        While Not pFeat Is Nothing And Not pCopyFeat Is Nothing
            pFeat.Shape = pCopyFeat.Shape
            pFeat.value(pFeat.Fields.FindField("DIST_ID")) = pCopyFeat.value(pFeat.Fields.FindField("DIST_ID"))
            ' ID 0 is named "UnAssigned"; any other ID gets the prefix plus the ID, for example
            ' prefix "District " and ID 4 give "District 4".
            If pCopyFeat.value(pFeat.Fields.FindField("DIST_ID")) = 0 Then
                pFeat.value(pFeat.Fields.FindField("DIST_NAME")) = "UnAssigned"
            Else
                pFeat.value(pFeat.Fields.FindField("DIST_NAME")) = sDistNamePrefix & pCopyFeat.value(pFeat.Fields.FindField("DIST_ID"))
            End If
            pFeat.Store()
            pFeat = pFCur.NextFeature
            pCopyFeat = pOrigDistricts.NextFeature
        End While
        If Not pFCur Is Nothing AndAlso Marshal.IsComObject(pFCur) Then Marshal.FinalReleaseComObject(pFCur)
    End Sub
#End Region

End Class

''' <summary>
''' Holds plan-creation wizard settings behind IPlanFactoryProps. Each property stores and returns a
''' field unchanged. Only WizCanceled and ImportPlansXML start with non-default values.
''' </summary>
<Runtime.InteropServices.ProgId("PlanFactoryProps_NET.PlanFactoryProps")> Public Class PlanFactoryProps
    Implements IPlanFactoryProps

#Region "Member Variables"
    Dim m_sSubmissionFile As String
    Dim m_bCancelled As Boolean
    Dim m_bCreateNew As Boolean
    Dim m_bInternal As Boolean
    Dim m_colStdFlds As ArrayList
    Dim m_colUserDefVarNames As ArrayList
    Dim m_colUserDefVarFormula As ArrayList
    Dim m_bFinished As Boolean
    Dim m_ImportPlan As Boolean
    Dim m_sCensusYear As String
    Dim m_pXMLDOMDoc As System.Xml.XmlDocument
    Dim m_sComments As String
    Dim m_nImportFormat As Short
    Dim m_nCreatePlanOption As Short
    Dim m_colImportIndexes As ArrayList
    ''' <summary>
    ''' Starts as an empty document, so ImportPlansXML returns an object even before a value is
    ''' assigned.
    ''' </summary>
    Dim m_ImportPlansXML As New System.Xml.XmlDocument

#End Region

#Region "Properties (Get/Set)"
    Property CensusYear() As String Implements IPlanFactoryProps.CensusYear
        Get
            CensusYear = m_sCensusYear
        End Get
        Set(ByVal pNewValue As String)
            m_sCensusYear = pNewValue
        End Set
    End Property
    Property CreateNew() As Boolean Implements IPlanFactoryProps.CreateNew
        Get
            CreateNew = m_bCreateNew
        End Get
        Set(ByVal pNewValue As Boolean)
            m_bCreateNew = pNewValue
        End Set
    End Property
    Property CreatePlanOption() As Short Implements IPlanFactoryProps.CreatePlanOption
        Get
            CreatePlanOption = m_nCreatePlanOption
        End Get
        Set(ByVal pNewValue As Short)
            m_nCreatePlanOption = pNewValue
        End Set
    End Property
    Property ImportFormat() As Short Implements IPlanFactoryProps.ImportFormat
        Get
            ImportFormat = m_nImportFormat
        End Get
        Set(ByVal PNewValue As Short)
            m_nImportFormat = PNewValue
        End Set
    End Property
    Property ImportIndexes() As System.Collections.ArrayList Implements IPlanFactoryProps.ImportIndexes
        Get
            ImportIndexes = m_colImportIndexes
        End Get
        Set(ByVal pNewValue As System.Collections.ArrayList)
            m_colImportIndexes = pNewValue
        End Set
    End Property
    Property ImportPlan() As Boolean Implements IPlanFactoryProps.ImportPlan
        Get
            ImportPlan = m_ImportPlan
        End Get
        Set(ByVal pNewValue As Boolean)
            m_ImportPlan = pNewValue
        End Set
    End Property
    Property ImportPlansXML() As System.Xml.XmlDocument Implements IPlanFactoryProps.ImportPlansXML
        Get
            ImportPlansXML = m_ImportPlansXML
        End Get
        Set(ByVal pNewValue As System.Xml.XmlDocument)
            m_ImportPlansXML = pNewValue
        End Set
    End Property
    Property Internal() As Boolean Implements IPlanFactoryProps.Internal
        Get
            Internal = m_bInternal
        End Get
        Set(ByVal pNewValue As Boolean)
            m_bInternal = pNewValue
        End Set
    End Property
    Property StdFields() As System.Collections.ArrayList Implements IPlanFactoryProps.StdFields
        Get
            StdFields = m_colStdFlds
        End Get
        Set(ByVal pNewValue As System.Collections.ArrayList)
            m_colStdFlds = pNewValue
        End Set
    End Property
    Property SubmissionFileName() As String Implements IPlanFactoryProps.SubmissionFileName
        Get
            SubmissionFileName = m_sSubmissionFile
        End Get
        Set(ByVal pNewValue As String)
            m_sSubmissionFile = pNewValue
        End Set
    End Property
    Property UserDefVarFormula() As System.Collections.ArrayList Implements IPlanFactoryProps.UserDefVarFormula
        Get
            UserDefVarFormula = m_colUserDefVarFormula
        End Get
        Set(ByVal pNewValue As System.Collections.ArrayList)
            m_colUserDefVarFormula = pNewValue
        End Set
    End Property
    Property UserDefVarNames() As ArrayList Implements IPlanFactoryProps.UserDefVarNames
        Get
            UserDefVarNames = m_colUserDefVarNames
        End Get
        Set(ByVal pNewValue As ArrayList)
            m_colUserDefVarNames = pNewValue
        End Set
    End Property
    Property UserVarsXMLDOM() As System.Xml.XmlDocument Implements IPlanFactoryProps.UserVarsXMLDOM
        Get
            UserVarsXMLDOM = m_pXMLDOMDoc
        End Get
        Set(ByVal pNewValue As System.Xml.XmlDocument)
            m_pXMLDOMDoc = pNewValue
        End Set
    End Property
    Property WizCanceled() As Boolean Implements IPlanFactoryProps.WizCanceled
        Get
            WizCanceled = m_bCancelled
        End Get
        Set(ByVal pNewValue As Boolean)
            m_bCancelled = pNewValue
        End Set
    End Property
    Property WizFinished() As Boolean Implements IPlanFactoryProps.WizFinished
        Get
            WizFinished = m_bFinished
        End Get
        Set(ByVal pNewValue As Boolean)
            m_bFinished = pNewValue
        End Set
    End Property
    Property Comments() As String Implements IPlanFactoryProps.Comments
        Get
            Comments = m_sComments
        End Get
        Set(ByVal pNewVal As String)
            m_sComments = pNewVal
        End Set
    End Property
#End Region

#Region "Class Events"
    Private Sub Class_Initialize_Renamed()
        ' The wizard counts as cancelled until a caller sets WizCanceled to False, so closing it
        ' early reads as a cancel.
        m_bCancelled = True
    End Sub

    Public Sub New()
        MyBase.New()

        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        m_colStdFlds = Nothing
        m_colUserDefVarNames = Nothing
        m_colUserDefVarFormula = Nothing
        m_pXMLDOMDoc = Nothing
        m_colImportIndexes = Nothing
        m_ImportPlansXML = Nothing
    End Sub
#End Region

End Class

''' <summary>
''' Shortcut menu for a districting plan. COM registration places it in both the catalog and map
''' command bar categories, and its three items are the open, delete and export plan commands.
''' </summary>
<Runtime.InteropServices.ProgId("GXPlanObjMenu_NET.GXPlanObjMenu"), _
Runtime.InteropServices.Guid("89492932-D39E-42c7-BA69-046C597B246F")> _
Public Class GXPlanObjMenu
    Implements IMenuDef, _
        ESRI.ArcGIS.Framework.IShortcutMenu


#Region "GXPlanObjMenu Registration"
    ''' <summary>
    ''' Runs during COM registration and adds the menu to both command bar categories, so it is
    ''' available in either application.
    ''' </summary>
    <Runtime.InteropServices.ComRegisterFunction()> Public Shared Sub Reg(ByVal regKey As String)
        GxCommandBars.Register(regKey)
        MxCommandBars.Register(regKey)
    End Sub
    <Runtime.InteropServices.ComUnregisterFunction()> Public Shared Sub Unreg(ByVal regKey As String)
        GxCommandBars.Unregister(regKey)
        MxCommandBars.Unregister(regKey)
    End Sub

#End Region

#Region "IMenuDef Implementation"
    ReadOnly Property IMenuDef_Caption() As String Implements ESRI.ArcGIS.SystemUI.IMenuDef.Caption
        Get
            Return "Districting Plan"
        End Get
    End Property
    ReadOnly Property IMenuDef_ItemCount() As Integer Implements ESRI.ArcGIS.SystemUI.IMenuDef.ItemCount
        Get
            ' Must match the cases in IMenuDef_GetItemInfo, which fills positions 0 to 2.
            Return 3
        End Get
    End Property
    ReadOnly Property IMenuDef_Name() As String Implements ESRI.ArcGIS.SystemUI.IMenuDef.Name
        Get
            Return "Districting_Plan_menu"
        End Get
    End Property

    ''' <summary>
    ''' Maps each menu position to a command class's GUID in braced form, for example "{...}", as
    ''' the item ID. Positions outside 0 to 2 leave itemDef unchanged. None of the items starts a
    ''' separator group.
    ''' </summary>
    Sub IMenuDef_GetItemInfo(ByVal pos As Integer, ByVal itemDef As ESRI.ArcGIS.SystemUI.IItemDef) Implements ESRI.ArcGIS.SystemUI.IMenuDef.GetItemInfo
        Select Case pos
            Case 0
                itemDef.Group = False
                itemDef.ID = GetType(GXOpenPlan).GUID.ToString("b")
            Case 1
                itemDef.Group = False
                itemDef.ID = GetType(GXDeletePlan).GUID.ToString("b")
            Case 2
                itemDef.Group = False
                itemDef.ID = GetType(GXExportPlan).GUID.ToString("b")
        End Select
    End Sub

#End Region
End Class
