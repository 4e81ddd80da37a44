' A catalog command that deletes the selected plan from its plan database and from disk. OnClick
' checks that the workspace is not in use and asks for confirmation. DeletePlanByName then drops
' the plan's views and tables over OLE DB, deletes its geography feature class through the
' geodatabase API and removes its DX_PLAN_DATA row. After that OnClick removes the catalog node
' and deletes any XML and MXD files named after the plan in the DXM folder. OnCreate stores the
' application hook that Enabled and OnClick read the selection through.
Imports System.IO
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.catalog
Imports ESRI.ArcGIS.geodatabase
Imports esriDistGenDBM
<ProgId("GXDeletePlan_NET.GXDeletePlan"), Guid("a6241e4e-08de-3023-aa42-0d309056eef7")> Public Class GXDeletePlan
    Implements ESRI.ArcGIS.SystemUI.ICommand
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    Private m_pBitmap As Drawing.Bitmap
    Private m_hBitmap As Integer

    ''' <summary>
    ''' Loads the toolbar image, makes its top-left pixel colour transparent and turns the image
    ''' into a GDI handle for the Bitmap property.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        m_pBitmap = My.Resources.bmp101
        m_pBitmap.MakeTransparent(m_pBitmap.GetPixel(0, 0))
        ' One bitmap handle, made once and handed out on every read of Bitmap.
        m_hBitmap = m_pBitmap.GetHbitmap().ToInt32()
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        m_pApp = hook
    End Sub

    Private ReadOnly Property ICommand_Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap

        Get
            ICommand_Bitmap = m_hBitmap
        End Get
    End Property

    Private ReadOnly Property ICommand_Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ICommand_Caption = "Delete"
        End Get
    End Property

    Private ReadOnly Property ICommand_Category() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Category
        Get
            ICommand_Category = "Districting Tools"
        End Get
    End Property

    Private ReadOnly Property ICommand_Checked() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Checked
        Get

        End Get
    End Property

    Private ReadOnly Property ICommand_Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
        Get
            Dim pApp As ESRI.ArcGIS.CatalogUI.IGxApplication
            Dim pSel As ESRI.ArcGIS.Catalog.IGxSelection
            Dim pObj As ESRI.ArcGIS.Catalog.IGxObject
            pApp = m_pApp
            pSel = pApp.Selection
            ' The command is enabled when the parent of the selected location is a plan database
            ' node. OnClick then casts the location to GxPlanObject and the parent to
            ' GxPlanDBObject.
            pObj = pSel.Location

            'only enable for GxPlanObjectClass
            If TypeOf pObj.Parent Is GxPlanDBObject Then
                ICommand_Enabled = True
            Else
                ICommand_Enabled = False
            End If

            pObj = Nothing
            pApp = Nothing
            pSel = Nothing
        End Get
    End Property

    Private ReadOnly Property ICommand_HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
        Get
            ICommand_HelpContextID = 1005
        End Get
    End Property

    Private ReadOnly Property ICommand_HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get
            ICommand_HelpFile = g_sHelpFile
        End Get
    End Property

    Private ReadOnly Property ICommand_Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            ICommand_Message = "Delete the selected plan"
        End Get
    End Property

    Private ReadOnly Property ICommand_Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            ICommand_Name = "Delete Plan"
        End Get
    End Property

    Private ReadOnly Property ICommand_Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            ICommand_Tooltip = "Delete Plan"
        End Get
    End Property

    Private Sub ICommand_OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick

        ' Any error from here on, including exceptions that DeletePlanByName does not catch, ends
        ' at the message in ErrorHandler and then falls through to the release of references.
        On Error GoTo ErrorHandler
        Dim pApp As ESRI.ArcGIS.CatalogUI.IGxApplication
        Dim pSel As ESRI.ArcGIS.Catalog.IGxSelection
        Dim pObj As ESRI.ArcGIS.Catalog.IGxObject
        Dim sUpperName As String
        Dim lPlanID As Integer
        Dim sPlanName As String
        Dim pContainer As ESRI.ArcGIS.Catalog.IGxObjectContainer
        Dim pPlanObj As GxPlanObject
        Dim pDBObj As GxPlanDBObject
        Dim lResponse As Integer
        Dim sPWPath As String
        Dim pMouseCursor As ESRI.ArcGIS.Framework.IMouseCursor
        Dim sDxmFolder As String

        pApp = m_pApp
        pSel = pApp.Selection
        pObj = pSel.Location
        ' The upper-cased name appears only in the prompt, while the name as shown is what gets
        ' deleted and used for the file names.
        sUpperName = UCase(pObj.Name)
        pMouseCursor = New ESRI.ArcGIS.Framework.MouseCursorClass

        pMouseCursor.SetCursor(2)

        pDBObj = pObj.Parent
        ' get selected plan
        pPlanObj = pObj

        sPWPath = pDBObj.CurrentPath
        If IsOnePlanOpen(sPWPath) Then
            MsgBox("The Plan can not be deleted because its plan workspace is used by another application.", _
                vbInformation, "Delete Plan")
            GoTo ExitSub
        End If
        lResponse = MsgBox("Do you really want to delete " & sUpperName & "?", vbYesNo, "Delete Plan ...")
        ' Answering No leaves the plan, its node and its files untouched.
        If lResponse = vbNo Then
            GoTo ExitSub
        End If
        lPlanID = pPlanObj.PlanID
        sPlanName = pObj.Name
        ' Passing False for keep_plan_record deletes the plan's DX_PLAN_DATA row as well; when
        ' this returns False, neither the node nor the files are touched.
        If DeletePlanByName(sPWPath, sPlanName, False) = False Then
            MsgBox("Error deleting plan.")
            GoTo ExitSub
        End If

        pContainer = pDBObj

        ' The catalog node is removed only after the database objects are gone, and its plan
        ' database node is passed as the container.
        DestroyNode(pObj, pContainer)

        ' The plan's side files sit in the workspace's DXM folder under the plan's name, so plan
        ' Ward1 gives Ward1.xml and Ward1.mxd.
        sDxmFolder = GetDXMFolder(sPWPath)

        If File.Exists(sDxmFolder & "\" & sPlanName & ".xml") Then File.Delete(sDxmFolder & "\" & sPlanName & ".xml")
        If File.Exists(sDxmFolder & "\" & sPlanName & ".mxd") Then File.Delete(sDxmFolder & "\" & sPlanName & ".mxd")

        pMouseCursor.SetCursor(0)

        ' On success this jump skips the error message.
        GoTo ExitSub
ErrorHandler:
        MsgBox("Unexpected Error in DeletePlan. Error Number: " & Err.Number & ". Error Description: " & Err.Description, vbInformation, "Delete Plan")

ExitSub:
        pApp = Nothing
        pSel = Nothing
        pObj = Nothing
        pPlanObj = Nothing
    End Sub

    ''' <summary>
    ''' Looks up plan_id for sPlanName, then removes every object named with that ID, and removes
    ''' the DX_PLAN_DATA row unless keep_plan_record is True. It returns True whenever nothing
    ''' throws, even when no plan matches. Exceptions are not caught here and reach the caller, but
    ''' the connection is still closed.
    ''' </summary>
    Private Function DeletePlanByName(ByVal sPlanWSPath As String, ByVal sPlanName As String, ByVal keep_plan_record As Boolean) As Boolean
        ' The plan workspace path is used directly as the Jet data source, so it must be the
        ' Access database file.
        Dim DBConn As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & sPlanWSPath)
        DBConn.Open()
        Dim SQLstring As String
        Dim t As DataTable = New DataTable
        Dim lPlanID As Integer
        Dim sAsgnName As String, sCurrName As String, sPropName As String, sPlanTblName As String, sSelRecsTblName As String
        Dim sPlanGeogName As String
        Dim pWorkspace As IWorkspace
        Dim pFeatureClassName As IFeatureClassName
        Dim pDatasetName As IDatasetName
        Dim pFeatureWorkspace As IFeatureWorkspaceManage
        Dim pWorkspaceName As IWorkspaceName
        Dim pDataset As IDataset
        Dim dx_admin As DxAdmin_ado
        Try
        Dim DBA As New System.Data.OleDb.OleDbDataAdapter("select * from DX_PLAN_DATA " & _
                                                          "where PLAN_NAME = ?", DBConn)
        ' The name goes in as a positional parameter, and a Nothing name becomes an empty string.
        DBA.SelectCommand.Parameters.AddWithValue("PLAN_NAME", If(sPlanName, ""))
        DBA.Fill(t)
        ' When no row matches, or plan_id is null, lPlanID stays 0 and every drop is skipped.
        If t.Rows.Count <> 0 Then
            If Not IsDBNull(t.Rows(0).Item("plan_id")) Then lPlanID = t.Rows(0).Item("plan_id")
        End If
        t = Nothing

        ' The names are built from the ID, so plan 7 gives DX_STATS_ASGN_7, DX_PLAN_7,
        ' DX_SelectedFeatures_7 and DX_PLANGEOG_7.
        If lPlanID > 0 Then
            sAsgnName = "DX_STATS_ASGN_" & lPlanID
            sCurrName = "DX_STATS_CURR_" & lPlanID
            sPropName = "DX_STATS_PROP_" & lPlanID
            sPlanTblName = "DX_PLAN_" & lPlanID
            sSelRecsTblName = "DX_SelectedFeatures_" & lPlanID
            sPlanGeogName = "DX_PLANGEOG_" & lPlanID

            ' Each drop runs at once. If one throws, the ones before it stay done and the rest do
            ' not run, including the feature class and DX_PLAN_DATA deletes.
            Dim DBCmnd1 As New System.Data.OleDb.OleDbCommand("drop view " & sAsgnName, DBConn)
            DBCmnd1.ExecuteNonQuery()

            Dim DBCmnd2 As New System.Data.OleDb.OleDbCommand("drop view " & sCurrName, DBConn)
            DBCmnd2.ExecuteNonQuery()

            Dim DBCmnd3 As New System.Data.OleDb.OleDbCommand("drop view " & sPropName, DBConn)
            DBCmnd3.ExecuteNonQuery()

            Dim DBCmnd4 As New System.Data.OleDb.OleDbCommand("drop table " & sPlanTblName, DBConn)
            DBCmnd4.ExecuteNonQuery()

            Dim DBCmnd5 As New System.Data.OleDb.OleDbCommand("drop table " & sSelRecsTblName, DBConn)
            DBCmnd5.ExecuteNonQuery()

            ' The geography layer is a feature class, so it is deleted by name rather than by SQL:
            ' a FeatureClassName gets the workspace's full name and the DX_PLANGEOG name and is
            ' then passed to DeleteByName.
            dx_admin = New DxAdmin_ado
            dx_admin.DXWSPath = sPlanWSPath
            pWorkspace = dx_admin.GetDxWorkspace(sPlanWSPath)
            pFeatureClassName = New FeatureClassName
            pDatasetName = pFeatureClassName
            pDataset = DirectCast(pWorkspace, IDataset)
            pWorkspaceName = pDataset.FullName
            pDatasetName.WorkspaceName = pWorkspaceName
            pDatasetName.Name = sPlanGeogName
            pFeatureWorkspace = pWorkspace
            pFeatureWorkspace.DeleteByName(pDatasetName)

            ' With True, the DX_PLAN_DATA row stays even though the plan's tables and views are
            ' gone.
            If keep_plan_record = False Then

                SQLstring = "delete from dx_plan_data " & _
                    "where plan_id = " & lPlanID

                Dim DBCmnd6 As New System.Data.OleDb.OleDbCommand(SQLstring, DBConn)
                DBCmnd6.ExecuteNonQuery()
            End If
            
			
        End If
        DeletePlanByName = True
        If Not t Is Nothing Then t = Nothing
        Finally
        ' This runs whether or not a statement threw, so the Jet connection is always closed.
        If Not DBConn Is Nothing Then
            If DBConn.State = ConnectionState.Open Then DBConn.Close()
            DBConn = Nothing
        End If
        End Try
        pWorkspace = Nothing
        pFeatureClassName = Nothing
        pDatasetName = Nothing
        pFeatureWorkspace = Nothing
        pWorkspaceName = Nothing
        pDataset = Nothing
        dx_admin = Nothing

    End Function
End Class
