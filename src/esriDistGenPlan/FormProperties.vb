Imports ESRI.ArcGIS.esriSystem
Imports ESRI.ArcGIS.Geodatabase

Namespace Global.esriDistGenPlan

  ' The last state of the Add Source Attribute dialog.
  Public Class ISAFormProperties
    ''' <summary>
    ''' A plain class with settable properties, created with New and filled field by field.
    ''' </summary>
    Public Property Description As String
    Public Property OptFld As String
    Public Property PlanWSPath As String
    Public Property SAKeyFld As String
    Public Property SAName As String
    Public Property SANameID As Integer
    Public Property SASourceType As String
    ''' <summary>
    ''' Every property defaults to Nothing, zero or False until set.
    ''' </summary>
    Public Property SWPropertySet As IPropertySet
    Public Property SourceDataSetName As String
    Public Property SourceDataSetPath As String
    Public Property UnivFld As String
    Public Property nSumOptFldVal As Integer
    Public Property nSumUnivFldVal As Integer
  End Class

  ' The last state of the Add Source Geography dialog.
  Public Class ISGFormProperties
    ''' <summary>
    ''' Shares most members with ISAFormProperties, keyed by SG names, plus the SDEData and
    ''' SingleSource flags and PlanWorkspace.
    ''' </summary>
    Public Property Description As String
    Public Property OptFld As String
    Public Property PlanWSPath As String
    Public Property SDEData As Boolean
    Public Property SGKeyFld As String
    Public Property SGName As String
    Public Property SGNameID As Integer
    Public Property SGSourceType As String
    Public Property SWPropertySet As IPropertySet
    Public Property SingleSource As Boolean
    Public Property SourceDataSetName As String
    Public Property SourceDataSetPath As String
    Public Property UnivFld As String
    Public Property nSumOptFldVal As Integer
    Public Property nSumUnivFldVal As Integer

    ' The caller falls back to PlanWSPath when this is Nothing.
    Public ReadOnly Property PlanWorkspace As IWorkspace
      Get
        ' Returns Nothing in every case, so callers reading this always take the fallback.
        Return Nothing
      End Get
    End Property
  End Class

End Namespace
