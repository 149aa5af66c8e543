Imports Microsoft.Practices.CompositeUI
Imports System.Windows.Forms
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI.SmartParts

Imports Microsoft.Practices.CompositeUI.Services
Imports Microsoft.Practices.CompositeUI.WinForms
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.ApplicationBlocks.Caching
Public Class AuthenticationService
    Implements IAuthenticationService

    Private _workitem As WorkItem

    'Add a published event that is raised once the user has a need to login with SSO
    <EventPublication("Login With SSO", PublicationScope.Global)> Public Event LoginWithSSO As EventHandler(Of EventArgs)

    <ServiceDependency()> _
    Public WriteOnly Property Workitem() As WorkItem
        Set(ByVal value As WorkItem)
            _workitem = value
        End Set
    End Property

    'now we have ca-ching login or lost connection during login, 
    'in these case we are wating for relogin.
    Public Sub Authenticate() Implements IAuthenticationService.Authenticate
        Dim isloginAgain As Boolean = False
        'if user session is expired, the user is loggin again, we are showing a login screen.
        If _workitem.RootWorkItem.Items.Contains("SetForLoginAgain") Then
            isloginAgain = True
            'remove "SetForLoginAgain" from graphic workitem.
            _workitem.RootWorkItem.Items.Remove(_workitem.RootWorkItem.Items("SetForLoginAgain"))

            'raise the Login with SSO event so that the listener
            'can show the Message in the wait screen
            RaiseEvent LoginWithSSO(Me, New EventArgs)

        End If

        Dim loginForm As LoginForm = _workitem.Smartparts.AddNew(Of LoginForm)()
        loginForm.LoginAgain = isloginAgain
        loginForm.StartPosition = FormStartPosition.CenterScreen

        'Here is another solution,Just Set User Name Editor ReadOnly
        'When is LoginWithSSO
        loginForm.LoginWithSSO = SSOLoginResult.LoginThruSSO

        If SSOLoginResult.LoginThruSSO Then
            loginForm.UserName = SSOLoginResult.LoginName

        End If

        Dim res As DialogResult = loginForm.ShowDialog()
        If res <> DialogResult.OK AndAlso res <> DialogResult.None Then
            System.Environment.Exit(0)
        End If


    End Sub
#Region "Temp code red"
    Function GetStaffClinics(ByVal userId As String, ByVal connected As Boolean, ByVal versionNr As Integer) As cLoginDatasetEntity

        Dim dataset As cLoginDatasetEntity = Nothing
        Dim cacheManager As ICacheManager
        Try
            cacheManager = CacheFactory.GetCacheManager("UserRole")
        Catch ex As Exception
            'get slient failure, this operation exceed the cache storage limite. 
            Dim store As New IsolatedStorageBackingStore("UserRole")
            store.Flush()
            cacheManager = CacheFactory.GetCacheManager("UserRole")
        End Try

        If cacheManager.Contains(userId) Then
            dataset = cacheManager.GetData(userId)
            If Not dataset Is Nothing AndAlso dataset.Connected = connected AndAlso dataset.VersionNr = versionNr Then
                If dataset.DateCached.Date.Equals(DateTime.Now.Date) = False Then
                    dataset = Nothing
                End If
            Else
                dataset = Nothing
            End If
        End If

        Return dataset
    End Function

    Function GetStaffClinics(ByVal userId As String) As cLoginDatasetEntity
        Dim dataset As cLoginDatasetEntity = Nothing
        Dim cacheManager As ICacheManager = CacheFactory.GetCacheManager("UserRole")

        If cacheManager.Contains(userId) Then
            dataset = cacheManager.GetData(userId)
        End If

        Return dataset
    End Function

    Function GetStaffClinics() As cLoginDatasetEntity
        Dim dataset As cLoginDatasetEntity = Nothing

        Dim appData As cUserApplicationSettings = GetAppSettings()
        If Not appData Is Nothing Then
            dataset = GetStaffClinics(appData.UserID)
        End If
        Return dataset
    End Function

    Sub CacheStaffClinics(ByVal userId As String, ByVal loginEntity As cLoginDatasetEntity)
        Dim cacheManager As ICacheManager = CacheFactory.GetCacheManager("UserRole")
        If cacheManager.Contains(userId) Then
            cacheManager.Remove(userId)
        End If

        'set date cached so we can clear cache after 1st day.
        loginEntity.DateCached = DateTime.Now
        cacheManager.Add(userId, loginEntity)
    End Sub

    Sub CacheAppSettings(ByVal appSettings As cUserApplicationSettings)
        Dim cacheManager As ICacheManager = CacheFactory.GetCacheManager("UserSetting")

        If cacheManager.Contains("Data") Then
            cacheManager.Remove("Data")
        End If

        cacheManager.Add("Data", appSettings)
    End Sub

    Function GetAppSettings() As cUserApplicationSettings

        Dim settings As cUserApplicationSettings = Nothing
        Dim cacheManager As ICacheManager

        Try
            cacheManager = CacheFactory.GetCacheManager("UserSetting")
        Catch ex As Exception
            'get slient failure, this operation exceed the cache storage limite. 
            Dim store As New IsolatedStorageBackingStore("UserSetting")
            store.Flush()
            cacheManager = CacheFactory.GetCacheManager("UserSetting")
        End Try

        If cacheManager.Contains("Data") AndAlso Not cacheManager.GetData("Data") Is Nothing Then
            settings = CType(cacheManager.GetData("Data"), cUserApplicationSettings)
        End If

        Return settings
    End Function

#End Region


End Class
