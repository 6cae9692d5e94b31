' Provides a Windows Forms settings screen that edits import options stored through ConfigManager,
' starts and stops the WelsaRix Windows service, and manages a two-level tree of data-source
' folders and their CSV spec subfolders on disk. Each tree node is a CSVTreeNode carrying its full
' folder path, so the menu and double-click handlers act on the directory behind the selected
' node, creating it or deleting it recursively along with the node. Settings are loaded into the
' controls when the form loads. They are written back by SaveSettings, which the close and
' start-service paths call only after ValidateForm passes. The service buttons and Panel1 are kept
' in step with the service state by UpdateServiceStatus, which runs in the constructor and after
' each start or stop attempt.
Imports System.ServiceProcess

Public Class SettingsManager
    Inherits ScreenGrabForm

    ''' <summary>
    ''' Name given to every ServiceController here; it must match an installed service or reading
    ''' Status throws, which UpdateServiceStatus shows as UNKNOWN.
    ''' </summary>
    Public Const SERVICE_NAME As String = "WelsaRix"

    Public ReadOnly Property SettingsFilePath() As String
        Get
            ' Built from the AppDomain base directory, so it follows the executable's folder
            ' rather than the current working directory.
            Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ImportUtil.config")
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Reads the service state during construction so the buttons are right before the form
        ' first shows; design mode skips the service query.
        If Not Me.DesignMode Then UpdateServiceStatus()

    End Sub

    Private Sub SettingsManager_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not Me.DesignMode Then
                ' Refresh repaints the form before the settings read and directory scan below run
                ' on the same thread.
                Me.Refresh()
                LoadSettings()
                LoadTreeView()
            End If

        Catch ex As Exception
            MsgBox("Error SettingsManager_Load: " + ex.Message)
        End Try
    End Sub

    Private Sub btnStartService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartService.Click
        Try
            ' The button stays disabled for the whole attempt; the Finally block then derives its
            ' enabled state from the real service status, whether validation failed, Start threw,
            ' or it succeeded.
            btnStartService.Enabled = False
            StartService()
        Catch ex As Exception
            MsgBox("Error btnStartService_Click: " + ex.Message)
        Finally
            UpdateServiceStatus()
        End Try
    End Sub

    Private Sub btnStopService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStopService.Click
        Try
            btnStopService.Enabled = False
            StopService()
        Catch ex As Exception
            MsgBox("Error btnStopService_Click: " + ex.Message)
        Finally
            UpdateServiceStatus()
        End Try
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            ' Clears earlier validation markers, such as an invalid-directory error, before a new
            ' folder is picked.
            ClearAllErrors()
            DoFolderDialog(txtDestination)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Try
            ' The email view is editable only while notification is on; ValidateForm likewise
            ' checks its fields only in that case.
            JEmailSetupView1.Enabled = CheckBox1.Checked
        Catch ex As Exception
            MsgBox("Error EmailNotificationCheckChanged: " + ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' On invalid input the form stays open with the marker ValidateForm set, and nothing
            ' is saved.
            If Not ValidateForm() Then Exit Sub

            SaveSettings()
            Me.Close()
        Catch ex As Exception
            MsgBox("Error btnClose_Click: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Tree node that keeps the full folder path while showing only its last segment. Name is set
    ''' to that segment too, so TreeNodeCollection.ContainsKey can find sibling duplicates, as the
    ''' add handlers do.
    ''' </summary>
    Public Class CSVTreeNode
        Inherits TreeNode

        Private mFilePath As String = ""
        Public ReadOnly Property FilePath() As String
            Get
                Return mFilePath
            End Get
        End Property

        ''' <summary>
        ''' SourceFolder nodes are top-level data-source directories; CSVSpec nodes are their
        ''' immediate subdirectories.
        ''' </summary>
        Public Enum CSVNodeType_
            SourceFolder
            CSVSpec
        End Enum

        Private mNodeType As CSVNodeType_

        Public ReadOnly Property NodeType() As CSVTreeNode.CSVNodeType_
            Get
                Return mNodeType
            End Get
        End Property

        Public Sub New(ByVal pFilePath As String, ByVal pNodeType As CSVNodeType_)
            ' For example, C:\Data\Bank\Daily gives Text and Name Daily while FilePath keeps the
            ' whole path.
            MyBase.New(System.IO.Path.GetFileName(pFilePath))
            Me.Name = System.IO.Path.GetFileName(pFilePath)
            mFilePath = pFilePath
            mNodeType = pNodeType

        End Sub
    End Class

    ''' <summary>
    ''' Each subdirectory of ConfigManager.DataSourcesDirectory becomes a SourceFolder node and each
    ''' of its subdirectories a CSVSpec child; files and deeper levels are not shown. Nodes are
    ''' appended, so calling this again without clearing the tree would add every node a second
    ''' time.
    ''' </summary>
    Public Sub LoadTreeView()

        For Each FolderPath As String In IO.Directory.GetDirectories(ConfigManager.DataSourcesDirectory())

            Dim parentNode As New CSVTreeNode(FolderPath, CSVTreeNode.CSVNodeType_.SourceFolder)
            lvSourceFolders.Nodes.Add(parentNode)

            For Each SpecFolder As String In IO.Directory.GetDirectories(FolderPath)
                Dim parentNodeChild As New CSVTreeNode(SpecFolder, CSVTreeNode.CSVNodeType_.CSVSpec)
                parentNode.Nodes.Add(parentNodeChild)
            Next
        Next

        lvSourceFolders.ExpandAll()
        lvSourceFolders.Refresh()

    End Sub


    Private Sub AddSourceFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSourceFolderToolStripMenuItem.Click

        ' Cancel or an empty name does nothing; a name already used by a top-level node is refused
        ' before any directory is created.
        Dim NewDataSourceDialog As New Dialog1("Enter a name for the Data Source")
        If NewDataSourceDialog.ShowDialog() = DialogResult.OK Then
            If NewDataSourceDialog.TextValue = "" Then Exit Sub
            If lvSourceFolders.Nodes.ContainsKey(NewDataSourceDialog.TextValue) Then
                MsgBox("Source Folder already exists")
            Else
                AddNewSourceFolder(NewDataSourceDialog.TextValue)
            End If
        End If
    End Sub

    Private Sub AddCSVSpecToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddCSVSpecToolStripMenuItem.Click

        Dim newSpecDialog As New Dialog1("Enter a name for the CSV Spec")
        If newSpecDialog.ShowDialog() = DialogResult.OK Then
            If newSpecDialog.TextValue = "" Then Exit Sub
            ' This item is only put on the menu for SourceFolder nodes, and the right-click
            ' handler has already made the clicked node the selection.
            Dim parentNode As CSVTreeNode = lvSourceFolders.SelectedNode
            ' Duplicates are checked only among this folder's own specs, so different sources may
            ' hold specs with the same name.
            If parentNode.Nodes.ContainsKey(newSpecDialog.TextValue) Then
                MsgBox("CSV Spec already exists")
            Else
                AddNewCSVSpec(newSpecDialog.TextValue, parentNode)
            End If
            ' clear Any errors. 
            ClearError(lnkConfigureROI)
        End If
    End Sub

    Private Sub DeleteDataSourceMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteDataSourceMenuItem.Click
        Dim parentNode As CSVTreeNode = lvSourceFolders.SelectedNode
        ' Recursive delete removes every spec folder and file under the source; if it throws, the
        ' node is left in the tree.
        System.IO.Directory.Delete(parentNode.FilePath, True)
        parentNode.Remove()
    End Sub

    Private Sub EditCSVSpecToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCSVSpecToolStripMenuItem.Click
        Dim parentNode As CSVTreeNode = lvSourceFolders.SelectedNode
        EditCSVSpec(parentNode)

    End Sub

    Private Sub DeleteCSVSpecToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteCSVSpecToolStripMenuItem.Click
        Dim parentNode As CSVTreeNode = lvSourceFolders.SelectedNode
        DeleteCSVSpec(parentNode)
    End Sub

    Private Sub lvSourceFolders_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvSourceFolders.MouseDown

        ' Spec nodes get edit and delete items, source folders get add-spec and delete. The
        ' right-click also selects the node, and the menu item handlers read it back from
        ' SelectedNode.
        If e.Button = MouseButtons.Right Then
            ' A new menu is built on each right-click, on mouse-down, before the menu opens. A
            ' ToolStripItem has one owner at a time; the shared items are taken off the menu they
            ' were last on first, since Mono's Items.Add leaves them there, hidden.
            For Each item As ToolStripItem In {AddCSVSpecToolStripMenuItem, DeleteDataSourceMenuItem, EditCSVSpecToolStripMenuItem, DeleteCSVSpecToolStripMenuItem}
                If Not IsNothing(item.Owner) Then item.Owner.Items.Remove(item)
            Next
            Dim contextMenu As New ContextMenuStrip
            If Not IsNothing(lvSourceFolders.GetNodeAt(New Point(e.X, e.Y))) Then

                ' The cast holds because LoadTreeView and the add methods only ever put
                ' CSVTreeNode objects into this tree.
                Dim TheNode As CSVTreeNode = lvSourceFolders.GetNodeAt(New Point(e.X, e.Y))
                lvSourceFolders.SelectedNode = TheNode
                If TheNode.NodeType = CSVTreeNode.CSVNodeType_.CSVSpec Then
                    contextMenu.Items.Add(EditCSVSpecToolStripMenuItem)
                    contextMenu.Items.Add(DeleteCSVSpecToolStripMenuItem)
                Else
                    contextMenu.Items.Add(AddCSVSpecToolStripMenuItem)
                    contextMenu.Items.Add(DeleteDataSourceMenuItem)
                End If
                ' The menu it replaces holds no items any more and is let go of.
                If Not IsNothing(TheNode.ContextMenuStrip) Then TheNode.ContextMenuStrip.Dispose()
                TheNode.ContextMenuStrip = contextMenu
            End If
        End If

    End Sub

    Private Sub lvSourceFolders_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles lvSourceFolders.NodeMouseDoubleClick

        ' Only spec nodes open an editor; double-clicking a source folder is left to the
        ' TreeView's own expand/collapse behaviour.
        If Not IsNothing(lvSourceFolders.SelectedNode) Then
            Dim TheNode As CSVTreeNode = lvSourceFolders.SelectedNode
            If TheNode.NodeType = CSVTreeNode.CSVNodeType_.CSVSpec Then
                EditCSVSpec(TheNode)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The directory is created before the node is added, so a failed CreateDirectory leaves the
    ''' tree unchanged. CreateDirectory does nothing for an existing folder, so the caller's
    ''' ContainsKey check is the only duplicate guard.
    ''' </summary>
    Public Sub AddNewSourceFolder(ByVal pName As String)

        Try
            Dim newParentNode As New CSVTreeNode( _
                IO.Path.Combine(ConfigManager.DataSourcesDirectory(), pName), CSVTreeNode.CSVNodeType_.SourceFolder)
            System.IO.Directory.CreateDirectory(newParentNode.FilePath)
            lvSourceFolders.Nodes.Add(newParentNode)
            lvSourceFolders.Refresh()
        Catch Ex As Exception
            MsgBox("Error adding source folder:" & Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The spec folder goes directly under the parent's FilePath, keeping specs one level below
    ''' their source, as LoadTreeView expects when it rebuilds the tree.
    ''' </summary>
    Public Sub AddNewCSVSpec(ByVal pSpecName As String, ByVal pParentNode As CSVTreeNode)

        Try
            Dim newParentNode As New CSVTreeNode( _
                IO.Path.Combine(pParentNode.FilePath, pSpecName), CSVTreeNode.CSVNodeType_.CSVSpec)
            System.IO.Directory.CreateDirectory(newParentNode.FilePath)
            pParentNode.Nodes.Add(newParentNode)
            lvSourceFolders.Refresh()
        Catch Ex As Exception
            MsgBox("Error adding source folder:" & Ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The editor opens non-modally with the spec's folder path, so several can be open at once
    ''' while the tree stays usable.
    ''' </summary>
    Public Sub EditCSVSpec(ByVal pNode As CSVTreeNode)

        Dim win As New SettingsFileInterface(pNode.FilePath)
        win.Title = pNode.Text
        win.Show()
    End Sub

    ''' <summary>
    ''' Deletes the spec folder and its contents, then the node, with no confirmation step.
    ''' </summary>
    Public Sub DeleteCSVSpec(ByVal pNode As CSVTreeNode)
        System.IO.Directory.Delete(pNode.FilePath, True)
        pNode.Remove()
    End Sub

    ''' <summary>
    ''' Settings are saved before Start so the service reads the current values. Any status other
    ''' than Running leads to a Start call. ServiceController.Start returns without waiting, so the
    ''' message means the request was sent.
    ''' </summary>
    Public Sub StartService()

        If Not Me.ValidateForm() Then Exit Sub

        Me.SaveSettings()

        Dim controller As New ServiceController(SERVICE_NAME)
        If controller.Status <> ServiceProcess.ServiceControllerStatus.Running Then
            controller.Start()
            MsgBox("WelsaRix successfully started")
        End If
    End Sub

    ''' <summary>
    ''' Stop is skipped only when the status is Stopped; like Start, it returns before the service
    ''' has finished changing state.
    ''' </summary>
    Public Sub StopService()
        Dim controller As New ServiceController(SERVICE_NAME)
        If controller.Status = ServiceProcess.ServiceControllerStatus.Stopped Then Exit Sub
        controller.Stop()
        MsgBox("WelsaRix stopped")

    End Sub

    ''' <summary>
    ''' Only Running counts as running, so pending states show STOPPED. Panel1 is disabled while the
    ''' service runs, which locks the settings controls. Any exception, such as the service not
    ''' being installed, shows UNKNOWN and leaves Start enabled.
    ''' </summary>
    Public Sub UpdateServiceStatus()
        Try
            Dim controller As New ServiceController(SERVICE_NAME)
            If controller.Status = ServiceProcess.ServiceControllerStatus.Running Then
                Me.lblStatus.Text = "RUNNING"
                Me.lblStatus.ForeColor = Drawing.Color.Green
                Me.btnStartService.Enabled = False
                Me.btnStopService.Enabled = True
                Me.Panel1.Enabled = False
            Else
                Me.lblStatus.Text = "STOPPED"
                Me.lblStatus.ForeColor = Drawing.Color.Red
                Me.btnStartService.Enabled = True
                Me.btnStopService.Enabled = False
                Me.Panel1.Enabled = True

            End If
        Catch ex As Exception
            Me.lblStatus.Text = "UNKNOWN"
            Me.lblStatus.ForeColor = Drawing.Color.Red
            Me.btnStartService.Enabled = True
            Me.btnStopService.Enabled = False
            Me.Panel1.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Stops at the first failure and marks only that control, so each call shows at most one
    ''' error. Order: destination must be an existing directory; then, only with email enabled, the
    ''' server, the from address and at least one recipient.
    ''' </summary>
    Public Function ValidateForm() As Boolean

        ClearAllErrors()
        If Not IO.Directory.Exists(Me.txtDestination.Text) Then
            SetError(txtDestination, txtDestination.Text & " is not a valid directory")
            Return False
        End If

        If CheckBox1.Checked Then
            JEmailSetupView1.ClearAllErrors()
            Dim mySetup As jEmailSetup = JEmailSetupView1.Setup
            If mySetup.ServerAddress = "" Then
                JEmailSetupView1.SetError("txtServer", "SMTP Server is required when Email Notification is enabled")
                Return False
            End If
            If mySetup.FromEmail = "" Then
                JEmailSetupView1.SetError("txtFromEmail", "From Email is required when Email Notification is enabled")
                Return False
            End If
            If mySetup.RecipientList.Count = 0 Then
                JEmailSetupView1.SetError("Label3", "At least one Recipient is required when Email Notification is enabled")
                Return False
            End If
        End If

        Return True

    End Function

#Region " Load / Save Settings "
    Public Sub LoadSettings()
        ' A missing destination key falls back to the application folder.
        Me.txtDestination.Text = ConfigManager.GetConfigValue("SaveToDirectory", AppDomain.CurrentDomain.BaseDirectory)
        ' Missing flags come back as empty strings, which nzBool turns into False. A stored value
        ' other than True or False makes Boolean.Parse throw, and SettingsManager_Load reports it.
        Me.CheckBox1.Checked = nzBool(ConfigManager.GetConfigValue("EmailEnableNotification", ""))
        Me.ckSplit.Checked = nzBool(ConfigManager.GetConfigValue("SplitFirst", ""))
        Me.chkCreateSingleFile.Checked = nzBool(ConfigManager.GetConfigValue("SingleOutputFile", ""))
        ' Setting this box can raise chkROIClients_CheckedChanged, which writes the loaded value
        ' straight back to the config.
        Me.chkROIClients.Checked = nzBool(ConfigManager.GetConfigValue("UseROIMatchingField", ""))
        Me.JEmailSetupView1.Setup = ConfigManager.GetEmailNotificationSetup()
    End Sub

    Public Sub SaveSettings()
        ConfigManager.SetConfigValue("SaveToDirectory", txtDestination.Text)
        ' Boolean.ToString writes True or False, the form nzBool parses back on load.
        ConfigManager.SetConfigValue("EmailEnableNotification", CheckBox1.Checked.ToString())
        ConfigManager.SetConfigValue("SplitFirst", Me.ckSplit.Checked.ToString())
        ConfigManager.SetConfigValue("SingleOutputFile", Me.chkCreateSingleFile.Checked.ToString())
        ConfigManager.SetConfigValue("UseROIMatchingField", Me.chkROIClients.Checked.ToString())
        ConfigManager.SaveEmailNotificationSetup(JEmailSetupView1.Setup)
        ConfigManager.ConfigDS = Nothing
    End Sub
#End Region

#Region " Helper Functions "
    Public Function ParseRecipientListFromString(ByVal commaDelimitedList As String) As ArrayList
        ' An empty string returns Nothing rather than an empty list.
        If commaDelimitedList = "" Then Return Nothing
        Dim retList As New ArrayList
        ' No trimming or removal of empty entries: "a, b" yields "a" and " b", and "a,,b" yields
        ' three items, the middle one empty.
        For Each item As String In commaDelimitedList.Split(","c)
            retList.Add(item)
        Next
        Return retList
    End Function

    ''' <summary>
    ''' Joins items with single commas and no spaces, so {"a","b"} gives "a,b" and an empty list
    ''' gives an empty string.
    ''' </summary>
    Public Function GetRecipientString(ByVal RecipientList As ArrayList) As String
        Dim retVal As String = ""
        For Each item As String In RecipientList
            If retVal <> "" Then retVal += ","
            retVal += item
        Next
        Return retVal
    End Function
    ''' <summary>
    ''' Empty means False; any other text goes to Boolean.Parse, which accepts True or False in any
    ''' letter case and throws FormatException otherwise.
    ''' </summary>
    Public Function nzBool(ByVal value As String) As Boolean
        If value = "" Then
            Return False
        Else
            Return Boolean.Parse(value)
        End If
    End Function

    Public Sub DoFolderDialog(ByVal txtBox As Windows.Forms.TextBox)
        Dim dlg As New FolderBrowserDialog
        If txtBox.Text <> "" Then
            ' The dialog starts at the parent of the current text, so C:\Out\Reports opens at
            ' C:\Out.
            dlg.SelectedPath = System.IO.Path.GetDirectoryName(txtBox.Text)
        Else
            dlg.SelectedPath = AppDomain.CurrentDomain.BaseDirectory
        End If

        dlg.ShowNewFolderButton = True
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Cancelling or an empty selection leaves the text box unchanged.
            If dlg.SelectedPath <> "" Then txtBox.Text = dlg.SelectedPath
        End If
    End Sub
#End Region

    Private Sub lnkManualImport_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkManualImport.LinkClicked
        Try
            Dim dlg As New OpenFileDialog()
            dlg.Filter = "csv files (*.csv)|*.csv|excel files (*.xls,*.xlsx)|*.xls*"
            Dim val = dlg.ShowDialog
            If (val = System.Windows.Forms.DialogResult.OK) Then
                ' The chosen file is copied into ConfigManager.SourceFolder, overwriting a file of
                ' the same name, before the shared processor runs.
                System.IO.File.Copy(dlg.FileName, IO.Path.Combine(ConfigManager.SourceFolder(), IO.Path.GetFileName(dlg.FileName)), True)
                If (System.IO.Path.GetExtension(dlg.FileName).Contains("xls")) Then
                    mainFileProcessor.instance.ProcessFiles()
                End If
                mainFileProcessor.instance.ProcessFiles()

            End If
        Catch ex As Exception
            MessageBox.Show("An error occurred opening the Manual Import Form: " & ex.Message)
        End Try
    End Sub

    Private Sub lnkConfigureROI_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkConfigureROI.LinkClicked
        Try
            ' Clears the not-configured marker that chkROIClients_CheckedChanged may have set.
            ClearError(Me.lnkConfigureROI)
            Dim roiForm As New ROIFilterConfig
            roiForm.ConfigValue = ConfigManager.GetConfigValue("ROIReportName", "")
            ' The report name is written back only on OK; cancelling keeps the stored value.
            If roiForm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ConfigManager.SetConfigValue("ROIReportName", roiForm.ConfigValue)
            End If
        Catch ex As Exception
            MessageBox.Show("An error occurred opening ROI configuration form: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other options, this flag is saved to the config at once instead of waiting for
    ''' SaveSettings.
    ''' </summary>
    Private Sub chkROIClients_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkROIClients.CheckedChanged
        Try
            ClearError(Me.lnkConfigureROI)
            If chkROIClients.Checked Then
                ' Ticking the box with no stored ROIReportName marks the configure link, but the
                ' box stays ticked and the flag is still saved.
                If ConfigManager.GetConfigValue("ROIReportName", "") = "" Then
                    SetError(lnkConfigureROI, "Filter report name is not configured")
                End If
            End If
            ConfigManager.SetConfigValue("UseROIMatchingField", chkROIClients.Checked.ToString())
        Catch ex As Exception
            MessageBox.Show("Error during Filter ROI Clients check-changed: " & ex.Message)
        End Try
    End Sub

End Class
