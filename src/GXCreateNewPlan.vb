' A catalog command that runs a plan factory's new-plan flow against the Access workspace of the
' selected plan database, then adds a catalog node for the plan it made. OnCreate stores the
' application hook, and both Enabled and OnClick cast it to the catalog application to read the
' current selection, so OnCreate has to run before either. OnClick stops with a message when
' IsOnePlanOpen reports the workspace path in use. The child node is added only when the factory
' reports that its flow finished.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.catalog
<ProgId("GXCreateNewPlan_NET.GXCreateNewPlan"), Guid("871a0908-3f8e-3f41-a600-768185a25e93")> Public Class GXCreateNewPlan
    Implements ESRI.ArcGIS.SystemUI.ICommand

    ''' <summary>
    ''' Hook given to OnCreate; it is cast to IGxApplication wherever the selection or the catalog
    ''' is needed.
    ''' </summary>
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication

    Private Sub OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        m_pApp = hook
    End Sub

    Private ReadOnly Property ICommand_Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get

        End Get
    End Property

    Private ReadOnly Property ICommand_Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            ICommand_Caption = "Create New Plan"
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
            'planning workspace folder
            pObj = pSel.Location

            ' The command is enabled only when the selected location is itself a plan database
            ' node, and OnClick's cast to GxPlanDBObject depends on that.
            If TypeOf pObj Is GxPlanDBObject Then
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
            ICommand_HelpContextID = 1003
        End Get
    End Property

    Private ReadOnly Property ICommand_HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get
            ICommand_HelpFile = g_sHelpFile

        End Get
    End Property

    Private ReadOnly Property ICommand_Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            ICommand_Message = "Create a new plan."
        End Get
    End Property

    Private ReadOnly Property ICommand_Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            ICommand_Name = "Create_New_Plan"
        End Get
    End Property

    Private ReadOnly Property ICommand_Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            ICommand_Tooltip = "Create New Plan"
        End Get
    End Property

    Private Sub ICommand_OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        Dim pSel As IGxSelection
        Dim gxObj As IGxObject
        Dim pdbObj As GxPlanDBObject
        Dim pApp As ESRI.ArcGIS.CatalogUI.IGxApplication
        Dim pCat As ESRI.ArcGIS.Catalog.IGxCatalog
        Dim strWSPath As String
        Dim pWorkspaceFactory As ESRI.ArcGIS.Geodatabase.IWorkspaceFactory
        Dim pWorkspace As ESRI.ArcGIS.Geodatabase.IWorkspace
        
        Dim pFact As PlanFactoryGen
        Dim pMouseCursor As ESRI.ArcGIS.Framework.IMouseCursor
        Dim pNewPlanObj As GxPlanObject
        Dim pContainer As IGxObjectContainer
        Dim pPlanProp As esriDistGenPlan.IPlanProperties

        pWorkspaceFactory = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactoryClass
        pMouseCursor = New ESRI.ArcGIS.Framework.MouseCursorClass
        pMouseCursor.SetCursor(2)

        pApp = m_pApp
        pCat = pApp.Catalog
        pSel = pApp.Selection
        'planning workspace folder
        gxObj = pSel.Location
        ' The location is treated as a plan database, as Enabled requires, and its CurrentPath is
        ' the file that the Access workspace factory opens.
        pdbObj = gxObj
        strWSPath = pdbObj.CurrentPath

        If IsOnePlanOpen(strWSPath) Then
            MsgBox("Can not create new plan because the plan workspace is used by another application.", _
                vbInformation, "Create New Plan")
            GoTo ExitSub
        End If

        ' The second argument of OpenFromFile is the parent window handle, so 0 means no owner
        ' window.
        pWorkspace = pWorkspaceFactory.OpenFromFile(strWSPath, 0)
        pFact = New PlanFactoryGen
        With pFact
            .CallFromArcMap = False
            .Workspace = pWorkspace
            .CurrApp = m_pApp
            .DatabasePath = strWSPath

            .MakeNewPlan()
        End With

        ' When the flow does not finish, no node is added and the catalog stays as it was.
        If pFact.WizFinished = True Then
            ' The selected plan database node is also the container, so the new plan appears
            ' directly under it.
            pContainer = pdbObj
            pPlanProp = pFact.PlanProperties
            pNewPlanObj = New GxPlanObject
            pNewPlanObj.name = pPlanProp.PlanName
            pNewPlanObj.PlanGeogName = pPlanProp.PlanGeogTable
            pNewPlanObj.PlanID = pPlanProp.PlanID
            ' The node gets the plan name, geography table and ID from the factory's plan
            ' properties, plus the workspace path that the delete commands later read back.
            pNewPlanObj.PlanWSPath = strWSPath

            pContainer.AddChild(pNewPlanObj)
        End If

        pMouseCursor.SetCursor(0)

' Both the normal path and the in-use exit release the COM references here.
ExitSub:
        gxObj = Nothing
        pdbObj = Nothing
        pApp = Nothing
        pSel = Nothing
        pWorkspace = Nothing
        pFact = Nothing
        pMouseCursor = Nothing
        pNewPlanObj = Nothing
        pContainer = Nothing
        pPlanProp = Nothing
        pCat = Nothing

        pWorkspaceFactory = Nothing
    End Sub


End Class
