''' <summary>
''' A dialog for mapping one source-file field, identified by its position and header value, to a
''' column of the PDI template database; the result is returned as a CSVSetting. On load it reads
''' the column schema of PDITemplate.mdb and fills ListView1 with the usable columns, narrowed by
''' the filter words. If the caller passed a setting, the dialog reselects that setting's field and
''' match type. The match type combo decides which extra inputs appear: a constant, an ordered merge
''' list of source positions, a delimiter with a list of PDI fields to split into, or a report
''' field. SaveAndClose checks the inputs for the chosen type, builds a new setting, sets
''' DialogResult to OK and closes. The escape link closes with Cancel instead.
''' </summary>
Public Class PDIFieldMatcher
    ''' <summary>
    ''' Built on first use by excludedTableNames and compared against upper-cased table names, so
    ''' its entries are kept in upper case.
    ''' </summary>
    Private mExcludedTableNames As List(Of String)
    ''' <summary>
    ''' Column schema rows read in Load. While it is Nothing, loadAvailableList leaves the list
    ''' empty.
    ''' </summary>
    Private mPDISchema As DataTable
    ''' <summary>
    ''' Filter words supplied by the caller. They are copied into txtFilterText on load, which
    ''' triggers the first filtered reload.
    ''' </summary>
    Private mFilterText As String = ""
    ''' <summary>
    ''' This same instance is the ListView1 sorter, so ListView1_ColumnClick changes the sort by
    ''' changing its column and direction.
    ''' </summary>
    Private mComparer As New itemComparer(0) 'Sorts ascending on the 1st column

    ''' <summary>
    ''' The caller's position and header are kept here so that switching back to Standard, Split or
    ''' ROIMatch can restore them after Constant or Merge has shown "NA".
    ''' </summary>
    Private mOriginalPosition As String = ""
    Private mOriginalValue As String = ""
    ''' <summary>
    ''' The source-file rows, passed unchanged to SourceFieldSelector when the merge list is edited.
    ''' </summary>
    Private mSourceFileItems As List(Of ListViewItem) = Nothing

    ''' <summary>
    ''' The setting being edited, or Nothing for a new mapping. Load uses it to prefill the dialog,
    ''' and SaveAndClose replaces it with a new object.
    ''' </summary>
    Private mPDIFieldMatchDetail As CSVSetting = Nothing

    Public Sub New(ByVal pSourcePosition As String, ByVal pSourceValue As String, ByVal pPDIFieldMatchDetail As CSVSetting, ByVal filterText As String, ByVal pSourceFileItems As List(Of ListViewItem))
        InitializeComponent()

        mOriginalPosition = pSourcePosition
        mOriginalValue = pSourceValue
        txtPosition.Text = pSourcePosition
        txtHeader.Text = pSourceValue
        mPDIFieldMatchDetail = pPDIFieldMatchDetail
        mFilterText = filterText
        mSourceFileItems = pSourceFileItems

        ' The combo must hold its items before Load assigns FieldMatchType, because the setter
        ' selects by index.
        LoadMatchTypeCombo()

        ListView1.ListViewItemSorter = mComparer

        ' SourceFieldSelected is a shared event, so it keeps a reference to this form until
        ' RemoveHandler runs, which it does when the form closes, however it is closed.
        AddHandler SourceFieldSelector.SourceFieldSelected, AddressOf AddRemoveSourceField
    End Sub

    Private Sub PDIFieldMatcher_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler SourceFieldSelector.SourceFieldSelected, AddressOf AddRemoveSourceField
    End Sub

    ''' <summary>
    ''' The caller reads this after a DialogResult of OK to get the saved mapping.
    ''' </summary>
    Public Property PDIFieldMatchDetail() As CSVSetting
        Get
            Return mPDIFieldMatchDetail
        End Get
        Set(ByVal value As CSVSetting)
            mPDIFieldMatchDetail = value
        End Set
    End Property
    ''' <summary>
    ''' The member order must match the strings in LoadMatchTypeCombo, because the enum values are
    ''' used directly as combo indexes.
    ''' </summary>
    Public Enum FieldMatchType_
        Standard
        Constant
        Merge
        Split
        ROIMatch
    End Enum

    Public Property FieldMatchType() As FieldMatchType_
        Get
            ' The combo items from LoadMatchTypeCombo are in the same order as FieldMatchType_, so
            ' a selected index equals the enum value. An index of -1 (nothing selected) falls to
            ' Case Else and reads as Standard.
            Select Case cmbMatchType.SelectedIndex
                Case FieldMatchType_.Constant
                    Return FieldMatchType_.Constant
                Case FieldMatchType_.Merge
                    Return FieldMatchType_.Merge
                Case FieldMatchType_.Split
                    Return FieldMatchType_.Split
                Case FieldMatchType_.ROIMatch
                    Return FieldMatchType_.ROIMatch
                Case Else
                    Return FieldMatchType_.Standard
            End Select
        End Get
        Set(ByVal value As FieldMatchType_)
            ' Assigning SelectedIndex raises cmbMatchType_SelectedIndexChanged, so setting this
            ' property also rearranges the visible inputs.
            Select Case value
                Case FieldMatchType_.Constant
                    cmbMatchType.SelectedIndex = FieldMatchType_.Constant
                Case FieldMatchType_.Merge
                    cmbMatchType.SelectedIndex = FieldMatchType_.Merge
                Case FieldMatchType_.Split
                    cmbMatchType.SelectedIndex = FieldMatchType_.Split
                Case FieldMatchType_.ROIMatch
                    cmbMatchType.SelectedIndex = FieldMatchType_.ROIMatch
                Case Else
                    cmbMatchType.SelectedIndex = FieldMatchType_.Standard
            End Select
        End Set
    End Property
    ''' <summary>
    ''' The getter trims the textbox and writes the trimmed text back. A blank box yields ",". For
    ''' example, "  ; " returns ";" and leaves ";" in the box.
    ''' </summary>
    Public Property Delimiter() As String
        Get
            txtDelimiter.Text = txtDelimiter.Text.Trim
            If txtDelimiter.Text = "" Then
                Return ","
            Else
                Return txtDelimiter.Text
            End If
        End Get
        Set(ByVal value As String)
            txtDelimiter.Text = value
        End Set
    End Property
    Private Sub PDIFieldMatcher_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' The schema comes from PDITemplate.mdb in the application startup folder and is
            ' re-read every time the form loads.
            Dim aDBManager As New TDI_AccessDBManager(System.IO.Path.Combine(Application.StartupPath, "PDITemplate.mdb"))
            mPDISchema = aDBManager.getColumnSchema
            loadAvailableList()
            ' Assigning the text raises txtFilterText_TextChanged, which rebuilds the list with
            ' the filter applied. As a result, the selectValue calls below search only the rows
            ' that pass the filter.
            txtFilterText.Text = mFilterText

            If IsNothing(PDIFieldMatchDetail) Then
                txtFilterText.Text = mFilterText
                txtFilterText.Focus()
            Else
                ' The stored values are checked in the order DefaultValue, SplitValue, MergeValue,
                ' ROIValue, and the first non-empty one decides the type. SaveAndClose leaves all
                ' but one of them empty. In each branch the type is set before the text, so the
                ' layout switch runs first.
                If PDIFieldMatchDetail.DefaultValue <> "" Then
                    'Populate constant field.  Select line associated with this item
                    FieldMatchType = FieldMatchType_.Constant
                    txtDefaultValue.Text = PDIFieldMatchDetail.DefaultValue
                    selectValue(PDIFieldMatchDetail.TableName, PDIFieldMatchDetail.ElementName)
                    ListView1.Focus()
                ElseIf PDIFieldMatchDetail.SplitValue <> "" Then
                    'Populate Split Fields.  Select line associated with this item

                    FieldMatchType = FieldMatchType_.Split
                    ' SplitValue has the form "delimiter^fields", as written by SaveAndClose. For
                    ' example, ";^A;B" gives the delimiter ";" and the text "A;B". If the value
                    ' splits into more than two parts, neither branch matches and both boxes are
                    ' left as they were.
                    Dim splitValues() As String = PDIFieldMatchDetail.SplitValue.Split("^"c)
                    If splitValues.Length = 1 Then
                        'delimiter has not been specified
                        txtDelimiter.Text = ","
                        txtDefaultValue.Text = splitValues(0)
                    ElseIf splitValues.Length = 2 Then
                        txtDelimiter.Text = splitValues(0)
                        txtDefaultValue.Text = splitValues(1)
                    End If

                    ' When a matching row is found, selectValue also stores it in
                    ' txtDefaultValue.Tag, which Split saving and the same-table check depend on.
                    selectValue(PDIFieldMatchDetail.TableName, PDIFieldMatchDetail.ElementName)
                    ' A field hidden by the filter is not selected, so Tag is taken from the setting.
                    If IsNothing(txtDefaultValue.Tag) Then txtDefaultValue.Tag = New ListViewItem(New String() {PDIFieldMatchDetail.TableName, PDIFieldMatchDetail.ElementName, PDIFieldMatchDetail.DataType, PDIFieldMatchDetail.MaxLength})
                    ListView1.Focus()
                ElseIf PDIFieldMatchDetail.MergeValue <> "" Then
                    'Populate merge values.  Select line associated with this item
                    FieldMatchType = FieldMatchType_.Merge
                    txtDefaultValue.Text = PDIFieldMatchDetail.MergeValue
                    selectValue(PDIFieldMatchDetail.TableName, PDIFieldMatchDetail.ElementName)
                    ListView1.Focus()
                ElseIf PDIFieldMatchDetail.ROIValue <> "" Then
                    FieldMatchType = FieldMatchType_.ROIMatch
                    txtDefaultValue.Text = PDIFieldMatchDetail.ROIValue
                    selectValue(PDIFieldMatchDetail.TableName, PDIFieldMatchDetail.ElementName)
                    ListView1.Focus()
                Else
                    'Use standard match.
                End If
            End If

            ' This applies when no stored value chose a type and nothing is selected, so the
            ' Standard layout is still applied.
            If cmbMatchType.SelectedIndex = -1 Then cmbMatchType.SelectedIndex = FieldMatchType_.Standard
        Catch ex As Exception
            ' Any load failure is only reported. The form stays open with whatever was loaded up
            ' to that point.
            MessageBox.Show("Error loading form: " & ex.Message)
        End Try
    End Sub

    Private Sub cmbMatchType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbMatchType.SelectedIndexChanged
        Try
            ' An index of -1 means no type, so the layout is left unchanged.
            If cmbMatchType.SelectedIndex <> -1 Then
                Select Case FieldMatchType
                    Case FieldMatchType_.Standard
                        ' Only Standard clears the value box. The other types keep its text when
                        ' switching between them, so text typed for Constant is still there after
                        ' switching to ROIMatch.
                        txtDefaultValue.Text = ""
                        txtDefaultValue.Visible = False
                        lblDefaultValue.Visible = False

                        lnkEditFields.Visible = False
                        txtDelimiter.Visible = False
                        lblDelimiter.Visible = False

                        txtPosition.Text = mOriginalPosition
                        txtHeader.Text = mOriginalValue
                        txtFilterText.Enabled = True
                        ListView1.Enabled = True
                    Case FieldMatchType_.Constant
                        'Show the default value text field tab
                        lblDefaultValue.Visible = True
                        lblDefaultValue.Text = "Value:"
                        txtDefaultValue.Visible = True
                        txtDefaultValue.ReadOnly = False

                        lnkEditFields.Visible = False
                        ShowHideDelimiterField(False)

                        ' Constant and Merge show "NA" for the position, which matches the "NA"
                        ' position that SaveAndClose stores for them.
                        txtPosition.Text = "NA"
                        txtHeader.Text = "NA"
                        txtHeader.Text = mOriginalValue
                        txtFilterText.Enabled = True
                        ListView1.Enabled = True
                    Case FieldMatchType_.Merge
                        'Show the a read-only merge field text textbox
                        lblDefaultValue.Visible = True
                        lblDefaultValue.Text = "Source fields to merge (in order):"
                        txtDefaultValue.Visible = True
                        txtDefaultValue.ReadOnly = True

                        'Show the "Edit Source Fields" link
                        lnkEditFields.Visible = True
                        ShowHideDelimiterField(False)

                        txtPosition.Text = "NA"
                        txtHeader.Text = "NA"
                        txtHeader.Text = mOriginalValue
                        txtFilterText.Enabled = True
                        ListView1.Enabled = True
                    Case FieldMatchType_.Split
                        'Show the default value text field tab
                        lblDefaultValue.Visible = True
                        lblDefaultValue.Text = "PDI fields to be populated (in order):"
                        txtDefaultValue.Visible = True
                        txtDefaultValue.ReadOnly = True

                        lnkEditFields.Visible = False
                        ' Split is the only type that shows the delimiter box. That call also
                        ' narrows and shifts the value box to make room for it.
                        ShowHideDelimiterField(True)

                        txtPosition.Text = mOriginalPosition
                        txtHeader.Text = mOriginalValue
                        txtFilterText.Enabled = True
                        ListView1.Enabled = True
                    Case FieldMatchType_.ROIMatch
                        'Show the default value text field tab
                        lblDefaultValue.Visible = True
                        lblDefaultValue.Text = "Report field:"
                        txtDefaultValue.Visible = True
                        txtDefaultValue.ReadOnly = False

                        lnkEditFields.Visible = False
                        ShowHideDelimiterField(False)

                        txtPosition.Text = mOriginalPosition
                        txtHeader.Text = mOriginalValue
                        txtFilterText.Enabled = True
                        ListView1.Enabled = True
                End Select
            End If
        Catch ex As Exception
            MessageBox.Show("Error in SelectedIndexChanged: " & ex.Message)
        End Try
    End Sub

    Private Sub lnkEsc_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEsc.LinkClicked
        Try
            ' The handler is removed here as well as in FormClosed, so this form stops receiving
            ' SourceFieldSelected before it closes.
            RemoveHandler SourceFieldSelector.SourceFieldSelected, AddressOf AddRemoveSourceField

            DialogResult = DialogResult.Cancel
            Close()
        Catch ex As Exception
            MessageBox.Show("Error closing form: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the column already being sorted reverses the direction, and clicking another column
    ''' sorts it ascending. For example, clicking column 2 twice ends with a descending sort on
    ''' column 2.
    ''' </summary>
    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick
        Try
            If mComparer.column = e.Column Then
                If mComparer.sortAsc Then
                    mComparer.sortAsc = False
                Else
                    mComparer.sortAsc = True
                End If
            Else
                mComparer.column = e.Column
                mComparer.sortAsc = True
            End If
            ListView1.Sort()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            SaveAndClose()
        Catch ex As Exception
            MessageBox.Show("Error saving setting: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click saves at once for Standard and toggles the field for Split. For the other
    ''' types it only selects the row, and saving happens through Button1.
    ''' </summary>
    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Try
            If ListView1.SelectedItems.Count > 0 Then
                If FieldMatchType = FieldMatchType_.Standard Then
                    SaveAndClose()
                ElseIf FieldMatchType = FieldMatchType_.Split Then
                    txtDelimiter.Text = txtDelimiter.Text.Trim
                    If txtDelimiter.Text = "" Then
                        MsgBox("A delimiter must first be specified")
                        txtDelimiter.Focus()
                        Exit Sub
                    End If
                    ' The split list stores the element name from column 1. The whole row is also
                    ' passed so AddFieldToTextbox can check its table and data type.
                    Dim fieldText As String = ListView1.SelectedItems(0).SubItems(1).Text
                    Dim lvi As ListViewItem = ListView1.SelectedItems(0)

                    ' This toggles a field. If it is one of the delimited fields in the text it is
                    ' removed, otherwise it is added.
                    If (Delimiter & txtDefaultValue.Text & Delimiter).Contains(Delimiter & fieldText & Delimiter) Then
                        RemoveFieldFromTextbox(fieldText)
                    Else
                        AddFieldToTextbox(fieldText, lvi)
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("An error occurred selecting the item: " & ex.Message)
        End Try
    End Sub

    Private Sub txtFilterText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilterText.TextChanged
        Try
            ' Every change rebuilds the whole list from the schema, which also clears the current
            ' selection.
            loadAvailableList()
        Catch ex As Exception
            MessageBox.Show("An error occurred filtering the list of available fields: " & ex.Message)
        End Try
    End Sub

    Private Sub txtDefaultValue_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDefaultValue.MouseClick
        Try
            If FieldMatchType = FieldMatchType_.Merge Then
            ElseIf FieldMatchType = FieldMatchType_.Split Then
                MsgBox("Double-click a field from the list to add or remove it")
            End If
        Catch ex As Exception
            MessageBox.Show("Error in txtDefaultValue.MouseClick: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' While the selector is open as a modal dialog, each field picked in it reaches
    ''' AddRemoveSourceField through the shared SourceFieldSelected event. The selector is placed
    ''' relative to this form's Button1 and lnkEditFields.
    ''' </summary>
    Private Sub lnkEditFields_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkEditFields.LinkClicked
        Try
            Dim selector As New SourceFieldSelector(mSourceFileItems)
            selector.Location = New Point(Me.Location.X + Me.Button1.Left, Me.Location.Y + Me.lnkEditFields.Top)
            selector.ShowDialog()
            selector.Dispose()
        Catch ex As Exception
            MessageBox.Show("Error opening Edit form " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles a source position in the comma-separated merge list. With "3, 5", the position "5"
    ''' leaves "3", and "7" gives "3, 5, 7". An empty list simply becomes the position itself.
    ''' </summary>
    Public Sub AddRemoveSourceField(ByVal position As String)
        Try
            If txtDefaultValue.Text = "" Then
                txtDefaultValue.Text = position
            Else
                Dim list As String = ""
                For Each element As String In txtDefaultValue.Text.Split(","c)
                    If element.Trim = position Then
                        'Skip adding this value to the final listing (effectively removing it)'
                    Else
                        If list = "" Then
                            list = element.Trim
                        Else
                            list &= ", " & element.Trim
                        End If
                    End If
                Next
                ' Nothing was removed only when the rebuilt list, joined with ", ", equals the
                ' original text. In that case the position is appended instead.
                If list = txtDefaultValue.Text Then
                    'No elements were removed from the original string.  That means that the selected field passed here should 
                    'be added. SO add it'
                    list = txtDefaultValue.Text.Trim & ", " & position
                End If
                txtDefaultValue.Text = list
            End If
        Catch ex As Exception
            MessageBox.Show("Error in Adding or Removing SourceField " & ex.Message)
        End Try
    End Sub
    Public Sub LoadMatchTypeCombo()
        ' The order of these strings must follow FieldMatchType_, because the two are matched by
        ' index.
        cmbMatchType.DataSource = New String() {"Standard Match", "Constant Value", "Merge Values", "Split Values", "Filter Matching Field"}
    End Sub

    ''' <summary>
    ''' When the delimiter box is shown, the value label and box start 8 pixels right of it.
    ''' Otherwise they start 8 pixels right of the combo. In both cases the value box ends 20 pixels
    ''' short of Button1.
    ''' </summary>
    Public Sub ShowHideDelimiterField(ByVal trueToShow As Boolean)
        If trueToShow Then
            lblDefaultValue.Left = txtDelimiter.Right + 8
            txtDefaultValue.Left = txtDelimiter.Right + 8
            txtDefaultValue.Width = Button1.Left - txtDelimiter.Right - 20

            txtDelimiter.Visible = True
            lblDelimiter.Visible = True
        Else
            lblDefaultValue.Left = cmbMatchType.Right + 8
            txtDefaultValue.Left = cmbMatchType.Right + 8
            txtDefaultValue.Width = Button1.Left - cmbMatchType.Right - 20

            txtDelimiter.Visible = False
            lblDelimiter.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The first field added becomes the anchor stored in Tag. Every later field must share the
    ''' anchor's table (column 0) and data type (column 2), and is then appended after Delimiter.
    ''' For example, "A" followed by "B" with ";" gives "A;B".
    ''' </summary>
    Public Sub AddFieldToTextbox(ByVal fieldText As String, ByVal lvi As ListViewItem)
        If txtDefaultValue.Text.Trim = "" Then
            txtDefaultValue.Text = fieldText
            txtDefaultValue.Tag = lvi
        Else
            ' Tag may have been set by selectValue or by Load rather than by an earlier add, and
            ' the checks compare against whichever row it holds.
            If lvi.SubItems(0).Text <> CType(txtDefaultValue.Tag, ListViewItem).SubItems(0).Text Then
                MsgBox("All fields must be from the same table")
                Exit Sub
            End If
            If lvi.SubItems(2).Text <> CType(txtDefaultValue.Tag, ListViewItem).SubItems(2).Text Then
                MsgBox("All fields must have the same data type")
                Exit Sub
            End If

            txtDefaultValue.Text = txtDefaultValue.Text.Trim & Delimiter & fieldText
        End If
    End Sub

    Public Sub RemoveFieldFromTextbox(ByVal fieldText As String)
        ' When the only entry is removed, Tag is cleared so the next field added becomes the new
        ' anchor. When other entries remain, Tag is left as it is.
        If txtDefaultValue.Text.Trim = fieldText Then
            txtDefaultValue.Text = ""
            txtDefaultValue.Tag = Nothing
        Else
            Dim txt As String = ""
            ' The text is split on the whole delimiter, which may have several characters.
            For Each itm As String In jHelperMethods.Split(txtDefaultValue.Text, Delimiter)
                If itm.Trim <> fieldText Then
                    If txt = "" Then
                        txt = itm.Trim
                    Else
                        txt &= Delimiter & itm.Trim
                    End If
                End If
            Next
            txtDefaultValue.Text = txt
        End If
    End Sub
    ''' <summary>
    ''' Each type checks its own inputs. A failed check shows a message and returns without closing.
    ''' A successful save fills only the value field for the chosen type and leaves the others "",
    ''' which is the state Load's branch order expects.
    ''' </summary>
    Public Sub SaveAndClose()
        Dim pdiTable As String = ""
        Dim pdiElement As String = ""
        Dim pdiPosition As String = ""
        Dim pdiDataType As String = ""
        Dim pdiMaxColLength As String = ""
        Dim defaultValue As String = ""
        Dim mergeValue As String = ""
        Dim splitValue As String = ""
        Dim ROIValue As String = ""

        Select Case FieldMatchType
            Case FieldMatchType_.Standard
                If ListView1.SelectedItems.Count = 0 Then
                    MsgBox("Select a PDI template field")
                    Exit Sub
                Else
                    pdiTable = ListView1.SelectedItems(0).SubItems(0).Text
                    pdiElement = ListView1.SelectedItems(0).SubItems(1).Text
                    pdiPosition = txtPosition.Text
                    pdiDataType = ListView1.SelectedItems(0).SubItems(2).Text
                    pdiMaxColLength = ListView1.SelectedItems(0).SubItems(3).Text
                End If
            Case FieldMatchType_.Constant
                'get the default value, first check that it's not blank
                If txtDefaultValue.Text = "" Then
                    MsgBox("Enter a Default Value")
                    txtDefaultValue.Focus()
                    Exit Sub
                End If

                If ListView1.SelectedItems.Count = 0 Then
                    MsgBox("Select a PDI template field")
                    Exit Sub
                Else
                    pdiTable = ListView1.SelectedItems(0).SubItems(0).Text
                    pdiElement = ListView1.SelectedItems(0).SubItems(1).Text
                    ' Constant and Merge store "NA" as the position, because their value does not
                    ' come from one source position.
                    pdiPosition = "NA"
                    pdiDataType = ListView1.SelectedItems(0).SubItems(2).Text
                    pdiMaxColLength = ListView1.SelectedItems(0).SubItems(3).Text

                    defaultValue = txtDefaultValue.Text
                End If
            Case FieldMatchType_.Merge
                If txtDefaultValue.Text = "" Then
                    MsgBox("Select at least 1 source field")
                    txtDefaultValue.Focus()
                    Exit Sub
                End If

                If ListView1.SelectedItems.Count = 0 Then
                    MsgBox("Select a PDI template field")
                    Exit Sub
                Else
                    pdiTable = ListView1.SelectedItems(0).SubItems(0).Text
                    pdiElement = ListView1.SelectedItems(0).SubItems(1).Text
                    pdiPosition = "NA"
                    pdiDataType = ListView1.SelectedItems(0).SubItems(2).Text
                    pdiMaxColLength = ListView1.SelectedItems(0).SubItems(3).Text

                    mergeValue = txtDefaultValue.Text
                End If
            Case FieldMatchType_.Split
                If txtDefaultValue.Text = "" Then
                    MsgBox("Select at least one PDI field to populate")
                    txtDefaultValue.Focus()
                    Exit Sub
                End If

                ' For Split, the table, element, type and length come from the anchor row in Tag,
                ' not from the list selection.
                pdiTable = CType(txtDefaultValue.Tag, ListViewItem).SubItems(0).Text
                pdiElement = CType(txtDefaultValue.Tag, ListViewItem).SubItems(1).Text
                pdiPosition = txtPosition.Text
                pdiDataType = CType(txtDefaultValue.Tag, ListViewItem).SubItems(2).Text
                pdiMaxColLength = CType(txtDefaultValue.Tag, ListViewItem).SubItems(3).Text

                ' Written as "delimiter^fields", the format Load splits on "^". For example, ","
                ' with "A,B" is stored as ",^A,B".
                splitValue = txtDelimiter.Text.Trim & "^" & txtDefaultValue.Text.Trim
            Case FieldMatchType_.ROIMatch
                'get the default value, first check that it's not blank
                If txtDefaultValue.Text = "" Then
                    MsgBox("Enter a filter match field")
                    txtDefaultValue.Focus()
                    Exit Sub
                End If

                ' ROIMatch is the only type that can be saved without a PDI field, in which case
                ' "NA" fills all four of its values.
                If ListView1.SelectedItems.Count = 0 Then
                    pdiTable = "NA"
                    pdiElement = "NA"
                    pdiDataType = "NA"
                    pdiMaxColLength = "NA"
                Else
                    pdiTable = ListView1.SelectedItems(0).SubItems(0).Text
                    pdiElement = ListView1.SelectedItems(0).SubItems(1).Text
                    pdiDataType = ListView1.SelectedItems(0).SubItems(2).Text
                    pdiMaxColLength = ListView1.SelectedItems(0).SubItems(3).Text
                End If

                pdiPosition = txtPosition.Text
                ROIValue = txtDefaultValue.Text
        End Select
        ' A new object replaces the one passed in, so the caller gets a fresh setting rather than
        ' a modified copy of the original.
        PDIFieldMatchDetail = New CSVSetting(pdiTable, pdiElement, pdiPosition, pdiDataType, pdiMaxColLength, False)
        PDIFieldMatchDetail.DefaultValue = defaultValue
        PDIFieldMatchDetail.MergeValue = mergeValue
        PDIFieldMatchDetail.SplitValue = splitValue
        PDIFieldMatchDetail.ROIValue = ROIValue
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    ''' <summary>
    ''' The list is always rebuilt from mPDISchema rather than filtered in place, then sorted with
    ''' the current mComparer settings.
    ''' </summary>
    Private Sub loadAvailableList()
        'clear the listview
        ListView1.Items.Clear()


        If Not IsNothing(mPDISchema) Then
            For Each row As DataRow In mPDISchema.Rows
                If tableCanBePopulated(row.Item("TABLE_NAME").ToString) AndAlso rowMeetsFilter(row) Then
                    loadValue(row)
                End If
            Next
        End If
        ListView1.Sort()

    End Sub

    ''' <summary>
    ''' Every space-separated word must appear, ignoring case, in the table name, the schema column
    ''' name, the type name or the max length. For example, "exp str" matches a String column of
    ''' table EXP_X. Empty words from doubled spaces match everything.
    ''' </summary>
    Private Function rowMeetsFilter(ByVal row As DataRow) As Boolean
        If txtFilterText.Text = "" Then Return True

        Dim dataType As String = row.Item("DATA_TYPE").ToString
        Dim maxLength As String = "NA"

        ' The same code-to-name conversion as in loadValue, so filter words match the type names
        ' shown in the list. Codes not listed stay numeric.
        Select Case dataType
            Case "7"
                dataType = "Date"
            Case "130"
                dataType = "String"
                maxLength = row.Item("CHARACTER_MAXIMUM_LENGTH").ToString
            Case "11"
                dataType = "Boolean"
            Case "6"
                dataType = "Currency"
            Case "2"
                dataType = "Integer"
            Case "3"
                dataType = "Long"
            Case "4"
                dataType = "Single"
        End Select

        Dim tableName As String = row.Item("TABLE_NAME").ToString
        Dim columnName As String = row.Item("COLUMN_NAME").ToString

        For Each fltr As String In txtFilterText.Text.Trim.Split(CChar(" "))
            Dim filterWord As String = fltr.ToUpper.Trim
            If Not ( _
                tableName.ToUpper.Contains(filterWord) _
                OrElse columnName.ToUpper.Contains(filterWord) _
                OrElse dataType.ToUpper.Contains(filterWord) _
                OrElse maxLength.ToUpper.Contains(filterWord) _
            ) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Matches the table and element columns ignoring case, then selects, scrolls to and anchors
    ''' only the first match. If nothing matches, the selection and Tag are left unchanged.
    ''' </summary>
    Private Sub selectValue(ByVal tableName As String, ByVal fieldName As String)
        For Each lvi As ListViewItem In ListView1.Items
            If lvi.SubItems(0).Text.ToUpper = tableName.ToUpper AndAlso lvi.SubItems(1).Text.ToUpper = fieldName.ToUpper Then
                lvi.EnsureVisible()
                lvi.Selected = True
                txtDefaultValue.Tag = lvi
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one row with the table, element, type and max length. Only code "130" gets a max
    ''' length, and all other rows show "NA".
    ''' </summary>
    Private Sub loadValue(ByVal row As DataRow)
        Dim dataType As String = row.Item("DATA_TYPE").ToString
        Dim maxLength As String = "NA"
        Select Case dataType
            Case "7"
                dataType = "Date"
            Case "130"
                dataType = "String"
                maxLength = row.Item("CHARACTER_MAXIMUM_LENGTH").ToString
            Case "11"
                dataType = "Boolean"
            Case "6"
                dataType = "Currency"
            Case "2"
                dataType = "Integer"
            Case "3"
                dataType = "Long"
            Case "4"
                dataType = "Single"
        End Select
        ' The element shown comes from PropertyFieldMapManager. An empty result falls back to the
        ' raw column name, so the rows can differ from the schema names that rowMeetsFilter
        ' searches.
        Dim pdiElementName As String = PropertyFieldMapManager.instance.PropertyName(row.Item("TABLE_NAME").ToString, row.Item("COLUMN_NAME").ToString)
        If pdiElementName = "" Then pdiElementName = row.Item("COLUMN_NAME").ToString

        Dim lvi As New ListViewItem(New String() {row.Item("TABLE_NAME").ToString, pdiElementName, dataType, maxLength})
        ListView1.Items.Add(lvi)
    End Sub

    Private Function tableCanBePopulated(ByVal tableName As String) As Boolean
        ' Excludes tables whose names start with MSYS, ignoring case, and the tables named in
        ' excludedTableNames.
        Return Not ( _
            tableName.ToUpper.StartsWith("MSYS") _
            OrElse excludedTableNames.Contains(tableName.ToUpper) _
        )
    End Function

    Private ReadOnly Property excludedTableNames() As List(Of String)
        Get
            ' The list is built once, on first use, and reused by later reloads.
            If IsNothing(mExcludedTableNames) Then
                mExcludedTableNames = New List(Of String)
                mExcludedTableNames.Add("EXP_COUNTY_RFT")
                mExcludedTableNames.Add("EXP_MAP_CLIENT_PROVIDER")
                mExcludedTableNames.Add("EXP_OWNERSHIP_STATUS_RFT")
                mExcludedTableNames.Add("EXP_PROVIDER_TYPE_RFT")
                mExcludedTableNames.Add("EXP_STATE_RFT")
                mExcludedTableNames.Add("EXP_TEST_DEFINITION")
                mExcludedTableNames.Add("EXP_VERSION")
                mExcludedTableNames.Add("EXP_VERSION_HISTORY")
            End If
            Return mExcludedTableNames
        End Get
    End Property

    ''' <summary>
    ''' Sorts list rows by the text of one subitem, so numbers compare as strings. For example, a
    ''' max length of "50" sorts before "8" in ascending order.
    ''' </summary>
    Public Class itemComparer
        Implements IComparer

        Friend column As Integer
        Friend sortAsc As Boolean = True

        Public Sub New(ByVal col As Integer)
            column = col
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim listItem1 As ListViewItem = CType(x, ListViewItem)
            Dim listItem2 As ListViewItem = CType(y, ListViewItem)
            ' Nothing sorts before any row. When both items are Nothing, -1 is returned.
            If IsNothing(listItem1) Then
                Return -1
            ElseIf IsNothing(listItem2) Then
                Return 1
            End If

            ' Descending order swaps the operands instead of negating the result, which reverses
            ' the same string comparison.
            If sortAsc Then
                Return listItem1.SubItems(column).Text.CompareTo(listItem2.SubItems(column).Text)
            Else
                Return listItem2.SubItems(column).Text.CompareTo(listItem1.SubItems(column).Text)
            End If


        End Function

    End Class
End Class
