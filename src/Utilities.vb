' Shared helpers for a districting extension that works with ArcGIS geodatabases, ArcMap documents
' and the running-application table. Table helpers build field collections from a FieldDefs list
' and create tables and unique indexes from them. Another helper fills a DX_VARS table with SUM
' and PER variable rows and mirrors each row as a node in an XML document, which a tree-view
' filler later turns into category and variable nodes. A counter helper reads and advances the
' first row of a table to issue IDs. Map helpers find the plan geography layer in the focus map by
' dataset name, then push renderer, symbology and label settings from the extension onto it.
' Further functions scan the ArcMap sessions in the running-object table for open or edited plans,
' and split or convert file paths.
Imports esriDistWZF
Imports esriDistGenDx
Imports esriDistGenPlan
Imports esriDistGenDBM
Imports System.Diagnostics
Imports System.Math
Imports System.Collections
Imports System.Xml
Imports System.Environment
Imports System.Data
Imports System.Data.OleDb

Imports ESRI.ArcGIS.ADF
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geoprocessor
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.ArcMapUI 'To determine the current PlanName
Imports ESRI.ArcGIS.Framework  'To determine the current PlanName
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.esriSystem


Module Utilities
    Const c_sModuleFileName = "C:\prjs\AIDistricting\Source90\PlanFactory\Utilities.bas"

    'GETS DX OF CURRENT PLAN
    Public Function GetPlanProperties(ByRef pApp As ESRI.ArcGIS.Framework.IApplication) As esriDistGenDx.IDxProperties
        ' With pApp Nothing, or no extension found under that name, the result stays Nothing.
        ' Otherwise the same extension object is returned through its IDxProperties interface, so
        ' callers get live properties rather than a copy.
        If Not pApp Is Nothing Then
            Dim pExt As ESRI.ArcGIS.esriSystem.IExtension
            pExt = pApp.FindExtensionByName("Generic Districting Extension")

            Dim pDxExt As esriDistGenDx.IDxExtension = pExt
            If Not pDxExt Is Nothing Then
                GetPlanProperties = pDxExt
            End If
            pDxExt = Nothing
            pExt = Nothing
        End If
    End Function

    'CREATES A NEW TABLE IN A GEODATABASE
    Public Sub CreateNewTable(ByVal sName As String, ByRef pFeatWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace, ByRef pFldDef As FieldDefs)

        ' Any error from building the fields or from CreateTable jumps to ErrorHandler, which does
        ' nothing. The table is then simply not created, and the caller gets no exception or
        ' message.
        On Error GoTo ErrorHandler

        Dim pFlds As ESRI.ArcGIS.Geodatabase.IFields
        pFlds = New ESRI.ArcGIS.Geodatabase.Fields
        Dim pFldsEdit As ESRI.ArcGIS.Geodatabase.IFieldsEdit
        pFldsEdit = pFlds
        ' The count is fixed before filling so that Field(i) can be assigned by index 0 to
        ' Count-1.
        pFldsEdit.FieldCount = pFldDef.Count

        ' FieldDefs is walked as a cursor: reset_Renamed moves to the first definition, the With
        ' block reads the current one through FldName, FldType and FldLength, and nextItem
        ' advances once per loop pass.
        pFldDef.reset_Renamed()
        Dim pField As ESRI.ArcGIS.Geodatabase.IField
        Dim pFieldEdit As ESRI.ArcGIS.Geodatabase.IFieldEdit
        Dim i As Short
        For i = 0 To pFldDef.Count - 1

            pField = New ESRI.ArcGIS.Geodatabase.Field
            pFieldEdit = pField
            With pFieldEdit
                .Name = pFldDef.FldName
                ' FldType is converted through Short into esriFieldType and compared against the
                ' enum's numeric text. Length is set only for string fields, where it is the
                ' character width; for example, DXVAR gets 25.
                .type = CType(CShort(pFldDef.FldType), ESRI.ArcGIS.Geodatabase.esriFieldType)

                If pFldDef.FldType = CStr(esriFieldType.esriFieldTypeString) Then
                    .Length = pFldDef.FldLength
                End If
            End With
            pFldsEdit.Field(i) = pField
            pFldDef.nextItem()

        Next i

        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable
        ' No CLSID, extension CLSID or config keyword is given, so the workspace defaults apply to
        ' the new table.
        pTable = pFeatWorkspace.CreateTable(sName, pFlds, Nothing, Nothing, "")

        'Clean up
        pTable = Nothing
        pField = Nothing
        pFlds = Nothing
        pFieldEdit = Nothing
        pFldsEdit = Nothing

        Exit Sub
ErrorHandler:

    End Sub

#Region "Index"
    Public Sub AddIndexToTable(ByVal sName As String, ByRef pFeatWorkspace As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace, ByVal indexName As String, ByVal nameOfField As String)
        Dim pTable As ITable

        ' No error handler is present here, so a missing table, a missing field or a failing
        ' AddIndex reaches the caller as an exception.
        pTable = pFeatWorkspace.OpenTable(sName)

        Dim indexField As Integer = pTable.FindField(nameOfField)
        If (indexField = -1) Then
            Throw New System.ArgumentException("The specified field does not exist in the feature class.")
        End If


        ' Get the fields collection and select the required field.
        Dim pFields As IFields = pTable.Fields
        Dim pField As IField = pFields.Field(indexField)

        ' Create a new fields collection that will be used to provide the fields upon which the index will be created.
        Dim pIndexFields As IFields = New Fields
        Dim pIndexFieldsEdit As IFieldsEdit = pIndexFields
        pIndexFieldsEdit.FieldCount = 1
        ' The field object comes from the table's own Fields collection, so the index definition
        ' matches the existing column exactly.
        pIndexFieldsEdit.Field(0) = pField

        ' Create the new index using the index fields.
        Dim pIDX As IIndex = New IndexClass
        Dim pIDXEdit As IIndexEdit = pIDX
        pIDXEdit.Fields = pIndexFields
        ' The index is unique and descending and covers only the one named field.
        pIDXEdit.IsAscending = False
        pIDXEdit.IsUnique = True
        pIDXEdit.Name = indexName

        ' Create the index on the table.
        pTable.AddIndex(pIDX)

    End Sub
