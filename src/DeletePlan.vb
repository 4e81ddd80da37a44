''' <summary>
''' An ArcGIS command that lets the user pick a plan in the frmOpenPlan dialog and then removes that
''' plan's tables, views, geography feature class and record from the plan workspace. OnCreate must
''' run before OnClick, because it stores the application hook that OnClick hands to the dialog.
''' OnClick reads the workspace path and plan name from the dialog's controls and passes them to
''' DeletePlanByName. DeletePlanByName finds the plan id in DX_PLAN_DATA over a Jet OLE DB
''' connection. It uses that id to name the objects it drops and deletes, and removes the plan's row
''' last.
''' </summary>
<System.Runtime.InteropServices.ProgId("DeletePlan_NET.DeletePlan")> _
Public Class DeletePlan
    Implements ESRI.ArcGIS.SystemUI.ICommand
    ''' <summary>
    ''' Holds the plan workspace path read from the dialog in OnClick, just before the delete runs.
    ''' </summary>
    Private m_sPlanWSPath As String
    ''' <summary>
    ''' Set from the hook in OnCreate and passed to each delete dialog as its App.
    ''' </summary>
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication

    Private ReadOnly Property esriSystemUI_ICommand_Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
        End Get
    End Property

    Private ReadOnly Property esriSystemUI_ICommand_Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            esriSystemUI_ICommand_Caption = "Delete Plan..."
        End Get
    End Property

    Private ReadOnly Property esriSystemUI_ICommand_Category() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Category
        Get
            esriSystemUI_ICommand_Category = "Districting Tools"
        End Get
    End Property

    Private ReadOnly Property esriSystemUI_ICommand_Checked() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Checked
        Get

        End Get
    End Property

    ''' <summary>
    ''' Returns True with no condition, so the command is offered even when no plan workspace is
    ''' open.
    ''' </summary>
    Private ReadOnly Property esriSystemUI_ICommand_Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
        Get
            esriSystemUI_ICommand_Enabled = True

        End Get
    End Property

    Private ReadOnly Property esriSystemUI_ICommand_HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
        Get

        End Get
    End Property

    Private ReadOnly Property esriSystemUI_ICommand_HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get

        End Get
    End Property

    Private ReadOnly Property esriSystemUI_ICommand_Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            esriSystemUI_ICommand_Message = "Delete a plan"
        End Get
    End Property

    Private ReadOnly Property esriSystemUI_ICommand_Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            esriSystemUI_ICommand_Name = "DeletePlan"
        End Get
    End Property

    ''' <summary>
    ''' Shows a modal dialog, stops if the user cancelled, and otherwise deletes the named plan
    ''' including its DX_PLAN_DATA record.
    ''' </summary>
    Private Sub esriSystemUI_ICommand_OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        Dim the_wsp_path As String
        Dim bResults As Boolean
        Dim the_name As String

        ' A new dialog is built on each click, so nothing from an earlier click carries over.
        Dim the_frm As New frmOpenPlan

        the_frm.App = m_pApp
        the_frm.FormType = "DELETEPLAN"
        the_frm.Text = "Delete Plan"

        ' ShowDialog blocks until the form is hidden or closed, so the reads below see the user's
        ' final choices.
        the_frm.ShowDialog()
        ' A true CancelForm means the user backed out, and nothing is deleted.
        bResults = the_frm.CancelForm

        If bResults Then
            MsgBox("Cancelled")
            Exit Sub
        End If

        ' Read after ShowDialog returns but before Close, while the controls still hold the
        ' selection.
        m_sPlanWSPath = the_frm.txtPlanWorkspace.Text
        the_wsp_path = the_frm.WSFolder
        the_name = the_frm.cbxPlanName.Text

        the_frm.Close()

        ' Passing False for keep_plan_record also removes the DX_PLAN_DATA row; the Boolean result
        ' is not checked here.
        Call DeletePlanByName(m_sPlanWSPath, the_name, False)

    End Sub

    Private ReadOnly Property esriSystemUI_ICommand_Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            esriSystemUI_ICommand_Tooltip = "Delete Plan"
        End Get
    End Property

    Private Sub esriSystemUI_ICommand_OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        m_pApp = hook
    End Sub

#Region "Delete Code"

    ''' <summary>
    ''' Looks up the plan id by name, then drops the id-suffixed views and tables, deletes the
    ''' DX_PLANGEOG feature class, and removes the plan row unless keep_plan_record is set. If no
    ''' single plan matches, nothing is removed. It still returns True in that case. There is no
    ''' Catch, so any failure propagates to the caller after the Finally closes the connection.
    ''' </summary>
    Private Function DeletePlanByName(ByVal sPlanWSPath As String, ByVal sPlanName As String, ByVal keep_plan_record As Boolean) As Boolean
        'given a string - delete a plan (passed by value)
        Dim oledb_conn As System.Data.OleDb.OleDbConnection
        Dim the_fwsp As ESRI.ArcGIS.Geodatabase.IWorkspace
        Dim the_plan_dset As System.Data.DataTable
        Dim the_odba As System.Data.OleDb.OleDbDataAdapter
        Dim the_dbrows As Integer
        Dim the_stats_asgn_name As String
        Dim the_stats_curr_name As String
        Dim the_stats_prop_name As String
        Dim the_plan_table_name As String
        Dim the_sel_features_name As String
        Dim the_plan_geo_name As String
        Dim the_plan_id As Integer
        Dim the_ole_command As System.Data.OleDb.OleDbCommand
        Dim the_delete_by_name As ESRI.ArcGIS.Geodatabase.IFeatureWorkspaceManage
        Dim the_fc_name As ESRI.ArcGIS.Geodatabase.IFeatureClassName
        Dim the_dset_name As ESRI.ArcGIS.Geodatabase.IDatasetName
        Dim the_wsp_name As ESRI.ArcGIS.Geodatabase.IWorkspaceName
        Dim the_ds As ESRI.ArcGIS.Geodatabase.IDataset
        Dim the_dx_admin As esriDistGenDBM.DxAdmin_ado
        Dim the_delete_by_plan_id As String


        ' Jet OLE DB expects sPlanWSPath to be the database file itself. Because Open runs before
        ' the Try, a failed open leaves the function before the Finally block.
        oledb_conn = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & sPlanWSPath)
        oledb_conn.Open()
        Try

        'check the plan
        'check for the data set by name...
        '2) delete the plan, plan workspace, stats tables...

        'check for plan ID
        the_plan_dset = New System.Data.DataTable
        ' OLE DB matches ? markers by position, so the parameter name added below is only a label.
        the_odba = New System.Data.OleDb.OleDbDataAdapter("select * from DX_PLAN_DATA where PLAN_NAME = ?", oledb_conn)
        the_odba.SelectCommand.Parameters.AddWithValue("@PLAN_NAME", sPlanName)
        the_odba.Fill(the_plan_dset)
        the_dbrows = the_plan_dset.Rows.Count
        ' Only exactly one matching row yields an id. Zero rows, duplicate names or a null plan_id
        ' leave the_plan_id at 0, which skips every deletion below.
        If the_dbrows = 1 Then
            If IsDBNull(the_plan_dset.Rows(0).Item("plan_id")) = False Then
                the_plan_id = CInt(the_plan_dset.Rows(0).Item("plan_id"))
            End If
        End If
        the_plan_dset = Nothing

        If the_plan_id > 0 Then
            ' Every object name is the fixed prefix plus the id; for id 7 this gives
            ' DX_STATS_ASGN_7, DX_PLAN_7, DX_SelectedFeatures_7 and DX_PLANGEOG_7.
            the_stats_asgn_name = "DX_STATS_ASGN_" & the_plan_id
            the_stats_curr_name = "DX_STATS_CURR_" & the_plan_id
            the_stats_prop_name = "DX_STATS_PROP_" & the_plan_id
            the_plan_table_name = "DX_PLAN_" & the_plan_id
            the_sel_features_name = "DX_SelectedFeatures_" & the_plan_id
            the_plan_geo_name = "DX_PLANGEOG_" & the_plan_id

            'delete the tables
            'delete the stats_asgn

            the_ole_command = New System.Data.OleDb.OleDbCommand("drop view " & the_stats_asgn_name, oledb_conn)
            ' Each drop throws if its object is absent. The exception leaves the function, so the
            ' later drops, the feature class delete and the record delete do not run.
            the_ole_command.ExecuteNonQuery()

            the_ole_command = New System.Data.OleDb.OleDbCommand("drop view " & the_stats_curr_name, oledb_conn)
            the_ole_command.ExecuteNonQuery()

            the_ole_command = New System.Data.OleDb.OleDbCommand("drop view " & the_stats_prop_name, oledb_conn)
            the_ole_command.ExecuteNonQuery()

            the_ole_command = New System.Data.OleDb.OleDbCommand("drop table " & the_plan_table_name, oledb_conn)
            the_ole_command.ExecuteNonQuery()

            the_ole_command = New System.Data.OleDb.OleDbCommand("drop table " & the_sel_features_name, oledb_conn)
            the_ole_command.ExecuteNonQuery()

            'remove the plan geog
            the_dx_admin = New esriDistGenDBM.DxAdmin_ado
            ' The admin object is given the same path before it opens the geodatabase workspace
            ' holding the plan geography.
            the_dx_admin.DXWSPath = sPlanWSPath
            the_fwsp = the_dx_admin.GetDxWorkspace(sPlanWSPath)

            ' A FeatureClassName identifies the dataset by workspace and name without opening it,
            ' which is what DeleteByName needs.
            the_fc_name = New ESRI.ArcGIS.Geodatabase.FeatureClassName
            the_dset_name = CType(the_fc_name, ESRI.ArcGIS.Geodatabase.IDatasetName)
            the_ds = CType(the_fwsp, ESRI.ArcGIS.Geodatabase.IDataset)
            ' The workspace's FullName supplies the IWorkspaceName that ties the dataset name to
            ' this workspace.
            the_wsp_name = CType(the_ds.FullName, ESRI.ArcGIS.Geodatabase.IWorkspaceName)
            the_dset_name.WorkspaceName = the_wsp_name
            the_dset_name.Name = the_plan_geo_name

            the_delete_by_name = CType(the_fwsp, ESRI.ArcGIS.Geodatabase.IFeatureWorkspaceManage)
            the_delete_by_name.DeleteByName(the_dset_name)

            If Not keep_plan_record Then
                ' The id is an Integer, so concatenating it needs no quoting.
                the_delete_by_plan_id = "delete from dx_plan_data where plan_id = " & the_plan_id
                the_ole_command = New System.Data.OleDb.OleDbCommand(the_delete_by_plan_id, oledb_conn)
                the_ole_command.ExecuteNonQuery()
            End If

        End If

        ' Reached whenever no exception occurred, including when no plan matched and nothing was
        ' removed.
        DeletePlanByName = True

        If Not the_plan_dset Is Nothing Then
            the_plan_dset = Nothing
        End If

        Finally
        ' Runs on success and on failure after the connection was opened, so the connection is not
        ' left open.
        If Not oledb_conn Is Nothing Then
            ' The connection is closed only if still open, also when a drop above has thrown.
            If oledb_conn.State = ConnectionState.Open Then
                oledb_conn.Close()
            End If
            oledb_conn = Nothing
        End If
        End Try
        ' These references are cleared only when the Try block finished without an exception.
        the_fwsp = Nothing
        the_fc_name = Nothing
        the_dset_name = Nothing
        the_delete_by_name = Nothing
        the_wsp_name = Nothing
        the_ds = Nothing
        the_dx_admin = Nothing

    End Function

#End Region

End Class
