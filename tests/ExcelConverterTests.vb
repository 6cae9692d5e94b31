Imports WelsaRix

''' <summary>
''' HandleExcelFile loads the plug-in named by ExcelConverter, which writes CSV files beside the
''' workbook.
''' </summary>
Public Class ExcelConverterTests
    Inherits TestFolders

    ''' <summary>
    ''' The config value has to be set before the call, because HandleExcelFile reads it to choose
    ''' the plug-in; DataFile first copies the workbook into the temporary source folder, so the CSV
    ''' output lands there and is deleted with it.
    ''' </summary>
    Private Function Convert(ByVal pConverter As String, ByVal pDataFile As String) As List(Of String)
        ConfigManager.SetConfigValue("ExcelConverter", pConverter)
        Return mainFileProcessor.instance.HandleExcelFile(DataFile(pDataFile, mSourceFolder))
    End Function

    <Fact>
    Public Sub StandardConverterWritesTheFirstSheet()
        Dim created As List(Of String) = Convert("StandardExcelToCSVConverter.dll", "standard.xlsx")

        ' Exactly one CSV is expected: the workbook's name with a .csv extension, in the same
        ' folder.
        Assert.Equal({Path.Combine(mSourceFolder, "standard.csv")}, created)
        Dim lines() As String = File.ReadAllLines(created(0))
        Assert.Equal("ClientID,Name,DOB,Gender", lines(0))
        ' Dates are formatted with ToString so the expectation follows the current culture, and a
        ' value holding a comma is written inside quotes.
        Assert.Equal("1,""Doe, Jane""," & #1/2/1970#.ToString & ",F", lines(1))
        Assert.Equal("2,""Roe """"Bob""""", lines(2))
        Assert.Equal("Jr""," & #5/6/1980#.ToString & ",", lines(3))
    End Sub

    <Fact>
    Public Sub DorvaVanMergesCopaysAndSplitsPatient()
        ' The name column is expected as separate LASTNAME and FIRSTNAME fields, and the file as a
        ' header plus exactly two data lines, with copays 15 and 2.
        Dim lines() As String = File.ReadAllLines(Convert("DorvaVan.dll", "dorvavan.xls")(0))

        Assert.Equal("LASTNAME,FIRSTNAME,DOB,SEX,PLAN,FILL DATE,NDC,QTY,COPAY", lines(0))
        Assert.Equal(3, lines.Length)
        Assert.Equal("Doe,Jane," & #1/2/1970#.ToString & ",F,ADAP," & #3/4/2020#.ToString & ",12345678901,1,15", lines(1))
        Assert.EndsWith(#3/5/2020#.ToString & ",12345678901,1,2", lines(2))
    End Sub

    <Fact>
    Public Sub DorvaVanMergesRowsWithBlankSexAndPlan()
        Dim lines() As String = File.ReadAllLines(Convert("DorvaVan.dll", "dorvavan_blanks.xlsx")(0))

        ' Blank SEX and PLAN cells stay as empty fields, which gives the run of commas after DOB,
        ' and the merge still yields a single data line.
        Assert.Equal({"LASTNAME,FIRSTNAME,DOB,SEX,PLAN,FILL DATE,NDC,QTY,COPAY", "Doe,Jane," & #1/2/1970#.ToString & ",,," & #3/4/2020#.ToString & ",12345678901,1,15"}, lines)
    End Sub

    <Fact>
    Public Sub DorvaVanRefusesPatientWithoutOneComma()
        ' ThrowsAny accepts any exception type, so only the message decides the result.
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() Convert("DorvaVan.dll", "dorvavan_badname.xls"))
        Assert.Contains("Incorrect PatientName format for patient: Jane Doe", ex.Message)
    End Sub

    <Fact>
    Public Sub GalteNiaWritesThreeFiles()
        Dim created As List(Of String) = Convert("GalteNia.dll", "galtenia.xlsx")

        ' Three paths are expected in this fixed order, each made from the workbook name plus a
        ' suffix.
        Assert.Equal({"galtenia_NDC.csv", "galtenia_Enrollment.csv", "galtenia_Test.csv"}, created.Select(Function(f) Path.GetFileName(f)))
        Dim enrollment() As String = File.ReadAllLines(created(1))(1).Split(","c)
        ' Skip(5) drops the first five fields, so this compares the sixth and seventh;
        ' ToShortDateString is used here because this date is written without a time.
        Assert.Equal({"1", #3/7/2020#.ToShortDateString}, enrollment.Skip(5).Take(2))
        ' The leading zero of the NDC value must survive the conversion.
        Assert.Contains(",01234567890,", File.ReadAllLines(created(0))(1))
        Assert.Equal(3, File.ReadAllLines(created(2)).Length)
    End Sub

    <Fact>
    Public Sub UnknownConverterIsRefused()
        ' The renamed copy exists and holds the same code as a working plug-in, yet it is expected
        ' to be refused because of its name.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GalteNia.dll"), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Other.dll"), True)
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(Function() Convert("Other.dll", "standard.xlsx"))
        Assert.Contains("Invalid ExcelToCSVConverter dll: Other.dll", ex.Message)
    End Sub

    <Fact>
    Public Sub SplitFirstFilesAWorkbookThatFailsAsAnError()
        ' With SplitFirst on, MoveSourceFiles is expected to file a workbook that cannot be read
        ' under the errors directory and still convert the good one.
        ConfigManager.SetConfigValue("SplitFirst", "True")
        Dim incoming As String = Path.Combine(mSourceFolder, "incoming")
        Directory.CreateDirectory(incoming)
        File.WriteAllText(Path.Combine(incoming, "bad.xlsx"), "not a workbook")
        DataFile("standard.xlsx", incoming)
        Dim spec As String = SpecFolder("Clinic", "Sheets")
        ' The move pattern matches only names ending in csv, so neither workbook matches it, but
        ' standard.csv is expected to reach the spec folder.
        WriteSpec(spec, True, "csv_setting.FileMoveSearchPattern=*csv", "csv_setting.FileMoveSourceFolder=" & incoming)

        mainFileProcessor.instance.MoveSourceFiles(spec)

        Assert.True(File.Exists(Path.Combine(ConfigManager.CompletedErrorsDirectory(), "bad.xlsx")))
        Assert.True(File.Exists(Path.Combine(spec, "standard.csv")))
    End Sub

    <Fact>
    Public Sub ExcelFileInSpecFolderIsConvertedThenProcessed()
        ConfigManager.SetConfigValue("SaveToDirectory", mSourceFolder)
        Dim spec As String = SpecFolder("Clinic", "Sheets")
        ' Gender is mapped to column 3 with a default of U; the test expects U for both clients,
        ' even though the first row of this sheet holds F.
        WriteSpec(spec, True, "exp_client.ClientID=0", "exp_client.LastName=1", "exp_client.DOB=2", "exp_client.Gender=3;DefaultValue=U")
        DataFile("standard.xlsx", spec)

        ' The first pass converts the workbook and moves it to completed success; the second pass
        ' processes the CSV left behind.
        mainFileProcessor.instance.ProcessFiles()
        Assert.True(File.Exists(Path.Combine(ConfigManager.CompletedSuccessDirectory(), "standard.xlsx")))
        mainFileProcessor.instance.ProcessFiles()

        ' The output database is named from the source folder and the CSV name: Clinic plus
        ' standard gives Clinic_standard.mdb.
        Dim clients As DataTable = ReadTable(Path.Combine(mSourceFolder, "Clinic_standard.mdb"), "exp_client")
        Assert.Equal({"U", "U"}, clients.Rows.Cast(Of DataRow).Select(Function(r) r("cln_gender").ToString))
        Assert.Equal("Doe, Jane", clients.Rows(0)("cln_last_name"))
    End Sub

End Class
