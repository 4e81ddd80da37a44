' Lets the user pick a plan workspace and delete one source geography or source attribute from it,
' along with its data. FormType ("REMOVESG" or "REMOVESA") picks the table, field names and
' wording. The form reads FormType and App each time it activates, so set both before showing it.
' Browsing opens the workspace, and PopulateSourceDataName lists the sources that no row of
' DX_PLAN_DATA refers to, storing the source table and field indexes in fields. OK then finds the
' chosen name in that table, deletes its feature class or table and any variables table, and
' removes its row.
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Friend Class frmRemoveSource
    Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Source table (DX_SG or DX_SA) opened by PopulateSourceDataName; cmdOK_Click searches it and
    ''' deletes the chosen source's rows from it.
    ''' </summary>
    Private m_pTable As ITable
    Private m_sWSPath As String
    ' True until OK has removed a source, so closing the form any other way reports a cancel.
    Private m_bCancel As Boolean = True
	Private m_sFormType As String
    Private m_pFWS As IFeatureWorkspace
    Private m_pWorkspace As IWorkspace
    ''' <summary>
    ''' Field names and matching indexes set by PopulateSourceDataName; cmdOK_Click reuses the
    ''' indexes, so it needs a workspace to have been browsed first.
    ''' </summary>
    Private m_sNameIDFld As String, m_sNameFld As String
    Private m_nNameIDFld As Integer, m_nNameFld As Integer
    Private m_sSourceTableName As String
    ''' <summary>
    ''' Wording and the variables-table prefix for the current FormType, used in messages and to
    ''' build names.
    ''' </summary>
    Private m_sSourceType As String, m_sTitle As String, m_sVarPrefix As String
    Private m_sSourceDataNameFld As String

    ''' <summary>
    ''' Plan properties fetched on each activation; the browse handler reads and updates its stored
    ''' workspace path.
    ''' </summary>
    Private m_pDxExtension As esriDistGenDx.IDxExtension
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    Private m_bFoundOnActivate As Boolean

    Private Const c_sModuleFileName As String = "C:\Prjs\AIDistricting\Source\PlanFactory\frmRemoveSource.frm"

    Public WriteOnly Property FormType() As String
        Set(ByVal Value As String)
            m_sFormType = Value
        End Set
    End Property

    Public ReadOnly Property PlanWSPath() As String
        Get
            PlanWSPath = m_sWSPath
        End Get
    End Property

    Public ReadOnly Property CancelForm() As Boolean
        Get
            CancelForm = m_bCancel
        End Get
    End Property

    Public WriteOnly Property App() As ESRI.ArcGIS.Framework.IApplication
        Set(ByVal Value As ESRI.ArcGIS.Framework.IApplication)
            m_pApp = Value
        End Set
    End Property

	Private Sub cmdBrowsePWS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowsePWS.Click
		On Error GoTo ErrHandler
        Dim pDialog As IGxDialog
        Dim pObjFilter As IGxObjectFilter
        Dim pEnum As IEnumGxObject
        Dim pName As IName
        Dim pObj As IGxObject
        Dim pGxPlanDBObject As GxPlanDBObject
        Dim sTemp As String = Nothing

        pObjFilter = New GxPlanDBFilter
        pDialog = New GxDialog
        pDialog.ObjectFilter = pObjFilter
        pDialog.Title = "Browse Plan Workspace"

        ' Only the first selected object is used, and only if the dialog returns True.
        If pDialog.DoModalOpen(Me.Handle.ToInt32, pEnum) Then
            pEnum.Reset()
            pObj = pEnum.Next
            pName = pObj.InternalObjectName
            ' Only a workspace name is accepted; any other pick just shows an error message.
            If TypeOf pObj.InternalObjectName Is IWorkspaceName Then
                m_pWorkspace = pName.Open
                If m_pWorkspace IsNot Nothing Then
                    If TypeOf pObj Is GxPlanDBObject Then
                        pGxPlanDBObject = pObj
                        sTemp = pGxPlanDBObject.CurrentPath
                    End If
                    ' The text box takes the first non-empty path of three: the workspace
                    ' PathName, then the plan object's CurrentPath, then the path already stored
                    ' on the extension.
                    If Len(m_pWorkspace.PathName) > 0 Then
                        txtPlanWorkspace.Text = m_pWorkspace.PathName
                    Else
                        If Len(sTemp) > 0 Then
                            txtPlanWorkspace.Text = sTemp
                        Else
                            If Len(m_pDxExtension.PGDBFile) > 0 Then
                                txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                            End If
                        End If
                    End If
                    ' PopulateSourceDataName opens its tables through m_pFWS, so this must be set
                    ' before the call.
                    m_pFWS = m_pWorkspace
                    PopulateSourceDataName()
                    ' Stores the chosen path on the extension so the next browse can fall back to
                    ' it.
                    If m_pDxExtension IsNot Nothing Then
                        If Len(m_pWorkspace.PathName) > 0 Then
                            m_pDxExtension.PGDBFile = m_pWorkspace.PathName
                        Else
                            If Len(txtPlanWorkspace.Text) > 0 Then
                                m_pDxExtension.PGDBFile = txtPlanWorkspace.Text
                            End If
                        End If
                    End If
                End If
            Else
                MsgBox("Error opening plan workspace.")
            End If
        End If
        GoTo ExitSub
