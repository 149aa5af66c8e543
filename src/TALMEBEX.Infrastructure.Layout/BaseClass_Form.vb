' Base form for the application's views. When shown, it sets focus, marks itself as shown, runs
' the overridable SetSecurity hook and turns off mnemonic handling on every nested label. On each
' resize it stretches data grids, caption-coloured labels and grid-holding panels to their
' parent's width less a 30-pixel margin, using the width from the previous resize as a guard.
' MakeReadOnly locks or unlocks the known input controls recursively. GetAcceptedType and
' GetNeverResize find a WICExtender property by reflection and query it for per-control settings.
Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Library
Imports TALMEBEX.Infrastructure.Interface

Public Class BaseClass_Form
    Implements IUnitAccess, IDisposable


    ''' <summary>
    ''' Width recorded at the end of each Resize. It stays 0 until the first resize, so ResizeGrids
    ''' changes nothing on that first pass.
    ''' </summary>
    Private _prevWidth As Integer
    Private _viewShown As Boolean

    Public ReadOnly Property ViewShown() As Boolean
        Get
            Return _viewShown
        End Get
    End Property

#Region "Properties"
    ''' <summary>
    ''' Gets or Sets the Text displayed on the View
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property HeaderText() As String
        Get
            Return lblHeader.Text
        End Get
        Set(ByVal value As String)
            ' Each ampersand is doubled so the label shows it literally instead of as a mnemonic
            ' prefix, for example "R&D" is stored as "R&&D". The getter returns the escaped text,
            ' and a value of Nothing throws on Replace.
            lblHeader.Text = value.Replace("&", "&&")
        End Set
    End Property

    ''' <summary>
    ''' Gets or Sets the Name of the View
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property ViewName() As String
        Get
            Return _viewName
        End Get
        Set(ByVal value As String)
            _viewName = value
        End Set
    End Property
    Private _viewName As String
