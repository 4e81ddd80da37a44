' Lets the user pick a plan workspace and a plan name, then works out the plan's XML file path for
' the caller to open. On load it takes the workspace from the plan extension found through the
' application, and the browse button can replace it; either way PopulatePlanNames fills the combo
' box from the DX_PLAN_DATA table. OK builds the XML path in the workspace's folder and, if that
' file does not exist, writes it out from the PLAN_XML blob of the matching row. The dialog hides
' rather than closes, so the caller reads PlanXMLPath, PlanWSPath, WSFolder and CancelForm
' afterwards; App and FormType must be set before it loads.
Option Strict Off
Option Explicit On

Imports esriDistGenDx
Imports esriDistGenPlan
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Geometry


Imports System.IO
Friend Class frmOpenPlan
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by PopulatePlanNames and read again by OK to fetch the plan XML blob.
    ''' </summary>
    Private m_pTable As ITable
    Private m_sWSPath As String
    Private m_sXMLPath As String
    Private m_bCancel As Boolean
    Private m_sWSDir As String
    Private m_sFormType As String
    Private m_pApp As IApplication
    Private m_pFWS As IFeatureWorkspace
    Private m_pWorkspace As IWorkspace
    Private m_pDxExtension As IDxExtension
    ''' <summary>
    ''' True only when the extension already held a workspace at load; this changes how browsing and
    ''' the plan list behave.
    ''' </summary>
    Private m_bFoundOnLoad As Boolean
    Private Const c_sModuleFileName As String = "C:\Prjs\AIDistricting\Source\PlanFactory\frmOpenPlan.frm" 'Do not localize
    ''' <summary>
    ''' Only the value "OPENPLAN" makes OK resolve a plan; any other value makes OK just hide the
    ''' form with CancelForm False.
    ''' </summary>
    Public WriteOnly Property FormType() As String
        Set(ByVal Value As String)
            m_sFormType = Value
        End Set
    End Property
    Public ReadOnly Property PlanXMLPath() As String
        Get
            PlanXMLPath = m_sXMLPath
        End Get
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
    Public ReadOnly Property WSFolder() As String
        Get
            WSFolder = m_sWSDir
        End Get
    End Property
    ''' <summary>
    ''' Must be set before the form loads, because Load asks the application for the plan extension.
    ''' </summary>
    Public WriteOnly Property App() As IApplication
        Set(ByVal Value As ESRI.ArcGIS.Framework.IApplication)
            m_pApp = Value
        End Set
    End Property
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        m_bCancel = True
        ' The form is hidden, not closed, so the caller can still read CancelForm.
        Me.Visible = False
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        'UPGRADE_NOTE: Object pCursor may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Dim pCursor As ICursor = Nothing
        Dim sWhere As String
        Dim pQF As IQueryFilter
        Dim pRow As IRow
        Dim pXMLStream As IMemoryBlobStream

        m_bCancel = False

        ' Any runtime error below jumps to ErrHandler, which reports it and sets the cancel flag
        ' before falling through to CleanUp.
        On Error GoTo ErrHandler

        If m_sFormType = "OPENPLAN" Then 'Do not localize
            m_sWSPath = txtPlanWorkspace.Text
            If Len(m_sWSPath) = 0 Then
                MsgBox("Please specify a plan workspace path.", MsgBoxStyle.Information, "Open Plan")
                Exit Sub
            End If
            If Len(cbxPlanName.Text) = 0 Then
                MsgBox("Please select a plan name to open.", MsgBoxStyle.Information, "Open Plan")
                Exit Sub
            End If
            ' The XML goes into the folder derived from the workspace path, not into the workspace
            ' itself.
            m_sWSDir = Utilities.GetDXMFolder(m_sWSPath)
            m_sXMLPath = m_sWSDir & "\" & cbxPlanName.Text & ".xml" 'Do not localize
            ' An XML file that already exists is used as it is, and the table is not read.
            If Not File.Exists(m_sXMLPath) Then
                If Not m_pTable Is Nothing Then
                    If Len(cbxPlanName.Text) = 0 Then
                        Exit Sub
                    End If
                    ' Single quotes are doubled so the name stays one SQL literal, e.g. O'Hare
                    ' becomes PLAN_NAME = 'O''Hare'.
                    sWhere = "PLAN_NAME = '" & Replace(cbxPlanName.Text, "'", "''") & "'" 'Do not localize
                    'Get the record with the plan name
                    'Get the plan XML from PLAN_XML field - XMLBlob 
                    'If DBNull then alert user
                    pQF = New QueryFilter
                    pQF.WhereClause = sWhere
                    pQF.SubFields = "*"
                    ' A non-recycling cursor; only the first matching row is used, so plans with
                    ' the same name resolve to whichever row comes first.
                    pCursor = m_pTable.Search(pQF, False)
                    'Get first row - set xml path
                    pRow = pCursor.NextRow
                    If Not pRow Is Nothing Then
                        ' A null PLAN_XML is reported, but the form still hides with CancelForm
                        ' False, and the caller gets a path to a file that was not written.
                        If Not IsDBNull(pRow.Value(pRow.Fields.FindField("PLAN_XML"))) Then
                            pXMLStream = pRow.Value(pRow.Fields.FindField("PLAN_XML"))
                            If Not IsDBNull(pXMLStream) Then
                                pXMLStream.SaveToFile(m_sXMLPath)
                            End If
                        Else
                            MsgBox("Error reading plan XML.", MsgBoxStyle.Information, "Open Plan")
                        End If
                    End If
                End If
            End If
        End If
        ' Skips the error handler on the normal path.
        GoTo CleanUp