ErrHandler: 
        MsgBox("Error in cmdBrowsePWS_Click. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Click Event")
ExitSub:
        pDialog = Nothing
        pObjFilter = Nothing
        pEnum = Nothing
        pName = Nothing
        pGxPlanDBObject = Nothing
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_bCancel = True
		Me.Close()
	End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim pCursor As ICursor
        Dim sSource As String
        Dim pQueryFilter As IQueryFilter
        Dim pRow As IRow
        Dim sTableName As String, sAttrTableName As String
        Dim pAttrTable As ITable
        Dim nID As Integer, sSourceDataName As String
        Dim oVarTable As Object

        On Error GoTo ErrHandler
        sAttrTableName = Nothing
        If Len(txtPlanWorkspace.Text) = 0 Then
            MsgBox("Please specify a plan workspace.", MsgBoxStyle.Information, m_sTitle)
            Exit Sub
        End If

        m_bCancel = False

        sSource = cbxSource.Text
        If Len(sSource) = 0 Then
            MsgBox("No " & m_sSourceType & " selected.", MsgBoxStyle.Information, m_sTitle)
            Exit Sub
        End If

        pQueryFilter = New QueryFilter
        pQueryFilter.SubFields = "*"
        If Len(sSource) Then
            ' Single quotes are doubled so the name stays one SQL literal, e.g. O'Neil becomes
            ' SG_NAME = 'O''Neil'.
            pQueryFilter.WhereClause = m_sNameFld & " = '" & Replace(sSource, "'", "''") & "'"
            pCursor = m_pTable.Search(pQueryFilter, False)
            pRow = pCursor.NextRow
            If pRow IsNot Nothing Then
                ' m_nNameIDFld was found by PopulateSourceDataName in the same table that m_pTable
                ' refers to.
                nID = pRow.Value(m_nNameIDFld)
                sSourceDataName = pRow.Value(pRow.Fields.FindField(m_sSourceDataNameFld))
                ' Deletes the source's own dataset by the name in SG_TABNAME or SA_TABNAME.
                ' RemoveObject shows its own error and returns, so the steps below still run if
                ' that delete fails.
                If m_sFormType = "REMOVESG" Then
                    RemoveObject("FEATURECLASS", sSourceDataName, m_pWorkspace)
                ElseIf m_sFormType = "REMOVESA" Then
                    RemoveObject("TABLE", sSourceDataName, m_pWorkspace)
                End If
                ' An empty or null UNIV_COL means the source has no variables table. Otherwise the
                ' name is the prefix plus the ID, e.g. "DX_VARS_SG_" with ID 7 gives
                ' "DX_VARS_SG_7".
                oVarTable = pRow.Value(pRow.Fields.FindField("UNIV_COL"))
                If Not IsDBNull(oVarTable) Then
                    If Len(CStr(oVarTable)) > 0 Then sAttrTableName = m_sVarPrefix & nID
                End If
                If Len(sAttrTableName) > 0 Then RemoveObject("TABLE", sAttrTableName, m_pWorkspace)
                ' Deletes every row with this name, not just the one read above, using the same
                ' filter.
                m_pTable.DeleteSearchedRows(pQueryFilter)
            End If
        End If
        Me.Close()

        GoTo ExitSub
