' Converts one Excel workbook into a single CSV file beside it. The extension picks the OLE DB
' provider, the table schema supplies the first sheet name, and a data adapter loads that sheet
' into a DataSet. Column names form the header line and each row becomes one line, every value
' passing through the inherited CSVField.
Imports System.Data.OleDb
Imports ExcelToCSVConverter

Imports System.IO
Imports System.Text

Public Class StandardExcelToCSVConversionManager
    Inherits ExcelToCSVConverter.ExcelToCSVConverter

    Public Overrides Function CreateCSVFilesFromExcelFile(ByVal fileToProcess As String) As List(Of String)
        Dim dbConn As New OleDbConnection
        Dim dbConnString As String = ""

        Dim sheetSchema As DataTable

        ' The extension test ignores case. Any other extension reaches the unknown-extension
        ' exception, which is thrown outside the Try and so is not rewrapped.
        If Path.GetExtension(fileToProcess).ToLower = ".xls" Then
            ' HDR=Yes makes the first sheet row the column names, which become the CSV header
            ' line.
            dbConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & fileToProcess & ";Extended Properties=""Excel 8.0;HDR=Yes;"""
        ElseIf Path.GetExtension(fileToProcess).ToLower = ".xlsx" Then
            dbConnString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & fileToProcess & ";Extended Properties=Excel 12.0;"
        End If

        If dbConnString = "" Then
            Throw New Exception("Unknown Excel file extension: " & Path.GetExtension(fileToProcess))
        End If

        Try

            dbConn.ConnectionString = dbConnString
            dbConn.Open()

            sheetSchema = Nothing
            Try
                ' The fourth restriction, "TABLE", limits the schema rows to table entries.
                sheetSchema = dbConn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                If IsNothing(sheetSchema) OrElse sheetSchema.Rows.Count = 0 Then Throw New Exception("No schema data")

            Catch ex As Exception
                ' The outer handler wraps this exception again, so its message carries both
                ' prefixes.
                Throw New Exception("Error getting schema information from Excel file:" & ex.Message)
            End Try

            Dim csvFilesCreated As New List(Of String)

            ' Only the first schema row is used, so one sheet is converted and the returned list
            ' holds one path.
            Dim sheetName As String = sheetSchema.Rows(0)("Table_Name").ToString
            Dim query As String = "select * from [" & sheetName & "]"

            Dim oneCommand = New OleDbCommand(query, dbConn)

            Dim oneDataAdapter = New OleDbDataAdapter(oneCommand)

            Dim oneDataSet = New DataSet
            oneDataAdapter.Fill(oneDataSet)

            Dim createdCSV As StringBuilder = New StringBuilder()

            For Each colName As DataColumn In oneDataSet.Tables(0).Columns
                createdCSV.Append(CSVField(colName.ColumnName) & ",")
            Next

            'replace the last comma with a newline
            createdCSV.Replace(",", Environment.NewLine, createdCSV.Length - 1, 1)

            For Each datr As DataRow In oneDataSet.Tables(0).Rows
                Dim itemArray() As Object = datr.ItemArray
                For itemIndex As Integer = 0 To itemArray.Length - 1
                    Dim cellValue As Object = itemArray(itemIndex)
                    ' DBNull cells give an empty string from ToString, so blank cells become empty
                    ' fields.
                    createdCSV.Append(CSVField(cellValue.ToString) & ",")
                Next
                ' A row whose fields are a and b builds "a,b," and ends as "a,b" plus a newline.
                createdCSV.Replace(",", Environment.NewLine, createdCSV.Length - 1, 1)
            Next

            ' Book.xlsx becomes Book.csv in the same folder, and any existing file there is
            ' replaced.
            Dim csvFileName As String = Path.ChangeExtension(fileToProcess, "csv")
            File.WriteAllText(csvFileName, createdCSV.ToString)
            csvFilesCreated.Add(csvFileName)

            Return csvFilesCreated

        Catch ex As Exception
            ' Only the inner message is kept; the original exception is not attached.
            Throw New Exception("ExcelDataFetcher.GetData: Error getting dataset: " & ex.Message)
        Finally
            ' Runs on success and failure, so the opened connection is always closed.
            If Not IsNothing(dbConn) AndAlso dbConn.State <> ConnectionState.Closed Then
                dbConn.Close()
            End If
        End Try


    End Function

End Class
