''' <summary>
''' Base of the Excel-to-CSV converter plug-ins. mainFileProcessor.HandleExcelFile loads the DLL
''' named by the ExcelConverter setting and calls CreateCSVFilesFromExcelFile through this type.
''' </summary>
Public MustInherit Class ExcelToCSVConverter

    ''' <summary>
    ''' Turns the Excel file into one or more CSV files and returns their paths.
    ''' </summary>
    Public MustOverride Function CreateCSVFilesFromExcelFile(ByVal fileToProcess As String) As List(Of String)

End Class
