' Carries one permission set: six independent Boolean flags and three Level values, exposed
' through IUnitAccess by plain get and set with no check between them, so CanAdd can be True while
' CanAccess is False. Nothing is derived; whoever fills the object decides what it means. Dispose
' holds no resources and only records that it ran.
Namespace BusinessEntities
    Public Class UnitAccess
        Implements IUnitAccess
        Implements IDisposable

        Private _canAdd As Boolean
        ''' <summary>
        ''' Each flag defaults to False until set, so a new UnitAccess grants nothing.
        ''' </summary>
        Public Property CanAdd() As Boolean Implements IUnitAccess.CanAdd
            Get
                Return _canAdd
            End Get
            Set(ByVal Value As Boolean)
                _canAdd = Value
            End Set
        End Property

        Private _canEdit As Boolean
        Public Property CanEdit() As Boolean Implements IUnitAccess.CanEdit
            Get
                Return _canEdit
            End Get
            Set(ByVal Value As Boolean)
                _canEdit = Value
            End Set
        End Property

        Private _canDelete As Boolean
        Public Property CanDelete() As Boolean Implements IUnitAccess.CanDelete
            Get
                Return _canDelete
            End Get
            Set(ByVal Value As Boolean)
                _canDelete = Value
            End Set
        End Property

        Private _canView As Boolean
        Public Property CanView() As Boolean Implements IUnitAccess.CanView
            Get
                Return _canView
            End Get
            Set(ByVal Value As Boolean)
                _canView = Value
            End Set
        End Property

        Private _canExecute As Boolean
        Public Property CanExecute() As Boolean Implements IUnitAccess.CanExecute
            Get
                Return _canExecute
            End Get
            Set(ByVal Value As Boolean)
                _canExecute = Value
            End Set
        End Property

        Private _canAccess As Boolean
        Public Property CanAccess() As Boolean Implements IUnitAccess.CanAccess
            Get
                Return _canAccess
            End Get
            Set(ByVal Value As Boolean)
                _canAccess = Value
            End Set
        End Property

        ''' <summary>
        ''' Protected, so a derived class can set the three level fields directly without going
        ''' through the properties.
        ''' </summary>
        Protected _executeLevel As Level
        Public Property ExecuteLevel() As Level Implements IUnitAccess.ExecuteLevel
            Get
                Return _executeLevel
            End Get
            Set(ByVal Value As Level)
                _executeLevel = Value
            End Set
        End Property

        Protected _viewLevel As Level
        Public Property ViewLevel() As Level Implements IUnitAccess.ViewLevel
            Get
                Return _viewLevel
            End Get
            Set(ByVal Value As Level)
                _viewLevel = Value
            End Set
        End Property

        Protected _updateLevel As Level
        Public Property UpdateLevel() As Level Implements IUnitAccess.UpdateLevel
            Get
                Return _updateLevel
            End Get
            Set(ByVal Value As Level)
                _updateLevel = Value
            End Set
        End Property

        ''' <summary>
        ''' Starts False; Dispose sets it True and nothing resets it.
        ''' </summary>
        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The guard makes repeat calls do nothing; no state is cleared, so the properties
            ' still return their values after disposal.
            If Not Me.disposedValue Then
                If disposing Then
                End If
            End If

            ' Set outside the guard, so it is True after the first call whatever path ran.
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            ' The class declares no finalizer, so this matters only to a derived type that adds
            ' one.
            GC.SuppressFinalize(Me)
        End Sub

    End Class
End Namespace
