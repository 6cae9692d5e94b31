' Converts the first sheet of an .xls or .xlsx workbook into a single CSV file written beside it.
' CreateCSVFilesFromExcelFile reads the sheet through OLE DB into a DataSet, writes the header
' through SetupResultFile, and then chooses a writer by whether a COPAY column is present. Sheets
' with COPAY go through WriteInsuranceRecords, which merges adjacent matching rows, and other
' sheets go row by row through WriteDrugPaymentRecords. Both writers feed WriteRecordFromRow,
' which appends one line per call through WriteLine, so the header file must already exist.
' PATIENT values are split into last-name and first-name columns in both the header and the data.
Imports System.Data.OleDb
Imports System.Text
Imports WelsaRix
Imports ExcelToCSVConverter.ExcelToCSVConverter


Public Class DorvaVan
    Inherits ExcelToCSVConverter.ExcelToCSVConverter

    ''' <summary>
    ''' Starts at Double.MinValue and is replaced in the constructor. The setter takes a Double, so
    ''' the configured text is converted implicitly, and non-numeric text would throw during
    ''' construction.
    ''' </summary>
    Dim mDefaultDispenseFee As Double = Double.MinValue

    Public Sub New()
        MyBase.New()
        SetDefaultDispenseFee(ConfigManager.GetConfigValue("DefaultDispenseFee", "0"))
    End Sub

    Public Sub SetDefaultDispenseFee(ByVal val As Double)
        mDefaultDispenseFee = val
    End Sub

    'Returns a list of the converted file names
    Public Overrides Function CreateCSVFilesFromExcelFile(ByVal fileToProcess As String) As List(Of String)
        Dim oleDbConnection As New System.Data.OleDb.OleDbConnection
        Dim ds As New DataSet

        Try
            Dim connectionString As String = ""

            ' The extension check ignores case; any other extension falls through to the
            ' unknown-extension error.
            If System.IO.Path.GetExtension(fileToProcess).ToLower = ".xls" Then
                ' HDR=Yes makes the first sheet row the column names, and every later lookup by
                ' name (PATIENT, DOB, COPAY) depends on that.
                connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & fileToProcess & ";Extended Properties=""Excel 8.0;HDR=Yes;"""
            ElseIf System.IO.Path.GetExtension(fileToProcess).ToLower = ".xlsx" Then
                connectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & fileToProcess & ";Extended Properties=Excel 12.0;"
            End If

            If connectionString = "" Then
                Throw New Exception("Unknown Excel file extension: " & System.IO.Path.GetExtension(fileToProcess))
            End If

            Try
                oleDbConnection.ConnectionString = connectionString
                oleDbConnection.Open()

                Dim dataTable As DataTable = Nothing

                Try
                    ' The fourth restriction filters TABLE_TYPE to "TABLE", so only entries of
                    ' that type are listed, and the first listed one is read below.
                    dataTable = oleDbConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                    If IsNothing(dataTable) OrElse dataTable.Rows.Count = 0 Then
                        Throw New Exception("No schema data")
                    End If
                Catch ex As Exception
                    ' This message is wrapped again by the two outer catches, so the final message
                    ' carries all three prefixes before the provider's text.
                    Throw New Exception("Error getting schema information from Excel file:" & ex.Message)
                End Try

                ' Only the first schema row is used, so a workbook with several sheets contributes
                ' just one of them.
                Dim sheetName As String = dataTable.Rows(0).Item("Table_Name").ToString

                Dim sql As String = "select * from [" & sheetName & "]"
                Dim oleDbCommand As New OleDbCommand(sql, oleDbConnection)
                Dim adapter As New OleDbDataAdapter(oleDbCommand)
                ' Fill creates a single table, which is why the rest of the class reads
                ' ds.Tables(0).
                adapter.Fill(ds)

            Catch ex As Exception
                Throw New Exception("Error getting data from Excel file:" & ex.Message)
            End Try

            Dim CSVHeaderList As List(Of String) = GetFileColumns(ds)
            Dim resultFileName As String = SetupResultFile(fileToProcess, CSVHeaderList)

            ' GetFileColumns upper-cased the column names, so a header spelled "Copay" also
            ' selects the insurance path.
            If CSVHeaderList.Contains("COPAY") Then
                WriteInsuranceRecords(ds, resultFileName, CSVHeaderList)
            Else
                WriteDrugPaymentRecords(ds, resultFileName, CSVHeaderList)
            End If

            Dim resultFileList As New List(Of String)
            resultFileList.Add(resultFileName)
            ' Exactly one file is produced, but the overridden signature returns a list.
            Return resultFileList

        Catch ex As Exception
            Throw New Exception("DorvaVan.CreateCSVFilesFromExcelFile: Error getting dataset: " & ex.Message)
        Finally
            ' Runs on both success and failure, so the workbook is released even when the
            ' conversion throws.
            If Not IsNothing(oleDbConnection) AndAlso oleDbConnection.State <> ConnectionState.Closed Then
                oleDbConnection.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Matching rows must be adjacent, because a group only keeps merging while consecutive rows
    ''' share the key. For example, three consecutive rows for the same patient, plan and fill date
    ''' with COPAY 5, 7.5 and blank produce one line with COPAY 12.5 and QTY 1. tempRow is the
    ''' DataSet row itself, so QTY and COPAY are overwritten in the source table, and the sheet must
    ''' have a QTY column.
    ''' </summary>
    Private Sub WriteInsuranceRecords(ByVal ds As DataSet, ByVal pFileName As String, ByVal FileColumns As List(Of String))
        Dim tempRow As DataRow = Nothing

        For Each row As DataRow In ds.Tables(0).Rows
            ' Rows with a blank PATIENT or DOB are skipped, so they neither start a group nor
            ' break the current one.
            If row.Item("PATIENT").ToString = "" OrElse _
               row.Item("DOB").ToString = "" Then
                Continue For
            End If

            'First time through we just set the tempRow to row so we have data to compare.
            If IsNothing(tempRow) Then
                tempRow = row
                ' QTY is set to 1 for each group and is not incremented when rows merge.
                tempRow.Item("QTY") = 1
                Continue For
            End If

            ' The merge key is patient, DOB, sex, plan and fill date. Any difference flushes the
            ' current group. The cells are compared as text, so blank cells on both rows match.
            If row.Item("PATIENT") = tempRow.Item("PATIENT") AndAlso _
               row.Item("DOB") = tempRow.Item("DOB") AndAlso _
               row.Item("SEX").ToString = tempRow.Item("SEX").ToString AndAlso _
               row.Item("PLAN").ToString = tempRow.Item("PLAN").ToString AndAlso _
               row.Item("FILL DATE").ToString = tempRow.Item("FILL DATE").ToString Then

                'Combine these records
                tempRow.Item("COPAY") = nzDbl(tempRow.Item("COPAY"), 0) + nzDbl(row.Item("COPAY"), 0)
            Else
                'Write out record from tempRow and start over

                WriteRecordFromRow(tempRow, FileColumns, pFileName)

                tempRow = row
                tempRow.Item("QTY") = 1
                ' The new group's COPAY is turned into a number, so a blank becomes 0 before later
                ' additions.
                tempRow.Item("COPAY") = nzDbl(tempRow.Item("COPAY"), 0)
            End If


        Next

        'Write out last record
        If Not IsNothing(tempRow) Then
            ' Writes the final group, which the loop never writes because a group is only flushed
            ' when a row with a different key follows.
            WriteRecordFromRow(tempRow, FileColumns, pFileName)
        End If

    End Sub

    ''' <summary>
    ''' Writes each row as it is, apart from the PATIENT and NDC handling in WriteRecordFromRow. No
    ''' merging happens here.
    ''' </summary>
    Private Sub WriteDrugPaymentRecords(ByVal ds As DataSet, ByVal pFileName As String, ByVal FileColumns As List(Of String))
        For Each row As DataRow In ds.Tables(0).Rows
            If row.Item("PATIENT").ToString = "" OrElse _
               row.Item("DOB").ToString = "" Then
                Continue For
            End If

            WriteRecordFromRow(row, FileColumns, pFileName)

        Next

    End Sub

    ''' <summary>
    ''' Walks the columns in the same order SetupResultFile used for the header, with PATIENT
    ''' expanding to two fields in both places, so field positions line up. Lookup by the
    ''' upper-cased name works because DataRow name lookup ignores case when the name is
    ''' unambiguous.
    ''' </summary>
    Public Sub WriteRecordFromRow(ByVal dr As DataRow, ByVal pColumns As List(Of String), ByVal pFileName As String)
        'Write out record

        Dim tempStringBuilder As New System.Text.StringBuilder

        For Each column As String In pColumns
            If column.ToUpper = "PATIENT" Then
                If tempStringBuilder.Length > 0 Then
                    tempStringBuilder.Append(",")
                End If

                ' The name must contain exactly one comma, so "LAST, FIRST" becomes LAST and
                ' FIRST. Any other format makes the parse throw, and the whole conversion fails.
                tempStringBuilder.Append(ParseLastName(dr.Item("PATIENT")))
                tempStringBuilder.Append("," & ParseFirstName(dr.Item("PATIENT")))
            ElseIf column.ToUpper = "NDC" Then
                Dim tempNDC As String = dr("NDC").ToString
                If tempNDC.Contains("-") Then
                    ' Dashes are removed, so "12345-678-90" is written as 1234567890. This value
                    ' skips SafeString, so it is never quoted.
                    tempNDC = tempNDC.Replace("-", "")
                End If

                If tempStringBuilder.Length > 0 Then
                    tempStringBuilder.Append(",")
                End If

                tempStringBuilder.Append(tempNDC)
            Else

                If tempStringBuilder.Length > 0 Then
                    tempStringBuilder.Append(",")
                End If

                ' A literal "NULL" becomes empty, and a value containing a comma, a quote or a
                ' line break is wrapped in quotes.
                tempStringBuilder.Append(SafeString(dr.Item(column).ToString))
            End If

        Next

        ' Each record reopens the file in append mode.
        WriteLine(pFileName, tempStringBuilder.ToString)

    End Sub

    Private Function SetupResultFile(ByVal pSourceFile As String, ByVal pHeaderColumns As List(Of String)) As String
        ' The CSV takes the source's base name in the same folder, so "claims.xlsx" gives
        ' "claims.csv" beside it. Any existing file with that name is deleted first.
        Dim CSVFileName As String = System.IO.Path.GetFileNameWithoutExtension(pSourceFile) & ".csv"
        Dim fullFileName As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(pSourceFile), CSVFileName)

        If System.IO.File.Exists(fullFileName) Then
            System.IO.File.Delete(fullFileName)
        End If

        'add the header record to the file
        Dim headerBuilder As New StringBuilder

        For Each column As String In pHeaderColumns
            If column.ToUpper = "PATIENT" Then
                ' Matches the two fields that WriteRecordFromRow emits for PATIENT.
                headerBuilder.Append("LASTNAME,FIRSTNAME,")
            Else
                headerBuilder.Append(CSVField(column) & ",")
            End If
        Next

        ' Every column adds a trailing comma, and the last one is replaced by a line break to end
        ' the header row. This needs at least one column, since an empty builder gives a start
        ' index of -1.
        headerBuilder.Replace(",", vbNewLine, headerBuilder.Length - 1, 1)

        System.IO.File.WriteAllText(fullFileName, headerBuilder.ToString)
        Return fullFileName
    End Function


    Public Function ParseFirstName(ByVal PatientName As String) As String
        Dim nameParts As String() = PatientName.Split(",")

        If nameParts.Length <> 2 Then
            Throw New Exception("Incorrect PatientName format for patient: " & PatientName)
        End If

        Return nameParts(1).Trim

    End Function

    Public Function ParseLastName(ByVal PatientName As String) As String
        Dim nameParts As String() = PatientName.Split(",")

        If nameParts.Length <> 2 Then
            Throw New Exception("Incorrect PatientName format for patient: " & PatientName)
        End If

        Return nameParts(0).Trim
    End Function

    Private Function GetFileColumns(ByVal ds As DataSet) As List(Of String)
        'write out column names
        Dim rtnVal As New List(Of String)

        For Each dc As DataColumn In ds.Tables(0).Columns
            rtnVal.Add(dc.ColumnName.ToUpper)
        Next

        Return rtnVal
    End Function

    ''' <summary>
    ''' Throws if the file is missing, so SetupResultFile must create it before any record is
    ''' written.
    ''' </summary>
    Private Sub WriteLine(ByVal pFileName As String, ByVal pLineToWrite As String)
        If Not System.IO.File.Exists(pFileName) Then
            Throw New Exception("File does not exist: " & pFileName)
        End If

        Dim sw As System.IO.StreamWriter = Nothing

        Try
            sw = New System.IO.StreamWriter(pFileName, True)
            sw.WriteLine(pLineToWrite)

        Catch ex As Exception
            Throw (ex)
        Finally
            If Not IsNothing(sw) Then
                sw.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A blank or "NULL" value falls through without a Return and yields the default Date, as does
    ''' text that CDate cannot parse.
    ''' </summary>
    Private Function SafeDate(ByVal val As String) As Date
        If val.Trim = "" OrElse _
           val.ToUpper = "NULL" Then
            'leave it at null
        Else
            Try
                Return CDate(val)
            Catch ex As Exception
                Return Nothing
            End Try
        End If
    End Function

    Private Function SafeString(ByVal pOriginalValue As String) As String
        If pOriginalValue.ToUpper = "NULL" Then
            Return ""
        End If

        Return CSVField(pOriginalValue)
    End Function

    ''' <summary>
    ''' Treats Nothing, DBNull, empty text and the MinValue of Double, Single or Integer as missing
    ''' and returns defaultValue, so with a default of 0 a DBNull COPAY adds 0. Every other value
    ''' goes through CDbl, which throws on non-numeric text.
    ''' </summary>
    Public Function nzDbl(ByVal Value As Object, Optional ByVal defaultValue As Double = Double.MinValue) As Double
        If IsNothing(Value) Then Return defaultValue
        If Value.GetType Is GetType(System.DBNull) Then Return defaultValue
        If Value.ToString = "" Then Return defaultValue
        If TypeOf Value Is Double AndAlso CType(Value, Double) = Double.MinValue Then Return defaultValue
        If TypeOf Value Is Single AndAlso CType(Value, Single) = Single.MinValue Then Return defaultValue
        If TypeOf Value Is Integer AndAlso CType(Value, Integer) = Integer.MinValue Then Return defaultValue

        Return CDbl(Value)
    End Function

End Class
