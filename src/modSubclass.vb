''' <summary>
''' Keeps, in a module-wide list, each passed form with its handle and its current window procedure
''' as read by GetWindowLong with GWL_WNDPROC; frm is late-bound, so hWnd is resolved at run time.
''' </summary>
Module modSubclass

    Private SubclassInfo As New System.Collections.ArrayList

    Public Sub Subclass(ByRef frm As Object)
        Dim scInfo As New clsSubclassInfo
        scInfo.frm = frm
        scInfo.hWnd = frm.hWnd
        scInfo.lpPrevWndFunc = modWin32Api.GetWindowLong(frm.hWnd, modWin32Api.GWL_WNDPROC)
        SubclassInfo.Add(scInfo)

    End Sub

End Module
