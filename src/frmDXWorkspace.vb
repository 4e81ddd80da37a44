' Dialog for creating a plan workspace as an .mdb geodatabase. The browse button fills the name
' box from a save dialog. OK checks that name, builds the workspace and its auxiliary tables,
' registers its folder, and closes the form.
Imports VB = Microsoft.VisualBasic

Friend Class frmDXWorkspace
	Inherits System.Windows.Forms.Form
	Const c_sModuleFileName As String = "C:\Prjs\AIDistricting\Source\PlanFactory\frmDXWorkspace.frm"
  '=================================================================================================
  Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
    '=================================================================================================
    Me.Close()
  End Sub

  '=================================================================================================
  Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
    '=================================================================================================
    On Error GoTo cmdOK_Error

    Dim sDXPlanWorkspace As String

    ' Only an empty name is rejected here; a name made of spaces passes on to the file check.
    If Len(txtWSName.Text) = 0 Then

      MsgBox("Invalid workspace name.", MsgBoxStyle.Information, "Create Plan Workspace")
      Exit Sub
    End If

    sDXPlanWorkspace = txtWSName.Text

    ' An existing file is refused, so creation never runs over it, and the box is cleared so a new
    ' name must be chosen.
    If System.IO.File.Exists(sDXPlanWorkspace) Then
      MsgBox("" & dlg1Save.FileName & "exists in your file system. " & "Please specify a different plan workspace name.", MsgBoxStyle.Information, "Create Plan Workspace")
      txtWSName.Text = ""
      Exit Sub

    End If


    ' Both calls take the same path, and the auxiliary tables are added only after the workspace
    ' has been created.
    Call modDXPlanWorkspace.CreateDXWorkspace(sDXPlanWorkspace)
    Call modDXPlanWorkspace.AddPlanWSAuxiliaryTables(sDXPlanWorkspace)

    ' add new geodatabase directory to the list of directorys
    Utilities.GetDXMFolder(sDXPlanWorkspace)
    ' The form closes only when every step succeeds; any error jumps to the handler and leaves it
    ' open.
    Me.Close()


    Exit Sub
cmdOK_Error:

    MsgBox("Error in cmdOK_Click. " &
           "Error number: " & Err.Number &
            " Description: " & Err.Description, MsgBoxStyle.Information, "Click Event")

  End Sub

  '=================================================================================================
  Private Sub cmdPlanWorkspace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPlanWorkspace.Click
    '=================================================================================================
    dlg1Save.DefaultExt = "mdb"
    dlg1Save.Title = "Plan Workspace Path"
    dlg1Save.Filter = "Geodatabase (*.mdb)|*.mdb"
    ' The dialog result is not checked, so whatever FileName holds afterwards is copied into the
    ' box.
    dlg1Save.ShowDialog()
    txtWSName.Text = dlg1Save.FileName

  End Sub


End Class
