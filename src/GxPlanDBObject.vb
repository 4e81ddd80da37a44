Imports System.Runtime.InteropServices
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.esriSystem

''' <summary>
''' Catalog container for one Access plan database at CurrentPath. Its children are GxPlanObject
''' items, one per DX_PLAN_DATA row, loaded on first use and then cached.
''' </summary>
<ProgId("GxPlanDBObject_NET.GxPlanDBObject")> _
<Guid("9EB554A6-E637-4ded-BE1A-9580237B8CA4")> _
Public Class GxPlanDBObject
    Implements IGxObject
    Implements IGxObjectUI
    Implements IGxObjectContainer
    Implements IGxBasicObject
    Implements INativeType

#Region "Class Member Variables"

    ' Parent container
    Private m_pParent As IGxObjectContainer

    ' Cache catalog so that we can call and let outside world know of whats going on
    Private m_pCatalog As IGxCatalog

    'reference to the Plan Data table
    Private m_pPlanDataTable As ITable

    ' Use an enum collection to hold our children
    Private m_pEnumGxObject As IEnumGxObject

    ' Name
    Private m_sName As String
    ''' <summary>
    ''' Must be set before Children or InternalObjectName is read. Both build an Access workspace
    ''' from it through the DATABASE property.
    ''' </summary>
    Private m_sCurrentPath As String

    Dim frmResources As frmResources

    'this is used to create the two bitmaps temporary until we decide what do we want for the bitmaps

    Private m_small_bitmap As Bitmap

    Private m_large_bitmap As Bitmap

    ' One bitmap handle for each image, made once in the constructor and handed out on every read.
    Private m_hSmallBitmap As Integer

    Private m_hLargeBitmap As Integer


#End Region

#Region "Initialization"
    ' Properties
    Public Property CurrentPath() As String
        Get
            Return m_sCurrentPath
        End Get
        Set(ByVal value As String)
            m_sCurrentPath = value
        End Set
    End Property

    Public WriteOnly Property PlanDataTable() As ITable
        Set(ByVal Value As ITable)
            m_pPlanDataTable = Value
        End Set
    End Property

#End Region


#Region "IGxObject Implementations"

    Private ReadOnly Property IGxObject_BaseName() As String Implements IGxObject.BaseName
        Get
            Return m_sName
        End Get
    End Property

    Private ReadOnly Property IGxObject_Category() As String Implements IGxObject.Category
        Get
            Return "Districting Plan Database"
        End Get
    End Property

    ''' <summary>
    ''' Carries the same GUID as the Guid attribute and INativeType_TypeID. Keep all three
    ''' identical.
    ''' </summary>
    Private ReadOnly Property IGxObject_ClassID() As UID Implements IGxObject.ClassID
        Get
            Dim pUID As New UIDClass
            pUID.Value = "{9EB554A6-E637-4ded-BE1A-9580237B8CA4}"
            IGxObject_ClassID = pUID
            pUID = Nothing
        End Get
    End Property

    Private ReadOnly Property IGxObject_FullName() As String Implements IGxObject.FullName
        Get
            ' Returns the bare name, not CurrentPath, so it matches BaseName and Name.
            Return Me.m_sName
        End Get
    End Property

    Private ReadOnly Property IGxObject_InternalObjectName() As IName Implements IGxObject.InternalObjectName
        Get
            IGxObject_InternalObjectName = Me.ReturnWorspaceName
        End Get
    End Property

    Private ReadOnly Property IGxObject_IsValid() As Boolean Implements IGxObject.IsValid
        Get
            Return True
        End Get
    End Property
#End Region

#Region "Name and Parent Properties"
    '   Setter to set the current object's name
    Public WriteOnly Property name() As String
        Set(ByVal value As String)
            m_sName = value
        End Set
    End Property

    Private ReadOnly Property IGxObject_Name() As String Implements IGxObject.Name
        Get
            Return m_sName
        End Get
    End Property

    Private ReadOnly Property IGxObject_Parent() As IGxObject Implements IGxObject.Parent
        Get
            Return m_pParent
        End Get
    End Property


#End Region

