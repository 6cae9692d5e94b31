' Runs one processing pass over project folders, each of which holds to-do folders. For each to-do
' folder, ProcessFiles first pulls matching files in from a configured source folder, then
' processes one file and moves it into the completed-success or completed-errors directory. Excel
' workbooks are converted to CSV by a converter assembly loaded through reflection. Any other file
' goes to AllscriptsFileProcessor with an .mdb destination. Every move goes through MoveFile,
' which replaces an existing destination.
Imports System.IO

Public Class mainFileProcessor
    ''' <summary>
    ''' This is the shared instance, created lazily by instance; the private constructor leaves that
    ''' property as the only way to get one.
    ''' </summary>
    Private Shared mInstance As mainFileProcessor

    Private Sub New()

    End Sub

    Public Shared ReadOnly Property instance() As mainFileProcessor
        Get

            If IsNothing(mInstance) Then

                mInstance = New mainFileProcessor

            End If

            Return mInstance

        End Get
    End Property

    Public Sub LogEvent(ByVal pMessage As String)
        jEventLogger.LogEvent(pMessage)
    End Sub

    Public Function DestinationFilePath() As String
        Try
            ' Defaults to an Output Files folder under the application base directory; the folder
            ' is created if missing, and failures are rethrown with this method's name prefixed.
            Dim pFilePath As String = ConfigManager.GetConfigValue("SaveToDirectory", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Output Files"))

            If Not Directory.Exists(pFilePath) Then
                Directory.CreateDirectory(pFilePath)
            End If


            Return pFilePath
        Catch ex As Exception
            Throw New Exception("Error DestinationFilePath: " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Each failing move adds one to the count, but each file that is processed and filed resets it
    ''' to zero, so the result counts only failures after the last filed file.
    ''' </summary>
    Public Function ProcessFiles() As Integer

        Dim pNumberOfErrors As Integer = 0

        For Each pProjectFolder As String In Directory.GetDirectories(ConfigManager.DataSourcesDirectory)
            ' Every subfolder of a project folder is a to-do folder, and at most one file from
            ' each is processed per call.
            For Each pToDoFolder As String In Directory.GetDirectories(pProjectFolder)
                Try
                    MoveSourceFiles(pToDoFolder)
                Catch ex As Exception
                    pNumberOfErrors += 1
                    LogEvent("Error in MoveSourceFiles: " & ex.Message)
                End Try
                Dim fileToDo As String = GetFileToDo(pToDoFolder)
                If fileToDo <> "" Then
                    Try
                        ' result is True when processing failed, which sends the file to the
                        ' errors directory; ProcessFile returns False instead of throwing, so only
                        ' failures in the move are counted here.
                        Dim result As Boolean = Not ProcessFile(fileToDo, pProjectFolder)
                        MoveFile(fileToDo, Path.Combine(IIf(result, ConfigManager.CompletedErrorsDirectory, ConfigManager.CompletedSuccessDirectory), Path.GetFileName(fileToDo)))
                        pNumberOfErrors = 0
                    Catch ex As Exception
                        pNumberOfErrors += 1
                        LogEvent("Error in MoveFile: " & ex.Message)
                    End Try
                End If
            Next
        Next
        Return pNumberOfErrors
    End Function

    ''' <summary>
    ''' Converts each .xls or .xlsx file except the settings file and files the source by result.
    ''' The extension check ignores case. A workbook that fails to convert is logged and filed as
    ''' an error, and the other workbooks are still converted.
    ''' </summary>
    Private Sub splitAnyExcelFiles(ByVal pToDoDirectory As String)

        For Each pFileName In Directory.GetFiles(pToDoDirectory)

            If Path.GetFileName(pFileName) <> ConfigManager.SettingsFileName() Then


                If Path.GetExtension(pFileName).ToLower = ".xls" OrElse Path.GetExtension(pFileName).ToLower = ".xlsx" Then
                    Dim result As Boolean = False
                    Try
                        result = Not IsNothing(HandleExcelFile(pFileName))
                    Catch ex As Exception
                        LogEvent(ex.Message)
                    End Try

                    MoveFile(pFileName, Path.Combine(IIf(result, ConfigManager.CompletedSuccessDirectory, ConfigManager.CompletedErrorsDirectory), Path.GetFileName(pFileName)))
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Returns the last file in the directory listing other than the settings file, or "" when
    ''' there is none, so an empty to-do folder is skipped.
    ''' </summary>
    Private Function GetFileToDo(ByVal pToDoDirectory As String) As String
        GetFileToDo = ""
        For Each pFileName In Directory.GetFiles(pToDoDirectory)

            If Path.GetFileName(pFileName) <> ConfigManager.SettingsFileName() Then
                GetFileToDo = pFileName
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns True on success; every exception is logged with its stack trace and turned into
    ''' False, so the caller files the source as an error and keeps going.
    ''' </summary>
    Private Function ProcessFile(ByVal fileToProcess As String, ByVal sourceFolder As String) As Boolean
        Try
            If Path.GetExtension(fileToProcess).ToLower = ".xls" OrElse Path.GetExtension(fileToProcess).ToLower = ".xlsx" Then
                Return Not IsNothing(HandleExcelFile(fileToProcess))

            Else
                Dim destinationFileName As String = ""
                ' Example: project folder ProjA and source jan.txt give ProjA_jan.mdb, or
                ' ProjA_FileTranslation.mdb when SingleOutputFile is set, in which case every file
                ' of the project shares one destination.
                Dim pSingleOutputFile As Boolean = ConfigManager.nzBool(ConfigManager.GetConfigValue("SingleOutputFile", ""))
                If pSingleOutputFile Then

                    destinationFileName = Path.GetFileName(sourceFolder) + "_FileTranslation"

                Else

                    destinationFileName = Path.GetFileName(sourceFolder) + "_" + Path.GetFileName(fileToProcess)

                End If

                Dim destinationPath As String = Path.Combine(Me.DestinationFilePath(), destinationFileName)
                Dim destinationFilePathMDB As String = Path.ChangeExtension(destinationPath, "mdb")
                Dim processor As FileProcessor = New AllscriptsFileProcessor(fileToProcess, destinationFilePathMDB, Path.GetFileName(sourceFolder))

                If File.Exists(Me.DestinationFilePath) Then
                    File.Delete(Me.DestinationFilePath)

                End If
                LogEvent("Processing file: " + fileToProcess)
                Return processor.ProcessFile()

            End If
        Catch ex As Exception
            LogEvent("Error processing file [" & Path.GetFileName(fileToProcess) & "]: " & ex.Message & vbCrLf & "STACKTRACE:" & vbCrLf & ex.StackTrace)
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Uses the to-do folder's own settings: nothing moves when FileMoveSourceFolder is empty, and
    ''' only top-level files matching FileMoveSearchPattern move. Exceptions propagate to
    ''' ProcessFiles, which counts and logs them.
    ''' </summary>
    Public Sub MoveSourceFiles(ByVal ToDoDirectory As String)
        Dim pSettingsManager As CSVSettingsManager = New CSVSettingsManager(ToDoDirectory)

        Dim pFileMoveSearchPattern As String = pSettingsManager.GetMiscSetting("FileMoveSearchPattern")

        If pSettingsManager.GetMiscSetting("FileMoveSourceFolder") = "" Then
            Return

        End If

        Dim pFileMoveSourceFolder As String = pSettingsManager.GetMiscSetting("FileMoveSourceFolder")


        ' With SplitFirst set, workbooks in the source folder are converted and moved to the
        ' completed directories before the pattern is applied, so they are not pulled into the
        ' to-do folder.
        If ConfigManager.nzBool(ConfigManager.GetConfigValue("SplitFirst", "")) Then
            splitAnyExcelFiles(pFileMoveSourceFolder)
        End If

        If pFileMoveSearchPattern <> "" Then
            For Each pFile In Directory.GetFiles(pFileMoveSourceFolder, pFileMoveSearchPattern, SearchOption.TopDirectoryOnly)

                MoveFile(pFile, Path.Combine(ToDoDirectory, Path.GetFileName(pFile)))

            Next
        End If
    End Sub

    ''' <summary>
    ''' Converts a workbook to CSV files with the converter named by the ExcelConverter setting and
    ''' returns the created paths. The name is matched against a fixed list, ignoring case, and each
    ''' entry maps to the type it instantiates from its DLL in the base directory.
    ''' </summary>
    Public Function HandleExcelFile(ByVal fileToProcess As String) As Generic.List(Of String)
        Try
            Dim pExcelConverterDLLName As String = ConfigManager.GetConfigValue("ExcelConverter", "StandardExcelToCSVConverter.dll")

            ' The file check runs before the name check, so an unlisted name whose DLL exists
            ' still fails below, with a different message.
            If Not File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, pExcelConverterDLLName)) Then
                Throw New Exception("Invalid installation. Could not find the specified ExcelToCSVConverter dll:" & pExcelConverterDLLName)
            End If

            Dim converter As ExcelToCSVConverter.ExcelToCSVConverter

            Select Case pExcelConverterDLLName.ToUpper
                Case "AlsatixExcelToCSVConverter.dll".ToUpper
                    converter = CType(Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AlsatixExcelToCSVConverter.dll")).CreateInstance("AlsatixExcelToCSVConverter.AlsatixExcelToCSVConverter"), ExcelToCSVConverter.ExcelToCSVConverter)
                Case "ServicePointExcelToCSVConverter.dll".ToUpper
                    converter = CType(Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ServicePointExcelToCSVConverter.dll")).CreateInstance("ServicePointExcelToCSVConverter.ServicePointExcelToCSVConverter"), ExcelToCSVConverter.ExcelToCSVConverter)
                Case "WELRAVIK_ExcelToCSVConverter.dll".ToUpper
                    converter = CType(Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WELRAVIK_ExcelToCSVConverter.dll")).CreateInstance("WELRAVIK_ExcelToCSVConverter.WELRAVIK_ExcelToCSVConverter"), ExcelToCSVConverter.ExcelToCSVConverter)
                Case "StandardExcelToCSVConverter.dll".ToUpper
                    converter = CType(Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "StandardExcelToCSVConverter.dll")).CreateInstance("StandardExcelToCSVConverter.StandardExcelToCSVConversionManager"), ExcelToCSVConverter.ExcelToCSVConverter)
                Case "DorvaVan.dll".ToUpper
                    converter = CType(Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DorvaVan.dll")).CreateInstance("DorvaVan.DorvaVan"), ExcelToCSVConverter.ExcelToCSVConverter)
                Case "GalteNia.dll".ToUpper
                    converter = CType(Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "GalteNia.dll")).CreateInstance("GalteNia.GalteNia"), ExcelToCSVConverter.ExcelToCSVConverter)
                Case Else
                    Throw New Exception("Invalid ExcelToCSVConverter dll: " & pExcelConverterDLLName)
            End Select

            Dim createdFiles As Generic.List(Of String) = converter.CreateCSVFilesFromExcelFile(fileToProcess)

            LogEvent("Converted " & fileToProcess & " to CSV file.")

            LogEvent("Created:")
            For Each createdFile As String In createdFiles

                LogEvent(createdFile)
            Next


            Return createdFiles
        Catch ex As Exception
            ' Every failure, including the two thrown above, is rethrown with the file name and
            ' stack trace; ProcessFile and splitAnyExcelFiles catch it and file the workbook as an
            ' error.
            Throw New Exception("Error processing file [" & Path.GetFileName(fileToProcess) & "]: " & ex.Message & vbCrLf & "STACKTRACE:" & vbCrLf & ex.StackTrace)
        End Try
    End Function

    Public Sub MoveFile(ByVal sourceFile As String, ByVal destinationFile As String)
        ' File.Move does not overwrite, so an existing destination is deleted first; a name that
        ' arrives twice keeps only the latest file.
        If File.Exists(destinationFile) Then
            File.Delete(destinationFile)
        End If
        File.Move(sourceFile, destinationFile)
    End Sub

End Class