ErrHandler:
        MsgBox("Error in cmdOK_Click. Error number: " & Err.Number & " Description: " & Err.Description, MsgBoxStyle.Information, "Click Event")
        m_bCancel = True
CleanUp:
        ' Releases the COM cursor at once instead of waiting for garbage collection.
        If Not (pCursor Is Nothing) AndAlso Runtime.InteropServices.Marshal.IsComObject(pCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        pQF = Nothing
        pCursor = Nothing
        pRow = Nothing
        pXMLStream = Nothing
        ' The form is hidden even after an error, and the caller then sees CancelForm True; the
        ' validation exits above return early and leave the dialog open for correction.
        Me.Visible = False
    End Sub

    Private Sub cmdBrowsePWS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim pDialog As IGxDialog
        Dim pEnum As IEnumGxObject = Nothing
        Dim pObj As IGxObject
        Dim pName As IName

        pDialog = New GxDialog
        pDialog.ObjectFilter = New GxPlanDBFilter
        pDialog.Title = "Browse Plan Workspace"
        ' Cancelling the browse dialog leaves the current workspace and plan list unchanged.
        If Not pDialog.DoModalOpen(Me.Handle.ToInt32, pEnum) Then Exit Sub
        pEnum.Reset()
        pObj = pEnum.Next
        pName = pObj.InternalObjectName
        If Not TypeOf pName Is IWorkspaceName Then
            MsgBox("Error opening plan workspace.")
            Exit Sub
        End If
        m_pWorkspace = pName.Open
        m_pFWS = m_pWorkspace
        ' A workspace with an empty PathName falls back to the plan database object's own path.
        If Len(m_pWorkspace.PathName) > 0 Then
            txtPlanWorkspace.Text = m_pWorkspace.PathName
        ElseIf TypeOf pObj Is GxPlanDBObject Then
            txtPlanWorkspace.Text = CType(pObj, GxPlanDBObject).CurrentPath
        End If
        ' The extension's workspace is replaced only if it had none when the form loaded.
        If Not m_bFoundOnLoad And Not m_pDxExtension Is Nothing Then
            m_pDxExtension.Workspace = m_pWorkspace
            m_pDxExtension.PGDBFile = txtPlanWorkspace.Text
        End If
        PopulatePlanNames()
    End Sub

    Private Sub frmOpenPlan_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The extension may be Nothing, and then the box starts empty until the user browses.
        m_pDxExtension = Utilities.GetPlanProperties(m_pApp)
        If Not m_pDxExtension Is Nothing Then
            m_pWorkspace = m_pDxExtension.Workspace
            If Not m_pWorkspace Is Nothing Then
                m_bFoundOnLoad = True
                m_pFWS = m_pWorkspace
                'We already have a workspace to open plan from  - NOTE: Currently PGDB Open plan not allowed
                If Len(m_pWorkspace.PathName) > 0 Then
                    txtPlanWorkspace.Text = m_pWorkspace.PathName
                Else
                    If Len(m_pDxExtension.PGDBFile) > 0 Then
                        txtPlanWorkspace.Text = m_pDxExtension.PGDBFile
                    End If
                End If
                PopulatePlanNames()
            End If
        End If
    End Sub
    Private Sub frmOpenPlan_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        'This will ensure that the form will not be closed but just made invisible
        ' Closed by the user while shown, the dialog counts as cancelled.
        If Me.Visible Then
            m_bCancel = True
            Cancel = True
        End If
        Me.Visible = False
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub frmOpenPlan_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        m_pTable = Nothing
        m_pApp = Nothing
        m_pFWS = Nothing
        m_pWorkspace = Nothing
        m_pDxExtension = Nothing
    End Sub
    ''' <summary>
    ''' Rebuilds the plan list from the table in m_pWorkspace, which must be non-null because
    ''' OpenTable is called on it directly.
    ''' </summary>
    Private Sub PopulatePlanNames()
        Dim pCursor As ICursor = Nothing
        Dim pRow As IRow
        Dim vValue As Object
        Dim sPlanName As String = Nothing
        Dim pPlanProp As IPlanProperties

        cbxPlanName.Items.Clear()

        m_pFWS = m_pWorkspace
        m_pTable = m_pFWS.OpenTable("DX_PLAN_DATA") 'Do not localize
        If Not m_pDxExtension Is Nothing Then
            'Get the plan name of the focus map
            pPlanProp = m_pDxExtension.Plan
            If Not pPlanProp Is Nothing Then
                sPlanName = pPlanProp.PlanName
                ' An empty PGDBFile is filled from the open plan's workspace path, and the filter
                ' below then compares against it.
                If m_pDxExtension.PGDBFile = "" Then 'Do not localize
                    m_pDxExtension.PGDBFile = pPlanProp.PlanWorkspacePath
                End If
            End If
        End If

        If Not m_pTable Is Nothing Then
            'Returns a cursor
            pCursor = m_pTable.Search(Nothing, True)
            'Get first row
            pRow = pCursor.NextRow
            Do While Not pRow Is Nothing
                ' The plan name is taken from field index 1 of DX_PLAN_DATA.
                vValue = pRow.Value(1)
                If Not IsDBNull(vValue) Then
                    If m_bFoundOnLoad Then
                        ' The plan that is already open is left out only when the extension's file
                        ' matches the box path, ignoring case. For example, if both are the same
                        ' database and the open plan is North, a row named NORTH is skipped, while
                        ' every row from a different database is listed.
                        If UCase(m_pDxExtension.PGDBFile) <> UCase(txtPlanWorkspace.Text) Then
                            cbxPlanName.Items.Add(pRow.Value(1))
                        Else
                            If UCase(vValue) <> UCase(sPlanName) Then
                                cbxPlanName.Items.Add(pRow.Value(1))
                            End If
                        End If
                    Else
                        cbxPlanName.Items.Add(pRow.Value(1))
                    End If
                End If
                pRow = pCursor.NextRow
            Loop
            ' The first name is preselected, so OK can go ahead without a choice; an empty list
            ' produces a prompt to pick another workspace.
            If cbxPlanName.Items.Count > 0 Then
                cbxPlanName.SelectedIndex = 0
            Else
                MsgBox("There are no more plans to be opened in the current plan workspace. Please select a different plan workspace.", MsgBoxStyle.Information, "Open Plan")
            End If
        End If
        If Not (pCursor Is Nothing) AndAlso Runtime.InteropServices.Marshal.IsComObject(pCursor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        pCursor = Nothing
        pRow = Nothing
        pPlanProp = Nothing
    End Sub

End Class
