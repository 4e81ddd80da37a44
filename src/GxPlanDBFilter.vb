' A catalog object filter for browse dialogs that shows the standard object types plus plan
' database nodes, and lets only plan database nodes be chosen. Display checks go first to a
' basic-types filter created in the constructor, and saving is allowed at every location.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Catalog
<Guid("CB05452A-657B-45e8-9DF1-3CE5D4141A58"), _
 ProgId("GxPlanDBFilter_NET.GxPlanDBFilter")> _
Public Class GxPlanDBFilter
    Implements IGxObjectFilter
    ''' <summary>
    ''' member variables
    ''' </summary>
    Private basicFilter As IGxObjectFilter

    ''' <summary>
    ''' constructor and destructor
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        basicFilter = New GxFilterBasicTypes
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Private Sub Class_Terminate_Renamed()
        basicFilter = Nothing
    End Sub

    ''' <summary>
    ''' methods of GxObjectFilter
    ''' </summary>
    Private Function CanChooseObject(ByVal Object_Renamed As IGxObject, ByRef result As esriDoubleClickResult) As Boolean Implements IGxObjectFilter.CanChooseObject
        ' Any other object returns the default False, and result is never set.
        If TypeOf Object_Renamed Is GxPlanDBObject Then CanChooseObject = True
    End Function

    Private Function CanSaveObject(ByVal Location As IGxObject, ByVal newObjectName As String, ByRef objectAlreadyExists As Boolean) As Boolean Implements IGxObjectFilter.CanSaveObject
        ' Returns True for any location and name, and never sets objectAlreadyExists.
        CanSaveObject = True
    End Function

    Private ReadOnly Property IGxObjectFilter_Name() As String Implements IGxObjectFilter.Name
        Get
            IGxObjectFilter_Name = "Plan DB Object Filter"
        End Get
    End Property

    Private ReadOnly Property IGxObjectFilter_Description() As String Implements IGxObjectFilter.Description
        Get
            IGxObjectFilter_Description = "Plan Database"
        End Get
    End Property

    Private Function CanDisplayObject(ByVal Object_Renamed As IGxObject) As Boolean Implements IGxObjectFilter.CanDisplayObject
        'firstly use basic filter to display basic objects
        If basicFilter.CanDisplayObject(Object_Renamed) Then
            CanDisplayObject = True
            'otherwise display plan database object
        ElseIf TypeOf Object_Renamed Is GxPlanDBObject Then
            CanDisplayObject = True
        End If
    End Function

    ''' <summary>
    ''' private methods
    ''' </summary>
    Private Function GetExtension(ByRef fileName As String) As String
        Dim pos As Integer
        pos = InStrRev(fileName, ".")
        If pos > 0 Then
            GetExtension = Mid(fileName, pos)
        Else
            GetExtension = ""
        End If
    End Function

End Class
