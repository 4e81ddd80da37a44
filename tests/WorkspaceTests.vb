Imports Mono.Data.Sqlite
Imports ESRI.ArcGIS.SystemUI

' Create Plan Workspace (map command CreateDXWorkspace -> frmDXWorkspace -> modDXPlanWorkspace).
Public Class WorkspaceTests

  ''' <summary>
  ''' Unlike SourceTests.Query, each row comes back as one string of Convert.ToString values joined
  ''' by "|", so nulls read as "" and numbers as text.
  ''' </summary>
  Private Shared Function Query(ByVal sMdb As String, ByVal sSql As String) As List(Of String)
    Dim aRows As New List(Of String)
    Using pConn As New SqliteConnection("Data Source=" & sMdb)
      pConn.Open()
      Using pCmd As New SqliteCommand(sSql, pConn), pReader = pCmd.ExecuteReader()
        While pReader.Read()
          aRows.Add(String.Join("|", Enumerable.Range(0, pReader.FieldCount).Select(Function(i) Convert.ToString(pReader.GetValue(i)))))
        End While
      End Using
    End Using
    Return aRows
  End Function

  Private Shared Function Columns(ByVal sMdb As String, ByVal sTable As String) As String
    ' Column 1 of PRAGMA table_info is the column name, in the order created.
    Return String.Join(",", Query(sMdb, "PRAGMA table_info(" & sTable & ")").Select(Function(r) r.Split("|"c)(1)))
  End Function

  <Fact>
  Public Sub CreateDXWorkspace_OkMakesReleaseRowTablesCountersAndDxmFolder()
    Dim sPath As String = Path.Combine(NewTempDir(), "county.mdb")
    Dim pCmd As ICommand = New garnoVan.CreateDXWorkspace
    pCmd.OnCreate(NewMapApp())
    ' A new map application has no edit session, so the command starts enabled.
    Assert.True(pCmd.Enabled)
    Using d As New UiDriver
      d.OnForm(Of garnoVan.frmDXWorkspace)(Sub(f)
                                             f.txtWSName.Text = sPath
                                             f.cmdOK.PerformClick()
                                           End Sub)
      ' OnClick shows frmDXWorkspace modally; the handler types the path and clicks OK, which must
      ' raise no message.
      pCmd.OnClick()
      Assert.Empty(d.Messages)
    End Using

    ' RELEASE is cast to text so the row compares as written, whatever type the reader would give
    ' the column.
    Assert.Equal({"4|0|0|Build 0029, 06/18/2021|40001"}, Query(sPath, "SELECT MAJOR, MINOR, BUGFIX, DESCRIPTION, CAST(RELEASE AS TEXT) FROM DX_RELEASE"))
    ' 40001 needs a long integer column; a small integer holds at most 32767.
    Assert.Equal({"INTEGER"}, Query(sPath, "SELECT type FROM pragma_table_info('DX_RELEASE') WHERE name = 'RELEASE'"))
    Assert.Equal("SG_NAME_ID,SG_NAME,SG_DESC,SG_TABNAME,SG_COLNAME,SG_COLTYPE,SG_COLWIDTH,UNIV_COL,OPTI_COL,SUM_UNIV,SUM_OPTI,VARSXML,FEATURES", Columns(sPath, "DX_SG"))
    Assert.Equal("SA_NAME_ID,SA_NAME,SA_DESC,SA_TABNAME,SA_COLNAME,SA_COLTYPE,UNIV_COL,OPTI_COL,SUM_UNIV,SUM_OPTI,VARSXML", Columns(sPath, "DX_SA"))
    Assert.Equal("PLAN_ID,PLAN_NAME,SG_NAME_ID,SA_NAME_ID,DX_VAR_TAB,DATE_CREATED,PLAN_XML,PLAN_WS_PATH,NUMBER_DIST", Columns(sPath, "DX_PLAN_DATA"))
    Assert.Equal("DIST_ID", Columns(sPath, "DX_CurrentDistrict"))
    Assert.Equal("DIST_ID,Name,Description", Columns(sPath, "DX_Districts"))
    ' Each of the three counters starts as one row holding 0.
    Assert.Equal({"0"}, Query(sPath, "SELECT PLAN_NUMBER FROM DX_PLAN_NUMBER"))
    Assert.Equal({"0"}, Query(sPath, "SELECT SG_NUMBER FROM DX_SG_NUMBER"))
    Assert.Equal({"0"}, Query(sPath, "SELECT SA_NUMBER FROM DX_SA_NUMBER"))
    ' The folder is named from the workspace's base name plus "_dxm" and sits beside it:
    ' county.mdb gives county_dxm.
    Assert.True(Directory.Exists(Path.Combine(Path.GetDirectoryName(sPath), "county_dxm")))
  End Sub

  <Fact>
  Public Sub CreateDXWorkspace_DisabledWhileEditing_RefusesEmptyAndExistingPaths()
    Dim pApp = NewMapApp()
    Dim pCmd As ICommand = New garnoVan.CreateDXWorkspace
    pCmd.OnCreate(pApp)
    ' Setting the extension to editing after OnCreate turns the command off.
    CType(pApp.FindExtensionByName("Generic Districting Extension"), esriDistGenDx.IDxEdit).EditState = esriDistGenDx.esriDxEditState.esriDxBDS_EditStarted
    Assert.False(pCmd.Enabled)

    ' An existing workspace file; its size is kept so the test can show the refused dialog left it
    ' unchanged.
    Dim sPath As String = NewPlanWorkspace("taken")
    Dim nSize As Long = New FileInfo(sPath).Length
    Dim sBoxAfter As String = Nothing
    Dim bOpenAfter As Boolean
    ' The form is shown directly because the command is disabled.
    Using d As New UiDriver, pForm As New garnoVan.frmDXWorkspace
      ' No path yet, then a path that exists: the dialog stays open and the box is cleared.
      ' Posted, so the driver's timer is free to answer the message boxes the clicks raise.
      d.OnForm(Of garnoVan.frmDXWorkspace)(Sub(f) f.BeginInvoke(Sub()
                                                                  f.cmdOK.PerformClick()
                                                                  f.txtWSName.Text = sPath
                                                                  f.cmdOK.PerformClick()
                                                                  sBoxAfter = f.txtWSName.Text
                                                                  bOpenAfter = f.Visible
                                                                  f.cmdCancel.PerformClick()
                                                                End Sub))
      pForm.ShowDialog()
      Assert.Equal("", sBoxAfter)
      Assert.True(bOpenAfter)
      ' Exactly two messages, one for the empty path and one for the existing path.
      Assert.Equal(2, d.Messages.Count)
      Assert.Contains("Invalid workspace name.", d.Messages(0))
      Assert.Contains("Please specify a different plan workspace name.", d.Messages(1))
    End Using
    ' The existing workspace keeps its size, so it was not overwritten.
    Assert.Equal(nSize, New FileInfo(sPath).Length)
  End Sub

End Class
