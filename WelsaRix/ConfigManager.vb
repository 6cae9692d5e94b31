' Keeps the utility's settings as key/value rows in a single DataTable named ImportUtilSettings,
' loaded lazily from an XML file beside the executable and written back in full, with its schema,
' on every change. ConfigDS is the shared cache that every read and write goes through, and it
' creates the file with defaults when the file is missing or unreadable. Typed helpers build the
' working folder tree under the read-from directory, creating each folder on demand. Other helpers
' map e-mail notification settings to and from string and comma-separated entries.
Imports System.IO
Public Class ConfigManager
    Public Const PDI_CONFIG_FILE_NAME As String = "ImportUtil.config"
    ''' <summary>
    ''' Shared cache for the whole process that stays Nothing until ConfigDS is first read;
    ''' assigning through the ConfigDS setter replaces it without touching the file.
    ''' </summary>
    Private Shared mConfigDS As DataSet = Nothing

    ''' <summary>
    ''' Resolves the name against the application base directory rather than the current working
    ''' directory, so the config file is found the same way wherever the process was started from.
    ''' </summary>
    Public Shared Function GetLocalFilePath(ByVal fileName As String)
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName)
    End Function

    Public Shared ReadOnly Property SettingsTable() As DataTable
        Get
            Return ConfigDS.Tables("ImportUtilSettings")
        End Get
    End Property
    Public Shared Function GetConfigValue(ByVal key As String, Optional ByVal defaultValue As String = "") As String
        Dim rows() As DataRow
        Dim ret As String

        ' Quotes in the key are doubled so the Select filter stays a valid string literal, e.g.
        ' O'Brien becomes key = 'O''Brien'.
        rows = ConfigDS.Tables("ImportUtilSettings").Select("key = '" & key.ToString.Replace("'", "''") & "'")

        ret = defaultValue
        ' A missing row and a row with an empty value are treated alike; when a non-empty default
        ' is given it is written back, so reading a setting can itself add or overwrite the row
        ' and rewrite the XML file.
        If rows.Length = 0 OrElse rows(0).Item("value").ToString = "" Then
            If defaultValue <> "" Then
                SetConfigValue(key, defaultValue)
                Return defaultValue
            Else
                Return ""
            End If
        Else
            ret = rows(0).Item("value").ToString()
            Return ret
        End If
    End Function
    ''' <summary>
    ''' Because GetConfigValue persists non-empty defaults, the first call on a blank
    ''' ReadFromDirectory stores the base directory as its value.
    ''' </summary>
    Public Shared Function SourceFolder() As String
        Return ConfigManager.GetConfigValue("ReadFromDirectory", AppDomain.CurrentDomain.BaseDirectory)
    End Function
    Public Shared Sub SetConfigValue(ByVal key As String, ByVal value As String)
        Dim dt As DataTable
        Dim rows() As DataRow
        Dim row As DataRow
        With ConfigManager.ConfigDS

            dt = .Tables("ImportUtilSettings")
            rows = .Tables("ImportUtilSettings").Select("key = '" & key.ToString().Replace("'", "''") & "'")
            ' Only the first matching row is updated; any later rows with the same key are left as
            ' they were.
            If rows.Length > 0 Then
                rows(0).BeginEdit()
                rows(0)("value") = value
                rows(0).EndEdit()
            Else
                row = .Tables("ImportUtilSettings").NewRow()
                row("key") = key.ToString()
                row("value") = value
                .Tables("ImportUtilSettings").Rows.Add(row)

            End If

            ' The whole DataSet, schema included, is rewritten after each single change, so
            ' SaveEmailNotificationSetup's seven calls produce seven file writes.
            .WriteXml(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, PDI_CONFIG_FILE_NAME), XmlWriteMode.WriteSchema)
        End With
    End Sub
    Public Shared Function SettingsFileName() As String
        Return "CSV_Spec.xml"
    End Function
    Public Shared Property ConfigDS() As DataSet
        Get
            ' Load order: create the file if absent, try to read it, and if reading throws or
            ' yields no tables, rebuild it with defaults and read again; that second read is
            ' outside the Try, so its exceptions reach the caller.
            If IsNothing(mConfigDS) Then
                If Not IO.File.Exists(GetLocalFilePath(PDI_CONFIG_FILE_NAME)) Then
                    ConfigManager.CreateNewConfigFile()
                End If
                Try
                    mConfigDS = New DataSet
                    mConfigDS.ReadXml(GetLocalFilePath(PDI_CONFIG_FILE_NAME))
                Catch ex As Exception
                    mConfigDS = Nothing
                End Try
                If IsNothing(mConfigDS) OrElse mConfigDS.Tables.Count = 0 Then
                    ConfigManager.CreateNewConfigFile()
                    mConfigDS = New DataSet
                    mConfigDS.ReadXml(GetLocalFilePath(PDI_CONFIG_FILE_NAME))
                End If
            End If
            Return mConfigDS
        End Get
        Set(ByVal Value As DataSet)
            mConfigDS = Value
        End Set
    End Property
    Public Shared Sub CreateNewConfigFile()
        ' Any existing file is deleted first, so this discards all stored settings, not only the
        ' ones it writes back as defaults.
        If IO.File.Exists(GetLocalFilePath(PDI_CONFIG_FILE_NAME)) Then
            IO.File.Delete(GetLocalFilePath(PDI_CONFIG_FILE_NAME))
        End If

        Dim ds As New DataSet
        Dim dt As New DataTable("ImportUtilSettings")
        dt.Columns.Add("key")
        dt.Columns.Add("value")
        ' Default Settings:
        dt.Rows.Add("ReadFromDirectory", AppDomain.CurrentDomain.BaseDirectory)
        dt.Rows.Add("SaveToDirectory", "")
        dt.Rows.Add("ProcessingInterval", "120")

        ds.Tables.Add(dt)

        ' WriteSchema keeps the column definitions in the file, so ReadXml rebuilds the table with
        ' the same key and value columns.
        ds.WriteXml(GetLocalFilePath(PDI_CONFIG_FILE_NAME), XmlWriteMode.WriteSchema)
    End Sub
    Public Shared Function ProcessedFilesDirectory() As String
        Try
            ' CompletedSuccessDirectory and CompletedErrorsDirectory call this method first, so
            ' the Processed Files parent folder exists before either child folder is created
            ' beneath it.
            Dim dirpath As String = IO.Path.Combine(ConfigManager.SourceFolder, "Processed Files")
            If Not IO.Directory.Exists(dirpath) Then
                IO.Directory.CreateDirectory(dirpath)
            End If
            Return dirpath
        Catch ex As Exception
            ' The rethrown exception carries only the original message behind a method prefix; the
            ' original exception type and stack trace are not passed along.
            Throw New Exception("Error ProcessedFilesDirectory: " & ex.Message)
        End Try
    End Function
    Public Shared Function CompletedSuccessDirectory() As String
        Try
            Dim dirpath As String = IO.Path.Combine(ConfigManager.ProcessedFilesDirectory, "Successful Exports")
            If Not IO.Directory.Exists(dirpath) Then
                IO.Directory.CreateDirectory(dirpath)
            End If
            Return dirpath
        Catch ex As Exception
            Throw New Exception("Error CompletedSuccessDirectory: " & ex.Message)
        End Try
    End Function
    Public Shared Function CompletedErrorsDirectory() As String
        Try
            Dim dirpath As String = IO.Path.Combine(ConfigManager.ProcessedFilesDirectory, "Error Exports")
            If Not IO.Directory.Exists(dirpath) Then
                IO.Directory.CreateDirectory(dirpath)
            End If
            Return dirpath
        Catch ex As Exception
            Throw New Exception("Error CompletedErrorsDirectory: " & ex.Message)
        End Try
    End Function
    Public Shared Function DataSourcesDirectory() As String
        Try
            Dim dirpath As String = IO.Path.Combine(ConfigManager.SourceFolder, "Data Sources")
            If Not IO.Directory.Exists(dirpath) Then
                IO.Directory.CreateDirectory(dirpath)
            End If
            Return dirpath
        Catch ex As Exception
            Throw New Exception("Error DataSourcesDirectory: " & ex.Message)
        End Try
    End Function

    Public Shared Property EmailRecipientList() As ArrayList
        Get
            Dim sVal As String = ConfigManager.GetConfigValue("EmailRecipientList")
            Dim ret As ArrayList
            Dim s As String
            ' An empty setting gives Nothing rather than an empty list, so callers must check for
            ' Nothing before iterating.
            If sVal = "" Then
                Return Nothing
            Else
                ret = New ArrayList
                For Each s In sVal.Split(",")
                    ret.Add(s)
                Next
                Return ret
            End If
        End Get
        Set(ByVal Value As ArrayList)
            Dim s As String
            Dim sVal As String = ""
            ' Joins with commas and no spaces, e.g. {"a","b"} becomes "a,b"; an empty list stores
            ' an empty value.
            For Each s In Value
                If sVal <> "" Then sVal &= ","
                sVal &= s
            Next
            ConfigManager.SetConfigValue("EmailRecipientList", sVal)
        End Set
    End Property
    Public Shared Sub SaveEmailNotificationSetup(ByVal setup As jEmailSetup)
        With setup
            ConfigManager.SetConfigValue("EmailServerAddress", .ServerAddress)
            ConfigManager.SetConfigValue("EmailRequiresAuthentication", .RequiresAuthentication.ToString)
            ConfigManager.SetConfigValue("EmailUserName", .UserName)
            ConfigManager.SetConfigValue("EmailPassword", .Password)
            ConfigManager.SetConfigValue("EmailRequiresSSL", .RequiresSSL.ToString)
            ConfigManager.SetConfigValue("EmailFromEmail", .FromEmail)
            ConfigManager.SetConfigValue("EmailRecipientList", ConfigManager.GetRecipientString(.RecipientList))
        End With
    End Sub
    Public Shared Function GetEmailNotificationSetup() As jEmailSetup
        Dim ret As New jEmailSetup
        With ret
            .ServerAddress = ConfigManager.GetConfigValue("EmailServerAddress", "")
            ' An empty stored flag reads as False through nzBool.
            .RequiresAuthentication = ConfigManager.nzBool(ConfigManager.GetConfigValue("EmailRequiresAuthentication", ""))
            .UserName = ConfigManager.GetConfigValue("EmailUserName", "")
            .Password = ConfigManager.GetConfigValue("EmailPassword", "")
            .RequiresSSL = ConfigManager.nzBool(ConfigManager.GetConfigValue("EmailRequiresSSL", ""))
            .FromEmail = ConfigManager.GetConfigValue("EmailFromEmail", "")
            ' An empty stored list comes back as Nothing, the same convention EmailRecipientList
            ' follows.
            .RecipientList = ParseRecipientListFromString(ConfigManager.GetConfigValue("EmailRecipientList", ""))
        End With
        Return ret
    End Function
    Public Shared Function ParseRecipientListFromString(ByVal commaDelimitedList As String) As ArrayList
        Dim s As String
        Dim ret As ArrayList
        If commaDelimitedList = "" Then
            Return Nothing
        Else
            ret = New ArrayList
            For Each s In commaDelimitedList.Split(",")
                ret.Add(s)
            Next
            Return ret
        End If
    End Function
    Public Shared Function GetRecipientString(ByVal RecipientList As ArrayList) As String
        Dim s As String
        Dim sVal As String = ""
        ' RecipientList must not be Nothing here, since For Each over Nothing throws; an empty
        ' list gives an empty string.
        For Each s In RecipientList
            If sVal <> "" Then sVal &= ","
            sVal &= s
        Next
        Return sVal
    End Function

    Public Shared Function nzBool(ByVal value As String) As Boolean
        If value = "" Then
            Return False
        Else
            ' Boolean.Parse accepts only True or False, ignoring case and surrounding whitespace,
            ' and throws FormatException for anything else such as 1 or yes.
            Return Boolean.Parse(value)
        End If
    End Function
End Class
