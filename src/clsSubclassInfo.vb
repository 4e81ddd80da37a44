''' <summary>
''' Record of a form, its window handle and its previous window procedure.
''' </summary>
Friend Class clsSubclassInfo
    Public frm As Object
    Public hWnd As Integer
    Public lpPrevWndFunc As Integer
End Class
