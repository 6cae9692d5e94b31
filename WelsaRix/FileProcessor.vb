''' <summary>
''' Base of the file processors that turn one source file into a PDI export database. Messages go
''' to the event log and are raised through SendMessage for any open dashboard.
''' </summary>
Public MustInherit Class FileProcessor

    Public Shared Event SendMessage(ByVal text As String)

    Protected mSourceFilePath As String = ""
    Protected mDestinationFilePath As String = ""
    Protected mProviderName As String = ""
    Protected mCSM As CSVSettingsManager
    Protected mRowsAdded As Integer = 0
    Protected mRowsDiscarded As Integer = 0

    Public MustOverride ReadOnly Property DefaultProviderID() As String
    Public MustOverride Function FileIsValid() As String
    Public MustOverride Function ProcessFile() As Boolean

    Public ReadOnly Property RowsAdded() As Integer
        Get
            Return mRowsAdded
        End Get
    End Property

    Public ReadOnly Property RowsDiscarded() As Integer
        Get
            Return mRowsDiscarded
        End Get
    End Property

    Protected Sub WriteEvent(ByVal text As String)
        jEventLogger.LogEvent(text)
        RaiseEvent SendMessage(text)
    End Sub

    ''' <summary>
    ''' Returns the spec's csv_setting value, or "" when the setting is absent.
    ''' </summary>
    Protected Function GetCSVSetting(ByVal pSettingName As String) As String
        Return mCSM.GetMiscSetting(pSettingName)
    End Function

End Class
