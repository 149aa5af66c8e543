Imports Microsoft.Practices.CompositeUI.WinForms

''' <summary>
''' The main window. Its one workspace, LayoutWorkspace, shows the shell layout.
''' </summary>
Public Class ShellForm
    Inherits Form

    Private ReadOnly _layoutWorkspace As New DeckWorkspace()

    Public Sub New()
        _layoutWorkspace.Name = "LayoutWorkspace"
        _layoutWorkspace.Dock = DockStyle.Fill
        Controls.Add(_layoutWorkspace)
        Text = Configuration.ConfigurationManager.AppSettings("AppName")
        ClientSize = New Size(1020, 720)
        StartPosition = FormStartPosition.CenterScreen
    End Sub

End Class
