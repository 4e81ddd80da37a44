Imports System.Data.OleDb

Namespace Global.esriDistGenDBM

  ' Saves queries (Jet views) in a plan workspace.
  Public Class DAOMgr

    Private m_pConn As OleDbConnection

    Public Property FileName As String

    Public Sub OpenDB()
      m_pConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName)
      m_pConn.Open()
    End Sub

    ' Replaces any saved query of the same name. Errors are logged, not raised.
    Public Sub CreatePermQueryDef(ByVal sName As String, ByVal sSQL As String)
      Try
        Try
          Dim pDrop As New OleDbCommand("DROP VIEW [" & sName & "]", m_pConn)
          pDrop.ExecuteNonQuery()
        Catch
        End Try
        Dim pCreate As New OleDbCommand("CREATE VIEW [" & sName & "] AS " & sSQL.Trim().TrimEnd(";"c), m_pConn)
        pCreate.ExecuteNonQuery()
      Catch ex As Exception
        Global.garnoVan.WriteLog.Write2Log("CreatePermQueryDef " & sName & ": " & ex.Message)
      End Try
    End Sub

    Public Sub CloseDB()
      If m_pConn IsNot Nothing Then m_pConn.Close()
      m_pConn = Nothing
    End Sub

  End Class

End Namespace