ErrHandler:
        MsgBox("Error in cmdOK_Click. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Click Event")
ExitSub:
        ' Releases the non-recycling cursor at once rather than leaving it for garbage collection.
        If pCursor IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        pQueryFilter = Nothing
        pCursor = Nothing
        pRow = Nothing
    End Sub

    ''' <summary>
    ''' Builds a dataset name of the requested kind that points at the given workspace, then deletes
    ''' the dataset by name. An object type other than TABLE or FEATURECLASS leaves pDSName empty,
    ''' so setting its workspace raises an error that the Catch shows.
    ''' </summary>
    Private Sub RemoveObject(ByVal sObjectType As String, ByVal sObjectName As String, ByRef pWorkspace As IWorkspace)
        Dim pTableName As ITableName
        Dim pFCName As IFeatureClassName
        Dim pDSName As IDatasetName

        Try
            pFCName = New FeatureClassName
            pTableName = New TableName
            If UCase(sObjectType) = "TABLE" Then
                pDSName = pTableName
            ElseIf UCase(sObjectType) = "FEATURECLASS" Then
                pDSName = pFCName
            End If
            Dim pFWSManage As IFeatureWorkspaceManage
            Dim pWSName As IWorkspaceName
            Dim pDataset As IDataset = pWorkspace
            ' The workspace's FullName gives the workspace name object that the dataset name must
            ' carry for DeleteByName to find it.
            pWSName = pDataset.FullName
            pDSName.WorkspaceName = pWSName
            pDSName.Name = sObjectName
            pFWSManage = pWorkspace
            If pDSName IsNot Nothing Then pFWSManage.DeleteByName(pDSName)

            pTableName = Nothing
            pFCName = Nothing
            pDSName = Nothing
            pFWSManage = Nothing
            pWSName = Nothing
            pDataset = Nothing
        Catch ex As Exception
            MsgBox("Error in RemoveObject. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Remove Object")
        End Try
    End Sub

    Private Sub frmRemoveSource_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        If m_sFormType = "REMOVESG" Then
            Me.lblSource.Text = "Select a source geography to remove."
            Me.Text = "Remove Source Geography"
        ElseIf m_sFormType = "REMOVESA" Then
            Me.lblSource.Text = "Select a source attribute to remove."
            Me.Text = "Remove Source Attribute"
        End If
        ' Runs on every activation, so the extension is fetched again each time the form regains
        ' focus.
        m_pDxExtension = Utilities.GetPlanProperties(m_pApp)
	End Sub
	
    Private Sub frmRemoveSource_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        eventArgs.Cancel = Cancel
    End Sub
	
    Private Sub frmRemoveSource_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '----- Clean up and close the form -----

        m_pWorkspace = Nothing
        m_pTable = Nothing
        m_pFWS = Nothing
        m_pDxExtension = Nothing
        m_pApp = Nothing
    End Sub

    ''' <summary>
    ''' Finds the source IDs that plans use, then lists only the sources that are not in use. The
    ''' setup for the current FormType is done here, after the workspace is chosen, and cmdOK_Click
    ''' depends on it. If a table cannot be opened, the error handler shows a message and the list
    ''' is left unfilled.
    ''' </summary>
    Private Sub PopulateSourceDataName()
        Dim pCursor As ICursor, vID As Object
        Dim pRow As IRow
        Dim pTable As ITable
        Dim oDict As System.Collections.Generic.Dictionary(Of String, String)

        On Error GoTo ErrHandler

        pTable = m_pFWS.OpenTable("DX_PLAN_DATA")
        ' Holds the IDs used by plans. Each integer ID is stored as its text, so ID 7 is the key
        ' "7", and lookups convert the same way.
        oDict = New System.Collections.Generic.Dictionary(Of String, String)
        If m_sFormType = "REMOVESG" Then
            m_sNameIDFld = "SG_NAME_ID"
            m_sNameFld = "SG_NAME"
            m_sSourceTableName = "DX_SG"
            m_sSourceType = "geography sources"
            m_sTitle = "Remove Source Geography"
            m_sVarPrefix = "DX_VARS_SG_"
            m_sSourceDataNameFld = "SG_TABNAME"
        ElseIf m_sFormType = "REMOVESA" Then
            m_sNameIDFld = "SA_NAME_ID"
            m_sNameFld = "SA_NAME"
            m_sSourceTableName = "DX_SA"
            m_sSourceType = "attribute sources"
            m_sTitle = "Remove Source Attribute"
            m_sVarPrefix = "DX_VARS_SA_"
            m_sSourceDataNameFld = "SA_TABNAME"
        End If

        If pTable IsNot Nothing Then
            Dim nIDFld As Integer
            nIDFld = pTable.Fields.FindField(m_sNameIDFld)
            ' The whole table is scanned with a recycling cursor, which is enough because each
            ' row's value is read before the next row is fetched.
            pCursor = pTable.Search(Nothing, True)
            pRow = pCursor.NextRow
            Do While pRow IsNot Nothing
                vID = pRow.Value(nIDFld)
                If Not IsDBNull(vID) Then
                    ' Repeated IDs are skipped, because Add would raise an error on a key that is
                    ' already present.
                    If Not oDict.ContainsKey(CInt(vID)) Then oDict.Add(CInt(vID), CInt(vID))
                End If
                pRow = pCursor.NextRow
            Loop
        End If


        pTable = Nothing
        ' Kept open in m_pTable so that cmdOK_Click can search it and delete rows from it later.
        m_pTable = m_pFWS.OpenTable(m_sSourceTableName)
        If m_pTable IsNot Nothing Then
            m_nNameIDFld = m_pTable.Fields.FindField(m_sNameIDFld)
            m_nNameFld = m_pTable.Fields.FindField(m_sNameFld)
            cbxSource.Items.Clear()
            ' Releases the first cursor before the variable is reused for the second scan.
            If pCursor IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
            pCursor = m_pTable.Search(Nothing, True)
            pRow = pCursor.NextRow
            Do While pRow IsNot Nothing
                vID = pRow.Value(m_nNameIDFld)
                If Not IsDBNull(vID) Then
                    ' Only unused sources are listed. For example, if plans use ID 3 and the
                    ' source table has IDs 3 and 5, only the name for ID 5 is listed.
                    If Not oDict.ContainsKey(CInt(vID)) Then
                        cbxSource.Items.Add(pRow.Value(m_nNameFld))
                    End If
                End If
                pRow = pCursor.NextRow
            Loop
            If cbxSource.Items.Count > 0 Then
                ' Selecting the first name means OK has a choice whenever the list is not empty.
                cbxSource.SelectedIndex = 0
            Else
                MsgBox("Either there are no " & m_sSourceType & " or they are all being used by the plans in the current plan workspace.", MsgBoxStyle.Information, m_sTitle)
                ' Clearing the path makes cmdOK_Click stop at its empty-workspace check until
                ' another workspace is browsed.
                txtPlanWorkspace.Text = ""
            End If
        End If

        GoTo ExitSub
ErrHandler:
        MsgBox("Error in PopulateSourceDataName. Error number: " & Err.Number & ". Description: " & Err.Description, MsgBoxStyle.Information, "Populate Source Data Name")
ExitSub:
        ' The cursor may still be open after the second scan or after an error, so it is released
        ' here on both paths.
        If pCursor IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        pCursor = Nothing
        pRow = Nothing
        oDict = Nothing
    End Sub 'PopulateSourceDataName
End Class
