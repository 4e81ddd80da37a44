' Wizard step that collects a new plan's name and plan workspace, checks both, and opens the
' workspace for the later steps. All checking happens in DeActivate. The name is rejected if it is
' empty, contains '*', or is a single punctuation character. The workspace path is then checked
' according to the option chosen on the shared form. On success, the opened workspace is stored on
' the form and the name is tested against existing plan records, and the step leads on to
' DistDS1or2.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS
Imports ESRI.ArcGIS.ArcMapUI

Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Display
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.esriSystem
Imports System.Windows.Forms

Imports esriDistGenGxHelp
Imports esriDistGenDBM
Imports esriDistWZF
Imports esriDistGenPlan
Imports esriDistGenDx
Imports esriDistGenDW

''' <summary>
''' The hWnd, Control, ParenthWnd and DeActivate members dereference m_frmNew, so StepForm must be
''' set before the wizard uses this step.
''' </summary>
<ProgId("DistPlanName_NET.DistPlanName"), Guid("A967E445-CF0B-4242-81C3-8C4CA25C98A9")> Public Class DistPlanName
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
            ' A disposed form yields 0 instead of touching its handle. Otherwise, reading the
            ' handle also brings panelPlanName in front of the other panels on the form.
            If m_frmNew.IsDisposed Then
                IEWzStep_hWnd = 0
            Else
                IEWzStep_hWnd = m_frmNew.panelPlanName.Handle.ToInt32
                m_frmNew.panelPlanName.BringToFront()
            End If
        End Get
    End Property

    Private ReadOnly Property IEWzStep_Control() As System.Windows.Forms.Control Implements IEWzStep.Control
        Get
            IEWzStep_Control = m_frmNew.panelPlanName
        End Get
    End Property

    Private ReadOnly Property IEWzStep_NextStep() As IEWzStep Implements IEWzStep.NextStep
        Get

            ' Passes the same form to DistDS1or2 so the next page keeps this page's name and
            ' workspace.
            Dim pNextStep As New DistDS1or2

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

    ''' <summary>
    ''' Returns True only when every check passes and no plan with that name exists. Each failing
    ''' branch shows a message and returns False, either explicitly or as the default Boolean value.
    ''' </summary>
    Private Function IEWzStep_DeActivate(ByRef blnForward As Boolean) As Boolean Implements IEWzStep.DeActivate
        Dim sPWSp As String
        Dim sTPName As String
        Dim pWsFact As IWorkspaceFactory
        Dim pWs As IWorkspace
        Dim sDirName As String = Nothing
        Dim sFileName As String = Nothing


        sTPName = m_frmNew.txtPlanName.Text

        If Len(sTPName) = 0 Then
            'error handler
            MsgBox("Please enter a plan name.", MsgBoxStyle.Information, "Create New Plan")
            IEWzStep_DeActivate = False
            Exit Function
        End If

        ' Only '*' is searched for anywhere in the name. Other characters are refused only when
        ' the whole name is that one character.
        If InStr(sTPName, "*") > 0 Then
            'error handler
            MsgBox("invlid plan name.", MsgBoxStyle.Information, "Create New Plan")
            IEWzStep_DeActivate = False
            Exit Function
        End If


        ' Matches names made of exactly one punctuation character, so "#" is refused but "#1" and
        ' "a.b" pass.
        If sTPName = "." Or sTPName = "!" Or sTPName = "@" Or sTPName = "#" Or sTPName = "$" _
            Or sTPName = "%" Or sTPName = "^" Or sTPName = "&" Or sTPName = "(" _
            Or sTPName = ")" Or sTPName = "-" Or sTPName = "_" Or sTPName = "+" _
            Or sTPName = "=" Or sTPName = "{" Or sTPName = "}" Or sTPName = "[" _
            Or sTPName = "]" Or sTPName = ":" Or sTPName = "|" Or sTPName = "\" _
            Or sTPName = ";" Or sTPName = "'" Or sTPName = Chr(34) Or sTPName = "<" _
            Or sTPName = ">" Or sTPName = "," Or sTPName = "." Or sTPName = "?" _
            Or sTPName = "/" Or sTPName = "~" Or sTPName = "`" Then

            'error handler
            MsgBox("Invalid plan name.", MsgBoxStyle.Information, "Create New Plan")
            IEWzStep_DeActivate = False
            Exit Function
        End If

        sPWSp = m_frmNew.txtPlanWorkspace.Text

        If Len(sPWSp) = 0 Then
            'error handler
            MsgBox("Please specify a plan workspace.", MsgBoxStyle.Information, "Create New Plan")
            IEWzStep_DeActivate = False
            Exit Function
        End If

        ' File-system option: the database file must already exist, and a workspace that already
        ' has an open plan is refused.
        If m_frmNew.optFileSys.Checked Then
            If Not System.IO.File.Exists(sPWSp) Then
                MsgBox("Invalid plan workspace path. Please use the browse button to specify a file path.", MsgBoxStyle.Information, "Create New Plan")
                m_frmNew.txtPlanWorkspace.Focus()
                m_frmNew.txtPlanWorkspace.SelectionStart = 0
                m_frmNew.txtPlanWorkspace.SelectionLength = Len(m_frmNew.txtPlanWorkspace.Text)
                Exit Function
            End If

            If Utilities.IsPlanOpen(sPWSp) Then
                MsgBox("The application has detected that a plan in the same plan workspace is already open" & vbNewLine & "Either select a different plan workspace or close the other plans before creating a new plan.", MsgBoxStyle.Critical, "Create New Plan")
                Exit Function
            End If

        Else
            ' Other option: the path is split into a directory and a file name through ByRef
            ' outputs. Both parts must be non-empty and the directory must exist, but the file
            ' itself is not checked here.
            Utilities.SplitPath(sPWSp, sDirName, sFileName, True)

            If Len(sDirName) = 0 Then
                'error handler
                MsgBox("Invalid plan workspace path. Please use the browse button to specify a file path.", MsgBoxStyle.Information, "Create New Plan")

                m_frmNew.txtPlanWorkspace.Focus()
                m_frmNew.txtPlanWorkspace.SelectionStart = 0
                m_frmNew.txtPlanWorkspace.SelectionLength = Len(m_frmNew.txtPlanWorkspace.Text)
                Exit Function
            End If

            ' Under Option Strict Off, the Boolean from Exists is compared with 0, so a missing
            ' directory (False equals 0) takes this branch.
            If System.IO.Directory.Exists(sDirName) = 0 Then
                'error handler
                MsgBox("Invalid plan workspace path. Please use the browse button to specify a file path.", MsgBoxStyle.Information, "Create New Plan")
                m_frmNew.txtPlanWorkspace.Focus()
                m_frmNew.txtPlanWorkspace.SelectionStart = 0
                m_frmNew.txtPlanWorkspace.SelectionLength = Len(m_frmNew.txtPlanWorkspace.Text)
                Exit Function
            End If

            If Len(sFileName) = 0 Then
                'error handler
                MsgBox("Invalid plan workspace path. Please use the browse button to specify a file path.", MsgBoxStyle.Information, "Create New Plan")
                m_frmNew.txtPlanWorkspace.Focus()
                m_frmNew.txtPlanWorkspace.SelectionStart = 0
                m_frmNew.txtPlanWorkspace.SelectionLength = Len(m_frmNew.txtPlanWorkspace.Text)
                Exit Function
            End If

        End If
        ' Both options open the path as a personal geodatabase file. A path that does not open
        ' (for example a file that does not exist yet) leaves pWs Nothing.
        pWsFact = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory

        Try
            pWs = pWsFact.OpenFromFile(sPWSp, 0)
        Catch
            pWs = Nothing
        End Try

        If pWs Is Nothing Then
            MsgBox("Error opening plan workspace.", MsgBoxStyle.Information, "Create New Plan")
            Exit Function
        Else
            ' The open workspace goes onto the form for the later steps. This happens before the
            ' duplicate-name check, so the form keeps it even when that check fails.
            m_frmNew.Workspace = pWs
        End If

        ' Looks for sTPName in the PLAN_NAME column of table DX_PLAN_DATA; a match returns False.
        If Utilities.RecordWithNameExists(pWs, "DX_PLAN_DATA", "PLAN_NAME", sTPName) Then
            MsgBox("Plan with the name " & sTPName & " exists in the plan database. Please enter a different plan name.", MsgBoxStyle.Information, "Create New Plan")
            IEWzStep_DeActivate = False
            Exit Function
        Else
            IEWzStep_DeActivate = True
        End If

        pWs = Nothing
        pWsFact = Nothing
    End Function

    Private Sub IEWzStep_Resize(ByRef dWidth As Double, ByRef dHeight As Double) Implements IEWzStep.Resize

    End Sub

    Private Sub IEWzStep_ShowHelp() Implements IEWzStep.ShowHelp
        ' Opens the shared help file at the topic for creating a plan.
        System.Windows.Forms.Help.ShowHelp(Nothing, g_sHelpFile, HelpNavigator.TopicId, "1003") 'New Create Plan
    End Sub
End Class
