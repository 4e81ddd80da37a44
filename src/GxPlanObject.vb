' Presents a districting plan as an item in the ArcGIS catalog. It supplies the item's name,
' category, class ID, icons and context menu. The InternalObjectName property points it at a
' feature class inside an Access personal geodatabase. Metadata comes from an XML file in a folder
' derived from the same workspace path. The properties name, PlanGeogName and PlanWSPath are read
' only when those members are used, so they must be set before the catalog asks for them. Attach
' and Detach bind and release the parent and catalog references that Parent reports.
Imports VB = Microsoft.VisualBasic
Imports ESRI.ArcGIS.CatalogUI
Imports ESRI.ArcGIS.Catalog
Imports ESRI.ArcGIS.Geodatabase
Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Framework
Imports ESRI.ArcGIS.ArcMapUI
Imports ESRI.arcgis.Geoprocessor
Imports System.Windows.Forms
Imports ESRI.ArcGIS.DataManagementTools
Imports ESRI.ArcGIS.DataSourcesGDB
Imports System.IO

<System.Runtime.InteropServices.Guid("F87F60D9-6D68-4ea6-AE28-383F0EC06F54"), System.Runtime.InteropServices.ProgId("GxPlanObject_NET.GxPlanObject")> _
Public Class GxPlanObject
    Implements IGxObject
    Implements IGxObjectUI
    Implements IMetadata

    ''' <summary>
    ''' Set by Attach and cleared by Detach, so Parent returns Nothing before attachment and after
    ''' detachment.
    ''' </summary>
    Dim m_pParent As IGxObject
    Dim m_pCatalog As IGxCatalog
    Dim m_sPlanGeogName As String
    Dim m_nPlanID As Integer
    Dim m_sWSPathName As String
    Dim m_sName As String
    ''' <summary>
    ''' Used only as a holder of images; the constructor takes its picture box bitmaps.
    ''' </summary>
    Private frmResources As New frmResources
    Private m_small_bitmap As Bitmap
    Private m_large_bitmap As Bitmap
    ' One bitmap handle for each image, made once in the constructor and handed out on every read.
    Private m_hSmallBitmap As Integer
    Private m_hLargeBitmap As Integer

    ''' <summary>
    ''' Becomes the feature class name in ReturnDSName when the type argument is 0, which is the
    ''' case for InternalObjectName.
    ''' </summary>
    WriteOnly Property PlanGeogName() As String
        Set(ByVal Value As String)
            m_sPlanGeogName = Value
        End Set
    End Property

    Property PlanID() As Integer
        Get
            PlanID = m_nPlanID
        End Get
        Set(ByVal Value As Integer)
            m_nPlanID = Value
        End Set
    End Property

    ''' <summary>
    ''' Path of the Access database, used both as the DATABASE connection property and as the input
    ''' to GetDXMFolder when locating the metadata XML.
    ''' </summary>
    Public Property PlanWSPath() As String
        Get
            PlanWSPath = m_sWSPathName
        End Get
        Set(ByVal Value As String)
            m_sWSPathName = Value
        End Set
    End Property

    ' IGxObject
    Private ReadOnly Property FullName() As String Implements IGxObject.FullName
        Get
            ' FullName, BaseName and Name all return the value given to the write-only name
            ' property.
            FullName = m_sName
        End Get
    End Property
    Private ReadOnly Property Category() As String Implements IGxObject.Category
        Get
            Category = "Districting Custom Plan Object"
        End Get
    End Property

    Private ReadOnly Property InternalObjectName() As IName Implements IGxObject.InternalObjectName
        Get
            ' Type 0 selects the feature class named by PlanGeogName, so InternalObjectName names
            ' a real dataset rather than just the workspace.
            InternalObjectName = ReturnDSName(0)
        End Get
    End Property

    Private Sub IGxObject_Attach(ByVal Parent As IGxObject, ByVal pCatalog As IGxCatalog) Implements IGxObject.Attach
        m_pParent = Parent
        m_pCatalog = pCatalog
    End Sub

    Private ReadOnly Property IGxObject_BaseName() As String Implements IGxObject.BaseName
        Get
            IGxObject_BaseName = m_sName
        End Get
    End Property

    Private ReadOnly Property IGxObject_ClassID() As UID Implements IGxObject.ClassID
        Get
            Dim pUID As New UID
            ' The "b" format gives the GUID in braces, and it is the same value as the class's
            ' Guid attribute, so the catalog can recreate this class from the returned ID.
            pUID.Value = GetType(GxPlanObject).GUID.ToString("b")
            IGxObject_ClassID = pUID
            pUID = Nothing
        End Get
    End Property

    Private Sub IGxObject_Detach() Implements IGxObject.Detach
        m_pParent = Nothing
        m_pCatalog = Nothing
    End Sub

    Private Function IGxObject_IsEqual(ByVal other As IGxObject) As Boolean Implements IGxObject.IsEqual
    End Function

    Private ReadOnly Property IGxObject_IsValid() As Boolean Implements IGxObject.IsValid
        Get
            ' Reports the item as valid without checking that the workspace or feature class
            ' exists.
            Return True
        End Get
    End Property

    Private ReadOnly Property IGxObject_Name() As String Implements IGxObject.Name
        Get
            IGxObject_Name = m_sName
        End Get
    End Property

    Private ReadOnly Property IGxObject_Parent() As ESRI.ArcGIS.Catalog.IGxObject Implements IGxObject.Parent
        Get
            IGxObject_Parent = m_pParent
        End Get
    End Property

    Private Sub IGxObject_Refresh() Implements IGxObject.Refresh
    End Sub

    WriteOnly Property name() As String
        Set(ByVal Value As String)
            m_sName = Value
        End Set
    End Property

    ' IGxObjectUI
    Private ReadOnly Property IGxObjectUI_ContextMenu() As ESRI.ArcGIS.esriSystem.UID Implements ESRI.ArcGIS.Catalog.IGxObjectUI.ContextMenu
        Get
            Dim pUID As New UID
            pUID.Value = "{89492932-D39E-42c7-BA69-046C597B246F}"
            IGxObjectUI_ContextMenu = pUID
            pUID = Nothing
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_LargeImage() As Integer Implements ESRI.ArcGIS.Catalog.IGxObjectUI.LargeImage
        Get
            ' Selected and unselected states share one handle, so selecting the item does not
            ' change its icon.
            IGxObjectUI_LargeImage = m_hLargeBitmap
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_LargeSelectedImage() As Integer Implements ESRI.ArcGIS.Catalog.IGxObjectUI.LargeSelectedImage
        Get
            IGxObjectUI_LargeSelectedImage = m_hLargeBitmap
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_NewMenu() As ESRI.ArcGIS.esriSystem.UID Implements ESRI.ArcGIS.Catalog.IGxObjectUI.NewMenu
        Get
            ' The item offers no New menu.
            Return Nothing
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_SmallImage() As Integer Implements ESRI.ArcGIS.Catalog.IGxObjectUI.SmallImage
        Get
            IGxObjectUI_SmallImage = m_hSmallBitmap
        End Get
    End Property

    Private ReadOnly Property IGxObjectUI_SmallSelectedImage() As Integer Implements ESRI.ArcGIS.Catalog.IGxObjectUI.SmallSelectedImage
        Get
            IGxObjectUI_SmallSelectedImage = m_hSmallBitmap
        End Get
    End Property

    ''' <summary>
    ''' Builds a name object only, with no workspace opened. An lType of 0 names the plan geography
    ''' feature class, and any other value leaves the dataset name empty.
    ''' </summary>
    Private Function ReturnDSName(ByRef lType As Integer) As ESRI.ArcGIS.Geodatabase.IDatasetName
        Dim pDSName As ESRI.ArcGIS.Geodatabase.IDatasetName
        Dim pWSName As IWorkspaceName
        Dim sFCName As String

        If lType = 0 Then
            sFCName = m_sPlanGeogName
        Else
            sFCName = ""
        End If

        Dim pPropSet As IPropertySet = New PropertySet()

        pPropSet.SetProperty("DATABASE", m_sWSPathName)
        pWSName = New WorkspaceName()
        pWSName.ConnectionProperties = pPropSet
        ' This ProgID selects the Access workspace factory, so the DATABASE property must hold the
        ' path of a personal geodatabase file.
        pWSName.WorkspaceFactoryProgID = "esriDataSourcesGDB.AccessWorkspaceFactory.1"

        Dim pFCName As IFeatureClassName = New FeatureClassName()

        ' The feature class name is configured through its IDatasetName interface; pDSName and
        ' pFCName refer to the same object.
        pDSName = pFCName
        pDSName.Name = sFCName
        pDSName.WorkspaceName = pWSName
        ReturnDSName = pDSName

        pPropSet = Nothing
        pWSName = Nothing
        pFCName = Nothing
        pDSName = Nothing
    End Function

    Private Function ReturnXMLHRef() As String
        Dim sXMLHRef As String
        Dim sDXMFolder As String = GetDXMFolder(m_sWSPathName)

        sXMLHRef = sDXMFolder & "\" & m_sName & ".xml"
        ' Every colon is replaced, not only the one after the drive letter.
        sXMLHRef = VB.Replace(sXMLHRef, ":", "|")
        sXMLHRef = VB.Replace(sXMLHRef, "\", "/")
        sXMLHRef = "file:///" & sXMLHRef

        ReturnXMLHRef = sXMLHRef
    End Function

    Private Function ReturnXMLPropertySet() As IPropertySet
        Dim pPropSet As IPropertySet
        Dim pParser As New DxParser

        ' The file is parsed afresh on each call; nothing is cached between metadata reads.
        pPropSet = pParser.Parse(ReturnXMLHRef)

        ReturnXMLPropertySet = pPropSet

        pPropSet = Nothing
        pParser = Nothing

    End Function
    ' IMetadata
    Private Property IMetadata_Metadata() As ESRI.ArcGIS.esriSystem.IPropertySet Implements ESRI.ArcGIS.Geodatabase.IMetadata.Metadata
        Get
            IMetadata_Metadata = ReturnXMLPropertySet()
        End Get
        Set(ByVal value As ESRI.ArcGIS.esriSystem.IPropertySet)
        End Set
    End Property

    Private Sub IMetadata_Synchronize(ByVal Action As ESRI.ArcGIS.Geodatabase.esriMetadataSyncAction, _
        ByVal Interval As Integer) Implements ESRI.ArcGIS.Geodatabase.IMetadata.Synchronize

    End Sub

    ''' <summary>
    ''' Takes the two icons from the resource form and makes their background transparent. It then
    ''' creates the GDI handles that the IGxObjectUI image properties return.
    ''' </summary>
    Public Sub New()
        m_small_bitmap = frmResources.picPlanObjectSmall.Image
        m_large_bitmap = frmResources.picPlanObjectLarge.Image
        ' The top-left pixel's colour is treated as background, so every pixel of that colour in
        ' the image becomes transparent.
        m_small_bitmap.MakeTransparent(m_small_bitmap.GetPixel(0, 0))
        m_large_bitmap.MakeTransparent(m_large_bitmap.GetPixel(0, 0))
        ' The catalog interface takes image handles as Integer, hence the narrowing from IntPtr.
        m_hSmallBitmap = m_small_bitmap.GetHbitmap.ToInt32
        m_hLargeBitmap = m_large_bitmap.GetHbitmap.ToInt32
    End Sub
End Class
