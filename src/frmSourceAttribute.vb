Option Strict Off
Option Explicit On

Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports System.Xml
Imports Microsoft.VisualBasic.Compatibility.VB6



Friend Class frmSourceAttribute
        Inherits System.Windows.Forms.Form

#Region "Class Level Declaration"

    Private m_nSANameID As Integer 'ID of the source attribute
    Private m_sUnivFld As String 'Name of the universe field
    Private m_sOptFld As String 'Name of the optimal value field
    Private m_nSumUniv As Integer 'Value of universe sum
    Private m_nSumOpti As Integer 'Value of optimal sum
    Private m_bCallFromArcMap As Boolean 'Is the dialog called from ArcMap
    Private m_sPlanWSPath As String 'Path to the plan workspace
    Private m_bCancelled As Boolean 'Did the user cancel the form
    Private m_pSourceWS As IWorkspace 'Source attribute's workspace
    Private m_bSDEData As Boolean 'Is the data selected to be opened from SDE
    'Plan workspace, either selected from command button or passed from a different dialog (e.g., Start Plan Wizard under the
    'ArcGIS for Districting menu
    Private m_pWorkspace As IWorkspace
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication 'Handle to the application
    Private m_pDxExtension As esriDistGenDx.IDxExtension 'Pointer to the ArcGIS for Districting extension
    Private m_pGxExt As esriDistGenGxHelp.DistGxHelp 'Pointer to the ArcGIS for Districting help extension (not used in every case)
    Private m_bFoundOnLoad As Boolean 'Was an existing plan workspace found when form was loaded
    Private m_pSourceTable As ITable 'Source attribute's table
    Private m_sSAOutName As String 'Name of the source attribute output table
    Private m_bStartedFromWiz As Boolean 'Was the dialog called from the Districting Wizard
    Private m_pSAFormProps As esriDistGenPlan.ISAFormProperties 'Pointer to the source attribute form properties
    ''' <summary>
    ''' Stays 0 until the last step of Load adds 1. If Load ends in its error handler it stays 0,
    ''' and later type changes do not clear the controls.
    ''' </summary>
    Private m_nTypeClick As Short 'How many times has the source attribute type combo box been selected
    Private m_pWorkspaceFactory As IWorkspaceFactory 'Pointer to a workspace factory
    Private m_bAddSource As Boolean 'Was source attrributes added
    Private m_sInSAName As String 'Input source attribute name
    Private m_pSWPropertySet As ESRI.ArcGIS.esriSystem.IPropertySet 'Input source workspace property set
    Private m_bBrowseSource As Boolean 'Was the source browsed

