Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports Microsoft.VisualBasic.Compatibility


Module modConvertData

	Public Enum convDataType
		convDataTypeGDB
		convDataTypePersonalGDB
		convDataTypeShapefile
		convDataTypeCoverage
		convDataTypeInfo
		convDataTypeDbase
		convDataTypeOLEDB
		convDataTypePCCov
		convDataTypeFGDB
	End Enum

	''' <summary>
	''' Opens the input by name and passes it to the ITable overload. bOutFC decides whether the
	''' input is opened as a feature class or as a table.
	''' </summary>
	Public Function ConvertData(ByRef pInPropertySet As IPropertySet, ByRef sInName As String, ByRef eIndatatype As convDataType, ByRef pOutPropertySet As IPropertySet, ByRef sOutName As String, ByRef sOutFDName As String, ByRef eOutDataType As convDataType, ByRef bOutFC As Boolean) As String
		'opens the input data (either a feature class or a table) from its data source
		'and copies it to the output data source

		Dim pInName As IWorkspaceName
		Dim pInDSName As IDatasetName
		Dim pName As IName
		Dim pInData As ITable

		'set the input workspace
		pInName = New WorkspaceName
		pInName.ConnectionProperties = pInPropertySet
		pInName.WorkspaceFactoryProgID = GetProgID(eIndatatype)

		'set the input dataset
		If bOutFC Then
			pInDSName = New FeatureClassName
		Else
			pInDSName = New TableName
		End If
		pInDSName.Name = sInName
		pInDSName.WorkspaceName = pInName

		pName = pInDSName
		pInData = pName.Open

		Return ConvertData(pInData, pOutPropertySet, sOutName, sOutFDName, eOutDataType, bOutFC)
	End Function

	''' <summary>
	''' Returns "Load completed", "Load completed with errors" or "Load cancelled". After an error
	''' it shows a message and returns Nothing, because the result is never assigned on that path.
	''' </summary>
	Public Function ConvertData(ByVal inData As ITable, ByRef pOutPropertySet As IPropertySet, ByRef sOutName As String, ByRef sOutFDName As String, ByRef eOutDataType As convDataType, ByRef bOutFC As Boolean) As String
		'this function copies data (either a feature class or a table) from one data source
		'to another (Geodatabase, shapefile, dbase, ArcInfo workspace etc.)
		' returns the return_code of the operation

		Dim pOutName As IWorkspaceName
		Dim pOutDSName As IDatasetName
		Dim pOutFDName As IDatasetName
		Dim pOutFName As IName
		Dim pInDataName As IName
		Dim pOutFCName As IFeatureClassName
		Dim pFields As IFields
		Dim pFieldChecker As IFieldChecker
		Dim pOutFields As IFields
		Dim pEnumFieldError As IEnumFieldError
		Dim pFieldError As IFieldError
		Dim sFieldError As String
		Dim pOldField As IField
		Dim pNewField As IField
		Dim iReply As Short
		Dim i As Integer
		Dim pShapeField As IField
		Dim pGeometryDef As IGeometryDef
		Dim pGeoDefEdit As IGeometryDefEdit
		Dim pFeatureDataConverter As IFeatureDataConverter
		Dim pEnumInvalidObject As IEnumInvalidObject
		Dim pInvalidObjectInfo As IInvalidObjectInfo

        On Error GoTo ErrorHandler

		'set the output workspace
		pOutName = New WorkspaceName
		pOutName.ConnectionProperties = pOutPropertySet
		pOutName.WorkspaceFactoryProgID = GetProgID(eOutDataType)

		'set the output feature dataset (if appropriate)
		If sOutFDName = "" Then
			pOutFDName = Nothing
		Else
			pOutFDName = New FeatureDatasetName
			pOutFDName.WorkspaceName = pOutName
			pOutFDName.Name = sOutFDName
		End If

		'set the output dataset
		If bOutFC Then
			pOutDSName = New FeatureClassName
			If pOutFDName Is Nothing Then
			Else
				' The output name is attached to a feature dataset only when sOutFDName is
				' non-empty. Otherwise the class is created at the workspace root.
				pOutFCName = pOutDSName
				pOutFCName.FeatureDatasetName = pOutFDName
			End If
		Else
			pOutDSName = New TableName
		End If
		pOutDSName.WorkspaceName = pOutName
		pOutDSName.Name = sOutName

		'validate the field names -- convert illegal names
		pFields = inData.Fields
		pFieldChecker = New FieldChecker
		pFieldChecker.Validate(pFields, pEnumFieldError, pOutFields)

		' The enumerator stays Nothing when every field name passes validation, so the user is
		' only prompted when some names will change.
		If Not (pEnumFieldError Is Nothing) Then

			'enumerate the field errors
			sFieldError = "Some columns will be given new names as follows:"
			pFieldError = pEnumFieldError.Next
			While Not (pFieldError Is Nothing)
				' The same FieldIndex is read from both the input and the validated field lists,
				' to pair each old name with its new name.
				pOldField = pFields.Field(pFieldError.FieldIndex)
				pNewField = pOutFields.Field(pFieldError.FieldIndex)
				sFieldError = sFieldError & vbNewLine & pNewField.Name & vbTab & "reason: " & _
				pOldField.Name & "  " & GetFieldError(pFieldError.FieldError)
				pFieldError = pEnumFieldError.Next
			End While
			sFieldError = sFieldError & vbNewLine & vbNewLine & "Continue?"
			iReply = MsgBox(sFieldError, vbYesNo, "Field Errors")
			If iReply = vbNo Then
				ConvertData = "Load cancelled"
				' Exit Function returns before CleanUp runs and before any data is written.
				Exit Function
			End If
		End If

		'set up the geometry def enviromnent if appropriate
		If bOutFC Then
			'get the shape field from the outfields
			For i = 0 To pOutFields.FieldCount
				If pOutFields.Field(i).Type = esriFieldType.esriFieldTypeGeometry Then
					pShapeField = pOutFields.Field(i)
					Exit For
				End If
			Next

			pGeometryDef = pShapeField.GeometryDef
			pGeoDefEdit = pGeometryDef

			'make one big grid no matter how big the features
			'this happens to be important during data conversion otherwise the grid size adjust automatically to the extent of the first feature
			pGeoDefEdit.GridCount = 1
            ' The grid size is computed from sampled input extents rather than left to the
            ' converter.
            pGeoDefEdit.GridSize(0) = DefaultIndexGrid(inData)

            pGeoDefEdit.SpatialReference = pShapeField.GeometryDef.SpatialReference
		End If

		'create the dataconverter object
		pFeatureDataConverter = New FeatureDataConverter

		'convert the data
		pInDataName = CType(inData, IDataset).FullName
		If bOutFC Then
			' A Nothing query filter copies every row. The empty string is the configuration
			' keyword, 1000 is the flush interval and 0 is the parent window handle.
			pEnumInvalidObject = pFeatureDataConverter.ConvertFeatureClass(pInDataName, Nothing, pOutFDName, pOutDSName, pGeometryDef, pOutFields, "", 1000, 0)
		Else
			pEnumInvalidObject = pFeatureDataConverter.ConvertTable(pInDataName, Nothing, pOutDSName, pOutFields, "", 1000, 0)
		End If

		' Only the first entry is checked. Any invalid object means at least one row failed to
		' load, while the rest were still written.
		pInvalidObjectInfo = pEnumInvalidObject.Next
		If pInvalidObjectInfo Is Nothing Then
			ConvertData = "Load completed"
		Else
			ConvertData = "Load completed with errors"
		End If
		GoTo CleanUp

