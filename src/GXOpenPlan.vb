' Opens a districting plan from a catalog tree selection. Enabled is true only when the selected
' location's parent is a GxPlanDBObject. OnClick takes that parent's CurrentPath as an Access
' geodatabase path and makes sure the plan's XML file exists in the folder from
' Utilities.GetDXMFolder, writing it out from the DX_PLAN_DATA table when missing. It then loads
' and re-saves the XML through a PlanWorkspace, makes sure a matching .mxd exists, and passes that
' .mxd to PlanManager.OpenPlanGen. OnCreate must run first, since Enabled and OnClick both read
' the stored hook, and each step logs through WriteLog.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.DataSourcesGDB
Imports esriDistGenPlan
Imports esriDistGenDBM

<ProgId("GXOpenPlan_NET.GXOpenPlan"), Guid("e2a1d13f-3bc5-3157-a895-f3b0d7cc0adf")> _
Public Class GXOpenPlan
    Implements ICommand

    Private Const c_sModuleFileName As String = "C:\prjs\AIDistricting\Source90\PlanFactory\GXOpenPlan.cls"
    Private m_pApp As IApplication
    Private m_pBitmap As Bitmap
    Private m_hBitmap As Integer

    Private Sub Class_Initialize_Renamed()
        'create the bitmap
        m_pBitmap = My.Resources.bmp102
        ' One bitmap handle, made once and handed out on every read of Bitmap.
        m_hBitmap = m_pBitmap.GetHbitmap.ToInt32
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private ReadOnly Property ICommand_Bitmap() As Integer Implements ICommand.Bitmap
        Get
            Return m_hBitmap
        End Get
    End Property

    Private ReadOnly Property ICommand_Caption() As String Implements ICommand.Caption
        Get
            Return "Open"
        End Get
    End Property

    Private ReadOnly Property ICommand_Category() As String Implements ICommand.Category
        Get
            Return "Districting Tools"
        End Get
    End Property

    Private ReadOnly Property ICommand_Checked() As Boolean Implements ICommand.Checked
        Get
        End Get
    End Property

    Private ReadOnly Property ICommand_Enabled() As Boolean Implements ICommand.Enabled
        Get
            Dim pGxApp As IGxApplication
            Dim pGxObj As IGxObject
            Dim pGxSel As IGxSelection
            ' Needs the hook stored by OnCreate to also implement IGxApplication, otherwise this
            ' conversion raises an error.
            pGxApp = m_pApp
            pGxSel = pGxApp.Selection
            pGxObj = pGxSel.Location
            ' GxPlanDBObject attaches itself as the parent of every plan it loads or adds, so
            ' selecting one of its plan entries enables the command.
            If TypeOf pGxObj.Parent Is GxPlanDBObject Then
                ICommand_Enabled = True
            Else
                ICommand_Enabled = False
            End If
            pGxObj = Nothing
            pGxApp = Nothing
            pGxSel = Nothing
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
            Return "Open the selected plan"
        End Get
    End Property

    Private ReadOnly Property ICommand_Name() As String Implements ICommand.Name
        Get
            Return "Open Plan"
        End Get
    End Property

    Private ReadOnly Property ICommand_Tooltip() As String Implements ICommand.Tooltip
        Get
            Return "Open Plan"
        End Get
    End Property

    Private Sub ICommand_OnClick() Implements ICommand.OnClick
        ' An error anywhere below shows its number and description, then falls through into the
        ' same cleanup as the normal path.
        On Error GoTo errHandler
        Dim pGxObj As IGxObject
        Dim pGxObjContainer As IGxObjectContainer
        Dim pGxPlanObj As GxPlanObject
        Dim pGxApp As IGxApplication
        Dim sSelected As String
        Dim lPlanId As Integer

        Dim pGxPlanSel As IGxSelection
        Dim sPlanName As String
        Dim sWS As String
        Dim pWorkspace As IWorkspace

        Dim pPlanMgr As New PlanManager
        Dim pPlanProps As IPlanProperties
        Dim pPlanWS As PlanWorkspace
        Dim sLoadMsg As String
        Dim pPlanDBObject As GxPlanDBObject
        Dim pWorkspaceFact As IWorkspaceFactory
        Dim sDbmFolder As String
        Dim sXmlDBMFile As String
        Dim sMxdFile As String
        Dim sFileName As String
        Dim lFileNum As Integer
        Dim sWSPath As String
        Dim pMxDoc As IDocument
        Dim pApp As IApplication
        sLoadMsg = "Open Plan from ArcCatalog: starts"
        WriteLog.Write2Log(sLoadMsg)
        pGxApp = m_pApp
        pGxPlanSel = pGxApp.Selection
        pGxObj = pGxPlanSel.Location
        sSelected = UCase(pGxObj.Name)


        ' With Option Strict Off this narrows at run time; CurrentPath is the database path used
        ' for the workspace, the XML folder and the plan properties.
        pPlanDBObject = pGxObj.Parent
        sWSPath = pPlanDBObject.CurrentPath

        pWorkspaceFact = New AccessWorkspaceFactory
        pWorkspace = pWorkspaceFact.OpenFromFile(sWSPath, 0)

        ' A selection that is not a GxPlanObject fails here and goes to errHandler.
        pGxPlanObj = pGxObj
        lPlanId = pGxPlanObj.PlanID

        sPlanName = pGxObj.Name
        sLoadMsg = "Open Plan from ArcCatalog: plan name: " & sPlanName

        WriteLog.Write2Log(sLoadMsg)
        sDbmFolder = Utilities.GetDXMFolder(sWSPath)
        sFileName = sPlanName + ".xml"
        ' For a plan named Plan1 this gives Plan1.xml inside the folder returned by GetDXMFolder.
        sXmlDBMFile = System.IO.Path.Combine(sDbmFolder, sFileName)
        sLoadMsg = "Open Plan from ArcCatalog: Xml file name: " & sXmlDBMFile

        WriteLog.Write2Log(sLoadMsg)

        ' An XML file already on disk is used as is; the copy stored in the database is written
        ' out only when no file exists.
        If Not System.IO.File.Exists(sXmlDBMFile) Then
            If Not MakeXMLFileFromMemStream(sWSPath, sPlanName, sXmlDBMFile, CType(pWorkspace, IFeatureWorkspace)) Then
                sLoadMsg = "Open Plan from ArcCatalog: Error extracting plan XML file."
                WriteLog.Write2Log(sLoadMsg)
                MsgBox("Error extracting plan XML file.")
                ' Exit Sub skips the cleanup block; the locals just go out of scope.
                Exit Sub
            End If
        End If

        pPlanProps = New Plan
        pPlanProps.PlanWorkspacePath = sWSPath
        pPlanProps.PlanName = sPlanName
        pPlanWS = New PlanWorkspace
        pPlanWS.ActivePlan = pPlanProps

        sLoadMsg = "Open Plan from ArcCatalog: Loading plan xml. "
        WriteLog.Write2Log(sLoadMsg)
        ' LoadPlanXML receives properties holding only the path and name set above.
        If Not pPlanWS.LoadPlanXML(pPlanProps) Then
            sLoadMsg = "Open Plan from ArcCatalog: Error reading plan xml file."
            WriteLog.Write2Log(sLoadMsg)
            MsgBox("Error reading plan xml file.")
            GoTo LaterThanErrMsg
        End If

        ' Reapplying the path after loading means the XML saved next carries the current database
        ' path whatever the loaded file held; SavePlanXML's result is not checked.
        pPlanProps.PlanWorkspacePath = sWSPath
        pPlanWS.SavePlanXML(pPlanProps)

        sFileName = sPlanName + ".mxd"
        sMxdFile = System.IO.Path.Combine(sDbmFolder, sFileName)

        sLoadMsg = "Open Plan from ArcCatalog: Mxd file name: " & sMxdFile
        WriteLog.Write2Log(sLoadMsg)
        lFileNum = FreeFile()

        ' For a missing .mxd, a blank MxDocument is saved under the plan name through its parent
        ' application, which is then shut down, so OpenPlanGen receives a path to a file that
        ' exists.
        If Not System.IO.File.Exists(sMxdFile) Then
            sLoadMsg = "Open Plan from ArcCatalog: Mxd file doesn't exist so create one."
            WriteLog.Write2Log(sLoadMsg)
            pMxDoc = New MxDocument
            pApp = pMxDoc.Parent
            pApp.SaveDocument(sMxdFile)
            pMxDoc = Nothing
            pApp.Shutdown()
            pApp = Nothing
        Else
            sLoadMsg = "Open Plan from ArcCatalog: Mxd file does exist so no need to create one."
            WriteLog.Write2Log(sLoadMsg)
        End If
        ' A failed open only shows a message; control still reaches the cleanup.
        If Not pPlanMgr.OpenPlanGen(sMxdFile) Then
            sLoadMsg = "Open Plan from ArcCatalog: Error opening plan."
            WriteLog.Write2Log(sLoadMsg)
            MsgBox("Error opening plan.")
        End If
        ' Skips errHandler so its message appears only after a raised error.
        GoTo LaterThanErrMsg

