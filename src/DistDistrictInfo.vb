''' <summary>
''' A wizard step on the shared frmWizSteps form for the district caption and the number of
''' districts. Moving forward into the step preselects the first entry of any empty list. Leaving
''' forward is allowed only when the district count is numeric, positive, and no larger than the
''' source geography's feature count (SGFeatures). NextStep passes the same form to a new
''' DistOptimalVal, which relies on this count being validated.
''' </summary>
<System.Runtime.InteropServices.ProgId("DistDistrictInfo_NET.DistDistrictInfo")> Public Class DistDistrictInfo
    Implements esriDistWZF.IEWzStep

    ''' <summary>
    ''' The form shared across steps; StepForm must set it before the form-reading members run.
    ''' </summary>
    Dim m_frmNew As frmWizSteps

    Private Sub Class_Terminate_Renamed()
        m_frmNew = Nothing
    End Sub

    Private Sub esriDistWZF_IEWzStep_Activate(ByRef blnForward As Boolean, ByRef pWizManager As esriDistWZF.IEWzStepManager) Implements esriDistWZF.IEWzStep.Activate
        If blnForward Then
            ' Defaults are applied only on forward entry and only when nothing is selected, so
            ' earlier choices are kept.
            If m_frmNew.cbxDistCaption.Items.Count > 0 And m_frmNew.cbxDistCaption.SelectedIndex < 0 Then
                m_frmNew.cbxDistCaption.SelectedIndex = 0
            End If
            If m_frmNew.cbxNumDist.Items.Count > 0 And m_frmNew.cbxNumDist.SelectedIndex < 0 Then
                m_frmNew.cbxNumDist.SelectedIndex = 0
            End If
        End If
    End Sub

    Private ReadOnly Property esriDistWZF_IEWzStep_CanFinish() As Boolean Implements esriDistWZF.IEWzStep.CanFinish
        Get
            esriDistWZF_IEWzStep_CanFinish = False
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_hWnd() As Integer Implements esriDistWZF.IEWzStep.hWnd
        Get
            esriDistWZF_IEWzStep_hWnd = m_frmNew.panelDistrictInfo.Handle.ToInt32
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_Control() As System.Windows.Forms.Control Implements esriDistWZF.IEWzStep.Control
        Get
            esriDistWZF_IEWzStep_Control = m_frmNew.panelDistrictInfo
        End Get
    End Property

    ''' <summary>
    ''' A new DistOptimalVal is built on each read, and it divides by the district count checked
    ''' here.
    ''' </summary>
    Private ReadOnly Property esriDistWZF_IEWzStep_NextStep() As esriDistWZF.IEWzStep Implements esriDistWZF.IEWzStep.NextStep
        Get
            Dim ostep As DistOptimalVal
            ostep = New DistOptimalVal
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

    Private Function esriDistWZF_IEWzStep_DeActivate(ByRef blnForward As Boolean) As Boolean Implements esriDistWZF.IEWzStep.DeActivate
        If blnForward Then
            ' IsNumeric is checked first, so the CDbl calls in the later branches cannot fail on
            ' text. For example, abc fails here, while 0 or -3 fails the next test.
            If Not IsNumeric(m_frmNew.cbxNumDist.Text) Then
                MsgBox("Number of districts must be numeric.", MsgBoxStyle.Information, "Create New Plan")
                ' The whole entry is selected and focused so the user can type over it right away.
                m_frmNew.cbxNumDist.SelectionStart = 0
                m_frmNew.cbxNumDist.SelectionLength = Len(m_frmNew.cbxNumDist.Text)
                m_frmNew.cbxNumDist.Focus()
                Return False

            ElseIf CDbl(m_frmNew.cbxNumDist.Text) <= 0 Then
                MsgBox("Number of districts must be a positive value.", MsgBoxStyle.Information, "Create New Plan")
                m_frmNew.cbxNumDist.SelectionStart = 0
                m_frmNew.cbxNumDist.SelectionLength = Len(m_frmNew.cbxNumDist.Text)
                m_frmNew.cbxNumDist.Focus()
                Return False

            ElseIf CDbl(m_frmNew.cbxNumDist.Text) > m_frmNew.SGFeatures Then
                ' The upper bound is the feature count of the source geography; with SGFeatures of
                ' 40, an entry of 41 is rejected and 40 is accepted.
                MsgBox("Invalid number of districts. The maximum number of districts is " & m_frmNew.SGFeatures & " (total number of features in the source geography data).", MsgBoxStyle.Information, "Create New Plan")
                m_frmNew.cbxNumDist.SelectionStart = 0
                m_frmNew.cbxNumDist.SelectionLength = Len(m_frmNew.cbxNumDist.Text)
                m_frmNew.cbxNumDist.Focus()
                Return False

            Else
                Return True

            End If

        Else
            ' Going back is never blocked, even when the count is invalid.
            Return True
        End If
    End Function

    Private Sub esriDistWZF_IEWzStep_Resize(ByRef dWidth As Double, ByRef dHeight As Double) Implements esriDistWZF.IEWzStep.Resize

    End Sub

    Private Sub esriDistWZF_IEWzStep_ShowHelp() Implements esriDistWZF.IEWzStep.ShowHelp
        System.Windows.Forms.Help.ShowHelp(Nothing, g_sHelpFile, System.Windows.Forms.HelpNavigator.TopicId, "1003")
    End Sub

End Class
