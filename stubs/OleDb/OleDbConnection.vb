' Stands in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0): the
' connection opens the same .mdb path as a SQLite database through Mono.Data.Sqlite.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Private m_sConnectionString As String
        Private m_pSqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            m_sConnectionString = connectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return m_sConnectionString
            End Get
            Set(ByVal value As String)
                m_sConnectionString = value
            End Set
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                If m_pSqlite Is Nothing Then Return ConnectionState.Closed
                Return m_pSqlite.State
            End Get
        End Property

        ' Jet fails on a missing file, so SQLite is told not to create one.
        Public Sub Open()
            m_pSqlite = New SqliteConnection("Data Source=" & DataSourcePath() & ";Version=3;FailIfMissing=True")
            m_pSqlite.Open()
        End Sub

        Public Sub Close()
            If m_pSqlite IsNot Nothing Then
                m_pSqlite.Close()
                m_pSqlite = Nothing
            End If
        End Sub

        Friend ReadOnly Property Sqlite() As SqliteConnection
            Get
                Return m_pSqlite
            End Get
        End Property

        ' The "Data Source=" value of the Jet connection string, with '\' turned into '/' off
        ' Windows.
        Private Function DataSourcePath() As String
            For Each sPart As String In m_sConnectionString.Split(";"c)
                Dim iEq As Integer = sPart.IndexOf("="c)
                If iEq > 0 AndAlso String.Equals(sPart.Substring(0, iEq).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Dim sPath As String = sPart.Substring(iEq + 1).Trim()
                    If Global.System.IO.Path.DirectorySeparatorChar <> "\"c Then sPath = sPath.Replace("\"c, "/"c)
                    Return sPath
                End If
            Next
            Throw New ArgumentException("The connection string has no Data Source.")
        End Function
    End Class

End Namespace