#End Region

    'CREATES A DX VARIABLE TABLE AND INSERTS RAW VARIABLE DEFINITIONS
    Public Function CreateDX_VarsTable(ByVal nSourceDataNameID As Integer, ByRef pFeatureWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace, ByVal sType As String) As String
        Dim sName As String
        ' The name is built from the upper-cased type and the source id. For example, sType
        ' "block" with id 7 gives DX_VARS_BLOCK_7. The same pair always gives the same name, so
        ' calling twice for it makes CreateNewTable fail, its handler discards the error, and the
        ' name is still returned.
        sName = "DX_VARS_" & UCase(sType) & "_" & CStr(nSourceDataNameID)

        Dim pTableDef As New FieldDefs

        pTableDef = New FieldDefs
        ' PopulateVarsTable fills rows by position 0 to 4 in this same order: DXVAR, TYPE, STATUS,
        ' DEFINITION, SQLPART. Reordering these lines changes which column each value lands in.
        pTableDef.Add("DXVAR", esriFieldType.esriFieldTypeString, 25)
        pTableDef.Add("TYPE", esriFieldType.esriFieldTypeString, 10)
        pTableDef.Add("STATUS", esriFieldType.esriFieldTypeString, 3)
        pTableDef.Add("DEFINITION", esriFieldType.esriFieldTypeString, 100)
        pTableDef.Add("SQLPART", esriFieldType.esriFieldTypeString, 500)

        CreateNewTable(sName, pFeatureWS, pTableDef)
        CreateDX_VarsTable = sName

        'Clean up
        pTableDef = Nothing
    End Function

    'POPULATES VARIABLE TABLE
    Public Function PopulateVarsTable(ByVal bFC As Boolean, ByVal sDataTable As String, ByRef pFeatureWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace, ByVal sVarsTableName As String, ByVal sKey As String, ByVal sUnivFld As String, ByVal sOptiFld As String, ByRef nSumUniv As Integer, ByRef nsumOpti As Integer) As XmlDocument
        ' The method makes two passes. A full scan of the data rows adds the universe and
        ' optimisation fields onto the ByRef totals. A pass over the field schema then adds two
        ' variables for each qualifying numeric field: a SUM row set ON and a PER row set OFF.
        ' Each is written to the vars table and as a node in the XML document that is returned.
        On Error GoTo ErrorHandler
        Dim pDataTable As ESRI.ArcGIS.Geodatabase.ITable
        Dim pDataFC As ESRI.ArcGIS.Geodatabase.IFeatureClass

        ' bFC chooses between OpenFeatureClass and OpenTable. Either way, all later code uses only
        ' the ITable view.
        If bFC Then
            pDataFC = pFeatureWS.OpenFeatureClass(sDataTable)
            pDataTable = pDataFC
        Else
            pDataTable = pFeatureWS.OpenTable(sDataTable)
        End If
        Dim pVarsTable As ESRI.ArcGIS.Geodatabase.ITable

        pVarsTable = pFeatureWS.OpenTable(sVarsTableName)
        Dim pRow As IRow
        Dim pRowBuf As IRowBuffer
        Dim pCursor As ICursor
        Dim pFeature As IRow
        Dim i As Integer, nUniv As Integer, nOpti As Integer
        Dim vUniv As Object

        ' This is a recycling cursor, so each NextRow reuses one row object. Values are read at
        ' once, so that causes no harm here.
        pCursor = pDataTable.Search(Nothing, True)
        pFeature = pCursor.NextRow

        'Determine Total Pop
        While Not (pFeature Is Nothing)
            ' Rows whose universe value is null are skipped, along with their optimisation value.
            ' The sums are added onto whatever the caller passed in; for example, starting at 0
            ' with rows 100, null and 250 leaves nSumUniv at 350. A null optimisation value on a
            ' row that has a universe value fails the Integer conversion and goes to the handler.
            vUniv = pFeature.Value(pFeature.Fields.FindField(sUnivFld))
            If Not IsDBNull(vUniv) Then
                nUniv = CType(vUniv, Integer)
                nOpti = CType(pFeature.Value(pFeature.Fields.FindField(sOptiFld)), Integer)
                nSumUniv = nSumUniv + nUniv
                nsumOpti = nsumOpti + nOpti
            End If

            pFeature = pCursor.NextRow

        End While

        Dim bTerminalNode As Boolean
        bTerminalNode = False

        Dim docXML As XmlDocument
        docXML = New XmlDocument()
        ' The document is prepared before any InsertVarsNode call adds variable nodes to it.
        InitializeVarsXMLDOC(docXML)

        Dim al As ArrayList
        al = New ArrayList()

        'ADD INITIAL SUM ROWS TO VAR TABLE
        Dim status As String, dbType As String
        Dim definition As String, SQLPart As String
        Dim pn As IPropertySet
        Dim bRes As Boolean

        Dim pVarCur As ICursor
        ' This is a buffered insert cursor (useBuffering True), so inserted rows may be held in a
        ' buffer until it is flushed.
        pVarCur = pVarsTable.Insert(True)

        Dim FldName As String
        For i = 0 To pDataTable.Fields.FieldCount - 1
            FldName = pDataTable.Fields.Field(i).Name
            ' Field types below esriFieldTypeString in the enum are the numeric kinds: small
            ' integer, integer, single and double. String, date, OID, geometry, blob and later
            ' types are therefore left out.
            If pDataTable.Fields.Field(i).type < esriFieldType.esriFieldTypeString Then
                ' Further exclusions are PERIMETER, SHAPE_LENGTH, the key field, names ending in
                ' an underscore and names ending in _ID, all compared without case. For example,
                ' POP and HISP qualify, while TRACT_ID, AREA_ and the key field do not.
                If UCase(FldName) <> "PERIMETER" And UCase(FldName) <> "SHAPE_LENGTH" And UCase(FldName) <> UCase(sKey) And Right(FldName, 1) <> "_" And UCase(Right(FldName, 3)) <> "_ID" Then

                    status = "ON"
                    dbType = "SUM"
                    definition = FldName
                    ' SQLPART brackets both table and field. For table BLOCKS and field HISP it is
                    ' SUM([BLOCKS].[HISP]).
                    SQLPart = "SUM([" & sDataTable & "].[" & FldName & "])"
                    'Add SUM function for field
                    pn = New PropertySet()
                    With pn
                        .SetProperty("NAME", FldName)       'these are db fields, cannot have spaces, single word
                        .SetProperty("DXTYPE", dbType)
                        .SetProperty("STATUS", status)
                        .SetProperty("DEFINITION", definition)
                        .SetProperty("SQLPART", SQLPart)
                    End With
                    ' The same five values go to the XML node and, by position, to the row buffer,
                    ' which keeps the table and the document in step.
                    bRes = InsertVarsNode(docXML, pn, bTerminalNode)
                    pRowBuf = pVarsTable.CreateRowBuffer()
                    pRowBuf.Value(0) = FldName
                    pRowBuf.Value(1) = dbType
                    pRowBuf.Value(2) = status
                    pRowBuf.Value(3) = definition
                    pRowBuf.Value(4) = SQLPart
                    pVarCur.InsertRow(pRowBuf)

                    'Add PER function for field
                    status = "OFF"
                    dbType = "PER"
                    definition = FldName & "/SUM(" & sUnivFld & ")*100"
                    SQLPart = "SUM([" & sDataTable & "].[" & FldName & "])/SUM([" & sDataTable & "].[" & sUnivFld & "])*100"
                    ' The rename comes after the SQL strings are built, because they must use the
                    ' real column name; HISP_P is only the variable name. FldName is read afresh
                    ' from the schema at the top of each pass, so the suffix never carries into
                    ' the next field.
                    FldName = FldName & "_P"
                    pn = New PropertySet()
                    With pn
                        .SetProperty("NAME", FldName)       'these are db fields, cannot have spaces, single word
                        .SetProperty("DXTYPE", dbType)
                        .SetProperty("STATUS", status)
                        .SetProperty("DEFINITION", definition)
                        .SetProperty("SQLPART", SQLPart)
                    End With

                    bRes = InsertVarsNode(docXML, pn, bTerminalNode)
                    pRowBuf = pVarsTable.CreateRowBuffer()
                    pRowBuf.Value(0) = FldName
                    pRowBuf.Value(1) = dbType
                    pRowBuf.Value(2) = status
                    pRowBuf.Value(3) = definition
                    pRowBuf.Value(4) = SQLPart
                    pVarCur.InsertRow(pRowBuf)
                End If
            End If

        Next i

        ' The return value is assigned before CleanUp. Setting docXML to Nothing there clears only
        ' the local variable, not the value already returned.
        PopulateVarsTable = docXML

