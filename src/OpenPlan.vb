' Provides an ArcMap command that closes the open districting plan and opens another one chosen in
' a dialog. OnCreate caches the application, the map document and the districting extension, and
' Enabled tests that extension each time it is polled. OnClick runs the whole sequence: confirm
' and save the current plan, read the workspace path and plan name from frmOpenPlan, clear the
' focus map, load the plan XML into the extension's plan, open the workspace, set up layers, build
' statistics, save the .mxd and mark the extension valid. The private helpers share state through
' the module-level fields, so they rely on OnClick having set those fields first.
Option Explicit On
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.DataSourcesGDB
Imports esriDistGenDx
Imports esriDistGenPlan
Imports esriDistGenDBM
Imports esriDistGenDW

<Guid("DBABB34A-A66C-4c53-842C-387827C062FE"), ProgId("OpenPlan_NET.OpenPlan")>
Public Class OpenPlan
    Implements ICommand

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '   File:           OpenPlan.cls
    '
    '   Description:    Open a plan workspace in ArcMap.  This class is activated by the GXPlanDB
    '                   menu.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


    '   Global Variables
    Private m_iPlanCount As Integer
    Private m_pApp As IApplication
    Private m_pMxDoc As IMxDocument
    ''' <summary>
    ''' Feature workspace of the plan being opened. PlanSetup passes it to LoadData, and OnClick
    ''' stops before setup when it is Nothing.
    ''' </summary>
    Private m_pFWS As IFeatureWorkspace
    Private m_pPlanStat As PlanStatistics
    Private m_bEnableUndoRedo As Boolean
    ''' <summary>
    ''' The extension's plan object; m_pPlanProps is the IPlanProperties view of the same plan.
    ''' </summary>
    Private m_pPlan As IPlan
    Private m_pLayers As IMap
    ''' <summary>
    ''' Copied from the loaded plan properties and pushed into the extension, so layers added
    ''' afterwards use the plan's symbology.
    ''' </summary>
    Private m_iSymbologyType As Short
    Private m_bDistrictLabels As Boolean
    Private m_sCategory As String
    Private m_iFillType As Short
    Private m_pPlanProps As IPlanProperties
    Private m_pDxProperties As IDxProperties
    Private m_pDxExtension As IDxExtension
    Private m_pPW As PlanWorkspace
    Private m_pDxAdmin As DxAdmin_ado
    ''' <summary>
    ''' Set by PlanSetup and read by GetAreaOfInterest and SetSpatialReference; OnClick sets it back
    ''' to Nothing on exit.
    ''' </summary>
    Private m_pPlanGeogLayer As IFeatureLayer

    Private Const c_sModuleFileName As String = "C:\Prjs\AIDistricting\Source\PlanFactory\OpenPlan.cls"
    '''''''''''''''''''''''''''''''''''''''''''''''
    '   Sub:            Initialize Class
    '                   Terminate Class
    '
    '   Description:    Reset the plan count to zero.
    '                   Reset the other variables.
    '''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Class_Initialize_Renamed()
        m_iPlanCount = 0
    End Sub

    Public Sub New()
        MyBase.New()
        ' VB.NET has no Class_Initialize event, so the constructor calls the initializer itself.
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        'cleanup all objects
        m_pDxExtension = Nothing
        m_pApp = Nothing
        m_pMxDoc = Nothing
        m_pFWS = Nothing
        m_pPlanStat = Nothing
        m_pPlan = Nothing
        m_pLayers = Nothing
        m_pPlanProps = Nothing
        m_pDxProperties = Nothing
        m_pDxExtension = Nothing
        m_pPW = Nothing
        m_pDxAdmin = Nothing
        m_pPlanGeogLayer = Nothing
    End Sub

    Private ReadOnly Property ICommand_Bitmap() As Integer Implements ICommand.Bitmap
        Get
            Return _
            0
        End Get
    End Property

    Private ReadOnly Property ICommand_Caption() As String Implements ICommand.Caption
        Get
            Return "Open Plan..."
        End Get
    End Property

    Private ReadOnly Property ICommand_Category() As String Implements ICommand.Category
        Get
            Return "Districting Tools"
        End Get
    End Property

    Private ReadOnly Property ICommand_Checked() As Boolean Implements ICommand.Checked
        Get
            Return _
            False
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the extension was found in OnCreate, is turned on, and is not in
    ''' insert edit state. In every other case it returns False.
    ''' </summary>
    Private ReadOnly Property ICommand_Enabled() As Boolean Implements ICommand.Enabled
        Get
            Dim dxEdit As IDxEdit
            Dim pExtConfig As IExtensionConfig
            Dim bEnabled As Boolean

            bEnabled = False

            If Not m_pDxExtension Is Nothing Then
                pExtConfig = CType(m_pDxExtension, IExtensionConfig)
                With pExtConfig
                    If .State = esriExtensionState.esriESEnabled Then
                        dxEdit = CType(m_pDxExtension, IDxEdit)
                        If dxEdit.EditState <> esriDxEditState.dxEditStateInsert Then
                            bEnabled = True
                        End If
                    End If
                End With
            End If

            pExtConfig = Nothing
            dxEdit = Nothing

            Return bEnabled
        End Get
    End Property

    Private ReadOnly Property ICommand_HelpContextID() As Integer Implements ICommand.HelpContextID
        Get
            Return 1011
        End Get
    End Property

    Private ReadOnly Property ICommand_HelpFile() As String Implements ICommand.HelpFile
        Get
            Return InitMain.g_sHelpFile
        End Get
    End Property

    Private ReadOnly Property ICommand_Message() As String Implements ICommand.Message
        Get
            Return "Open an existing plan."
        End Get
    End Property

    Private ReadOnly Property ICommand_Name() As String Implements ICommand.Name
        Get
            Return "OpenPlan"
        End Get
    End Property

    Private ReadOnly Property ICommand_Tooltip() As String Implements ICommand.Tooltip
        Get
            Return "Open a plan"
        End Get
    End Property

    Private Sub ICommand_OnClick() Implements ICommand.OnClick
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Sub:            OpenPlan_Click
        '
        '   Description:    Open a plan workspace and load the edit layers.
        '
        '   Parameters:     N/A
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo ErrHandler

        ' Close the current plan first if one is open.
        If m_pDxExtension.IsValid Then
            ' On Yes, pending edits are saved first and then the document is saved through the
            ' last entry of the Templates collection, which in ArcMap is the open document. On No,
            ' the sub returns and the current plan stays open.
            If MsgBox("Do you really want to close the current plan and open a different plan?", MsgBoxStyle.YesNo, "Open Plan") = MsgBoxResult.Yes Then
                SaveCurrentEdits()
                m_pApp.SaveDocument(m_pApp.Templates.Item(m_pApp.Templates.Count - 1))
            Else
                Exit Sub
            End If
        End If

        Dim sFol As String, sCurMapMKD As String, sCurMapXML As String
        Dim frmOpen As frmOpenPlan
        Dim sPlanWSPath As String, sPlanXMLPath As String, sWSFolder As String
        Dim sPlanName As String
        Dim pTablesCol As IStandaloneTableCollection
        Dim pMap As IMap
        Dim bLoaded As Boolean
        Dim pWorkspace As IWorkspace
        Dim bSuccess As Boolean
        Dim bOpened As Boolean
        Dim pValidXML As Boolean
        Dim pPlanMgr As PlanManager
        Dim pIDxEdit As IDxEdit
        Dim pPlanStat As PlanStatistics
        Dim sPlanWSFolder As String
        Dim sPlanXMLFile As String
        Dim sPlanDescrFile As String

        Const c_sModuleFile As String = c_sModuleFileName & "|OpenPlan_Click"

        bOpened = False
        ' Used only at the end of a successful open, to record the plan action.
        pPlanMgr = New PlanManager()

        ' Instantiate the Open Plan form.
        frmOpen = New frmOpenPlan
        frmOpen.App = m_pApp
        frmOpen.FormType = "OPENPLAN"
        frmOpen.Text = "Open Plan"
        ' ShowDialog blocks until the form is dismissed. CancelForm is how the form reports that
        ' the user backed out, and the jump to ExitSub then skips every later step.
        frmOpen.ShowDialog()
        If frmOpen.CancelForm = True Then
            frmOpen.Close()
            GoTo ExitSub
        End If

        ' Get the arguments from the form.
        sPlanWSPath = frmOpen.PlanWSPath
        sPlanXMLPath = frmOpen.PlanXMLPath
        sWSFolder = frmOpen.WSFolder
        sPlanName = frmOpen.cbxPlanName.Text
        frmOpen.Close()

        ' Check if a plan in the workspace is already open
        If IsPlanOpen(sPlanWSPath) Then
            ' This check runs before the map is cleared, so a refusal leaves the current map as it
            ' was.
            MsgBox("The application has detected that a plan in the same plan workspace is already open" & vbCrLf & _
                "Please close the other plans before opening a new plan.", MsgBoxStyle.Critical, "Open Plan")
            GoTo ExitSub
        End If

        ' Clear all tables and layers from the current map.
        pMap = m_pMxDoc.FocusMap
        ' Removing every layer and standalone table empties the focus map, so LoadData later adds
        ' the new plan's layers to an empty map.
        pMap.ClearLayers()
        pTablesCol = CType(pMap, IStandaloneTableCollection)
        pTablesCol.RemoveAllStandaloneTables()
        pTablesCol = Nothing
        pMap = Nothing

        ' Set up the Plan and load the edit layers.
        m_pDxProperties = CType(m_pDxExtension, IDxProperties)
        ' Both the plan and its properties come from the extension's own plan object, so every
        ' value set below is what the extension and other commands see.
        m_pPlanProps = CType(m_pDxExtension.Plan, IPlanProperties)
        m_pPlan = m_pDxExtension.Plan
        With m_pPlanProps
            .PlanName = sPlanName
            .PlanWorkspacePath = sPlanWSPath
            ' The current district is reset to number 0, named "Unassigned", before the XML is
            ' read.
            .CurrentDistrictNumber = 0
            .CurrentDistrictName = "Unassigned"
        End With

        m_pPW = New PlanWorkspace
        With m_pPW
            .ActivePlan = m_pPlanProps
        End With

        ' LoadPlanXML fills m_pPlan through the PlanWorkspace whose ActivePlan was just set.
        ' PlanWorkspacePath is assigned again afterwards, so the path chosen in the dialog is the
        ' one kept, whatever the XML held.
        bLoaded = m_pPW.LoadPlanXML(m_pPlan)

        With m_pPlanProps
            .DistrictsUpdated = True
            .PlanWorkspacePath = sPlanWSPath
        End With

        'Set the layers related variables to that layers are added in the correct symbology/fill type
        With m_pDxProperties
            ' The plan's symbology and fill type are narrowed to Short, kept in the fields, and
            ' set on the extension's properties.
            m_iSymbologyType = CShort(m_pPlanProps.SymbologyType)
            .SymbologyType = m_iSymbologyType
            m_iFillType = CShort(m_pPlanProps.FillType)
            .FillType = m_iFillType
        End With

        ' A failed XML load stops here, before any workspace is opened or any layer is added.
        If bLoaded = False Then
            MsgBox("Error Reading Plan XML.", MsgBoxStyle.Critical, "Open Plan")
            GoTo ExitSub
        End If

        ' Open workspace
        m_pDxAdmin = New DxAdmin_ado
        m_pDxAdmin.DXWSPath = sPlanWSPath
        ' The workspace from GetDxWorkspace and the PlanWorkspace object are handed to the
        ' extension, so other commands work against the same plan data.
        pWorkspace = m_pDxAdmin.GetDxWorkspace(sPlanWSPath)
        m_pFWS = CType(pWorkspace, IFeatureWorkspace)
        m_pDxExtension.Workspace = pWorkspace
        m_pDxExtension.PlanWorkspace = m_pPW

        m_pLayers = m_pMxDoc.FocusMap
        bSuccess = True

        ' A Nothing workspace stops the open here, before PlanSetup would call LoadData with it.
        If m_pFWS Is Nothing Then
            MsgBox("Error opening plan workspace. ", MsgBoxStyle.Critical, Title:="Open Plan")
            GoTo ExitSub
        End If
        ' PlanSetup must run after m_pFWS, m_pLayers and m_pPlanProps are set, because it loads
        ' data through them. It also sets m_pPlanGeogLayer, which SetSpatialReference reads next.
        PlanSetup()
        ' Make sure the district assignment layer is in the selected set.
        m_pDxExtension.CompletePlan()

        'Set Spatial Reference of the data frame for all the projected stuff in the instance that GCS was not set when plan was created
        Call SetSpatialReference()

        ' Set the caption
        DisplayCaption(m_pApp, m_pPlanProps)

        ' Statistics are built only after the layers are loaded. EnableTransactions follows the
        ' extension's undo/redo setting, and the object is attached to the extension before
        ' PopulateAllStatsForm fills the form.
        pIDxEdit = CType(m_pDxExtension, IDxEdit)
        pPlanStat = New PlanStatistics
        pPlanStat.CurrPlanProps = m_pPlanProps
        pPlanStat.EnableTransactions = pIDxEdit.EnableUndoRedo
        m_pDxExtension.PlanStatistics = pPlanStat
        pPlanStat.PopulateAllStatsForm()

        ' Add DockWinChart
        Dim pDockWinChart As New DockWinChart
        ' A new chart window is told to redraw "Current Statistics", so the chart reflects the
        ' plan just loaded.
        pDockWinChart.ForceUpdateChart("Current Statistics")


        ' Save the .mxd
        '   Get folder
        sPlanWSFolder = GetDXMFolder(sPlanWSPath)
        ' With plan name P1 and workspace folder F, the description file is F\P1.xml and the
        ' document is saved as F\P1.mxd.
        sPlanDescrFile = sPlanName & ".xml"
        sPlanXMLFile = System.IO.Path.Combine(sPlanWSFolder, sPlanDescrFile)
        ' The plan XML is written only when that file is not yet in the folder, so an existing
        ' description is not overwritten here.
        If Not System.IO.File.Exists(sPlanXMLFile) Then
            m_pPW.SavePlanXML(m_pPlanProps)
        End If
        ' With False as the second argument, the saved .mxd becomes the open document instead of a
        ' side copy.
        m_pApp.SaveAsDocument(sPlanWSFolder & "\" & sPlanName & ".mxd", False)

        ' The extension is marked valid only after every earlier step succeeded. IsValid is what
        ' the next click tests when deciding whether to ask about closing the current plan.
        m_pDxExtension.IsValid = True

        ' Set the symbology
        SetSymbology(m_pDxProperties, m_pMxDoc, m_pPlan)

        'record this action
        Call pPlanMgr.RecordPlanAction(PlanManager.dxPlanAction.dxActionEdit, m_pPlanProps, m_pPlanProps.PlanName)

        GoTo ExitSub

' Any runtime error, including one passed on from SaveCurrentEdits, is reported here and then
' falls through to the cleanup below.
ErrHandler:
        MsgBox("Error in OpenPlan_Click event. Error number: " & Err.Number & ". Description: " & Err.Description,
                MsgBoxStyle.Information,
                Title:="Open Plan")

' Every exit except the early No answer passes through here. Clearing m_pPlanGeogLayer means the
' helpers that read it have a layer only during OnClick.
ExitSub:
        ' Release all references
        frmOpen = Nothing
        pTablesCol = Nothing
        pMap = Nothing
        pWorkspace = Nothing
        pIDxEdit = Nothing
        pPlanStat = Nothing
        pPlanMgr = Nothing
        m_pPlanGeogLayer = Nothing

    End Sub

    Private Sub ICommand_OnCreate(ByVal hook As Object) Implements ICommand.OnCreate
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Sub:            OnCreate
        '
        '   Description:    Called when a command is created.
        '
        '   Parameters:     hook object
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        m_pApp = CType(hook, IApplication)
        ' The hook is taken as the application, and its document as the map document.
        m_pMxDoc = CType(m_pApp.Document, IMxDocument)
        ' The object returned by GetPlanProperties is cast to IDxExtension. While it is Nothing,
        ' Enabled stays False.
        m_pDxExtension = CType(GetPlanProperties(m_pApp), IDxExtension)

    End Sub

    Private Sub SetWorkspace()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Sub:            SetWorkspace
        '
        '   Description:    Set the workspace for the tables to be added from
        '
        '   Parameters:     N/A
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim pPlanProps As IPlanProperties
        Dim pDxAdmin As DxAdmin_ado

        pPlanProps = CType(m_pPlan, IPlanProperties)
        pDxAdmin = New DxAdmin_ado
        pDxAdmin.DXWSPath = pPlanProps.PlanWorkspacePath
        ' Replaces m_pFWS with the user workspace that DxAdmin_ado opens for the plan's workspace
        ' path.
        m_pFWS = CType(pDxAdmin.GetDxUserWorkspace, IFeatureWorkspace)
        pDxAdmin = Nothing
        pPlanProps = Nothing
        pDxAdmin = Nothing

    End Sub

    Private Sub PlanSetup()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Sub:            PlanSetup
        '
        '   Description:    Set up the plan to open in ArcMap.
        '
        '   Parameters:     N/A
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim bLoaded As Boolean
        Dim shp As String

        ' LoadData adds the plan's layers to m_pLayers from m_pFWS. Its result decides below
        ' whether the renderers and the extent are updated.
        bLoaded = m_pPlan.LoadData(m_pMxDoc, m_pLayers, m_pFWS)

        ' Get the current district labels from the district properties table
        m_bDistrictLabels = True

        'Letting the global value for geography layer name be the File Geodatabase version of the the actual geography
        m_pPlanGeogLayer = GetPlanGeographyLayer(m_pApp, m_pPlanProps)

        ' Update legend to new plan
        Select Case bLoaded
            ' Only a successful load updates the plan and source renderers, makes the plan map the
            ' active view and zooms it to the padded geography extent.
            Case True
                m_sCategory = "District"
                UpdatePlanRenderer(m_sCategory, m_pDxProperties, m_pPlan, m_pPlanProps)
                ' Update Source Layer under DX Plan
                UpdateSourceRenderer(m_pPlan)
                ' The plan map is made the active view before Extent is set, so the zoom applies
                ' to that map.
                m_pMxDoc.ActiveView = CType(m_pLayers, IActiveView)
                m_pMxDoc.ActiveView.Extent = GetAreaOfInterest()
            Case Else
                MsgBox("Loading plan data failed.", MsgBoxStyle.Critical, "PlanSetup")
        End Select
        ' Runs after success and after failure alike, so the table of contents and the display
        ' always show the map's current state.
        m_pMxDoc.UpdateContents()
        m_pMxDoc.ActiveView.Refresh()

        shp = m_pPlanProps.ReferenceSourceName

    End Sub

    Private Sub SetSpatialReference()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Sub:            SetSpatialReference
        '
        '   Description:    Add a projection to the opening map document based on the plan
        '                   geography layer.
        '
        '   Parameters:     N/A
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim pGeoDS As IGeoDataset
        Dim pSpatRef As ISpatialReference

        pGeoDS = CType(m_pPlanGeogLayer, IGeoDataset)
        ' CType of Nothing yields Nothing, so this test covers a missing geography layer.
        If Not pGeoDS Is Nothing Then
            pSpatRef = pGeoDS.SpatialReference
        End If
        pSpatRef = Nothing
        pGeoDS = Nothing

    End Sub

    Private Sub DisplayLabels(ByRef pFL As IFeatureLayer, _
                                ByRef pTextSymbol As ISymbol, _
                                ByVal sExpression As String)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Sub:            DisplayLabels
        '
        '   Description:    Display the district labels.
        '
        '   Parameters:     Feature Layer
        '                   Text Symbol
        '                   String
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim pGeoFL As IGeoFeatureLayer
        Dim pAnnoPropsColl As IAnnotateLayerPropertiesCollection
        Dim pLabelEngLayerProps As ILabelEngineLayerProperties
        Dim pAnnoLayerProps As IAnnotateLayerProperties


        pGeoFL = CType(pFL, IGeoFeatureLayer)

        If Not pFL Is Nothing Then
            pAnnoPropsColl = pGeoFL.AnnotationProperties
            ' Item 0 is the layer's first label class; the expression and the symbol are applied
            ' to it.
            pAnnoPropsColl.QueryItem(0, pAnnoLayerProps, Nothing, Nothing)
            pLabelEngLayerProps = CType(pAnnoLayerProps, ILabelEngineLayerProperties)
            pLabelEngLayerProps.Expression = sExpression

            With pAnnoLayerProps
                ' Test the expression and set to advanced if needed
                If StrComp(sExpression, "Function", vbTextCompare) > 0 Then
                    With pLabelEngLayerProps
                        .IsExpressionSimple = False
                    End With
                    With pAnnoLayerProps
                        .DisplayAnnotation = True
                    End With
                    Dim pOverPoster As IBasicOverposterLayerProperties
                    pOverPoster = New BasicOverposterLayerProperties
                Else
                    pLabelEngLayerProps.IsExpressionSimple = True
                End If
            End With
            With pLabelEngLayerProps
                .Symbol = CType(pTextSymbol, ITextSymbol)
            End With
            With pGeoFL
                .DisplayAnnotation = True
            End With
        End If

        ' pTextSymbol is ByRef, so setting it to Nothing also clears the caller's variable.
        pTextSymbol = Nothing
        pAnnoPropsColl = Nothing
        pAnnoLayerProps = Nothing
        pLabelEngLayerProps = Nothing
        pGeoFL = Nothing

    End Sub

    Private Function GetAreaOfInterest() As IEnvelope
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Function:       GetAreaOfInterest
        '
        '   Description:    Get the extent of the plan geography layer, enlarged
        '                   by five percent on each side.
        '
        '   Parameters:     N/A
        '
        '   Returns:        Envelope
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim pEnvelope As IEnvelope
        Dim pTempEnv As IEnvelope
        Dim pGeoDS As IGeoDataset
        Dim pSpatRef As ISpatialReference
        Dim dWidth As Double
        Dim dHeight As Double

        pEnvelope = New Envelope
        ' m_pPlanGeogLayer must already be set by PlanSetup; if it is Nothing, this line raises an
        ' error.
        pTempEnv = m_pPlanGeogLayer.AreaOfInterest
        pGeoDS = CType(m_pPlanGeogLayer, IGeoDataset)
        pSpatRef = pGeoDS.SpatialReference
        ' The envelope takes the layer's spatial reference, so its coordinates are in the same
        ' units as the layer.
        pEnvelope.SpatialReference = pSpatRef
        ' Each side is padded by 5% of the layer extent. For example, X 0–1000 and Y 0–500 give
        ' pads of 50 and 25, so the result spans X -50–1050 and Y -25–525.
        dWidth = pTempEnv.Width * 0.05
        dHeight = pTempEnv.Height * 0.05
        pEnvelope.XMin = pTempEnv.XMin - dWidth
        pEnvelope.YMin = pTempEnv.YMin - dHeight
        pEnvelope.XMax = pTempEnv.XMax + dWidth
        pEnvelope.YMax = pTempEnv.YMax + dHeight

        GetAreaOfInterest = pEnvelope

    End Function

    Private Sub SaveCurrentEdits()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Sub:            SaveCurrentEdits
        '
        '   Description:    Save current edits before closing current plan
        '                   and opening an existing plan.
        '
        '   Parameters:     N/A
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim pIDxEdit As IDxEdit
        Dim iYesNo As Short
        Dim pIDxProperties As IDxProperties
        Dim pIFileOperations As IFileOperations

        Try
            pIDxEdit = CType(m_pDxExtension, IDxEdit)
            pIDxProperties = CType(m_pDxExtension, IDxProperties)
            pIFileOperations = New FileOperations

            With pIDxEdit
                If .HasEdits Then
                    ' The MsgBox result is narrowed to Short and compared with MsgBoxResult.Yes.
                    ' Any other answer takes the Case Else branch.
                    iYesNo = CShort(MsgBox("Save Edits?", MsgBoxStyle.YesNo, "Save Edits"))
                    Select Case iYesNo
                        Case MsgBoxResult.Yes
                            ' On Yes, edits are saved, the edit flag is cleared, and
                            ' FileOperations also saves through the extension. Any other answer
                            ' calls SaveEdits with False.
                            .SaveEdits(True)
                            .HasEdits = False
                            pIFileOperations.SaveEdits(m_pDxExtension)
                        Case Else
                            .SaveEdits(False)
                    End Select
                End If
                ' The edit state is reset to no-edit whether or not there were edits, so the
                ' extension leaves edit mode before the plan changes.
                .EditState = esriDxEditState.dxEditStateNoEdit
            End With

            pIFileOperations = Nothing
            pIDxProperties = Nothing
            pIDxEdit = Nothing

        Catch ex As Exception
            ' The error is shown and passed on, so OnClick stops before the map is cleared.
            MsgBox("Error in SaveCurrentEdits.")
            Throw
        End Try

    End Sub

End Class
