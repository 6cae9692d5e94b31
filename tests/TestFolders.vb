Imports WelsaRix

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh ImportUtil.config whose source folder is a new temporary folder, and
''' runs from the application folder, as the programs do.
''' </summary>
Public MustInherit Class TestFolders

    Protected mSourceFolder As String

    Protected Sub New()
        ConfigManager.CreateNewConfigFile()
        ConfigManager.ConfigDS = Nothing
        mSourceFolder = Path.Combine(Path.GetTempPath(), "welsarix-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(mSourceFolder)
        ConfigManager.SetConfigValue("ReadFromDirectory", mSourceFolder)
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
    End Sub

    ''' <summary>
    ''' Makes Data Sources/pSource/pSpec and returns its path.
    ''' </summary>
    Protected Function SpecFolder(ByVal pSource As String, ByVal pSpec As String) As String
        Dim folder As String = Path.Combine(ConfigManager.DataSourcesDirectory(), pSource, pSpec)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Protected Shared Function FindControl(Of T As Control)(ByVal pForm As Form, ByVal pName As String) As T
        Return CType(pForm.Controls.Find(pName, True)(0), T)
    End Function

End Class
