''' <summary>
''' The last wizard step, showing the fields panel of the shared frmWizSteps form. It is the only
''' step shown whose CanFinish returns True. Its NextStep getter assigns nothing, so it returns
''' Nothing, which ends the chain of steps. Entering does nothing, and leaving is never blocked in
''' either direction.
''' </summary>
<System.Runtime.InteropServices.ProgId("DistFields_NET.DistFields")> _
Public Class DistFields
    Implements esriDistWZF.IEWzStep

    ''' <summary>
    ''' The shared wizard form, set through StepForm by DistOptimalVal.
    ''' </summary>
    Dim m_frmNew As frmWizSteps

    Private Sub Class_Terminate_Renamed()
        m_frmNew = Nothing
    End Sub


    Private Sub esriDistWZF_IEWzStep_Activate(ByRef blnForward As Boolean, ByRef pWizManager As esriDistWZF.IEWzStepManager) Implements esriDistWZF.IEWzStep.Activate
    End Sub

    Private ReadOnly Property esriDistWZF_IEWzStep_CanFinish() As Boolean Implements esriDistWZF.IEWzStep.CanFinish
        Get
            ' Finish is allowed here, unlike on the earlier steps.
            esriDistWZF_IEWzStep_CanFinish = True
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_hWnd() As Integer Implements esriDistWZF.IEWzStep.hWnd
        Get
            esriDistWZF_IEWzStep_hWnd = m_frmNew.panelFields.Handle.ToInt32
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_Control() As System.Windows.Forms.Control Implements esriDistWZF.IEWzStep.Control
        Get
            esriDistWZF_IEWzStep_Control = m_frmNew.panelFields
        End Get
    End Property

    ''' <summary>
    ''' No value is assigned, so the property returns Nothing; no step follows this one.
    ''' </summary>
    Private ReadOnly Property esriDistWZF_IEWzStep_NextStep() As esriDistWZF.IEWzStep Implements esriDistWZF.IEWzStep.NextStep
        Get
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_ParenthWnd() As Integer Implements esriDistWZF.IEWzStep.ParenthWnd
        Get
            esriDistWZF_IEWzStep_ParenthWnd = m_frmNew.vsIndexTab1.Handle.ToInt32
        End Get
    End Property

    Public WriteOnly Property StepForm() As Object
        Set(ByVal Value As Object)
            m_frmNew = CType(Value, frmWizSteps)
        End Set
    End Property

    ''' <summary>
    ''' No checks are made here, so the wizard can move on or finish whatever the panel holds.
    ''' </summary>
    Private Function esriDistWZF_IEWzStep_DeActivate(ByRef blnForward As Boolean) As Boolean Implements esriDistWZF.IEWzStep.DeActivate
        Return True
    End Function

    Private Sub esriDistWZF_IEWzStep_Resize(ByRef dWidth As Double, ByRef dHeight As Double) Implements esriDistWZF.IEWzStep.Resize

    End Sub

    Private Sub esriDistWZF_IEWzStep_ShowHelp() Implements esriDistWZF.IEWzStep.ShowHelp
        System.Windows.Forms.Help.ShowHelp(Nothing, g_sHelpFile, System.Windows.Forms.HelpNavigator.TopicId, "1003")
    End Sub
End Class
