' Appends lines to one log file per calendar day in a Logs folder under
' ConfigManager.SourceFolder(). LogEvent is the single public entry point: it makes sure the
' folder exists, builds today's file name, writes a banner if that file is new, and then appends
' the trimmed message with a timestamp. Each call opens and closes its own writer, so nothing
' stays open between calls.
Imports System.IO

Public Class jEventLogger


#Region "Constructor"
    Private mCurrentFileName As String

    Public Sub New(ByVal filePath As String, ByVal pUseTimeStamp As Boolean, ByVal FileHeader As String)
    End Sub

#End Region

#Region "properties"

    Private UseTimeStamp As Boolean
    Private messageCache As List(Of String) = Nothing
    Private mEventsLog As jEventLogger = Nothing

    Shared ReadOnly Property LogFileDirectory() As String
        Get
            ' The path is rebuilt on every access, so it follows any change in
            ' ConfigManager.SourceFolder().
            Return System.IO.Path.Combine(ConfigManager.SourceFolder(), "Logs")
        End Get
    End Property

#End Region

#Region "methods"

    Public Shared Sub LogEvent(ByVal message As String)
        ' The folder must exist before the file checks, because File.CreateText and StreamWriter
        ' cannot create missing directories.
        If Not Directory.Exists(LogFileDirectory) Then Directory.CreateDirectory(LogFileDirectory)

        Dim sw As StreamWriter = Nothing
        Try
            Dim fName As String = TodaysFileName()
            ' The banner is written only when the file does not exist yet, so each day's file
            ' begins with it once.
            If Not File.Exists(fName) Then CreateTodaysFile(fName)

            ' True opens the file in append mode, so earlier entries for the day are kept.
            sw = New StreamWriter(fName, True)
            WriteMessageToStream(message.Trim(), sw, True)
        Catch ex As Exception
            Throw ex
        Finally
            If Not IsNothing(sw) Then sw.Close()
        End Try

    End Sub

    Private Shared Function TodaysFileName() As String
        Dim dt As Date = Date.Now()
        ' Month and day are not zero-padded. Month 3, day 5 gives a name ending in -3-5.log, and
        ' month 11, day 12 gives one ending in -11-12.log.
        Dim fName As String = "events-" & dt.Year & "-" & dt.Month & "-" & dt.Day & ".log"

        Return Path.Combine(LogFileDirectory, fName)
    End Function

    Private Shared Sub CreateTodaysFile(ByVal fName As String)
        Dim sw As StreamWriter = Nothing
        Try
            Dim fileMessage As String = "-------------------------------------------------------------"
            fileMessage &= vbCrLf & "Event Log file for " & Date.Now().ToLongDateString()
            fileMessage &= vbCrLf & "-------------------------------------------------------------"

            sw = File.CreateText(fName)
            WriteMessageToStream(fileMessage, sw, False)
            sw.Close()
        Catch ex As Exception
            Throw ex
        Finally
            If Not IsNothing(sw) Then sw.Close()
        End Try
    End Sub

    Private Shared Sub WriteMessageToStream(ByVal message As String, ByVal sw As StreamWriter, ByVal pUseTimeStamp As Boolean)
        Dim line As String = ""
        ' The timestamp uses the current culture's default DateTime format and is separated from
        ' the message by a tab.
        If pUseTimeStamp Then line = Date.Now().ToString() & vbTab & message
        If Not pUseTimeStamp Then line = message
        sw.WriteLine(line)
    End Sub


#End Region

End Class