ErrorHandler: 
        MsgBox("Error in ConvertData. Error Number: " & Err.Number & ". Error Description: " & Err.Description, MsgBoxStyle.Information, "Convert Data")

' The error handler falls through to here, so objects are released on both the success and the
' error path.
CleanUp:
		' lets clean up some objects
		inData = Nothing
		pInDataName = Nothing
		pOutName = Nothing
		pOutFDName = Nothing
		pOutDSName = Nothing
		pOutFName = Nothing
		pFields = Nothing
		pFieldChecker = Nothing
		pOutFields = Nothing
		pEnumFieldError = Nothing
		pFieldError = Nothing
		pShapeField = Nothing
		pGeometryDef = Nothing
		pGeoDefEdit = Nothing
		pFeatureDataConverter = Nothing
		pEnumInvalidObject = Nothing
		pOutFCName = Nothing
		pOldField = Nothing
		pNewField = Nothing
		pInvalidObjectInfo = Nothing

	End Function

	''' <summary>
	''' With iOption 0 it returns the folder without its trailing backslash, and with any other
	''' value the file name. For example, "C:\data\roads.shp" gives "C:\data" or "roads.shp". With
	''' no backslash it gives "" or the whole string.
	''' </summary>
	Public Function GetPathName(ByRef sPath As String, ByRef iOption As Short) As String

		'splits the input string into filename and path and returns one or the other

		Dim iPos As Integer
		Dim sName As String
		Dim sPathName As String

		iPos = InStrRev(sPath, "\")
		sName = Microsoft.VisualBasic.Right(sPath, Len(sPath) - iPos)
		If iPos > 0 Then
			sPathName = Microsoft.VisualBasic.Left(sPath, iPos - 1)
		Else
			sPathName = ""
		End If

		If iOption = 0 Then
			GetPathName = sPathName
		Else
			GetPathName = sName
		End If

	End Function

    ''' <summary>
    ''' Returns 1000 when there are fewer than two features. Points use density. Lines and polygons
    ''' use sampled feature extents. Returns 0 when there is no OID field.
    ''' </summary>
    Private Function DefaultIndexGrid(ByRef InFC As IFeatureClass) As Double
        'The index grid size for geodatabase data conversion should never be left
        'to the default calculation; it is determined here.

        'Given a feature class, returns a reasonable guess at a default grid size
        'for geodatabase index when converting/importing data with ESRI's FeatureDataConverter object

        'usually a grid size of 1000 is appropriate for metric coordinate systems
        'set up different functions for point and line/polygon featureclasses

        'INITIALIZE VARIABLES
        Dim iRows As Integer
        Dim lNumSamples As Integer
        Dim pFields As IFields
        Dim pOIDField As IField
        Dim sIDfld As String
        Dim sWhere As String
        Dim pFeat As IFeature
        Dim pFeatCursor As IFeatureCursor
        Dim pEnv As IEnvelope
        Dim pQf As IQueryFilter
        Dim vList As ArrayList = New ArrayList
        Dim lBatchSize As Integer
        ' dMinExtent starts at a sentinel larger than any expected extent, so the first feature
        ' replaces it.
        Dim dMaxExtent As Double = 0, dMinExtent As Double = 1000000000000, dMeanSize As Double = 1
        Dim lStep As Integer
        Dim lLowerBounds As Integer
        Dim i As Integer
        Dim sOIDFName As String
        Dim iOIDindex As Integer
        Dim sampleSize(0) As Object
        Dim variableArray(3) As Object
        variableArray(0) = "minext"
        variableArray(1) = CShort(5)
        variableArray(2) = CShort(-1)
        variableArray(3) = False
        sampleSize(0) = VB6.CopyArray(variableArray)

        ' This holds one less than the count, so a single feature gives 0 and takes the default of
        ' 1000.
        iRows = InFC.FeatureCount(Nothing) - 1

        If iRows <= 0 Then
            DefaultIndexGrid = 1000
        ElseIf InFC.ShapeType = esriGeometryType.esriGeometryMultipoint Or InFC.ShapeType = esriGeometryType.esriGeometryPoint Then
            DefaultIndexGrid = DefaultIndexGridPoint(InFC) 'estimate based on # features and area
        Else
            'SET MAX NUMBER OF SAMPLES TO USE TO CALCULATE MEAN 
            lNumSamples = iRows * 1
            ' At most 1000 sample positions are used, which bounds the number of query round
            ' trips.
            If lNumSamples > 1000 Then lNumSamples = 1000

            pFields = InFC.Fields

            'GET OID
            sOIDFName = InFC.OIDFieldName
            If sOIDFName = "" Then
                MsgBox("Dataset does not have an OID field")
            Else
                'FIELD NAME
                iOIDindex = pFields.FindField(sOIDFName)
                pOIDField = pFields.Field(iOIDindex)
                sIDfld = pOIDField.Name

                'CREATE ARRAY OF INT REPS TO TAKE SAMPLES
                For lStep = 1 To iRows Step CInt(iRows / lNumSamples)
                    vList.Add(lStep)
                Next lStep

                'GET EXTENTS
                For lLowerBounds = 0 To vList.Count - 1 Step 250
                    'ASSEMBLE THE QUERY FILTER
                    lBatchSize = Min(vList.Count - lLowerBounds, 250)
                    sWhere = sIDfld & " IN("
                    For i = 0 To lBatchSize - 1
                        sWhere = sWhere & CStr(vList(lLowerBounds + i)) & ","
                    Next
                    ' Drops the trailing comma before closing the list.
                    sWhere = Mid(sWhere, 1, Len(sWhere) - 1) & ")"

                    pQf = New QueryFilter
                    pQf.WhereClause = sWhere

                    ' This is a recycling cursor, so each feature is read before the next call
                    ' reuses it.
                    ' The previous batch's cursor is released first; the last one is released below.
                    If pFeatCursor IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pFeatCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pFeatCursor)
                    pFeatCursor = InFC.Search(pQf, True)

                    pFeat = pFeatCursor.NextFeature
                    Do While Not pFeat Is Nothing
                        pEnv = pFeat.Extent
                        'EXTENT GOES HERE
                        dMaxExtent = Max(dMaxExtent, Max(pEnv.Width, pEnv.Height))

                        dMinExtent = Min(dMinExtent, Min(pEnv.Width, pEnv.Height))

                        ' Each feature adds its short-side to long-side ratio. Once any sampled
                        ' feature has a zero width or height, every later feature adds only
                        ' 0.0001.
                        If dMinExtent <> 0 Then
                            dMeanSize = dMeanSize + (Min(pEnv.Width, pEnv.Height) / Max(pEnv.Width, pEnv.Height))
                        Else
                            dMeanSize = dMeanSize + 0.0001
                        End If

                        'END EXTENT GOES HERE

                        pFeat = pFeatCursor.NextFeature
                    Loop

                    'KEEP LOOKING
                Next

                ' The ratio sum starts at 1 and is averaged over the sampled ids. When the average is
                ' above 0.5, the features are roughly square and the grid is the midpoint of the
                ' smallest and largest extents. For example, with a minimum of 10 and a maximum of
                ' 200 the grid is 105. Otherwise it is half the largest extent, so 200 gives 100.
                If (dMeanSize / vList.Count) > 0.5 Then
                    'Features are about the same width as height
                    DefaultIndexGrid = ((dMinExtent) + ((dMaxExtent - dMinExtent) / 2)) * 1.0
                Else
                    DefaultIndexGrid = (dMaxExtent / 2) * 1.0
                End If
            End If

            'RELEASE OBJECTS
            If pFeatCursor IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pFeatCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pFeatCursor)
            pFields = Nothing
            pOIDField = Nothing
            pFeat = Nothing
            pFeatCursor = Nothing
            pEnv = Nothing
            pQf = Nothing
            vList = Nothing
        End If
    End Function

    ''' <summary>
    ''' The grid is the side of the square each point would cover if points were spread evenly over
    ''' the extent. For example, a 10000 x 5000 extent with 50 points gives sqrt(1,000,000) = 1000.
    ''' An empty class or an empty extent gives 1000.
    ''' </summary>
    Public Function DefaultIndexGridPoint(ByRef pInFC As IFeatureClass) As Double
        'probably should not be public

        Dim pDS As IGeoDataset = CType(pInFC, IGeoDataset)
        Dim pEnv As IEnvelope = pDS.Extent

        Dim iRowCount As Integer = pInFC.FeatureCount(Nothing)

        Dim dArea As Double
        If iRowCount = 0 Or pEnv.IsEmpty Then
            'empty featureclass
            DefaultIndexGridPoint = 1000.0
        Else
            dArea = pEnv.Height * pEnv.Width
            DefaultIndexGridPoint = System.Math.Sqrt(dArea / iRowCount)
        End If

        pEnv = Nothing
        pDS = Nothing
    End Function


    ''' <summary>
    ''' These comparisons are late bound on Object, relying on Option Strict Off. IIf evaluates both
    ''' arguments, which is harmless for plain values.
    ''' </summary>
    Private Function Min(ByRef v1 As Object, ByRef v2 As Object) As Object
        Min = IIf(v1 < v2, v1, v2)
    End Function

    Private Function Max(ByRef v1 As Object, ByRef v2 As Object) As Object
        Max = IIf(v1 > v2, v1, v2)
    End Function

    Public Function GetProgID(ByRef eDataType As convDataType) As String
        'returns the Arc progID assoc with a workspace type

        GetProgID = Nothing
        ' dBASE shares the shapefile factory and INFO shares the coverage factory. A value not
        ' listed here returns Nothing.
        Select Case eDataType
            Case convDataType.convDataTypeGDB
                GetProgID = "esriDataSourcesGDB.SDEWorkspaceFactory.1"
            Case convDataType.convDataTypeShapefile
                GetProgID = "esriDataSourcesFile.ShapefileWorkspaceFactory.1"
            Case convDataType.convDataTypePersonalGDB
                GetProgID = "esriDataSourcesGDB.AccessWorkspaceFactory.1"
            Case convDataType.convDataTypeOLEDB
                GetProgID = "esriDataSourcesOleDB.OLEDBWorkspaceFactory.1"
            Case convDataType.convDataTypeCoverage
                GetProgID = "esriDataSourcesFile.ArcInfoWorkspaceFactory.1"
            Case convDataType.convDataTypeDbase
                GetProgID = "esriDataSourcesFile.ShapefileWorkspaceFactory.1"
            Case convDataType.convDataTypeInfo
                GetProgID = "esriDataSourcesFile.ArcInfoWorkspaceFactory.1"
            Case convDataType.convDataTypePCCov
                GetProgID = "esriDataSourcesFile.PcCoverageWorkspaceFactory.1"
            Case convDataType.convDataTypeFGDB
                GetProgID = "esriDataSourcesGDB.FileGDBWorkspaceFactory.1"
        End Select

    End Function

	Private Function GetFieldError(ByRef eError As esriFieldNameErrorType) As String
		'returns a text label for the field error

		GetFieldError = ""
		Select Case eError
			Case esriFieldNameErrorType.esriSQLReservedWord
				GetFieldError = "is SQL reserved word"
			Case esriFieldNameErrorType.esriDuplicatedWord
				GetFieldError = "is duplicated field name"
			Case esriFieldNameErrorType.esriInvalidCharacter
				GetFieldError = "contains invalid character"
			Case esriFieldNameErrorType.esriInvalidFieldNameLength
				GetFieldError = "too long"
		End Select

	End Function

	''' <summary>
	''' Loads a coverage from a folder path. For feature output, only its subclass named POLYGON is
	''' copied.
	''' </summary>
	Public Function ConvertCoverData(ByRef sPathName As String, ByRef sInName As String, ByRef pOutPropertySet As IPropertySet, ByRef sOutName As String, ByRef sOutFDName As String, ByRef eOutDataType As convDataType, ByRef bOutFC As Boolean) As String
		'this function copies data (either a feature class or a table) from one data source
		'to another (Geodatabase, shapefile, dbase, ArcInfo workspace etc.)
		' returns the return_code of the operation

		Dim pOutName As IWorkspaceName
		Dim pOutDSName As IDatasetName
		Dim pOutFDName As IDatasetName
		Dim pInName As IWorkspaceName
		Dim pInDSName As IDatasetName
		Dim pInSubName As IDatasetName
		Dim pEnumDSName As IEnumDatasetName
		Dim pInFName As IName
		Dim pInData As ITable
		Dim pOutFCName As IFeatureClassName
		Dim pFields As IFields
		Dim pFieldChecker As IFieldChecker
		Dim pOutFields As IFields
		Dim pEnumFieldError As IEnumFieldError
		Dim pFieldError As IFieldError
		Dim sFieldError As String
		Dim pOldField As IField
		Dim pNewField As IField
		Dim iReply As Short
		Dim i As Integer
		Dim pShapeField As IField
		Dim pGeometryDef As IGeometryDef
		Dim pGeoDefEdit As IGeometryDefEdit
		Dim pFeatureDataConverter As IFeatureDataConverter
		Dim pEnumInvalidObject As IEnumInvalidObject
		Dim pInvalidObjectInfo As IInvalidObjectInfo

        On Error GoTo ErrorHandler

		'set the output workspace
		pOutName = New WorkspaceName
		pOutName.ConnectionProperties = pOutPropertySet
		pOutName.WorkspaceFactoryProgID = GetProgID(eOutDataType)

		'set the output feature dataset (if appropriate)
		If sOutFDName = "" Then
			pOutFDName = Nothing
		Else
			pOutFDName = New FeatureDatasetName
			pOutFDName.WorkspaceName = pOutName
			pOutFDName.Name = sOutFDName
		End If

		'set the output dataset
		If bOutFC Then
			pOutDSName = New FeatureClassName
			If pOutFDName Is Nothing Then
			Else
				pOutFCName = pOutDSName
				pOutFCName.FeatureDatasetName = pOutFDName
			End If
		Else
			pOutDSName = New TableName
		End If
		pOutDSName.WorkspaceName = pOutName
		pOutDSName.Name = sOutName

		'get the arc workspace from within the coverage
		'get the polygon feature class
		pInName = New WorkspaceName
		pInName.PathName = sPathName
		pInName.WorkspaceFactoryProgID = "esriDataSourcesFile.ArcInfoWorkspaceFactory.1"
		If bOutFC Then
			pInDSName = New FeatureDatasetName
		Else
			pInDSName = New TableName
		End If
		pInDSName.Name = sInName
		pInDSName.WorkspaceName = pInName
		' The match is case-insensitive and ignores surrounding spaces. If no POLYGON class
		' exists, pInSubName ends as Nothing and the Open below raises, which the error handler
		' reports. A table is opened from its own name.
		If bOutFC Then
			pEnumDSName = pInDSName.SubsetNames
			pEnumDSName.Reset()
			pInSubName = pEnumDSName.Next
			While Not (pInSubName Is Nothing)
				If TypeOf pInSubName Is IFeatureClassName Then
					If Trim(UCase(pInSubName.Name)) = "POLYGON" Then
						Exit While
					End If
				End If
				pInSubName = pEnumDSName.Next
			End While
			pInFName = pInSubName
		Else
			pInFName = pInDSName
		End If
        pInData = pInFName.Open

		pFields = pInData.Fields
		pFieldChecker = New FieldChecker
		pFieldChecker.Validate(pFields, pEnumFieldError, pOutFields)

		If Not (pEnumFieldError Is Nothing) Then

			'enumerate the field errors
			sFieldError = "Some columns will be given new names as follows:"
			pFieldError = pEnumFieldError.Next
			While Not (pFieldError Is Nothing)
				pOldField = pFields.Field(pFieldError.FieldIndex)
				pNewField = pOutFields.Field(pFieldError.FieldIndex)
				sFieldError = sFieldError & vbNewLine & pNewField.Name & vbTab & "reason: " & _
				pOldField.Name & "  " & GetFieldError(pFieldError.FieldError)
				pFieldError = pEnumFieldError.Next
			End While
			sFieldError = sFieldError & vbNewLine & vbNewLine & "Continue?"
			iReply = MsgBox(sFieldError, vbYesNo, "Field Name Changes")
			If iReply = vbNo Then
				ConvertCoverData = "Load cancelled"
				Exit Function
			End If
		End If

		'make one big grid no matter how big the parcels
		If bOutFC Then

			'get the shape field from the outfields
			For i = 0 To pOutFields.FieldCount
				If pOutFields.Field(i).Type = esriFieldType.esriFieldTypeGeometry Then
					pShapeField = pOutFields.Field(i)
					Exit For
				End If
			Next

			pGeometryDef = pShapeField.GeometryDef
			pGeoDefEdit = pGeometryDef
			pGeoDefEdit.GridCount = 1
            pGeoDefEdit.GridSize(0) = DefaultIndexGrid(pInData)

            pGeoDefEdit.SpatialReference = pShapeField.GeometryDef.SpatialReference
		End If

		'create the dataconverter object
		pFeatureDataConverter = New FeatureDataConverter

		'convert the data
        If bOutFC Then
            ' Features are read from the POLYGON subclass name, whereas tables are read from the
            ' dataset name itself.
            pEnumInvalidObject = pFeatureDataConverter.ConvertFeatureClass(pInSubName, Nothing, pOutFDName, pOutDSName, pGeometryDef, pOutFields, "", 1000, 0)
        Else
            pEnumInvalidObject = pFeatureDataConverter.ConvertTable(pInDSName, Nothing, pOutDSName, pOutFields, "", 1000, 0)
        End If

		pInvalidObjectInfo = pEnumInvalidObject.Next
		If pInvalidObjectInfo Is Nothing Then
			ConvertCoverData = "Load completed"
		Else
			ConvertCoverData = "Load completed with errors"
		End If
		GoTo CleanUp