#End Region

    Private Const c_sModuleFileName As String = "C:\Prjs\AIDistricting\Source\PlanFactory\frmSourceAttribute.frm"

    'ReadOnly Property Firing controls sequentially
    Public ReadOnly Property AddedSource() As Boolean
        Get
            AddedSource = m_bAddSource
        End Get

    End Property

    'ReadOnly Property Firing controls sequentially
    Public ReadOnly Property BrowsedSource() As Boolean
        Get
            BrowsedSource = m_bBrowseSource
        End Get

    End Property

    'ReadOnly Property Form cancelled
    Public ReadOnly Property FormCancelled() As Boolean
        Get
            FormCancelled = m_bCancelled
        End Get

    End Property

    'Write-only property for passing the plan workspace path
    Public WriteOnly Property PlanWSPath() As String
        Set(ByVal Value As String)
            ' Used as the output database in AddSA and, outside ArcMap, as the plan workspace
            ' shown.
            m_sPlanWSPath = Value
        End Set
    End Property

    'Write-only property for passing a flag of whether to call this dialog from ArcMap
    Public WriteOnly Property ArcMapCall() As Boolean
        Set(ByVal Value As Boolean)
            ' Must be set before the form loads. It decides both where the plan workspace comes
            ' from and which extension keeps the form settings.
            m_bCallFromArcMap = Value
        End Set
    End Property

    'Read-write property for passing the plan wokspace if chosen in the Districting Plan wizard
    Public Property Workspace() As IWorkspace
        Get
            'Return the workspace
            Workspace = m_pWorkspace
        End Get
        Set(ByVal Value As IWorkspace)
            'Set the workspace
            m_pWorkspace = Value
        End Set
    End Property

    'Wriet-only property for passing the application
    Public WriteOnly Property App() As ESRI.ArcGIS.Framework.IApplication
        Set(ByVal Value As ESRI.ArcGIS.Framework.IApplication)
            'Set the application
            m_pApp = Value
        End Set
    End Property

    'Write-only property for identifying that the dialog was started from the Create Districting Plan wizard
    Public WriteOnly Property StartFromWiz() As Boolean
        Set(ByVal Value As Boolean)
            'Identify that the form was started from the wizard
            m_bStartedFromWiz = Value
        End Set
    End Property

    ''' <summary>
    ''' Each key selection removes that field name from the universe and optimal lists, matching
    ''' without regard to case. Names removed for an earlier key return only when PopulateSAFlds
    ''' refills the lists. A list emptied by the filter is left with no selection.
    ''' </summary>
    Private Sub cbxSAKeyFld_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxSAKeyFld.SelectedIndexChanged
        'Don't populate value field combo box until the key field is chosen
        If Len(cbxSAKeyFld.Text) > 0 Then
            'Populate the universe and optimal field combo boxes
            Dim i As Integer
            If cbxOptValueFld.Enabled = True Then
                If cbxOptValueFld.Items.Count > 0 Then
                    'Exclude the key field, populate all field names in fields collection
                    Dim pList As ArrayList
                    pList = New ArrayList
                    For i = 0 To cbxOptValueFld.Items.Count - 1
                        If UCase(GetItemString(Me.cbxOptValueFld, i)) <> UCase(Me.cbxSAKeyFld.Text) Then
                            pList.Add(GetItemString(Me.cbxOptValueFld, i))
                        End If
                    Next i
                    cbxOptValueFld.Items.Clear()
                    If pList.Count > 0 Then
                        For i = 0 To pList.Count - 1
                            cbxOptValueFld.Items.Add(pList.Item(i))
                        Next i
                        'Select the first item
                        cbxOptValueFld.SelectedIndex = 0
                    End If
                End If
            End If
            If cbxUniverse.Enabled = True Then
                If cbxUniverse.Items.Count > 0 Then
                    'Exclude the key field, populate all field names in fields collection
                    Dim pList As ArrayList
                    pList = New ArrayList
                    For i = 0 To cbxUniverse.Items.Count - 1
                        If UCase(GetItemString(Me.cbxUniverse, i)) <> UCase(Me.cbxSAKeyFld.Text) Then
                            pList.Add(GetItemString(Me.cbxUniverse, i))
                        End If
                    Next i
                    cbxUniverse.Items.Clear()
                    If pList.Count > 0 Then
                        For i = 0 To pList.Count - 1
                            cbxUniverse.Items.Add(pList.Item(i))
                        Next i
                        'Select the first item
                        cbxUniverse.SelectedIndex = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' During Load m_nTypeClick is still 0, so the type selections made there keep the restored
    ''' table and field lists. Only a later change of type clears them.
    ''' </summary>
    Private Sub cbxSAType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbxSAType.SelectedIndexChanged
        'If the combo box value is being reselected, clear out many of the controls
        If m_nTypeClick > 0 Then
            cbxOptValueFld.Items.Clear()
            cbxSAKeyFld.Items.Clear()
            cbxUniverse.Items.Clear()
            txtSAData.Text = ""
            m_pSourceWS = Nothing
            m_pSourceTable = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Copies the source attribute table into the plan workspace under the name typed, indexes its
    ''' key, builds its variables table and records it in DX_SA.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim pFWS As IFeatureWorkspace = m_pWorkspace
        Dim sSAName As String = Trim(txtSATableName.Text)
        Dim eInType As convDataType = convDataType.convDataTypePersonalGDB
        Dim pXML As XmlDocument

        If sSAName = "" Then
            MsgBox("Please enter a source attribute table name.", MsgBoxStyle.Information, "Add Source Attribute")
            Exit Sub
        End If
        If m_pSourceTable Is Nothing Or cbxSAKeyFld.Text = "" Then
            MsgBox("Please select the source attribute data and its key field.", MsgBoxStyle.Information, "Add Source Attribute")
            Exit Sub
        End If
        Select Case cbxSAType.Text
            Case "dBASE Table"
                eInType = convDataType.convDataTypeDbase
            Case "Geodatabase Table"
                eInType = convDataType.convDataTypeGDB
            Case "File Geodatabase Table"
                eInType = convDataType.convDataTypeFGDB
        End Select
        m_sPlanWSPath = txtPlanWorkspace.Text
        m_nSANameID = GetNewIDNumer(pFWS, "DX_SA_NUMBER", "SA_NUMBER")
        If Not AddSA(txtSAData.Text, eInType, m_sInSAName, sSAName) Then Exit Sub
        AddIndexToTable(pFWS.OpenTable(sSAName), sSAName & "_IDX", cbxSAKeyFld.Text)
        m_nSumUniv = 0
        m_nSumOpti = 0
        pXML = PopulateVarsTable(False, sSAName, pFWS, CreateDX_VarsTable(m_nSANameID, pFWS, "SA"), cbxSAKeyFld.Text, cbxUniverse.Text, cbxOptValueFld.Text, m_nSumUniv, m_nSumOpti)
        UpdateDX_SA(sSAName, txtSADesc.Text, sSAName, cbxSAKeyFld.Text, m_pSourceTable.Fields.Field(m_pSourceTable.FindField(cbxSAKeyFld.Text)).Type, cbxUniverse.Text, cbxOptValueFld.Text, pXML)
        PopulateSAFormProps()
        m_bCancelled = False
        m_bAddSource = True
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdBrowseSA_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowseSA.Click
        'Display a browse dialog for the source attribute data
        Dim pGxObjFilter As IGxObjectFilter
        ' These four strings must match the ones added in Load, the Select Case in Load and the
        ' SASourceType saved with the form properties, because the type is stored and restored by
        ' its display text.
        Select Case cbxSAType.Text
            Case "Personal Geodatabase Table"
                pGxObjFilter = New GxFilterPGDBTablesClass
                m_bSDEData = False
            Case "dBASE Table"
                pGxObjFilter = New GxFilterdBASEFilesClass
                m_bSDEData = False
            Case "Geodatabase Table"
                pGxObjFilter = New GxFilterSDETablesClass
                ' Only the "Geodatabase Table" type marks the data as SDE.
                m_bSDEData = True
            Case "File Geodatabase Table"
                pGxObjFilter = New GxFilterFGDBTablesClass
                m_bSDEData = False
        End Select
        Dim pGxDlg As IGxDialog
        pGxDlg = New GxDialog
        pGxDlg.ObjectFilter = pGxObjFilter
        pGxDlg.Title = "Browse Source Attribute"
        Dim pEnumGxObj As IEnumGxObject
        Dim bAns As Boolean 'returns false if you press exit
        Dim pName As IName
        Dim pGxObj As IGxObject
        Dim pMxC As ESRI.ArcGIS.Framework.IMouseCursor
        bAns = pGxDlg.DoModalOpen(Me.Handle.ToInt32(), pEnumGxObj)
        m_bBrowseSource = True

        'If the dialog returned true
        If bAns = True Then
            '*******************Get file path of the data selected
            pMxC = New ESRI.ArcGIS.Framework.MouseCursorClass
            pMxC.SetCursor(2)

            'Get the name object
            pEnumGxObj.Reset()

            ' Only the first selected object is used.
            pGxObj = pEnumGxObj.Next
            'Get the layer name
            m_sInSAName = pGxObj.Name

            'In the event that an SDE feature class is selected, get the file path
            txtSAData.Text = pGxObj.FullName

            'check that this geodatabase object can return a name object
            pName = pGxObj.InternalObjectName

            ' Fields are repopulated only for a table name. For any other selection the path text
            ' changes, but m_pSourceTable and the field lists keep their previous contents.
            If TypeOf pGxObj.InternalObjectName Is ITableName Then

                m_pSourceTable = pName.Open
                If Not m_pSourceTable Is Nothing Then
                    ' A newly chosen table starts with an empty output name and description.
                    txtSATableName.Text = ""
                    txtSADesc.Text = ""
                    PopulateSAFlds()
                End If
            End If
            pMxC.SetCursor(0)
        End If
        ' Selecting the first key also runs the key filter on the universe and optimal lists.
        ' These lines run whether or not the browse dialog was confirmed.
        If cbxSAKeyFld.Items.Count > 0 Then cbxSAKeyFld.SelectedIndex = 0
        If cbxUniverse.Items.Count > 0 Then cbxUniverse.SelectedIndex = 0
        If cbxOptValueFld.Items.Count > 0 Then cbxOptValueFld.SelectedIndex = 0
        pGxDlg = Nothing
        pGxObjFilter = Nothing
        pEnumGxObj = Nothing
        pName = Nothing
        pGxObj = Nothing
        pMxC = Nothing
    End Sub

    ''' <summary>
    ''' Needs m_pSourceTable to be set and to support IDataset. Also records the source workspace
    ''' and its connection properties, which AddSA passes to ConvertData and PopulateSAFormProps
    ''' saves for the next session.
    ''' </summary>
    Private Sub PopulateSAFlds()
        'Populate the field combo box based on the input source attribute layer
        Dim pDs As IDataset
        pDs = m_pSourceTable
        m_pSourceWS = pDs.Workspace
        m_pSWPropertySet = m_pSourceWS.ConnectionProperties
        Dim nFldInd As Short
        Dim sFldName As String

        cbxSAKeyFld.Items.Clear()
        cbxUniverse.Items.Clear()
        cbxOptValueFld.Items.Clear()

        For nFldInd = 0 To m_pSourceTable.Fields.FieldCount - 1
            'Get the field name and place it in the dialog's value field
            sFldName = m_pSourceTable.Fields.Field(nFldInd).Name
            'Key field must be an integer or a string
            If (m_pSourceTable.Fields.Field(nFldInd).Type = esriFieldType.esriFieldTypeInteger) Or (m_pSourceTable.Fields.Field(nFldInd).Type = esriFieldType.esriFieldTypeSmallInteger) Or (m_pSourceTable.Fields.Field(nFldInd).Type = esriFieldType.esriFieldTypeString) Then
                'The field is unique if its values are unique
                If FieldUnique(m_pSourceTable, nFldInd) Then
                    'Place the fields in the key fields combo box
                    cbxSAKeyFld.Items.Add(sFldName)
                End If
            End If
            'Universe field must be numeric
            If (m_pSourceTable.Fields.Field(nFldInd).Type = esriFieldType.esriFieldTypeInteger) Or (m_pSourceTable.Fields.Field(nFldInd).Type = esriFieldType.esriFieldTypeSmallInteger) Or (m_pSourceTable.Fields.Field(nFldInd).Type = esriFieldType.esriFieldTypeDouble) Then
                ' cbxSAKeyFld was cleared above, so this comparison does not remove the key field
                ' here. The key is taken out of these lists when a key is selected and
                ' cbxSAKeyFld_SelectedIndexChanged runs. Integer fields can appear both in the key
                ' list and in these lists.
                If UCase(sFldName) <> UCase(cbxSAKeyFld.Text) Then
                    cbxUniverse.Items.Add(sFldName)
                    cbxOptValueFld.Items.Add(sFldName)
                End If
            End If
        Next nFldInd
        pDs = Nothing
    End Sub

    ''' <summary>
    ''' Form settings are saved even on cancel, so the next opening shows the same choices.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        'Store the property values
        PopulateSAFormProps()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        ' m_bCancelled is set only here; closing the form another way leaves FormCancelled False.
        m_bCancelled = True

    End Sub

    ''' <summary>
    ''' Adds a single-field, unique, descending attribute index on nameOfField. Throws
    ''' ArgumentException when the field is not found.
    ''' </summary>
    Public Sub AddIndexToTable(ByVal pTable As ITable, ByVal indexName As String, ByVal nameOfField As String)
        Dim fieldIndex As Integer
        fieldIndex = pTable.FindField(nameOfField)
        If fieldIndex = -1 Then
            Throw New ArgumentException("The specified field does not exist in the feature class.")
        End If

        ' Create a new fields collector
        Dim fields As IFields
        Dim fieldsEdit As IFieldsEdit

        ' Get the field to index
        Dim fieldsSetup As IFields
        Dim field As IField
        fieldsSetup = pTable.Fields
        field = fieldsSetup.Field(fieldIndex)

        fields = New Fields
        fieldsEdit = fields
        fieldsEdit.FieldCount = 1
        fieldsEdit.Field(0) = field

        ' Create a new index object
        Dim index As IIndex
        Dim indexEdit As IIndexEdit
        index = New ESRI.ArcGIS.Geodatabase.Index
        indexEdit = index
        indexEdit.Fields = fields
        indexEdit.IsAscending = False
        indexEdit.IsUnique = True
        indexEdit.Name = indexName

        'Add an attribute index to the input table
        pTable.AddIndex(index)

    End Sub

    ''' <summary>
    ''' Copies the source table named sSAName from the workspace described by m_pSWPropertySet into
    ''' the plan workspace as sSATablename. On error it shows a message and returns False rather
    ''' than raising.
    ''' </summary>
    Private Function AddSA(ByVal sSAPath As String, ByVal eNumInDataType As convDataType, ByVal sSAName As String, ByVal sSATablename As String) As Boolean
        On Error GoTo ErrorHandler
        'Add source attribute
        'Must add input data into a geodatabase workspace
        'AND must first determine whether the attribute table has a common field with the shapefile
        Dim pOutPropertySet As IPropertySet
        pOutPropertySet = New PropertySet
        'The output workspace will be the selected plan workspace
        pOutPropertySet.SetProperty("DATABASE", m_sPlanWSPath)
        Dim eNumOutDataType As convDataType
        ' The output is always a personal geodatabase at m_sPlanWSPath, so that path must name a
        ' personal geodatabase file.
        eNumOutDataType = convDataType.convDataTypePersonalGDB
        Dim bOutFC As Boolean
        bOutFC = False
        Dim sReturn As String
        sReturn = ConvertData(m_pSWPropertySet, sSAName, eNumInDataType, pOutPropertySet, sSATablename, "", eNumOutDataType, bOutFC)
        ' Only this exact return string counts as success; any other text, or an error, returns
        ' False.
        If sReturn = "Load completed" Then
            AddSA = True
        Else
            AddSA = False
        End If
        Exit Function

