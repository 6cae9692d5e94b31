Imports System.ServiceProcess
Imports System.Threading
Imports WelsaRix

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ImporterService
    Inherits System.ServiceProcess.ServiceBase

    'UserService overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then components.Dispose()
        Finally
            ' Runs in Finally so base cleanup happens even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' The main entry point for the process
    <System.Diagnostics.DebuggerNonUserCode()> _
    <MTAThread()> _
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase
        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object. For example,
        '
        '   ServicesToRun = New System.ServiceProcess.ServiceBase () {New Service1, New MySecondUserService}
        '
        If Environment.UserInteractive Then
            ' When run from a console there is no service controller, so the loop runs directly on
            ' this thread and blocks until it ends.
            dim lSvc As New ImporterService
            lSvc.DoServiceStart
        Else

            ServicesToRun = New System.ServiceProcess.ServiceBase() {New ImporterService}
            System.ServiceProcess.ServiceBase.Run(ServicesToRun)
        End If

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.ServiceName = "WelsaRix"
    End Sub

    Private Const DEFAULT_PROVIDER_ID As String = "Allscripts_Export"
    Const MAX_ERROR_COUNT As Integer = 10
    Shared mThread As Thread
    Dim mHasNewFile As Boolean = True
    Dim mErrorCount As Integer = 0
    Dim mStopRequested As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ' The Start method needs to start a worker thread, rather than doing any processing
    ' on the main thread.
    Protected Overrides Sub OnStart(ByVal args() As String)
        ' This service starts a thread to do a small amount of processing every 3 seconds.
        mThread = New Thread(AddressOf Me.DoServiceStart)
        ' A foreground thread keeps the process alive after OnStart returns.
        mThread.IsBackground = False
        mThread.Start()
    End Sub

    ' The Pause and Stop methods usually run on a separate thread automatically. To force
    ' Pause and Continue to run on separate threads, you would set the CanPauseAndContinue
    ' property at design time. Stop is a special case because code executed during
    ' shutdown must finish quickly.
    Protected Overrides Sub OnStop()
        ' The worker ends after its current pass, which lets the process exit.
        mStopRequested = True
        LogEvent("Service stopped.")
    End Sub

    Sub DoServiceStart()
        Try
            LogEvent("Service started.")
            ' Services start with System32 as their working directory, so this makes relative
            ' paths resolve against the install folder instead.
            System.IO.Directory.SetCurrentDirectory(System.AppDomain.CurrentDomain.BaseDirectory)
            ' Error counts add up across passes and are never reset, so ten errors in total stop
            ' the loop, not ten in one pass.
            While mErrorCount < MAX_ERROR_COUNT AndAlso Not mStopRequested
                mErrorCount += WelsaRix.mainFileProcessor.instance.ProcessFiles()
                ' Waits three seconds between passes.
                Thread.Sleep(3000)
            End While
            If mErrorCount >= MAX_ERROR_COUNT Then LogEvent("Stopping service: Maximum errors exceeded. ")
        Catch ex As Exception
            LogEvent("Stopping service: " & ex.Message)
            SendEmailNotification("WelsaRix error", _
                                  "The utility was stopped due to an error. See event log for error details.")
            ' Asks the service controller to stop, so the service does not stay running with no
            ' worker.
            Me.Stop()
        End Try
    End Sub

    Sub LogEvent(ByVal pMessage As String)
        WelsaRix.jEventLogger.LogEvent(pMessage)
    End Sub

    Sub SendEmailNotification(ByVal emailSubject As String, ByVal emailBody As String)
        ' Every failure here is logged and swallowed, so a mail problem cannot escape the caller's
        ' Catch block and skip Me.Stop.
        Try
            ' Notifications are off unless the setting is true; a missing value counts as False.
            If WelsaRix.jHelperMethods.nzBool(ConfigManager.GetConfigValue("EmailEnableNotification", _
                                                                    False), False) = True Then
                Dim EmailSetup As WelsaRix.jEmailSetup
                EmailSetup = ConfigManager.GetEmailNotificationSetup()
                Dim lEmail As New System.Net.Mail.MailMessage()
                lEmail.Subject = emailSubject
                lEmail.Body = emailBody

                lEmail.From = New System.Net.Mail.MailAddress(EmailSetup.FromEmail)
                ' Any recipient that is not a valid address throws, and no mail is sent.
                For Each lRec As String In EmailSetup.RecipientList
                    lEmail.To.Add(New System.Net.Mail.MailAddress(lRec))
                Next

                Dim lClient As New System.Net.Mail.SmtpClient
                lClient.Host = EmailSetup.ServerAddress
                lClient.EnableSsl = EmailSetup.RequiresSSL
                lClient.UseDefaultCredentials = True
                ' Must come after UseDefaultCredentials, because setting that property replaces
                ' Credentials.
                If (EmailSetup.RequiresAuthentication) Then _
                    lClient.Credentials = New System.Net.NetworkCredential(EmailSetup.UserName, EmailSetup.Password)
                lClient.Send(lEmail)
                LogEvent("Email notification sent")
            End If
        Catch ex As Exception
            LogEvent("Error sending email notification: " & ex.Message)
        End Try
    End Sub

End Class
