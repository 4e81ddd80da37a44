' Creates an Access-based plan workspace database and fills it with the DX tables.
' CreateDXWorkspace splits a full path into folder and database name and creates an empty database
' there. AddPlanWSAuxiliaryTables reopens that same path and adds the tables, so it must run after
' the database exists. Each table is described by a fresh FieldDefs list and built by
' CreateNewTable. The release table receives one row, and the three numbering tables are passed to
' GetNewIDNumer right after they are created.
Imports ESRI.ArcGIS.Geodatabase

Module modDXPlanWorkspace
    Public Sub CreateDXWorkspace(ByVal sPath As String)

        Dim sFol As String, sGDBName As String
        ' sFol and sGDBName receive the folder and the database name from SplitPath before Create
        ' uses them.
        Call SplitPath(sPath, sFol, sGDBName, True)

        Dim pWorkspaceFactory As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory
        pWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory()
        Dim pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
        Dim pWorkspaceName As ESRI.ArcGIS.Geodatabase.IWorkspaceName
        ' Only the database file is created; the returned workspace name is not opened or kept.
        pWorkspaceName = pWorkspaceFactory.Create(sFol, sGDBName, Nothing, 0)
        pWorkspaceFactory = Nothing
        pWorkspace = Nothing
        pWorkspaceName = Nothing

    End Sub

    Public Sub AddPlanWSAuxiliaryTables(ByVal sPath As String)
        Dim pWSFact As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory
        pWSFact = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory()
        Dim pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
        ' Opens the database made by CreateDXWorkspace. The path must point at an existing
        ' database.
        pFWS = pWSFact.OpenFromFile(sPath, 0)

        ' Generate a version of the DX_RELEASE so that this document can be deciphered
        Call GenerateDXReleaseTable(pFWS)

        'Setup the additional DX Tables (Using Access)
        Dim pFldDefCol As FieldDefs
        ' Each field is added with a name, a type and a width. A new FieldDefs is made for every
        ' table, so no fields carry over from the previous table.
        pFldDefCol = New FieldDefs
        pFldDefCol.Add("SG_NAME_ID", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("SG_NAME", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SG_DESC", esriFieldType.esriFieldTypeString, 50)
        pFldDefCol.Add("SG_TABNAME", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SG_COLNAME", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SG_COLTYPE", esriFieldType.esriFieldTypeSmallInteger, 1)
        pFldDefCol.Add("SG_COLWIDTH", esriFieldType.esriFieldTypeInteger, 4)
        pFldDefCol.Add("UNIV_COL", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("OPTI_COL", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SUM_UNIV", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("SUM_OPTI", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("VARSXML", esriFieldType.esriFieldTypeBlob, 256)
        pFldDefCol.Add("FEATURES", esriFieldType.esriFieldTypeInteger, 10)
        Call CreateNewTable("DX_SG", pFWS, pFldDefCol)

        pFldDefCol = New FieldDefs
        pFldDefCol.Add("SA_NAME_ID", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("SA_NAME", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SA_DESC", esriFieldType.esriFieldTypeString, 50)
        pFldDefCol.Add("SA_TABNAME", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SA_COLNAME", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SA_COLTYPE", esriFieldType.esriFieldTypeSmallInteger, 1)
        pFldDefCol.Add("UNIV_COL", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("OPTI_COL", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SUM_UNIV", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("SUM_OPTI", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("VARSXML", esriFieldType.esriFieldTypeBlob, 256)
        Call CreateNewTable("DX_SA", pFWS, pFldDefCol)

        pFldDefCol = New FieldDefs
        ' DX_PLAN_DATA repeats the SG_NAME_ID and SA_NAME_ID columns that head DX_SG and DX_SA.
        pFldDefCol.Add("PLAN_ID", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("PLAN_NAME", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("SG_NAME_ID", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("SA_NAME_ID", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("DX_VAR_TAB", esriFieldType.esriFieldTypeString, 25)
        pFldDefCol.Add("DATE_CREATED", esriFieldType.esriFieldTypeDate, 25)
        pFldDefCol.Add("PLAN_XML", esriFieldType.esriFieldTypeBlob, 256)
        pFldDefCol.Add("PLAN_WS_PATH", esriFieldType.esriFieldTypeString, 100)
        pFldDefCol.Add("NUMBER_DIST", esriFieldType.esriFieldTypeInteger, 10)
        Call CreateNewTable("DX_PLAN_DATA", pFWS, pFldDefCol)

        pFldDefCol = New FieldDefs
        pFldDefCol.Add("DIST_ID", esriFieldType.esriFieldTypeInteger, 10)
        Call CreateNewTable("DX_CurrentDistrict", pFWS, pFldDefCol)

        pFldDefCol = New FieldDefs
        pFldDefCol.Add("DIST_ID", esriFieldType.esriFieldTypeInteger, 10)
        pFldDefCol.Add("Name", esriFieldType.esriFieldTypeString, 10)
        pFldDefCol.Add("Description", esriFieldType.esriFieldTypeString, 50)
        Call CreateNewTable("DX_Districts", pFWS, pFldDefCol)

        pFldDefCol = New FieldDefs
        pFldDefCol.Add("PLAN_NUMBER", esriFieldType.esriFieldTypeInteger, 10)
        Call CreateNewTable("DX_PLAN_NUMBER", pFWS, pFldDefCol)
        ' Each numbering table has one integer column and is passed to GetNewIDNumer, by table and
        ' column name, as soon as it is created.
        Call GetNewIDNumer(pFWS, "DX_PLAN_NUMBER", "PLAN_NUMBER")

        pFldDefCol = New FieldDefs
        pFldDefCol.Add("SG_NUMBER", esriFieldType.esriFieldTypeInteger, 10)
        Call CreateNewTable("DX_SG_NUMBER", pFWS, pFldDefCol)
        Call GetNewIDNumer(pFWS, "DX_SG_NUMBER", "SG_NUMBER")

        pFldDefCol = New FieldDefs
        pFldDefCol.Add("SA_NUMBER", esriFieldType.esriFieldTypeInteger, 10)
        Call CreateNewTable("DX_SA_NUMBER", pFWS, pFldDefCol)
        Call GetNewIDNumer(pFWS, "DX_SA_NUMBER", "SA_NUMBER")

        pWSFact = Nothing
        pFWS = Nothing
        pFldDefCol = Nothing

    End Sub

    Private Sub GenerateDXReleaseTable(ByRef pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)

        Dim pFldDefCol As FieldDefs
        Dim pTable As ESRI.ArcGIS.Geodatabase.ITable
        Dim pCur As ESRI.ArcGIS.Geodatabase.ICursor
        Dim pRB As ESRI.ArcGIS.Geodatabase.IRowBuffer

        pFldDefCol = New FieldDefs
        pFldDefCol.Add("MAJOR", esriFieldType.esriFieldTypeSmallInteger, 10)
        pFldDefCol.Add("MINOR", esriFieldType.esriFieldTypeSmallInteger, 10)
        pFldDefCol.Add("BUGFIX", esriFieldType.esriFieldTypeSmallInteger, 10)
        pFldDefCol.Add("DESCRIPTION", esriFieldType.esriFieldTypeString, 96)
        pFldDefCol.Add("RELEASE", esriFieldType.esriFieldTypeInteger, 10)
        Call CreateNewTable("DX_RELEASE", pFWS, pFldDefCol)

        'setup the fields for the Release Table
        pTable = pFWS.OpenTable("DX_RELEASE")
        ' Insert(True) returns a buffered insert cursor, so the row may reach the table only on
        ' Flush; that is why Flush follows InsertRow.
        pCur = pTable.Insert(True)
        pRB = pTable.CreateRowBuffer

        ' Each value is placed by FindField on the buffer's own fields, so it does not depend on
        ' column order. The table receives exactly one release row.
        pRB.Value(pRB.Fields.FindField("MAJOR")) = 4
        pRB.Value(pRB.Fields.FindField("MINOR")) = 0
        pRB.Value(pRB.Fields.FindField("BUGFIX")) = 0
        pRB.Value(pRB.Fields.FindField("DESCRIPTION")) = "Build 0029, 06/18/2021"
        pRB.Value(pRB.Fields.FindField("RELEASE")) = 40001
        Try
            pCur.InsertRow(pRB)

            pCur.Flush()
        Finally
            If Not pCur Is Nothing Then
                ' Frees the COM cursor now instead of waiting for garbage collection, also when
                ' the insert or the flush fails.
                If System.Runtime.InteropServices.Marshal.IsComObject(pCur) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCur)
            End If
        End Try
        pFldDefCol = Nothing
        pTable = Nothing
        pCur = Nothing
        pRB = Nothing

    End Sub

End Module
