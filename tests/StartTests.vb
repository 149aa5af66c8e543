Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Shell
Imports Xunit

''' <summary>
''' Runs a full application start inside one test by polling open forms from a UI timer while the
''' blocking Run call owns the message loop. Each tick fills the logon form, clicks logon once a
''' clinic is selected, or, when the shell is visible, records menu, status and workspace state and
''' closes the shell. Assertions run only after Run returns.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' The program starts, shows the logon dialog, logs demo on to the first clinic and
    ''' opens the main window with its menus, toolbar and status.
    ''' </summary>
    <Fact()>
    Public Sub StartLogsOnAndOpensTheMainWindow()
        ProgramStart.ClearCaches()
        Dim program As New ShellApplication()
        Dim shownLogon As Boolean, menus As String = "", status As String = "", modal As Boolean
        ' A Windows Forms timer ticks on the UI thread, so the handler can read and change
        ' controls directly.
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick,
            Sub()
                Dim login = Application.OpenForms.OfType(Of LoginForm)().FirstOrDefault()
                If login IsNot Nothing AndAlso login.Visible Then
                    Dim clinics = ProgramStart.Field(Of ComboBox)(login, "cboClinicList")
                    ' Credentials are typed on the first visible tick only, and later ticks just
                    ' wait for the clinic list to get a selection.
                    If Not shownLogon Then
                        shownLogon = True
                        ProgramStart.Activate(login)
                        ProgramStart.Field(Of TextBox)(login, "txtUserID").Text = "demo"
                        Dim password = ProgramStart.Field(Of TextBox)(login, "txtPassword")
                        password.Text = "Demo@123"
                        ProgramStart.PressKey(password, Keys.Tab)
                    ElseIf clinics.SelectedItem IsNot Nothing Then
                        ProgramStart.Field(Of Button)(login, "btnLogon").PerformClick()
                    End If
                ElseIf program.Shell IsNot Nothing AndAlso program.Shell.Visible Then
                    ' Stopping first keeps later ticks from re-entering this branch while the
                    ' shell closes.
                    timer.Stop()
                    Dim view = program.RootWorkItem.Workspaces("LayoutWorkspace").SmartParts.OfType(Of ShellLayoutView)().Single()
                    Dim strip = ProgramStart.Field(Of MenuStrip)(view, "_mainMenuStrip")
                    ' Items are encoded as Text/ShortcutKeys, and Keys.ToString lists flags, so
                    ' Ctrl+G becomes "G, Control" in the expected string.
                    menus = String.Join("|", strip.Items.OfType(Of ToolStripMenuItem)().Select(
                        Function(m) m.Text & ":" & String.Join(",", m.DropDownItems.OfType(Of ToolStripMenuItem)().Select(Function(i) i.Text & "/" & i.ShortcutKeys.ToString()))))
                    status = ProgramStart.Field(Of ToolStripStatusLabel)(view, "_statusLabel").Text
                    modal = program.RootWorkItem.Workspaces("ModalWindows") IsNot Nothing
                    ' Closing the shell ends Run, letting the test reach its assertions.
                    program.Shell.Close()
                End If
            End Sub
        timer.Start()
        program.Run()
        timer.Dispose()

        Assert.True(shownLogon)
        Assert.Equal("&File:Change Clinic/G, Control,E&xit/F4, Alt|&Help:User Help/None,About TALMEBEX/None", menus)
        Assert.Equal("Ready", status)
        Assert.True(modal)
    End Sub

End Class
