' A catalog command that deletes a whole plan workspace: the database's catalog node, its database
' file and its DXM folder with everything in it. It first checks IsOnePlanOpen and then asks for
' confirmation, stopping on either. The node is destroyed and reported deleted to the catalog
' before anything is removed from disk. OnCreate stores the application hook that Enabled and
' OnClick read the selection through.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.catalog
Imports ESRI.ArcGIS.geodatabase
Imports System.IO
<ProgId("GXDeletePlanWorkspace_NET.GXDeletePlanWorkspace"), Guid("6f894725-5e56-335e-86aa-50b6da4f5a21")> Public Class GXDeletePlanWorkspace
    Implements ESRI.ArcGIS.SystemUI.ICommand
    Private m_pApp As ESRI.ArcGIS.Framework.IApplication
    Private m_pBitmap As Drawing.Bitmap
    Private m_hBitmap As Integer

    ' constant strings -- names of files usd in this class
    Private Const c_sModuleFileName As String = "C:\Prjs\SeltaBex\Source\PlanFactory\GXDeletePlanWorkspace.cls"

    Private Sub Class_Initialize_Renamed()
        m_pBitmap = My.Resources.bmp101
        m_pBitmap.MakeTransparent(m_pBitmap.GetPixel(0, 0))
        ' One bitmap handle, made once and handed out on every read of Bitmap.
        m_hBitmap = m_pBitmap.GetHbitmap.ToInt32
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
            'planning workspace folder
            pObj = pSel.Location

            ' The command is enabled only when the selected location is itself a plan database
            ' node, and OnClick casts it to that type.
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
            ICommand_Message = "Delete the selected plan workspace"
        End Get
    End Property

    Private ReadOnly Property ICommand_Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            ICommand_Name = "DeletePlanWorkspace"
        End Get
    End Property

    Private ReadOnly Property ICommand_Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            ICommand_Tooltip = "Delete Plan"
        End Get
    End Property

    Private Sub ICommand_OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        ' Errors anywhere below go to ErrorHandler, which gives error 70 a message of its own.
        On Error GoTo ErrorHandler

        Dim pApp As ESRI.ArcGIS.CatalogUI.IGxApplication
        Dim pSel As ESRI.ArcGIS.Catalog.IGxSelection
        Dim pObj As ESRI.ArcGIS.Catalog.IGxObject
        Dim sUpperName As String
        Dim pContainer As ESRI.ArcGIS.Catalog.IGxObjectContainer
        Dim pDBObj As GxPlanDBObject
        Dim lResponse As Integer
        Dim sPWPath As String
        Dim pMouseCursor As ESRI.ArcGIS.Framework.IMouseCursor
        Dim pCat As ESRI.ArcGIS.Catalog.IGxCatalog
        Dim sPlanWorkspaceName As String, sDXMFolder As String


        pApp = m_pApp
        pSel = pApp.Selection
        pObj = pSel.Location
        sUpperName = UCase(pObj.Name)
        pMouseCursor = New ESRI.ArcGIS.Framework.MouseCursorClass

        pMouseCursor.SetCursor(2)

        ' The parent node is the container that the workspace node is removed from.
        pContainer = pObj.Parent
        pDBObj = pObj

        sPWPath = pDBObj.CurrentPath
        If IsOnePlanOpen(sPWPath) Then
            MsgBox("The Plan workspace can not be deleted because it is used by another application.", _
                vbInformation, "Delete Plan Workspace")
            GoTo ExitSub
        End If
        lResponse = MsgBox("Do you really want to delete " & sUpperName & "?", vbYesNo, "Delete Plan Workspace...")
        If lResponse = vbNo Then
            GoTo ExitSub
        End If
        sPlanWorkspaceName = pObj.Name
        ' The DXM folder path comes from the workspace path and is worked out before anything is
        ' deleted.
        sDXMFolder = GetDXMFolder(sPWPath)
        DestroyNode(pObj, pContainer)

        pCat = pApp.Catalog
        Dim sName As String = Nothing
        Dim sExtension As String = Nothing

        SplitPath(sPWPath, sName, sExtension, False)
        ' The catalog is told about the deletion before the reference is dropped and the files are
        ' removed.
        pCat.ObjectDeleted(pObj)
        pObj = Nothing
        ' The database file goes first, then the DXM folder with the plan files in it.
        If File.Exists(sPWPath) = True Then File.Delete(sPWPath)
        ' Passing True deletes the folder recursively, so every plan file inside it goes too.
        If Directory.Exists(sDXMFolder) Then Directory.Delete(sDXMFolder, True)

        pMouseCursor.SetCursor(0)

        GoTo ExitSub
ErrorHandler:
        ' Error 70 is VB's Permission denied; any other error is shown with its number and
        ' description.
        If Err.Number = 70 Then
            MsgBox("Permission Error. Please restart ArcCatalog to delete the plan workspace.", vbInformation, "Delete Plan Workspace")
            GoTo ExitSub
        Else
            MsgBox("Unexpected Error. Error Number: " & Err.Number & ". Error Description: " & Err.Description, vbInformation, "Delete Plan Workspace")
            GoTo ExitSub
        End If
ExitSub:
        pApp = Nothing
        pSel = Nothing
        pContainer = Nothing
        pObj = Nothing
        pDBObj = Nothing
    End Sub


End Class