ErrorHandler:
        'Display the error
        MsgBox("Error in AddSA. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Add Source Attribute")
        AddSA = False

End Function

    Private Sub UpdateDX_SA(ByVal sSAName As String, ByVal sSADesc As String, ByVal sSATabName As String, ByVal sSAColName As String, ByVal nSAFldType As Short, ByVal sSAUnivColName As String, ByVal sSAOptiColName As String, ByRef pVarXML As XmlDocument)
        'Update the DX_SA table
        On Error GoTo ErrorHandler
        Dim pTable As ITable
        Dim pCursor As ICursor
        Dim pRowBuffer As IRowBuffer
        Dim pRegistry As esriDistGenDx.RegistryObject
        Dim sPath As String 'Personal file path
        Dim sSourcePath As String 'Temp xml file path
        Dim sSourceName As String = "temp.xml"
        sSourcePath = g_AppHome & "\temp\" & sSourceName
        Dim pBlobInStream As IMemoryBlobStream
        pRegistry = New esriDistGenDx.RegistryObject

        'Save the XML file permanently
        If pRegistry Is Nothing = False Then
            ' Reads the user's Documents folder from the Explorer Shell Folders registry key.
            sPath = pRegistry.RegRead(Microsoft.Win32.Registry.CurrentUser, "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Personal", Nothing, Microsoft.Win32.RegistryValueKind.Unknown)
            If sPath Is Nothing = False Then
                ' The template temp.xml is copied from the application folder only when none
                ' exists yet. After that, the save below overwrites the file on every call.
                If Not IO.File.Exists(sPath & "\ArcGIS\DX\temp.xml") Then
                    IO.Directory.CreateDirectory(sPath & "\ArcGIS\DX")
                    FileCopy(sSourcePath, sPath & "\ArcGIS\DX\temp.xml")
                End If
            End If
        End If
        sSourcePath = sPath & "\ArcGIS\DX\temp.xml"
        pVarXML.Save(sSourcePath)


        pBlobInStream = New MemoryBlobStream
        pBlobInStream.LoadFromFile(sSourcePath)
        'Update the table
        Dim pFWS As IFeatureWorkspace
        pFWS = m_pWorkspace
        pTable = pFWS.OpenTable("DX_SA")
        ' The insert cursor is buffered, so the row is written when the cursor is flushed or
        ' released. The release at lRelease does that.
        pCursor = pTable.Insert(True)
        pRowBuffer = pTable.CreateRowBuffer()
        ' Values are set by position, so the field order of DX_SA must match this list, with the
        ' XML blob in position 10.
        pRowBuffer.Value(0) = m_nSANameID
        pRowBuffer.Value(1) = sSAName
        pRowBuffer.Value(2) = sSADesc
        pRowBuffer.Value(3) = sSATabName
        pRowBuffer.Value(4) = sSAColName
        pRowBuffer.Value(5) = nSAFldType
        pRowBuffer.Value(6) = sSAUnivColName
        pRowBuffer.Value(7) = sSAOptiColName
        pRowBuffer.Value(8) = m_nSumUniv
        pRowBuffer.Value(9) = m_nSumOpti
        pRowBuffer.Value(10) = pBlobInStream
        pCursor.InsertRow(pRowBuffer)

        GoTo lRelease
