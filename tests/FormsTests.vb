Imports WelsaRix

''' <summary>
''' The spec editor, the field mapping dialog and the manual import dashboard, driven through their
''' controls.
''' </summary>
Public Class FormsTests
    Inherits TestFolders

    <Fact>
    Public Sub SpecEditorListsSampleColumnsAndSavesOnClose()
        Dim spec As String = SpecFolder("Clinic", "Labs")
        ' Header flag on, and DOB is mapped to column 1 and marked required, so the editor has one
        ' mapping to show.
        WriteSpec(spec, True, "exp_client.DOB=1;required=True")
        Directory.CreateDirectory(Path.Combine(spec, "Sample File"))
        ' The CSV under the spec's Sample File folder supplies the column names that the editor
        ' lists.
        File.WriteAllText(Path.Combine(spec, "Sample File", "sample.csv"), "Name,Birth,Sex" & vbCrLf & "Doe,1/2/1970,F")

        Using form As New SettingsFileInterface(spec)
            form.Show()
            Dim list As ListView = FindControl(Of ListView)(form, "ListView1")
            ' Subitem 2 holds the sample column names in file order, and subitem 3 describes the
            ' mapping, so the second item (column 1, Birth) shows DOB.
            Assert.Equal({"Name", "Birth", "Sex"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
            Assert.StartsWith("Table: exp_client; Field: DOB;", list.Items(1).SubItems(3).Text)
            ' Closing the form is expected to save the spec, including this search pattern.
            FindControl(Of TextBox)(form, "txtSearchFilter").Text = "*.csv"
            form.Close()
        End Using

        ' Only rows whose ElementPosition is not -1 are kept, so the comparison covers the
        ' settings and the one mapped field.
        Dim rows() As DataRow = New CSVSettingsManager(spec).CSVSpecDS.Tables(0).Select("ElementPosition <> '-1'")
        ' OrderBy sorts the strings, so the check does not depend on row order; the source folder
        ' setting is expected to be saved empty.
        Assert.Equal({"csv_setting.FileMoveSearchPattern=*.csv", "csv_setting.FileMoveSourceFolder=", "csv_setting.UseHeaderRecord=1", "exp_client.DOB=1"},
                     rows.Select(Function(r) r("TableName") & "." & r("ElementName") & "=" & r("ElementPosition").ToString).OrderBy(Function(t) t))
        Assert.Equal("True", rows.Single(Function(r) r("ElementName") = "DOB")("required"))
    End Sub

    <Fact>
    Public Sub FieldMatcherListsTemplateFieldsAndSavesConstant()
        Using form As New PDIFieldMatcher("NA", "NA", Nothing, "", New List(Of ListViewItem))
            form.Show()
            Dim list As ListView = FindControl(Of ListView)(form, "ListView1")
            Dim fieldCount As Integer = list.Items.Count
            Dim filter As jRichTextbox = FindControl(Of jRichTextbox)(form, "txtFilterText")
            ' The list is filtered as the text changes, and clearing the text must bring back
            ' every field, compared against the count taken before filtering.
            filter.Text = "nomatch"
            Assert.Equal(0, list.Items.Count)
            filter.Text = ""
            Assert.Equal(fieldCount, list.Items.Count)
            Dim dob As ListViewItem = list.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(0).Text = "exp_client" AndAlso i.SubItems(1).Text = "DOB")
            ' The type and length shown here come from the field template: Date for DOB, and
            ' String with a length of 255 for Gender.
            Assert.Equal("Date", dob.SubItems(2).Text)
            Dim gender As ListViewItem = list.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(0).Text = "exp_client" AndAlso i.SubItems(1).Text = "Gender")
            Assert.Equal({"String", "255"}, {gender.SubItems(2).Text, gender.SubItems(3).Text})

            ' For a constant match, the value comes from txtDefaultValue and the field from the
            ' selected item; the saved detail keeps NA as its position.
            form.FieldMatchType = PDIFieldMatcher.FieldMatchType_.Constant
            FindControl(Of RichTextBox)(form, "txtDefaultValue").Text = "U"
            gender.Selected = True
            form.SaveAndClose()

            Assert.Equal({"exp_client", "Gender", "NA", "U"}, {form.PDIFieldMatchDetail.TableName, form.PDIFieldMatchDetail.ElementName, form.PDIFieldMatchDetail.ElementPosition, form.PDIFieldMatchDetail.DefaultValue})
        End Using
        ' The closed form no longer listens for source fields.
        Assert.Null(GetType(SourceFieldSelector).GetField("SourceFieldSelectedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))
    End Sub

    <Fact>
    Public Sub FieldMatcherSplitMapping()
        ' The form opens with an existing split setting and is saved at once, so its SplitValue
        ' must come back unchanged.
        Dim setting As New CSVSetting("exp_client", "FirstName", "1", "String", "255", False)
        setting.SplitValue = ";^FirstName;LastName"
        Using form As New PDIFieldMatcher("1", "Name", setting, "nomatch", New List(Of ListViewItem))
            form.Show()
            form.SaveAndClose()
            Assert.Equal({"exp_client", "FirstName", ";^FirstName;LastName"}, {form.PDIFieldMatchDetail.TableName, form.PDIFieldMatchDetail.ElementName, form.PDIFieldMatchDetail.SplitValue})
        End Using

        Using form As New PDIFieldMatcher("1", "Name", Nothing, "", New List(Of ListViewItem))
            form.Show()
            ' In split mode a double-click adds a field, and a second double-click on the same
            ' field removes it, so only EmployeeLabel should remain.
            form.FieldMatchType = PDIFieldMatcher.FieldMatchType_.Split
            FindControl(Of RichTextBox)(form, "txtDelimiter").Text = ";"
            Dim list As ListView = FindControl(Of ListView)(form, "ListView1")
            For Each field As String In {"SentToEmployeeLabel", "EmployeeLabel", "SentToEmployeeLabel"}
                list.SelectedItems.Clear()
                list.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(0).Text = "exp_appointment" AndAlso i.SubItems(1).Text = field).Selected = True
                ' OnDoubleClick is protected on Control, so it is called through reflection to
                ' raise the list's DoubleClick event without a mouse.
                GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
            Next
            Assert.Equal("EmployeeLabel", FindControl(Of RichTextBox)(form, "txtDefaultValue").Text)
        End Using
    End Sub

    <Fact>
    Public Sub DashboardCreatesPdiFile()
        ConfigManager.SetConfigValue("SaveToDirectory", mSourceFolder)
        Dim spec As String = SpecFolder("Clinic", "Labs")
        ' With the header flag off, both lines of labs.csv are data rows.
        WriteSpec(spec, False, "exp_client.LastName=0", "exp_client.DOB=1", "exp_client.Gender=2")
        File.WriteAllText(Path.Combine(spec, "labs.csv"), "Doe,1/2/1970,F" & vbCrLf & "Roe,5/6/1980,M")

        Using form As New ManualImportDashboard
            form.Show()
            FindControl(Of TextBox)(form, "txtFilePath").Text = Path.Combine(spec, "labs.csv")
            ' PerformClick runs the handler on this thread, so the log list is already filled when
            ' it is checked.
            FindControl(Of Button)(form, "btnCreateFile").PerformClick()

            Assert.Contains("Records Added: 2", FindControl(Of ListBox)(form, "Listbox1").Items.Cast(Of String))
        End Using
        ' The database is named after the CSV file and read only after the form is disposed.
        Assert.Equal(2, ReadTable(Path.Combine(mSourceFolder, "labs.mdb"), "exp_client").Rows.Count)
    End Sub

    <Fact>
    Public Sub ScreenGrabNumberFollowsTheHighestSaved()
        ' Empty files are enough because only the names are read; the highest number, 7, plus one
        ' gives 8, and the gap from 4 to 6 is not filled.
        File.WriteAllText(Path.Combine(mSourceFolder, "screenGrab_3.jpg"), "")
        File.WriteAllText(Path.Combine(mSourceFolder, "screenGrab_7.jpg"), "")
        Using form As New SettingsManager
            Assert.Equal(8, form.NextScreenGrabNumber(mSourceFolder))
        End Using
    End Sub

End Class