#End Region

    Public Overridable Overloads Sub Dispose() Implements System.IDisposable.Dispose
        ' Forwards to the inherited protected Dispose(Boolean) overload so the form's normal
        ' disposal runs.
        Dispose(True)
    End Sub

    Private _canEdit As Boolean

    ''' <summary>
    ''' These are auto-implemented except CanEdit, so they hold their default False or Level value
    ''' until set. No code in this class reads them; SetSecurity overrides are the place to act on
    ''' them.
    ''' </summary>
    Property CanAdd() As Boolean Implements IUnitAccess.CanAdd
    Property CanDelete() As Boolean Implements IUnitAccess.CanDelete
    Property CanEdit() As Boolean Implements IUnitAccess.CanEdit
        Get
            Return _canEdit
        End Get
        Set(ByVal value As Boolean)
            _canEdit = value
        End Set
    End Property
    Property CanView() As Boolean Implements IUnitAccess.CanView
    Property CanExecute() As Boolean Implements IUnitAccess.CanExecute
    Property CanAccess() As Boolean Implements IUnitAccess.CanAccess

    Property ExecuteLevel() As Level Implements IUnitAccess.ExecuteLevel
    Property ViewLevel() As Level Implements IUnitAccess.ViewLevel
    Property UpdateLevel() As Level Implements IUnitAccess.UpdateLevel

    ''' <summary>
    ''' Empty by default. OnShown calls it after ViewShown is already True.
    ''' </summary>
    Protected Overridable Sub SetSecurity()

    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        'Turn off datasource updates.
        If Not Me.components Is Nothing AndAlso Not Me.components.Components Is Nothing Then
            For Each item As System.ComponentModel.IComponent In Me.components.Components
                If TypeOf item Is BindingSource Then
                    With CType(item, BindingSource)
                        .RaiseListChangedEvents = False
                    End With
                End If
            Next
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)

        MyBase.OnShown(e)
        txtFocus.Focus()
        ' Set before SetSecurity so overrides can rely on ViewShown being True.
        _viewShown = True
        SetSecurity()
        ' Runs after SetSecurity, so labels that an override adds are also covered.
        SetLabelProperties(Me)
    End Sub

    Private Sub SetLabelProperties(ByVal container As System.Windows.Forms.Control)
        If Not container Is Nothing Then
            For Each ctl As System.Windows.Forms.Control In container.Controls
                ' Select Case True takes the first matching case. Containers are walked
                ' recursively, and only Label instances get UseMnemonic turned off, so any "&"
                ' they contain is drawn as text.
                Select Case True
                    Case TypeOf ctl Is ScrollableControl, TypeOf ctl Is GroupBox, TypeOf ctl Is TabControl
                        SetLabelProperties(ctl)
                    Case TypeOf ctl Is UserControl
                        SetLabelProperties(ctl)
                    Case TypeOf ctl Is Label
                        CType(ctl, Label).UseMnemonic = False
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Ensures that when the form resizes, the datagrids resize as well.
    ''' </summary>
    Private Sub BaseClass_Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' ResizeGrids reads _prevWidth before it is updated here. Reversing these two lines would
        ' let the very first resize adjust controls.
        ResizeGrids(Me.Controls)
        _prevWidth = Me.Width
    End Sub

    Private Sub ResizeGrids(ByVal ctrl As System.Windows.Forms.Control.ControlCollection)
        ' Nothing is resized until one earlier resize has been recorded, or while the form's width
        ' is 0.
        If Not _prevWidth = 0 And Not Me.Width = 0 Then
            For Each c As System.Windows.Forms.Control In ctrl
                If TypeOf c Is WICDataGridView Or TypeOf c Is DataGrid Then
                    Dim pc As System.Windows.Forms.Control = c.Parent
                    ' The grid is stretched to its parent's width less its Left offset and a
                    ' 30-pixel margin. For example, a parent 800 wide with Left 12 gives a width
                    ' of 758.
                    c.Width = pc.Width - c.Left - 30
                End If

                If TypeOf c Is Label Then
                    ' Only labels with the GradientActiveCaption back colour are stretched, and
                    ' the form's extender can exclude one through GetNeverResize.
                    If c.BackColor = SystemColors.GradientActiveCaption Then
                        If Not GetNeverResize(c) Then
                            Dim pc As System.Windows.Forms.Control = c.Parent
                            c.Width = pc.Width - c.Left - 30
                        End If
                    End If
                End If

                ' Marks a panel that directly contains a grid. Such a panel is widened first, and
                ' its children are then resized so the grids fit the new panel width.
                Dim resized As Boolean = False
                If TypeOf c Is Panel Then
                    For Each uc As System.Windows.Forms.Control In c.Controls
                        If TypeOf uc Is WICDataGridView Or TypeOf uc Is DataGrid Then
                            resized = True
                        End If
                    Next
                    If resized Then
                        Dim pc As System.Windows.Forms.Control = c.Parent
                        c.Width = pc.Width - c.Left - 30
                        ResizeGrids(c.Controls)
                    End If
                End If

                ' For these list controls the width goes up by one pixel and back again. The two
                ' size changes make the control handle a resize while it keeps its original width.
                ' A zero width is left alone.
                If TypeOf c Is WICTreeView OrElse _
                    TypeOf c Is WICCheckBoxList OrElse _
                    TypeOf c Is WICCheckedListBox Then
                    Dim sz As Size = c.Size

                    If sz.Width > 0 Then
                        sz.Width = sz.Width + 1
                        c.Size = sz
                        sz.Width = sz.Width - 1
                        c.Size = sz
                    End If
                Else
                    ' Panels without a direct grid child, and group boxes, are searched for nested
                    ' grids. This runs only in the Else branch, so the three list types above are
                    ' never searched for children.
                    If Not resized Then
                        If TypeOf c Is Panel OrElse TypeOf c Is GroupBox Then
                            If c.HasChildren Then
                                ResizeGrids(c.Controls)
                            End If
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Protected Overridable Sub MakeReadOnly(ByVal value As Boolean)
        ' Applies the lock state to every control on the form.
        MakeReadOnly(Me, value)
    End Sub

    Protected Sub MakeReadOnly(ByVal ctl As System.Windows.Forms.Control, ByVal value As Boolean)
        For Each ctrl As System.Windows.Forms.Control In ctl.Controls
            ' Matches the runtime type's full name, lower-cased, so a subclass of a listed control
            ' is not locked itself. Its children are still visited below.
            Dim type As String = ctrl.GetType.ToString.ToLower
            If type = "System.Windows.Forms.TextBox".ToLower Then
                With CType(ctrl, TextBox)
                    .ReadOnly = value ' Toggle the Read Only state
                    .TabStop = Not value
                    ' When locking, the undo buffer is cleared so Undo cannot bring back text
                    ' edited before the lock.
                    If value Then .ClearUndo()
                End With
            ElseIf type = "System.Windows.Forms.MaskedTextBox".ToLower Then
                With CType(ctrl, MaskedTextBox)
                    .ReadOnly = value ' Toggle the Read Only state
                    .TabStop = Not value
                    If value Then .ClearUndo()
                End With
            ElseIf type = "System.Windows.Forms.ComboBox".ToLower Then
                With CType(ctrl, ComboBox)
                    ' Combo boxes, buttons, check boxes and radio buttons are disabled rather than
                    ' made read-only.
                    .Enabled = Not value ' Toggle the Enabled state
                    .TabStop = Not value
                End With
            ElseIf type = "System.Windows.Forms.Button".ToLower Then
                With CType(ctrl, Button)
                    .Enabled = Not value ' Toggle the Enabled state
                    .TabStop = Not value
                End With
            ElseIf type = "System.Windows.Forms.DataGridView".ToLower Then
                With CType(ctrl, DataGridView)
                    .ReadOnly = value ' Toggle the Read Only state
                    .TabStop = Not value
                End With
            ElseIf type = "TALMEBEX.Infrastructure.Control.WICComboBox".ToLower Then
                With CType(ctrl, WICComboBox)
                    .ReadOnly = value ' Toggle the Read Only state
                    .TabStop = Not value
                End With
            ElseIf type = "TALMEBEX.Infrastructure.Control.WICDataGridView".ToLower Then
                With CType(ctrl, WICDataGridView)
                    .ReadOnly = value ' Toggle the Read Only state
                    .TabStop = Not value
                End With
            ElseIf type = "TALMEBEX.Infrastructure.Control.WICDateTimePicker".ToLower Then
                With CType(ctrl, WICDateTimePicker)
                    .ReadOnly = value ' Toggle the Read Only state
                    .TabStop = Not value
                End With
            ElseIf type = "System.Windows.Forms.CheckBox".ToLower Then
                With CType(ctrl, CheckBox)
                    .Enabled = Not value ' Toggle the Enabled state
                    .TabStop = Not value
                End With
            ElseIf type = "System.Windows.Forms.RadioButton".ToLower Then
                With CType(ctrl, RadioButton)
                    .Enabled = Not value ' Toggle the Enabled state
                    .TabStop = Not value
                End With
            ElseIf type = "TALMEBEX.Infrastructure.Control.YesNoType".ToLower Then
                With CType(ctrl, YesNoType)
                    .ReadOnly = value ' Toggle the Read Only state
                    .TabStop = Not value
                End With
            End If

            ' Recurses into every control that has children, whether or not it matched a type
            ' above.
            If ctrl.HasChildren Then
                MakeReadOnly(ctrl, value)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Retrieves the accepted type for the specified control.
    ''' </summary>
    ''' <param name="activeControl">Control for which the accepted type is desired.</param>
    ''' <returns>The accepted type for the specified control.</returns>
    Public Function GetAcceptedType(ByVal activeControl As System.Windows.Forms.Control) As AcceptedType
        ' Look for an extender on the page.
        For Each pi As System.Reflection.PropertyInfo In Me.GetType.GetProperties( _
                Reflection.BindingFlags.Instance Or _
                Reflection.BindingFlags.NonPublic Or _
                Reflection.BindingFlags.Public)

            ' Only the first property whose declared type is WICExtender is checked, because of
            ' the Exit For below. If its value is Nothing or the method is missing, the function
            ' falls through and returns the default AcceptedType.
            If pi.PropertyType.ToString.Equals("TALMEBEX.Infrastructure.Control.WICExtender") Then
                Dim obj As Object = pi.GetValue(Me, Nothing)

                If Not obj Is Nothing Then
                    ' The method is looked up by name and invoked on the extender instance with
                    ' the control as its only argument.
                    Dim mi As Reflection.MethodInfo = GetType(WICExtender).GetMethod("GetValueType")

                    If Not mi Is Nothing Then
                        Return CType(mi.Invoke(obj, New Object() {activeControl}), AcceptedType)
                    End If
                End If

                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Determines whether or not to resize the control if the form is resized.
    ''' </summary>
    ''' <returns>The input control's NeverResize value.</returns>
    Public Function GetNeverResize(ByVal activeControl As System.Windows.Forms.Control) As Boolean
        ' Look for an extender on the page.
        For Each pi As System.Reflection.PropertyInfo In Me.GetType.GetProperties( _
                Reflection.BindingFlags.Instance Or _
                Reflection.BindingFlags.NonPublic Or _
                Reflection.BindingFlags.Public)

            ' Works the same way as GetAcceptedType. With no extender, or a Nothing value, it
            ' returns False, so caption labels are resized by default.
            If pi.PropertyType.ToString.Equals("TALMEBEX.Infrastructure.Control.WICExtender") Then
                Dim obj As Object = pi.GetValue(Me, Nothing)

                If Not obj Is Nothing Then
                    Dim mi As Reflection.MethodInfo = GetType(WICExtender).GetMethod("GetNeverResize")

                    If Not mi Is Nothing Then
                        ' The extender's result is converted to Boolean and tells ResizeGrids
                        ' whether to leave the label's width alone.
                        Return CType(mi.Invoke(obj, New Object() {activeControl}), Boolean)
                    End If
                End If

                Exit For
            End If
        Next
    End Function
End Class
