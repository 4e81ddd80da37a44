' Stands in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0): the
' command runs its SQL text on the connection's SQLite database, binding the ? placeholders by
' position. Jet divides in floating point, so '/' outside quotes is run as '*1.0/'.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Private ReadOnly m_sCommandText As String
        Private ReadOnly m_pConnection As OleDbConnection
        Private ReadOnly m_pParameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            m_sCommandText = cmdText
            m_pConnection = connection
        End Sub

        Public ReadOnly Property Parameters() As OleDbParameterCollection
            Get
                Return m_pParameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Using pCmd As SqliteCommand = CreateSqliteCommand()
                Return pCmd.ExecuteNonQuery()
            End Using
        End Function

        ' Parameters are added without names, so SQLite binds them to the ? placeholders in order.
        Friend Function CreateSqliteCommand() As SqliteCommand
            Dim aParts As String() = m_sCommandText.Split("'"c)
            For i As Integer = 0 To aParts.Length - 1 Step 2
                aParts(i) = aParts(i).Replace("/", "*1.0/")
            Next
            Dim pCmd As New SqliteCommand(String.Join("'", aParts), m_pConnection.Sqlite)
            For Each oValue As Object In m_pParameters.Values
                Dim pParam As New SqliteParameter()
                pParam.Value = oValue
                pCmd.Parameters.Add(pParam)
            Next
            Return pCmd
        End Function
    End Class

End Namespace
