Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Services
Imports Microsoft.Practices.CompositeUI.WinForms
Imports SystemParameterController.Interface.Services
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.DisconnectedServices.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.Services
Imports TALMEBEX.SecurityProxyService.Services
Imports TALMEBEX.Services.Stubs

''' <summary>
''' The program: registers the services, has the user log on, then opens the shell and loads the
''' modules of ProfileCatalog.xml.
''' </summary>
Public Class ShellApplication
    Inherits FormShellApplication(Of WorkItem, ShellForm)

    <STAThread()>
    Public Shared Sub Main()
        ' An exception a window's event leaves unhandled is reported and the program goes on, as
        ' under .NET (Mono would end the program), e.g. User Help when the help file cannot open.
        AddHandler Application.ThreadException, Sub(sender, e) If New ThreadExceptionDialog(e.Exception).ShowDialog() = DialogResult.Abort Then Application.Exit()
        Call New ShellApplication().Run()
    End Sub

    Protected Overrides Sub AddServices()
        MyBase.AddServices()
        With RootWorkItem.Services
            .Add(Of ISecurityProxyService)(New SecurityService())
            .Add(Of IDisconnectedService)(New DisconnectedService())
            .Add(Of ISystemParameterService)(New SystemParameterService())
            .AddNew(Of EntityTranslatorService, IEntityTranslatorService)()
            .AddNew(Of WorkspaceLocatorService, IWorkspaceLocatorService)()
            .AddNew(Of AuthenticationService, IAuthenticationService)()
        End With
        CachePasswordParams()
    End Sub

    ''' <summary>
    ''' The logon's password rules read the six System.Password... parameters from this cache.
    ''' </summary>
    Private Sub CachePasswordParams()
        Dim parameterService As ISystemParameterService = RootWorkItem.Services.Get(Of ISystemParameterService)()
        Dim values As New Dictionary(Of String, Int32)
        For Each name As String In {"MinimumNumberofCharacters", "MaximumNumberofCharacters", "MinimumNumberofLowerCharacters",
                                    "MinimumNumberofUpperCharacters", "MinimumNumberofSpecialCharacters", "MinimumNumberofNumericCharacters"}
            values.Add("System.Password" & name, CInt(parameterService.GetSystemParameter("System.Password" & name).NumericValue))
        Next
        CacheFactory.GetCacheManager("PasswordParams").Add("Data", values)
    End Sub

End Class
