''' <summary>
''' Exercises garnoVan helpers directly, with no application window: SplitPath's folder and name
''' outputs, logging when no log file can be opened, FieldUnique over a table holding a repeated key
''' and a null, and the user-variable XML functions. The logging test changes the shared InitMain
''' globals g_DoDebug, g_LogHome and g_LogFileHandle and resets them in Finally, so later tests run
''' with debug off and the log home they had. The logging and XML tests wrap their calls in a
''' UiDriver to record message boxes; the XML test must raise none.
''' </summary>
Public Class UtilitiesTests

  <Fact>
  Public Sub SplitPath_GivesFolderAndBaseNameWithOrWithoutExtension()
    Dim sFolder As String = Nothing
    Dim sName As String = Nothing
    garnoVan.Utilities.SplitPath("/data/plans/county.mdb", sFolder, sName, False)
    Assert.Equal("/data/plans", sFolder)
    Assert.Equal("county", sName)
    ' With the extension flag True only the name is checked again, and it keeps ".mdb".
    garnoVan.Utilities.SplitPath("/data/plans/county.mdb", sFolder, sName, True)
    Assert.Equal("county.mdb", sName)
  End Sub

  ' Logging with debug on and no log file opened, because no log folder is set or the folder is missing: writing
  ' does nothing.
  <Fact>
  Public Sub Write2Log_DebugOnWithNoFileOpened_WritesNothing()
    Dim sLogHome As String = garnoVan.InitMain.g_LogHome
    Try
      garnoVan.InitMain.g_DoDebug = True
      garnoVan.InitMain.g_LogHome = ""
      ' An empty log home still makes OpenLogFile return True, and Write2Log must then do nothing
      ' without throwing.
      Assert.True(garnoVan.WriteLog.OpenLogFile())
      garnoVan.WriteLog.Write2Log("no log folder")
      garnoVan.InitMain.g_LogHome = Path.Combine(NewTempDir(), "missing")
      Using d As New UiDriver
        ' A folder that does not exist makes OpenLogFile return False and show exactly one message
        ' containing "Unable to Open".
        Assert.False(garnoVan.WriteLog.OpenLogFile())
        Assert.Contains("Unable to Open", d.Messages.Single())
      End Using
      garnoVan.WriteLog.Write2Log("missing log folder")
    Finally
      garnoVan.InitMain.g_DoDebug = False
      garnoVan.InitMain.g_LogHome = sLogHome
      ' The handle is set to 0 whatever OpenLogFile left in it, so no later test logs through it.
      garnoVan.InitMain.g_LogFileHandle = 0
    End Try
  End Sub

  ' A key field holding a null among repeated values is not unique.
  <Fact>
  Public Sub FieldUnique_NullAndRepeatedValues_IsFalse()
    Dim pFWS As ESRI.ArcGIS.Geodatabase.IFeatureWorkspace = New ESRI.ArcGIS.DataSourcesGDB.AccessWorkspaceFactory().OpenFromFile(NewPlanWorkspace(), 0)
    Dim pFields As New ESRI.ArcGIS.Geodatabase.Fields
    pFields.AddField(New ESRI.ArcGIS.Geodatabase.Field With {.Name = "KEY", .Type = ESRI.ArcGIS.Geodatabase.esriFieldType.esriFieldTypeInteger})
    Dim pTable As ESRI.ArcGIS.Geodatabase.ITable = pFWS.CreateTable("units", pFields, Nothing, Nothing, "")
    Dim pCursor As ESRI.ArcGIS.Geodatabase.ICursor = pTable.Insert(True)
    ' Keys 1, null, 1: the repeated 1 and the null are both in the column FieldUnique checks.
    For Each vKey As Object In {1, DBNull.Value, 1}
      Dim pBuf As ESRI.ArcGIS.Geodatabase.IRowBuffer = pTable.CreateRowBuffer()
      pBuf.Value(0) = vKey
      pCursor.InsertRow(pBuf)
    Next
    pCursor.Flush()
    Assert.False(garnoVan.Utilities.FieldUnique(pTable, 0))
  End Sub

  ' The calculator's user-variable document: the Custom Variables set is made, a new variable goes into it and a
  ' replaced one is edited in place.
  <Fact>
  Public Sub InsertUserVarNode_AddsAndReplacesInTheCustomVariablesSet()
    Dim pXML As New System.Xml.XmlDocument
    pXML.LoadXml("<vars/>")
    Using d As New UiDriver
      garnoVan.XMLFunctions.InitializeUserVarXMLDOC(pXML)
      Assert.True(garnoVan.XMLFunctions.InsertUserVarNode(pXML, "dens", "Density", "[POP]/[AREA]", "", False))
      ' The second call, with replace True, edits the "dens" entry: the first var of the set must
      ' carry the new long name, and its name is stored as "DENS".
      Assert.True(garnoVan.XMLFunctions.InsertUserVarNode(pXML, "dens", "Population density", "[POP]/[AREA]", "", True))
      Assert.Empty(d.Messages)
    End Using
    Dim pVar As System.Xml.XmlNode = pXML.DocumentElement.SelectSingleNode("set[@name='Custom Variables']/var")
    Assert.Equal({"set", "var", "DENS", "Population density"}, {pVar.ParentNode.Name, pVar.Name, pVar.Attributes("name").Value, pVar.Attributes("longname").Value})
  End Sub

End Class
