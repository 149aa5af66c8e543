Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Xunit

''' <summary>Logon across starts of the program: the caches kept in isolated storage.</summary>
Public Class LogonCacheTests

    ''' <summary>
    ''' Two starts: the second preselects the clinic of the first one's session and takes the
    ''' user's clinic list from the cache when it was cached today (the server no longer lists
    ''' 2-202), else from the server again.
    ''' </summary>
    <Theory()>
    <InlineData(True, "1-101,1-102,2-201,2-202")>
    <InlineData(False, "1-101,1-102,2-201")>
    Public Sub NextStartPreselectsTheLastClinic(ByVal cachedToday As Boolean, ByVal clinics As String)
        LogonDialog.LogOn(ProgramStart.Services(), "demo", "Demo@123", "2-201")
        If Not cachedToday Then
            Dim cache = CacheFactory.GetCacheManager("UserRole")
            Dim list = CType(cache.GetData("demo"), cLoginDatasetEntity)
            list.DateCached = Date.Now.AddDays(-1)
            cache.Add("demo", list)
        End If

        Dim root = ProgramStart.NextStart()
        LogonDialog.Security(root, Sub(data) LogonDialog.User(data, "demo").<Clinic>.Last().Remove())
        Dim seen As String = ""
        Call New LogonDialog().Logon(root, AddressOf LogonDialog.Activate,
            Sub(f)
                LogonDialog.Enter(f, "demo", "Demo@123")
                seen = LogonDialog.Clinics(f) & " " & DirectCast(ProgramStart.Field(Of ComboBox)(f, "cboClinicList").SelectedItem, cStaffClinics).ClinicName
            End Sub)
        Assert.Equal(clinics & " 2-201 Harbor Clinic", seen)
    End Sub

    ''' <summary>
    ''' A cache whose store was left damaged is flushed by its caller at the next start, and the
    ''' logon goes on.
    ''' </summary>
    <Theory()>
    <InlineData("AppSettings")>
    <InlineData("UserSetting")>
    <InlineData("UserRole")>
    Public Sub DamagedCacheIsFlushedAtTheNextStart(ByVal name As String)
        ProgramStart.ClearCaches()
        ' A write that fails half way (a timer cannot be serialized) leaves the store damaged.
        Assert.ThrowsAny(Of Exception)(Sub() Call New IsolatedStorageBackingStore(name).Save(New Hashtable From {{"Data", New Timer()}}))
        Assert.ThrowsAny(Of Exception)(Function() New IsolatedStorageBackingStore(name).Load())
        Dim root = ProgramStart.NextStart()
        LogonDialog.LogOn(root, "demo", "Demo@123", "1-101")
        Assert.NotEmpty(New IsolatedStorageBackingStore(name).Load())
    End Sub

End Class