CleanUp:
        'Clean Up
        pDataTable = Nothing
        pDataFC = Nothing

        pVarsTable = Nothing
        pRow = Nothing
        pRowBuf = Nothing
        pn = Nothing
        docXML = Nothing
        al = Nothing
        ' FinalReleaseComObject frees the COM cursors at once rather than leaving them open on the
        ' tables until garbage collection.
        If pVarCur IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pVarCur) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pVarCur)
        If pCursor IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        pVarCur = Nothing
        pCursor = Nothing
        pFeature = Nothing


        Exit Function
ErrorHandler:
        ' After the message, control resumes at CleanUp. The function then returns Nothing, and
        ' the ByRef totals keep whatever partial sums they had reached.
        MsgBox("Error in PopulateVarsTable. Error Number: " & Err.Number & ". Error Description: " & Err.Description, MsgBoxStyle.Information, "Populate A Plan Table")
        Resume CleanUp
    End Function


    Public Sub populateTreeView2(ByRef tvwTreeView As System.Windows.Forms.TreeView, ByRef anImageList As System.Windows.Forms.ImageList, ByRef pDocXML As XmlDocument)
        ' The tree has two levels. Each child of the document element becomes a category node, and
        ' each of its children becomes a variable node. Categories with status OFF, in any case,
        ' are skipped together with all their variables.
        Dim sImageKeyClose As String
        sImageKeyClose = "Close"

        Dim sImageKeyTable As String
        sImageKeyTable = "Table"

        tvwTreeView.ImageList = anImageList

        ' clean node
        tvwTreeView.Nodes.Clear()

        ' currentNode and ivar are declared Object, so getAttribute, firstChild and nextSibling
        ' are late-bound calls resolved on the XML nodes at run time.
        Dim currentNode As Object
        Dim ilen As Integer
        Dim n As Integer
        Dim ivar As Object
        Dim nVar As Integer
        Dim current_att As String
        Dim var_att As String
        Dim status As String
        Dim optional_att As String
        Dim varnode As System.Windows.Forms.TreeNode
        Dim newnode As System.Windows.Forms.TreeNode

        currentNode = pDocXML.DocumentElement
        ilen = currentNode.ChildNodes.Count

        n = 0
        currentNode = currentNode.firstChild
        ' Populate TreeView
        While (n < ilen)

            current_att = currentNode.getAttribute("name")
            status = currentNode.getAttribute("status")

            If UCase(status) <> "OFF" Then
                ' Add Category
                newnode = tvwTreeView.Nodes.Add(current_att, current_att, sImageKeyClose)

                newnode.Tag = "set"

                ivar = currentNode.firstChild
                nVar = 0
                ' The loop runs ChildNodes.Count times but only advances ivar while it is not
                ' Nothing.
                While nVar < currentNode.ChildNodes.Count
                    If Not ivar Is Nothing Then
                        var_att = ivar.getAttribute("name")
                        status = ivar.getAttribute("status")
                        optional_att = ivar.getAttribute("optional")

                        If tvwTreeView.CheckBoxes = True Then
                            ' With checkboxes on, every variable is listed. It is checked when
                            ' status is ON, and shown red with Tag "Required" when optional is N.
                            varnode = tvwTreeView.Nodes.Find(current_att, True)(0).Nodes.Add(var_att, var_att, sImageKeyTable)

                            If UCase(status) = "ON" Then
                                varnode.Checked = True
                            End If
                            If UCase(optional_att) = "N" Then
                                varnode.ForeColor = Color.Red
                                varnode.Tag = "Required"
                            End If
                        Else
                            If UCase(status) = "ON" Then
                                ' Without checkboxes, only variables with status ON are added. The
                                ' parent is found again by key with a recursive search and the
                                ' first match is taken, so if two categories share a name, all
                                ' their variables go under the first.
                                varnode = tvwTreeView.Nodes.Find(current_att, True)(0).Nodes.Add(var_att, var_att, sImageKeyTable)
                            End If
                        End If


                        ivar = ivar.nextSibling
                    End If
                    nVar = nVar + 1
                End While
            End If
            n = n + 1
            currentNode = currentNode.nextSibling ' To be able to process next category
        End While

    End Sub

    'RETURN SINGLE CHARACTER DESIGNATING PLAN GEOG TYPE
    Public Function ReturnPlanGeogTypeChar(ByVal sPlanType As String) As String

        ' The match is exact and case-sensitive. "state", like any unknown type, falls to the
        ' default "O".
        Select Case sPlanType
            Case "State"
                Return "S"
            Case "Regional"
                Return "R"
            Case "County"
                Return "C"
            Case "Place"
                Return "P"
            Case Else
                Return "O"
        End Select

    End Function


    'INSERTS A RECORD INTO THE PLAN GEOG DATA TABLE
    Public Sub InsertPolyFeature(ByRef pFeatcls As ESRI.ArcGIS.Geodatabase.IFeatureClass, ByRef pFeatCur As ESRI.ArcGIS.Geodatabase.IFeatureCursor, ByVal nDistID As Integer, ByRef pPoly As ESRI.ArcGIS.Geometry.IPolygon)

        Dim pFeatBuf As ESRI.ArcGIS.Geodatabase.IFeatureBuffer
        ' The caller owns the insert cursor. This only queues one feature, so flushing or
        ' releasing the cursor stays with the caller.
        pFeatBuf = pFeatcls.CreateFeatureBuffer
        pFeatBuf.Shape = pPoly

        pFeatBuf.Value(pFeatBuf.Fields.FindField("DIST_ID")) = nDistID
        ' District id 0 is named Unassigned. Any other id is named D plus the id; for example, 12
        ' gives D12.
        If nDistID = 0 Then
            pFeatBuf.Value(pFeatBuf.Fields.FindField("DIST_NAME")) = "Unassigned"
        Else
            pFeatBuf.Value(pFeatBuf.Fields.FindField("DIST_NAME")) = "D" & CStr(nDistID)
        End If
        pFeatCur.InsertFeature(pFeatBuf)

        'CleanUp
        pFeatBuf = Nothing

    End Sub

    'INSERTS A RECORD INTO THE PLAN DXVARS TABLE
    Public Sub InsertRowIntoDXVars(ByRef pTable As ESRI.ArcGIS.Geodatabase.ITable, ByRef pCur As ESRI.ArcGIS.Geodatabase.ICursor, ByRef pPropSet As ESRI.ArcGIS.esriSystem.IPropertySet)
        ' The property set must hold DXVAR, TYPE, STATUS, DESCRIPTION and SQLPART keys. The
        ' handler re-raises with the same number, source and description, so the caller sees the
        ' original error.
        On Error GoTo ErrorHandler
        Dim pRowBuf As ESRI.ArcGIS.Geodatabase.IRowBuffer
        pRowBuf = pTable.CreateRowBuffer

        ' Fields are looked up by name. Any failure is raised to the caller, leaving the row
        ' uninserted.
        pRowBuf.Value(pRowBuf.Fields.FindField("DXVAR")) = pPropSet.GetProperty("DXVAR")
        pRowBuf.Value(pRowBuf.Fields.FindField("TYPE")) = pPropSet.GetProperty("TYPE")
        pRowBuf.Value(pRowBuf.Fields.FindField("STATUS")) = pPropSet.GetProperty("STATUS")
        pRowBuf.Value(pRowBuf.Fields.FindField("DESCRIPTION")) = pPropSet.GetProperty("DESCRIPTION")
        pRowBuf.Value(pRowBuf.Fields.FindField("SQLPART")) = pPropSet.GetProperty("SQLPART")

        ' The row goes through the caller's cursor, so whether it is buffered depends on how that
        ' cursor was opened.
        pCur.InsertRow(pRowBuf)

        'CleanUp
        pRowBuf = Nothing

        Exit Sub
