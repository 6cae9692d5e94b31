Imports WelsaRix

''' <summary>
''' The service's pass over the spec folders: CSV files into PDI export databases.
''' </summary>
Public Class ProcessingTests
    Inherits TestFolders

    ''' <summary>
    ''' The output folder sits inside the temporary source folder, so the base Dispose deletes it as
    ''' well.
    ''' </summary>
    Private ReadOnly mOutput As String
    Private ReadOnly mSpec As String

    ''' <summary>
    ''' The header's column order matches positions 0 to 6 in the mappings the constructor writes.
    ''' </summary>
    Private Const HEADER As String = "ClientID,First,Last,DOB,Gender,Test,TestDate"
    ''' <summary>
    ''' There are three rows: two for client 1 and one for client 2. Each test prepends HEADER when
    ''' it needs it.
    ''' </summary>
    Private Const ROWS As String = "1,Jane,Doe,1/2/1970,F,CD4,3/4/2020" & vbCrLf &
                                   "1,Jane,Doe,1/2/1970,F,VL,3/5/2020" & vbCrLf &
                                   "2,John,Roe,5/6/1980,M,CD4,3/4/2020" & vbCrLf

    ''' <summary>
    ''' The base constructor runs first, so mSourceFolder and a fresh config already exist; xUnit
    ''' builds a new instance for each test.
    ''' </summary>
    Public Sub New()
        mOutput = Path.Combine(mSourceFolder, "out")
        Directory.CreateDirectory(mOutput)
        ConfigManager.SetConfigValue("SaveToDirectory", mOutput)
        mSpec = SpecFolder("Clinic", "Labs")
        WriteSpec(mSpec, True, "exp_client.ClientID=0", "exp_client.FirstName=1", "exp_client.LastName=2",
                  "exp_client.DOB=3", "exp_client.Gender=4", "exp_test.TestDefinition=5", "exp_test.TestDate=6")
    End Sub

    Private Function Output(ByVal pName As String) As String
        Return Path.Combine(mOutput, pName)
    End Function

    <Fact>
    Public Sub CsvBecomesPdiDatabase()
        File.WriteAllText(Path.Combine(mSpec, "labs.csv"), HEADER & vbCrLf & ROWS)

        ' A clean pass is expected to return 0.
        Assert.Equal(0, mainFileProcessor.instance.ProcessFiles())

        Dim clients As DataTable = ReadTable(Output("Clinic_labs.mdb"), "exp_client")
        ' Three rows give only two clients because client 1 repeats, while exp_test keeps one row
        ' per line, linked to clients 1, 1 and 2.
        Assert.Equal({"Doe", "Roe"}, clients.Rows.Cast(Of DataRow).Select(Function(r) r("cln_last_name").ToString))
        Assert.Equal(#1/2/1970#, clients.Rows(0)("cln_dob"))
        Dim tests As DataTable = ReadTable(Output("Clinic_labs.mdb"), "exp_test")
        Assert.Equal({"1", "1", "2"}, tests.Rows.Cast(Of DataRow).Select(Function(r) r("tst_cln_fk").ToString))
        Assert.Equal("VL", tests.Rows(1)("tst_test_definition_code"))
        ' The provider name comes from the source folder, and so does the first part of the
        ' database name.
        Assert.Equal("Clinic", ReadTable(Output("Clinic_labs.mdb"), "exp_provider").Rows(0)("prv_name"))
        Assert.True(File.Exists(Path.Combine(ConfigManager.CompletedSuccessDirectory(), "labs.csv")))
        ' A processed file is moved out of the spec folder into completed success.
        Assert.False(File.Exists(Path.Combine(mSpec, "labs.csv")))
    End Sub

    <Fact>
    Public Sub RequiredValueMissingInEveryRowFilesAnError()
        ' Removing ",F," and ",M," leaves the fifth field, Gender, empty in every row.
        Dim noGender As String = HEADER & vbCrLf & ROWS.Replace(",F,", ",,").Replace(",M,", ",,")
        File.WriteAllText(Path.Combine(mSpec, "labs.csv"), noGender)
        mainFileProcessor.instance.ProcessFiles()
        ' The client record requires Gender, merged or not.
        WriteSpec(mSpec, True, "exp_client.Gender=NA;MergeValue=4")
        ' A new file name keeps this second attempt apart from the first; the rewritten spec keeps
        ' the constructor's mappings and changes only Gender, which now merges from column 4.
        File.WriteAllText(Path.Combine(mSpec, "merged.csv"), noGender)
        mainFileProcessor.instance.ProcessFiles()

        For Each name As String In {"labs", "merged"}
            ' Each file is expected in the errors directory, with no database written for it.
            Assert.True(File.Exists(Path.Combine(ConfigManager.CompletedErrorsDirectory(), name & ".csv")))
            Assert.False(File.Exists(Output("Clinic_" & name & ".mdb")))
        Next
    End Sub

    <Fact>
    Public Sub HeaderFlagSkipsTheFirstRow()
        ' The header flag stays on but the file has no header, so the first data row is dropped
        ' and two of the three tests remain.
        File.WriteAllText(Path.Combine(mSpec, "labs.csv"), ROWS)

        mainFileProcessor.instance.ProcessFiles()

        Assert.Equal(2, ReadTable(Output("Clinic_labs.mdb"), "exp_test").Rows.Count)
    End Sub

    <Fact>
    Public Sub SingleOutputFileAppendsEveryFile()
        ' With SingleOutputFile on, both passes write into Clinic_FileTranslation.mdb: clients 1
        ' and 2, then 3, and tests 3 + 1 = 4.
        ConfigManager.SetConfigValue("SingleOutputFile", "True")
        File.WriteAllText(Path.Combine(mSpec, "a.csv"), HEADER & vbCrLf & ROWS)
        mainFileProcessor.instance.ProcessFiles()
        File.WriteAllText(Path.Combine(mSpec, "b.csv"), HEADER & vbCrLf & "3,Ann,Poe,7/8/1990,F,CD4,3/4/2020")
        mainFileProcessor.instance.ProcessFiles()

        Dim clients As DataTable = ReadTable(Output("Clinic_FileTranslation.mdb"), "exp_client")
        Assert.Equal({"1", "2", "3"}, clients.Rows.Cast(Of DataRow).Select(Function(r) r("cln_pk").ToString))
        Assert.Equal(4, ReadTable(Output("Clinic_FileTranslation.mdb"), "exp_test").Rows.Count)
    End Sub

    <Fact>
    Public Sub MaxFileSizeStartsANumberedFile()
        ' With a limit of 2, the test expects two test rows in Clinic_labs.mdb and the third row,
        ' for client 2, in a new file ending in _2.
        ConfigManager.SetConfigValue("MaxFileSize", "2")
        File.WriteAllText(Path.Combine(mSpec, "labs.csv"), HEADER & vbCrLf & ROWS)

        mainFileProcessor.instance.ProcessFiles()

        Assert.Equal(2, ReadTable(Output("Clinic_labs.mdb"), "exp_test").Rows.Count)
        Dim secondTests As DataTable = ReadTable(Output("Clinic_labs_2.mdb"), "exp_test")
        Assert.Equal("2", secondTests.Rows.Cast(Of DataRow).Single()("tst_cln_fk"))
    End Sub

    <Fact>
    Public Sub RoiFilterKeepsOnlyReportedClients()
        ' ROIValue on the ClientID mapping names the report column, ViewerCode, that client ids
        ' are matched against.
        WriteSpec(mSpec, True, "exp_client.ClientID=0;ROIValue=ViewerCode", "exp_client.FirstName=1", "exp_client.LastName=2",
                  "exp_client.DOB=3", "exp_client.Gender=4", "exp_test.TestDefinition=5", "exp_test.TestDate=6")
        Dim report As New DataSet
        report.Tables.Add("Report").Columns.Add("ViewerCode")
        report.Tables(0).Rows.Add("2")
        ' The report is a DataSet written as XML in the source folder, listing only ViewerCode 2;
        ' ROIReportName gives just the file name.
        report.WriteXml(Path.Combine(mSourceFolder, "roi.xml"))
        ConfigManager.SetConfigValue("ROIReportName", "roi.xml")
        ConfigManager.SetConfigValue("UseROIMatchingField", "True")
        File.WriteAllText(Path.Combine(mSpec, "labs.csv"), HEADER & vbCrLf & ROWS)

        mainFileProcessor.instance.ProcessFiles()

        ' Only client 2 is reported, so Single() fails if any other client gets through.
        Assert.Equal("Roe", ReadTable(Output("Clinic_labs.mdb"), "exp_client").Rows.Cast(Of DataRow).Single()("cln_last_name"))
    End Sub

End Class
