Imports System.ComponentModel
Imports System.Globalization
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.WICExtensions
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Library.BusinessEntities
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.Infrastructure.Library.Services
Imports TALMEBEX.SecurityProxyService.Services
Imports Xunit
Imports Srv = TALMEBEX.Services.Security.BusinessObjects

' This assembly poses as a module for ModuleMetadataReflectionHelper.
<Assembly: Microsoft.Practices.CompositeUI.Module("LibraryTests")>
<Assembly: Microsoft.Practices.CompositeUI.ModuleDependency("TALMEBEX.Infrastructure.Layout")>

''' <summary>A business entity: its loaded values come from OriginalValues; Visits is not the user's doing.</summary>
Public Class TrackedPerson
    Inherits cWICBusinessObject
    Public Property Name As String
    Public Property Age As Integer?
    Public Property Visits As Integer

    Public Sub New()
        _skippedProperties = New List(Of String) From {"Visits"}
    End Sub
End Class

Public Class LibraryEntitiesTests

    ''' <summary>The translators LoginViewPresenter.GetClinics registers, in its order.</summary>
    Private Shared Function LoginTranslators() As IEntityTranslator()
        Return {New LoginDatasetTranslator(), New StaffRoleUnitPermissionsTranslator(), New StaffClinicsTranslator(), New StaffRolesTranslator()}
    End Function

    ''' <summary>demo's clinics and roles from the security service, translated by the start's translator service.</summary>
    Private Shared Function DemoLoginData(ByVal root As WorkItem, ByRef server As Srv.LoginDatasetEntity) As cLoginDatasetEntity
        Dim translator = root.Services.Get(Of IEntityTranslatorService)()
        For Each t In LoginTranslators()
            translator.RegisterEntityTranslator(t)
        Next
        server = root.Services.Get(Of ISecurityProxyService)().GetStaffClinicsAndRoles("demo")
        Return translator.Translate(Of cLoginDatasetEntity)(server)
    End Function

#Region " Translation "

    ''' <summary>
    ''' Login data from the security service becomes client entities (arrays element by
    ''' element, roles inside clinics) through the start's EntityTranslatorService and goes back
    ''' with its change flags; an active session goes to the service stamped new and comes back
    ''' as loaded; a translator built with a session id sends that id.
    ''' </summary>
    <Fact()>
    Public Sub TranslatorServiceCarriesLoginDataAndSessionsBothWays()
        Dim root = ProgramStart.Services()
        Dim translator = root.Services.Get(Of IEntityTranslatorService)()
        Dim server As Srv.LoginDatasetEntity = Nothing
        Dim login = DemoLoginData(root, server)

        Assert.Equal(server.StaffClinicsList.Select(Function(c) c.Name & ":" & String.Join("+", c.StaffRolesList.Select(Function(r) r.Name))),
                     login.cStaffClinicsList.Select(Function(c) c.Name & ":" & String.Join("+", c.cStaffRolesList.Select(Function(r) r.Name))))
        Assert.Equal(server.StaffRoleUnitPermissionsList.Select(Function(p) p.Unit_ID), login.cStaffRoleUnitPermissionsList.Select(Function(p) p.Unit_ID))
        Assert.False(login.CheckIfSaveNeeded())

        login.cStaffClinicsList(1).Name = "Renamed"
        Dim back = translator.Translate(Of Srv.LoginDatasetEntity)(login)
        Assert.Equal("False,True,False,False,False", String.Join(",", back.StaffClinicsList.Select(Function(c) c.isChanged)))
        Assert.Equal("Renamed", back.StaffClinicsList(1).Name)
        Assert.Equal(login.cStaffClinicsList(0).cStaffRolesList.Count, back.StaffClinicsList(0).StaffRolesList.Length)
        Assert.Empty(back.StaffClinicsDeletedList)
        Dim sessionId = Guid.NewGuid()
        Assert.Equal(sessionId, New LoginDatasetTranslator(sessionId).Translate(Of Srv.LoginDatasetEntity)(translator, login).SessionID)

        translator.RegisterEntityTranslator(New ActiveSessionDatasetTranslator())
        translator.RegisterEntityTranslator(New ActiveSessionTranslator())
        Dim sessions As New cActiveSessionDatasetEntity()
        sessions.cActiveSessionList.Add(New cActiveSession With {.ID = Guid.NewGuid(), .Status = "A", .Cln_ID = login.cStaffClinicsList(0).Cln_ID})
        Dim sent = translator.Translate(Of Srv.ActiveSessionDatasetEntity)(sessions)
        Dim row = sent.ActiveSessionList.Single()
        Assert.True(row.isNew)
        Assert.InRange(row.InsertDt, DateTime.UtcNow.AddMinutes(-1), DateTime.UtcNow)
        Assert.Equal(row.InsertDt.Date, row.ModifyDt.Date)
        Dim received = translator.Translate(Of cActiveSessionDatasetEntity)(sent)
        Assert.Equal(sessions.cActiveSessionList(0).ID, received.cActiveSessionList.Single().ID)
        Assert.False(received.CheckIfSaveNeeded())
        Assert.Equal(sessionId, New ActiveSessionDatasetTranslator(sessionId).Translate(Of Srv.ActiveSessionDatasetEntity)(translator, sessions).SessionID)
    End Sub

    ''' <summary>
    ''' Without a translator for one of the entities inside the login data the service throws
    ''' EntityTranslatorException (an array translates only when its elements do); registering
    ''' and removing a translator switches the array path on and off.
    ''' </summary>
    <Theory()>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    <InlineData(3)>
    Public Sub TranslatorServiceRefusesLoginDataWithoutEveryTranslator(ByVal missing As Integer)
        Dim root = ProgramStart.Services()
        Dim translator = root.Services.Get(Of IEntityTranslatorService)()
        Dim translators = LoginTranslators()
        For Each t In translators
            translator.RegisterEntityTranslator(t)
        Next
        Assert.True(translator.CanTranslate(Of cStaffClinics(), Srv.StaffClinics())())
        translator.RemoveEntityTranslator(translators(missing))
        Dim server = root.Services.Get(Of ISecurityProxyService)().GetStaffClinicsAndRoles("demo")
        Assert.Throws(Of EntityTranslatorException)(Sub() translator.Translate(Of cLoginDatasetEntity)(server))
        Assert.Equal(missing <> 2, translator.CanTranslate(Of cStaffClinics(), Srv.StaffClinics())())
    End Sub

    ''' <summary>FindFirstInTheList finds the first item whose properties match every key of the table.</summary>
    <Theory()>
    <InlineData(1, 102, "1-102 ")>
    <InlineData(2, 202, "2-202 ")>
    <InlineData(2, 102, Nothing)>
    Public Sub ClinicListFindsTheClinicMatchingEveryKey(ByVal agency As Short, ByVal clinic As Integer, ByVal expected As String)
        Dim server As Srv.LoginDatasetEntity = Nothing
        Dim login = DemoLoginData(ProgramStart.Services(), server)
        Dim found = login.cStaffClinicsList.FindFirstInTheList(New Hashtable From {{"FFLocalAgencyID", agency}, {"FFClinicID", clinic}})
        If expected Is Nothing Then
            Assert.Null(found)
        Else
            Assert.StartsWith(expected, found.ClinicName)
        End If
    End Sub

#End Region

#Region " Entities "

    ''' <summary>
    ''' Translated staff entities know they are loaded and unchanged; a user's change makes a
    ''' save needed; CloneMe copies a clinic with its own roles (no pending deletes, as new);
    ''' RemoveUnchanged leaves only what must be saved.
    ''' </summary>
    <Fact()>
    Public Sub StaffEntitiesTrackChangesCloneAndDropWhatNeedsNoSave()
        Dim server As Srv.LoginDatasetEntity = Nothing
        Dim login = DemoLoginData(ProgramStart.Services(), server)
        Dim clinic = login.cStaffClinicsList(0)
        Assert.False(clinic.isNew OrElse clinic.isChanged OrElse clinic.CheckIfSaveNeeded())

        clinic.Name = "Renamed"
        Assert.True(clinic.isChanged AndAlso clinic.IsChangedByUser() AndAlso clinic.CheckIfSaveNeeded())
        Assert.True(login.CheckIfSaveNeeded())
        clinic.cStaffRolesDeletedList.Add(New cStaffRoles())
        Dim clone = clinic.CloneMe()
        Assert.True(clone.isNew)
        Assert.Equal("Renamed", clone.Name)
        Assert.Equal(clinic.cStaffRolesList.Select(Function(r) r.Name), clone.cStaffRolesList.Select(Function(r) r.Name))
        Assert.DoesNotContain(clone.cStaffRolesList(0), clinic.cStaffRolesList)
        Assert.Empty(clone.cStaffRolesDeletedList)

        Assert.False(login.RemoveUnchanged())
        Assert.Same(clinic, login.cStaffClinicsList.Single())
        Assert.Empty(clinic.cStaffRolesList)
        Assert.Empty(clinic.cStaffRolesDeletedList)
        Assert.Empty(login.cStaffRoleUnitPermissionsList)
        Assert.True(login.CheckIfSaveNeeded())
    End Sub

    ''' <summary>
    ''' isChanged compares each loaded value with the current one (Nothing against "" is a
    ''' change, nullables compare by value); IsChangedByUser skips the entity's skipped
    ''' properties; an entity with loaded values is no longer new.
    ''' </summary>
    <Theory()>
    <InlineData("Name", Nothing, "", True, True)>
    <InlineData("Name", "A", "A", False, False)>
    <InlineData("Name", "A", "B", True, True)>
    <InlineData("Age", Nothing, Nothing, False, False)>
    <InlineData("Age", Nothing, 3, True, True)>
    <InlineData("Age", 3, 3, False, False)>
    <InlineData("Visits", 1, 2, True, False)>
    Public Sub EntitiesCompareCurrentWithLoadedValues(ByVal name As String, ByVal loaded As Object, ByVal current As Object, ByVal changed As Boolean, ByVal changedByUser As Boolean)
        Dim person As New TrackedPerson()
        Assert.True(person.isNew)
        person.OriginalValues.Add(name, loaded)
        GetType(TrackedPerson).GetProperty(name).SetValue(person, current, Nothing)
        Assert.False(person.isNew)
        Assert.Equal(changed, person.isChanged)
        Assert.Equal(changedByUser, person.IsChangedByUser())
    End Sub

    ''' <summary>
    ''' AreDefaultsChanged: no recorded defaults counts as changed; for strings Nothing and "" are
    ''' the same; nullables and values compare by value.
    ''' </summary>
    <Theory()>
    <InlineData(Nothing, Nothing, Nothing, True)>
    <InlineData("Name", Nothing, "", False)>
    <InlineData("Name", "", Nothing, False)>
    <InlineData("Name", Nothing, "A", True)>
    <InlineData("Age", Nothing, Nothing, False)>
    <InlineData("Age", 5, 5, False)>
    <InlineData("Age", 5, 6, True)>
    <InlineData("Visits", 5, 6, True)>
    Public Sub EntitiesCompareCurrentWithDefaultValues(ByVal name As String, ByVal defaultValue As Object, ByVal current As Object, ByVal changed As Boolean)
        Dim person As New TrackedPerson()
        If name IsNot Nothing Then
            person.DefaultValues.Add(name, defaultValue)
            GetType(TrackedPerson).GetProperty(name).SetValue(person, current, Nothing)
        End If
        Assert.Equal(changed, person.AreDefaultsChanged)
    End Sub

    ''' <summary>BMI from inches and pounds, rounded to one decimal (halves up); a zero height or weight gives 0.</summary>
    <Theory()>
    <InlineData(60, 100, "19.5")>
    <InlineData(61, 104, "19.7")>
    <InlineData(64, 132, "22.7")>
    <InlineData(0, 100, "0")>
    <InlineData(60, 0, "0")>
    Public Sub EntitiesCalculateTheBMI(ByVal inches As Integer, ByVal pounds As Integer, ByVal bmi As String)
        Assert.Equal(Decimal.Parse(bmi, CultureInfo.InvariantCulture), New TrackedPerson().CalculateBMI(inches, pounds))
    End Sub

    ''' <summary>The last day of the date's month, at midnight (leap years included).</summary>
    <Theory()>
    <InlineData("2024-02-10T15:30:00", "2024-02-29")>
    <InlineData("2023-02-01T00:00:00", "2023-02-28")>
    <InlineData("2024-04-30T23:59:00", "2024-04-30")>
    Public Sub EntitiesGiveTheMonthsLastDay(ByVal day As String, ByVal lastDay As String)
        Dim person As New TrackedPerson()
        Assert.Equal(Date.Parse(lastDay, CultureInfo.InvariantCulture), person.GetMonthLastDay(Date.Parse(day, CultureInfo.InvariantCulture)))
        Assert.Equal(Date.Parse(lastDay, CultureInfo.InvariantCulture), person.GetMonthLastDay(DateTimeOffset.Parse(day & "+00:00", CultureInfo.InvariantCulture)).DateTime)
    End Sub

    ''' <summary>cUserSettings go through the program's UserSetting cache, which stores them in isolated storage.</summary>
    <Fact()>
    Public Sub UserSettingsKeepInTheUserSettingCache()
        ProgramStart.ClearCaches()
        Dim la = Guid.NewGuid()
        Dim settings As New cUserSettings With {.LastLogonId = Guid.NewGuid(), .InterestedBusinessAreas = 5,
            .SchedulerTimeRulerInterval = TimeSpan.FromMinutes(15),
            .SelectedSchedulerResources = New Dictionary(Of Guid, List(Of Integer)) From {{la, New List(Of Integer) From {1, 2}}}}
        Try
            CacheFactory.GetCacheManager("UserSetting").Add("Scheduler", settings)
            Dim stored = CType(New IsolatedStorageBackingStore("UserSetting").Load()("Scheduler"), cUserSettings)
            Assert.Equal(settings.LastLogonId, stored.LastLogonId)
            Assert.Equal(TimeSpan.FromMinutes(15), stored.SchedulerTimeRulerInterval)
            Assert.Equal({1, 2}, stored.SelectedSchedulerResources(la))
        Finally
            ProgramStart.ClearCaches()
        End Try
    End Sub

    ''' <summary>Print text is split at line breaks (blank lines dropped) and into pieces of at most the length.</summary>
    <Fact()>
    Public Sub PrintHelperSplitsTextIntoLinesOfTheLength()
        Assert.Equal({"abc", "def", "g", "xy"}, PrintSystemHelper.SplitStringByLengthAndCRLF("abcdefg" & vbCrLf & vbCrLf & "xy" & vbLf, 3))
    End Sub

#End Region

#Region " Helpers "

    ''' <summary>
    ''' The password the logon keeps in the user settings is stored encrypted and read back
    ''' (LoginViewPresenter); the same text always encrypts the same way.
    ''' </summary>
    <Fact()>
    Public Sub CryptToolEncryptsAndDecryptsTheStoredPassword()
        Dim stored = New CryptTool().Encrypt("Demo@123")
        Assert.NotEqual("Demo@123", stored)
        Assert.Equal(stored, New CryptTool().Encrypt("Demo@123"))
        Assert.Equal("Demo@123", New CryptTool().Decrypt(stored))
        Assert.Equal(String.Concat(Enumerable.Repeat("1011", 33)), New CryptTool().Decrypt(New CryptTool().Encryptpwd("1101")))
    End Sub

    ''' <summary>
    ''' The SQL Server password comes from agency and clinic (the agency alone when the clinic is
    ''' 0), at most 121 characters, and goes into the generated connection strings (an empty
    ''' server name is the local one).
    ''' </summary>
    <Theory()>
    <InlineData(1, 101, "1101", " ", ".")>
    <InlineData(7, 0, "7", "OLDPC", "OLDPC")>
    Public Sub CryptToolGeneratesDatabasePasswordsAndConnectionStrings(ByVal agency As Short, ByVal clinic As Integer, ByVal key As String, ByVal server As String, ByVal host As String)
        Dim tool As New CryptTool()
        Dim password = tool.GetAutoGeneratedPassword(agency, clinic)
        Assert.Equal(Left(tool.Encryptpwd(key), 121), password)
        Assert.Equal(121, password.Length)
        Assert.NotEqual(password, tool.GetAutoGeneratedPassword(agency, clinic + 1))
        Assert.Equal("Data Source=" & host & "\sqlexpress;Initial Catalog=WIC;user id=SA;password=" & password,
                     tool.GetAutoGeneratedWICConnectSting(server, "Initial Catalog=WIC", agency, clinic))
        Assert.Equal("Data Source=.\sqlexpress;Initial Catalog=master;user id=SA;password=" & password, tool.GetAutoGeneratedMasterConnectSting(agency, clinic))
    End Sub

    ''' <summary>Metric conversions, rounded to 8 decimals.</summary>
    <Theory()>
    <InlineData("ToInches", "2.54", "1")>
    <InlineData("ToInches", "1", "0.39370079")>
    <InlineData("ToCMs", "1", "2.54")>
    <InlineData("ToPounds", "1", "2.20462262")>
    <InlineData("ToKGs", "2.20462262", "1")>
    Public Sub MetricConvertorConverts(ByVal method As String, ByVal value As String, ByVal result As String)
        Dim converted = CDec(GetType(MetricConvertor).GetMethod(method).Invoke(Nothing, {Decimal.Parse(value, CultureInfo.InvariantCulture)}))
        Assert.Equal(Decimal.Parse(result, CultureInfo.InvariantCulture), converted)
    End Sub

    ''' <summary>IsEqual ignores case and outer blanks; Nothing equals nothing.</summary>
    <Theory()>
    <InlineData(" Ab ", "ab", True)>
    <InlineData("Ab", "Ac", False)>
    <InlineData(Nothing, "ab", False)>
    Public Sub ExtensionsCompareStrings(ByVal source As String, ByVal other As String, ByVal equal As Boolean)
        Assert.Equal(equal, source.IsEqual(other))
    End Sub

    ''' <summary>The list and code helpers: ReplaceRange, ReplaceTarget (in place), AssignCode (4 wide).</summary>
    <Fact()>
    Public Sub ExtensionsReplaceInListsAndPadCodes()
        Dim list As New ClientList(Of String)({"a", "b"})
        Dim old = list
        list.ReplaceRange({"x", "y", "z"})
        Assert.Equal({"x", "y", "z"}, list)
        Assert.Empty(old)
        Dim letters As New List(Of String) From {"a", "b", "c"}
        letters.ReplaceTarget("b", "x")
        Assert.Equal({"a", "x", "c"}, letters)
        Assert.Equal("42  ", "42".AssignCode())
        Assert.Equal("12345", "12345".AssignCode())
    End Sub

    ''' <summary>The date helpers compare by day (NullableEquals), by instant (NullableDTOEquals), by UTC day, to the second.</summary>
    <Fact()>
    Public Sub ExtensionsCompareDates()
        Dim d = Function(s As String) CType(Date.Parse(s, CultureInfo.InvariantCulture), Date?)
        Dim o = Function(s As String) CType(DateTimeOffset.Parse(s, CultureInfo.InvariantCulture), DateTimeOffset?)
        Assert.True(d("2024-03-05T08:00").NullableEquals(d("2024-03-05T17:45")))
        Assert.False(d("2024-03-05T08:00").NullableEquals(Nothing))
        Assert.True(CType(Nothing, Date?).NullableEquals(Nothing))
        Assert.True(o("2024-03-05T10:00+01:00").NullableDTOEquals(o("2024-03-05T09:00+00:00")))
        Assert.False(o("2024-03-05T10:00+01:00").NullableDTOEquals(o("2024-03-05T10:00+00:00")))
        Assert.True(o("2024-03-05T00:30+02:00").NullableDTOConvertAndEquals(o("2024-03-04T12:00+00:00")))
        Assert.Equal(New Date(2024, 3, 5), o("2024-03-05T23:30+02:00").GetDateOnly().Value)
        Assert.True(#3/5/2024 10:15:30 AM#.AddMilliseconds(100).CompareDateTime(#3/5/2024 10:15:30 AM#.AddMilliseconds(900)))
        Assert.False(#3/5/2024 10:15:30 AM#.CompareDateTime(#3/5/2024 10:15:31 AM#))
        Assert.Equal(New Date(2024, 3, 5), "2024-03-05T23:30:00-05:00".ToDateFromDTOWithoutOffset().Value)
        Assert.Equal(Date.MinValue, " ".ToDateFromDTOWithoutOffset().Value)
        Assert.Equal(Date.MinValue, WICExtensions.ToDateFromDTOWithoutOffset(DBNull.Value).Value)
    End Sub

    ''' <summary>PropertyComparer sorts by the named property; missing values go last ascending, first descending.</summary>
    <Theory()>
    <InlineData(ListSortDirection.Ascending, "A,C,")>
    <InlineData(ListSortDirection.Descending, ",C,A")>
    Public Sub PropertyComparerSortsByTheProperty(ByVal direction As ListSortDirection, ByVal order As String)
        Dim clinics As New List(Of cStaffClinics) From {New cStaffClinics With {.Name = "C"}, New cStaffClinics(), New cStaffClinics With {.Name = "A"}}
        clinics.Sort(New PropertyComparer(Of cStaffClinics)("Name", direction))
        Assert.Equal(order, String.Join(",", clinics.Select(Function(c) c.Name)))
    End Sub

    ''' <summary>
    ''' ModuleMetadataReflectionHelper reads a module assembly's name and dependencies from its
    ''' file (as a catalog names it, relative to the current folder); a missing file gives no name
    ''' and no dependencies.
    ''' </summary>
    <Fact()>
    Public Sub ModuleHelperReadsNameAndDependenciesFromTheFile()
        Dim here As New Uri(Environment.CurrentDirectory.TrimEnd("/"c, "\"c) & "/")
        Dim file = Uri.UnescapeDataString(here.MakeRelativeUri(New Uri(GetType(LibraryEntitiesTests).Assembly.Location)).ToString())
        Assert.Equal("LibraryTests", ModuleMetadataReflectionHelper.GetModuleName(file))
        Assert.Equal({"TALMEBEX.Infrastructure.Layout"}, ModuleMetadataReflectionHelper.GetModuleDependencies(file))
        Assert.Null(ModuleMetadataReflectionHelper.GetModuleName(GetType(CryptTool).Assembly))
        Assert.Null(ModuleMetadataReflectionHelper.GetModuleName("missing.dll"))
        Assert.Empty(ModuleMetadataReflectionHelper.GetModuleDependencies("missing.dll"))
    End Sub

#End Region

End Class
