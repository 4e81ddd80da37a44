' Registers a framework command that shows the remove-source dialog for geography sources. The
' framework calls OnCreate first, which stores the application and fetches the districting
' extension through Utilities.GetPlanProperties; Enabled then reads that extension's state on each
' poll, and OnClick opens frmRemoveSource modally with FormType "REMOVESG". Apart from caption,
' message, tooltip, name and this FormType, it matches RemoveSA line for line.
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.esriSystem

<ProgId("RemoveSG_NET.RemoveSG")> Public Class RemoveSG
    Implements ICommand

    Private m_pApp As IApplication
    ''' <summary>
    ''' Remains Nothing until OnCreate runs, and Enabled reports False while it is.
    ''' </summary>
    Private m_pDxExtension As esriDistGenDx.IDxExtension

    Private Sub Class_Terminate_Renamed()

        m_pDxExtension = Nothing
        m_pApp = Nothing
    End Sub


    Private ReadOnly Property ICommand_Bitmap() As Integer Implements ICommand.Bitmap
        Get

        End Get
    End Property

    Private ReadOnly Property ICommand_Caption() As String Implements ICommand.Caption
        Get
            ICommand_Caption = "Remove Geography Source..."
        End Get
    End Property

    Private ReadOnly Property ICommand_Category() As String Implements ICommand.Category
        Get
            ICommand_Category = "Districting Tools"
        End Get
    End Property

    ''' <summary>
    ''' No value is assigned, so Checked is always False.
    ''' </summary>
    Private ReadOnly Property ICommand_Checked() As Boolean Implements ICommand.Checked
        Get

        End Get
    End Property

    ''' <summary>
    ''' Returns True only when all three hold: the extension was found, its IExtensionConfig state
    ''' is esriESEnabled, and its IDxEdit state differs from esriDxStartEdit. Any other combination,
    ''' including a missing extension, leaves bEnabled False.
    ''' </summary>
    Private ReadOnly Property ICommand_Enabled() As Boolean Implements ICommand.Enabled
        Get
            Dim bEnabled As Boolean
            bEnabled = False
            Dim pDxEdit As esriDistGenDx.IDxEdit
            Dim pExtensionConfig As IExtensionConfig

            If Not m_pDxExtension Is Nothing Then
                pExtensionConfig = m_pDxExtension
                If pExtensionConfig.State = esriExtensionState.esriESEnabled Then
                    pDxEdit = m_pDxExtension
                    If pDxEdit.EditState <> esriDistGenDx.esriDxEditState.esriDxStartEdit Then
                        bEnabled = True
                    End If
                End If
            End If
            pExtensionConfig = Nothing
            pDxEdit = Nothing
            Return bEnabled
        End Get
    End Property

    Private ReadOnly Property ICommand_HelpContextID() As Integer Implements ICommand.HelpContextID
        Get
            ICommand_HelpContextID = 1018
        End Get
    End Property

    Private ReadOnly Property ICommand_HelpFile() As String Implements ICommand.HelpFile
        Get
            ICommand_HelpFile = InitMain.g_sHelpFile
        End Get
    End Property

    Private ReadOnly Property ICommand_Message() As String Implements ICommand.Message
        Get
            ICommand_Message = "Remove geography source"
        End Get
    End Property

    Private ReadOnly Property ICommand_Name() As String Implements ICommand.Name
        Get
            ICommand_Name = "RemSG"
        End Get
    End Property

    Private ReadOnly Property ICommand_Tooltip() As String Implements ICommand.Tooltip
        Get
            ICommand_Tooltip = "Remove geography source"
        End Get
    End Property

    Private Sub ICommand_OnClick() Implements ICommand.OnClick
        Dim frmRemoveSource As New frmRemoveSource
        With frmRemoveSource
            .App = m_pApp
            ' Distinguishes this command from RemoveSA, which opens the same form with REMOVESA.
            .FormType = "REMOVESG"
            .ShowDialog()
        End With
        frmRemoveSource = Nothing
    End Sub

    Private Sub ICommand_OnCreate(ByVal hook As Object) Implements ICommand.OnCreate
        ' Stores the host application for OnClick and resolves the extension once, here rather
        ' than on each Enabled poll.
        m_pApp = hook

        m_pDxExtension = Utilities.GetPlanProperties(m_pApp)

    End Sub

End Class 'RemoveSG
