' Reads one worksheet of an Excel workbook through OLE DB and writes three CSV files next to it:
' NDC, Enrollment and Test. CreateCSVFilesFromExcelFile picks a provider from the file extension
' and loads the first table listed in the schema into a DataSet. It then calls SetupResultFile
' three times, which deletes any earlier output and writes a header line. Each spreadsheet row is
' then passed to WriteNDCFromLine, WriteEnrollmentFromLine and WriteTestsFromLine, which format
' the cells through SafeString and append them with WriteLine. WriteLine refuses to create files,
' so the setup calls must come before any row is written.
Imports System.IO
Imports System.Data.OleDb
Imports System.Text
Public Class GalteNia
    Inherits ExcelToCSVConverter.ExcelToCSVConverter
    Private Class CSVColumn
        Public OrdinalPosition As Integer
    End Class
    '----------------------------------------------------------------------------------------------------
    'CreateCSVFilesFromExcelFile
    '----------------------------------------------------------------------------------------------------
    Public Overrides Function CreateCSVFilesFromExcelFile(ByVal fileToProcess As String) As List(Of String)
        'open Excel file
        Dim _conn As New OleDbConnection
        ' The empty string means that no provider was chosen, and the check below relies on that.
        ' The method returns the three output paths, and the connection is closed in the Finally
        ' block whether or not the work succeeds.
        Dim _strConn As String = ""
        ' The extension match ignores case, so only ".xls" and ".xlsx" get a connection string.
        ' Anything else throws below.
        If System.IO.Path.GetExtension(fileToProcess).ToLower = ".xls" Then
            ' HDR=Yes makes the first worksheet row supply the column names, and every Write
            ' method looks cells up by those names.
            _strConn = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                       "Data Source=" & fileToProcess & ";" & _
                       "Extended Properties=""Excel 8.0;HDR=Yes;"""
        ElseIf System.IO.Path.GetExtension(fileToProcess).ToLower = ".xlsx" Then
            ' No HDR setting is given for .xlsx, so header handling falls to the provider default,
            ' and the name lookups below need the first row to hold the headers.
            _strConn = "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                       "Data Source=" & fileToProcess & ";" & _
                       "Extended Properties=Excel 12.0;"
        End If
        If _strConn = "" Then
            ' This is thrown before the Try block, so it reaches the caller without the
            ' "ExcelDataFetcher.GetData" prefix, and no connection has been opened yet.
            Throw New Exception("Unknown Excel file extension: " & System.IO.Path.GetExtension(fileToProcess))
        End If


        Dim _adapter As OleDbDataAdapter
        Dim _cmd As OleDbCommand
        Dim _sqlstr As String
        Dim _dataSet As DataSet
        Dim _enrollFileName As String
        Dim _ndcFileName As String

        Try
            _conn.ConnectionString = _strConn
            ' A failure to open, for example when the chosen provider is not installed, is caught
            ' and rewrapped by the outer handler.
            _conn.Open()

            'get name of first table
            Dim tableNameSchema As DataTable = Nothing
            Try
                ' The restriction array filters on catalog, schema, table name and table type,
                ' keeping only TABLE entries. Worksheets and named ranges are both listed this
                ' way, and whichever entry the provider lists first is the one that gets read.
                tableNameSchema = _conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, _
                  New Object() {Nothing, Nothing, Nothing, "TABLE"})
                ' A workbook with no tables is rethrown by the inner handler and then by the outer
                ' one, so the message reads "ExcelDataFetcher.GetData: Error getting dataset:
                ' Error getting schema information from Excel file:No schema data".
                If IsNothing(tableNameSchema) OrElse tableNameSchema.Rows.Count = 0 Then
                    Throw New Exception("No schema data")
                End If
            Catch ex As Exception
                Throw New Exception("Error getting schema information from Excel file:" & ex.Message)
            End Try
            ' Worksheet table names from the OLE DB providers usually end in "$", as in "Sheet1$".
            ' The brackets in the select statement let such names, and names with spaces, be used
            ' as they are.
            Dim tableName As String = tableNameSchema.Rows(0)("Table_Name").ToString()

            'load the result retrieved, which should form an array
            'in a dataset
            _sqlstr = "select * from [" & tableName & "]"
            _cmd = New OleDbCommand(_sqlstr, _conn)
            _adapter = New OleDbDataAdapter(_cmd)
            _dataSet = New DataSet()
            ' The whole sheet is loaded into memory as Tables(0) before any output is written,
            ' with column names taken from the header row.
            _adapter.Fill(_dataSet)

            ' Output paths sit in the workbook's folder and take its base name, so
            ' C:\data\Jan.xlsx gives C:\data\Jan_NDC.csv, Jan_Enrollment.csv and Jan_Test.csv.
            _ndcFileName = Me.SetupResultFile(fileToProcess, "NDC", Me.FileColumns_NDC)
            _enrollFileName = Me.SetupResultFile(fileToProcess, "Enrollment", Me.FileColumns_Enrollment)
            Dim _testFileName As String = Me.SetupResultFile(fileToProcess, "Test", Me.FileColumns_Test)

            Dim dr As DataRow
            ' Each row yields one NDC line, one Enrollment line and two Test lines, so 100 rows
            ' give 100, 100 and 200 data lines under the headers. If a named column is missing,
            ' the DataRow indexer throws, and lines already appended stay in the files.
            For Each dr In _dataSet.Tables(0).Rows
                Me.WriteNDCFromLine(dr, _ndcFileName)
                Me.WriteEnrollmentFromLine(dr, _enrollFileName)
                Me.WriteTestsFromLine(dr, _testFileName)
            Next

            ' Paths are returned in the order NDC, Enrollment, Test.
            Dim resultFiles As List(Of String) = New List(Of String)
            resultFiles.Add(_ndcFileName)
            resultFiles.Add(_enrollFileName)
            resultFiles.Add(_testFileName)
            Return resultFiles

        Catch ex As Exception
            ' Every failure raised inside the Try, including ones already wrapped above, reaches
            ' the caller as a plain Exception whose message starts with this prefix.
            Throw New Exception("ExcelDataFetcher.GetData: Error getting dataset: " & ex.Message)
        Finally
            ' Checking the state first avoids closing a connection whose Open call failed.
            If Not IsNothing(_conn) AndAlso Not _conn.State = ConnectionState.Closed Then
                _conn.Close()
            End If
        End Try
    End Function
    '----------------------------------------------------------------------------------------------------
    'WriteLine
    '----------------------------------------------------------------------------------------------------
    Private Sub WriteLine(ByVal pFileName As String, ByVal pLineToWrite As String)
        ' Lines are only appended to files that SetupResultFile has already created, so a missing
        ' file is an error here rather than a new file without a header.
        If Not IO.File.Exists(pFileName) Then
            Throw New Exception("File does not exist: " & pFileName)
        End If
        Dim _sw As System.IO.StreamWriter = Nothing
        Try
            ' The True argument opens the file in append mode. The file is opened and closed again
            ' for every line, so nothing is buffered between calls.
            _sw = New StreamWriter(pFileName, True)
            _sw.WriteLine(pLineToWrite)
        Catch ex As Exception
            Throw ex
        Finally
            ' Closing in Finally releases the file handle even when the write throws, so the next
            ' call can open the file again.
            If Not IsNothing(_sw) Then _sw.Close()
        End Try
    End Sub
    '----------------------------------------------------------------------------------------------------
    'SafeString
    '----------------------------------------------------------------------------------------------------
    Private Function SafeString(ByVal pOriginalValue As String) As String
        ' Treats the literal text "NULL", in any letter case, as an empty field. Values containing
        ' a comma, a quote or a line break are quoted so they stay one CSV field.
        If pOriginalValue.ToUpper = "NULL" Then
            ' Callers pass cell values through ToString, and a DBNull cell gives an empty string
            ' rather than Nothing, so ToUpper here does not meet a null.
            Return ""
        Else
            Return CSVField(pOriginalValue)
        End If
    End Function
    '----------------------------------------------------------------------------------------------------
    'SetupResultFile
    '----------------------------------------------------------------------------------------------------
    Private Function SetupResultFile(ByVal pSourceFile As String, ByVal pExtendedFileName As String, _
                                     ByVal pHeaderColumns As List(Of String)) As String
        ' The name is built as the source base name, an underscore, the suffix and ".csv", for
        ' example "Jan" + "_" + "Test" + ".csv".
        Dim newFileName As String = System.IO.Path.GetFileNameWithoutExtension(pSourceFile) & "_" & _
                                    pExtendedFileName & ".csv"
        Dim fullPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(pSourceFile), _
                                                        newFileName)
        ' Removing an earlier run's file means the result holds only this run's header and rows.
        If IO.File.Exists(fullPath) Then
            IO.File.Delete(fullPath)
        End If

        Dim sb As New StringBuilder
        Dim _val As String
        For Each _val In pHeaderColumns
            ' Each header name is passed through CSVField and followed by a comma, so the builder
            ' ends in a trailing comma.
            sb.Append(CSVField(_val) & ",")
        Next
        ' This replaces the final comma with CRLF to end the header line, so names A and B give
        ' "A,B," and then "A,B" plus CRLF. An empty list would give a start index of -1 and throw,
        ' but all three column lists are non-empty.
        sb.Replace(",", vbCrLf, sb.Length - 1, 1)

        ' WriteAllText creates the file, which the later WriteLine calls require.
        IO.File.WriteAllText(fullPath, sb.ToString)

        Return fullPath
    End Function

    '----------------------------------------------------------------------------------------------------
    'WriteNDCFromLine
    '----------------------------------------------------------------------------------------------------
    Private Sub WriteNDCFromLine(ByVal dr As DataRow, ByVal pFileName As String)
        ' Builds one line of 27 fields in the same order as FileColumns_NDC: five client fields,
        ' group, status and begin date for each of five coverages, five dispensing fields and two
        ' fixed values. The order here and in the header must change together.
        Dim sb As New StringBuilder
        sb.Append(Me.SafeString(dr("ClientLastName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientFirstName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientDOB").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientGender").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientID").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MedicalGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MedicalStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MedicalBeginDate").ToString()) & ",")

        sb.Append(Me.SafeString(dr("RXGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("RXStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("RXBeginDate").ToString()) & ",")

        sb.Append(Me.SafeString(dr("DentalGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("DentalStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("DentalBeginDate").ToString()) & ",")

        sb.Append(Me.SafeString(dr("MentalGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MentalStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MentalBeginDate").ToString()) & ",")

        sb.Append(Me.SafeString(dr("PremiumGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("PremiumStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("PremiumBeginDate").ToString()) & ",")

        ' NDCNum goes through SafeString before padding, so a "NULL" or empty cell comes out as
        ' eleven zeros.
        sb.Append(Me.ValidNDCFromString(Me.SafeString(dr("NDCNum").ToString())) & ",")
        sb.Append(Me.SafeString(dr("DispDate").ToString()) & ",")
        sb.Append(Me.SafeString(dr("DaysQty").ToString()) & ",")
        sb.Append(Me.SafeString(dr("UnitsQty").ToString()) & ",")
        sb.Append(Me.SafeString(dr("PayAmt").ToString()) & ",")

        ' The DrugDispenserCode and DrugFundingCode columns have no source cell and are filled
        ' with these fixed values. The last one has no trailing comma because it ends the line.
        sb.Append("Default Dispenser,")
        sb.Append("ADAP")

        Me.WriteLine(pFileName, sb.ToString)

    End Sub
    '----------------------------------------------------------------------------------------------------
    'ValidNDCFromString
    '----------------------------------------------------------------------------------------------------
    Private Function ValidNDCFromString(ByVal origStr As String) As String
        ' Left-pads to eleven characters with zeros. The loop runs from the length up to 10
        ' inclusive and adds 11 minus the length zeros, so "12345678" gets three zeros and becomes
        ' "00012345678". A value of eleven or more characters comes back unchanged.
        Dim strLeadingZero As String = ""
        Dim i As Int32
        For i = origStr.Length To 10
            strLeadingZero = strLeadingZero & "0"
        Next
        strLeadingZero = strLeadingZero & origStr
        Return strLeadingZero
    End Function
    '----------------------------------------------------------------------------------------------------
    'SafeDate
    '----------------------------------------------------------------------------------------------------
    Private Function SafeDate(ByVal val As String) As DateTime
        ' DateTime.MinValue serves as the "no date" marker that WriteEnrollmentFromLine tests for.
        ' Blank, "NULL" in any case, and text that CDate cannot parse all map to it. CDate follows
        ' the current culture, so a text like "03/04/2020" depends on the locale.
        If val.Trim = "" OrElse val.ToUpper = "NULL" Then Return DateTime.MinValue
        Try
            Return CDate(val)
        Catch ex As Exception
            Return DateTime.MinValue
        End Try
    End Function
    '----------------------------------------------------------------------------------------------------
    'WriteEnrollmentFromLine
    '----------------------------------------------------------------------------------------------------
    Private Sub WriteEnrollmentFromLine(ByVal dr As DataRow, ByVal pFileName As String)
        ' A status of "1" means at least one coverage group column equals "1"; otherwise the
        ' status is "Disenrolled". The date is the latest begin date among the active groups. For
        ' example, Medical 1 beginning 1/5/2020, RX 1 beginning 3/2/2020 and Dental 0 give status
        ' "1" and date 3/2/2020.
        Dim _currentEnrollment As String = "Disenrolled"
        Dim currentStartDate As DateTime = DateTime.MinValue

        ' This is an exact string match, so a cell must read "1" after ToString for the group to
        ' count as active.
        If dr("MedicalGroup").ToString() = "1" Then
            _currentEnrollment = "1"
            Dim medBegin As DateTime = Me.SafeDate(dr("MedicalBeginDate").ToString())
            ' The running date starts at MinValue, so any parseable begin date replaces it. An
            ' active group with an unreadable date leaves it unchanged.
            If medBegin > currentStartDate Then
                currentStartDate = medBegin
            End If
        End If
        If dr("RXGroup").ToString() = "1" Then
            _currentEnrollment = "1"
            Dim RXBegin As DateTime = Me.SafeDate(dr("RXBeginDate").ToString())
            If RXBegin > currentStartDate Then
                currentStartDate = RXBegin
            End If
        End If
        If dr("DentalGroup").ToString() = "1" Then
            _currentEnrollment = "1"
            Dim DentalBegin As DateTime = Me.SafeDate(dr("DentalBeginDate").ToString())
            If DentalBegin > currentStartDate Then
                currentStartDate = DentalBegin
            End If
        End If
        If dr("MentalGroup").ToString() = "1" Then
            _currentEnrollment = "1"
            Dim MentalBegin As DateTime = Me.SafeDate(dr("MentalBeginDate").ToString())
            If MentalBegin > currentStartDate Then
                currentStartDate = MentalBegin
            End If
        End If
        If dr("PremiumGroup").ToString() = "1" Then
            _currentEnrollment = "1"
            Dim PremiumBegin As DateTime = Me.SafeDate(dr("PremiumBeginDate").ToString())
            If PremiumBegin > currentStartDate Then
                currentStartDate = PremiumBegin
            End If
        End If

        ' When no group is active, the dispense date is used as the enrollment date instead.
        If _currentEnrollment <> "1" Then
            currentStartDate = Me.SafeDate(dr("DispDate").ToString())
        End If

        ' The 27 fields follow FileColumns_Enrollment: five client fields, the computed status and
        ' date, then group, status, begin and end for each of the five coverages. The header uses
        ' shorter names than the source columns, so header text is not the lookup key.
        Dim sb As New StringBuilder
        sb.Append(Me.SafeString(dr("ClientLastName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientFirstName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientDOB").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientGender").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientID").ToString()) & ",")
        sb.Append(_currentEnrollment & ",")
        ' The MinValue marker becomes an empty field. Any other date is written as
        ' ToShortDateString in the current culture and does not go through SafeString.
        sb.Append(IIf(currentStartDate = DateTime.MinValue, "", currentStartDate.ToShortDateString) & ",")
        sb.Append(Me.SafeString(dr("MedicalGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MedicalStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MedicalBeginDate").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MedicalEndDate").ToString()) & ",")

        sb.Append(Me.SafeString(dr("RXGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("RXStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("RXBeginDate").ToString()) & ",")
        sb.Append(Me.SafeString(dr("RXEndDate").ToString()) & ",")


        sb.Append(Me.SafeString(dr("DentalGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("DentalStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("DentalBeginDate").ToString()) & ",")
        sb.Append(Me.SafeString(dr("DentalEndDate").ToString()) & ",")


        sb.Append(Me.SafeString(dr("MentalGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MentalStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MentalBeginDate").ToString()) & ",")
        sb.Append(Me.SafeString(dr("MentalEndDate").ToString()) & ",")


        sb.Append(Me.SafeString(dr("PremiumGroup").ToString()) & ",")
        sb.Append(Me.SafeString(dr("PremiumStatusDesc").ToString()) & ",")
        sb.Append(Me.SafeString(dr("PremiumBeginDate").ToString()) & ",")
        ' This field ends the line, so it has no trailing comma.
        sb.Append(Me.SafeString(dr("PremiumEndDate").ToString()))

        Me.WriteLine(pFileName, sb.ToString)
    End Sub
    '----------------------------------------------------------------------------------------------------
    'EnrollmentLine
    '----------------------------------------------------------------------------------------------------
    Private Function EnrollmentLine(ByVal dr As DataRow, ByVal StatusField As String, _
                                    ByVal DateField As String) As String
        ' Builds a seven-field line: the five client columns followed by the columns named by
        ' StatusField and DateField, each passed through SafeString.
        Dim sb As New StringBuilder
        sb.Append(Me.SafeString(dr("ClientLastName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientFirstName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientDOB").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientGender").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientID").ToString()) & ",")

        sb.Append(Me.SafeString(dr(StatusField).ToString()) & ",")
        sb.Append(Me.SafeString(dr(DateField).ToString()))

        Return sb.ToString
    End Function

    '----------------------------------------------------------------------------------------------------
    'WriteTestsFromLine
    '----------------------------------------------------------------------------------------------------
    Private Sub WriteTestsFromLine(ByVal dr As DataRow, ByVal pFileName As String)
        ' Each row gives two lines of eight fields in the same order as FileColumns_Test, first
        ' CD4 and then ViralLoad. Both use DispDate as the test date, and a blank count still
        ' produces a line with an empty result.
        Dim sb As New StringBuilder
        sb.Append(Me.SafeString(dr("ClientLastName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientFirstName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientDOB").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientGender").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientID").ToString()) & ",")
        sb.Append(Me.SafeString("CD4") & ",")
        sb.Append(Me.SafeString(dr("DispDate").ToString()) & ",")
        sb.Append(Me.SafeString(dr("CD4Cnt").ToString()))

        Me.WriteLine(pFileName, sb.ToString)

        ' A new builder is needed so the second line does not carry the first line's text.
        sb = New StringBuilder
        sb.Append(Me.SafeString(dr("ClientLastName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientFirstName").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientDOB").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientGender").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ClientID").ToString()) & ",")
        sb.Append(Me.SafeString("ViralLoad") & ",")
        sb.Append(Me.SafeString(dr("DispDate").ToString()) & ",")
        sb.Append(Me.SafeString(dr("ViralLoadCnt").ToString()))
        Me.WriteLine(pFileName, sb.ToString)


    End Sub
    '----------------------------------------------------------------------------------------------------
    'FileColumns_NDC
    '----------------------------------------------------------------------------------------------------
    Private Function FileColumns_NDC() As List(Of String)
        ' The header order must match the field order in WriteNDCFromLine, so a new column has to
        ' be inserted at the same position in both.
        Dim ndcColumns As List(Of String) = New List(Of String)

        ndcColumns.Add("ClientLastName")
        ndcColumns.Add("ClientFirstName")
        ndcColumns.Add("ClientDOB")
        ndcColumns.Add("ClientGender")
        ndcColumns.Add("ClientID")

        ndcColumns.Add("MedicalGroup")
        ndcColumns.Add("MedicalStatusDesc")
        ndcColumns.Add("MedicalBeginDate")

        ndcColumns.Add("RXGroup")
        ndcColumns.Add("RXStatusDesc")
        ndcColumns.Add("RXBeginDate")

        ndcColumns.Add("DentalGroup")
        ndcColumns.Add("DentalStatusDesc")
        ndcColumns.Add("DentalBeginDate")

        ndcColumns.Add("MentalGroup")
        ndcColumns.Add("MentalStatusDesc")
        ndcColumns.Add("MentalBeginDate")

        ndcColumns.Add("PremiumGroup")
        ndcColumns.Add("PremiumStatusDesc")
        ndcColumns.Add("PremiumBeginDate")

        ndcColumns.Add("NDCNum")
        ndcColumns.Add("DispDate")
        ndcColumns.Add("DaysQty")
        ndcColumns.Add("UnitsQty")
        ndcColumns.Add("PayAmt")

        ' These two headers have no matching source column, and their values are the constants
        ' written at the end of each NDC line.
        ndcColumns.Add("DrugDispenserCode")
        ndcColumns.Add("DrugFundingCode")

        Return ndcColumns
    End Function
    '----------------------------------------------------------------------------------------------------
    'FileColumns_Enrollment
    '----------------------------------------------------------------------------------------------------
    Private Function FileColumns_Enrollment() As List(Of String)
        ' The order must match WriteEnrollmentFromLine field for field.
        Dim enrollColumns As List(Of String) = New List(Of String)

        enrollColumns.Add("ClientLastName")
        enrollColumns.Add("ClientFirstName")
        enrollColumns.Add("ClientDOB")
        enrollColumns.Add("ClientGender")
        enrollColumns.Add("ClientID")
        ' These two columns are computed from the coverage groups and are not read from the sheet.
        enrollColumns.Add("EnrollmentStatus")
        enrollColumns.Add("EnrollmentDate")

        enrollColumns.Add("MedicalGroup")
        enrollColumns.Add("MedicalStatus")
        enrollColumns.Add("MedicalBegin")
        enrollColumns.Add("MedicalEnd")

        enrollColumns.Add("RXGroup")
        enrollColumns.Add("RXStatus")
        enrollColumns.Add("RXBegin")
        enrollColumns.Add("RXEnd")

        enrollColumns.Add("DentalGroup")
        enrollColumns.Add("DentalStatus")
        enrollColumns.Add("DentalBegin")
        enrollColumns.Add("DentalEnd")

        enrollColumns.Add("MentalGroup")
        enrollColumns.Add("MentalStatus")
        enrollColumns.Add("MentalBegin")
        enrollColumns.Add("MentalEnd")

        enrollColumns.Add("PremiumGroup")
        enrollColumns.Add("PremiumStatus")
        enrollColumns.Add("PremiumBegin")
        enrollColumns.Add("PremiumEnd")


        Return enrollColumns
    End Function
    '----------------------------------------------------------------------------------------------------
    'FileColumns_Test
    '----------------------------------------------------------------------------------------------------
    Private Function FileColumns_Test() As List(Of String)
        ' Matches WriteTestsFromLine, where TestCode is "CD4" or "ViralLoad" and TestResult holds
        ' the matching count.
        Dim testColumns As List(Of String) = New List(Of String)

        testColumns.Add("ClientLastName")
        testColumns.Add("ClientFirstName")
        testColumns.Add("ClientDOB")
        testColumns.Add("ClientGender")
        testColumns.Add("ClientID")

        testColumns.Add("TestCode")
        testColumns.Add("TestDate")
        testColumns.Add("TestResult")


        Return testColumns
    End Function
End Class
