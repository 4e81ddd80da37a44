Public Class UtilitiesTests

  <Fact>
  Public Sub SplitPath_GivesFolderAndBaseNameWithOrWithoutExtension()
    Dim sFolder As String = Nothing
    Dim sName As String = Nothing
    garnoVan.Utilities.SplitPath("/data/plans/county.mdb", sFolder, sName, False)
    Assert.Equal("/data/plans", sFolder)
    Assert.Equal("county", sName)
    garnoVan.Utilities.SplitPath("/data/plans/county.mdb", sFolder, sName, True)
    Assert.Equal("county.mdb", sName)
  End Sub

End Class
