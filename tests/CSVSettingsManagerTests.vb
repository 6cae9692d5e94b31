Imports WelsaRix

Public Class CSVSettingsManagerTests
    Inherits TestFolders

    <Fact>
    Public Sub MappingRowsGiveTheirNibblerKinds()
        Dim csm As New CSVSettingsManager(SpecFolder("Clinic", "Labs"))
        Dim table As DataTable = csm.CSVSpecDS.Tables(0)
        ' A newly created spec is expected to have no ROI filterer yet, before any row below is
        ' added.
        Assert.Null(csm.GetROIFilterer())
        ' The four option columns follow the five base columns, so a row can carry up to nine
        ' values in column order; rows with five values leave the options empty.
        For Each column As String In {"DefaultValue", "MergeValue", "SplitValue", "ROIValue"}
            table.Columns.Add(column)
        Next
        table.Rows.Clear()
        table.Rows.Add("csv_setting", "UseHeaderRecord", "1", "String", "-1")
        table.Rows.Add("exp_client", "Gender", "NA", "String", "-1", "F", Nothing, Nothing)
        table.Rows.Add("exp_client", "LastName", "-2", "String", "-1", Nothing, "1,2", Nothing)
        table.Rows.Add("exp_client", "FirstName", "3", "String", "-1", Nothing, Nothing, "FirstName,LastName")
        table.Rows.Add("exp_client", "DOB", "4", "DateTime", "NA")
        table.Rows.Add("NA", "NA", "0", "NA", "NA", Nothing, Nothing, Nothing, "ClientID")

        Dim parsers As List(Of CSVDataNibbler) = csm.GetParsers()

        ' Only four parsers are expected from these six rows, one of each kind; the csv_setting
        ' row and one of the five mapping rows give none.
        Assert.Equal(4, parsers.Count)
        Assert.IsType(Of CSVConstantDataNibbler)(parsers(0))
        Assert.IsType(Of CSVMergeDataNibbler)(parsers(1))
        Assert.IsType(Of CSVSplitDataNibbler)(parsers(2))
        Assert.IsType(Of CSVDataNibbler)(parsers(3))
        ' The constant parser is expected to report -2 as its array position, and the plain parser
        ' -1 as its maximum length.
        Assert.Equal(-2, parsers(0).ElementArrayPosition)
        Assert.Equal(-1, parsers(3).MaxLength)
    End Sub

End Class
