
''' <summary>
''' Record navigator of the navigator forms. It shows the records of a BindingSource in a combo
''' (DisplayMember / ValueMember), moves the BindingSource's Position with its previous / next
''' buttons, and offers add, edit, delete and a date box. Each button first asks the form to
''' validate (DoValidation, then Refocus; the form may set AnyError to stop), then raises its event.
''' A move or a combo choice the form handles is carried out when the form calls back
''' OnMoveNextItemClick / OnMovePreviousItemClick / OnCboNavigatorSelectedIndexChanged; with no
''' handler the navigator carries it out itself.
''' </summary>
Public Class NavigatorUserControl
    Inherits UserControl

    ' The parts are of own types: the forms' MakeReadOnly matches exact type names (Button,
    ' ComboBox, TextBox) and would otherwise switch the navigator's own buttons and boxes.
    Private Class NavButton : Inherits Button : End Class
    Private Class NavComboBox : Inherits ComboBox : End Class
    Private Class NavTextBox : Inherits TextBox : End Class

    Private ReadOnly pnlButtons As New FlowLayoutPanel()
    Private ReadOnly lblNavigator As New Label()
    Private ReadOnly btnMovePrevious As New NavButton()
    Private ReadOnly cboNavigator As New NavComboBox()
    Private ReadOnly btnMoveNext As New NavButton()
    Private ReadOnly btnAddNew As New NavButton()
    Private ReadOnly btnEdit As New NavButton()
    Private ReadOnly btnDelete As New NavButton()
    Private ReadOnly lblDate As New Label()
    Private ReadOnly txtDate As New NavTextBox()
    Private ReadOnly lblPen As New Label()

    Private _bindingSource As System.Windows.Forms.BindingSource
    Private _dateValue As Date
    Private _currentlyAdding As Boolean
    Private _currentlyEditing As Boolean
    Private _enableNavigation As Boolean = True
    Private _canAdd As Boolean = True
    Private _canEdit As Boolean = True
    Private _canDelete As Boolean = True
    Private _addIsEnabled As Boolean = True
    Private _editIsEnabled As Boolean = True
    Private _deleteIsEnabled As Boolean = True
    Private _parent As NavigatorUserControl
    Private _child As NavigatorUserControl

    Public Event MoveNextItemClick As EventHandler
    Public Event MovePreviousItemClick As EventHandler
    Public Event AddNewItemClick As EventHandler
    ''' <summary>Raised on Add before AddNewItemClick; the form sets e.Data True to have the navigator call BindingSource.AddNew.</summary>
    Public Event AddingNew(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean))
    Public Event EditItemClick As EventHandler
    Public Event DeleteItemClick As EventHandler
    Public Event cboNavigatorSelectedIndexChanged As EventHandler
    ''' <summary>Raised when a date is typed in the date box (Enter or leaving the box).</summary>
    Public Event DateEntered(ByVal sender As Object, ByVal e As TALMEBEX.Infrastructure.Interface.EventArgs(Of Date))
    Public Event Refocus As EventHandler
    Public Event DoValidation As EventHandler

    Public Sub New()
        lblNavigator.AutoSize = True
        lblNavigator.Margin = New Padding(3, 6, 3, 0)
        lblNavigator.Text = "Record"
        SetButton(btnMovePrevious, "<", 25)
        cboNavigator.DropDownStyle = ComboBoxStyle.DropDownList
        cboNavigator.Width = 220
        cboNavigator.Margin = New Padding(1, 2, 1, 0)
        SetButton(btnMoveNext, ">", 25)
        SetButton(btnAddNew, "Add", 50)
        SetButton(btnEdit, "Edit", 50)
        SetButton(btnDelete, "Delete", 55)
        lblDate.AutoSize = True
        lblDate.Margin = New Padding(8, 6, 3, 0)
        lblDate.Text = "Date"
        txtDate.Width = 80
        txtDate.Margin = New Padding(1, 2, 1, 0)
        lblPen.AutoSize = True
        lblPen.Margin = New Padding(8, 6, 3, 0)
        lblPen.Text = "PEN"
        lblPen.Visible = False
        lblPen.Enabled = False

        pnlButtons.Dock = DockStyle.Fill
        pnlButtons.WrapContents = False
        pnlButtons.Controls.AddRange(New System.Windows.Forms.Control() {lblNavigator, btnMovePrevious, cboNavigator, btnMoveNext,
                                     btnAddNew, btnEdit, btnDelete, lblDate, txtDate, lblPen})
        Controls.Add(pnlButtons)
        Size = New Size(800, 25)

        AddHandler btnMovePrevious.Click, AddressOf OnPreviousClick
        AddHandler btnMoveNext.Click, AddressOf OnNextClick
        AddHandler btnAddNew.Click, AddressOf OnAddClick
        AddHandler btnEdit.Click, AddressOf OnEditClick
        AddHandler btnDelete.Click, AddressOf OnDeleteClick
        AddHandler cboNavigator.SelectionChangeCommitted, AddressOf OnComboCommitted
        AddHandler txtDate.KeyDown, AddressOf OnDateKeyDown
        AddHandler txtDate.Leave, AddressOf OnDateLeave
        UpdateButtons()
    End Sub

    Private Shared Sub SetButton(ByVal b As Button, ByVal text As String, ByVal width As Integer)
        b.Text = text
        b.Size = New Size(width, 23)
        b.Margin = New Padding(1, 1, 1, 0)
    End Sub

#Region " Properties "

    ''' <summary>The records navigated; the combo lists them.</summary>
    Public Property BindingSource() As System.Windows.Forms.BindingSource
        Get
            Return _bindingSource
        End Get
        Set(ByVal value As System.Windows.Forms.BindingSource)
            If _bindingSource IsNot Nothing Then
                RemoveHandler _bindingSource.PositionChanged, AddressOf OnPositionChanged
                RemoveHandler _bindingSource.ListChanged, AddressOf OnPositionChanged
            End If
            _bindingSource = value
            cboNavigator.DataSource = value
            If value IsNot Nothing Then
                AddHandler value.PositionChanged, AddressOf OnPositionChanged
                AddHandler value.ListChanged, AddressOf OnPositionChanged
            End If
            UpdateButtons()
        End Set
    End Property

    Public Property DisplayMember() As String
        Get
            Return cboNavigator.DisplayMember
        End Get
        Set(ByVal value As String)
            cboNavigator.DisplayMember = value
        End Set
    End Property

    Public Property ValueMember() As String
        Get
            Return cboNavigator.ValueMember
        End Get
        Set(ByVal value As String)
            cboNavigator.ValueMember = value
        End Set
    End Property

    Public Property NavigatorLabelText() As String
        Get
            Return lblNavigator.Text
        End Get
        Set(ByVal value As String)
            lblNavigator.Text = value
        End Set
    End Property

    ''' <summary>The date in the date box (Date.MinValue shows an empty box).</summary>
    Public Property DateValue() As Date
        Get
            Return _dateValue
        End Get
        Set(ByVal value As Date)
            _dateValue = value
            txtDate.Text = If(value = Date.MinValue, "", value.ToShortDateString())
        End Set
    End Property

    Public Property CurrentlyAdding() As Boolean
        Get
            Return _currentlyAdding
        End Get
        Set(ByVal value As Boolean)
            _currentlyAdding = value
            UpdateButtons()
        End Set
    End Property

    Public Property CurrentlyEditing() As Boolean
        Get
            Return _currentlyEditing
        End Get
        Set(ByVal value As Boolean)
            _currentlyEditing = value
            UpdateButtons()
        End Set
    End Property

    ''' <summary>Set by the form (after Refocus) when the screen holds an error; the pending button action is then dropped.</summary>
    Public Property AnyError() As Boolean

    ''' <summary>Enables the previous / next buttons, the combo and the date box; a parent navigator follows.</summary>
    Public Property EnableNavigation() As Boolean
        Get
            Return _enableNavigation
        End Get
        Set(ByVal value As Boolean)
            _enableNavigation = value
            UpdateButtons()
            If _parent IsNot Nothing Then _parent.EnableNavigation = value
        End Set
    End Property

    ''' <summary>The navigator of the parent records; it is locked while this one is locked.</summary>
    Public Property MyParentNavigator() As NavigatorUserControl
        Get
            Return _parent
        End Get
        Set(ByVal value As NavigatorUserControl)
            _parent = value
        End Set
    End Property

    ''' <summary>The navigator of the child records; setting it makes this one its parent.</summary>
    Public Property MychildNavigator() As NavigatorUserControl
        Get
            Return _child
        End Get
        Set(ByVal value As NavigatorUserControl)
            _child = value
            If value IsNot Nothing Then value.MyParentNavigator = Me
        End Set
    End Property

    Public Property NavigatorAddIsUsed() As Boolean
        Get
            Return btnAddNew.Visible
        End Get
        Set(ByVal value As Boolean)
            btnAddNew.Visible = value
        End Set
    End Property

    Public Property NavigatorEditIsUsed() As Boolean
        Get
            Return btnEdit.Visible
        End Get
        Set(ByVal value As Boolean)
            btnEdit.Visible = value
        End Set
    End Property

    Public Property NavigatorDeleteIsUsed() As Boolean
        Get
            Return btnDelete.Visible
        End Get
        Set(ByVal value As Boolean)
            btnDelete.Visible = value
        End Set
    End Property

    Public Property NavigatorAddIsEnabled() As Boolean
        Get
            Return _addIsEnabled
        End Get
        Set(ByVal value As Boolean)
            _addIsEnabled = value
            UpdateButtons()
        End Set
    End Property

    Public Property NavigatorEditIsEnabled() As Boolean
        Get
            Return _editIsEnabled
        End Get
        Set(ByVal value As Boolean)
            _editIsEnabled = value
            UpdateButtons()
        End Set
    End Property

    Public Property NavigatorDeleteIsEnabled() As Boolean
        Get
            Return _deleteIsEnabled
        End Get
        Set(ByVal value As Boolean)
            _deleteIsEnabled = value
            UpdateButtons()
        End Set
    End Property

    ''' <summary>Shows the PEN placeholder.</summary>
    Public Property PenVisible() As Boolean
        Get
            Return lblPen.Visible
        End Get
        Set(ByVal value As Boolean)
            lblPen.Visible = value
        End Set
    End Property

    Public Property PenEnabled() As Boolean
        Get
            Return lblPen.Enabled
        End Get
        Set(ByVal value As Boolean)
            lblPen.Enabled = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>Applies the user's rights to the add, edit and delete buttons.</summary>
    Public Sub SetSecurity(ByVal canAdd As Boolean, ByVal canEdit As Boolean, ByVal canDelete As Boolean)
        _canAdd = canAdd
        _canEdit = canEdit
        _canDelete = canDelete
        UpdateButtons()
    End Sub

    Public Sub EnablePen(ByVal enable As Boolean)
        PenEnabled = enable
    End Sub

    ''' <summary>Moves the BindingSource to the next record.</summary>
    Public Sub OnMoveNextItemClick()
        If _bindingSource IsNot Nothing Then _bindingSource.MoveNext()
    End Sub

    ''' <summary>Moves the BindingSource to the previous record.</summary>
    Public Sub OnMovePreviousItemClick()
        If _bindingSource IsNot Nothing Then _bindingSource.MovePrevious()
    End Sub

    ''' <summary>Moves the BindingSource to the record chosen in the combo.</summary>
    Public Sub OnCboNavigatorSelectedIndexChanged()
        If _bindingSource IsNot Nothing AndAlso cboNavigator.SelectedIndex >= 0 Then
            _bindingSource.Position = cboNavigator.SelectedIndex
        End If
    End Sub

    ''' <summary>Asks the form to validate the screen; False when the form reported an error.</summary>
    Private Function ScreenIsValid() As Boolean
        AnyError = False
        RaiseEvent DoValidation(Me, System.EventArgs.Empty)
        RaiseEvent Refocus(Me, System.EventArgs.Empty)
        Return Not AnyError
    End Function

    Private Sub OnNextClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not ScreenIsValid() Then Return
        If MoveNextItemClickEvent Is Nothing Then
            OnMoveNextItemClick()
        Else
            RaiseEvent MoveNextItemClick(Me, System.EventArgs.Empty)
        End If
    End Sub

    Private Sub OnPreviousClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not ScreenIsValid() Then Return
        If MovePreviousItemClickEvent Is Nothing Then
            OnMovePreviousItemClick()
        Else
            RaiseEvent MovePreviousItemClick(Me, System.EventArgs.Empty)
        End If
    End Sub

    Private Sub OnComboCommitted(ByVal sender As Object, ByVal e As System.EventArgs)
        If cboNavigatorSelectedIndexChangedEvent Is Nothing Then
            OnCboNavigatorSelectedIndexChanged()
        Else
            RaiseEvent cboNavigatorSelectedIndexChanged(Me, System.EventArgs.Empty)
        End If
    End Sub

    Private Sub OnAddClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not ScreenIsValid() Then Return
        Dim args As New TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean)(False)
        RaiseEvent AddingNew(Me, args)
        If args.Data AndAlso _bindingSource IsNot Nothing Then _bindingSource.AddNew()
        CurrentlyAdding = True
        EnableNavigation = False
        RaiseEvent AddNewItemClick(Me, System.EventArgs.Empty)
    End Sub

    Private Sub OnEditClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not ScreenIsValid() Then Return
        CurrentlyEditing = True
        EnableNavigation = False
        RaiseEvent EditItemClick(Me, System.EventArgs.Empty)
    End Sub

    Private Sub OnDeleteClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not ScreenIsValid() Then Return
        RaiseEvent DeleteItemClick(Me, System.EventArgs.Empty)
    End Sub

    Private Sub OnDateKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            TakeDate()
        End If
    End Sub

    Private Sub OnDateLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        TakeDate()
    End Sub

    ''' <summary>A newly typed valid date becomes DateValue and raises DateEntered; an invalid one is put back.</summary>
    Private Sub TakeDate()
        Dim typed As Date
        If Not Date.TryParse(txtDate.Text, typed) Then
            DateValue = _dateValue
            Return
        End If
        If typed.Date = _dateValue Then Return
        DateValue = typed.Date
        RaiseEvent DateEntered(Me, New TALMEBEX.Infrastructure.Interface.EventArgs(Of Date)(_dateValue))
    End Sub

    Private Sub OnPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateButtons()
    End Sub

    ''' <summary>Navigation, add and edit only while not adding or editing; delete (also a cancel) by rights and flags.</summary>
    Private Sub UpdateButtons()
        Dim busy As Boolean = _currentlyAdding OrElse _currentlyEditing
        Dim canMove As Boolean = _enableNavigation AndAlso Not busy
        Dim pos As Integer = If(_bindingSource Is Nothing, -1, _bindingSource.Position)
        Dim count As Integer = If(_bindingSource Is Nothing, 0, _bindingSource.Count)
        btnMovePrevious.Enabled = canMove AndAlso pos > 0
        btnMoveNext.Enabled = canMove AndAlso pos >= 0 AndAlso pos < count - 1
        cboNavigator.Enabled = canMove
        txtDate.Enabled = canMove
        btnAddNew.Enabled = _canAdd AndAlso _addIsEnabled AndAlso Not busy
        btnEdit.Enabled = _canEdit AndAlso _editIsEnabled AndAlso Not busy AndAlso count > 0
        btnDelete.Enabled = _canDelete AndAlso _deleteIsEnabled AndAlso count > 0
    End Sub

#End Region

End Class