errHandler:
        MsgBox("Unexpected error in Open Plan. " & _
       "Error Number: " & Err.Number & ". " & _
       "Description: " & Err.Description, MsgBoxStyle.Information, "Open Plan")


' Both paths end here; setting the variables to Nothing drops these references, and the objects
' are freed when their wrappers are collected.
LaterThanErrMsg:
        pGxApp = Nothing
        pGxObjContainer = Nothing
        pGxObj = Nothing
        pGxPlanSel = Nothing
        pWorkspaceFact = Nothing
        pPlanDBObject = Nothing
        pGxPlanObj = Nothing
        pGxPlanSel = Nothing
        pWorkspace = Nothing
        pWorkspaceFact = Nothing
        pPlanMgr = Nothing
        pPlanProps = Nothing
        pPlanWS = Nothing

    End Sub

    Private Sub ICommand_OnCreate(ByVal hook As Object) Implements ICommand.OnCreate
        ' Stores the framework hook that Enabled and OnClick later treat as an IGxApplication.
        m_pApp = hook
    End Sub

    ''' <summary>
    ''' Writes the PLAN_XML blob of the DX_PLAN_DATA row whose PLAN_NAME equals sPlanName to
    ''' sXMLFileName. Returns True only when a matching row was found and saved. If no row matches,
    ''' or an error is reported, it returns False.
    ''' </summary>
    Private Function MakeXMLFileFromMemStream(ByVal sWSPath As String, ByVal sPlanName As String, ByVal sXMLFileName As String, ByRef pWorkspace As IFeatureWorkspace) As Boolean
        Dim pCursor As ICursor
        Dim pRow As IRow
        Dim pInStream As IMemoryBlobStream
        Dim lFldIdx As Integer
        Dim pTable As ITable
        Dim pQFilter As IQueryFilter

        ' Opened before the error handler is set, so a missing table raises to OnClick's
        ' errHandler rather than this function's message.
        pTable = pWorkspace.OpenTable("DX_PLAN_DATA")

        On Error GoTo err_handler
        pQFilter = New QueryFilter
        ' Single quotes are doubled for the SQL literal: Plan 'A' becomes PLAN_NAME = 'Plan
        ' ''A'''.
        pQFilter.WhereClause = "PLAN_NAME = '" & Replace(sPlanName, "'", "''") & "'"
        pQFilter.SubFields = "*"

        ' A non-recycling cursor keeps the returned row valid while its blob is read; if names
        ' repeat, only the first row returned is used.
        pCursor = pTable.Search(pQFilter, False)
        pRow = pCursor.NextRow
        If Not pRow Is Nothing Then
            lFldIdx = pRow.Fields.FindField("PLAN_XML")
            ' The field value is read as a memory blob stream and its bytes are saved straight to
            ' the target path.
            pInStream = pRow.Value(lFldIdx)
            pInStream.SaveToFile(sXMLFileName)
            MakeXMLFileFromMemStream = True
        Else
            MakeXMLFileFromMemStream = False
        End If
        GoTo bypass_errhandler
' After a reported error the function keeps its default False and still falls through to release
' the cursor.
err_handler:
        MsgBox("Unexpected error in MakeXMLFileFromMemStream. " & _
           "Error Number: " & Err.Number & ". " & _
           "Description: " & Err.Description, MsgBoxStyle.Information, "Export Plan")

bypass_errhandler:
        If Not pCursor Is Nothing Then
            ' FinalReleaseComObject frees the cursor immediately instead of waiting for garbage
            ' collection.
            If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
        End If

        pTable = Nothing
        pCursor = Nothing
        pRow = Nothing
        pInStream = Nothing

    End Function

End Class
