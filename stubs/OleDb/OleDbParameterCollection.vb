' Stands in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0): OleDb
' parameters are positional, so only the values are kept, in the order they were added.

Namespace Global.System.Data.OleDb

    Public Class OleDbParameterCollection
        Private ReadOnly m_pValues As New Global.System.Collections.Generic.List(Of Object)

        ' The name is only a label; OleDb matches ? placeholders by position.
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            m_pValues.Add(value)
        End Sub

        Friend ReadOnly Property Values() As Global.System.Collections.Generic.List(Of Object)
            Get
                Return m_pValues
            End Get
        End Property
    End Class

End Namespace
