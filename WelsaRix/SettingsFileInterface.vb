' The form edits a folder-based CSV import spec. The constructor makes sure the spec folder and
' its "Sample File" subfolder exist, loads the spec through CSVSettingsManager, and fills the
' search filter, move folder and header box from three csv_setting rows. Choosing a sample file (a
' CSV copied in, or an Excel file split into CSVs on a background worker) reloads the list view.
' Each field of the sample's first record becomes a row, matched by column index to saved
' mappings, and unpositioned "NA" mappings follow. Mappings are edited in the PDIFieldMatcher
' dialog and kept on each item's Tag. On close the form rebuilds the whole spec from its controls
' and saves it.
Imports System.IO
Imports System.ComponentModel

Public Class SettingsFileInterface
    Inherits ScreenGrabForm


    ''' <summary>
    ''' Shown in the destination column of an item that has no mapping; clearing a column mapping
    ''' writes it back.
    ''' </summary>
    Public Const UnmappedLabel As String = "<Double Click To Set>"

    Private mFilepath As String = ""
    ''' <summary>
    ''' Set only outside design mode, which is why FormClosing checks it for Nothing before saving.
    ''' </summary>
    Private mCSM As CSVSettingsManager = Nothing

    ''' <summary>
    ''' CSV files produced from an Excel file by the background worker. Nothing after a parse error,
    ''' which makes tryToGetSampleFile skip the choose-and-copy step.
    ''' </summary>
    Private mParsedFiles As List(Of String)

    ''' <summary>
    ''' The spec folder plus "Sample File". mSampleFileName holds only the file name, and empty
    ''' means no sample: the mapping group is disabled and loadElements does nothing.
    ''' </summary>
    Private mSampleFilePath As String = ""
    Private mSampleFileName As String = ""

    ''' <summary>
    ''' True while a mouse button is held over the list; any ItemCheck raised in that time is
    ''' reverted by listView1_ItemCheck.
    ''' </summary>
    Private inhibitAutoCheck As Boolean
    ''' <summary>
    ''' Last filter text from the matcher dialog, passed back so the next dialog opens with the same
    ''' filter.
    ''' </summary>
    Private mLastFilter As String = ""
    ''' <summary>
    ''' Clones of the column items, one per sample field, handed to the matcher dialog; being
    ''' copies, later edits to the visible items do not change them.
    ''' </summary>
    Private mSourceFileItems As List(Of ListViewItem) = Nothing
    ''' <summary>
    ''' Set while the list holds only part of the spec, so closing does not save it over the file.
    ''' </summary>
    Private mElementsLoadFailed As Boolean = False
    ''' <summary>
    ''' Runs the Excel split off the UI thread while the modal busy window is up.
    ''' </summary>
    Friend WithEvents bgworker As New System.ComponentModel.BackgroundWorker
    Private busyWindow As jBusyWindow

    Public Sub New(ByVal pFilePath As String)
        InitializeComponent()

        If Not Me.DesignMode Then
            mFilepath = pFilePath

            If Not IO.Directory.Exists(mFilepath) Then
                IO.Directory.CreateDirectory(mFilepath)
            End If

            mCSM = New CSVSettingsManager(mFilepath)

            ' Only the first table of the spec data set is read or edited anywhere in the form.
            Dim dt As DataTable = mCSM.CSVSpecDS.Tables(0)

            ' Missing optional columns are added so later lookups by these names find a column;
            ' existing rows hold DBNull in them.
            If Not dt.Columns.Contains("required") Then
                dt.Columns.Add(New DataColumn("required", GetType(Boolean)))
            End If

            If Not dt.Columns.Contains("DefaultValue") Then
                dt.Columns.Add(New DataColumn("DefaultValue", GetType(String)))
            End If

            If Not dt.Columns.Contains("MergeValue") Then
                dt.Columns.Add(New DataColumn("MergeValue", GetType(String)))
            End If
            If Not dt.Columns.Contains("SplitValue") Then
                dt.Columns.Add(New DataColumn("SplitValue", GetType(String)))
            End If
            If Not dt.Columns.Contains("ROIValue") Then
                dt.Columns.Add(New DataColumn("ROIValue", GetType(String)))
            End If

            mSampleFilePath = Path.Combine(mFilepath, "Sample File")
            If Not Directory.Exists(mSampleFilePath) Then
                Directory.CreateDirectory(mSampleFilePath)
            End If

            ' If several CSVs are present, the first one GetFiles returns is used;
            ' ClearOutExtraFiles normally leaves just one.
            Dim files() As String = Directory.GetFiles(mSampleFilePath, "*.csv")
            If files.Length > 0 Then
                mSampleFileName = Path.GetFileName(files(0))
            End If

            ' With a sample file set, this also fills the list view through loadElements.
            SetSampleFileStatus()

            ' Each of these reads throws when its csv_setting row is missing, so the form cannot
            ' be built over a spec without all three.
            txtSearchFilter.Text = searchFilterFromSettings()
            txtMovePath.Text = movePathFromSettings()
            CheckBox1.Checked = usesHeaderFromSettings()

            SetToolTips()
        End If
    End Sub

    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim fb As New FolderBrowserDialog
            fb.SelectedPath = txtMovePath.Text

            If fb.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtMovePath.Text = fb.SelectedPath
            End If
        Catch ex As Exception
            MessageBox.Show("An error occurred trying to set the file move folder: " & ex.Message)
        End Try
    End Sub

    Private Sub SettingsFileInterface_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Settings are saved on every close, unless the sample file failed to load; an error is
            ' shown, but the close goes ahead.
            If Not IsNothing(mCSM) AndAlso Not mElementsLoadFailed Then
                ' The stored spec is replaced, not merged. Rows not present in the list are not
                ' written: cleared (-1) mappings, mappings whose position has no column in the
                ' current sample, and all mappings when no sample file is set.
                mCSM.CSVSpecDS = settingsDataSet()
                mCSM.SaveConfig()
            End If
        Catch ex As Exception
            MessageBox.Show("Error closing form:" & ex.Message)
        End Try
    End Sub

    Private Sub lnkSampleFile_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSampleFile.LinkClicked
        Try
            tryToGetSampleFile()
        Catch ex As Exception
            MessageBox.Show("Error setting template file:" & ex.Message)
        End Try
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            OpenMappingForm()
        Catch ex As Exception
            MessageBox.Show("An error occurred setting the matching PDI Field: " & ex.Message)
        End Try
    End Sub

    Private Sub ClearMappingToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ClearMappingToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 0 Then
            Dim lvi As ListViewItem = ListView1.SelectedItems(0)

            Dim cs As CSVSetting = CType(lvi.Tag, CSVSetting)
            If Not IsNothing(cs) Then
                ' A position of "-1" is filtered out by loadElements, so after saving, a cleared
                ' mapping no longer appears.
                cs.ElementPosition = "-1"
                cs.DefaultValue = ""
                cs.MergeValue = ""
                cs.SplitValue = ""
                cs.ROIValue = ""
            End If

            ' NA rows have no source column, so clearing removes them; column rows stay and show
            ' the unmapped label.
            If lvi.SubItems(1).Text.ToUpper = "NA" Then
                ListView1.Items.Remove(lvi)
            Else
                lvi.SubItems(3).Text = UnmappedLabel
            End If

            ListView1.Refresh()
        End If
    End Sub


    Private Sub listView1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDown
        inhibitAutoCheck = True
    End Sub

    Private Sub listView1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        inhibitAutoCheck = False
    End Sub

    Private Sub listView1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ListView1.ItemCheck
        If inhibitAutoCheck Then
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Private Sub loadElements()
        If mSampleFileName = "" Then
            Exit Sub
        End If

        ' The stream is opened before the Try; the Finally closes the parser that wraps it.
        Dim fs As New FileStream(Path.Combine(mSampleFilePath, mSampleFileName), FileMode.Open)
        Dim parser As New FileIO.TextFieldParser(fs)

        ListView1.Items.Clear()

        Try
            mElementsLoadFailed = False
            Dim dt As DataTable = mCSM.CSVSpecDS.Tables(0)

            ' Excludes the three csv_setting rows and cleared mappings, leaving column mappings
            ' and NA constants.
            Dim mappingRows() As DataRow = dt.Select("TableName <> 'csv_setting' AND ElementPosition <> '-1'")

            mSourceFileItems = New List(Of ListViewItem)

            ' Comment token and delimiter come from app config, with "#" and "," as defaults.
            Dim commentToken As String = ConfigManager.GetConfigValue("CommentToken", "#")
            Dim delimiter As String = ConfigManager.GetConfigValue("FileDelimiter", ",")

            parser.CommentTokens = {commentToken}
            parser.SetDelimiters({delimiter})
            parser.HasFieldsEnclosedInQuotes = True
            ' Only the first non-comment record is read, whatever the header box says. For
            ' "Id,Name,Amount" the positions are 0, 1 and 2, and a mapping row with
            ' ElementPosition "1" shows beside Name.
            If Not parser.EndOfData Then
                Dim headerFields As String() = parser.ReadFields

                For Each field As String In headerFields
                    ' Because the list was just cleared and NA rows are added afterwards, the
                    ' count so far is the zero-based column index.
                    Dim elementPosition As Integer = ListView1.Items.Count

                    Dim dest As String = UnmappedLabel
                    Dim cs As CSVSetting = Nothing

                    ' The first mapping with this position wins. A row that fails to build a
                    ' setting is reported, and the search goes on to the next row.
                    For Each mappingRow As DataRow In mappingRows
                        Try
                            If mappingRow("ElementPosition").ToString = elementPosition.ToString Then
                                cs = New CSVSetting(mappingRow)
                                dest = cs.PDITemplateFieldString
                                Exit For
                            End If
                        Catch ex As Exception
                            MsgBox("Error creating setting: " & ex.Message)
                        End Try
                    Next


                    ' Subitems are the check column (empty text), position, source field text and
                    ' destination.
                    Dim lvi As New ListViewItem(New String() {"", elementPosition, field, dest})

                    lvi.Tag = cs
                    ' The Required box shows the mapping's saved value; addPDIMappingRows saves it back.
                    lvi.Checked = Not IsNothing(cs) AndAlso cs.Required

                    ListView1.Items.Add(lvi)
                    mSourceFileItems.Add(lvi.Clone())
                Next
            End If

            ' Rows whose position is "NA" are appended after all column rows and are not included
            ' in mSourceFileItems.
            For Each mappingRow As DataRow In mappingRows
                If mappingRow("ElementPosition").ToString.ToUpper = "NA" Then
                    Dim cs As New CSVSetting(mappingRow)

                    Dim lvi As New ListViewItem(New String() {"", "NA", "NA", cs.PDITemplateFieldString})
                    lvi.Tag = cs
                    lvi.Checked = cs.Required
                    ListView1.Items.Add(lvi)
                End If
            Next

        Catch ex As Exception
            ' Keeps FormClosing from saving the partly filled list over the spec.
            mElementsLoadFailed = True
            MsgBox("Error loading elements: " & ex.Message)
        Finally
            fs.Flush()
            parser.Close()
        End Try
    End Sub

    Public Sub SetToolTips()

        Dim toolTipText As String = "Moves files that have this search string in the file name. Wildcards (*) are allowed."
        toolTipText &= vbCrLf
        toolTipText &= " For example, using *client* moves any file with 'client' anywhere in the file name, while client* moves only files that begin with 'client'. "

        Me.GetToolTip.SetToolTip(Me.txtSearchFilter, toolTipText)
        Me.GetToolTip.SetToolTip(Me.Label1, toolTipText)
        Me.GetToolTip.SetToolTip(Me.CheckBox1, "Check if the first line of this file is a header record")
        Me.GetToolTip.SetToolTip(Me.lnkSampleFile, "Click to set template file")
    End Sub

    ''' <summary>
    ''' csv_setting values are kept in the ElementPosition column; an empty search pattern becomes
    ''' "*.*".
    ''' </summary>
    Private Function searchFilterFromSettings() As String
        Dim foundRows() As DataRow = mCSM.CSVSpecDS.Tables(0).Select("ElementName = 'FileMoveSearchPattern'")
        If foundRows.Length = 0 Then
            Throw New Exception("Settings file is in an invalid format.")
        Else
            Dim result As String = nzStr(foundRows(0)("ElementPosition"))
            If result = "" Then
                result = "*.*"
            End If
            Return result
        End If
    End Function

    Private Function movePathFromSettings() As String
        Dim foundRows() As DataRow = mCSM.CSVSpecDS.Tables(0).Select("ElementName = 'FileMoveSourceFolder'")
        If foundRows.Length = 0 Then
            Throw New Exception("Settings file is in an invalid format.")
        Else
            Return nzStr(foundRows(0)("ElementPosition"))
        End If
    End Function

    Private Function usesHeaderFromSettings() As Boolean
        Dim foundRows() As DataRow = mCSM.CSVSpecDS.Tables(0).Select("ElementName = 'UseHeaderRecord'")
        If foundRows.Length = 0 Then
            Throw New Exception("Settings file is in an invalid format.")
        Else
            ' Only the exact text "1" means true; addCSVSettingRows writes "1" or "0".
            If nzStr(foundRows(0)("ElementPosition")) = "1" Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Private Sub tryToGetSampleFile()

        Dim ofd As New OpenFileDialog
        ofd.Filter = "CSV Files |*.csv|Excel files |*.xls*|All files |*.*"

        If ofd.ShowDialog = Windows.Forms.DialogResult.OK _
            AndAlso ofd.FileName <> "" Then

            ' Extensions are compared case-insensitively. A file picked under "All files" that is
            ' neither .csv, .xls nor .xlsx is ignored.
            If ofd.FileName.ToUpper.EndsWith(".CSV") Then
                mSampleFileName = Path.GetFileName(ofd.FileName)
                ' Overwrites any sample with the same name, then ClearOutExtraFiles removes the
                ' other CSVs so the folder holds only this one.
                System.IO.File.Copy(ofd.FileName, Path.Combine(mSampleFilePath, mSampleFileName), True)

                ClearOutExtraFiles(mSampleFilePath, mSampleFileName)

                SetSampleFileStatus()

            ElseIf ofd.FileName.ToUpper.EndsWith(".XLS") _
                OrElse ofd.FileName.ToUpper.EndsWith(".XLSX") Then
                ' The worker starts before the modal busy window opens. ShowDialog returns only
                ' when RunWorkerCompleted closes it, so mParsedFiles is read after the worker has
                ' finished.
                bgworker.RunWorkerAsync(ofd.FileName)
                busyWindow = New jBusyWindow("Parsing Excel file")
                busyWindow.ShowDialog()

                If Not IsNothing(mParsedFiles) Then

                    Dim ChooseWhich As New OpenFileDialog
                    ChooseWhich.Filter = "CSV Files |*.csv"
                    ChooseWhich.Title = "Choose a template file"
                    ChooseWhich.InitialDirectory = Path.GetDirectoryName(mParsedFiles(0))
                    ChooseWhich.Multiselect = False

                    If ChooseWhich.ShowDialog() = Windows.Forms.DialogResult.OK _
                    AndAlso ChooseWhich.FileName <> "" Then
                        Dim fn As String = Path.Combine(mSampleFilePath, Path.GetFileName(ChooseWhich.FileName))
                        File.Copy(ChooseWhich.FileName, fn, True)

                        mSampleFileName = Path.GetFileName(fn)

                        ClearOutExtraFiles(mSampleFilePath, Path.GetFileName(ChooseWhich.FileName))
                    End If

                    ' All parsed files are deleted whether or not one was chosen; a chosen file
                    ' was copied into the sample folder first.
                    For Each s As String In mParsedFiles
                        File.Delete(s)
                    Next
                    ' The header box is forced on for any sample that comes from an Excel file.
                    Me.CheckBox1.Checked = True

                    ' Runs even if the choice was cancelled, which reloads the list from the
                    ' stored spec.
                    SetSampleFileStatus()
                End If

            End If

        End If
    End Sub

    Public Sub SetSampleFileStatus()
        If mSampleFileName = "" Then
            Me.SetError(Me.lnkSampleFile, "Sample File is not set. You must select one to process files.")
            Me.lblTemplateFileName.Text = "No sample file"
            Me.GroupBox2.Enabled = False
        Else
            Me.lblTemplateFileName.Text = mSampleFileName
            Me.GroupBox2.Enabled = True
            ' Places the link 4 pixels to the right of the label's current width.
            Me.lnkSampleFile.Left = lblTemplateFileName.Left + lblTemplateFileName.Width + 4
            Me.SetError(Me.lnkSampleFile, "")
            ' The list is rebuilt from mCSM's spec, which changes only on close, so mapping edits
            ' made since the form opened are lost on each reload.
            loadElements()
        End If
    End Sub

    ''' <summary>
    ''' Deletes only .csv files whose name differs from fileToKeep, comparing case-insensitively;
    ''' files with other extensions stay.
    ''' </summary>
    Public Sub ClearOutExtraFiles(ByVal directoryPath As String, ByVal fileToKeep As String)
        For Each f As String In IO.Directory.GetFiles(directoryPath)
            If ((IO.Path.GetFileName(f).ToUpper <> fileToKeep.ToUpper) AndAlso _
                (Path.GetExtension(f).ToUpper = ".CSV")) Then
                IO.File.Delete(f)
            End If
        Next
    End Sub

    ''' <summary>
    ''' If HandleExcelFile throws, mParsedFiles is cleared and the message is shown here.
    ''' </summary>
    Private Sub bgworker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgworker.DoWork
        ' Runs on the worker thread; Nothing in mParsedFiles is the failure signal read by
        ' tryToGetSampleFile.
        Try
            mParsedFiles = mainFileProcessor.instance.HandleExcelFile(CStr(e.Argument))
        Catch ex As Exception
            mParsedFiles = Nothing
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error parsing file")
        End Try
    End Sub

    Private Sub bgworker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgworker.RunWorkerCompleted
        If Not IsNothing(busyWindow) Then
            ' Closing the busy window lets tryToGetSampleFile continue past ShowDialog.
            busyWindow.Close()
        End If
    End Sub