#Region "IGxObjectContainer Implementations"

    Private ReadOnly Property IGxObjectContainer_AreChildrenViewable() As Boolean Implements IGxObjectContainer.AreChildrenViewable
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Children are loaded once and cached. Refresh does nothing, so later table changes appear
    ''' only through AddChild or DeleteChild. After an exception a message is shown and Nothing is
    ''' returned.
    ''' </summary>
    Private ReadOnly Property IGxObjectContainer_Children() As IEnumGxObject Implements IGxObjectContainer.Children
        Get
            Try
                ' Check our pointer, if it is null, then we have not filled in the array
                ' So fill it in
                If m_pEnumGxObject Is Nothing Then
                    m_pEnumGxObject = LoadChildren()
                End If

                'Return all our datasets back to the calling person/application
                Return m_pEnumGxObject

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Always True without reading the table, so an empty database still shows as expandable.
    ''' </summary>
    Private ReadOnly Property IGxObjectContainer_HasChildren() As Boolean Implements IGxObjectContainer.HasChildren
        Get
            Return True
        End Get
    End Property

#End Region

#Region "IGxObjectUI Implementations"
    ' In this sub, the setting up of the list gets created for the UI List, namely the contents 
    ' of the list and the icons associated with them for the way the display works

    Private ReadOnly Property IGxObjectUI_ContextMenu() As UID Implements IGxObjectUI.ContextMenu
        Get
            Dim pUID As New UIDClass
            pUID.Value = "{0CFD0019-4122-45ee-A612-214EE3A2EF6A}"
            IGxObjectUI_ContextMenu = pUID
            pUID = Nothing
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_LargeImage() As Integer Implements IGxObjectUI.LargeImage
        Get


            ' The handle made once in the constructor. ToInt32 assumes the handle value fits in 32
            ' bits. The selected image reuses the unselected one.
            IGxObjectUI_LargeImage = m_hLargeBitmap
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_LargeSelectedImage() As Integer Implements IGxObjectUI.LargeSelectedImage
        Get


            IGxObjectUI_LargeSelectedImage = m_hLargeBitmap
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_NewMenu() As UID Implements IGxObjectUI.NewMenu
        Get

        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_SmallImage() As Integer Implements IGxObjectUI.SmallImage
        Get

            IGxObjectUI_SmallImage = m_hSmallBitmap
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_SmallSelectedImage() As Integer Implements IGxObjectUI.SmallSelectedImage
        Get
            IGxObjectUI_SmallSelectedImage = m_hSmallBitmap
        End Get
    End Property

#End Region

#Region "INativeType Implementation"

    Private ReadOnly Property INativeType_Description() As String Implements INativeType.Description
        Get
            Return "Plan"
        End Get
    End Property

    Private ReadOnly Property INativeType_TypeID() As UID Implements INativeType.TypeID
        Get
            Dim UID As New UID
            UID.Value = "{9EB554A6-E637-4ded-BE1A-9580237B8CA4}"
            INativeType_TypeID = UID
            UID = Nothing
        End Get
    End Property

#End Region


#Region "Class Terminate"

    Private Sub Class_Terminate_Renamed()

        'destroy the children
        m_pPlanDataTable = Nothing
        m_pParent = Nothing
        m_pCatalog = Nothing
        m_pEnumGxObject = Nothing
    End Sub

#End Region


#Region "Class IGxObject Implementations"

    ''' <summary>
    ''' Stores the catalog that AddChild uses for notifications and passes on to the children it
    ''' attaches.
    ''' </summary>
    Private Sub IGxObject_Attach(ByVal Parent As ESRI.ArcGIS.Catalog.IGxObject, ByVal pCatalog As ESRI.ArcGIS.Catalog.IGxCatalog) Implements ESRI.ArcGIS.Catalog.IGxObject.Attach
        m_pParent = Parent
        m_pCatalog = pCatalog

    End Sub

    Private Sub IGxObject_Detach() Implements ESRI.ArcGIS.Catalog.IGxObject.Detach
        m_pParent = Nothing
        m_pCatalog = Nothing
    End Sub

    Private Function IGxObject_IsEqual(ByVal other As ESRI.ArcGIS.Catalog.IGxObject) As Boolean Implements ESRI.ArcGIS.Catalog.IGxObject.IsEqual
        ' This function is not required if the container doing the enumeration of the
        ' GxObjects,is smart enough to determine that an object with the same name
        ' already exists.
        '
        ' Now all the work inside the control, are done in the children object itself.
        '
        ' So we don't have anything for this object.
        '
    End Function

    Private Sub IGxObject_Refresh() Implements ESRI.ArcGIS.Catalog.IGxObject.Refresh
    End Sub

