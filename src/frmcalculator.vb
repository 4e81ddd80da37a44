Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.Geometry
Imports ESRI.ArcGIS.Geodatabase

''' <summary>
''' Dialog for defining or editing one user variable. Set EditMode, VarName, VarDef, UserVarXML and
''' ImageListObj before showing it, because showing it reads them.
''' </summary>
Friend Class frmcalculator
	Inherits System.Windows.Forms.Form
	'=========================================================================================================================================
	' MODULE: frmcalculator
	' Date: 09 July 1999
	' Purpose: Contains the user interface methods related to creating variables
	'=========================================================================================================================================
	Private mbEdit As Boolean
	Private msName As String
	Private msVarDef As String
	Private m_colSets As System.Collections.ArrayList
	Private m_imagelist As Object
	
	Private m_pUserVarXML As System.Xml.XmlDocument
	
    Private Sub cmdCalcCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalcCancel.Click
        Me.Hide()
    End Sub
	
    Private Sub cmdCalcOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCalcOK.Click
        Dim xmlNodeList As System.Xml.XmlNodeList


        ' The designer caps this box at 10 characters, so only emptiness is checked here.
        If txtNewVarName.Text = "" Then
            MsgBox("The variable name field cannot be blank.")
            txtNewVarName.Focus()
            Exit Sub
        End If
        ' Only a leading digit is rejected, so "1ABC" fails while "ABC1" passes.
        If IsNumeric(VB.Left(txtNewVarName.Text, 1)) Then
            MsgBox("A variable name must start with an alphabetic letter.")
            txtNewVarName.Focus()
            txtNewVarName.SelectionStart = 0
            txtNewVarName.SelectionLength = Len(txtNewVarName.Text)
            Exit Sub
        End If

        If TxtNewFld.Text = "" Then
            MsgBox("The variable definition cannot be blank")
            TxtNewFld.Focus()
            Exit Sub
        End If
        ' We need to check if the new variable name already exists.
        If m_pUserVarXML.HasChildNodes Then
            ' The name is upper-cased before the lookup, so the stored name attribute is compared
            ' in upper case. The XPath finds a var element at any depth below the root.
            xmlNodeList = m_pUserVarXML.DocumentElement.SelectNodes(".//var[@name='" & UCase(txtNewVarName.Text) & "']")
            ' In edit mode a match in the user-variable document is the variable being edited, so
            ' only new names are rejected here. The g_docXML check below runs in both modes.
            If xmlNodeList.Count > 0 And mbEdit = False Then
                MsgBox("A variable with the same name already exists.")
                txtNewVarName.Focus()
                txtNewVarName.SelectionStart = 0
                txtNewVarName.SelectionLength = Len(txtNewVarName.Text)
                Exit Sub
            Else
                xmlNodeList = g_docXML.DocumentElement.SelectNodes(".//var[@name='" & UCase(txtNewVarName.Text) & "']")
                If xmlNodeList.Count > 0 Then
                    MsgBox("A variable with the same name already exists.")
                    txtNewVarName.Focus()
                    txtNewVarName.SelectionStart = 0
                    txtNewVarName.SelectionLength = Len(txtNewVarName.Text)
                    Exit Sub
                End If
            End If
        Else
            ' When the user-variable document has no child nodes, only g_docXML is searched for a
            ' clash.
            xmlNodeList = g_docXML.DocumentElement.SelectNodes(".//var[@name='" & UCase(txtNewVarName.Text) & "']")
            If xmlNodeList.Count > 0 Then
                MsgBox("A variable with the same name already exists.")
                txtNewVarName.Focus()
                txtNewVarName.SelectionStart = 0
                txtNewVarName.SelectionLength = Len(txtNewVarName.Text)
                Exit Sub
            End If
        End If

        ' mbEdit is passed as the replace flag, so an edit saves over the existing entry under the
        ' same name.
        SetUserVar(txtNewVarName.Text, txtNewVarLongName.Text, TxtNewFld.Text, txtNewVarDesc.Text, mbEdit)

        ' Hide keeps the instance alive for reuse, and the next show reloads or clears the fields.
        Me.Hide()
    End Sub

    Private Sub cmdDivide_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDivide.Click
		TxtNewFld.Text = TxtNewFld.Text & "/"
	End Sub
	
    Private Sub cmdLeftParan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLeftParan.Click
		TxtNewFld.Text = TxtNewFld.Text & "("
	End Sub
	
    Private Sub cmdMinus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMinus.Click
		TxtNewFld.Text = TxtNewFld.Text & "-"
	End Sub
	
    Private Sub cmdMultiply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMultiply.Click
		TxtNewFld.Text = TxtNewFld.Text & "*"
	End Sub
	
    Private Sub cmdPlus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPlus.Click
		TxtNewFld.Text = TxtNewFld.Text & "+"
	End Sub
	
    Private Sub cmdRightParan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRightParan.Click
		TxtNewFld.Text = TxtNewFld.Text & ")"
	End Sub
	
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		TxtNewFld.Text = ""
	End Sub
	
    ''' <summary>
    ''' Runs each time the form is shown (not on every activation, which a closing message box also
    ''' raises), so the fields are loaded or cleared once per showing.
    ''' </summary>
    Private Sub frmcalculator_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then Exit Sub

        Dim vNode As Object
        Dim xmlNodeList As System.Xml.XmlNodeList
        Dim sDescription As String
        Dim sLongName As String

        'setup treeview
        If mbEdit Then
            ' The fields are filled only when the variable is found. The definition comes from
            ' VarDef, not from the XML node.
            xmlNodeList = m_pUserVarXML.DocumentElement.SelectNodes(".//var[@name='" & UCase(msName) & "']")
            If xmlNodeList.Count > 0 Then
                vNode = xmlNodeList.Item(0)
                sLongName = XMLFunctions.GetAttributeValue(vNode, "longname")
                sDescription = XMLFunctions.GetAttributeValue(vNode, "description")
                txtNewVarName.Text = msName
                ' The name is locked while editing so the duplicate check and the save both use
                ' the loaded name.
                txtNewVarName.ReadOnly = True
                TxtNewFld.Text = msVarDef
                txtNewVarLongName.Text = sLongName
                txtNewVarDesc.Text = sDescription
            End If
        Else
            txtNewVarName.Text = ""
            txtNewVarName.ReadOnly = False
            TxtNewFld.Text = ""
            txtNewVarLongName.Text = ""
            txtNewVarDesc.Text = ""
        End If




        ' The tree is rebuilt from g_docXML on every showing.
        populateTreeView2(tvwCalc, m_imagelist, g_docXML)


    End Sub
	
	
	Public Property EditMode() As Boolean
		Get
			EditMode = mbEdit
		End Get
		Set(ByVal Value As Boolean)
			mbEdit = Value
		End Set
	End Property
	
	Public Property VarName() As String
		Get
			VarName = msName
		End Get
		Set(ByVal Value As String)
			msName = Value
		End Set
	End Property
	
	Public Property VarDef() As String
		Get
			VarDef = msVarDef
		End Get
		Set(ByVal Value As String)
			msVarDef = Value
		End Set
	End Property
	
	Public WriteOnly Property ImageListObj() As Object
		Set(ByVal Value As Object)
			m_imagelist = Value
		End Set
	End Property
	
	
	Public WriteOnly Property UserVarXML() As System.Xml.XmlDocument
		Set(ByVal Value As System.Xml.XmlDocument)
			m_pUserVarXML = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Runs once, from Dispose, guarded by a static flag.
	''' </summary>
	Private Sub Form_Terminate_Renamed()
		'-- here kill the calulator and clear the variables

		
		m_colSets = Nothing
		m_imagelist = Nothing
	End Sub
	

	
    ''' <summary>
    ''' Every label edit is cancelled because node text is copied into formulas as field names.
    ''' </summary>
    Private Sub tvwCalc_BeforeLabelEdit(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwCalc.BeforeLabelEdit
        Dim Cancel As Boolean = eventArgs.CancelEdit
        Cancel = True
        eventArgs.CancelEdit = Cancel
    End Sub

    Private Sub tvwCalc_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwCalc.Click
        Dim search_value As Object
        Dim pNode As System.Windows.Forms.TreeNode
        Dim pSetColl As New System.Collections.ArrayList
        Dim found As Boolean

        'make a collection of the valid set nodes so we can exclude them from the variables
        'in the text box
        For Each pNode In tvwCalc.Nodes
            If pNode.Tag = "set" Then
                pSetColl.Add(pNode.Name)
            End If
        Next
        found = False
        ' A click on empty space before any node was selected has nothing to add.
        If tvwCalc.SelectedNode Is Nothing Then Exit Sub
        For Each search_value In pSetColl
            If tvwCalc.SelectedNode.Name = search_value Then
                found = True
                Exit For
            End If
        Next
        If found = False Then
            ' Clicking a field node labelled POP appends "[POP]" to the definition.
            TxtNewFld.Text = TxtNewFld.Text & "[" & tvwCalc.SelectedNode.Text & "]"
        End If
    End Sub
    Private Sub SetUserVar(ByVal sName As String, ByVal sLongName As Object, _
                           ByVal sDefinition As String, ByVal sDescription As String, _
                           ByVal bReplace As String)


        Dim vResult As Object


        'first  make sure the xmldoc is in good shape
        XMLFunctions.InitializeUserVarXMLDOC(m_pUserVarXML)
        vResult = XMLFunctions.InsertUserVarNode(m_pUserVarXML, sName, sLongName, sDefinition, sDescription, bReplace)

        ' A failed insert only shows this message, and the dialog still hides afterwards.
        If Not vResult Then
            MsgBox("Invalid variable name or definition.")
        End If


    End Sub


End Class
