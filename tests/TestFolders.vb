Imports WelsaRix

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh ImportUtil.config whose source folder is a new temporary folder, and
''' runs from the application folder, as the programs do.
''' </summary>
Public MustInherit Class TestFolders
    Implements IDisposable

    ''' <summary>
    ''' A new folder for each test, also set as ReadFromDirectory, so no test sees another's files.
    ''' </summary>
    Protected mSourceFolder As String

    Protected Sub New()
        ' ConfigDS is cleared after the new file is written, so no dataset from an earlier test
        ' stays in memory.
        ConfigManager.CreateNewConfigFile()
        ConfigManager.ConfigDS = Nothing
        ' The "N" format gives 32 hex digits with no dashes, so each folder name is unique.
        mSourceFolder = Path.Combine(Path.GetTempPath(), "welsarix-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(mSourceFolder)
        ConfigManager.SetConfigValue("ReadFromDirectory", mSourceFolder)
        ' Tests build paths from the current directory, so it is set to the application folder, as
        ' the programs run.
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

    ''' <summary>
    ''' Writes the spec's CSV_Spec.xml through CSVSettingsManager: the header flag, then mappings
    ''' such as "exp_client.DOB=3", or "exp_client.ClientID=0;ROIValue=ClientID" for other columns.
    ''' </summary>
    Protected Shared Sub WriteSpec(ByVal pFolder As String, ByVal pUseHeader As Boolean, ByVal ParamArray pMappings() As String)
        Dim csm As New CSVSettingsManager(pFolder)
        Dim table As DataTable = csm.CSVSpecDS.Tables(0)
        ' Columns are added only when missing, because adding a column name that already exists
        ' throws.
        For Each column As String In {"required", "DefaultValue", "MergeValue", "SplitValue", "ROIValue"}
            If Not table.Columns.Contains(column) Then table.Columns.Add(column)
        Next
        ' The UseHeaderRecord row must already exist, since (0) throws on an empty result.
        table.Select("ElementName = 'UseHeaderRecord'")(0)("ElementPosition") = If(pUseHeader, "1", "0")
        For Each mapping As String In pMappings
            Dim parts() As String = mapping.Split(";"c)
            ' Splitting on "." and "=" turns "exp_client.DOB=3" into exp_client, DOB and 3; the
            ' matching row must already be in the table.
            Dim field() As String = parts(0).Split("."c, "="c)
            Dim row As DataRow = table.Select("TableName = '" & field(0) & "' AND ElementName = '" & field(1) & "'")(0)
            row("ElementPosition") = field(2)
            For Each extra As String In parts.Skip(1)
                ' Each extra part names a column, so "ROIValue=ViewerCode" sets row("ROIValue") to
                ' ViewerCode.
                row(extra.Split("="c)(0)) = extra.Split("="c)(1)
            Next
        Next
        csm.SaveConfig()
    End Sub

    Protected Shared Function ReadTable(ByVal pDatabase As String, ByVal pTable As String) As DataTable
        Return New TDI_AccessDBManager(pDatabase).GetData("Select * from " & pTable, pTable).Tables(0)
    End Function

    Protected Shared Function DataFile(ByVal pName As String, ByVal pFolder As String) As String
        Dim target As String = Path.Combine(pFolder, pName)
        ' Overwrite is on, so copying the same file again into the same folder does not fail.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", pName), target, True)
        Return target
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes everything the test wrote under the folder, including spec
        ' output and the log.
        Directory.Delete(mSourceFolder, True)
    End Sub

    Protected Shared Function FindControl(Of T As Control)(ByVal pForm As Form, ByVal pName As String) As T
        ' Find searches nested containers too; (0) throws when no control has that name.
        Return CType(pForm.Controls.Find(pName, True)(0), T)
    End Function

End Class
