Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Control

''' <summary>
''' Base form that supplies a header strip, labels for who last changed a record and when, and the
''' IUnitAccess flags. It also keeps grids sized to the window when the window resizes.
''' </summary>
Public Class BaseClass_Header_Form
    Implements IUnitAccess

#Region " Internal Members "
    Protected _viewShown As Boolean

#Region " menu properties "

    Private _canAdd As Boolean
    Private _canDelete As Boolean
    Private _canEdit As Boolean
    Private _canView As Boolean
    Private _canExecute As Boolean
    Private _canAccess As Boolean
    Private _viewName As String

    Private _executeLevel As [Interface].Level
    Private _viewLevel As [Interface].Level
    Private _updateLevel As [Interface].Level

#End Region

#End Region

#Region " Constructors "

    ''' <summary>
    ''' InitializeComponent must run first, because HeaderText and the resize handler use controls
    ''' it creates.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Indicates whether or not the form is visible on the screen.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property ViewShown() As Boolean
        Get
            Return _viewShown
        End Get
    End Property

    <ComponentModel.Browsable(True)> _
     Public Property HeaderText() As String
        Get
            Return lblHeader.Text
        End Get
        Set(ByVal Value As String)
            ' ToolStripLabel treats a single ampersand as a mnemonic prefix, so each one is
            ' doubled to make it show literally. For example, setting "R&D" stores "R&&D", and the
            ' getter then returns "R&&D" rather than what was set. Value must not be Nothing, or
            ' Replace throws.
            lblHeader.Text = Value.Replace("&", "&&")
        End Set
    End Property

    <ComponentModel.Browsable(True)> _
    Public Property ViewName() As String
        Get
            Return _viewName
        End Get
        Set(ByVal value As String)
            _viewName = value
        End Set
    End Property

    Public Overridable Overloads Sub Dispose()
        Dispose(True)
    End Sub


#Region "IUnitAccess Methods"

    ''' <summary>
    ''' These flags are plain storage and nothing in this class checks them. The navigator form
    ''' passes the add, edit and delete flags to its navigator in SetSecurity.
    ''' </summary>
    Public Property CanAdd() As Boolean Implements IUnitAccess.CanAdd
        Get
            Return _canAdd
        End Get
        Set(ByVal value As Boolean)
            _canAdd = value
        End Set
    End Property

    Public Property CanDelete() As Boolean Implements IUnitAccess.CanDelete
        Get
            Return _canDelete
        End Get
        Set(ByVal value As Boolean)
            _canDelete = value
        End Set
    End Property

    Public Property CanEdit() As Boolean Implements IUnitAccess.CanEdit
        Get
            Return _canEdit
        End Get
        Set(ByVal value As Boolean)
            _canEdit = value
        End Set
    End Property

    Public Property CanView() As Boolean Implements IUnitAccess.CanView
        Get
            Return _canView
        End Get
        Set(ByVal value As Boolean)
            _canView = value
        End Set
    End Property

    Public Property CanExecute() As Boolean Implements IUnitAccess.CanExecute
        Get
            Return _canExecute
        End Get
        Set(ByVal value As Boolean)
            _canExecute = value
        End Set
    End Property

    Public Property CanAccess() As Boolean Implements IUnitAccess.CanAccess
        Get
            Return _canAccess
        End Get
        Set(ByVal value As Boolean)
            _canAccess = value
        End Set
    End Property

    Public Property ExecuteLevel() As Level Implements IUnitAccess.ExecuteLevel
        Get
            Return _executeLevel
        End Get
        Set(ByVal value As Level)
            _executeLevel = value
        End Set
    End Property

    Public Property ViewLevel() As Level Implements IUnitAccess.ViewLevel
        Get
            Return _viewLevel
        End Get
        Set(ByVal value As Level)
            _viewLevel = value
        End Set
    End Property

    Public Property UpdateLevel() As Level Implements IUnitAccess.UpdateLevel
        Get
            Return _updateLevel
        End Get
        Set(ByVal value As Level)
            _updateLevel = value
        End Set
    End Property

#End Region

#End Region

#Region " Methods "

    ''' <summary>
    ''' Sets appropriate security on the base class.
    ''' </summary>
    ''' <remarks>
    ''' SetSecurity should be overridden by a derived form.  base.SetSecurity
    ''' should be called before any other security is set.
    ''' 
    ''' 1) Hides the form if the user does not have view permissions.
    ''' 2) The form's menu is turned on and off depending on access rights.
    ''' </remarks>
    Protected Overridable Sub SetSecurity()
    End Sub

    ''' <summary>
    ''' This method will work with bound form and or object bindings.  It should remove all binding links when the form is closing to prevent
    ''' memory leaks.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Override ONFormClosing in derived form classes.  Make sure to have
    ''' MyBase.OnFormClosing(e) at the end of the OnFormClosing method.
    ''' </remarks>
    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)

        ' Only components registered in the designer's components container are visited. Turning
        ' off RaiseListChangedEvents stops each BindingSource from pushing list changes to bound
        ' controls while the form closes.
        If Not Me.components Is Nothing AndAlso Not Me.components.Components Is Nothing Then
            For Each item As ComponentModel.IComponent In Me.components.Components
                If TypeOf item Is BindingSource Then
                    Dim bindSrc As BindingSource = CType(item, BindingSource)

                    If Not bindSrc Is Nothing Then
                        bindSrc.RaiseListChangedEvents = False
                        bindSrc = Nothing
                    End If

                End If
            Next
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ''' <summary>
    ''' Labels are reached only once the form has been shown, so labels added after this point keep
    ''' their own UseMnemonic setting.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        SetLabelProperties(Me)
    End Sub

    ''' <summary>
    ''' Recurses through containers so that an ampersand in any nested label's text is shown as is
    ''' rather than underlining a key.
    ''' </summary>
    Private Sub SetLabelProperties(ByVal container As System.Windows.Forms.Control)
        If Not container Is Nothing Then
            For Each ctrl As System.Windows.Forms.Control In container.Controls
                Select Case True
                    ' GroupBox and TabControl are not ScrollableControls, so they are listed
                    ' separately to be searched as well.
                    Case TypeOf ctrl Is ScrollableControl, TypeOf ctrl Is GroupBox, TypeOf ctrl Is TabControl
                        SetLabelProperties(ctrl)
                    Case TypeOf ctrl Is UserControl

                        ' most of the time, user controls are derived, so no code dup.
                        SetLabelProperties(ctrl)
                    Case TypeOf ctrl Is Label
                        CType(ctrl, Label).UseMnemonic = False
                End Select
            Next
        End If
    End Sub

    ' The code below added to detect form resize and resize grid column widths to match.
    ' Properties hidden the Right hand side of form in order to move focus on grid to
    ' the grid then the on the dgCellclick or when the column is highlighted the
    ' right hand columns would show.  This code will fix the problem.

    Private Sub BaseClass_Header_Form_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeGrids(Me.Controls)
    End Sub

    Private Sub ResizeGrids(ByVal ctrl As System.Windows.Forms.Control.ControlCollection)
        Dim item As System.Windows.Forms.Control
        For Each item In ctrl

            ' Re-sizes datagrids to match the form.parent
            If TypeOf item Is WICDataGridView OrElse TypeOf item Is DataGrid Then
                ' Leaves a 30 pixel right margin. For example, a parent 800 wide and a grid at
                ' Left 10 gives a grid width of 760.
                item.Width = item.Parent.Width - item.Left - 30
            End If

            ' This code re-sizes groupbox heading on screens to match parent
            ' added in Focus.release12.9.3.  Modify inner code, the neverresize property
            ' needs it's own event for each font size.
            If TypeOf item Is Label AndAlso item.BackColor = SystemColors.GradientActiveCaption AndAlso Not GetNeverResize(item) Then
                item.Width = item.Parent.Width - item.Left - 30
            End If

            ' A panel is widened, and searched deeper, only when one of its direct children is a
            ' grid. Grids nested more deeply inside a panel without one are not reached.
            If TypeOf item Is Panel Then

                Dim DataGridFound As Boolean = False
                For Each subitem As System.Windows.Forms.Control In item.Controls
                    If TypeOf subitem Is WICDataGridView OrElse TypeOf subitem Is DataGrid Then
                        DataGridFound = True
                    End If
                Next

                If DataGridFound Then
                    item.Width = item.Parent.Width - item.Left - 30
                    ResizeGrids(item.Controls)
                End If
            End If

            ' Detects Group box containers and tests for child controls
            If TypeOf item Is GroupBox AndAlso item.HasChildren Then
                ResizeGrids(item.Controls)
            End If

            ' This code added in focus.release1.9.16 to attempt to resolve scrollbars not appearing at startup.
            ' This hack forces recalculation of scrollbars by modifying width of the control.
            If TypeOf item Is WICTreeView OrElse TypeOf item Is WICCheckBoxList OrElse TypeOf item Is WICCheckedListBox Then
                ' Size is a structure, so changing Sz alone does nothing. Each step has to be
                ' assigned back to item.Size. Widening by one pixel and then restoring the width
                ' forces the scrollbars to be recalculated. A zero width is skipped.
                Dim Sz As Size = item.Size
                If Sz.Width > 0 Then
                    Sz.Width = Sz.Width + 1
                    item.Size = Sz
                    Sz.Width = Sz.Width - 1
                    item.Size = Sz
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' This method will attempt to reflect and on the WICExtender property if it exists.  The value on the control is then returned from WICExtender.
    ''' Results: The value is returned if WICExtender is found or empty string is returned.
    ''' </summary>
    ''' <param name="activeControl">Needs the active control to get the accepted type</param>
    ''' <returns>Returns the set accepted type value</returns>
    ''' <remarks></remarks>
    Public Function GetAcceptedType(ByVal activeControl As System.Windows.Forms.Control) As TALMEBEX.Infrastructure.Control.AcceptedType


        ' Finds the form's WICExtender by comparing the property type's full name as a string.
        ' Only the first such property is used, and if its value is Nothing the search stops. When
        ' none is found the function returns the default AcceptedType.
        For Each item As System.Reflection.PropertyInfo In Me.GetType.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If item.PropertyType.ToString.Equals("TALMEBEX.Infrastructure.Control.WICExtender") Then
                Dim prop As Object = item.GetValue(Me, Nothing)

                If prop Is Nothing Then Exit For
                Dim method As System.Reflection.MethodInfo = GetType(TALMEBEX.Infrastructure.Control.WICExtender).GetMethod("GetValueType")
                If method Is Nothing Then Exit For

                Return CType(method.Invoke(prop, New System.Object() {activeControl}), AcceptedType)
            End If
        Next


    End Function


    ''' <summary>
    ''' This method resolves Never resize issue for control action. Calls invoke on method GetNeverResize which
    ''' exists in the Control library in WICExtender class
    ''' </summary>
    ''' <param name="activeControl">The control that we want a property value</param>
    ''' <returns>Returns whether or not the control should never resize</returns>
    ''' <remarks> </remarks>
    Public Function GetNeverResize(ByVal activeControl As System.Windows.Forms.Control) As Boolean
        ' Same lookup as GetAcceptedType. With no WICExtender property, or a Nothing value, the
        ' result is False, so the control is resized.
        For Each item As System.Reflection.PropertyInfo In Me.GetType.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If item.PropertyType.ToString.Equals("TALMEBEX.Infrastructure.Control.WICExtender") Then
                Dim prop As Object = item.GetValue(Me, Nothing)

                If prop Is Nothing Then Exit For
                Dim method As System.Reflection.MethodInfo = GetType(TALMEBEX.Infrastructure.Control.WICExtender).GetMethod("GetNeverResize")
                If method Is Nothing Then Exit For

                Return CType(method.Invoke(prop, New System.Object() {activeControl}), Boolean)
            End If
        Next

    End Function

#End Region

End Class
