Imports WelsaRix

Public Class SettingsManagerTests
    Inherits TestFolders

    <Fact>
    Public Sub AddingSourceAndSpecMakesFoldersAndNodes()
        Using form As New SettingsManager
            Dim tree As TreeView = FindControl(Of TreeView)(form, "lvSourceFolders")
            ' The source node is looked up by its name as the key; AddNewCSVSpec then makes the
            ' spec folder and a child node.
            form.AddNewSourceFolder("Clinic")
            Dim sourceNode As SettingsManager.CSVTreeNode = tree.Nodes("Clinic")
            form.AddNewCSVSpec("Labs", sourceNode)

            Assert.True(Directory.Exists(Path.Combine(ConfigManager.DataSourcesDirectory(), "Clinic", "Labs")))
            Assert.Equal(SettingsManager.CSVTreeNode.CSVNodeType_.CSVSpec, CType(sourceNode.Nodes("Labs"), SettingsManager.CSVTreeNode).NodeType)
        End Using
    End Sub

    <Fact>
    Public Sub ValidateFormRefusesMissingDestination()
        Using form As New SettingsManager
            ' A destination that does not exist fails validation, and the existing temporary
            ' folder passes.
            FindControl(Of TextBox)(form, "txtDestination").Text = Path.Combine(mSourceFolder, "missing")
            Assert.False(form.ValidateForm())
            FindControl(Of TextBox)(form, "txtDestination").Text = mSourceFolder
            Assert.True(form.ValidateForm())
        End Using
    End Sub

    <Fact>
    Public Sub EmailViewJoinsItsRecipients()
        Dim setup As New jEmailSetup
        ' Recipients are joined in the order they were added, with commas and no spaces.
        setup.AddRecipient("a@example.org")
        setup.AddRecipient("b@example.org")
        Using view As New jEmailSetupView
            view.Setup = setup
            Assert.Equal("a@example.org,b@example.org", view.RecipientString())
        End Using
    End Sub

    <Fact>
    Public Sub SavedOptionsLoadBack()
        Using form As New SettingsManager
            FindControl(Of TextBox)(form, "txtDestination").Text = mSourceFolder
            FindControl(Of CheckBox)(form, "ckSplit").Checked = True
            FindControl(Of CheckBox)(form, "chkCreateSingleFile").Checked = True
            ' A second form is then built and loads the saved values; the ROI box was never set,
            ' so it must load unchecked.
            form.SaveSettings()
        End Using
        Using form As New SettingsManager
            form.LoadSettings()
            Assert.Equal(mSourceFolder, FindControl(Of TextBox)(form, "txtDestination").Text)
            Assert.True(FindControl(Of CheckBox)(form, "ckSplit").Checked)
            Assert.True(FindControl(Of CheckBox)(form, "chkCreateSingleFile").Checked)
            Assert.False(FindControl(Of CheckBox)(form, "chkROIClients").Checked)
        End Using
    End Sub

End Class