ErrorHandler: 
		MsgBox("Error in ConvertCoverData. Error Number: " & Err.Number & ". Description: " & Err.Description, _
				MsgBoxStyle.Information, "Convert Cover Data")

CleanUp:
		' lets clean up some objects
		pOutName = Nothing
		pOutFDName = Nothing
		pOutDSName = Nothing
		pInName = Nothing
		pInDSName = Nothing
		pInSubName = Nothing
		pEnumDSName = Nothing
		pInFName = Nothing
		pInData = Nothing
		pFields = Nothing
		pFieldChecker = Nothing
		pOutFields = Nothing
		pEnumFieldError = Nothing
		pFieldError = Nothing
		pShapeField = Nothing
		pGeometryDef = Nothing
		pGeoDefEdit = Nothing
		pFeatureDataConverter = Nothing
		pEnumInvalidObject = Nothing
		pInvalidObjectInfo = Nothing
		pOutFCName = Nothing
		pOldField = Nothing
		pNewField = Nothing
	End Function

	''' <summary>
	''' The subclass name match is case-insensitive. Returns Nothing when the coverage has no
	''' subclass of that type.
	''' </summary>
	Private Function GetFCFromCov(ByVal sPathName As String, ByVal sCovName As String, ByVal sFeatureType As String) As IFeatureClass
		'returns the feature class of the given type from a coverage

		Dim pWorkspaceName As IWorkspaceName
		Dim pFDName As IFeatureDatasetName
		Dim pDSName As IDatasetName
		Dim pName As IName
		Dim pFDataset As IFeatureDataset
		Dim pEnumDset As IEnumDataset
		Dim pDset As IDataset
		Dim pFClass As IFeatureClass

		pWorkspaceName = New WorkspaceName
		pWorkspaceName.PathName = sPathName
		pWorkspaceName.WorkspaceFactoryProgID = "esriDataSourcesFile.ArcInfoWorkspaceFactory.1"

		pFDName = New FeatureDatasetName
		pDSName = pFDName
		pDSName.Name = sCovName
		pDSName.WorkspaceName = pWorkspaceName

		pName = pDSName
		pFDataset = pName.Open

		pEnumDset = pFDataset.Subsets
		pDset = pEnumDset.Next
		While Not (pDset Is Nothing)
			If pDset.Type = esriDatasetType.esriDTFeatureClass Then
				If UCase(pDset.Name) = UCase(sFeatureType) Then
					pFClass = pDset
					Exit While
				End If
			End If
			pDset = pEnumDset.Next
		End While

		' The result is assigned before the local reference is cleared, so clearing pFClass does
		' not affect what is returned.
		GetFCFromCov = pFClass
		pWorkspaceName = Nothing
		pFDName = Nothing
		pDSName = Nothing
		pFClass = Nothing
		pName = Nothing
		pFDataset = Nothing
		pEnumDset = Nothing
		pDset = Nothing
		pFClass = Nothing

    End Function

    ''' <summary>
    ''' Errors while opening are not handled here and reach the caller.
    ''' </summary>
    Public Function ReturnSourceWorkspace(ByRef pPropSet As IPropertySet, eType As convDataType) As IWorkspace
        'Arguments: connection properties and type of workspace
        'Returns: workspace object, null if problem
        'this function inputs a propertyset with arguments necessary to open a arc workspace
        'and outputs a pointer to the workspace object. For instance with an ODB file open the
        'propertyset includes just the path to the file (dir + filename).

        Dim pName As IName
        Dim pWSName As IWorkspaceName

        ReturnSourceWorkspace = Nothing

        pWSName = New WorkspaceName
        pWSName.ConnectionProperties = pPropSet
        pWSName.WorkspaceFactoryProgID = GetProgID(eType)
        If Not pWSName Is Nothing Then
            pName = pWSName
            ReturnSourceWorkspace = pName.Open
        End If

        pName = Nothing
        pWSName = Nothing

    End Function

End Module
