' Stands in for the My.Resources code that Visual Studio generates from Resources.resx (the SDK build does not
' generate it). bmp101 and bmp102 in Resources.resx are blank placeholders for missing art.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("garnoVan.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property bmp101() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bmp101"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bmp102() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bmp102"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
