' Stand-in for the storage devices, used for running and testing the wizard: the FTP service of
' the devices marked "ftp", on the device's own address port 21, for its admin account with its
' current password, rooted at the device's folder. The server is the FubarDev.FtpServer package.
Imports System.Security.Claims
Imports System.Threading
Imports FubarDev.FtpServer
Imports FubarDev.FtpServer.AccountManagement
Imports FubarDev.FtpServer.FileSystem.DotNet
Imports Microsoft.Extensions.DependencyInjection

' Accepts the device's account with the password it has now.
Public Class DeviceMembership
    Implements IMembershipProvider

    Private ReadOnly Dev As Device

    Public Sub New(d As Device)
        Dev = d
    End Sub

#Disable Warning BC40000 ' the old synchronous-style interface is the one asked for; the server still calls it
    Public Function ValidateUserAsync(username As String, password As String) As Task(Of MemberValidationResult) Implements IMembershipProvider.ValidateUserAsync
        If username <> Dev.Account OrElse password <> Dev.Password Then
            Return Task.FromResult(New MemberValidationResult(MemberValidationStatus.InvalidLogin))
        End If
        Dim identity As New ClaimsIdentity({New Claim(ClaimTypes.Name, username)}, "device")
        Return Task.FromResult(New MemberValidationResult(MemberValidationStatus.AuthenticatedUser, New ClaimsPrincipal(identity)))
    End Function
#Enable Warning BC40000
End Class

Module FtpHosts
    Private ReadOnly Running As New Dictionary(Of Device, ServiceProvider)

    Sub Start(d As Device)
        Dim services As New ServiceCollection()
        services.Configure(Of DotNetFileSystemOptions)(Sub(o) o.RootPath = d.Folder)
        services.Configure(Of FtpServerOptions)(Sub(o)
                                                    o.ServerAddress = d.Ip
                                                    o.Port = 21
                                                End Sub)
        services.AddFtpServer(Sub(b) b.UseDotNetFileSystem())
        services.AddSingleton(Of IMembershipProvider)(New DeviceMembership(d))
        Dim provider = services.BuildServiceProvider()
        provider.GetRequiredService(Of IFtpServerHost)().StartAsync(CancellationToken.None).Wait()
        Running(d) = provider
    End Sub

    ' Moves the device's FTP service to its new address.
    Sub Restart(d As Device)
        Running(d).GetRequiredService(Of IFtpServerHost)().StopAsync(CancellationToken.None).Wait()
        Running(d).Dispose()
        Start(d)
    End Sub
End Module
