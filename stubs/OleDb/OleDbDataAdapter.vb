' Stands in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0): the
' adapter fills a DataTable from its select command run on the SQLite database.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Private ReadOnly m_pSelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            m_pSelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public ReadOnly Property SelectCommand() As OleDbCommand
            Get
                Return m_pSelectCommand
            End Get
        End Property

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using pCmd As SqliteCommand = m_pSelectCommand.CreateSqliteCommand()
                Using pAdapter As New SqliteDataAdapter(pCmd)
                    Return pAdapter.Fill(dataTable)
                End Using
            End Using
        End Function
    End Class

End Namespace