ErrorHandler:
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

    'RETURN THE PATH FROM THE RAW FILE PATH
    Public Sub SplitPath(ByVal sFilePath As String, ByRef sFileFolder As String, ByRef sBaseName As String, ByVal bWithExt As Boolean)
        ' Results come back through the ByRef arguments. For C:\plans\a.dgpf, the folder is
        ' C:\plans and the base name is a, or a.dgpf when bWithExt is True. GetDirectoryName
        ' returns the folder without a trailing backslash, and returns Nothing for a root such as
        ' C:\.
        If bWithExt = False Then
            sBaseName = System.IO.Path.GetFileNameWithoutExtension(sFilePath)  'INITIALIZE PART 1
        Else
            sBaseName = System.IO.Path.GetFileName(sFilePath)  'INITIALIZE WITH EXTENSION
        End If
        sFileFolder = System.IO.Path.GetDirectoryName(sFilePath)   'INITIALIZE IT TO CORRESPOND TO A STRING VARIABLE
    End Sub


    Public Function GetFilePathName(ByRef sPath As String, ByRef iOption As Short) As String
        Dim nLoc As Integer
        Dim sFileName As String
        Dim sFilePath As String

        ' With no backslash, nLoc is 0, the folder is "" and the file is the whole path. For
        ' example, "C:\data\plan.mdb" gives folder "C:\data" and file "plan.mdb".
        nLoc = InStrRev(sPath, "\")
        sFileName = Right(sPath, Len(sPath) - nLoc)
        sFilePath = Left(sPath, Max(nLoc - 1, 0))
        ' iOption 0 selects the folder, and any other value selects the file name. A trailing
        ' backslash gives an empty file name: C:\data\ yields file "" and folder C:\data.
        If iOption = 0 Then '//Folder OR path
            GetFilePathName = sFilePath
        Else
            GetFilePathName = sFileName
        End If

    End Function

    Public Function ExtractFileFromBlobField(ByVal sFileName As String, ByRef pRow As ESRI.ArcGIS.Geodatabase.IRow, ByVal sBlobFieldName As String) As XmlDocument

        On Error GoTo ErrorHandler
        '/Creates a file from the blob data stored in the value of the table field with name sBlobFieldName
        Dim pMemoryBlobStream As ESRI.ArcGIS.esriSystem.IMemoryBlobStream
        ' The field value is taken as a memory blob stream and written to sFileName on disk, where
        ' the file stays after the call. That file is then parsed as XML.
        pMemoryBlobStream = pRow.Value(pRow.Fields.FindField(sBlobFieldName))

        'Save to file
        pMemoryBlobStream.SaveToFile(sFileName)
        pMemoryBlobStream = Nothing

        'RETURN XML AS XMLDOC
        Dim xml As XmlDocument
        xml = New XmlDocument()
        xml.Load(sFileName)
        ExtractFileFromBlobField = xml

        'CleanUP
        xml = Nothing
        Exit Function
ErrorHandler:

        ' On any error, such as a null blob or a file that is not well-formed XML, the message is
        ' shown and Nothing is returned.
        MsgBox("Error in ExtractFileFromBlobField. Error Number: " & Err.Number & ". Error Description: " & Err.Description, MsgBoxStyle.Information, "Extract A File From A Blob Field")
    End Function

    'GET THE NEXT ID NUM TO BE USED FOR A NEW DX DISTRICTING PLAN
    Public Function GetNewIDNumer(ByRef pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace, ByVal sTableName As String, ByVal sFldName As String) As Integer
        ' The first column of the first row serves as a counter. For an empty table, a row holding
        ' 0 is inserted and 0 is returned. Otherwise the stored value plus one is written back and
        ' returned; for example, stored 41 gives 42, and the next call gives 43.
        On Error GoTo ErrorHandler

        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable
        pTable = pFWS.OpenTable(sTableName)

        Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor
        pCursor = pTable.Search(Nothing, False)
        Dim pCursorIns As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pRow As ESRI.ArcGIS.Geodatabase.IRow

        pRow = pCursor.NextRow
        Dim pRowBuf As ESRI.ArcGIS.Geodatabase.IRowBuffer
        Dim nNextID As Integer
        If pRow Is Nothing Then
            ' This is a buffered insert cursor; it is released in the cleanup below.
            pCursorIns = pTable.Insert(True)
            pRowBuf = pTable.CreateRowBuffer()
            pRowBuf.Value(0) = 0
            pCursorIns.InsertRow(pRowBuf)
        Else
            nNextID = pRow.Value(0)
            nNextID = nNextID + 1
            ' The search cursor is released before the update cursor opens, so only one cursor is
            ' open on the table during the update.
            If pCursor IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
            pCursor = pTable.Update(Nothing, False)
            pRow = pCursor.NextRow
            pRow.Value(0) = nNextID
            pCursor.UpdateRow(pRow)

        End If
        GetNewIDNumer = nNextID

        'Clean up
        If pCursor IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        If pCursorIns IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pCursorIns) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursorIns)


        pTable = Nothing
        pCursor = Nothing
        pCursorIns = Nothing
        pRow = Nothing
        pRowBuf = Nothing

        Exit Function
