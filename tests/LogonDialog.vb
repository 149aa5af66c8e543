Imports System.IO
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.SecurityProxyService.Services
Imports TALMEBEX.Services.Stubs

''' <summary>
''' Drives the logon dialog the way a user does: while it is shown modally, a timer runs one step
''' per tick on it, and the message boxes it raises are answered and their texts kept.
''' </summary>
Friend Class LogonDialog
    Public ReadOnly Boxes As New List(Of String)

    ''' <summary>
    ''' Shows the dialog through show and runs the steps on it. A dialog the steps leave open is
    ''' closed with leftOpen (OK where Cancel would end the program).
    ''' </summary>
    Public Function Run(Of T As Form)(ByVal show As Func(Of DialogResult), ByVal leftOpen As DialogResult, ByVal ParamArray steps() As Action(Of T)) As DialogResult
        Dim done As Integer = 0, busy As Boolean
        Dim timer As New Timer With {.Interval = 100}
        Dim boxTimer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim form As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                If form Is Nothing OrElse busy Then Return
                If done < steps.Length Then
                    done += 1
                    busy = True
                    Try
                        steps(done - 1)(form)
                    Finally
                        busy = False
                    End Try
                Else
                    timer.Stop()
                    form.DialogResult = leftOpen
                End If
            End Sub
        AddHandler boxTimer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms.OfType(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                    ' Mono's message box draws its text itself and keeps it in this field.
                    Boxes.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box)))
                    box.DialogResult = DialogResult.Yes
                Next
            End Sub
        timer.Start()
        boxTimer.Start()
        Try
            Return show()
        Finally
            timer.Dispose()
            boxTimer.Dispose()
        End Try
    End Function

    ''' <summary>The logon dialog the way AuthenticationService shows it, run with the steps.</summary>
    Public Function Logon(ByVal root As WorkItem, ByVal ParamArray steps() As Action(Of LoginForm)) As DialogResult
        Return Run(Of LoginForm)(Function() root.SmartParts.AddNew(Of LoginForm)().ShowDialog(), DialogResult.Abort, steps)
    End Function

    ''' <summary>The first step of every run: the activation a window manager gives the dialog.</summary>
    Public Shared Sub Activate(ByVal form As LoginForm)
        ProgramStart.Activate(form)
    End Sub

    ''' <summary>Types the user ID and password and leaves the password box with Tab.</summary>
    Public Shared Sub Enter(ByVal form As LoginForm, ByVal user As String, ByVal password As String)
        ProgramStart.Field(Of TextBox)(form, "txtUserID").Text = user
        Dim box = ProgramStart.Field(Of TextBox)(form, "txtPassword")
        box.Text = password
        ProgramStart.PressKey(box, Keys.Tab)
    End Sub

    ''' <summary>Chooses the clinic ("agency-clinic") and clicks Log on.</summary>
    Public Shared Sub LogOnTo(ByVal form As LoginForm, ByVal clinic As String)
        Dim list = ProgramStart.Field(Of ComboBox)(form, "cboClinicList")
        list.SelectedItem = list.Items.Cast(Of cStaffClinics)().First(Function(c) Number(c) = clinic)
        ProgramStart.Field(Of Button)(form, "btnLogon").PerformClick()
    End Sub

    ''' <summary>Logs the user on to the clinic through the dialog, as a user does at a start.</summary>
    Public Shared Sub LogOn(ByVal root As WorkItem, ByVal user As String, ByVal password As String, ByVal clinic As String)
        Dim result = New LogonDialog().Logon(root, AddressOf Activate, Sub(f) Enter(f, user, password), Sub(f) LogOnTo(f, clinic))
        If result <> DialogResult.OK Then Throw New InvalidOperationException(user & " could not log on: " & result.ToString())
    End Sub

    ''' <summary>A click of a control that has no PerformClick (picture boxes).</summary>
    Public Shared Sub Click(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, {EventArgs.Empty})
    End Sub

    Public Shared Function Status(ByVal form As Form) As String
        Return ProgramStart.Field(Of ToolStripStatusLabel)(form, "tslStatus").Text
    End Function

    Public Shared Function Presenter(ByVal form As Form) As LoginViewPresenter
        Return ProgramStart.Field(Of LoginViewPresenter)(form, "_presenter")
    End Function

    ''' <summary>The clinics the logon offers, as "agency-clinic" numbers.</summary>
    Public Shared Function Clinics(ByVal form As LoginForm) As String
        Return String.Join(",", ProgramStart.Field(Of ComboBox)(form, "cboClinicList").Items.Cast(Of cStaffClinics)().Select(AddressOf Number))
    End Function

    Public Shared Function Number(ByVal clinic As cStaffClinics) As String
        Return clinic.FFLocalAgencyID & "-" & clinic.FFClinicID
    End Function

    ''' <summary>
    ''' Registers the security stand-in on a copy of its data (edited first when asked), so that
    ''' password changes leave the shipped data alone.
    ''' </summary>
    Public Shared Function Security(ByVal root As WorkItem, Optional ByVal edit As Action(Of XElement) = Nothing) As SecurityService
        Dim data = XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "SecurityData.xml"))
        If edit IsNot Nothing Then edit(data)
        Dim copy As String = Path.Combine(Path.GetTempPath(), "SecurityData-" & Guid.NewGuid().ToString("N") & ".xml")
        data.Save(copy)
        Dim service As New SecurityService(copy)
        root.Services.Remove(GetType(ISecurityProxyService))
        root.Services.Add(Of ISecurityProxyService)(service)
        Return service
    End Function

    ''' <summary>The user element of the security data.</summary>
    Public Shared Function User(ByVal data As XElement, ByVal id As String) As XElement
        Return data.<User>.First(Function(u) u.@Id = id)
    End Function
End Class
