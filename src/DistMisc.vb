' Provides helper classes and a chain of wizard pages for a districting add-in. EnumPropSet and
' FieldDefs are forward-only cursors: callers Add items, call reset_Renamed, then read the current
' item and call nextItem, bounding the loop with Count. DxParser loads XML from a local file or an
' HTTP GET into an ESRI property set. GXExportPlan is a catalog command that exports the plan
' selected under a plan database. DistSGType, DistSAType and DistSG_SA are wizard steps that pass
' one frmWizSteps form from page to page through StepForm.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ArcMapUI
Imports System.Drawing

Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports System.Windows.Forms

Imports esriDistGenDBM
Imports esriDistGenPlan
Imports esriDistGenDx
Imports esriDistWZF


''' <summary>
''' Keeps property sets in insertion order, with one shared read position used by PropSet, nextItem
''' and reset_Renamed.
''' </summary>
<ProgId("EnumPropSet_NET.EnumPropSet")> Public Class EnumPropSet
    '=========================================
    'Enumeration of property set.
    '=========================================

    Private m_Idx As Integer
    Private m_colPropSet As ArrayList
    ''' <summary>
    ''' Count of added items; every bounds check compares m_Idx against this value rather than
    ''' against the list itself.
    ''' </summary>
    Private m_nCounter As Integer


    ''' <summary>
    ''' Rewinds the read position so the next PropSet read returns the first added item; nothing is
    ''' removed from the list.
    ''' </summary>
    Public Sub reset_Renamed()
        m_Idx = 0
    End Sub

    ''' <summary>
    ''' Advances the shared position by one. The message box appears only once m_Idx already exceeds
    ''' the counter, so callers bound their loop with Count: with 3 items, the positions read after
    ''' reset are 0, 1 and 2.
    ''' </summary>
    Public Sub nextItem()
        If m_Idx > m_nCounter Then
            MsgBox("Index out of range. ")
        Else
            m_Idx = m_Idx + 1
        End If
    End Sub

    ''' <summary>
    ''' Appends at the end and raises the counter in step, so positions follow call order;
    ''' duplicates are stored again as separate entries.
    ''' </summary>
    Public Sub Add(ByRef pPropSet As IPropertySet)
        m_nCounter = m_nCounter + 1
        m_colPropSet.Add(pPropSet)
    End Sub

    Public ReadOnly Property PropSet() As IPropertySet
        Get
            ' When m_Idx is at or past Count, a message box is shown and Nothing is returned.
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                PropSet = CType(m_colPropSet.Item(m_Idx), IPropertySet)
            End If
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = m_nCounter
        End Get
    End Property


    ''' <summary>
    ''' Runs from New so the list exists before the first Add; without it, Add would call into a
    ''' Nothing list.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        m_Idx = 0
        m_nCounter = 0
        m_colPropSet = New ArrayList
    End Sub


    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        m_colPropSet = Nothing
    End Sub
End Class

''' <summary>
''' Turns an XML document named by a URL into a property set. Both branches read the whole text and
''' pass it to XmlPropertySet.SetXml; they differ only in where the text comes from.
''' </summary>
Friend Class DxParser
    Function Parse(ByVal url As String) As IPropertySet
        Dim uri As New Uri(url)
        If uri.IsFile = False Then
            ' Option Strict Off lets the WebRequest returned by Create be assigned to
            ' HttpWebRequest without a cast; the conversion is checked at run time.
            Dim request As Net.HttpWebRequest = Net.WebRequest.Create(url)
            request.Method = "GET"
            ' GetResponse throws a WebException for HTTP error statuses, so no XML is parsed in
            ' that case.
            Dim response As Net.HttpWebResponse = request.GetResponse
            Dim str As System.IO.Stream = response.GetResponseStream
            Dim strReader As New System.IO.StreamReader(str)
            Dim strXMLText As String = strReader.ReadToEnd
            ' The response stream is closed once the full text is in memory.
            str.Close()

            Dim strXMLObject As IXmlPropertySet2 = New XmlPropertySet
            strXMLObject.SetXml(strXMLText)
            Parse = strXMLObject
        Else
            Dim filePath As String = uri.LocalPath

            Dim strReader1 As System.IO.StreamReader = New System.IO.StreamReader(filePath)
            Dim strXMLText As String = strReader1.ReadToEnd
            strReader1.Close()

            Dim strXMLObject As IXmlPropertySet2 = New XmlPropertySet
            strXMLObject.SetXml(strXMLText)
            Parse = strXMLObject
        End If

    End Function
