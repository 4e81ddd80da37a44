' Stands in for the missing module modWin32Api: only the user32 window-procedure call that modSubclass makes.
Module modWin32Api

    Public Const GWL_WNDPROC As Integer = -4

    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer

End Module
