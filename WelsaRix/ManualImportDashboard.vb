''' <summary>
''' A Windows form that takes a source file chosen by the user, converts it into an .mdb file in a
''' configured save directory, and lists progress messages in a list box. The constructor subscribes
''' WriteEvent to the shared SendMessage events of FileProcessor and TDI_AccessDBManager, and
''' FormClosed removes both handlers, so messages raised during a conversion are shown here.
''' ConfigManager keeps the last chosen file and the save directory between runs. The conversion
''' runs synchronously inside the button handler on the UI thread.
''' </summary>
Public Class ManualImportDashboard
    Inherits ScreenGrabForm

    Const PDI_CONFIG_FILE_NAME As String = "ImportUtil.config"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        AddHandler FileProcessor.SendMessage, AddressOf WriteEvent
        AddHandler TDI_AccessDBManager.SendMessage, AddressOf WriteEvent

    End Sub

    ''' <summary>
    ''' The shared events would otherwise keep the closed form and write to its disposed list.
    ''' </summary>
    Private Sub ManualImportDashboard_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler FileProcessor.SendMessage, AddressOf WriteEvent
        RemoveHandler TDI_AccessDBManager.SendMessage, AddressOf WriteEvent
    End Sub

#Region " Properties "

    Public ReadOnly Property RootDirectory() As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    Public Function DestinationFilePath() As String
        Try
            ' An empty setting falls back to the application folder and is saved back, so later
            ' calls read the stored value.
            Dim tmp As String = ConfigManager.GetConfigValue("SaveToDirectory", "")
            If tmp = "" Then
                tmp = RootDirectory()
                ConfigManager.SetConfigValue("SaveToDirectory", tmp)
            End If

            ' The directory is created if missing, so callers can write into the returned path
            ' right away.
            If System.IO.Directory.Exists(tmp) = False Then
                System.IO.Directory.CreateDirectory(tmp)
            End If
            Return tmp
        Catch ex As Exception
            ' Any failure is rethrown with only the original message and a prefix.
            Throw New Exception("Error DestinationFilePath: " & ex.Message)
        End Try
    End Function

#End Region

    Public Sub WriteEvent(ByVal text As String)

        Listbox1.Items.Add(text)
        ' Refresh forces a repaint after each message, because the UI thread stays busy in
        ' ProcessFile and would not otherwise redraw the list.
        Listbox1.Refresh()

    End Sub

    Private Sub ManualImportDashboard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            txtFilePath.Text = ConfigManager.GetConfigValue("DefaultFilePath", "")


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error loading form")
        End Try
    End Sub

    Private Sub btnFilePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilePath.Click
        Dim dlg As New OpenFileDialog()

        dlg.CheckFileExists = True
        dlg.CheckPathExists = True
        dlg.Filter = AllscriptsFileProcessor.FilePathFilter

        ' The dialog opens in the folder of the current file, or in the application folder when
        ' the box is empty.
        If txtFilePath.Text <> "" Then
            dlg.InitialDirectory = System.IO.Path.GetDirectoryName(txtFilePath.Text)
        Else
            dlg.InitialDirectory = RootDirectory
        End If

        dlg.Title = "Select file"

        If dlg.ShowDialog() = DialogResult.OK AndAlso dlg.FileName <> "" Then
            txtFilePath.Text = dlg.FileName
            ' Saved so that Load puts this path back in the box next time.
            ConfigManager.SetConfigValue("DefaultFilePath", dlg.FileName)
        End If
    End Sub

    Private Sub btnCreateFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateFile.Click

        Try

            Try
                ' Exit Sub here still runs the outer Finally, which resets the cursor and enables
                ' the button.
                If System.IO.File.Exists(txtFilePath.Text) = False Then
                    MsgBox("Could not find file")
                    Exit Sub
                End If

            Catch ex As Exception
                MsgBox("Invalid file specified")
                Exit Sub
            End Try

            Me.Cursor = Cursors.WaitCursor
            btnCreateFile.Enabled = False
            Listbox1.Items.Clear()
            Listbox1.Refresh()
            WriteEvent("Processing file...")

            ' For example, C:\in\data.txt with save directory D:\out gives D:\out\data.mdb, and a
            ' third argument of "data".
            Dim destinationFile As String = System.IO.Path.ChangeExtension( _
                    System.IO.Path.Combine(DestinationFilePath(), System.IO.Path.GetFileName(txtFilePath.Text)), "mdb")

            Dim fp As FileProcessor = New AllscriptsFileProcessor(txtFilePath.Text, destinationFile, System.IO.Path.GetFileNameWithoutExtension(destinationFile))
            fp.ProcessFile()

            WriteEvent("File Processed")
            ' The counts are read only after ProcessFile has returned.
            WriteEvent("Records Added: " & fp.RowsAdded)
            WriteEvent("Records Discarded: " & fp.RowsDiscarded)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error creating file")
        Finally
            Me.Cursor = Cursors.Default
            btnCreateFile.Enabled = True
        End Try

    End Sub

End Class
