''' <summary>
''' Base of the Excel-to-CSV converter plug-ins. mainFileProcessor.HandleExcelFile loads the DLL
''' named by the ExcelConverter setting and calls CreateCSVFilesFromExcelFile through this type.
''' </summary>
Public MustInherit Class ExcelToCSVConverter

    ''' <summary>
    ''' Turns the Excel file into one or more CSV files and returns their paths.
    ''' </summary>
    Public MustOverride Function CreateCSVFilesFromExcelFile(ByVal fileToProcess As String) As List(Of String)

    ''' <summary>
    ''' Gives the value as one CSV field: a value holding a comma, a double quote or a line break is
    ''' wrapped in double quotes, with its own quotes doubled. For example, Roe "Bob" gives
    ''' "Roe ""Bob""".
    ''' </summary>
    Protected Shared Function CSVField(ByVal pValue As String) As String
        If pValue.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return pValue
        Return """" & pValue.Replace("""", """""") & """"
    End Function

End Class
