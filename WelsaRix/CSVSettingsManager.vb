''' <summary>
''' Loads, creates and maintains an XML spec that maps CSV element positions to record properties,
''' then turns its rows into parser objects. CSVSpecDS reads the file lazily and caches it. When the
''' file is missing or unreadable, it rebuilds it, then merges in any missing setting and property
''' rows through SyncConfigFile. GetParsers and GetROIFilterer walk the spec's first table and skip
''' rows whose TableName is csv_setting. Setting rows keep their value in the ElementPosition
''' column.
''' </summary>
Public Class CSVSettingsManager

    Private mConfigDS As DataSet = Nothing
    Private mFolderPath As String = ""
    Private Const SETTING_TABLE_NAME As String = "csv_setting"

    Public Sub New(pFolderPath As String)
        mFolderPath = pFolderPath
    End Sub
    Public Property SettingsFolder() As String
        Get
            Return mFolderPath
        End Get
        Set(value As String)
            mFolderPath = value
        End Set
    End Property

    Public ReadOnly Property SettingsFilePath() As String
        Get
            Return IO.Path.Combine(mFolderPath, ConfigManager.SettingsFileName)
        End Get
    End Property

    Private ReadOnly Property SettingsTable() As DataTable
        Get
            Return Me.CSVSpecDS.Tables("NibblerSpecs")
        End Get
    End Property

    ''' <summary>
    ''' Returns a filterer for the first non-setting row with a nonblank ROIValue, or Nothing when
    ''' there is no such row. Its lookup table is the first table of the XML file named by the
    ''' ROIReportName config value under ConfigManager.SourceFolder.
    ''' </summary>
    Public Function GetROIFilterer() As CSVROIFilterer
        Dim retROIFilterer As CSVROIFilterer = Nothing
        For Each pRow As DataRow In Me.CSVSpecDS.Tables(0).Rows
            If jHelperMethods.nzStr(pRow.Item("TableName"), "", False).ToUpper <> SETTING_TABLE_NAME.ToUpper Then
                ' Spec files built by CreateNewCSVSpec have no ROIValue column.
                If pRow.Table.Columns.Contains("ROIValue") AndAlso jHelperMethods.nzStr(pRow.Item("ROIValue"), "", False) <> "" Then
                    Dim roiRepFilepath As String = IO.Path.Combine(ConfigManager.SourceFolder, ConfigManager.GetConfigValue("ROIReportName", ""))
                    ' This throws instead of returning Nothing, so a missing report file is not
                    ' confused with a spec that has no filter field.
                    If Not IO.File.Exists(roiRepFilepath) Then
                        Throw New Exception("Could not find ROI Report file " & roiRepFilepath)
                    End If
                    Dim roiDS As New DataSet
                    roiDS.ReadXml(roiRepFilepath)

                    retROIFilterer = New CSVROIFilterer(jHelperMethods.nzStr(pRow.Item("ROIValue"), "", False), jHelperMethods.nzInt(pRow.Item("ElementPosition"), -1), roiDS.Tables(0))
                    Exit For
                End If
            End If

        Next
        Return retROIFilterer
    End Function

    ''' <summary>
    ''' Builds one parser per non-setting row. The first nonblank column among DefaultValue,
    ''' MergeValue, SplitValue and ROIValue, in that order, picks the parser kind. For example, a
    ''' row with both DefaultValue and MergeValue becomes a constant parser. Optional columns are
    ''' tested with Columns.Contains because specs built by CreateNewCSVSpec lack them.
    ''' </summary>
    Public Function GetParsers() As List(Of CSVDataNibbler)

        Dim retParsers As New List(Of CSVDataNibbler)

        For Each pRow As DataRow In Me.CSVSpecDS.Tables(0).Rows
            If jHelperMethods.nzStr(pRow.Item("TableName"), "", False).ToUpper <> SETTING_TABLE_NAME.ToUpper Then

                ' The value -1 means no limit, and "NA" or "N/A" keep -1. A value of "50" gives
                ' 50, and CSVMergeDataNibbler truncates only when MaxLength is above 0.
                Dim maxLength As Integer = -1
                If jHelperMethods.nzStr(pRow.Item("MaxLength"), "NA", False) <> "NA" AndAlso jHelperMethods.nzStr(pRow.Item("MaxLength"), "N/A", False) <> "N/A" Then
                    maxLength = jHelperMethods.nzInt(pRow.Item("MaxLength"), -1)
                End If
                Dim pRequired As Boolean = False
                If pRow.Table.Columns.Contains("required") Then
                    pRequired = jHelperMethods.nzBool(pRow.Item("required"), False)

                End If

                Dim pDefaultValue As String = ""
                Dim pMergeValue As String = ""
                Dim pSplitValue As String = ""
                Dim pROIValue As String = ""

                If pRow.Table.Columns.Contains("DefaultValue") Then
                    pDefaultValue = jHelperMethods.nzStr(pRow.Item("DefaultValue"), "", False)
                End If
                If pRow.Table.Columns.Contains("MergeValue") Then
                    pMergeValue = jHelperMethods.nzStr(pRow.Item("MergeValue"), "", False)
                End If
                If pRow.Table.Columns.Contains("SplitValue") Then
                    pSplitValue = jHelperMethods.nzStr(pRow.Item("SplitValue"), "", False)
                End If
                If pRow.Table.Columns.Contains("ROIValue") Then
                    pROIValue = jHelperMethods.nzStr(pRow.Item("ROIValue"), "", False)
                End If

                Dim newParser As CSVDataNibbler = Nothing

                If pDefaultValue <> "" Then
                    ' Constant and merge parsers receive position -2. The merge parser reads the
                    ' positions listed in MergeValue, such as "5,4", instead of one element.
                    newParser = New CSVConstantDataNibbler(jHelperMethods.nzStr(pRow.Item("TableName"), "", False), jHelperMethods.nzStr(pRow.Item("ElementName"), "", False), jHelperMethods.nzStr(pRow.Item("DataType"), "", False), -2, maxLength, pRequired, pDefaultValue)
                ElseIf pMergeValue <> "" Then
                    newParser = New CSVMergeDataNibbler(jHelperMethods.nzStr(pRow.Item("TableName"), "", False), jHelperMethods.nzStr(pRow.Item("ElementName"), "", False), jHelperMethods.nzStr(pRow.Item("DataType"), "", False), -2, maxLength, pRequired, pMergeValue)
                ElseIf pSplitValue <> "" Then
                    ' The split parser keeps the row's ElementPosition because it reads one
                    ' element and spreads it over several fields.
                    newParser = New CSVSplitDataNibbler(jHelperMethods.nzStr(pRow.Item("TableName"), "", False), jHelperMethods.nzStr(pRow.Item("ElementName"), "", False), jHelperMethods.nzStr(pRow.Item("DataType"), "", False), jHelperMethods.nzInt(pRow.Item("ElementPosition"), -1), maxLength, pRequired, pSplitValue)
                ElseIf pROIValue <> "" Then
                    'if the row represents the ROI field, just add the dataElement.
                    'This allows the ROI data element to be ignored
                    ' PDIFieldMatcher stores a filter field with no template field under the table "NA".
                    If jHelperMethods.nzStr(pRow.Item("TableName"), "", False) <> "" AndAlso jHelperMethods.nzStr(pRow.Item("TableName"), "", False) <> "NA" Then
                        ' A filter field that is also mapped to a real table still gets an
                        ' ordinary parser, so its value is stored as well.
                        newParser = New CSVDataNibbler(jHelperMethods.nzStr(pRow.Item("TableName"), "", False), jHelperMethods.nzStr(pRow.Item("ElementName"), "", False), jHelperMethods.nzStr(pRow.Item("DataType"), "", False), jHelperMethods.nzInt(pRow.Item("ElementPosition"), -1), maxLength, pRequired)
                    Else
                        newParser = Nothing 'Do Not make a parser for this ROI field
                    End If
                Else
                    newParser = New CSVDataNibbler(jHelperMethods.nzStr(pRow.Item("TableName"), "", False), jHelperMethods.nzStr(pRow.Item("ElementName"), "", False), jHelperMethods.nzStr(pRow.Item("DataType"), "", False), jHelperMethods.nzInt(pRow.Item("ElementPosition"), -1), maxLength, pRequired)
                End If

                If Not IsNothing(newParser) Then
                    retParsers.Add(newParser)
                End If



            End If
        Next
        Return retParsers
    End Function


    ''' <summary>
    ''' The DataSet is loaded once and cached in mConfigDS, and later reads do not touch the file. A
    ''' missing file is created first. A read that throws, or that yields no tables, leads to a
    ''' rebuilt spec. The first load always runs SyncConfigFile, which also rewrites the file.
    ''' </summary>
    Public Property CSVSpecDS() As DataSet
        Get
            If IsNothing(mConfigDS) Then
                If Not IO.File.Exists(SettingsFilePath) Then
                    'create empty spec file
                    CreateNewCSVSpec()
                End If

                Try
                    mConfigDS = New DataSet
                    ' Any exception from ReadXml is swallowed here and handled by the rebuild
                    ' below.
                    mConfigDS.ReadXml(SettingsFilePath)
                Catch ex As Exception
                    mConfigDS = Nothing
                End Try

                If IsNothing(mConfigDS) OrElse mConfigDS.Tables.Count = 0 Then
                    'recreate config file.
                    CreateNewCSVSpec()
                    mConfigDS = New DataSet
                    mConfigDS.ReadXml(SettingsFilePath)
                End If
                'Check to see if there are any new settings and add them
                SyncConfigFile(mConfigDS)

            End If

            Return mConfigDS
        End Get
        Set(value As DataSet)
            mConfigDS = value
        End Set
    End Property

    ''' <summary>
    ''' This writes the cached mConfigDS, so CSVSpecDS must have been read or set first. The schema
    ''' is included so a later ReadXml restores the table layout rather than inferring it.
    ''' </summary>
    Public Sub SaveConfig()
        mConfigDS.WriteXml(SettingsFilePath, XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>
    ''' Adds only the rows that are missing, so running it on every load keeps existing positions
    ''' and settings, and new record properties appear with position -1. It then writes ds to
    ''' SettingsFilePath. Any failure is rethrown as a new Exception that carries only the original
    ''' message.
    ''' </summary>
    Public Sub SyncConfigFile(ByRef ds As DataSet)

        'Add Any Missing Client Setting
        Try

            AddMiscSetting(ds, "UseHeaderRecord", "0")
            AddMiscSetting(ds, "FileMoveSearchPattern", "")
            AddMiscSetting(ds, "FileMoveSourceFolder", "")

            ' Each record type is instantiated only so its TableName and properties can be read by
            ' reflection. This list fixes which tables receive spec rows.
            AddSpecRowsFromObjects(New CSV_Client(""), ds)
            AddSpecRowsFromObjects(New CSV_AnnualReview(""), ds)
            AddSpecRowsFromObjects(New CSV_Appointment(""), ds)
            AddSpecRowsFromObjects(New CSV_Diagnosis(""), ds)
            AddSpecRowsFromObjects(New CSV_Immunization(""), ds)
            AddSpecRowsFromObjects(New CSV_Medication(""), ds)
            AddSpecRowsFromObjects(New CSV_Pregnancy(""), ds)
            AddSpecRowsFromObjects(New CSV_Service(""), ds)
            AddSpecRowsFromObjects(New CSV_Test(""), ds)
            AddSpecRowsFromObjects(New CSV_DrugPayment(""), ds)
            AddSpecRowsFromObjects(New CSV_AdapEnrollmentHistory(""), ds)


            ds.WriteXml(SettingsFilePath, XmlWriteMode.WriteSchema)


        Catch ex As Exception
            Throw New Exception("Error syncing config file: " & ex.Message)

        End Try


    End Sub

    ''' <summary>
    ''' Deletes any existing spec and writes a fresh one with a single table of five basic columns.
    ''' The optional columns (required, DefaultValue, MergeValue, SplitValue and ROIValue) are
    ''' absent.
    ''' </summary>
    Public Sub CreateNewCSVSpec()
        If IO.File.Exists(SettingsFilePath) Then
            IO.File.Delete(SettingsFilePath)
        End If

        Dim ds As New DataSet
        Dim clientTBL As New DataTable("DataElementsConfig")
        clientTBL.Columns.Add("TableName") 'table_name constant value
        clientTBL.Columns.Add("ElementName") 'element name
        clientTBL.Columns.Add("ElementPosition") 'position in csv file
        clientTBL.Columns.Add("DataType")  'data type constant value
        clientTBL.Columns.Add("MaxLength")  'max length constant value

        ds.Tables.Add(clientTBL)

        SyncConfigFile(ds)

        ds.WriteXml(SettingsFilePath, XmlWriteMode.WriteSchema)

    End Sub

    ''' <summary>
    ''' Setting rows fill the five spec columns in order: csv_setting, the setting name, the value
    ''' in ElementPosition, "String", and -1. For example, UseHeaderRecord is stored with value "0".
    ''' </summary>
    Public Sub AddMiscSetting(ByRef ds As DataSet, ByVal pSettingName As String, ByVal pSettingVal As String)

        Dim miscTBL As DataTable = ds.Tables(0)
        If miscTBL.Select("TableName = 'csv_setting' AND ElementName = '" & pSettingName & "'").Length = 0 Then
            miscTBL.Rows.Add(New String() {SETTING_TABLE_NAME, pSettingName, pSettingVal, "String", "-1"})
        End If

    End Sub

    ''' <summary>
    ''' Returns the ElementPosition text of the first matching setting row, or "" when no row
    ''' exists.
    ''' </summary>
    Public Function GetMiscSetting(ByVal pSettingName As String) As String
        Dim retVal As String = ""


        Dim miscRows() As DataRow = Me.CSVSpecDS.Tables(0).Select("TableName = 'csv_setting' AND ElementName = '" & pSettingName & "'")
        If miscRows.Length > 0 Then
            retVal = miscRows(0).Item("ElementPosition").ToString
        End If
        Return retVal

    End Function


    ''' <summary>
    ''' Adds one row per public property of pParser, which must be a CSV_RecordType: its TableName,
    ''' the property name, position -1, the type name of the property's current value, and MaxLength
    ''' -1. Each property must hold a non-Nothing value, and an Integer property holding 0 yields
    ''' "Int32".
    ''' </summary>
    Public Sub AddSpecRowsFromObjects(ByVal pParser As Object, ByRef ds As DataSet)

        Dim NewRows As New List(Of String())
        Dim NPTbl As DataTable = ds.Tables(0)
        Dim aType = pParser.GetType

        For Each pInfo In aType.GetProperties
            NewRows.Add(New String() {(DirectCast(pParser, CSV_RecordType)).TableName, pInfo.Name, "-1", pInfo.GetValue(pParser, Nothing).GetType.Name, "-1"})
        Next

        For Each newRow As String() In NewRows
            'If there is no records in the table for the respective element, add one
            If NPTbl.Select("TableName = '" & newRow(0).ToString & "' AND ElementName = '" & newRow(1).ToString & "'").Length = 0 Then
                NPTbl.Rows.Add(newRow)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns False for an empty string. Any other text must parse as True or False, ignoring case
    ''' and surrounding spaces, or Boolean.Parse throws FormatException.
    ''' </summary>
    Public Function nzBool(ByVal value As String) As Boolean
        If value = "" Then
            Return False
        Else
            Return Boolean.Parse(value)
        End If
    End Function

End Class
