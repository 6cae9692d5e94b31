Imports System.ServiceProcess
Imports WelsaRix
Imports WelsaRix_Service

Public Class ServiceTests
    Inherits TestFolders

    <Fact>
    Public Sub InstallerRegistersTheImporterService()
        Using installer As New ProjectInstaller, service As New ImporterService
            ' Single() also fails the test if there is not exactly one service installer.
            Dim serviceInstaller As ServiceInstaller = installer.Installers.OfType(Of ServiceInstaller)().Single()
            Assert.Equal(service.ServiceName, serviceInstaller.ServiceName)
            Assert.Equal(ServiceStartMode.Automatic, serviceInstaller.StartType)
            Assert.Equal(ServiceAccount.LocalSystem, installer.Installers.OfType(Of ServiceProcessInstaller)().Single().Account)
        End Using
    End Sub

    <Fact>
    Public Sub NotificationGoesToEveryRecipientOnlyWhenEnabled()
        ' The loopback address sends the mail to the SmtpListener on this machine.
        ConfigManager.SetConfigValue("EmailServerAddress", "127.0.0.1")
        ConfigManager.SetConfigValue("EmailFromEmail", "welsarix@example.org")
        ConfigManager.SetConfigValue("EmailRecipientList", "a@example.org,b@example.org")
        Using listener As New SmtpListener, service As New ImporterService
            ConfigManager.SetConfigValue("EmailEnableNotification", "False")
            service.SendEmailNotification("WelsaRix error", "stopped")
            ' With notifications off, nothing may connect within one second.
            Assert.False(listener.Receive(1))

            ConfigManager.SetConfigValue("EmailEnableNotification", "True")
            ' The send runs on another task, because Receive has to answer on this thread while
            ' the client waits for replies.
            Dim sending = Threading.Tasks.Task.Run(Sub() service.SendEmailNotification("WelsaRix error", "stopped"))
            Assert.True(listener.Receive(10))
            ' Waiting for the sender makes sure the whole conversation is over before Recipients
            ' is read.
            sending.Wait(10000)
            Assert.Equal({"a@example.org", "b@example.org"}, listener.Recipients)
        End Using
    End Sub

    <Fact>
    Public Sub LoopEndsWhenTheServiceStops()
        Using service As New ImporterService
            Dim worker = Threading.Tasks.Task.Run(AddressOf service.DoServiceStart)
            Threading.Thread.Sleep(1000)
            ' OnStop is protected, so it is called through reflection; the loop then has ten
            ' seconds to end.
            GetType(ImporterService).GetMethod("OnStop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(service, Nothing)
            Assert.True(worker.Wait(10000))
        End Using
    End Sub

    <Fact>
    Public Sub LoopStopsOnceTenErrorsArePassed()
        For Each spec As String In {"Labs", "Meds", "Visits"}
            ' Each of the three specs points at a move source folder that does not exist, so every
            ' pass adds errors until the service stops itself.
            WriteSpec(SpecFolder("Clinic", spec), False, "csv_setting.FileMoveSearchPattern=*", "csv_setting.FileMoveSourceFolder=" & Path.Combine(mSourceFolder, "missing"))
        Next
        Using service As New ImporterService
            Assert.True(Threading.Tasks.Task.Run(AddressOf service.DoServiceStart).Wait(30000))
        End Using
        ' Exactly one log file is expected under Logs in the source folder, and it must record the
        ' stop.
        Assert.Contains("Maximum errors exceeded", File.ReadAllText(Directory.GetFiles(Path.Combine(mSourceFolder, "Logs")).Single()))
    End Sub

End Class