#Region "to be like the binding table format"

    ''' <summary>
    ''' Builds a fresh table with the spec's columns: the three csv_setting rows first, then one row
    ''' per tagged list item in list order.
    ''' </summary>
    Private Function settingsDataSet() As DataSet
        Dim dt As New DataTable("DataElementsConfig")

        dt.Columns.Add(New DataColumn("TableName"))
        dt.Columns.Add(New DataColumn("ElementName"))
        dt.Columns.Add(New DataColumn("ElementPosition"))
        dt.Columns.Add(New DataColumn("DataType"))
        dt.Columns.Add(New DataColumn("MaxLength"))
        dt.Columns.Add(New DataColumn("required", GetType(Boolean)))
        dt.Columns.Add(New DataColumn("DefaultValue"))
        dt.Columns.Add(New DataColumn("MergeValue"))
        dt.Columns.Add(New DataColumn("SplitValue"))
        dt.Columns.Add(New DataColumn("ROIValue"))

        addCSVSettingRows(dt)
        addPDIMappingRows(dt)

        Dim ds As New DataSet
        ds.Tables.Add(dt)

        Return ds
    End Function


    Private Sub addPDIMappingRows(ByVal table As DataTable)
        For Each lvi As ListViewItem In ListView1.Items
            ' Untagged items are unmapped columns, so they produce no row.
            If Not IsNothing(lvi.Tag) Then
                Dim r As DataRow = table.NewRow()

                Dim cs As CSVSetting = CType(lvi.Tag, CSVSetting)

                r("TableName") = cs.TableName
                r("ElementName") = cs.ElementName
                r("ElementPosition") = cs.ElementPosition
                r("DataType") = cs.DataType
                r("MaxLength") = cs.MaxLength
                ' The check box decides "required", not the setting's own flag; the "True"/"False"
                ' text is stored in a Boolean column.
                r("required") = lvi.Checked.ToString
                r("DefaultValue") = cs.DefaultValue
                r("MergeValue") = cs.MergeValue
                r("SplitValue") = cs.SplitValue
                r("ROIValue") = cs.ROIValue

                table.Rows.Add(r)
            End If
        Next
    End Sub

    Private Sub addCSVSettingRows(ByVal table As DataTable)
        Dim r As DataRow

        r = table.NewRow

        r("TableName") = "csv_setting"
        r("ElementName") = "UseHeaderRecord"
        ' A checked box gives "1", which usesHeaderFromSettings reads back as True.
        Dim useHeader As String = "0"
        If CheckBox1.Checked = True Then
            useHeader = "1"
        End If
        r("ElementPosition") = useHeader
        r("DataType") = "String"
        r("MaxLength") = -1

        table.Rows.Add(r)

        r = table.NewRow

        r("TableName") = "csv_setting"
        r("ElementName") = "FileMoveSearchPattern"
        r("ElementPosition") = Me.txtSearchFilter.Text
        r("DataType") = "String"
        r("MaxLength") = -1

        table.Rows.Add(r)

        r = table.NewRow

        r("TableName") = "csv_setting"
        r("ElementName") = "FileMoveSourceFolder"
        r("ElementPosition") = Me.txtMovePath.Text
        r("DataType") = "String"
        r("MaxLength") = -1

        table.Rows.Add(r)
    End Sub

