Imports TALMEBEX.ApplicationBlocks.Caching
Imports TALMEBEX.Infrastructure.Library
Imports Xunit

''' <summary>Change password at logon.</summary>
Public Class LogonPasswordTests

    ''' <summary>Types the new password twice and clicks Log on; the dialog's status then.</summary>
    Private Shared Function TryNewPassword(ByVal form As LoginForm, ByVal password As String, ByVal confirm As String) As String
        ' Fills both new-password boxes and clicks Log on. The returned status holds the refusal
        ' message when the change is refused.
        ProgramStart.Field(Of TextBox)(form, "txtNewPassword").Text = password
        ProgramStart.Field(Of TextBox)(form, "txtConfirmNewPassword").Text = confirm
        ProgramStart.Field(Of Button)(form, "btnLogon").PerformClick()
        Return LogonDialog.Status(form)
    End Function

    ''' <summary>
    ''' The link opens the panel (and closes it again, leaving the password editable); a
    ''' mismatch, a weak password and a recent one are refused with their messages while the
    ''' dialog stays open; a good one is stored and logs on.
    ''' </summary>
    <Fact()>
    Public Sub ChangePasswordAtLogon()
        Dim root = ProgramStart.Services()
        ' The returned service is kept so the asserts can check afterwards which of demo's
        ' passwords logs on.
        Dim security = LogonDialog.Security(root)
        Dim seen As New List(Of String)
        ' Run performs the steps one per tick, so the last step runs only while the dialog is
        ' still open. That holds because every refused password keeps it open.
        Dim result = New LogonDialog().Logon(root, AddressOf LogonDialog.Activate,
            Sub(f) LogonDialog.Enter(f, "demo", "Demo@123"),
            Sub(f)
                Dim link = ProgramStart.Field(Of LinkLabel)(f, "llbChangePassword")
                ' LinkLabel has no public click, so its protected OnLinkClicked is invoked through
                ' reflection with a link of Nothing.
                Dim clickLink = Sub() GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(Nothing)})
                clickLink()
                ' The second click closes the panel opened by the first, giving "False True": the
                ' panel is hidden and the password box is enabled again.
                clickLink()
                seen.Add(ProgramStart.Field(Of Panel)(f, "pnlChangePassword").Visible & " " & ProgramStart.Field(Of TextBox)(f, "txtPassword").Enabled)
                ' A third click opens the panel again with its prompt in the status.
                clickLink()
                seen.Add(ProgramStart.Field(Of Panel)(f, "pnlChangePassword").Visible & " " & LogonDialog.Status(f))
                seen.Add(TryNewPassword(f, "New@1234", "New@1235"))
                ' "Ne@1" has four characters, under the minimum of 8.
                seen.Add(TryNewPassword(f, "Ne@1", "Ne@1"))
                ' "Demo@121" is refused as one of the current and last three passwords, so the
                ' security data must keep it in demo's history.
                seen.Add(TryNewPassword(f, "Demo@121", "Demo@121"))
            End Sub,
            Sub(f) TryNewPassword(f, "New@1234", "New@1234"))

        Assert.Equal({"False True", "True Please enter New Password and Confirm New Password",
                      "New Password and Confirm New Password do not match",
                      "Password must be a minimum of 8 and a maximum of 20 character(s)",
                      "Password cannot be reset to the current and the last three passwords"}, seen)
        Assert.Equal(DialogResult.OK, result)
        ' After the change, the new password logs on with a positive result and the old one
        ' returns -1.
        Assert.True(security.LogonUser("demo", "New@1234", True) > 0)
        Assert.Equal(-1, security.LogonUser("demo", "Demo@123", True))
    End Sub

    ''' <summary>
    ''' An expired password opens the panel and logs on with a new one; without the password
    ''' rules from the start it sends the user to the help desk instead; without a clinic to log on
    ''' to the password is left as it is.
    ''' </summary>
    <Theory()>
    <InlineData(True, True, "True Password is expired. Please enter New Password and Confirm New Password", DialogResult.OK)>
    <InlineData(False, True, "False Password is expired and cannot be reset by you. Please contact Help Desk.", DialogResult.Abort)>
    <InlineData(True, False, "True Password is expired. Please enter New Password and Confirm New Password", DialogResult.Abort)>
    Public Sub ExpiredPasswordOpensThePanel(ByVal rules As Boolean, ByVal clinic As Boolean, ByVal expected As String, ByVal expectedResult As DialogResult)
        Dim root = ProgramStart.Services()
        ' Flushing PasswordParams drops the rules the start cached, which turns the expired case
        ' into the help desk message with no panel.
        If Not rules Then CacheFactory.GetCacheManager("PasswordParams").Flush()
        ' Marks the expired user's only clinic with Status "I" in the copy, so no clinic is left
        ' to log on to.
        Dim security = LogonDialog.Security(root, Sub(d) If Not clinic Then LogonDialog.User(d, "expired").<Clinic>.Single().@Status = "I")
        Dim seen As String = ""
        Dim result = New LogonDialog().Logon(root, AddressOf LogonDialog.Activate,
            Sub(f)
                LogonDialog.Enter(f, "expired", "Expired@1")
                Dim panel = ProgramStart.Field(Of Panel)(f, "pnlChangePassword")
                seen = panel.Visible & " " & LogonDialog.Status(f)
                ' The new password is tried only when the panel opened. Without a clinic the
                ' dialog still ends with Abort.
                If panel.Visible Then TryNewPassword(f, "Expired@2", "Expired@2")
            End Sub)

        Assert.Equal(expected, seen)
        Assert.Equal(expectedResult, result)
        ' The new password is stored only when both the rules and a clinic were there.
        Assert.Equal(rules AndAlso clinic, security.LogonUser("expired", "Expired@2", True) > 0)
    End Sub

    ''' <summary>The strength rules read from the PasswordParams cache the start fills.</summary>
    <Theory()>
    <InlineData("Ab1!", "Password must be a minimum of 8 and a maximum of 20 character(s)")>
    <InlineData("Abcdefghij1!Abcdefghij", "Password must be a minimum of 8 and a maximum of 20 character(s)")>
    <InlineData("abcdefg1!", "Password must have a minimum of 1 upper case character(s)")>
    <InlineData("ABCDEFG1!", "Password must have a minimum of 1 lower case character(s)")>
    <InlineData("Abcdefgh!", "Password must have a minimum of 1 numeric character(s)")>
    <InlineData("Abcdefg12", "Password must have a minimum of 1 special character(s)")>
    <InlineData("Abc def1", Nothing)>
    Public Sub PasswordStrength(ByVal password As String, ByVal message As String)
        Dim root = ProgramStart.Services()
        Using form = root.SmartParts.AddNew(Of LoginForm)()
            form.Show()
            ' EnsurePasswordStrength returns True when the password passes, and otherwise puts the
            ' rule it failed into the status. For example, "Abcdefghij1!Abcdefghij" has 22
            ' characters, over the maximum of 20, while "Abc def1" passes with its space as the
            ' special character.
            Assert.Equal(message Is Nothing, LogonDialog.Presenter(form).EnsurePasswordStrength(password))
            Assert.Equal(If(message, "Ready"), LogonDialog.Status(form))
        End Using
    End Sub

    ''' <summary>The security service's answers to ChangePassword and their messages.</summary>
    <Theory()>
    <InlineData("demo", "Wrong@1", "New@1234", "Credentials entered are invalid")>
    <InlineData("nobody", "Nobody@1", "New@1234", "User ID is not a valid WIC user ID")>
    <InlineData("gone", "Gone@123", "New@1234", "User ID is deactivated")>
    <InlineData("locked", "Locked@1", "New@1234", "Password is locked")>
    <InlineData("demo", "Demo@123", "", "Cannot change Password at this time")>
    <InlineData("demo", "Demo@123", "Demo@123", "Password cannot be reset to the current and the last three passwords")>
    <InlineData("demo", "Demo@123", "New@1234", Nothing)>
    Public Sub ChangePasswordAnswers(ByVal user As String, ByVal password As String, ByVal newPassword As String, ByVal message As String)
        Dim root = ProgramStart.Services()
        LogonDialog.Security(root)
        Using form = root.SmartParts.AddNew(Of LoginForm)()
            form.Show()
            ' ChangePassword returns True on success, and otherwise shows the security service's
            ' answer in the status. For example, an empty new password gives "Cannot change
            ' Password at this time".
            Assert.Equal(message Is Nothing, LogonDialog.Presenter(form).ChangePassword(user, password, newPassword))
            Assert.Equal(If(message, "Ready"), LogonDialog.Status(form))
        End Using
    End Sub

End Class
