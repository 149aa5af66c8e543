' Implements an About dialog that shows the product version and a title built from the presenter's
' system name, with a button that toggles a panel listing loaded assemblies. The presenter must be
' injected before the form loads, because loading, showing and clicking all call it.
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

<SmartPart()> _
Public Class AboutView
    Implements IAboutView

    Private _presenter As AboutViewPresenter = Nothing

    <CreateNew()> _
    Public WriteOnly Property Presenter() As AboutViewPresenter
        Set(ByVal value As AboutViewPresenter)
            _presenter = value
            ' Links the view back to the presenter so it can drive this dialog.
            _presenter.View = Me
        End Set
    End Property


#Region "Private Variables"
    Private _showingAssemblies As Boolean
    Private _collapsedSize As Integer
    Private _expandedSize As Integer = 300
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Properties"


#End Region

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        _presenter.OnViewReady()
        MyBase.OnLoad(e)

        Me.lblVersion.Text = Application.ProductVersion
        ' The height at load becomes the collapsed size restored on hiding.
        _collapsedSize = Me.Size.Height
    End Sub

    Private Sub ButtonAssemblies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssemblies.Click
        ' The assembly list is fetched only once; later toggles reuse the text.
        If String.IsNullOrEmpty(Me.TextBoxAssemblies.Text) Then
            Me.TextBoxAssemblies.Text = _presenter.LoadedAssemblies()
        End If

        If _showingAssemblies Then
            Me.ButtonAssemblies.Text = "Show Asse&mblies"
            Me.Size = New System.Drawing.Size(Me.Size.Width, _collapsedSize)
        Else
            Me.ButtonAssemblies.Text = "Hide Asse&mblies"
            Me.Size = New System.Drawing.Size(Me.Size.Width, _expandedSize)
        End If

        SplitContainerMain.Panel2Collapsed = _showingAssemblies
        ' The flag flips last, so the first click (false) shows the panel and sets height 300.
        _showingAssemblies = Not _showingAssemblies
    End Sub

    Private Sub ButtonClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        ' Closed before it is disposed: no workspace holds this dialog, and only closing it
        ' enables the main window again (Mono).
        Me.Close()
        _presenter.OnCloseView()
    End Sub

    Private Sub AboutView_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Text = "About " & _presenter.SystemName
    End Sub
End Class