#End Region

    Private Function nzStr(ByVal value As Object) As String
        ' Both Nothing and DBNull become an empty string; everything else uses ToString.
        If IsNothing(value) OrElse (value Is DBNull.Value) Then
            Return ""
        Else
            Return value.ToString
        End If
    End Function

    Private Function nzBool(ByVal value As Object) As Boolean
        ' Only a boxed Boolean yields its value; a string such as "True", DBNull or Nothing all
        ' give False.
        If TypeOf (value) Is Boolean Then
            Return CBool(value)
        Else
            Return False
        End If
    End Function

    Private Sub AddDefaultValueMapToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles AddDefaultValueMapToolStripMenuItem.Click
        Try
            OpenMappingForm()
        Catch ex As Exception
            MsgBox("Error adding default value map: " & ex.Message)
        End Try
    End Sub

    Public Sub OpenMappingForm()
        Dim lvi As ListViewItem = Nothing
        Dim matchForm As PDIFieldMatcher
        ' With exactly one item selected, the dialog edits that item's mapping. With none or
        ' several selected, it creates a new constant mapping at position "NA".
        If ListView1.SelectedItems.Count = 1 Then
            lvi = ListView1.SelectedItems(0)

            matchForm = New PDIFieldMatcher(lvi.SubItems(1).Text, lvi.SubItems(2).Text, CType(lvi.Tag, CSVSetting), mLastFilter, mSourceFileItems)
        Else
            matchForm = New PDIFieldMatcher("NA", "NA", Nothing, mLastFilter, mSourceFileItems)
            matchForm.FieldMatchType = PDIFieldMatcher.FieldMatchType_.Constant
        End If

        If matchForm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            ' The filter is remembered only when the dialog ends with OK.
            mLastFilter = matchForm.txtFilterText.Text
            Dim setting As CSVSetting = matchForm.PDIFieldMatchDetail

            If IsNothing(lvi) Then
                ' A new item shows "NA" as its field for an NA position, otherwise the setting's
                ' ElementName.
                Dim parms() = New String() {"", setting.ElementPosition, IIf(setting.ElementPosition = "NA", "NA", setting.ElementName), setting.PDITemplateFieldString}
                lvi = New ListViewItem(parms)
                lvi.Tag = setting
                ListView1.Items.Add(lvi)
            End If


            ' The Tag is replaced for existing items as well. Only the destination text is
            ' refreshed, so the position and field columns keep their old text.
            lvi.Tag = setting
            lvi.SubItems(3).Text = setting.PDITemplateFieldString

            ListView1.Refresh()
        End If
    End Sub

    Private Sub ROIMatchingFieldToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs)
    End Sub
End Class
