' Runs a multi-step wizard that gathers the settings for a new districting plan into a shared plan
' properties object. ShowWizard builds one step form and the wizard dialog, registers this class
' as the step manager and starts at the plan-name step. As each step is left, SaveStep copies the
' form's values into the plan properties and reads the DX_SG and DX_SA lookup tables from the
' chosen Access workspace. Change flags carry over between steps, so combo lists, the ideal value
' and the field grid are rebuilt only after an earlier choice changes. Finish and Cancel then
' close or hide the forms, depending on the ArcMap flag and how far the user got.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.DataSourcesGDB
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports Microsoft.VisualBasic.Compatibility
Imports esriDistWZF

''' <summary>
''' CanIFinish and PreDeActivate have empty bodies and return False, and NextStep returns Nothing,
''' which are the defaults for those return types.
''' </summary>
Friend Class cWzManager
	Implements IEWzStepManager
	
	''' <summary>
	''' The wizard dialog. It is created in ShowWizard and is closed or only hidden by Finish,
	''' CleanAfterCancel or Class_Terminate, depending on the path taken.
	''' </summary>
	Private m_FWizard As FWizard
    ''' <summary>
    ''' The single form whose controls back every step. SaveStep reads its text boxes, combos, check
    ''' box and grid, and it can stay open after the wizard closes when the user added a source
    ''' outside ArcMap.
    ''' </summary>
    Private m_frmSteps1 As frmWizSteps
	Private m_nTotPop As Integer
	Private m_pPlanFactoryProps As IPlanFactoryProps
    Private m_pPlanProperties As esriDistGenPlan.IPlanProperties
    ''' <summary>
    ''' Created in the constructor and replaced whenever InitImportPlansXML runs.
    ''' </summary>
    Private m_ImportPlansXML As System.Xml.XmlDocument
    ''' <summary>
    ''' Created unopened in ShowWizard and shared with the form as ADOConn. SaveStep opens it on the
    ''' source step, using the Jet provider against the plan workspace path.
    ''' </summary>
    Private m_pCnn As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Path of the Access workspace typed on the plan-name step. Both the geodatabase workspace and
    ''' the OLE DB connection are opened from it.
    ''' </summary>
    Private m_sPlanWS As String
    Private m_sUnivFld As String
    Private m_sOptiFld As String
    Dim dt As System.Data.DataTable
    Private m_bCallFromArcMap As Boolean
    Private m_pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
    Private m_currDBpathName As String
    Private m_pFeatureWorkspace As IFeatureWorkspace
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    ''' <summary>
    ''' One Short per field row in the grid. These are zeroed when the grid is rebuilt, handed to
    ''' the form, and read back from the form in Finish.
    ''' </summary>
    Private m_ArrCol1() As Short
    Private m_ArrCol2() As Short
    Private m_nSize As Integer
    ''' <summary>
    ''' Set when the workspace path differs from m_sPlanWSCheck. It forces the combo lists to be
    ''' refilled and the field grid to be rebuilt.
    ''' </summary>
    Private m_bPlanWSChanged As Boolean
    Private m_bSGChanged As Boolean
    Private m_bSGTypeChanged As Boolean
    Private m_bSAChanged As Boolean
    Private m_bUpdateOptimal As Boolean
    Private m_bUpdateFields As Boolean
    ''' <summary>
    ''' Last workspace path saved. A different path on a later visit marks the workspace, optimal
    ''' value and fields as changed.
    ''' </summary>
    Private m_sPlanWSCheck As String
    ''' <summary>
    ''' Last CheckState of the single-data-source box, stored as Short. It starts at 0, which is
    ''' CheckState.Unchecked, so a first save with the box unchecked does not count as a type
    ''' change.
    ''' </summary>
    Private m_nSGType As Short
    Private m_sSG As String
    Private m_sSA As String
    ''' <summary>
    ''' District count from the last save. It starts at 0, so the first save of the district step
    ''' with a nonzero count sets m_bUpdateOptimal.
    ''' </summary>
    Private m_nNumDist As Integer
    ''' <summary>
    ''' FEATURES value of the chosen geography row, passed to the form as SGFeatures.
    ''' </summary>
    Private m_nNumFeatures As Integer
    ''' <summary>
    ''' Set by Cancel and cleared by Finish. Class_Terminate uses it to decide which forms still
    ''' need closing.
    ''' </summary>
    Private m_bWizCancelled As Boolean

    Private m_bAddedSource As Boolean
    ''' <summary>
    ''' Set only after the source step saves successfully. It decides whether a cancel closes the
    ''' forms or just hides the wizard.
    ''' </summary>
    Private m_bPassedSourcePanel As Boolean
    Private m_bBrowsedSource As Boolean

    '
    '  Error checking values

    Private Const c_sModuleFileName As String = "C:\Prjs\AIDistricting\Source\PlanFactory\cWzManager.cls"

    ''' <summary>
    ''' Called from the constructor so m_ImportPlansXML exists before any other member uses it.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        m_ImportPlansXML = New System.Xml.XmlDocument()
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    ''' <summary>
    ''' Drops the shared references and closes whichever forms the cancel or finish path left open.
    ''' Errors are shown in a message box and not raised further.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()

        On Error GoTo eh
        m_pPlanFactoryProps = Nothing
        m_ImportPlansXML = Nothing
        If m_bWizCancelled Then
            If m_bCallFromArcMap Then
            Else
                ' In this case CleanAfterCancel only hid the wizard, so both forms are closed here
                ' instead.
                If Not m_bBrowsedSource And Not m_bPassedSourcePanel Then
                    m_frmSteps1.Close()
                    m_frmSteps1 = Nothing
                    m_FWizard.Close()
                    m_FWizard = Nothing
                End If
            End If
        Else
            ' When a source was added outside ArcMap, Finish closed only the wizard and kept the
            ' step form, which is closed here.
            If Not m_bCallFromArcMap Then
                If m_bAddedSource Then
                    m_frmSteps1.Close()
                    m_frmSteps1 = Nothing
                End If
            End If
        End If

        m_pApp = Nothing
        Exit Sub
eh:
        MsgBox("Error in Wizard Class terminate. Error Number: " & Err.Number & ". Description: " & Err.Description, MsgBoxStyle.Information, "Terminate Wizard")
    End Sub
    ''' <summary>
    ''' Asks for confirmation first. The cancel flag and the added-source state are recorded
    ''' whatever the answer, but workspace references are dropped and cleanup runs only on Yes; on
    ''' No the wizard stays open.
    ''' </summary>
    Private Sub IEWzStepManager_Cancel() Implements IEWzStepManager.Cancel

        Dim iResponse As MsgBoxResult
        iResponse = MsgBox("Do you really want to cancel?", MsgBoxStyle.YesNo, "Wizard")

        m_bWizCancelled = True
        m_bAddedSource = m_frmSteps1.AddedSource
        If iResponse = MsgBoxResult.Yes Then
            m_bBrowsedSource = m_frmSteps1.BrowsedSource

            m_pWorkspace = Nothing
            m_pFeatureWorkspace = Nothing

            CleanAfterCancel()

        End If
    End Sub

    ''' <summary>
    ''' Shared by Cancel and by SaveStep when a lookup row is missing. It sets WizCanceled on the
    ''' factory properties, if present, so the caller can tell the run was cancelled.
    ''' </summary>
    Private Sub CleanAfterCancel()
        If m_pPlanFactoryProps IsNot Nothing Then m_pPlanFactoryProps.WizCanceled = True

        ' From ArcMap both forms are always closed.
        If m_bCallFromArcMap Then

            m_FWizard.Hide()
            m_frmSteps1.Close()
            m_frmSteps1 = Nothing
            m_FWizard.Close()
            m_FWizard = Nothing
        Else
            ' Outside ArcMap, a browsed source closes both forms, a passed source panel closes
            ' only the wizard and keeps the step form, and otherwise the wizard is only hidden.
            If m_bBrowsedSource Then
                m_frmSteps1.Close()
                m_frmSteps1 = Nothing
                m_FWizard.Close()
                m_FWizard = Nothing
            ElseIf m_bPassedSourcePanel Then
                m_FWizard.Close()
                m_FWizard = Nothing
            Else
                m_FWizard.Hide()
            End If
        End If

    End Sub

    Private Function IEWzStepManager_CanIFinish(ByRef CurrentStep As IEWzStep) As Boolean Implements IEWzStepManager.CanIFinish

    End Function

    ''' <summary>
    ''' Reads back the two flag arrays the form keeps for the grid rows. BuildVariablesXML turns
    ''' them, with the grid, into an XML document whose OuterXml is stored as VarSetsXml.
    ''' </summary>
    Private Sub IEWzStepManager_Finish() Implements IEWzStepManager.Finish


        m_ArrCol1 = CType(m_frmSteps1.Array1, Short())
        m_ArrCol2 = CType(m_frmSteps1.Array2, Short())

        m_pPlanProperties.VarSetsXml = (BuildVariablesXML(m_pPlanProperties, m_frmSteps1.fg, m_ArrCol1, m_ArrCol2)).OuterXml

        ' Initialize some properties for checking purposes at a later time

        m_pPlanProperties.UserAddress = ""
        m_pPlanProperties.UserEmail = ""
        m_pPlanProperties.UserFax = ""
        m_pPlanProperties.UserName = ""
        m_pPlanProperties.UserOrg = ""
        m_pPlanProperties.UserPhone = ""
        m_pPlanProperties.History = ""
        m_pPlanProperties.Comments = ""
        ' The creation time is taken when the wizard finishes, not when it started.
        m_pPlanProperties.DateCreated = Now

        ' Clearing the cancel flags tells the caller the run completed. The workspace references
        ' are dropped because the plan properties now carry the needed paths and names.
        m_pPlanFactoryProps.WizCanceled = False
        m_bWizCancelled = False
        m_bAddedSource = m_frmSteps1.AddedSource
        m_pWorkspace = Nothing
        m_pFeatureWorkspace = Nothing

        m_FWizard.Hide()

        ' From ArcMap, or when no source was added, both forms close. Otherwise only the wizard
        ' closes and Class_Terminate closes the step form later.
        If m_bCallFromArcMap Then
            m_frmSteps1.Close()
            m_frmSteps1 = Nothing
            m_FWizard.Close()
            m_FWizard = Nothing
        Else
            If Not m_bAddedSource Then
                m_frmSteps1.Close()
                m_frmSteps1 = Nothing
                m_FWizard.Close()
                m_FWizard = Nothing
            Else
                m_FWizard.Close()
                m_FWizard = Nothing
            End If
        End If


    End Sub

    Private Function IEWzStepManager_NextStep(ByRef CurrentStep As IEWzStep) As IEWzStep Implements IEWzStepManager.NextStep


    End Function

    Private Function IEWzStepManager_PreDeActivate(ByRef CurrentStep As IEWzStep, ByRef blnForward As Boolean) As Boolean Implements IEWzStepManager.PreDeActivate

    End Function

    ''' <summary>
    ''' Called for each step as it is saved, with a branch chosen by step type. Any runtime error
    ''' goes to eh, shows a message and falls into CleanExit, so the COM cursor is released on every
    ''' path.
    ''' </summary>
    Private Sub IEWzStepManager_SaveStep(ByRef pStep As IEWzStep) Implements IEWzStepManager.SaveStep

        On Error GoTo eh
        Dim i As Short
        Dim j As Short

        Dim pUnivFld As Object
        Dim pTable As ITable
        Dim pCursor As ICursor
        Dim pRowVal As IRow
        Dim pQueryFilter As IQueryFilter
        Dim pWorkspaceFactory As IWorkspaceFactory

        If TypeOf pStep Is DistPlanName Then

            ' The typed path is compared with the last saved path, so returning to this step
            ' without editing it keeps the earlier lists and grid.
            m_sPlanWS = m_frmSteps1.txtPlanWorkspace.Text
            If m_sPlanWSCheck = m_sPlanWS Then
                m_bPlanWSChanged = False
            Else
                m_bPlanWSChanged = True
                m_sPlanWSCheck = m_sPlanWS
                m_bUpdateOptimal = True
                m_bUpdateFields = True

            End If
            m_pPlanProperties.PlanWorkspacePath = m_sPlanWS
            m_pPlanProperties.PlanName = m_frmSteps1.txtPlanName.Text

            ' Connect to the intended workspace

            pWorkspaceFactory = New AccessWorkspaceFactoryClass
            ' The workspace is reopened on every save of this step, even when the path is
            ' unchanged, so later steps always use the path currently shown.
            m_pWorkspace = pWorkspaceFactory.OpenFromFile(m_sPlanWS, 0)

            m_pFeatureWorkspace = CType(m_pWorkspace, IFeatureWorkspace)


            ' Lists are refilled only on a path change, so selections made earlier survive moving
            ' back and forward.
            If m_bPlanWSChanged Then
                m_frmSteps1.cbxSG.Items.Clear()

                pTable = m_pFeatureWorkspace.OpenTable("DX_SG")
                pCursor = pTable.Search(Nothing, True)
                pRowVal = pCursor.NextRow

                While pRowVal IsNot Nothing

                    ' Whether UNIV_COL is null decides if a geography row suits a single data
                    ' source (populated) or two data sources (null).
                    pUnivFld = pRowVal.Value(pRowVal.Fields.FindField("UNIV_COL"))
                    Dim sSG As String = pRowVal.Value(pRowVal.Fields.FindField("SG_NAME"))

                    If Not IsDBNull(sSG) And Len(sSG) > 0 Then

                        ' Filter the available geographies based on the type of data source (multi vs single)

                        If m_frmSteps1.chxSingleDataSource.CheckState = CheckState.Checked Then

                            ' For single data source, the universe field should be populated

                            If Not IsDBNull(pUnivFld) Then
                                m_frmSteps1.cbxSG.Items.Add(sSG)
                            End If
                        Else

                            ' For multi-data source, the universe field should be empty

                            If IsDBNull(pUnivFld) Then
                                m_frmSteps1.cbxSG.Items.Add(sSG)
                            End If
                        End If

                    End If

                    pRowVal = pCursor.NextRow
                End While


                m_frmSteps1.cbxSA.Items.Clear()
                ' The DX_SG cursor is released before the variable is reused for the DX_SA search.
                If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
                pTable = m_pFeatureWorkspace.OpenTable("DX_SA")
                pCursor = pTable.Search(Nothing, True)
                pRowVal = pCursor.NextRow
                While pRowVal IsNot Nothing
                    Dim sSA As String = pRowVal.Value(pRowVal.Fields.FindField("SA_NAME"))
                    If Not IsDBNull(sSA) And Len(sSA) > 0 Then
                        m_frmSteps1.cbxSA.Items.Add(sSA)
                    End If
                    pRowVal = pCursor.NextRow
                End While

                pTable = Nothing
                If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
                pCursor = Nothing
                pRowVal = Nothing

            End If
        ElseIf TypeOf pStep Is DistDS1or2 Then

            ' Records the chosen geography, then compares it with the previous choice to see what
            ' must be recomputed.
            m_pPlanProperties.CensusGeogName = m_frmSteps1.cbxSG.Text


            ' Save this for later in case user is changing mind about geography

            If m_sSG = m_frmSteps1.cbxSG.Text Then
                m_bSGChanged = False
            Else
                m_bSGChanged = True
                m_sSG = m_frmSteps1.cbxSG.Text
            End If

            ' Save this for later that user has changed single source to 2 or vice versa

            If m_nSGType = m_frmSteps1.chxSingleDataSource.CheckState Then
                m_bSGTypeChanged = False
            Else
                ' Example: the box was unchecked (0) and is now checked (1), so the type counts as
                ' changed, the optimal value and fields are flagged for update, and 1 is stored
                ' for the next comparison.
                m_bSGTypeChanged = True
                m_bUpdateOptimal = True  ' only matters if a change in number of districts after this
                m_bUpdateFields = True
                m_nSGType = CShort(m_frmSteps1.chxSingleDataSource.CheckState)
            End If

            ' Type 1 means two data sources (box unchecked) and type 2 means single. A geography
            ' change forces the ideal value to be recomputed only for a single source, because
            ' only then do the totals come from the geography row.
            If m_frmSteps1.chxSingleDataSource.CheckState = CheckState.Unchecked Then
                m_pPlanProperties.CensusGeogType = 1
            Else
                m_pPlanProperties.CensusGeogType = 2
                If m_bSGChanged Then m_bUpdateOptimal = True

            End If

            ' The connection string is set, and the connection opened, only when it is not open
            ' yet. An open connection keeps its current path.
            If m_pCnn.State = ConnectionState.Open Then

            Else
                m_pCnn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & m_sPlanWS
                m_pCnn.Open()
            End If

            ' Get the other values for the SG from feature workspace

            pTable = m_pFeatureWorkspace.OpenTable("DX_SG")

            ' Select the row in the SG table based on the name selected (unique name field)

            pQueryFilter = New QueryFilterClass
            pQueryFilter.SubFields = "*"
            ' Single quotes in the name are doubled so the where clause stays valid. For example,
            ' St. John's becomes 'St. John''s'.
            pQueryFilter.WhereClause = "SG_NAME = '" & Replace(m_frmSteps1.cbxSG.Text, "'", "''") & "'"
            pCursor = pTable.Search(pQueryFilter, True)
            pRowVal = pCursor.NextRow()
            ' The name comes from a list built from this same table, so normally one row matches.
            ' If none does, the user is told, the wizard is cancelled and the rest of the step is
            ' skipped.
            If pRowVal IsNot Nothing Then

                m_pPlanProperties.CensusGeogID = pRowVal.Value(pRowVal.Fields.FindField("SG_NAME_ID"))
                m_pPlanProperties.CensusGeogTable = pRowVal.Value(pRowVal.Fields.FindField("SG_TABNAME"))
                m_pPlanProperties.SGKeyFld = pRowVal.Value(pRowVal.Fields.FindField("SG_COLNAME"))
                m_pPlanProperties.SGKeyFldType = pRowVal.Value(pRowVal.Fields.FindField("SG_COLTYPE"))
                m_pPlanProperties.SGKeyFldWidth = pRowVal.Value(pRowVal.Fields.FindField("SG_COLWIDTH"))
                m_pPlanProperties.CensusGeogDesc = pRowVal.Value(pRowVal.Fields.FindField("SG_DESC"))
                m_nNumFeatures = pRowVal.Value(pRowVal.Fields.FindField("FEATURES"))
                ' For a single source, the geography row supplies everything. The attribute ID is
                ' 0, the attribute key equals the geography key, and the universe and target
                ' fields and totals come from SUM_UNIV and SUM_OPTI.
                If m_frmSteps1.chxSingleDataSource.CheckState = CheckState.Checked Then
                    m_pPlanProperties.CensusAttrID = 0
                    m_pPlanProperties.CensusAttrTable = ""
                    m_pPlanProperties.SAKeyFld = pRowVal.Value(pRowVal.Fields.FindField("SG_COLNAME"))
                    m_pPlanProperties.TotalPop = pRowVal.Value(pRowVal.Fields.FindField("SUM_UNIV"))
                    m_sUnivFld = pRowVal.Value(pRowVal.Fields.FindField("UNIV_COL"))
                    m_pPlanProperties.UniverseFieldName = m_sUnivFld
                    m_pPlanProperties.TargetFieldName = pRowVal.Value(pRowVal.Fields.FindField("OPTI_COL"))
                    m_pPlanProperties.TotalTargetValue = pRowVal.Value(pRowVal.Fields.FindField("SUM_OPTI"))

                End If
                pTable = Nothing
                pQueryFilter = Nothing
                If pCursor IsNot Nothing Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
                End If

                pCursor = Nothing
                pRowVal = Nothing
            Else
                MsgBox("Invalid Source Geography query. Cancel the wizard and restart it. ", MsgBoxStyle.Critical, "Wizard Manager")
                pTable = Nothing
                pQueryFilter = Nothing
                If pCursor IsNot Nothing Then
                    If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
                End If

                pCursor = Nothing
                pRowVal = Nothing
                CleanAfterCancel()

                GoTo CleanExit

            End If

            ' For two data sources, the attribute row supplies the totals and the universe and
            ' target fields instead. A changed attribute forces the ideal value to be recomputed.
            If m_frmSteps1.chxSingleDataSource.CheckState = CheckState.Unchecked Then
                m_pPlanProperties.CensusAttrName = m_frmSteps1.cbxSA.Text
                ' Save this for later in case user is changing mind about attribute

                If m_sSA = m_frmSteps1.cbxSA.Text Then
                    m_bSAChanged = False
                Else
                    m_bSAChanged = True
                    m_bUpdateOptimal = True
                    m_sSA = m_frmSteps1.cbxSA.Text
                End If

                ' Get the other values for the SA from feature workspace

                pTable = m_pFeatureWorkspace.OpenTable("DX_SA")

                ' Select the row in the SA table based on the name selected (unique name field)

                pQueryFilter = New QueryFilterClass
                pQueryFilter.SubFields = "*"
                pQueryFilter.WhereClause = "SA_NAME = '" & Replace(m_frmSteps1.cbxSA.Text, "'", "''") & "'"
                pCursor = pTable.Search(pQueryFilter, True)
                pRowVal = pCursor.NextRow()
                If pRowVal IsNot Nothing Then

                    m_pPlanProperties.CensusAttrID = pRowVal.Value(pRowVal.Fields.FindField("SA_NAME_ID"))
                    m_pPlanProperties.CensusAttrTable = pRowVal.Value(pRowVal.Fields.FindField("SA_TABNAME"))
                    m_pPlanProperties.CensusAttrDesc = pRowVal.Value(pRowVal.Fields.FindField("SA_DESC"))
                    m_pPlanProperties.SAKeyFld = pRowVal.Value(pRowVal.Fields.FindField("SA_COLNAME"))
                    m_pPlanProperties.SAKeyFldType = pRowVal.Value(pRowVal.Fields.FindField("SA_COLTYPE"))
                    m_pPlanProperties.TotalPop = pRowVal.Value(pRowVal.Fields.FindField("SUM_UNIV"))
                    m_sUnivFld = pRowVal.Value(pRowVal.Fields.FindField("UNIV_COL"))
                    m_pPlanProperties.UniverseFieldName = m_sUnivFld
                    m_pPlanProperties.TargetFieldName = pRowVal.Value(pRowVal.Fields.FindField("OPTI_COL"))
                    m_pPlanProperties.TotalTargetValue = pRowVal.Value(pRowVal.Fields.FindField("SUM_OPTI"))


                    pTable = Nothing
                    pQueryFilter = Nothing
                    If pCursor IsNot Nothing Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
                    End If

                    pCursor = Nothing
                    pRowVal = Nothing
                Else
                    MsgBox("Invalid Source Attribute query. Please restart the wizard.", MsgBoxStyle.Critical, "Wizard Manager")
                    pTable = Nothing
                    pQueryFilter = Nothing
                    If pCursor IsNot Nothing Then
                        If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
                    End If

                    pCursor = Nothing
                    pRowVal = Nothing
                    CleanAfterCancel()

                    GoTo CleanExit
                End If

            Else
                m_pPlanProperties.CensusAttrName = ""
            End If

            ' Reached only when every lookup succeeded. Setting m_bPassedSourcePanel changes which
            ' forms a later cancel closes.
            m_frmSteps1.SGFeatures = m_nNumFeatures
            m_bPassedSourcePanel = True

        ElseIf TypeOf pStep Is DistDistrictInfo Then

            m_pPlanProperties.DistrictCaption = m_frmSteps1.cbxDistCaption.Text

            ' Non-numeric text in the count combo raises an error here, which the handler reports.
            ' A count that differs from the last one saved forces a new ideal value.
            If m_nNumDist = CDbl(m_frmSteps1.cbxNumDist.Text) Then
            Else
                m_bUpdateOptimal = True
                m_nNumDist = CInt(m_frmSteps1.cbxNumDist.Text)
            End If

            m_pPlanProperties.NumDistricts = CInt(m_frmSteps1.cbxNumDist.Text)


            ' Calculate the ideal value according to the number of districts and the source values
            ' For single source SA and SG are the same except for geo attribute

            If m_bUpdateOptimal Then
                ' The ideal value is the total target value divided by the district count, rounded
                ' to a whole number. It falls back to the total population when the target total
                ' is not positive. Example: a target total of 1,000,000 over 7 districts gives
                ' 142857.14, shown as 142857; Math.Round rounds halves to even, so 2.5 becomes 2.
                If m_pPlanProperties.TotalTargetValue > 0 Then
                    m_frmSteps1.TxtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalTargetValue / CDbl(m_frmSteps1.cbxNumDist.Text), 0))
                Else
                    m_frmSteps1.TxtOptiTarget.Text = CStr(System.Math.Round(m_pPlanProperties.TotalPop / CDbl(m_frmSteps1.cbxNumDist.Text), 0))
                End If

                ' Clearing the flag keeps a value the user has edited on the next step unless an
                ' input it depends on changes again.
                m_bUpdateOptimal = False
            End If


        ElseIf TypeOf pStep Is DistOptimalVal Then
            ' The ideal value is taken from the text box as it stands, so a user edit overrides
            ' the computed one.
            m_pPlanProperties.IdealPop = CDbl(m_frmSteps1.TxtOptiTarget.Text)

            ' Fields are listed from the attribute table for two sources and from the geography
            ' table for a single source.
            If m_frmSteps1.chxSingleDataSource.CheckState = CheckState.Unchecked Then

                pTable = m_pFeatureWorkspace.OpenTable(m_pPlanProperties.CensusAttrTable)
            Else
                pTable = m_pFeatureWorkspace.OpenTable(m_pPlanProperties.CensusGeogTable)

            End If

            ' Only the first row is fetched, and only for its Fields collection, which lists the
            ' table's columns.
            pCursor = pTable.Search(Nothing, True)
            pRowVal = pCursor.NextRow()


            ' The grid is rebuilt only when the workspace, geography, geography type or attribute
            ' changed since the last build. A change in district count alone leaves it and the
            ' user's ticks as they are.
            If m_bPlanWSChanged Or m_bSGTypeChanged Or m_bSAChanged Or m_bSGChanged Then

                Dim iCount As Short
                Dim aFields As New ArrayList
                Dim sField As String
                Dim aColHeaders As ArrayList


                ' In the esriFieldType enumeration the values below esriFieldTypeString are the
                ' numeric types (small integer, integer, single, double), so only numeric columns
                ' can become grid rows.
                For iCount = 0 To pRowVal.Fields.FieldCount - 1
                    sField = pRowVal.Fields.Field(iCount).Name

                    ' Include only these field types in the data grid

                    If pRowVal.Fields.Field(iCount).Type < esriFieldType.esriFieldTypeString Then

                        ' Exclude the SA, SG, universe, target, AREA, PERIMETER, SHAPE_AREA, SHAPE_LENGTH, fields ending in "_", and "_ID" fields from the data grid

                        If UCase(sField) <> UCase(m_pPlanProperties.SAKeyFld) And _
                        UCase(sField) <> UCase(m_pPlanProperties.SGKeyFld) And _
                        UCase(sField) <> UCase(m_pPlanProperties.UniverseFieldName) And _
                        UCase(sField) <> UCase(m_pPlanProperties.TargetFieldName) And UCase(sField) <> "AREA" And UCase(sField) <> "PERIMETER" And UCase(sField) <> "SHAPE_AREA" And UCase(sField) <> "SHAPE_LENGTH" And Right(sField, 1) <> "_" And Not UCase(Right(sField, 3)) = "_ID" Then

                            ' All name checks use UCase, so key, universe and target fields are
                            ' excluded whatever their case in the table.
                            aFields.Add(pRowVal.Fields.Field(iCount).Name)


                        End If

                    End If
                Next

                aColHeaders = New ArrayList
                aColHeaders.Add("Field Name")
                aColHeaders.Add("Sum")
                aColHeaders.Add("Percent")

                ' Row 0 holds the column headers, so grid row i shows the field name aFields(i -
                ' 1), and the grid needs one row more than there are fields.
                m_frmSteps1.fg.RowCount = aFields.Count + 1
                m_frmSteps1.fg.ColumnCount = 3

                ' Row 0 gets the headers. Each later row gets the field name in column 0 and, in
                ' columns 1 and 2, checkbox cells whose FalseValue and starting value are 0.
                For i = 0 To aFields.Count
                    For j = 0 To 2

                        If i = 0 Then
                            m_frmSteps1.fg.Rows.Item(i).Cells(j).Value = aColHeaders(j)
                            m_frmSteps1.fg.Rows.Item(i).Cells(j).Style.ForeColor = System.Drawing.Color.Black
                        Else
                            ' subsequent rows - first column has field names
                            If j = 0 Then
                                m_frmSteps1.fg.Rows.Item(i).Cells(j).Value = aFields(i - 1)
                                m_frmSteps1.fg.Rows.Item(i).Cells(j).Style.ForeColor = System.Drawing.Color.Black
                            Else
                                Dim c As New DataGridViewCheckBoxCell()
                                c.FalseValue = 0
                                c.Value = 0
                                m_frmSteps1.fg.Rows.Item(i).Cells(j) = c
                                m_frmSteps1.fg.Columns.Item(j).Width = 80


                            End If
                        End If
                        ' Rows and columns are locked against resizing; the widths come from
                        ' AutoResizeColumns afterwards.
                        m_frmSteps1.fg.Rows.Item(i).Resizable = DataGridViewTriState.False
                        m_frmSteps1.fg.Columns.Item(j).Resizable = DataGridViewTriState.False

                    Next
                Next

                m_frmSteps1.fg.AutoResizeColumns()

                ' ReDim with an upper bound of aFields.Count gives Count + 1 elements. For 5
                ' fields that is indexes 0 to 5; the loop zeroes 0 to 4 and index 5 keeps its
                ' default of 0.
                ReDim m_ArrCol1(aFields.Count)
                ReDim m_ArrCol2(aFields.Count)
                For i = 0 To aFields.Count - 1
                    m_ArrCol1(i) = 0
                    m_ArrCol2(i) = 0
                Next

                ' The form receives the arrays through VB6.CopyArray, and Finish reads the form's
                ' arrays back.
                m_frmSteps1.Array1 = VB6.CopyArray(m_ArrCol1)
                m_frmSteps1.Array2 = VB6.CopyArray(m_ArrCol2)

                ' Resetting the flags means a return to this step with no upstream change keeps
                ' the existing grid.
                m_bPlanWSChanged = False
                m_bSGTypeChanged = False
                m_bSAChanged = False
                m_bSGChanged = False

                m_frmSteps1.lblUnivFld.Text = "Universe Field: " & m_pPlanProperties.UniverseFieldName
                ' The deviation field name is the target field name plus _DEV. For example, target
                ' POP gives POP_DEV.
                m_frmSteps1.lblDevFld.Text = "Deviation Field: " & m_pPlanProperties.TargetFieldName & "_DEV"
                ' The target label is shown only when the target field differs from the universe
                ' field.
                If m_pPlanProperties.UniverseFieldName = m_pPlanProperties.TargetFieldName Then
                    m_frmSteps1.lblTargetFld.Visible = False
                Else
                    m_frmSteps1.lblTargetFld.Visible = True
                    m_frmSteps1.lblTargetFld.Text = "Optimal Target Field: " & m_pPlanProperties.TargetFieldName

                End If

            End If
            pTable = Nothing
            If pCursor IsNot Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
            End If

            pCursor = Nothing
            pRowVal = Nothing
        ElseIf TypeOf pStep Is DistFields Then
        End If

        ' On success the handler is skipped. After an error, execution continues from eh into
        ' CleanExit, so both paths release the same objects.
        GoTo CleanExit
eh:
        MsgBox("Error in Wizard SaveStep. Error Number: " & Err.Number & ". Description: " & Err.Description, MsgBoxStyle.Information, "Save Step")
CleanExit:
        pTable = Nothing
        If pCursor IsNot Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        End If

        pCursor = Nothing
        pRowVal = Nothing

        pQueryFilter = Nothing
        pWorkspaceFactory = Nothing

    End Sub

    Private Sub IEWzStepManager_ShowHelpTopic(ByRef Topic As String, ByRef TopicID As Integer) Implements IEWzStepManager.ShowHelpTopic


    End Sub

    ''' <summary>
    ''' Sets up the shared state and blocks in ShowDialog until Finish or Cancel closes or hides the
    ''' wizard. Plan properties, ArcMap flag, application and path must be set beforehand, because
    ''' they are handed to the form here.
    ''' </summary>
    Private Sub IEWzStepManager_ShowWizard() Implements IEWzStepManager.ShowWizard

        Dim pCurrStep As IEWzStep
        pCurrStep = New DistPlanName

        ' The connection is only created here. SaveStep opens it once a workspace path is known.
        m_pCnn = New System.Data.OleDb.OleDbConnection
        m_frmSteps1 = New frmWizSteps
        m_frmSteps1.planProps = m_pPlanProperties
        m_frmSteps1.ADOConn = m_pCnn
        m_frmSteps1.App = m_pApp
        m_frmSteps1.ArcMapCall = m_bCallFromArcMap
        m_frmSteps1.DatabasePath = m_currDBpathName
        ' A preset workspace is passed on only when one was supplied. SaveStep replaces
        ' m_pWorkspace on the plan-name step anyway.
        If m_pWorkspace IsNot Nothing Then

            m_frmSteps1.Workspace = m_pWorkspace
        End If

        ' The form's load routine is called directly before the form is attached to the first
        ' step.
        m_frmSteps1.frmWizSteps_Load()
        ' StepForm is set through a late-bound Object cast, which Option Strict Off allows.
        CType(pCurrStep, Object).StepForm = m_frmSteps1

        m_FWizard = New FWizard

        'Set step manager to the wizard 1
        m_FWizard.Wizard1.WizStepManager = Me

        'Set the first step
        m_FWizard.Wizard1.FirstStep(pCurrStep)

        m_FWizard.ShowDialog()
        ' Release the local pointer to the Step
        pCurrStep = Nothing

    End Sub
    ''' <summary>
    ''' Finish writes WizCanceled without checking for Nothing, so this must be set before the
    ''' wizard can finish. CleanAfterCancel does check it.
    ''' </summary>
    Public Property PlanFactoryProps() As IPlanFactoryProps
        Get
            PlanFactoryProps = m_pPlanFactoryProps
        End Get
        Set(ByVal Value As IPlanFactoryProps)
            m_pPlanFactoryProps = Value

        End Set
    End Property
    ''' <summary>
    ''' Every SaveStep branch and Finish write into this object, so it must be set before
    ''' ShowWizard.
    ''' </summary>
    Public Property planProps() As esriDistGenPlan.IPlanProperties
        Get
            planProps = m_pPlanProperties
        End Get
        Set(ByVal Value As esriDistGenPlan.IPlanProperties)
            m_pPlanProperties = Value

        End Set
    End Property
    ''' <summary>
    ''' Selects the close-or-hide paths in Finish, CleanAfterCancel and Class_Terminate.
    ''' </summary>
    Public WriteOnly Property ArcMapCall() As Boolean
        Set(ByVal Value As Boolean)
            m_bCallFromArcMap = Value
        End Set
    End Property
    Public WriteOnly Property Workspace() As ESRI.ArcGIS.Geodatabase.IWorkspace
        Set(ByVal Value As ESRI.ArcGIS.Geodatabase.IWorkspace)
            m_pWorkspace = Value
        End Set
    End Property
    Public WriteOnly Property DatabasePath() As String
        Set(ByVal Value As String)

            m_currDBpathName = Value
        End Set
    End Property
    Public WriteOnly Property App() As ESRI.ArcGIS.Framework.IApplication
        Set(ByVal Value As ESRI.ArcGIS.Framework.IApplication)
            m_pApp = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces any earlier document with an importplans root holding one plan element per plan,
    ''' indexed from 1. Each plan gets status unchecked and a description and comments of Plan plus
    ''' its index; nNumPlans of 0 or less yields just the root.
    ''' </summary>
    Private Sub InitImportPlansXML(ByVal nNumPlans As Integer)

        ' Set up import plans XML

        Dim importPlansElement As Object
        Dim planElement As Object
        Dim i As Integer

        m_ImportPlansXML = New System.Xml.XmlDocument()

        importPlansElement = m_ImportPlansXML.CreateNode(System.Xml.XmlNodeType.Element, "importplans", "")

        m_ImportPlansXML.AppendChild(importPlansElement)
        For i = 1 To nNumPlans

            planElement = m_ImportPlansXML.CreateNode(System.Xml.XmlNodeType.Element, "plan", "")
            ' planElement is an Object, so setAttribute is resolved late-bound against the element
            ' CreateNode returns, and the Integer index is converted to a string.
            planElement.setAttribute("index", i)

            planElement.setAttribute("status", "unchecked")
            planElement.setAttribute("description", "Plan" & i)
            planElement.setAttribute("comments", "Plan" & i)
            m_ImportPlansXML.DocumentElement.AppendChild(planElement)

        Next
    End Sub
End Class