End Class

''' <summary>
''' Holds field definitions as three parallel lists read through one shared position. Add is Friend,
''' so only this assembly fills the list, while other callers can only read it.
''' </summary>
<ProgId("FieldDefs_NET.FieldDefs")> Public Class FieldDefs


    Private m_Idx As Integer
    ''' <summary>
    ''' Entry i of the name, type and length lists describes the same field. This holds because Add
    ''' appends to all three lists together.
    ''' </summary>
    Private m_colFldNames As ArrayList
    Private m_colFldTypes As ArrayList
    Private m_colFldLength As ArrayList

    Private m_nCounter As Integer

    Public Sub reset_Renamed()
        m_Idx = 0
    End Sub

    ''' <summary>
    ''' Advances the shared position. As in EnumPropSet, reads are valid only while the position is
    ''' below Count.
    ''' </summary>
    Public Sub nextItem()
        If m_Idx > m_nCounter Then
            MsgBox("Index out of range. ")
        Else
            m_Idx = m_Idx + 1
        End If
    End Sub

    ''' <summary>
    ''' Appends one field to all three lists at once; adding to just one list would misalign every
    ''' later read.
    ''' </summary>
    Friend Sub Add(ByVal sFldName As String, ByVal sFldType As String, ByVal nFldLength As Integer)
        m_nCounter = m_nCounter + 1
        m_colFldNames.Add(sFldName)
        m_colFldTypes.Add(sFldType)
        m_colFldLength.Add(nFldLength)
    End Sub

    ''' <summary>
    ''' Reads the field at the current position. At or past Count, a message box is shown and the
    ''' property returns Nothing.
    ''' </summary>
    Public ReadOnly Property FldName() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                FldName = CStr(m_colFldNames.Item(m_Idx))
            End If
        End Get
    End Property

    Public ReadOnly Property FldType() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                FldType = CStr(m_colFldTypes.Item(m_Idx))
            End If
        End Get
    End Property

    ''' <summary>
    ''' The length is stored as an Integer but returned as text through CStr; for example, 50 comes
    ''' back as "50".
    ''' </summary>
    Public ReadOnly Property FldLength() As String
        Get
            If m_Idx >= m_nCounter Then
                MsgBox("Index out of range. ")
            Else
                FldLength = CStr(m_colFldLength.Item(m_Idx))
            End If
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = m_nCounter
        End Get
    End Property

    ''' <summary>
    ''' Runs from New so all three lists exist before the first Add.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        m_Idx = 0
        m_nCounter = 0

        m_colFldNames = New ArrayList
        m_colFldTypes = New ArrayList
        m_colFldLength = New ArrayList
    End Sub


    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


    Private Sub Class_Terminate_Renamed()
        m_colFldNames = Nothing
        m_colFldTypes = Nothing
        m_colFldLength = Nothing
    End Sub
End Class