' Any error returns the Integer default 0 with no message, the same value as the empty-table case.
ErrorHandler:


    End Function

    Public Function RecordWithNameExists(ByRef pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace, ByVal sTableName As String, ByVal sFldName As String, ByVal sInVal As String) As Boolean
        ' Every row is scanned in turn, comparing the field's value with sInVal without case, and
        ' the scan stops at the first match. Null values are skipped, and an empty table gives
        ' False. Numbers are compared as text after UCase, so a stored 5 matches "5". Any error
        ' also returns False.
        On Error GoTo ErrorHandler
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable
        Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pRow As ESRI.ArcGIS.Geodatabase.IRow

        Dim bExists As Boolean

        bExists = False

        pTable = pFWS.OpenTable(sTableName)
        pCursor = pTable.Search(Nothing, True)
        pRow = pCursor.NextRow
        If pRow Is Nothing Then
            bExists = False
        Else
            Dim val As Object
            While (Not pRow Is Nothing)
                val = pRow.Value(pRow.Fields.FindField(sFldName))
                If Not IsDBNull(val) Then
                    If UCase(val) = UCase(sInVal) Then
                        bExists = True
                        Exit While
                    End If
                End If
                pRow = pCursor.NextRow
            End While
        End If
        RecordWithNameExists = bExists

        'Clean Up
        If pCursor IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        pTable = Nothing
        pCursor = Nothing
        pRow = Nothing

        Exit Function
