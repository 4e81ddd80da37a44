' Keeps the form at least as large as the wizard control's minimum size, plus 500 twips of height,
' and stretches the control to fill the form, converting between pixels and twips with the VB6
' compatibility helpers.
Imports Microsoft.VisualBasic.Compatibility
Friend Class FWizard
	Private Sub FWizard_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		
		If VB6.PixelsToTwipsX(Me.Width) < Wizard1.MinWidth Then Me.Width = VB6.TwipsToPixelsX(Wizard1.MinWidth)
		If VB6.PixelsToTwipsY(Me.Height) < Wizard1.MinHeight + 500 Then Me.Height = VB6.TwipsToPixelsY(Wizard1.MinHeight + 500)
		
		With Wizard1
			.Left = 0
			.Top = 0
			' The control leaves 200 twips of the form's width and 500 of its height uncovered.
			.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Me.Width) - 200)
			.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) - 500)
		End With
	End Sub
	
	Private Sub FWizard_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		
	End Sub
End Class