#End Region

#Region "Adding and deleting children"
    ' Ability to add or remove data

    Private Function IGxObjectContainer_AddChild(ByVal Child As ESRI.ArcGIS.Catalog.IGxObject) As ESRI.ArcGIS.Catalog.IGxObject Implements ESRI.ArcGIS.Catalog.IGxObjectContainer.AddChild
        Dim pApp As IApplication
        Dim pGxApp As IGxApplication
        ' Cache catalog so that we can call and let the outside world know what's going on.
        pApp = CreateObject("esriFramework.AppRef")
        pGxApp = pApp
        If m_pCatalog Is Nothing Then
            m_pCatalog = pGxApp.Catalog
        End If


        ' If this is the first child we've added, instantiate ourselves an array object
        '   otherwise get it
        Dim pGxArray As IGxObjectArray
        ' If the children were never loaded, the array starts with only this child and is not
        ' kept, so Children still loads the table rows (the new plan among them) afterwards.
        If m_pEnumGxObject Is Nothing Then
            pGxArray = New GxObjectArray
        Else
            pGxArray = m_pEnumGxObject
        End If

        ' Add our newly born child datasets
        pGxArray.Insert(-1, Child)


        ' Don't forget that since we are adding ourselves as the parent to the child object
        '   it must also be notified that it has been "attached" to its parent
        ' Attaching makes this object the child's Parent, which is exactly what GXOpenPlan's
        ' Enabled check looks for.
        Child.Attach(Me, m_pCatalog)


        ' notifiy anyone listenting that we have a new baby - I mean, add a child

        ' Tells catalog views a new item exists so they redraw.
        m_pCatalog.ObjectAdded(Child)

        IGxObjectContainer_AddChild = Child
        pApp = Nothing
        pGxApp = Nothing
    End Function


    ''' <summary>
    ''' Removes only the first child whose Name matches; any later duplicates stay. If nothing
    ''' matches, the array is unchanged but ObjectDeleted still fires. The children must already be
    ''' loaded, or Reset raises an error.
    ''' </summary>
    Private Sub IGxObjectContainer_DeleteChild(ByVal Child As ESRI.ArcGIS.Catalog.IGxObject) Implements ESRI.ArcGIS.Catalog.IGxObjectContainer.DeleteChild
        Dim i As Integer
        Dim pGxObj As IGxObject
        Dim pGxObjArray As IGxObjectArray
        ' Determine which child object is being nuked and remove it

        i = 0
        m_pEnumGxObject.Reset()
        ' The enumerator and the array are one object seen through two interfaces. i counts the
        ' calls to Next, so Remove(i) hits the matched item.
        pGxObjArray = m_pEnumGxObject

        Do
            pGxObj = m_pEnumGxObject.Next

            If pGxObj Is Nothing Then Exit Do

            If pGxObj.Name = Child.Name Then
                pGxObjArray.Remove(i)
                Exit Do
            End If

            i = i + 1
        Loop

        ' Invalidate our internal enumeration object of children
        m_pEnumGxObject = pGxObjArray

        ' Be sure to let the outside world know that this happened
        m_pCatalog.ObjectDeleted(Child)

        pGxObjArray = Nothing
        pGxObj = Nothing
    End Sub

#End Region

#Region "LoadCildren aka Filling in the children for a parent"

    ''' <summary>
    ''' Rows are appended to the cached array when one exists. Children calls this only while the
    ''' cache is Nothing, so rows are not doubled.
    ''' </summary>
    Private Function LoadChildren() As IGxObjectArray
        'let's create the search cursor
        Dim pCursor As ICursor

        Try
            'initialize the array
            Dim pGxArray As IGxObjectArray
            If Not m_pEnumGxObject Is Nothing Then
                pGxArray = m_pEnumGxObject
            Else
                pGxArray = New GxObjectArray
            End If

            Dim pGxObj As IGxObject

            Dim pGxPlanObj As GxPlanObject
            'let's open the plan data table
            Dim pFeatureWS As IFeatureWorkspace
            Dim pWSName As IWorkspaceName
            Dim pPropSet As IPropertySet
            Dim pName As IName
            Dim pTable As ITable
            Dim pRow As IRow
            Dim sPlanGeogName As String
            Dim lPlanID As Integer
            ' Based upon our location, fill in the children correctly

            pPropSet = New PropertySet
            pPropSet.SetProperty("DATABASE", Me.m_sCurrentPath)

            pWSName = New WorkspaceName
            pWSName.ConnectionProperties = pPropSet
            pWSName.WorkspaceFactoryProgID = "esriDataSourcesGDB.AccessWorkspaceFactory.1"

            pName = pWSName
            pFeatureWS = pName.Open
            pTable = pFeatureWS.OpenTable("DX_PLAN_DATA")
            ' Returns Nothing and leaves the cache as Nothing, so the next Children call tries
            ' again.
            If pTable Is Nothing Then
                MsgBox("Plan data table is nothing")
                Exit Function
            End If

            ' A recycling cursor works here because each row is read in full before NextRow reuses
            ' it.
            pCursor = pTable.Search(Nothing, True)
            pRow = pCursor.NextRow

            Do While Not pRow Is Nothing
                pGxPlanObj = New GxPlanObject
                ' Columns are read by position: 0 is the plan ID and 1 is the plan name.
                ' Reordering the table columns breaks this. For example, ID 7 gives geography
                ' table "DX_PLANGEOG_7".
                lPlanID = pRow.Value(0)
                sPlanGeogName = "DX_PLANGEOG_" & lPlanID
                pGxPlanObj.name = pRow.Value(1)
                pGxPlanObj.PlanGeogName = sPlanGeogName
                pGxPlanObj.PlanID = lPlanID
                pGxPlanObj.PlanWSPath = Me.m_sCurrentPath
                pGxObj = pGxPlanObj

                pGxObj.Attach(Me, Me.m_pCatalog)
                pGxArray.Insert(-1, pGxPlanObj)
                pRow = pCursor.NextRow
            Loop

            ' Don't forget to refresh your cache of children
            m_pEnumGxObject = pGxArray
            LoadChildren = pGxArray

            If Not pCursor Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
            End If

            pFeatureWS = Nothing
            pPropSet = Nothing
            pTable = Nothing
            pGxArray = Nothing
            pGxObj = Nothing
            pGxPlanObj = Nothing
            pWSName = Nothing
            pName = Nothing
            pCursor = Nothing
            pRow = Nothing

        Catch ex As Exception
            ' The cache is assigned only after the loop, so an error leaves it as it was and the
            ' function returns Nothing.
            MsgBox(ex.Message)
            If Not pCursor Is Nothing Then
                If System.Runtime.InteropServices.Marshal.IsComObject(pCursor) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(pCursor)
            End If

        End Try
    End Function
#End Region


#Region "ReturnWorspaceName"
    ''' <summary>
    ''' Describes the Access workspace at CurrentPath without opening it. InternalObjectName returns
    ''' this.
    ''' </summary>
    Private Function ReturnWorspaceName() As IWorkspaceName
        ' This function is required, probably because of what the GXObject is trying to implement

        Dim pPropSet As IPropertySet
        Dim pWSName As IWorkspaceName

        pPropSet = New PropertySet
        pPropSet.SetProperty("DATABASE", Me.m_sCurrentPath)

        pWSName = New WorkspaceName
        pWSName.ConnectionProperties = pPropSet
        pWSName.WorkspaceFactoryProgID = "esriDataSourcesGDB.AccessWorkspaceFactory.1"

        ReturnWorspaceName = pWSName
        pWSName = Nothing
        pPropSet = Nothing
    End Function


#End Region

#Region "Initializing Forms"

    ''' <summary>
    ''' The icons come from the picture boxes on frmResources. The constructor creates that form and
    ''' takes its images.
    ''' </summary>
    Public Sub New()


        frmResources = New frmResources()

        ' Create the bitmap which represents OUR object
        m_small_bitmap = frmResources.picSmall.Image
        m_large_bitmap = frmResources.picLarge.Image

        ' The top-left pixel is taken as the background colour. Any other pixel of that colour in
        ' the icon also becomes transparent.
        m_small_bitmap.MakeTransparent(m_small_bitmap.GetPixel(0, 0))
        m_large_bitmap.MakeTransparent(m_large_bitmap.GetPixel(0, 0))
        m_hSmallBitmap = m_small_bitmap.GetHbitmap.ToInt32
        m_hLargeBitmap = m_large_bitmap.GetHbitmap.ToInt32

    End Sub



#End Region

End Class
