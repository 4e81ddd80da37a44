Imports System.Windows.Forms

Namespace Global.esriDistWZF

  ' A wizard page, shown by the Wizard control.
  Public Interface IEWzStep
    ''' <summary>
    ''' The wizard calls this before it reads Control, so a step can build its control here;
    ''' blnForward is True from FirstStep and Next and False from Back.
    ''' </summary>
    Sub Activate(ByRef blnForward As Boolean, ByRef pWizManager As IEWzStepManager)
    ReadOnly Property CanFinish() As Boolean
    ReadOnly Property hWnd() As Integer
    ReadOnly Property Control() As Control
    ''' <summary>
    ''' Next falls back to this only when the manager's NextStep returns Nothing.
    ''' </summary>
    ReadOnly Property NextStep() As IEWzStep
    ReadOnly Property ParenthWnd() As Integer
    ''' <summary>
    ''' Returning False keeps the wizard on this step: Next, Back and Finish each stop there.
    ''' </summary>
    Function DeActivate(ByRef blnForward As Boolean) As Boolean
    Sub Resize(ByRef dWidth As Double, ByRef dHeight As Double)
    Sub ShowHelp()
  End Interface

  ' Saves each page and decides on Cancel and Finish.
  Public Interface IEWzStepManager
    Sub Cancel()
    Function CanIFinish(ByRef CurrentStep As IEWzStep) As Boolean
    Sub Finish()
    Function NextStep(ByRef CurrentStep As IEWzStep) As IEWzStep
    ''' <summary>
    ''' A True result cancels Next or Back before the step is asked to deactivate; Finish never
    ''' calls it.
    ''' </summary>
    Function PreDeActivate(ByRef CurrentStep As IEWzStep, ByRef blnForward As Boolean) As Boolean
    ''' <summary>
    ''' Called only after a forward DeActivate succeeds, from Next and Finish; Back does not save
    ''' the step it leaves.
    ''' </summary>
    Sub SaveStep(ByRef pStep As IEWzStep)
    Sub ShowHelpTopic(ByRef Topic As String, ByRef TopicID As Integer)
    Sub ShowWizard()
  End Interface

  ' Shows one step's control at a time, with Back, Next, Finish, Cancel and Help.
  Public Class Wizard
    Inherits UserControl

    Public WithEvents cmdBack As New Button With {.Text = "< Back"}
    Public WithEvents cmdNext As New Button With {.Text = "Next >"}
    Public WithEvents cmdFinish As New Button With {.Text = "Finish"}
    Public WithEvents cmdCancel As New Button With {.Text = "Cancel"}
    Public WithEvents cmdHelp As New Button With {.Text = "Help"}
    Private ReadOnly m_pPage As New Panel
    ''' <summary>
    ''' Holds the steps left through Next; the top one is where Back returns, and an empty stack
    ''' turns Back off.
    ''' </summary>
    Private ReadOnly m_pHistory As New Stack(Of IEWzStep)
    Private m_pCurrent As IEWzStep
    ''' <summary>
    ''' The parent that the current step's control had before ShowStep moved it into the page panel;
    ''' ReleaseControl puts it back there.
    ''' </summary>
    Private m_pOldParent As Control

    Public Property WizStepManager As IEWzStepManager

    ' In twips: room for a step's panel (497 x 326 pixels) above the button row.
    Public ReadOnly Property MinWidth As Integer = CInt(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsX(503))
    ''' <summary>
    ''' At 96 dpi, with 15 twips per pixel, this is 358 x 15 = 5370 twips, and MinWidth is 503 x 15
    ''' = 7545.
    ''' </summary>
    Public ReadOnly Property MinHeight As Integer = CInt(Microsoft.VisualBasic.Compatibility.VB6.PixelsToTwipsY(326 + BUTTON_ROW))
    Private Const BUTTON_ROW As Integer = 32

    Public ReadOnly Property CurrentStep As IEWzStep
      Get
        Return m_pCurrent
      End Get
    End Property

    Public Sub New()
      For Each pButton As Button In {cmdHelp, cmdCancel, cmdBack, cmdNext, cmdFinish}
        ' Own text colour: FWizard gives the wizard ForeColor Control, which would hide the labels.
        pButton.ForeColor = Drawing.SystemColors.ControlText
        Controls.Add(pButton)
      Next
      ' Added last, so it lies behind the buttons.
      Controls.Add(m_pPage)
      LayoutControls()
    End Sub

    Public Sub FirstStep(ByVal pStep As IEWzStep)
      ' Starting over empties Back's history; a step shown before is not deactivated, and ShowStep
      ' only hands its control back.
      m_pHistory.Clear()
      ShowStep(pStep, True)
    End Sub

    Private Sub ShowStep(ByVal pStep As IEWzStep, ByVal bForward As Boolean)
      ' This must run before m_pCurrent is replaced, since ReleaseControl works from m_pCurrent
      ' and m_pOldParent.
      ReleaseControl()
      m_pCurrent = pStep
      m_pCurrent.Activate(bForward, WizStepManager)
      Dim pCtl As Control = m_pCurrent.Control
      m_pOldParent = pCtl.Parent
      pCtl.Parent = m_pPage
      pCtl.Location = New Drawing.Point(0, 0)
      pCtl.Visible = True
      pCtl.BringToFront()
      UpdateButtons()
    End Sub

    ' Gives the step's control back to the form it came from.
    Private Sub ReleaseControl()
      If m_pCurrent Is Nothing Then Return
      Dim pCtl As Control = m_pCurrent.Control
      If pCtl IsNot Nothing AndAlso Not pCtl.IsDisposed AndAlso m_pOldParent IsNot Nothing AndAlso Not m_pOldParent.IsDisposed Then
        pCtl.Parent = m_pOldParent
      End If
    End Sub

    Private Sub UpdateButtons()
      cmdBack.Enabled = m_pHistory.Count > 0
      ' Example: on a first step whose CanFinish and CanIFinish are both False, Back and Finish
      ' are off and Next is on.
      cmdNext.Enabled = Not m_pCurrent.CanFinish
      cmdFinish.Enabled = m_pCurrent.CanFinish OrElse WizStepManager.CanIFinish(m_pCurrent)
    End Sub

    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
      If WizStepManager.PreDeActivate(m_pCurrent, True) Then Return
      If Not m_pCurrent.DeActivate(True) Then Return
      WizStepManager.SaveStep(m_pCurrent)
      ' SaveStep may close or dispose the wizard's form, and in that case no further step is
      ' fetched or shown.
      If IsDisposed OrElse FindForm() Is Nothing OrElse Not FindForm().Visible Then Return
      Dim pNext As IEWzStep = WizStepManager.NextStep(m_pCurrent)
      If pNext Is Nothing Then pNext = m_pCurrent.NextStep
      ' When neither the manager nor the step gives a next step, the current step stays shown.
      If pNext Is Nothing Then Return
      ' Pushed before ShowStep, so UpdateButtons sees a history that isn't empty and turns Back
      ' on.
      m_pHistory.Push(m_pCurrent)
      ShowStep(pNext, True)
    End Sub

    Private Sub cmdBack_Click(sender As Object, e As EventArgs) Handles cmdBack.Click
      If m_pHistory.Count = 0 Then Return
      If WizStepManager.PreDeActivate(m_pCurrent, False) Then Return
      If Not m_pCurrent.DeActivate(False) Then Return
      ' Pop happens only after DeActivate agrees, so a refused move leaves the history intact.
      ShowStep(m_pHistory.Pop(), False)
    End Sub

    Private Sub cmdFinish_Click(sender As Object, e As EventArgs) Handles cmdFinish.Click
      If Not m_pCurrent.DeActivate(True) Then Return
      WizStepManager.SaveStep(m_pCurrent)
      ReleaseControl()
      WizStepManager.Finish()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
      WizStepManager.Cancel()
    End Sub

    Private Sub cmdHelp_Click(sender As Object, e As EventArgs) Handles cmdHelp.Click
      m_pCurrent.ShowHelp()
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
      MyBase.OnResize(e)
      LayoutControls()
      If m_pCurrent IsNot Nothing Then m_pCurrent.Resize(m_pPage.Width, m_pPage.Height)
    End Sub

    ' FWizard_Resize sizes the wizard from the form (in twips); the form's font scaling (under Mono Arial 8 measures
    ' 11 pixels high, not the designer's 14) must not shrink it, or its buttons, again afterwards.
    Protected Overrides Sub ScaleControl(factor As Drawing.SizeF, specified As BoundsSpecified)
    End Sub

    Protected Overrides ReadOnly Property ScaleChildren As Boolean
      Get
        Return False
      End Get
    End Property

    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
      ' Moves the step's control out of the page panel before the wizard's window goes, so the
      ' control stays with its own form.
      ReleaseControl()
      MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub LayoutControls()
      m_pPage.SetBounds(0, 0, Width, Math.Max(0, Height - BUTTON_ROW))
      Dim x As Integer = Width - 8
      ' Buttons are placed from right to left, 79 pixels apart; at Width 600, x starts at 592,
      ' then Finish is at 513, Next 434, Back 355, Cancel 276 and Help 197.
      For Each pButton As Button In {cmdFinish, cmdNext, cmdBack, cmdCancel, cmdHelp}
        pButton.Size = New Drawing.Size(75, 24)
        x -= pButton.Width + 4
        pButton.Location = New Drawing.Point(x, Height - BUTTON_ROW + 4)
      Next
    End Sub

  End Class

End Namespace
