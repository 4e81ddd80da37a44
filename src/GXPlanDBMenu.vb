' Defines a two-item shortcut menu that puts the create-plan and delete-plan-workspace commands
' under one caption. On COM registration the class is added to both the GxCommandBars and
' MxCommandBars categories, and unregistration removes it from both. The host reads ItemCount,
' then calls GetItemInfo once for each position from 0 up to that count minus one. Each position
' answers with the class GUID of one command.
Imports System.Runtime.InteropServices

Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Carto
Imports ESRI.ArcGIS.SystemUI
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.ADF.CATIDs

<ProgId("GXPlanDBMenu_NET.GXPlanDBMenu")> _
<Guid("0CFD0019-4122-45ee-A612-214EE3A2EF6A")> _
Public Class GXPlanDBMenu
    Implements IMenuDef
    Implements IShortcutMenu

#Region "Component Category Registration"

    <ComRegisterFunction()> _
    Public Shared Sub Reg(ByVal regKey As String)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Function:       Reg
        '
        '   Description:    Register the new created component as part of the GxCommandBars
        '                   category
        '
        '   Parameters:     String
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        GxCommandBars.Register(regKey)
        ' Registering in MxCommandBars as well makes the same menu available to the map
        ' application, not only to the catalog.
        MxCommandBars.Register(regKey)
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub Unreg(ByVal regKey As String)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '   Function:       Unreg
        '
        '   Description:    UnRegister the new created component as part of the GxCommandBars
        '                   category
        '
        '   Parameters:     String
        '
        '   Returns:        N/A
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        GxCommandBars.Unregister(regKey)
        MxCommandBars.Unregister(regKey)
    End Sub

#End Region

#Region "IMenuDef Implementations"

    ReadOnly Property IMenuDef_Caption() As String Implements ESRI.ArcGIS.SystemUI.IMenuDef.Caption
        Get
            Return "Districting Plan Database"
        End Get
    End Property

    ReadOnly Property IMenuDef_ItemCount() As Integer Implements ESRI.ArcGIS.SystemUI.IMenuDef.ItemCount
        Get
            ' Must match the positions handled in GetItemInfo; positions 0 and 1 are the only ones
            ' that fill in itemDef.
            Return 2
        End Get
    End Property

    ReadOnly Property IMenuDef_Name() As String Implements ESRI.ArcGIS.SystemUI.IMenuDef.Name
        Get
            Return "Generic_PlanDatabase_menu"
        End Get
    End Property

    Sub IMenuDef_GetItemInfo(ByVal pos As Integer, ByVal itemDef As ESRI.ArcGIS.SystemUI.IItemDef) Implements ESRI.ArcGIS.SystemUI.IMenuDef.GetItemInfo

        Select Case pos
            Case 0
                itemDef.Group = False
                ' The "b" format wraps the GUID in braces, the form the framework uses as a
                ' command ID. Group = False puts no separator line before the item.
                itemDef.ID = GetType(GXCreateNewPlan).GUID.ToString("b")
            Case 1
                itemDef.Group = False
                itemDef.ID = GetType(GXDeletePlanWorkspace).GUID.ToString("b")
        End Select
    End Sub

#End Region

End Class