ErrorHandler:

    End Function

    Public Function DestroyNode(ByRef pGxObj As ESRI.ArcGIS.Catalog.IGxObject, ByRef pGxContainerObj As ESRI.ArcGIS.Catalog.IGxObjectContainer) As Boolean
        ' Detach runs before DeleteChild. True is set only after both calls complete; an exception
        ' from either one propagates to the caller instead.
        DestroyNode = False

        pGxObj.Detach()
        pGxContainerObj.DeleteChild(pGxObj)

        DestroyNode = True

    End Function

    'RETURN A DXM FOLDER BASED ON COLLOCATED DXM FOLDER
    Public Function GetDXMFolder(ByVal sPath As String) As String
        ' The folder sits next to the plan file and is named after the plan's base name plus
        ' g_sDXMSuffix. For C:\plans\a.dgpf, it is C:\plans\a followed by the suffix.
        Dim sPlanFolder As String
        sPlanFolder = Nothing
        Dim sPlanBaseName As String
        sPlanBaseName = Nothing

        SplitPath(sPath, sPlanFolder, sPlanBaseName, False)
        sPlanBaseName = sPlanBaseName & g_sDXMSuffix
        ' Path.Combine adds a separator only when one is missing, so this line leaves exactly one
        ' backslash between folder and name.
        If Not sPlanFolder.EndsWith("\") Then sPlanFolder = sPlanFolder & "\"
        Dim sDXMFolder As String
        sDXMFolder = System.IO.Path.Combine(sPlanFolder, sPlanBaseName)

        ' CreateDirectory also builds any missing parent folders. Repeated calls return the same
        ' path without changing anything.
        If Not System.IO.Directory.Exists(sDXMFolder) Then
            System.IO.Directory.CreateDirectory(sDXMFolder)
        End If
        Return sDXMFolder

    End Function

    'SETS SYMBOLOGY
    Public Sub SetSymbology(ByRef pDxProperties As esriDistGenDx.IDxProperties, ByRef pMxDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument, ByRef dxPlan As esriDistGenPlan.Plan)


        ' The plan is taken from the extension. Its symbology type, fill type and label setting
        ' are pushed onto the plan layer's renderer, the first label class is pointed at the
        ' district name field, and the map is redrawn.
        Dim pDxExt As esriDistGenDx.IDxExtension = pDxProperties
        Dim pPlan As esriDistGenPlan.IPlan = pDxExt.Plan


        Dim pGeoFL As ESRI.ArcGIS.Carto.IGeoFeatureLayer
        Dim pFL As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pPlanRenderer As esriDistGenDx.IPlanRenderer
        Dim pLRend As esriDistGenDx.ILabelRenderer
        Dim pTxtSym As ESRI.ArcGIS.Display.ITextSymbol
        Dim pAProps As ESRI.ArcGIS.Carto.IAnnotateLayerProperties
        Dim pEngLayProps As ESRI.ArcGIS.Carto.ILabelEngineLayerProperties
        Dim pAPC As ESRI.ArcGIS.Carto.IAnnotateLayerPropertiesCollection
        Dim pFeatClass As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim sDistNameFld As String
        Dim pPlanProps As esriDistGenPlan.IPlanProperties
        Dim pApp As ESRI.ArcGIS.Framework.IApplication = Nothing

        pPlanProps = pPlan

        ' pApp is Nothing here, so GetPlanGeographyLayer finds the running application through
        ' AppRef. The renderer cast below has no type check, so the layer must already carry the
        ' extension's plan renderer.
        pFL = GetPlanGeographyLayer(pApp, pPlanProps)
        pPlan = pPlanProps


        pGeoFL = pFL
        'Make sure fields are set on Renderer
        pPlanRenderer = pGeoFL.Renderer
        pPlanRenderer.SymbologyType = pDxProperties.SymbologyType
        pPlanRenderer.FillType = pDxProperties.FillType
        pPlanRenderer.DisplayLabels = pDxProperties.DistrictLabels
        pPlanRenderer.Update()

        '---SET SYMBOLOGY
        pLRend = New LabelRenderer
        pTxtSym = pLRend.GetLabelSymbol

        '---GET FEATURECLASS
        pFeatClass = pFL.FeatureClass
        ' DistrictNameField is used as an index into the feature class fields. The field's name is
        ' wrapped in brackets as a label expression; for example, DIST_NAME gives [DIST_NAME].
        sDistNameFld = pFeatClass.Fields.Field(pPlan.Districts.DistrictNameField).Name

        '---SET LABEL FIELD
        pAPC = pGeoFL.AnnotationProperties
        ' Only the first annotation class, at index 0, is changed; any other classes keep their
        ' settings.
        pAPC.QueryItem(0, pAProps, Nothing, Nothing)
        pEngLayProps = pAProps
        pEngLayProps.Expression = "[" & sDistNameFld & "]"

        'SET SYMBOL FOR LABELS
        pEngLayProps.Symbol = pTxtSym
        pAProps = pEngLayProps
        ' The class is always switched on. Whether labels actually show is then decided by the
        ' layer-level DisplayAnnotation below.
        pAProps.DisplayAnnotation = True

        'Set district labels
        If pDxProperties.DistrictLabels Then
            pGeoFL.DisplayAnnotation = True
        Else
            pGeoFL.DisplayAnnotation = False
        End If

        ' The geography and graphics phases of the whole view are redrawn, and UpdateContents
        ' refreshes the table of contents.
        pMxDoc.ActiveView.PartialRefresh(ESRI.ArcGIS.Carto.esriViewDrawPhase.esriViewGeography Or ESRI.ArcGIS.Carto.esriViewDrawPhase.esriViewGraphics, Nothing, Nothing)
        pMxDoc.UpdateContents()
        pPlanRenderer = Nothing
        pGeoFL = Nothing
        pDxExt = Nothing
        pPlan = Nothing
        pFL = Nothing

    End Sub

    'DETERMINES IF PLAN WITH DGPF PATH IS OPEN.  CONCURRENCY ON DGPF EDITING SESSIONS IS NOT ENABLED
    Public Function IsPlanOpen(ByVal sPlanPath As String) As Boolean
        Dim pAppRot As ESRI.ArcGIS.Framework.IAppROT
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
        Dim pExt As ESRI.ArcGIS.esriSystem.IExtension
        Dim pDxExt As esriDistGenDx.IDxExtension

        Dim i As Integer
        Dim bResult As Boolean

        bResult = False
        ' Every application in the running-object table is checked. Only ArcMap sessions that are
        ' not also Catalog applications count, and only when their extension's PGDBFile equals
        ' sPlanPath without case.
        pAppRot = New ESRI.ArcGIS.Framework.AppROT
        Dim nCount As Short
        For i = 0 To pAppRot.Count - 1
            pApp = pAppRot.Item(i)

            If TypeOf pApp Is ESRI.ArcGIS.ArcMapUI.IMxApplication And Not TypeOf pApp Is ESRI.ArcGIS.CatalogUI.IGxApplication Then
                pExt = pApp.FindExtensionByName("Generic Districting Extension")
                pDxExt = TryCast(pExt, esriDistGenDx.IDxExtension)
                If Not pDxExt Is Nothing Then
                    If UCase(pDxExt.PGDBFile) = UCase(sPlanPath) Then
                        nCount = nCount + 1
                        ' True needs a second match, so the plan must be open in at least two
                        ' ArcMap sessions; a single session gives False.
                        If nCount > 1 Then
                            bResult = True
                            Exit For
                        End If
                    End If

                End If
            End If
        Next
        IsPlanOpen = bResult


        'Cleanup
        pDxExt = Nothing

    End Function

    'DETERMINES IF PLAN WITH DGPF PATH IS OPEN.  CONCURRENCY ON DGPF EDITING SESSIONS IS NOT ENABLED
    Public Function IsOnePlanOpen(ByVal sPlanPath As String) As Boolean
        Dim pAppRot As ESRI.ArcGIS.Framework.IAppROT
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
        Dim pExt As ESRI.ArcGIS.esriSystem.IExtension
        Dim pDxExt As esriDistGenDx.IDxExtension
        Dim pPlanProps As esriDistGenPlan.IPlanProperties

        Dim i As Integer
        Dim bResult As Boolean

        bResult = False
        ' This uses the same scan, but matches the plan's PlanWorkspacePath and has no
        ' IGxApplication exclusion.
        pAppRot = New ESRI.ArcGIS.Framework.AppROT
        Dim nCount As Short
        For i = 0 To pAppRot.Count - 1
            pApp = pAppRot.Item(i)

            If TypeOf pApp Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
                pExt = pApp.FindExtensionByName("Generic Districting Extension")
                pDxExt = pExt
                If Not pDxExt Is Nothing Then

                    pPlanProps = pDxExt.Plan

                    If Not pPlanProps Is Nothing Then
                        If UCase(pPlanProps.PlanWorkspacePath) = UCase(sPlanPath) Then
                            nCount = nCount + 1

                            ' nCount is already above 0 after the first increment, so a single
                            ' matching ArcMap session is enough for True.
                            If nCount > 0 Then

                                bResult = True
                                Exit For
                            End If
                        End If
                    End If

                End If
            End If
        Next
        IsOnePlanOpen = bResult


        'Cleanup
        pDxExt = Nothing

    End Function

    'DETERMINES IF PLAN WITH DGPF PATH AND NAME IS BEING EDITED
    Public Function IsPlanBeingEdited(ByVal sPlanPath As String, ByVal sPlanName As String) As Boolean
        Dim pAppRot As ESRI.ArcGIS.Framework.IAppROT
        Dim pApp As ESRI.ArcGIS.Framework.IApplication
        Dim pExt As ESRI.ArcGIS.esriSystem.IExtension
        Dim pDxExt As esriDistGenDx.IDxExtension
        Dim pDxEdit As esriDistGenDx.IDxEdit
        Dim pPlanProps As esriDistGenPlan.IPlanProperties

        Dim i As Integer
        Dim bResult As Boolean

        bResult = False
        pAppRot = New ESRI.ArcGIS.Framework.AppROT
        ' A session counts only if its PGDBFile and plan name both match without case and its edit
        ' state is esriDxEditStateEditing. Any exception, such as a matching session with no plan
        ' making PlanName fail, shows the message and returns False.
        Try
            For i = 0 To pAppRot.Count - 1
                pApp = pAppRot.Item(i)

                If TypeOf pApp Is ESRI.ArcGIS.ArcMapUI.IMxApplication Then
                    pExt = pApp.FindExtensionByName("Generic Districting Extension")
                    pDxExt = TryCast(pExt, esriDistGenDx.IDxExtension)
                    If Not pDxExt Is Nothing Then
                        If UCase(pDxExt.PGDBFile) = UCase(sPlanPath) Then
                            pPlanProps = pDxExt.Plan
                            If UCase(sPlanName) = UCase(pPlanProps.PlanName) Then
                                pDxEdit = pDxExt
                                If pDxEdit.EditState = esriDxEditState.esriDxEditStateEditing Then
                                    bResult = True
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            IsPlanBeingEdited = bResult


            'Cleanup
            pDxExt = Nothing

        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
            Return False
        End Try
    End Function

    'RETURN THE DISTRICT NAME PREFIX
    Public Function DistNamePrefix(ByVal sCaption As String) As String

        ' After UCase the match ignores case. The full words map to their initial, and the
        ' two-letter codes AD, CD, ED and SD pass through unchanged. Anything else gives D, the
        ' same as DISTRICT.
        sCaption = UCase(sCaption)
        Select Case sCaption
            Case "DISTRICT"
                Return "D"
            Case "WARD"
                Return "W"
            Case "PRECINCT"
                Return "P"
            Case "REGION"
                Return "R"
            Case "AD"
                Return "AD"
            Case "CD"
                Return "CD"
            Case "ED"
                Return "ED"
            Case "SD"
                Return "SD"
            Case Else
                Return "D"
        End Select

    End Function

    ' CONFIRM CONTENTS IN A PLAN GEOGRAPHY FIELD ARE UNIQUE
    Public Function FieldUnique(ByVal pTable As ESRI.ArcGIS.Geodatabase.ITable, ByVal nFldIndex As Integer) As Boolean

        ' FieldUnique is already True before the scan; an error part-way through, such as a null
        ' value that cannot be a string key, sets it to False.
        On Error GoTo ErrorHandler

        ' Values seen so far are kept as dictionary keys, and the first repeat ends the scan with
        ' False; an empty table gives True. Each value becomes a string key through late
        ' conversion, so 5 and "5" count as duplicates.
        Dim pDict As System.Collections.Generic.Dictionary(Of String, String)
        pDict = New Dictionary(Of String, String)
        FieldUnique = True

        Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pRow As ESRI.ArcGIS.Geodatabase.IRow

        ' A recycling cursor is enough here, because each value is copied into the dictionary
        ' before the next row is read.
        pCursor = pTable.Search(Nothing, True)
        pRow = pCursor.NextRow

        Dim vFldVal As Object

        While Not pRow Is Nothing
            vFldVal = pRow.Value(nFldIndex)
            If Not pDict.ContainsKey(vFldVal) Then
                pDict.Add(vFldVal, vFldVal)
            Else
                FieldUnique = False
                Exit While
            End If

            pRow = pCursor.NextRow

        End While


        'CleanUp
        If pCursor IsNot Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(pCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        pCursor = Nothing
        pRow = Nothing
        pDict = Nothing

        Exit Function
ErrorHandler:
        FieldUnique = False

    End Function

    'UPDATES PLAN LAYERS WHEN A NEW FILE CAT IS ADDED
    Public Sub UpdatePlanRenderer(ByVal sCategory As String, ByRef pDxProperties As esriDistGenDx.IDxProperties, ByRef dxPlan As esriDistGenPlan.Plan, ByRef planProp As esriDistGenPlan.IPlanProperties)
        ' The plan geography layer is found and given the plan description. The district-name
        ' label expression is set through DisplayLabels, and category, symbology and fill type are
        ' applied when the renderer is a plan renderer. Any error leaves quietly at ErrorHandler,
        ' so the steps already done stay applied.
        On Error GoTo ErrorHandler

        Dim pDistExt As esriDistGenDx.IDxExtension = pDxProperties
        Dim pPlan As esriDistGenPlan.IPlan = dxPlan
        pDistExt = Nothing

        'Make sure fields are set on Renderer
        Dim pGeoFL As ESRI.ArcGIS.Carto.IGeoFeatureLayer
        Dim pFL As ESRI.ArcGIS.Carto.IFeatureLayer
        Dim pLayerGenProp As ESRI.ArcGIS.Carto.ILayerGeneralProperties
        Dim pPlanRenderer As esriDistGenDx.IPlanRenderer
        Dim pLRend As esriDistGenDx.ILabelRenderer
        Dim pTxtSym As ESRI.ArcGIS.Display.ITextSymbol
        Dim sDistNameFld As String
        Dim pPlanProps As esriDistGenPlan.IPlanProperties
        Dim pApp As ESRI.ArcGIS.Framework.IApplication = Nothing

        pPlanProps = pPlan


        ' pApp is Nothing, so the running application is found through AppRef. If no layer
        ' matches, the next use of pGeoFL fails and the method ends at the handler.
        pFL = GetPlanGeographyLayer(pApp, pPlanProps)
        pPlan = pPlanProps

        pGeoFL = pFL


        pLayerGenProp = pGeoFL
        pLayerGenProp.LayerDescription = planProp.PlanDescription

        'GET FEATURECLASS
        pFL = pGeoFL
        sDistNameFld = pFL.FeatureClass.Fields.Field(pPlan.Districts.DistrictNameField).Name

        '---SET SYMBOLOGY
        pLRend = New LabelRenderer
        pTxtSym = pLRend.GetLabelSymbol

        'SET LABELS
        DisplayLabels(pGeoFL, pTxtSym, "[" & sDistNameFld & "]")

        'Set symbology
        If TypeOf pGeoFL.Renderer Is esriDistGenDx.IPlanRenderer Then
            pPlanRenderer = pGeoFL.Renderer
            pPlanRenderer.Category = sCategory
            pPlanRenderer.SymbologyType = pDxProperties.SymbologyType
            pPlanRenderer.FillType = pDxProperties.FillType
            pPlanRenderer.Update()
        End If
        'CleanUp
        pPlan = Nothing
        pDistExt = Nothing
        pGeoFL = Nothing
        pFL = Nothing
        pPlanRenderer = Nothing
        pLRend = Nothing
        pTxtSym = Nothing

        Exit Sub
ErrorHandler:
    End Sub

    'displays labels
    Private Sub DisplayLabels(ByRef pFL As ESRI.ArcGIS.Carto.IFeatureLayer, ByRef pTextSymbol As ESRI.ArcGIS.Display.ISymbol, ByVal sExpression As String)

        Dim pAPC As ESRI.ArcGIS.Carto.IAnnotateLayerPropertiesCollection
        Dim pEngLayProps As ESRI.ArcGIS.Carto.ILabelEngineLayerProperties
        Dim pAProps As ESRI.ArcGIS.Carto.IAnnotateLayerProperties
        Dim pGeoFL As ESRI.ArcGIS.Carto.IGeoFeatureLayer
        pGeoFL = pFL


        ' A Nothing layer changes nothing. Otherwise, the first label class gets the expression
        ' and symbol, and layer labelling is switched on.
        If Not pFL Is Nothing Then
            'SET LABEL FIELD
            pAPC = pGeoFL.AnnotationProperties
            pAPC.QueryItem(0, pAProps, Nothing, Nothing)
            pEngLayProps = pAProps
            pEngLayProps.Expression = sExpression
            pAProps = pEngLayProps

            ' StrComp with text compare is positive when sExpression sorts after "Function"
            ' without case. Such expressions are marked non-simple and their class is switched on;
            ' all others are marked simple.
            If StrComp(sExpression, "Function", vbTextCompare) > 0 Then
                pEngLayProps.IsExpressionSimple = False
                pAProps.DisplayAnnotation = True
                Dim pOverposterProperties As IBasicOverposterLayerProperties
                pOverposterProperties = New BasicOverposterLayerPropertiesClass
            Else
                pEngLayProps.IsExpressionSimple = True
            End If
            'SET SYMBOL FOR LABELS
            pEngLayProps.Symbol = pTextSymbol
            pGeoFL.DisplayAnnotation = True
        End If


        'CleanUp
        pTextSymbol = Nothing
        pAPC = Nothing
        pAProps = Nothing
        pEngLayProps = Nothing
        pGeoFL = Nothing

    End Sub

    'GET THE GEOGRAPHY LAYER FOR A PLAN
    Public Function GetPlanGeographyLayer(ByRef pApp As ESRI.ArcGIS.Framework.IApplication, ByRef pPlanProps As esriDistGenPlan.IPlanProperties) As ESRI.ArcGIS.Carto.IFeatureLayer
        On Error GoTo ErrorHandler

        ' When pApp is Nothing, it is filled from AppRef for the running application. Because pApp
        ' is ByRef, the caller's variable receives that reference.
        If pApp Is Nothing Then
            Dim AppRefObj As Object = CreateObject("esriFramework.AppRef")
            pApp = AppRefObj
        End If

        Dim pDoc As ESRI.ArcGIS.ArcMapUI.IMxDocument
        pDoc = pApp.Document
        Dim pMap As ESRI.ArcGIS.Carto.IMap
        pMap = pDoc.FocusMap

        Dim i As Integer
        Dim pLayer As ESRI.ArcGIS.Carto.ILayer
        Dim pFeatCls As ESRI.ArcGIS.Geodatabase.IFeatureClass
        Dim pDataset As ESRI.ArcGIS.Geodatabase.IDataset
        Dim pFL As ESRI.ArcGIS.Carto.IFeatureLayer
        GetPlanGeographyLayer = Nothing
        ' Only the top-level layers of the focus map are checked. The first feature layer whose
        ' dataset name equals PlanGeogTable, ignoring case, is returned. If none matches, the
        ' result is Nothing.
        For i = 0 To pMap.LayerCount - 1
            pLayer = pMap.Layer(i)

            If TypeOf pLayer Is ESRI.ArcGIS.Carto.IFeatureLayer Then
                pFL = pLayer
                pFeatCls = pFL.FeatureClass

                If Not pFeatCls Is Nothing Then
                    pDataset = pFeatCls  'Dataset returns the name.
                    If UCase(pDataset.Name) = UCase(pPlanProps.PlanGeogTable) Then
                        GetPlanGeographyLayer = pFL
                        Exit For
                    End If
                End If
            End If
        Next


        'CleanUp
        pDoc = Nothing
        pMap = Nothing
        pLayer = Nothing
        pFeatCls = Nothing
        pDataset = Nothing
        pFL = Nothing


        Exit Function
ErrorHandler:
        ' On error the message is shown and whatever was assigned so far, normally Nothing, is
        ' returned.
        MsgBox("Error in GetPlanGeography. ", MsgBoxStyle.Information, "Plan Geography Layer")
    End Function


    'SET DISPLAY CAPTION
    Public Sub DisplayCaption(ByRef pApp As ESRI.ArcGIS.Framework.IApplication, ByRef planProps As esriDistGenPlan.IPlanProperties)
        ' The whole window caption is replaced; for plan Test1 it reads "Plan:  Test1" with two
        ' spaces.
        pApp.Caption = "Plan:  " & planProps.PlanName
    End Sub

    'RETURN FILE PATH THATUSES BACKLASHES (\ instead of \\) TO WORK WITH POSTGRES 9.0 LOCAL SERVER
    Public Function ConvertToRelativePath(ByVal sPath As String) As String
        'GET COMPUTER NAME
        Dim sComputerName As String
        ' A drive-letter path becomes a UNC path to this machine's administrative share, made by
        ' replacing the first colon with $. For C:\data\plan.mdb on machine PC1, the result is
        ' \\PC1\C$\data\plan.mdb.
        sComputerName = Environment.MachineName

        Dim sColon As String
        sColon = ":"

        Dim sDollar As String
        sDollar = "$" ' "$" Though confusing in code due to VB operator symbol, it really is \dollar in file path.  i.e. \q$\prjs\test.txt

        Dim iColon As Integer
        iColon = sPath.IndexOf(sColon) ' Location of colon after drive letter

        ' Paths without a colon, such as existing UNC paths, come back unchanged.
        If iColon < 0 Then 'no drive letter, just leave path
            Return sPath
        Else
            Dim sTempPath As String
            ' Substring(iColon + 1) keeps the backslash that followed the colon, so exactly one
            ' backslash separates the share from the first folder.
            sTempPath = sPath.Substring(0, iColon) & sDollar & sPath.Substring(iColon + sColon.Length)
            sPath = "\\" & sComputerName & "\" & sTempPath
            Return sPath
        End If

    End Function

End Module
