''' <summary>
''' A wizard step for the optimal target value per district on the shared frmWizSteps form. Leaving
''' forward checks that the value is numeric and positive, and that it is at most twice an estimate.
''' The estimate is the total target value (or total population when there is no total target)
''' divided by the district count from the previous step. A rejected value is replaced with the
''' rounded estimate and selected for editing. NextStep passes the same form to a new DistFields.
''' </summary>
<System.Runtime.InteropServices.ProgId("DistOptimalVal_NET.DistOptimalVal")> Public Class DistOptimalVal
    Implements esriDistWZF.IEWzStep

    Dim m_frmNew As frmWizSteps

    Private Sub Class_Terminate_Renamed()
        m_frmNew = Nothing
    End Sub


    Private Sub esriDistWZF_IEWzStep_Activate(ByRef blnForward As Boolean, ByRef pWizManager As esriDistWZF.IEWzStepManager) Implements esriDistWZF.IEWzStep.Activate

    End Sub

    Private ReadOnly Property esriDistWZF_IEWzStep_CanFinish() As Boolean Implements esriDistWZF.IEWzStep.CanFinish
        Get
            esriDistWZF_IEWzStep_CanFinish = False
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_hWnd() As Integer Implements esriDistWZF.IEWzStep.hWnd
        Get
            esriDistWZF_IEWzStep_hWnd = m_frmNew.panelOptimalVal.Handle.ToInt32
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_Control() As System.Windows.Forms.Control Implements esriDistWZF.IEWzStep.Control
        Get
            esriDistWZF_IEWzStep_Control = m_frmNew.panelOptimalVal
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_NextStep() As esriDistWZF.IEWzStep Implements esriDistWZF.IEWzStep.NextStep
        Get
            Dim ostep As DistFields
            ostep = New DistFields
            ostep.StepForm = m_frmNew
            esriDistWZF_IEWzStep_NextStep = ostep
            ostep = Nothing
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
    ''' Here results True means the input was rejected, so the function returns its negation.
    ''' </summary>
    Private Function esriDistWZF_IEWzStep_DeActivate(ByRef blnForward As Boolean) As Boolean Implements esriDistWZF.IEWzStep.DeActivate
        Dim pPlanProps As esriDistGenPlan.IPlanProperties
        Dim results As Boolean

        ' The plan properties come from the shared form and supply the totals used for both the
        ' estimate and the suggestion.
        pPlanProps = m_frmNew.planProps

        If blnForward Then
            '1) check that it is numeric
            If Not (IsNumeric(m_frmNew.TxtOptiTarget.Text)) Then
                ' Non-numeric text is rejected before any CDbl call on it.
                MsgBox("Target value must be numeric.", MsgBoxStyle.Information, "Create New Plan")
                results = True
            ElseIf CDbl(m_frmNew.TxtOptiTarget.Text) <= 0 Then
                MsgBox("Target value must be a positive non-zero value.", MsgBoxStyle.Information, "Create New Plan")
                results = True

            Else
                'add another check to check if the input value is wildly different
                'than the calc est value...
                Dim target_est As Double
                ' Estimated target is the total target value (the total population when there is no
                ' target total, as for the suggestion below) divided by the district count, which
                ' the previous step required to be positive. For example, 600000 / 6 = 100000, so
                ' any input above 200000 is rejected. Exactly 200000 passes.
                target_est = (IIf(m_frmNew.planProps.TotalTargetValue > 0, m_frmNew.planProps.TotalTargetValue, m_frmNew.planProps.TotalPop) / CDbl(m_frmNew.cbxNumDist.Text))
                If CDbl(m_frmNew.TxtOptiTarget.Text) > (target_est * 2) Then
                    MsgBox("Optimal value is too large. It more than doubles the estimated value.", MsgBoxStyle.Information, "Create New Plan")
                    results = True
                Else
                    results = False
                End If

            End If
            If results Then
                ' A rejected entry is replaced with the rounded estimate. For example, 600001 / 6
                ' = 100000.17 becomes 100000. Math.Round uses banker's rounding, so 100000.5
                ' becomes 100000.
                If pPlanProps.TotalTargetValue > 0 Then
                    m_frmNew.TxtOptiTarget.Text = CStr(Math.Round((pPlanProps.TotalTargetValue / CDbl(m_frmNew.cbxNumDist.Text)), 0))
                Else
                    m_frmNew.TxtOptiTarget.Text = CStr(Math.Round((pPlanProps.TotalPop / CDbl(m_frmNew.cbxNumDist.Text)), 0))
                End If
                ' The suggestion is selected and focused so the user can accept it or type over
                ' it.
                m_frmNew.TxtOptiTarget.SelectionStart = 0
                m_frmNew.TxtOptiTarget.SelectionLength = Len(m_frmNew.TxtOptiTarget.Text)
                m_frmNew.TxtOptiTarget.Focus()
            End If
            'return value
            Return Not results
        Else
            ' Moving back skips validation.
            Return True
        End If
    End Function

    Private Sub esriDistWZF_IEWzStep_Resize(ByRef dWidth As Double, ByRef dHeight As Double) Implements esriDistWZF.IEWzStep.Resize

    End Sub

    Private Sub esriDistWZF_IEWzStep_ShowHelp() Implements esriDistWZF.IEWzStep.ShowHelp
        System.Windows.Forms.Help.ShowHelp(Nothing, g_sHelpFile, System.Windows.Forms.HelpNavigator.TopicId, "1003")
    End Sub
End Class
