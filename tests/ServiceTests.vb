Imports System.ServiceProcess
Imports WelsaRix_Service

Public Class ServiceTests

    <Fact>
    Public Sub InstallerRegistersTheImporterService()
        Using installer As New ProjectInstaller, service As New ImporterService
            Dim serviceInstaller As ServiceInstaller = installer.Installers.OfType(Of ServiceInstaller)().Single()
            Assert.Equal(service.ServiceName, serviceInstaller.ServiceName)
            Assert.Equal(ServiceStartMode.Automatic, serviceInstaller.StartType)
            Assert.Equal(ServiceAccount.LocalSystem, installer.Installers.OfType(Of ServiceProcessInstaller)().Single().Account)
        End Using
    End Sub

End Class
