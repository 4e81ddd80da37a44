' Builds the polygon feature class that holds a districting plan's geography and seeds it with one
' row per district. MakePlanFeatureClassGen reads the plan properties, opens the plan workspace
' and census feature class, and, unless importing, collapses the census geography into one polygon
' through GetDissolvedPoly, which runs the Dissolve geoprocessing tool into a scratch file
' geodatabase and unions its output. It then defines the OBJECTID, SHAPE, DIST_ID and DIST_NAME
' fields and creates the class through createWorkspaceFeatureClass, but only when no feature class
' of that name exists. Rows are written with InsertDistFeature through one shared insert cursor,
' which is released before UpdateClassSchema sets the names and class extension. GetUnionedPolyGen
' and GetUnionedPoly perform the same union step directly on a feature class, the latter limited
' by a cross-reference subquery.
Imports ESRI.ArcGIS.System
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.IO
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.Geoprocessor


''' <summary>
''' Helpers here report their own errors with a message box rather than rethrowing, and the
''' functions then return Nothing, so the caller checks results for Nothing.
''' </summary>
Module MakePlanGeography

    ''' <summary>
    ''' Merges every feature of fc into one geometry and returns it as a simplified polygon, or
    ''' Nothing after showing the error if any step throws.
    ''' </summary>
    Private Function GetDissolvedPoly(ByRef fc As IFeatureClass, _
                                        ByRef sr As ISpatialReference, _
                                        ByVal sSGID As String, _
                                        ByVal sStateCode As String) As IPolygon
        Dim aGPToolResult As ESRI.ArcGIS.Geoprocessing.IGeoProcessorResult
        Dim aScratchWorkspace As IWorkspace
        Dim sDissolveName As String
        Dim sInputName As String
        Dim sOutputPath As String
        Dim aInputWorkspace As IWorkspace
        Dim aFWS As IFeatureWorkspace

        Try

            Dim aGP As New ESRI.ArcGIS.Geoprocessor.Geoprocessor

            Dim aSF As IScratchWorkspaceFactory2
            aSF = New FileGDBScratchWorkspaceFactory
            aScratchWorkspace = aSF.DefaultScratchWorkspace
            aFWS = aScratchWorkspace

            Dim aDS As IDataset
            aDS = fc

            aInputWorkspace = aDS.Workspace
            Dim aConProp As ESRI.ArcGIS.esriSystem.IPropertySet
            aConProp = aInputWorkspace.ConnectionProperties()
            Dim sDBase As String
            sDBase = aConProp.GetProperty("database")

            ' Builds the tool's input as a path from the source workspace's "database" connection
            ' property plus the dataset name, so a database value D and a class named census give
            ' D\census.
            sInputName = sDBase + "\" + aDS.Name
            ' The tick count makes the name unlikely to clash with earlier output in the same
            ' scratch geodatabase; the minus sign is trimmed because TickCount turns negative
            ' after it wraps, so -12345 becomes dissolve_12345.
            sDissolveName = "dissolve_" + Environment.TickCount.ToString.Trim("-"c)
            ' The output goes to the default scratch file geodatabase, which is the workspace aFWS
            ' points at, so the same name can be opened below.
            sOutputPath = aScratchWorkspace.PathName & Path.DirectorySeparatorChar & sDissolveName

            ' No dissolve fields are set, so all input features merge into one output feature;
            ' multi_part "true" keeps disjoint pieces inside that single feature instead of
            ' splitting them.
            Dim aDiss As New Dissolve
            aDiss.in_features = sInputName
            aDiss.out_feature_class = sOutputPath
            aDiss.multi_part = "true"
            aDiss.unsplit_lines = "false"
            ' Keeps the scratch output out of any open map.
            aGP.AddOutputsToMap = False

            ' Execute runs synchronously; a tool failure surfaces as an exception, or when its
            ' missing output is opened below, and both cases end in the Catch.
            aGPToolResult = aGP.Execute(aDiss, Nothing)

            Dim aFC As IFeatureClass
            aFC = aFWS.OpenFeatureClass(sDissolveName)

            Dim aEGB As IEnumGeometryBind
            aEGB = New EnumFeatureGeometryClass
            Dim qf As IQueryFilter
            qf = New QueryFilterClass
            qf.OutputSpatialReference("shape") = sr
            ' set criteria
            qf.WhereClause = ""
            qf.SubFields = "*"

            ' With a Nothing filter the enumeration covers every feature of aFC, in that class's
            ' own spatial reference.
            aEGB.BindGeometrySource(Nothing, aFC)
            Dim aTopoOper As ITopologicalOperator
            aTopoOper = New Polygon
            ' ConstructUnion fills the empty polygon with the union of all enumerated shapes, and
            ' Simplify makes the result topologically correct before it is stored.
            aTopoOper.ConstructUnion(aEGB)

            aTopoOper.Simplify()

            ' The operator reference is returned as IPolygon through COM interface casting, since
            ' the object behind it is the Polygon created above.
            GetDissolvedPoly = aTopoOper

            aEGB = Nothing
            qf = Nothing
            aTopoOper = Nothing

        Catch ex As Exception
            MsgBox("Error in GetDissolvedPoly.  " + Err.Number.ToString + " " + Err.Description)
        End Try

    End Function
    ''' <summary>
    ''' Performs the union step of GetDissolvedPoly directly on every feature of fc, without running
    ''' Dissolve first; returns Nothing on error.
    ''' </summary>
    Private Function GetUnionedPolyGen(ByRef fc As IFeatureClass, _
                                        ByRef sr As ISpatialReference, _
                                        ByVal sSGID As String, _
                                        ByVal sStateCode As String) As IPolygon

        GetUnionedPolyGen = Nothing

        Try
            Dim aEGB As IEnumGeometryBind
            aEGB = New EnumFeatureGeometryClass
            Dim qf As IQueryFilter
            qf = New QueryFilterClass
            qf.OutputSpatialReference("shape") = sr
            ' set criteria
            qf.WhereClause = ""
            qf.SubFields = "*"

            aEGB.BindGeometrySource(Nothing, fc)
            Dim aTopoOper As ITopologicalOperator
            aTopoOper = New Polygon
            aTopoOper.ConstructUnion(aEGB)

            aTopoOper.Simplify()

            GetUnionedPolyGen = aTopoOper

            aEGB = Nothing
            qf = Nothing
            aTopoOper = Nothing

        Catch ex As Exception
            MsgBox("Error in GetUnionedPolyGen.  " + Err.Number.ToString + " " + Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' Unions only the features of fc whose sg_id is listed in the state schema's dx_sg_xref table
    ''' for the given name id.
    ''' </summary>
    Private Function GetUnionedPoly(ByRef fc As IFeatureClass, _
                                        ByRef sr As ISpatialReference, _
                                        ByVal sSGID As String, _
                                        ByVal sStateCode As String) As IPolygon
        Try
            Dim aEGB As IEnumGeometryBind
            aEGB = New EnumFeatureGeometryClass
            Dim qf As IQueryFilter
            qf = New QueryFilterClass
            qf.OutputSpatialReference("shape") = sr
            ' only accept a numeric id and a plain schema name in the query
            If Not Long.TryParse(sSGID, 0) OrElse sStateCode Is Nothing OrElse _
               Not System.Text.RegularExpressions.Regex.IsMatch(sStateCode, "^\w+$") Then
                ' Leaving here keeps the return value at its default, Nothing, and no query is
                ' run.
                Exit Function
            End If
            ' set criteria
            Dim sWhere As String = "sg_id in (select /*+ RULE */ sg_id from " & sStateCode & ".dx_sg_xref where sg_name_id = " + sSGID + ")"
            qf.WhereClause = sWhere
            qf.SubFields = "*"

            ' Here the filter is bound, so only matching rows are unioned and their shapes come
            ' back in sr.
            aEGB.BindGeometrySource(qf, fc)
            Dim aTopoOper As ITopologicalOperator
            aTopoOper = New Polygon
            aTopoOper.ConstructUnion(aEGB)

            GetUnionedPoly = aTopoOper

            aEGB = Nothing
            qf = Nothing
            aTopoOper = Nothing

        Catch ex As Exception
            MsgBox("Error in GetUnionPoly2.  " + Err.Number.ToString + " " + Err.Description)
        End Try
    End Function
    ''' <summary>
    ''' Creates the class named by PlanGeogTable, fills rows 0 through NumDistricts, and tags it
    ''' with the plan name and district extension; with bImport True the census dissolve is skipped
    ''' and row 0 is stored without a shape.
    ''' </summary>
    Public Sub MakePlanFeatureClassGen(ByRef pPlanProperties As esriDistGenPlan.IPlanProperties, _
                                     ByVal bImport As Boolean)
        Dim nNumDistricts As Integer
        Dim sPlanGeogTable As String
        Dim sPlanName As String
        Dim pWorkspace As IWorkspace

        Dim pAdmin As New esriDistGenDBM.DxAdmin_ado
        Dim pFWS As IFeatureWorkspace
        Dim pFC As IFeatureClass  'polygon feature class
        Dim nDist As Integer
        Dim pTable As ITable
        Dim pGeoDataset As IGeoDataset
        Dim aTopoOper As ITopologicalOperator
        Dim pFields As IFieldsEdit
        Dim pPlanFields As IFields
        Dim pField As IField
        Dim pFieldEdit As IFieldEdit
        Dim pGeometryDef As IGeometryDef
        Dim pGeometryDefEdit As IGeometryDefEdit
        Dim pGeom As IGeometry
        Dim pSR As ISpatialReference
        Dim lGridSize As Integer
        Dim bTablePresent As Boolean
        Dim pEnumDSNames As IEnumDatasetName
        Dim pDSName As IDatasetName
        Dim pCLSID As IUID
        Dim pDistPoly As IPolygon
        Dim pFeatCur As IFeatureCursor
        Dim pFCName As IFeatureClassName
        Dim pDS As IDataset
        Dim pDSN As IDatasetName
        Dim pQI As ISQLPrivilege
        Dim sSGDistName As String
        Dim pGeomZ As IZAware
        Dim pGeomM As IMAware
        Dim bRasterMode As Boolean = False

        nNumDistricts = pPlanProperties.NumDistricts
        sPlanGeogTable = pPlanProperties.PlanGeogTable
        Dim sOutputPath As String = "Sample County Voting Districts"
        sPlanName = pPlanProperties.PlanName
        ' The prefix that InsertDistFeature joins to each district number in DIST_NAME.
        sSGDistName = Utilities.DistNamePrefix(pPlanProperties.DistrictCaption)
        pWorkspace = pAdmin.GetDxWorkspace(pPlanProperties.PlanWorkspacePath)


        pFWS = pWorkspace

        Dim aCensusFC As IFeatureClass
        Dim sCensusGeog As String = pPlanProperties.CensusGeogTable
        ' The census class supplies the spatial reference of the new class and, when not
        ' importing, the area given to district 0.
        aCensusFC = pFWS.OpenFeatureClass(sCensusGeog)


        Dim sShape As String = aCensusFC.ShapeFieldName
        Dim lShapeField As Integer = aCensusFC.FindField(sShape)
        Dim aFields As IFields
        aFields = aCensusFC.Fields

        Dim aFld As IField
        aFld = aFields.Field(lShapeField)
        Dim aGeoDef As IGeometryDef
        aGeoDef = aFld.GeometryDef

        pGeoDataset = aCensusFC

        pSR = pGeoDataset.SpatialReference

        If bImport = False Then
            ' Dissolving the whole census geography means row 0, named Unassigned, starts out
            ' covering the entire census area while the numbered districts start empty.
            aTopoOper = GetDissolvedPoly(aCensusFC, pSR, "", "")
            ' Z and M awareness are turned off to match HasZ and HasM = False in the geometry
            ' definition below. A failed dissolve, already reported, leaves row 0 without a shape.
            If Not aTopoOper Is Nothing Then
                pGeomZ = aTopoOper
                pGeomZ.ZAware = False
                pGeomM = aTopoOper
                pGeomM.MAware = False
            End If
        End If
        ' InsertDistFeature finds DIST_ID and DIST_NAME by name, so renaming those fields here
        ' must be matched there.
        pFields = New Fields
        pField = New Field
        pFieldEdit = pField

        pFieldEdit.Name = "OBJECTID"
        pFieldEdit.Type = esriFieldType.esriFieldTypeOID
        pFields.AddField(pField)

        pGeometryDef = New GeometryDef
        pGeometryDefEdit = pGeometryDef
        ' One spatial index grid of size 1000 in the units of the census spatial reference, which
        ' the new class shares with the dissolved shape.
        lGridSize = 1000
        With pGeometryDefEdit
            .GeometryType = esriGeometryType.esriGeometryPolygon
            .GridCount = 1
            .GridSize(0) = lGridSize
            .HasM = False
            .HasZ = False
            .SpatialReference = pSR
        End With
        pField = New Field
        pFieldEdit = pField
        pFieldEdit.Name = "SHAPE"
        pFieldEdit.AliasName = "geometry"
        pFieldEdit.Type = esriFieldType.esriFieldTypeGeometry
        pFieldEdit.GeometryDef = pGeometryDef
        pFields.AddField(pField)

        pField = New Field
        pFieldEdit = pField
        pFieldEdit.Type = esriFieldType.esriFieldTypeInteger
        pFieldEdit.Name = "DIST_ID"
        pFields.AddField(pField)

        pField = New Field
        pFieldEdit = pField
        pFieldEdit.Type = esriFieldType.esriFieldTypeString
        pFieldEdit.Name = "DIST_NAME"
        pFields.AddField(pField)
        pPlanFields = pFields

        'Check to see if this FC already exists for this plan.

        bTablePresent = False
        ' Stops at the first feature class whose name equals the plan table, so existing data is
        ' never overwritten.
        pEnumDSNames = pWorkspace.DatasetNames(esriDatasetType.esriDTFeatureClass)
        pDSName = pEnumDSNames.Next
        While Not (pDSName Is Nothing)
            If pDSName.Name = sPlanGeogTable Then
                bTablePresent = True
                Exit While
            End If
            pDSName = pEnumDSNames.Next
        End While
        pDSName = Nothing
        pEnumDSNames = Nothing

        ' An existing class is only reported; nothing below runs, including the schema update.
        If bTablePresent = True Then
            MsgBox("FeatureClass " + sPlanGeogTable + " already exists in the workspace. Feature class not created.")
        Else
            Dim pWS As IFeatureWorkspace = pWorkspace
            Dim featType As esriFeatureType = esriFeatureType.esriFTSimple
            Dim geomType As esriGeometryType = esriGeometryType.esriGeometryPolygon
            Dim pCLSIDNothing As UID = Nothing
            Dim pCLSEXTNothing As UID = Nothing
            Dim sCfg As String = ""
            ' A Nothing CLSID makes the helper fall back to the plain feature ProgID; the district
            ' extension is attached afterwards by UpdateClassSchema rather than at creation.
            Dim pFClass As IFeatureClass = createWorkspaceFeatureClass(pWS, sPlanGeogTable, featType, geomType, pPlanFields, pCLSIDNothing, pCLSEXTNothing, sCfg)
            pWorkspace = pWS

            pFC = pFClass
            ' A failed creation has already been reported; there is no class to fill.
            If pFC Is Nothing Then Exit Sub
            ' One empty polygon, Z and M unaware to match the geometry definition, is shared by
            ' every numbered district row.
            pDistPoly = New Polygon
            pGeomZ = pDistPoly
            pGeomZ.ZAware = False
            pGeomM = pDistPoly
            pGeomM.MAware = False

            ' True requests a buffered insert cursor, so rows can stay in memory until the cursor
            ' is flushed or released.
            pFeatCur = pFC.Insert(True)

            ' Runs nNumDistricts + 1 times: with NumDistricts 4, rows get DIST_ID 0 through 4,
            ' five features in all.
            For nDist = 0 To nNumDistricts
                If nDist = 0 Then
                    InsertDistFeature(pFC, pFeatCur, nDist, aTopoOper, sSGDistName)
                Else
                    InsertDistFeature(pFC, pFeatCur, nDist, pDistPoly, sSGDistName)
                End If
            Next

            If Not (pFeatCur Is Nothing) Then
                ' Releasing the COM cursor completes the buffered inserts and frees the class for
                ' the schema change below.
                If System.Runtime.InteropServices.Marshal.IsComObject(pFeatCur) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pFeatCur)
            End If

            pCLSID = New UID
            ' The "b" format yields the braced GUID string that UID.Value takes, identifying
            ' DxClassExtension.
            pCLSID.Value = GetType(esriDistGenDx.DxClassExtension).GUID.ToString("b")
            ' Both the alias and the model name are set to the plan name.
            UpdateClassSchema(pFWS, sPlanGeogTable, sPlanName, sPlanName, pCLSID)
            pAdmin = Nothing
            pWorkspace = Nothing
            pWorkspace = Nothing
            pFWS = Nothing
            pFC = Nothing
            pTable = Nothing
            pGeoDataset = Nothing
            aTopoOper = Nothing
            pFields = Nothing
            pPlanFields = Nothing
            pField = Nothing
            pFieldEdit = Nothing
            pGeometryDef = Nothing
            pGeometryDefEdit = Nothing
            pGeom = Nothing
            pSR = Nothing
            pEnumDSNames = Nothing
            pDSName = Nothing
            pDistPoly = Nothing
            pFeatCur = Nothing
            pCLSID = Nothing
            pDS = Nothing
            pFCName = Nothing
            pDSN = Nothing
            pQI = Nothing
            aCensusFC = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Creates a feature class with the given fields and returns Nothing when the workspace is
    ''' Nothing, the name is empty, or creation throws.
    ''' </summary>
    Private Function createWorkspaceFeatureClass(ByRef featWorkspace As IFeatureWorkspace, _
                                                 ByRef name As String, _
                                                 ByRef featType As esriFeatureType, _
                                                 ByRef geomType As esriGeometryType, _
                                                 ByRef pFields As IFields, _
                                       Optional ByRef pCLSID As UID = Nothing, _
                                       Optional ByRef pCLSEXT As UID = Nothing, _
                                       Optional ByRef ConfigWord As String = "") As IFeatureClass
        Try
            createWorkspaceFeatureClass = Nothing
            If Not featWorkspace Is Nothing Then
                If name = "" Then Exit Function
                ' Because pCLSID is ByRef, the caller's variable also receives this default UID.
                If pCLSID Is Nothing Then
                    pCLSID = Nothing
                    pCLSID = New UID
                    pCLSID.Value = "esriGeoDatabase.Feature"
                End If
                If pCLSEXT Is Nothing Then
                    pCLSEXT = Nothing
                End If

                Dim sShapeFieldName As String = Nothing
                Dim nField As Int16

                ' If several geometry fields exist, the last one found becomes the shape field.
                For nField = 0 To pFields.FieldCount - 1
                    If pFields.Field(nField).Type = esriFieldType.esriFieldTypeGeometry Then
                        sShapeFieldName = pFields.Field(nField).Name
                    End If
                Next nField

                createWorkspaceFeatureClass = featWorkspace.CreateFeatureClass(name, pFields, pCLSID, pCLSEXT, featType, sShapeFieldName, ConfigWord)
            End If
        Catch ex As Exception

            ' The error is shown as information, titled with the function name, and the return
            ' value stays Nothing.
            MsgBox(Err.Description, MsgBoxStyle.Information, "createWorkspaceFeatureClass")

        End Try

    End Function
    ''' <summary>
    ''' Sets the alias name and model name, and attaches the class extension when pCUID is given.
    ''' Any error is caught and shown in a message.
    ''' </summary>
    Public Sub UpdateClassSchema(ByRef pFeatWS As IFeatureWorkspace, ByRef sFCName As String, ByRef sAliasName As String, ByRef sModelName As String, ByRef pCUID As IUID)

        Try

            Dim pTable As ITable
            Dim pObjectClass As IObjectClass
            Dim pCSE As IClassSchemaEdit
            Dim pSchemaLock As ISchemaLock


            ' Opens by name, so the class must already exist; the object is then used through its
            ' ITable, IObjectClass and IClassSchemaEdit interfaces.
            pTable = pFeatWS.OpenFeatureClass(sFCName)
            pObjectClass = pTable

            pCSE = pObjectClass
            pSchemaLock = pObjectClass


            pCSE.AlterAliasName(sAliasName)
            pCSE.AlterModelName(sModelName)

            ' With pCUID Nothing the current extension is left as is; a Nothing property set gives
            ' the extension no initialization properties.
            If Not (pCUID Is Nothing) Then
                pCSE.AlterClassExtensionCLSID(pCUID, Nothing)
            End If

        Catch ex As Exception
            MsgBox("Error in UpdateClassSchema.  " + Err.Number.ToString + " " + Err.Description)
        End Try

    End Sub
    ''' <summary>
    ''' Writes one district row through the shared insert cursor, with DIST_NAME Unassigned for id 0
    ''' and the prefix plus the number otherwise.
    ''' </summary>
    Private Sub InsertDistFeature(ByRef pFeatcls As IFeatureClass, _
                                  ByRef pFeatCur As IFeatureCursor, _
                                  ByVal nDistID As Integer, _
                                  ByRef pPoly As IPolygon, _
                                  ByVal sDistNamePrefix As String)
        Dim pFeatureBuffer As IFeatureBuffer

        Try

            ' A fresh buffer for each row; fields are looked up by name on every call because only
            ' the cursor is shared between calls.
            pFeatureBuffer = pFeatcls.CreateFeatureBuffer

            pFeatureBuffer.Shape = pPoly
            pFeatureBuffer.Value(pFeatureBuffer.Fields.FindField("DIST_ID")) = nDistID
            If nDistID = 0 Then
                pFeatureBuffer.Value(pFeatureBuffer.Fields.FindField("DIST_NAME")) = "Unassigned"
            Else
                ' A prefix of "Dist " and id 3 give "Dist 3".
                pFeatureBuffer.Value(pFeatureBuffer.Fields.FindField("DIST_NAME")) = sDistNamePrefix & CStr(nDistID)
            End If
            pFeatCur.InsertFeature(pFeatureBuffer)

            pFeatureBuffer = Nothing

        Catch ex As Exception
            ' A failed row is reported and skipped, and the loop in MakePlanFeatureClassGen goes
            ' on with the next district.
            MsgBox("InsertPolyFeature " & Err.Number.ToString & " " & Err.Description, MsgBoxStyle.Exclamation)
        End Try
    End Sub

End Module
