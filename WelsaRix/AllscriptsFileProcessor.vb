''' <summary>
''' Converts a delimited text export into Access database files. Each accepted row becomes a client
''' record, plus one record for every child record type that has at least one required field mapped
''' to a column. Column mappings come from the CSVSettingsManager built in the constructor, and
''' SetValues and the field-check functions all read its parser list. ProcessFile gathers records in
''' memory and numbers them from row counts already in the destination. It writes them through
''' TDI_AccessDBManager, either into one file or into numbered files once MaxFileSize rows are
''' gathered. FileIsValid can be called first to get a readable reason why processing would fail.
''' </summary>
Public Class AllscriptsFileProcessor
    Inherits WelsaRix.FileProcessor

    ''' <summary>
    ''' Last primary key handed out per table name, filled lazily by NextRecordPK and kept for the
    ''' life of the processor.
    ''' </summary>
    Private mRecordPKs As Dictionary(Of String, Integer)

    Public Sub New(ByVal pSourceFilePath As String, ByVal pDestinationFilePath As String, ByVal pProviderName As String)

        ' In Visual Basic a Nothing string compares equal to "", so a missing path is rejected
        ' here as well as an empty one.
        If pSourceFilePath = "" Then
            Throw New Exception("SourceFilePath is required")
        End If

        If pDestinationFilePath = "" Then
            Throw New Exception("DestinationFilePath is required")
        End If

        mSourceFilePath = pSourceFilePath
        mDestinationFilePath = pDestinationFilePath
        mProviderName = pProviderName
        ' Settings are looked up in the folder holding the source file, so the same processor
        ' class picks up a different column mapping for each source folder.
        mCSM = New CSVSettingsManager(System.IO.Path.GetDirectoryName(mSourceFilePath))

    End Sub

    Public Overrides ReadOnly Property DefaultProviderID() As String
        Get
            Return "DefaultProvider"
        End Get
    End Property

    Public Shared ReadOnly Property FilePathFilter() As String
        Get
            ' Dialog filter string made of description|pattern pairs, giving three choices: CSV,
            ' text and all files.
            Return "CSV files (*.csv)|*.csv|Text files (*.txt)|*.txt|All files (*.*)|*.*"
        End Get
    End Property

    ''' <summary>
    ''' Returns "" when the source can be processed, otherwise a message; exceptions are turned into
    ''' their message rather than thrown.
    ''' </summary>
    Public Overrides Function FileIsValid() As String

        Try
            'This is the source file
            If Not System.IO.File.Exists(mSourceFilePath) Then
                Return "File does not exist"
            End If

            'Check required fields
            Dim tempClient As New CSV_Client("")
            ' A blank client is used only to read its RequiredProperties; every one must be mapped
            ' to a column, or the names are listed comma-separated in the message.
            If Not RequiredFieldsAreConfigured(tempClient) Then
                Dim fields As String = ""
                For Each field As String In tempClient.RequiredProperties
                    If fields.Length > 0 Then
                        fields &= ","
                    End If
                    fields &= field
                Next
                Return "Required client fields are not configured (" & fields & ")"
            End If

        Catch ex As Exception
            Return ex.Message
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Reads MaxFileSize as a row count per output file; a missing, -1 or unparsable value means no
    ''' limit, e.g. "500" gives 500 while "abc" gives Integer.MaxValue.
    ''' </summary>
    Private Function GetMaxFileSize() As Integer

        Dim result As Integer = -1
        Try
            result = CInt(ConfigManager.GetConfigValue("MaxFileSize", "-1"))
        Catch ex As Exception
            result = -1
        End Try

        If result = -1 Then
            Return Integer.MaxValue
        Else
            Return result
        End If
    End Function

    Public Overrides Function ProcessFile() As Boolean

        Dim blankClient As New CSV_Client("")

        'Check required fields
        If Not RequiredFieldsAreConfigured(blankClient) Then
            Dim fields As String = ""
            For Each field As String In blankClient.RequiredProperties
                If fields.Length > 0 Then
                    fields &= ","
                End If
                fields &= field
            Next
            ' Exit Function leaves the Boolean result at its default, so the caller sees False.
            WriteEvent("File cannot be processed: Required client fields are not configured for this CSV Spec (" & fields & ")")
            Exit Function
        End If

        Dim outputClientCollection As New CSVRecordSet("exp_client", "cln_pk")
        Dim csvRecordSets As New CSVRecordSetCollection

        ' Unless SingleOutputFile is true, an existing destination is replaced; with it true,
        ' records are appended and NextRecordPKFromDatabase continues numbering from the rows
        ' already there.
        If System.IO.File.Exists(mDestinationFilePath) AndAlso ConfigManager.nzBool(ConfigManager.GetConfigValue("SingleOutputFile", "")) = False Then
            System.IO.File.Delete(mDestinationFilePath) 'When refresh existing file approach is used, it's simply deleted and recreated
        End If

        Dim maxFileSize As Integer = GetMaxFileSize()
        Dim numrecs As Integer = 0
        Dim fileSuffix As Integer = 1
        Using textParser As New Microsoft.VisualBasic.FileIO.TextFieldParser(mSourceFilePath)

            Dim commentToken As String = ConfigManager.GetConfigValue("CommentToken", "#")
            Dim delim As String = ConfigManager.GetConfigValue("FileDelimiter", ",")
            textParser.CommentTokens = New String() {commentToken}
            textParser.SetDelimiters(New String() {delim})
            textParser.HasFieldsEnclosedInQuotes = True

            ' With UseHeaderRecord = 1 the counter starts at 0, so the first parsed row is skipped
            ' as a header; otherwise the first row is data. Afterwards the counter is the 1-based
            ' data row number used in error messages.
            Dim lineNumber As Integer = CInt(IIf(CDbl(GetCSVSetting("UseHeaderRecord")) = 1, 0, 1))
            ' Client PKs continue from the destination's existing row count, e.g. 40 existing
            ' clients gives 41 for the first new client.
            Dim nextPK As Integer = NextRecordPKFromDatabase("exp_client")
            Dim roiFilterer As CSVROIFilterer = Nothing
            If nzBool(ConfigManager.GetConfigValue("UseROIMatchingField", "")) Then
                roiFilterer = mCSM.GetROIFilterer
                If IsNothing(roiFilterer) Then
                    WriteEvent("Processing Failed: UseROIMatchingField is set to true, but no ROIFilter is configured")
                    Return False
                End If
            End If

            While Not textParser.EndOfData

                Try
                    Dim parsedArray As String() = textParser.ReadFields

                    ' OrElse stops evaluation when ROI matching is off, so ClientIsValid is never
                    ' called on the Nothing filterer; rows failing the filter are skipped without
                    ' counting as discarded.
                    If lineNumber > 0 AndAlso ((nzBool(ConfigManager.GetConfigValue("UseROIMatchingField", "")) = False OrElse roiFilterer.ClientIsValid(parsedArray)) = True) Then

                        Dim newClientPK As String = CStr(nextPK)
                        Dim tempClient As New CSV_Client(newClientPK)
                        SetValues(parsedArray, tempClient)
                        ' If an equal client is already held (as IndexOf judges it), that instance
                        ' is reused and nextPK is not advanced, so child records from repeated
                        ' rows share the first client's PK.
                        Dim pos As Integer = outputClientCollection.IndexOf(tempClient)
                        If pos = -1 Then
                            outputClientCollection.Add(tempClient)
                            nextPK += 1
                        Else
                            tempClient = outputClientCollection.GetRecordAtIndex(pos)
                        End If

                        ' Each child record type is only created when at least one of its required
                        ' properties is mapped; NextRecordPK gives each table its own running
                        ' number.
                        If AnyRequiredFieldsAreConfigured(New CSV_AnnualReview("")) Then
                            Dim record As New CSV_AnnualReview(CStr(NextRecordPK(csvRecordSets, "exp_annual_review")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_Diagnosis("")) Then
                            Dim record As New CSV_Diagnosis(CStr(NextRecordPK(csvRecordSets, "exp_diagnosis")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_Immunization("")) Then
                            Dim record As New CSV_Immunization(CStr(NextRecordPK(csvRecordSets, "exp_immunization")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_Medication("")) Then
                            Dim record As New CSV_Medication(CStr(NextRecordPK(csvRecordSets, "exp_medication")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_Test("")) Then
                            Dim record As New CSV_Test(CStr(NextRecordPK(csvRecordSets, "exp_test")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_Appointment("")) Then
                            Dim record As New CSV_Appointment(CStr(NextRecordPK(csvRecordSets, "exp_appointment")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_Pregnancy("")) Then
                            Dim record As New CSV_Pregnancy(CStr(NextRecordPK(csvRecordSets, "exp_pregnancy")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_Service("")) Then
                            Dim record As New CSV_Service(CStr(NextRecordPK(csvRecordSets, "exp_service")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_VitalSign("")) Then
                            Dim record As New CSV_VitalSign(CStr(NextRecordPK(csvRecordSets, "exp_vital_sign")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_DrugPayment("")) Then
                            Dim record As New CSV_DrugPayment(CStr(NextRecordPK(csvRecordSets, "exp_drug_payment")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_AdapEnrollmentHistory("")) Then
                            Dim record As New CSV_AdapEnrollmentHistory(CStr(NextRecordPK(csvRecordSets, "exp_adap_enrollment_history")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        If AnyRequiredFieldsAreConfigured(New CSV_PovertyLevelAssessment("")) Then
                            Dim record As New CSV_PovertyLevelAssessment(CStr(NextRecordPK(csvRecordSets, "exp_poverty_level_assessment")))
                            record.ClientFK = tempClient.PK
                            SetValues(parsedArray, record)
                            csvRecordSets.AddRecord(record)
                        End If

                        ' mRowsAdded totals the whole run, while numrecs counts only rows gathered
                        ' since the last write and drives the file split.
                        mRowsAdded += 1
                        numrecs += 1
                    End If
                Catch ex As Exception
                    ' A failing row is logged and counted as discarded; records already added for
                    ' that row earlier in the same pass stay in their collections.
                    WriteEvent("Error on line " & lineNumber & ":" & ex.Message)
                    mRowsDiscarded += 1
                Finally
                    ' Runs for header, filtered and failed rows too, so the number keeps matching
                    ' the parsed row position.
                    lineNumber += 1
                End Try

                ' When the limit is reached, the first batch creates the destination if it is
                ' absent; later batches go to numbered files, starting with _2.
                If numrecs >= maxFileSize AndAlso ConfigManager.nzBool(ConfigManager.GetConfigValue("SingleOutputFile", "")) = False Then 'file size has been reached - create a new dbManager
                    Dim dbManager As TDI_AccessDBManager
                    If System.IO.File.Exists(mDestinationFilePath) Then
                        fileSuffix += 1
                        Dim newDestinationFilePath As String = NumberedDestinationFilePath(fileSuffix)
                        dbManager = New TDI_AccessDBManager(newDestinationFilePath)
                    Else
                        dbManager = New TDI_AccessDBManager(mDestinationFilePath)
                    End If
                    dbManager.SetupTemplateFile("")
                    dbManager.AddProviderRecord(mProviderName)
                    dbManager.AddRecordsGeneric(outputClientCollection)
                    For Each recordSet As CSVRecordSet In csvRecordSets.RecordSets
                        dbManager.AddRecordsGeneric(recordSet)
                    Next
                    ' Only the child record sets are cleared here; the client collection keeps
                    ' growing and is written again with each batch.
                    csvRecordSets.ClearRecordSets()
                    numrecs = 0
                End If

            End While 'for each line in source file
        End Using

        ' Writes whatever remains after the loop. A new destination gets the template; an existing
        ' one is appended to when there is no split or SingleOutputFile is on; otherwise the next
        ' numbered file is created.
        If numrecs > 0 Then
            'When the destination file doesn't already exist, create it and add records to it
            Dim dbManager As TDI_AccessDBManager
            If Not System.IO.File.Exists(mDestinationFilePath) Then
                dbManager = New TDI_AccessDBManager(mDestinationFilePath)
                dbManager.SetupTemplateFile("")
            Else
                If ConfigManager.nzBool(ConfigManager.GetConfigValue("SingleOutputFile", "")) OrElse maxFileSize = Integer.MaxValue Then
                    dbManager = New TDI_AccessDBManager(mDestinationFilePath)
                Else
                    fileSuffix += 1
                    Dim newDestinationFilePath As String = NumberedDestinationFilePath(fileSuffix)
                    dbManager = New TDI_AccessDBManager(newDestinationFilePath)
                    dbManager.SetupTemplateFile("")
                End If
            End If
            dbManager.AddProviderRecord(mProviderName)
            dbManager.AddRecordsGeneric(outputClientCollection)
            For Each recordSet As CSVRecordSet In csvRecordSets.RecordSets
                dbManager.AddRecordsGeneric(recordSet)
            Next
        End If

        ' Success depends on at least one accepted row, even if some rows were discarded.
        If mRowsAdded > 0 Then
            WriteEvent("Processing Complete")
            WriteEvent("Rows Processed: " & mRowsAdded)
            WriteEvent("Rows Discarded: " & mRowsDiscarded)
            WriteEvent("Created file: " & mDestinationFilePath)
            Return True
        Else
            WriteEvent("Processing Failed: no rows to add.")
            Return False
        End If

    End Function

    ''' <summary>
    ''' Replaces client PKs with those of matching clients already in dbManager's exp_client table,
    ''' then rewrites the ClientFK of every record in recCollection to the resolved PK.
    ''' </summary>
    Private Sub UpdateClientFKs(ByRef clientList As CSVRecordSet, ByRef recCollection As CSVRecordSetCollection, ByRef dbManager As TDI_AccessDBManager)
        'Update the client pks for the client fks that were inserted that don't have match pks because they were already inserted into the database
        Dim sql As String = "Select cln_pk, cln_first_name, cln_last_name, cln_dob, cln_gender from exp_client"
        Dim ds As DataSet = dbManager.GetData(sql, "exp_client")
        ' An empty client table leaves every foreign key untouched.
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If

        Dim ProcessedClientPKs As New Dictionary(Of String, String)

        For Each client As CSV_Client In clientList.Records
            Dim newTranslatorClientPK As String = client.PK 'In-database PK doesn't match translator PK
            ' Each client maps to its own PK until a match in the database says otherwise.
            ProcessedClientPKs(client.PK) = client.PK
            Try
                ' A match needs equal first name, last name, DOB and gender; single quotes are
                ' doubled so names like O'Neil stay valid inside the DataTable.Select filter, and
                ' the first matching row wins.
                Dim result() As System.Data.DataRow = ds.Tables(0).Select("cln_first_name='" & Replace(client.FirstName, "'", "''") & "' AND cln_last_name='" & Replace(client.LastName, "'", "''") & "' AND cln_dob='" & CStr(client.DOB) & "' AND cln_gender='" & Replace(client.Gender, "'", "''") & "'")
                If result.Length > 0 Then
                    newTranslatorClientPK = result(0)("cln_pk").ToString
                End If
                If ProcessedClientPKs(client.PK) <> newTranslatorClientPK Then
                    WriteEvent("Different ClientPKs: " & ProcessedClientPKs(client.PK) & ":" & newTranslatorClientPK)
                    ProcessedClientPKs(client.PK) = newTranslatorClientPK 'This is the list of validated pks for each pk from the file
                End If
            Catch ex As Exception
                WriteEvent("Error matching client " & client.PK & ": " & ex.Message)
            End Try
        Next

        For Each recordSet As CSVRecordSet In recCollection.RecordSets
            For Each rt As CSV_RecordType In recordSet.Records
                ' Every record's ClientFK must be the PK of a client in clientList, or the
                ' dictionary lookup throws KeyNotFoundException.
                rt.ClientFK = ProcessedClientPKs(rt.ClientFK)
            Next
        Next

    End Sub

    ''' <summary>
    ''' The destination path with a number before its extension, whatever its case: out.MDB with 2
    ''' gives out_2.MDB.
    ''' </summary>
    Private Function NumberedDestinationFilePath(ByVal pSuffix As Integer) As String
        Return System.IO.Path.ChangeExtension(mDestinationFilePath, Nothing) & "_" & pSuffix & System.IO.Path.GetExtension(mDestinationFilePath)
    End Function

    ''' <summary>
    ''' Returns the table's current row count plus one, or 1 when the destination file does not
    ''' exist; it counts rows and does not read the highest key.
    ''' </summary>
    Private Function NextRecordPKFromDatabase(ByVal pTableName As String) As Integer
        Dim result As Integer = 0
        If System.IO.File.Exists(mDestinationFilePath) Then
            Dim dbManager As New TDI_AccessDBManager(mDestinationFilePath)
            Dim ds As DataSet = dbManager.GetData("SELECT COUNT(*) AS numrecs FROM " & pTableName, pTableName)
            result = jHelperMethods.nzInt(ds.Tables(0).Rows(0)("numrecs"), 0)
        End If

        Return result + 1
    End Function

    ''' <summary>
    ''' The first call for a table in a collection seeds the counter from the destination; later
    ''' calls increment it, e.g. 12 existing diagnoses gives 13, then 14 for the next row.
    ''' </summary>
    Private Function NextRecordPK(ByVal pRecordSetCollection As CSVRecordSetCollection, ByVal pTableName As String) As Integer

        Dim rs As CSVRecordSet = pRecordSetCollection.GetRecordSet(pTableName)

        If IsNothing(mRecordPKs) Then
            mRecordPKs = New Dictionary(Of String, Integer)
        End If

        If IsNothing(rs) Then
            mRecordPKs(pTableName) = NextRecordPKFromDatabase(pTableName)
            Return mRecordPKs(pTableName)
        Else
            mRecordPKs(pTableName) += 1
            Return mRecordPKs(pTableName)
        End If

    End Function

    ''' <summary>
    ''' Applies every parser mapped to a column whose table name matches the record's, ignoring
    ''' case; a failure is logged with the property, column position and raw value, then rethrown so
    ''' ProcessFile discards the row.
    ''' </summary>
    Public Sub SetValues(ByVal parsedArray As Array, ByVal csvObject As CSV_RecordType)

        For Each parser As CSVDataNibbler In mCSM.GetParsers
            If parser.ElementArrayPosition <> -1 AndAlso parser.TableName.ToUpper = csvObject.TableName.ToUpper Then
                Try
                    parser.SetValue(parsedArray, csvObject)
                Catch ex As Exception
                    ' The position is checked against the array bounds so that building the log
                    ' message cannot throw a second exception.
                    WriteEvent("Error Setting value: " & ex.Message & " [property=" & parser.PropertyName & ",pos#=" & parser.ElementArrayPosition & ",val=" & If(parser.ElementArrayPosition >= 0 AndAlso parser.ElementArrayPosition < parsedArray.Length, parsedArray(parser.ElementArrayPosition), "") & "]")
                    Throw ex
                End Try
            End If
        Next

    End Sub

    ''' <summary>
    ''' Looks for a public property by exact, case-sensitive name through reflection.
    ''' </summary>
    Private Function ObjectHasProperty(ByVal obj As Object, ByVal propertyName As String) As Boolean
        Dim props() As System.Reflection.PropertyInfo = obj.GetType.GetProperties
        For i As Integer = 0 To props.Length - 1
            If props(i).Name = propertyName Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' True as soon as one parser for the record's table has a column position of zero or more.
    ''' </summary>
    Public Function AnyFieldsAreConfigured(ByVal csvObject As CSV_RecordType) As Boolean

        For Each parser As CSVDataNibbler In mCSM.GetParsers
            If parser.ElementArrayPosition > -1 AndAlso parser.TableName.ToUpper = csvObject.TableName.ToUpper Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Parsers are matched by property name alone, ignoring case and table; a record type with no
    ''' required properties returns False, so it is never created.
    ''' </summary>
    Public Function AnyRequiredFieldsAreConfigured(ByVal csvObject As CSV_RecordType) As Boolean

        Dim parsers As List(Of CSVDataNibbler) = mCSM.GetParsers
        For Each req As String In csvObject.RequiredProperties
            If NibblerElementPosition(req, parsers) > -1 Then
                Return True 'if any required fields are configured, it is required
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' A record type with no required properties passes; the first unmapped one fails the check.
    ''' </summary>
    Public Function RequiredFieldsAreConfigured(ByVal csvObject As CSV_RecordType) As Boolean

        Dim parsers As List(Of CSVDataNibbler) = mCSM.GetParsers
        For Each req As String In csvObject.RequiredProperties
            If NibblerElementPosition(req, parsers) = -1 Then
                Return False
            End If
        Next
        Return True

    End Function

    ''' <summary>
    ''' Gives the column position of the first parser whose property name matches, ignoring case, or
    ''' -1 when none does.
    ''' </summary>
    Private Function NibblerElementPosition(ByVal fieldName As String, ByVal nibblerList As List(Of CSVDataNibbler)) As Integer

        NibblerElementPosition = -1
        For Each parser As CSVDataNibbler In nibblerList
            If parser.PropertyName.ToUpper = fieldName.ToUpper Then
                Return parser.ElementArrayPosition
            End If
        Next

    End Function

    ''' <summary>
    ''' An empty value counts as False; anything else must parse as True or False (any case), so a
    ''' value such as "1" throws FormatException.
    ''' </summary>
    Public Function nzBool(ByVal value As String) As Boolean

        If value = "" Then Return False
        Return Boolean.Parse(value)

    End Function

End Class
