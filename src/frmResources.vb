' Stands in for the missing form frmResources, which only holds the catalog icons in its picture boxes.
' The pictures are blank placeholders for missing art (see frmResources.Designer.vb).
Friend Class frmResources
    Inherits System.Windows.Forms.Form
End Class
