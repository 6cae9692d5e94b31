Imports System.ServiceProcess
Imports WelsaRix
Imports WelsaRix_Service

Public Class ServiceTests
    Inherits TestFolders

    <Fact>
    Public Sub InstallerRegistersTheImporterService()
        Using installer As New ProjectInstaller, service As New ImporterService
            Dim serviceInstaller As ServiceInstaller = installer.Installers.OfType(Of ServiceInstaller)().Single()
            Assert.Equal(service.ServiceName, serviceInstaller.ServiceName)
            Assert.Equal(ServiceStartMode.Automatic, serviceInstaller.StartType)
            Assert.Equal(ServiceAccount.LocalSystem, installer.Installers.OfType(Of ServiceProcessInstaller)().Single().Account)
        End Using
    End Sub

    <Fact>
    Public Sub NotificationGoesToEveryRecipientOnlyWhenEnabled()
        ConfigManager.SetConfigValue("EmailServerAddress", "127.0.0.1")
        ConfigManager.SetConfigValue("EmailFromEmail", "welsarix@example.org")
        ConfigManager.SetConfigValue("EmailRecipientList", "a@example.org,b@example.org")
        Using listener As New SmtpListener, service As New ImporterService
            ConfigManager.SetConfigValue("EmailEnableNotification", "False")
            service.SendEmailNotification("WelsaRix error", "stopped")
            Assert.False(listener.Receive(1))

            ConfigManager.SetConfigValue("EmailEnableNotification", "True")
            Dim sending = Threading.Tasks.Task.Run(Sub() service.SendEmailNotification("WelsaRix error", "stopped"))
            Assert.True(listener.Receive(10))
            sending.Wait(10000)
            Assert.Equal({"a@example.org", "b@example.org"}, listener.Recipients)
        End Using
    End Sub

End Class
