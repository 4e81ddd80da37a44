Imports ESRI.ArcGIS.esriSystem

Namespace Global.esriDistGenGxHelp

  ' The catalog application's districting extension: remembers the Add Source dialogs' state.
  Public Class DistGxHelp
    Implements IExtension

    ''' <summary>
    ''' Startup runs the same InitMain.Initialize as the map extension and ignores its
    ''' initialization data.
    ''' </summary>
    Public ReadOnly Property Name As String Implements IExtension.Name
      Get
        Return "Generic Gx Districting Help"
      End Get
    End Property

    Public Sub Startup(ByRef initializationData As Object) Implements IExtension.Startup
      Global.garnoVan.InitMain.Initialize()
    End Sub

    Public Sub Shutdown() Implements IExtension.Shutdown
    End Sub

    ''' <summary>
    ''' Held in memory only; nothing in this class saves or loads these values.
    ''' </summary>
    Public Property PlanSGProps As esriDistGenPlan.ISGFormProperties
    Public Property PlanSAProps As esriDistGenPlan.ISAFormProperties

  End Class

End Namespace