' Falls through to lRelease so the cursor is released on the error path too.
ErrorHandler:
        MsgBox("Error in UpdateDX_SA. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Update DX_SA")

lRelease:
        ' Releasing the buffered insert cursor writes the pending row, so this runs on both the
        ' success and the error path.
        If (pCursor Is Nothing) = False AndAlso System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        pTable = Nothing
        pCursor = Nothing
        pRowBuffer = Nothing
        pBlobInStream = Nothing
        pFWS = Nothing

    End Sub

    Private Sub cmdPlanWorkspace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPlanWorkspace.Click

        Dim sOutDirName As String = Nothing
        Dim pGxObjFilter As IGxObjectFilter
        pGxObjFilter = New GxPlanDBFilter
        Dim pGxDlg As IGxDialog
        pGxDlg = New GxDialog
        pGxDlg.ObjectFilter = pGxObjFilter
        pGxDlg.Title = "Browse Plan Workspace"

        Dim pEnumGxObj As IEnumGxObject
        Dim bAns As Boolean 'returns false if you press exit
        Dim pGxObj As IGxObject
        Dim pName As IName
        bAns = pGxDlg.DoModalOpen(Me.Handle.ToInt32(), pEnumGxObj)

        'If the dialog returned true
        If bAns = True Then
            pEnumGxObj.Reset()
            'Get the object selected
            pGxObj = pEnumGxObj.Next
            'Get the name object
            pName = pGxObj.InternalObjectName
            'check that this geodatabase object can return a name object
            If TypeOf pGxObj.InternalObjectName Is IWorkspaceName Then
                'If so, retun the workspace
                m_pWorkspace = pName.Open
                ' sOutDirName is the text box fallback when the workspace has no PathName; the
                ' extension's PGDBFile comes after it.
                If TypeOf pGxObj Is GxPlanDBObject Then
                    Dim pPDBObj As GxPlanDBObject
                    pPDBObj = pGxObj
                    sOutDirName = pPDBObj.CurrentPath
                End If
                'Populate the plan workspace text box
                If Len(m_pWorkspace.PathName) > 0 Then
                    txtPlanWorkspace.Text = m_pWorkspace.PathName
                Else
                    If Len(sOutDirName) > 0 Then
                        txtPlanWorkspace.Text = sOutDirName
                    Else
                        ' The plan workspace button is enabled only on the ArcMap path, where Load
                        ' looks up m_pDxExtension.
                        If Len(m_pDxExtension.PGDBFile) > 0 Then
                            txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                        End If
                    End If
                End If
            Else
                ' A selection that is not a workspace leaves m_pWorkspace and the text box
                ' unchanged.
                MsgBox("Error opening plan workspace.")
                Exit Sub
            End If
            'Populate the workspace property
            If m_bFoundOnLoad = False And m_pWorkspace Is Nothing = False Then
                'Populate the workspace property of the extension
                If m_pDxExtension Is Nothing = False Then
                    ' Reached only when no workspace was found on load, so a workspace found then
                    ' is never replaced in the extension.
                    If Len(m_pWorkspace.PathName) > 0 Then
                        m_pDxExtension.PGDBFile = m_pWorkspace.PathName
                    Else
                        If Len(txtPlanWorkspace.Text) > 0 Then m_pDxExtension.PGDBFile = txtPlanWorkspace.Text
                    End If
                End If
            End If
        End If
        pGxDlg = Nothing
        pGxObjFilter = Nothing
        pEnumGxObj = Nothing
        pName = Nothing
        pGxObj = Nothing
    End Sub

    ''' <summary>
    ''' Handles Load, not Activated, so the type list is filled once per form instance and never
    ''' holds duplicates.
    ''' </summary>
    Private Sub frmSourceAttribute_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        'Local declarations
        Dim i As Short
        Dim nEnumInDataType As convDataType
        Dim pFWS As IFeatureWorkspace 'Feature workspace

        On Error GoTo ErrHandler
        'Populate the type combo box
        cbxSAType.Items.Add("Personal Geodatabase Table")
        cbxSAType.Items.Add("dBASE Table")
        cbxSAType.Items.Add("Geodatabase Table")
        cbxSAType.Items.Add("File Geodatabase Table")
        ' Raises cbxSAType_SelectedIndexChanged while m_nTypeClick is 0, so nothing is cleared.
        If cbxSAType.Items.Count > 0 Then cbxSAType.SelectedIndex = 0
        'If the form's dialog box was called from ArcMap
        If m_bCallFromArcMap = True Then
            cmdPlanWorkspace.Enabled = True
            'Get the document properties
            m_pDxExtension = GetPlanProperties(m_pApp)
            If m_pDxExtension Is Nothing = False Then

                If m_pDxExtension.SAFormProperties Is Nothing = True Then
                    'Prepopulate the plan workspace file name based on the currently selected map document's folder,
                    'workspace currently set for the extension, or an empty string
                    If m_bStartedFromWiz = False Then
                        ' Runs only outside the wizard; from the wizard, the plan workspace and
                        ' text box are left as the caller set them.
                        m_pWorkspace = m_pDxExtension.Workspace
                        If m_pWorkspace Is Nothing = False Then
                            m_bFoundOnLoad = True
                            If Len(m_pWorkspace.PathName) > 0 Then
                                txtPlanWorkspace.Text = m_pWorkspace.PathName
                            Else
                                If Len(m_pDxExtension.PGDBFile) > 0 Then
                                    txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                                End If
                            End If
                        Else
                            txtPlanWorkspace.Text = ""
                        End If
                    End If
                    m_pSAFormProps = New esriDistGenPlan.ISAFormProperties
                Else
                    m_pSAFormProps = m_pDxExtension.SAFormProperties
                    'Prepopulate the plan workspace file name based on the currently selected map document's folder and prepopulate
                    'attributes for the selected source attribute
                    If m_bStartedFromWiz = False Then
                        ' m_pWorkspace is set here only if the caller passed one through the
                        ' Workspace property.
                        If m_pWorkspace Is Nothing = False Then
                            If Len(m_pWorkspace.PathName) > 0 Then
                                txtPlanWorkspace.Text = m_pWorkspace.PathName
                            Else
                                If Len(m_pSAFormProps.PlanWSPath) > 0 Then txtPlanWorkspace.Text = m_pSAFormProps.PlanWSPath
                            End If
                        Else
                            If Len(m_pSAFormProps.PlanWSPath) > 0 Then
                                txtPlanWorkspace.Text = m_pSAFormProps.PlanWSPath
                                'Open the workspace
                                m_pWorkspaceFactory = New AccessWorkspaceFactory
                                ' The saved plan path is opened as a personal geodatabase with the
                                ' Access workspace factory.
                                m_pWorkspace = m_pWorkspaceFactory.OpenFromFile(m_pSAFormProps.PlanWSPath, 0)
                            Else
                                txtPlanWorkspace.Text = ""
                            End If
                        End If
                    End If
                    txtSADesc.Text = m_pSAFormProps.Description
                    txtSAData.Text = m_pSAFormProps.SourceDataSetPath
                    txtSATableName.Text = m_pSAFormProps.SAName
                    m_sInSAName = m_pSAFormProps.SourceDataSetName
                    m_pSWPropertySet = m_pSAFormProps.SWPropertySet
                    m_nSANameID = m_pSAFormProps.SANameID
                    m_sUnivFld = m_pSAFormProps.UnivFld
                    m_sOptFld = m_pSAFormProps.OptFld
                    m_nSumUniv = m_pSAFormProps.nSumUnivFldVal
                    m_nSumOpti = m_pSAFormProps.nSumOptFldVal
                    'Set the source attribute type combo box
                    Select Case m_pSAFormProps.SASourceType
                        Case "Personal Geodatabase Table"
                            nEnumInDataType = convDataType.convDataTypePersonalGDB
                        Case "dBASE Table"
                            nEnumInDataType = convDataType.convDataTypeDbase
                        Case "Geodatabase Table"
                            nEnumInDataType = convDataType.convDataTypeGDB
                        Case "File Geodatabase Table"
                            nEnumInDataType = convDataType.convDataTypeFGDB
                    End Select

                    'Populate the source table
                    If Not m_pSWPropertySet Is Nothing Then
                        ' The table is reopened from the saved connection properties and dataset
                        ' name, so the field lists reflect the table as it is now.
                        m_pSourceWS = ReturnSourceWorkspace(m_pSWPropertySet, nEnumInDataType)
                        If Not m_pSourceWS Is Nothing Then
                            pFWS = m_pSourceWS
                            m_pSourceTable = pFWS.OpenTable(m_sInSAName)
                        End If
                    End If
                    If Not m_pSourceTable Is Nothing Then
                        'Populate the source attribute field combo boxes
                        PopulateSAFlds()
                        'Set the source attribute type combo box
                        If cbxSAType.Items.Count > 0 Then
                            ' Case-insensitive search; the loop stops with i at the first matching
                            ' item.
                            For i = 0 To cbxSAType.Items.Count
                                If i > cbxSAType.Items.Count - 1 Then Exit For
                                If UCase(m_pSAFormProps.SASourceType) = UCase(GetItemString(Me.cbxSAType, i)) Then Exit For
                            Next i
                            cbxSAType.SelectedIndex = i
                        End If
                        'Set the source attribute key field combo box
                        If cbxSAKeyFld.Items.Count > 0 Then
                            For i = 0 To cbxSAKeyFld.Items.Count
                                If i > cbxSAKeyFld.Items.Count - 1 Then Exit For
                                If UCase(m_pSAFormProps.SAKeyFld) = UCase(GetItemString(Me.cbxSAKeyFld, i)) Then Exit For
                            Next i
                            ' The key field must be selected before the optimal and universe
                            ' fields. Selecting it runs cbxSAKeyFld_SelectedIndexChanged, which
                            ' rebuilds those two lists without the key and resets each to its
                            ' first item. The saved choices are applied only after that.
                            cbxSAKeyFld.SelectedIndex = i
                        End If
                        'Set the Optimal field combo box
                        If cbxOptValueFld.Items.Count > 0 Then
                            For i = 0 To cbxOptValueFld.Items.Count
                                If i > cbxOptValueFld.Items.Count - 1 Then Exit For
                                If UCase(m_pSAFormProps.OptFld) = UCase(GetItemString(Me.cbxOptValueFld, i)) Then Exit For
                            Next i
                            cbxOptValueFld.SelectedIndex = i
                        End If
                        'Set the Universe field combo box
                        If cbxUniverse.Items.Count > 0 Then
                            For i = 0 To cbxUniverse.Items.Count
                                If i > cbxUniverse.Items.Count - 1 Then Exit For
                                If UCase(m_pSAFormProps.UnivFld) = UCase(GetItemString(Me.cbxUniverse, i)) Then Exit For
                            Next i
                            cbxUniverse.SelectedIndex = i
                        End If
                    End If
                End If
            End If
        Else
            ' Outside ArcMap the plan workspace comes from PlanWSPath and cannot be changed here.
            ' Settings are kept in the Gx help extension instead of the Dx extension.
            txtPlanWorkspace.Text = m_sPlanWSPath
            cmdPlanWorkspace.Enabled = False
            ' Looked up by name, so this string must match the extension's name.
            m_pGxExt = m_pApp.FindExtensionByName("Generic Gx Districting Help")
            If m_pGxExt Is Nothing = False Then
                'Get the source attribute form's propertyset from the Gx extension
                If m_pGxExt.PlanSAProps Is Nothing = True Then
                    'Create a new propertyset to be stored in the Gx extension
                    m_pSAFormProps = New esriDistGenPlan.ISAFormProperties
                Else
                    'Fill the controls based on the propertyset passed from the Gx extension
                    m_pSAFormProps = m_pGxExt.PlanSAProps
                    txtSADesc.Text = m_pSAFormProps.Description
                    txtSAData.Text = m_pSAFormProps.SourceDataSetPath
                    txtSATableName.Text = m_pSAFormProps.SAName
                    m_sInSAName = m_pSAFormProps.SourceDataSetName
                    m_pSWPropertySet = m_pSAFormProps.SWPropertySet
                    m_nSANameID = m_pSAFormProps.SANameID
                    m_sUnivFld = m_pSAFormProps.UnivFld
                    m_sOptFld = m_pSAFormProps.OptFld
                    m_nSumUniv = m_pSAFormProps.nSumUnivFldVal
                    m_nSumOpti = m_pSAFormProps.nSumOptFldVal
                    'Set the source attribute type combo box
                    Select Case m_pSAFormProps.SASourceType
                        Case "Personal Geodatabase Table"
                            nEnumInDataType = convDataType.convDataTypePersonalGDB
                        Case "dBASE Table"
                            nEnumInDataType = convDataType.convDataTypeDbase
                        Case "Geodatabase Table"
                            nEnumInDataType = convDataType.convDataTypeGDB
                        Case "File Geodatabase Table"
                            nEnumInDataType = convDataType.convDataTypeFGDB
                    End Select

                    'Populate the source table
                    If Not m_pSWPropertySet Is Nothing Then
                        m_pSourceWS = ReturnSourceWorkspace(m_pSWPropertySet, nEnumInDataType)
                        If Not m_pSourceWS Is Nothing Then
                            pFWS = m_pSourceWS
                            m_pSourceTable = pFWS.OpenTable(m_sInSAName)
                        End If
                    End If

                    If Not m_pSourceTable Is Nothing Then
                        'Populate the source attribute field combo boxes
                        PopulateSAFlds()
                        'Set the source attribute type combo box
                        If cbxSAType.Items.Count > 0 Then
                            For i = 0 To cbxSAType.Items.Count
                                If i > cbxSAType.Items.Count - 1 Then Exit For
                                If UCase(m_pSAFormProps.SASourceType) = UCase(GetItemString(Me.cbxSAType, i)) Then Exit For
                            Next i
                            cbxSAType.SelectedIndex = i
                        End If
                        'Set the source attribute key field combo box
                        If cbxSAKeyFld.Items.Count > 0 Then
                            For i = 0 To cbxSAKeyFld.Items.Count
                                If i > cbxSAKeyFld.Items.Count - 1 Then Exit For
                                If UCase(m_pSAFormProps.SAKeyFld) = UCase(GetItemString(Me.cbxSAKeyFld, i)) Then Exit For
                            Next i
                            ' Same order as the ArcMap path: the key comes first, because
                            ' selecting it resets the optimal and universe lists.
                            cbxSAKeyFld.SelectedIndex = i
                        End If
                        'Set the Optimal field combo box
                        If cbxOptValueFld.Items.Count > 0 Then
                            For i = 0 To cbxOptValueFld.Items.Count
                                If i > cbxOptValueFld.Items.Count - 1 Then Exit For
                                If UCase(m_pSAFormProps.OptFld) = UCase(GetItemString(Me.cbxOptValueFld, i)) Then Exit For
                            Next i
                            cbxOptValueFld.SelectedIndex = i
                        End If
                        'Set the Universe field combo box
                        If cbxUniverse.Items.Count > 0 Then
                            For i = 0 To cbxUniverse.Items.Count
                                If i > cbxUniverse.Items.Count - 1 Then Exit For
                                If UCase(m_pSAFormProps.UnivFld) = UCase(GetItemString(Me.cbxUniverse, i)) Then Exit For
                            Next i
                            cbxUniverse.SelectedIndex = i
                        End If
                    End If
                End If
            End If
        End If
        'Increment the counter
        m_nTypeClick = m_nTypeClick + 1
        Exit Sub