''' <summary>
''' Catalog command that exports the plan at the current selection location. It depends on the hook
''' given to OnCreate being the catalog application.
''' </summary>
<ProgId("GXExportPlan_NET.GXExportPlan"), Guid("1e4f7bcc-6c80-3d20-be0a-7a55ad7c7088")> Public Class GXExportPlan
    Implements ESRI.ArcGIS.SystemUI.ICommand

    Private m_pApp As ESRI.ArcGIS.Framework.IApplication

    ''' <summary>
    ''' The Bitmap, Checked, HelpContextID and HelpFile getters assign nothing, so they return 0,
    ''' False, 0 and Nothing.
    ''' </summary>
    Private ReadOnly Property IArcGISCommand_Bitmap() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.Bitmap
        Get
        End Get
    End Property

    Private ReadOnly Property IArcGISCommand_Caption() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Caption
        Get
            IArcGISCommand_Caption = "Export Plan..."
        End Get
    End Property

    Private ReadOnly Property IArcGISCommand_Category() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Category
        Get
            IArcGISCommand_Category = "Districting Tools"
        End Get
    End Property

    Private ReadOnly Property IArcGISCommand_Checked() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Checked
        Get
        End Get
    End Property

    ''' <summary>
    ''' Enabled only when the parent of the selection location is a plan database object. This is
    ''' the same cast that OnClick makes, so OnClick's CType on Item.Parent succeeds whenever the
    ''' command is active.
    ''' </summary>
    Private ReadOnly Property IArcGISCommand_Enabled() As Boolean Implements ESRI.ArcGIS.SystemUI.ICommand.Enabled
        Get
            Dim pGxSel As ESRI.ArcGIS.Catalog.IGxSelection
            Dim pGxApp As ESRI.ArcGIS.CatalogUI.IGxApplication
            Dim Item As ESRI.ArcGIS.Catalog.IGxObject

            ' This cast needs the hook stored by OnCreate to implement IGxApplication; otherwise
            ' it throws.
            pGxApp = CType(m_pApp, ESRI.ArcGIS.CatalogUI.IGxApplication)
            pGxSel = pGxApp.Selection
            Item = pGxSel.Location

            If TypeOf (Item.Parent) Is GxPlanDBObject Then
                IArcGISCommand_Enabled = True
            Else
                IArcGISCommand_Enabled = False
            End If
            Item = Nothing
            pGxApp = Nothing
            pGxSel = Nothing
        End Get
    End Property

    Private ReadOnly Property IArcGISCommand_HelpContextID() As Integer Implements ESRI.ArcGIS.SystemUI.ICommand.HelpContextID
        Get
        End Get
    End Property

    Private ReadOnly Property IArcGISCommand_HelpFile() As String Implements ESRI.ArcGIS.SystemUI.ICommand.HelpFile
        Get
        End Get
    End Property

    Private ReadOnly Property IArcGISCommand_Message() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Message
        Get
            IArcGISCommand_Message = "Export a plan."
        End Get
    End Property

    Private ReadOnly Property IArcGISCommand_Name() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Name
        Get
            IArcGISCommand_Name = "Export_Plan"
        End Get
    End Property

    Private ReadOnly Property IArcGISCommand_Tooltip() As String Implements ESRI.ArcGIS.SystemUI.ICommand.Tooltip
        Get
            IArcGISCommand_Tooltip = "Export Plan"
        End Get
    End Property

    Private Sub IArcGISCommand_OnClick() Implements ESRI.ArcGIS.SystemUI.ICommand.OnClick
        ' Any failure in the casts, the edit check or the export goes to error_handler, which
        ' shows the error number and description.
        On Error GoTo error_handler

        Dim pGxSel As ESRI.ArcGIS.Catalog.IGxSelection
        Dim pGxApp As ESRI.ArcGIS.CatalogUI.IGxApplication
        Dim Item As ESRI.ArcGIS.Catalog.IGxObject
        Dim pGxPlanDB As GxPlanDBObject
        Dim pGxPlanObj As GxPlanObject

        pGxApp = CType(m_pApp, ESRI.ArcGIS.CatalogUI.IGxApplication)
        pGxSel = pGxApp.Selection
        Item = pGxSel.Location
        ' The selected item is treated as the plan and its parent as the plan database. The parent
        ' supplies the workspace path, and the item supplies the plan ID and name.
        pGxPlanDB = CType(Item.Parent, GxPlanDBObject)
        pGxPlanObj = CType(Item, GxPlanObject)

        Dim pPlanMgr As PlanManager
        Dim sPWSp As String
        Dim nPID As Integer
        Dim sPlanName As String
        sPWSp = pGxPlanDB.CurrentPath
        nPID = pGxPlanObj.PlanID
        sPlanName = Item.Name

        ' Export is refused while the plan is being edited elsewhere. The plan is identified by
        ' workspace path and plan name, not by ID.
        If IsPlanBeingEdited(sPWSp, sPlanName) Then
            MsgBox("This plan cannot be exported because it is being edited in another application.", MsgBoxStyle.Information, "Export Plan")
            Exit Sub
        End If

        pPlanMgr = New PlanManager
        ' The export itself is handed to PlanManager with the workspace path and the numeric plan
        ' ID. No message is shown on success.
        pPlanMgr.ExportPlanGen(sPWSp, nPID)

        Exit Sub
error_handler:
        MsgBox("Unexpected error in ExportPlan. Error Number: " & Err.Number & ". Description: " & Err.Description, MsgBoxStyle.Information, "Export Plan")
    End Sub

    ''' <summary>
    ''' Stores the hook. Enabled and OnClick both dereference m_pApp, so this must run before
    ''' either.
    ''' </summary>
    Private Sub IArcGISCommand_OnCreate(ByVal hook As Object) Implements ESRI.ArcGIS.SystemUI.ICommand.OnCreate
        m_pApp = CType(hook, ESRI.ArcGIS.Framework.IApplication)
    End Sub

End Class

''' <summary>
''' Wizard page backed by panelSAType on the shared form. It lets the user leave without checks and
''' always leads to DistDistrictInfo.
''' </summary>
<ProgId("DistSAType_NET.DistSAType")> Public Class DistSAType
    Implements IEWzStep

    Private m_frmNew As frmWizSteps

    Private Sub Class_Terminate_Renamed()

        m_frmNew = Nothing
    End Sub


    Private Sub IEWzStep_Activate(ByRef blnForward As Boolean, ByRef pWizManager As IEWzStepManager) Implements esriDistWZF.IEWzStep.Activate

    End Sub

    Private ReadOnly Property IEWzStep_CanFinish() As Boolean Implements IEWzStep.CanFinish
        Get
            IEWzStep_CanFinish = False
        End Get
    End Property

    Private ReadOnly Property IEWzStep_hWnd() As Integer Implements IEWzStep.hWnd
        Get
            ' The panel's window handle is converted to Integer. m_frmNew must be set through
            ' StepForm first, or this throws.
            IEWzStep_hWnd = m_frmNew.panelSAType.Handle.ToInt32
        End Get
    End Property

    Private ReadOnly Property IEWzStep_Control() As System.Windows.Forms.Control Implements IEWzStep.Control
        Get
            IEWzStep_Control = m_frmNew.panelSAType
        End Get
    End Property

    Private ReadOnly Property IEWzStep_NextStep() As IEWzStep Implements IEWzStep.NextStep
        Get

            ' Each call builds a fresh next step and hands it the same form, so all pages work on
            ' one frmWizSteps and its control values.
            Dim pNextStep As New DistDistrictInfo

            pNextStep.StepForm = m_frmNew
            IEWzStep_NextStep = pNextStep

            pNextStep = Nothing
        End Get
    End Property

    Private ReadOnly Property IEWzStep_ParenthWnd() As Integer Implements IEWzStep.ParenthWnd
        Get
            ' Reports the form's tab control as the parent window for this page.
            IEWzStep_ParenthWnd = m_frmNew.vsIndexTab1.Handle.ToInt32
        End Get
    End Property

    ''' <summary>
    ''' Must be assigned before the wizard queries the step; the CType throws if the value is not a
    ''' frmWizSteps.
    ''' </summary>
    Public WriteOnly Property StepForm() As Object
        Set(ByVal value As Object)
            m_frmNew = CType(value, frmWizSteps)
        End Set
    End Property

    Private Function IEWzStep_DeActivate(ByRef blnForward As Boolean) As Boolean Implements IEWzStep.DeActivate
        ' Always allows leaving in either direction, because this page has no input to check.
        IEWzStep_DeActivate = True
    End Function

    Private Sub IEWzStep_Resize(ByRef dWidth As Double, ByRef dHeight As Double) Implements IEWzStep.Resize

    End Sub

    Private Sub IEWzStep_ShowHelp() Implements IEWzStep.ShowHelp


        ' The help path joins the install folder from g_AppHome with the help file and a viewer
        ' window name, and opens topic 2056.
        System.Windows.Forms.Help.ShowHelp(Nothing, g_AppHome & "\help\dxdist.chm>$global_viewer", HelpNavigator.TopicId, "2056")

    End Sub
End Class


''' <summary>
''' Page shown on panelSGType. Its next step is DistSAType, so this chain runs DistSGType, then
''' DistSAType, then DistDistrictInfo.
''' </summary>
<ProgId("DistSGType_NET.DistSGType")> Public Class DistSGType
    Implements IEWzStep

    Private m_frmNew As frmWizSteps


    Private Sub Class_Terminate_Renamed()

        m_frmNew = Nothing
    End Sub


    Private Sub IEWzStep_Activate(ByRef blnForward As Boolean, ByRef pWizManager As IEWzStepManager) Implements esriDistWZF.IEWzStep.Activate

    End Sub

    Private ReadOnly Property IEWzStep_CanFinish() As Boolean Implements IEWzStep.CanFinish
        Get
            IEWzStep_CanFinish = False
        End Get
    End Property

    Private ReadOnly Property IEWzStep_hWnd() As Integer Implements IEWzStep.hWnd
        Get
            IEWzStep_hWnd = m_frmNew.panelSGType.Handle.ToInt32
        End Get
    End Property

    Private ReadOnly Property IEWzStep_Control() As System.Windows.Forms.Control Implements IEWzStep.Control
        Get
            IEWzStep_Control = m_frmNew.panelSGType
        End Get
    End Property

    Private ReadOnly Property IEWzStep_NextStep() As IEWzStep Implements IEWzStep.NextStep
        Get

            ' Passes the shared form on so DistSAType shows its panel on the same window.
            Dim pNextStep As New DistSAType

            pNextStep.StepForm = m_frmNew
            IEWzStep_NextStep = pNextStep

            pNextStep = Nothing
        End Get
    End Property

    Private ReadOnly Property IEWzStep_ParenthWnd() As Integer Implements IEWzStep.ParenthWnd
        Get
            IEWzStep_ParenthWnd = m_frmNew.vsIndexTab1.Handle.ToInt32
        End Get
    End Property

    Public WriteOnly Property StepForm() As Object
        Set(ByVal value As Object)
            m_frmNew = CType(value, frmWizSteps)
        End Set
    End Property

    Private Function IEWzStep_DeActivate(ByRef blnForward As Boolean) As Boolean Implements IEWzStep.DeActivate
        IEWzStep_DeActivate = True
    End Function

    Private Sub IEWzStep_Resize(ByRef dWidth As Double, ByRef dHeight As Double) Implements IEWzStep.Resize

    End Sub

    Private Sub IEWzStep_ShowHelp() Implements IEWzStep.ShowHelp


        ' Uses the same help file and topic as DistSAType.
        System.Windows.Forms.Help.ShowHelp(Nothing, g_AppHome & "\help\dxdist.chm>$global_viewer", HelpNavigator.TopicId, "2056")

    End Sub
End Class


''' <summary>
''' Shows panelSAType like DistSAType and also leads to DistDistrictInfo, but takes its help from
''' g_sHelpFile at a different topic.
''' </summary>
<ProgId("DistSG_SA_NET.DistSG_SA")> Public Class DistSG_SA
    Implements IEWzStep

    Private m_frmNew As frmWizSteps


    Private Sub Class_Terminate_Renamed()

        m_frmNew = Nothing
    End Sub


    Private Sub IEWzStep_Activate(ByRef blnForward As Boolean, ByRef pWizManager As IEWzStepManager) Implements esriDistWZF.IEWzStep.Activate

    End Sub

    Private ReadOnly Property IEWzStep_CanFinish() As Boolean Implements IEWzStep.CanFinish
        Get
            IEWzStep_CanFinish = False
        End Get
    End Property

    Private ReadOnly Property IEWzStep_hWnd() As Integer Implements IEWzStep.hWnd
        Get
            Dim nHwnd As Integer

            IEWzStep_hWnd = nHwnd
        End Get
    End Property

    Private ReadOnly Property IEWzStep_Control() As System.Windows.Forms.Control Implements IEWzStep.Control
        Get
            IEWzStep_Control = m_frmNew.panelSAType
        End Get
    End Property

    Private ReadOnly Property IEWzStep_NextStep() As IEWzStep Implements IEWzStep.NextStep
        Get

            Dim pNextStep As New DistDistrictInfo

            pNextStep.StepForm = m_frmNew
            IEWzStep_NextStep = pNextStep

            pNextStep = Nothing
        End Get
    End Property

    Private ReadOnly Property IEWzStep_ParenthWnd() As Integer Implements IEWzStep.ParenthWnd
        Get
            IEWzStep_ParenthWnd = m_frmNew.vsIndexTab1.Handle.ToInt32
        End Get
    End Property

    Public WriteOnly Property StepForm() As Object
        Set(ByVal value As Object)
            m_frmNew = CType(value, frmWizSteps)
        End Set
    End Property

    Private Function IEWzStep_DeActivate(ByRef blnForward As Boolean) As Boolean Implements IEWzStep.DeActivate
        IEWzStep_DeActivate = True
    End Function

    Private Sub IEWzStep_Resize(ByRef dWidth As Double, ByRef dHeight As Double) Implements IEWzStep.Resize

    End Sub

    Private Sub IEWzStep_ShowHelp() Implements IEWzStep.ShowHelp
        System.Windows.Forms.Help.ShowHelp(Nothing, g_sHelpFile, HelpNavigator.TopicId, "1003") 'New Create Plan
    End Sub
End Class
