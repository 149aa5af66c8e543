Imports Microsoft.Practices.ObjectBuilder

Public Class ShellLayoutView

    ''' <summary>
    ''' The presenter associated to this view.
    ''' </summary>
    Private _presenter As ShellLayoutViewPresenter

    ''' <summary>
    ''' Sets the presenter for this view.
    ''' </summary>
    ''' <value>the presenter.</value>
    ''' <remarks>
    ''' Applying the <see cref="CreateNewAttribute" /> will instruct the SmartParts 
    ''' Designer integration and the extended UI Application block to create 
    ''' a new instance of the presenter when the view is instantiated.
    ''' </remarks>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As ShellLayoutViewPresenter
        Set(ByVal value As ShellLayoutViewPresenter)
            Me._presenter = value
            ' The presenter gets a back-reference to this view; a Nothing value fails here.
            Me._presenter.View = Me
        End Set
    End Property

    ''' <summary>
    ''' Provides access to the MainMenuStrip.
    ''' </summary>
    ''' <value>An MenuStrip that represents the application's main menu.</value>
    Friend ReadOnly Property MainMenuStrip() As System.Windows.Forms.MenuStrip
        Get
            Return Me._mainMenuStrip
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the Status Strip.
    ''' </summary>
    ''' <value>An StatusStrip that represents the application's status bar.</value>
    Friend ReadOnly Property MainStatusStrip() As System.Windows.Forms.StatusStrip
        Get
            Return Me._mainStatusStrip
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the main toolbar strip
    ''' </summary>
    ''' <value>ToolStrip that represents the application's main toolbar.</value>
    Friend ReadOnly Property MainToolbarStrip() As System.Windows.Forms.ToolStrip
        Get
            Return Me._mainToolStrip
        End Get
    End Property

    ''' <summary>
    ''' Provides access to the outlook bar
    ''' </summary>
    ''' <value>OutlookBarWorkspace that represents the application's outlook bar.</value>
    Friend ReadOnly Property OutlookBar() As SCSFContrib.CompositeUI.WinForms.Workspaces.OutlookBarWorkspace
        Get
            Return Me.leftWorkSpace
        End Get
    End Property

    Public Sub New()
        InitializeComponent()

        ' Set after InitializeComponent so these names replace the ones the designer assigned.
        leftWorkSpace.Name = "LeftWorkspace"
        mainWorkspace.Name = "MainWorkspace"
        infoWorkSpace.Name = "InfoWorkspace"
    End Sub

    Private Sub OnFileExit(ByVal sender As Object, ByVal e As System.EventArgs) Handles _exitToolStripMenuItem.Click
        ' Needs the presenter to have been injected first, or the click throws.
        Me._presenter.OnFileExit()
    End Sub

    Public Sub SetStatusLabel(ByVal text As String)
        ' The simplest way is using the ToolStripStatusLabel..
        Me._statusLabel.Text = text
    End Sub

    Private Sub mainWorkspace_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles mainWorkspace.ControlAdded
        ' The scroll minimum follows the newest view less 5 pixels, so a 900x600 view gives
        ' 895x595 and scrollbars appear once the panel is smaller than that.
        Me.pnlMainHolder.AutoScrollMinSize = New Size(e.Control.Width - 5, e.Control.Height - 5)
    End Sub

    Private Sub mainWorkspace_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles mainWorkspace.ControlRemoved
        ' Any removal restores the designer minimum of 795x495, even if other views are still in
        ' the workspace.
        Me.pnlMainHolder.AutoScrollMinSize = New Size(795, 495)
    End Sub

    'Add help file content.
    Public Sub SetHelpFile(ByVal helpFileContent As String)
        'This will be a general help file for context sensitive help.
        Me.hpHelp.SetHelpKeyword(Me, helpFileContent)
        ' With Topic navigation, the keyword is opened as a topic in the help file.
        Me.hpHelp.SetHelpNavigator(Me, HelpNavigator.Topic)
    End Sub
End Class