' The error path skips the m_nTypeClick increment.
ErrHandler:
        MsgBox("Error in Form_Activate. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Activate Form")
        pFWS = Nothing
    End Sub

    Private Sub frmSourceAttribute_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim CloseReason As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' Only hides the form first; Cancel is written back unchanged, so closing is never
        ' prevented.
        Me.Visible = False
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Drops the COM references held by the form; the saved form properties stay with the
    ''' extension.
    ''' </summary>
    Private Sub frmSourceAttribute_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'Release the form object
        m_pWorkspaceFactory = Nothing
        m_pWorkspace = Nothing
        m_pSourceWS = Nothing
        m_pApp = Nothing
        m_pDxExtension = Nothing
        m_pGxExt = Nothing
    End Sub

    ''' <summary>
    ''' Saves the control contents and hidden values into m_pSAFormProps, which Load must have
    ''' created. Errors are shown as a message only.
    ''' </summary>
    Private Sub PopulateSAFormProps()
        'Populate the source attribute form properties
        On Error GoTo ErrHandler
        'Populate form property set
        m_pSAFormProps.SourceDataSetName = m_sInSAName
        m_pSAFormProps.SWPropertySet = m_pSWPropertySet
        m_pSAFormProps.Description = txtSADesc.Text
        m_pSAFormProps.SourceDataSetPath = txtSAData.Text
        m_pSAFormProps.SAName = txtSATableName.Text
        m_pSAFormProps.SASourceType = cbxSAType.Text
        m_pSAFormProps.SAKeyFld = cbxSAKeyFld.Text
        m_pSAFormProps.SANameID = m_nSANameID
        m_pSAFormProps.UnivFld = cbxUniverse.Text
        m_pSAFormProps.OptFld = cbxOptValueFld.Text
        m_pSAFormProps.nSumUnivFldVal = m_nSumUniv
        m_pSAFormProps.nSumOptFldVal = m_nSumOpti
        ' Load restores this as the plan workspace path and opens it as a personal geodatabase.
        m_pSAFormProps.PlanWSPath = txtPlanWorkspace.Text
        'Set the extension's form related property
        If m_bCallFromArcMap = True Then
            ' ArcMap calls keep the settings in the Dx extension and other calls in the Gx help
            ' extension, matching where Load reads them.
            m_pDxExtension.SAFormProperties = m_pSAFormProps
        Else
            m_pGxExt.PlanSAProps = m_pSAFormProps
        End If
        Exit Sub
ErrHandler:
        MsgBox("Error in PopulateSAFormProps. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Populate SA Form")

    End Sub
End Class
