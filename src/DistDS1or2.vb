''' <summary>
''' A wizard step on the shared frmWizSteps form where the user picks a source geography and, unless
''' a single data source is checked, a source attribute. StepForm must be set before the members
''' that read the form are used. Moving forward into the step fills in a default for each empty
''' list. Leaving forward runs DeActivate, which compares the join key of the two selections by
''' reading DX_SG and DX_SA. NextStep hands the same form to a new DistDistrictInfo, so entries
''' persist across steps.
''' </summary>
<System.Runtime.InteropServices.ProgId("DistDS1or2_NET.DistDS1or2")> _
Public Class DistDS1or2
    Implements esriDistWZF.IEWzStep

    ''' <summary>
    ''' The form shared by all wizard steps; each step passes this same instance to the next.
    ''' </summary>
    Dim m_frmNew As frmWizSteps

    Private Sub Class_Terminate_Renamed()
        m_frmNew = Nothing
    End Sub

    Private Sub esriDistWZF_IEWzStep_Activate(ByRef blnForward As Boolean, ByRef pWizManager As esriDistWZF.IEWzStepManager) Implements esriDistWZF.IEWzStep.Activate
        If blnForward Then
            ' A default is set only when the list has items and nothing is selected yet, so a
            ' choice made earlier survives coming back to this step.
            If m_frmNew.cbxSG.Items.Count > 0 And m_frmNew.cbxSG.SelectedIndex < 0 Then
                m_frmNew.cbxSG.SelectedIndex = 0
            End If
            If m_frmNew.cbxSA.Items.Count > 0 And m_frmNew.cbxSA.SelectedIndex < 0 Then
                m_frmNew.cbxSA.SelectedIndex = 0
            End If
        End If
    End Sub

    Private ReadOnly Property esriDistWZF_IEWzStep_CanFinish() As Boolean Implements esriDistWZF.IEWzStep.CanFinish
        Get
            ' Finish is never offered from this step; the user must go on through the later steps.
            esriDistWZF_IEWzStep_CanFinish = False
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_hWnd() As Integer Implements esriDistWZF.IEWzStep.hWnd
        Get
            esriDistWZF_IEWzStep_hWnd = m_frmNew.panelDS1Or2.Handle.ToInt32
        End Get
    End Property

    Private ReadOnly Property esriDistWZF_IEWzStep_Control() As System.Windows.Forms.Control Implements esriDistWZF.IEWzStep.Control
        Get
            esriDistWZF_IEWzStep_Control = m_frmNew.panelDS1Or2
        End Get
    End Property

    ''' <summary>
    ''' A new DistDistrictInfo is created on every read, wired to the same form.
    ''' </summary>
    Private ReadOnly Property esriDistWZF_IEWzStep_NextStep() As esriDistWZF.IEWzStep Implements esriDistWZF.IEWzStep.NextStep
        Get
            Dim ostep As DistDistrictInfo
            ostep = New DistDistrictInfo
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
            ' Throws InvalidCastException if the value is not a frmWizSteps.
            m_frmNew = CType(Value, frmWizSteps)
        End Set
    End Property

    ''' <summary>
    ''' Returning False keeps the wizard on this step. Moving backward is never blocked.
    ''' </summary>
    Private Function esriDistWZF_IEWzStep_DeActivate(ByRef blnForward As Boolean) As Boolean Implements esriDistWZF.IEWzStep.DeActivate
        If blnForward Then
            ' used to logically check the functionality of moving to the next step.

            If Len(m_frmNew.cbxSG.Text) = 0 Then
                MsgBox("No Source Geography selected.", MsgBoxStyle.Information, "Create New Plan")
                Return False
            End If
            ' When the single data source box is checked, the attribute choice and the key
            ' comparison are both skipped.
            If m_frmNew.chxSingleDataSource.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                If Len(m_frmNew.cbxSA.Text) = 0 Then
                    MsgBox("No Source Attribute selected.", MsgBoxStyle.Information, "Create New Plan")
                    Return False
                End If
                If SGKeyMatchesSAKey() = False Then
                    Return False
                End If

            End If


        End If
        Return True
    End Function

    Private Sub esriDistWZF_IEWzStep_Resize(ByRef dWidth As Double, ByRef dHeight As Double) Implements esriDistWZF.IEWzStep.Resize

    End Sub

    Private Sub esriDistWZF_IEWzStep_ShowHelp() Implements esriDistWZF.IEWzStep.ShowHelp
        System.Windows.Forms.Help.ShowHelp(Nothing, g_sHelpFile, System.Windows.Forms.HelpNavigator.TopicId, "1003")
    End Sub

    ''' <summary>
    ''' Finds the join column name and type for the chosen source geography in DX_SG and for the
    ''' chosen source attribute in DX_SA. It returns True only when the names match ignoring case
    ''' and the types are equal. A missing row or a mismatch shows a message and returns False.
    ''' </summary>
    Private Function SGKeyMatchesSAKey() As Boolean
        Dim bMatch As Boolean


        bMatch = False

        Dim the_sg_key As String
        Dim the_sg_key_type As Short
        Dim the_sa_key As String
        Dim the_sa_key_type As Short

        Dim the_fwsp As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace
        Dim the_tbl As ESRI.ArcGIS.Geodatabase.ITable
        Dim the_query As ESRI.ArcGIS.Geodatabase.IQueryFilter
        Dim the_row As ESRI.ArcGIS.Geodatabase.IRow
        Dim the_crsr As ESRI.ArcGIS.Geodatabase.ICursor


        the_fwsp = CType(m_frmNew.Workspace, ESRI.ArcGIS.Geodatabase.IFeatureWorkspace)
        the_query = New ESRI.ArcGIS.Geodatabase.QueryFilterClass()
        the_query.SubFields = "*"
        ' Apostrophes are doubled so the text stays one SQL literal; A'B becomes 'A''B'.
        the_query.WhereClause = "SG_NAME = '" & Replace(m_frmNew.cbxSG.Text, "'", "''") & "'"
        the_tbl = the_fwsp.OpenTable("DX_SG")
        ' Only the first matching row is read, so if names repeat, the first one found is used.
        the_crsr = the_tbl.Search(the_query, False)
        the_row = the_crsr.NextRow()
        If the_row Is Nothing = False Then
            the_sg_key = CStr(the_row.Value(the_row.Fields.FindField("SG_COLNAME")))
            the_sg_key_type = CShort(the_row.Value(the_row.Fields.FindField("SG_COLTYPE")))
        Else 'bogus name...
            MsgBox("Error getting the source geography join key.", MsgBoxStyle.Critical, "Checking SG Key")
            GoTo Done
        End If


        ' The first cursor is released explicitly before the second table is searched, instead of
        ' waiting for garbage collection.
        If System.Runtime.InteropServices.Marshal.IsComObject(the_crsr) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(the_crsr)
        the_query = New ESRI.ArcGIS.Geodatabase.QueryFilterClass()
        the_query.SubFields = "*"
        the_query.WhereClause = "SA_NAME = '" & Replace(m_frmNew.cbxSA.Text, "'", "''") & "'"
        the_tbl = the_fwsp.OpenTable("DX_SA")
        the_crsr = the_tbl.Search(the_query, False)
        the_row = the_crsr.NextRow()
        If the_row Is Nothing = False Then
            the_sa_key = CStr(the_row.Value(the_row.Fields.FindField("SA_COLNAME")))
            the_sa_key_type = CShort(the_row.Value(the_row.Fields.FindField("SA_COLTYPE")))
        Else 'bogus name...
            MsgBox("Error getting the source attribute join key.", MsgBoxStyle.Critical, "Checking SA Key")
            GoTo Done
        End If

        'check for both conditions...
        If UCase(the_sg_key) <> UCase(the_sa_key) Then
            'Same error message for attr not found in both... in case its a key mismatch.
            MsgBox("The join key field of the Source Geography (" & the_sg_key & ") does not equal that of the Source Attribute (" & the_sa_key & ").", MsgBoxStyle.Information, "Create New Plan")
        Else
            ' Reached only when the names agree ignoring case, so geoid and GEOID pass; the stored
            ' types must then be equal as well.
            If the_sg_key_type <> the_sa_key_type Then
                MsgBox("The join key field of the Source Geography is not the same data type as that of the Source Attribute.", MsgBoxStyle.Information, "Create New Plan")
            Else
                bMatch = True
            End If
        End If

' Both lookup failures jump here with bMatch still False, so the cursor is released on every exit
' path.
Done:

        If Not the_crsr Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(the_crsr) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(the_crsr)
        End If
        the_fwsp = Nothing
        the_tbl = Nothing
        the_query = Nothing
        the_row = Nothing
        the_crsr = Nothing

        SGKeyMatchesSAKey = bMatch


    End Function
End Class
