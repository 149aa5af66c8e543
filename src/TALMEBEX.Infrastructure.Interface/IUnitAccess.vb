''' <summary>
''' Defines and provides standards for Level of access and control on Unit operation
''' </summary>
Public Enum Level
    ''' <summary>
    ''' No action is allowed
    ''' </summary>
    None = 0
    ''' <summary>
    ''' Allow operation DB Clinic
    ''' </summary>
    Clinic = 1
    ''' <summary>
    ''' Allow fulll operation on LA
    ''' </summary>
    LA = 2
    ''' <summary>
    ''' Allow full operation on state
    ''' </summary>
    State = 3
End Enum

''' <summary>
''' This interfaces sets the standard signature for the authentication service to access and manage set of Unit for example:
''' Workstation, units within a particular Workstation
''' </summary>
Public Interface IUnitAccess

    ''' <summary>
    ''' Add access to Unit
    ''' </summary>
    Property CanAdd() As Boolean

    ''' <summary>
    '''  Edit access to Unit
    ''' </summary>
    Property CanEdit() As Boolean

    ''' <summary>
    ''' Delete access to unit
    ''' </summary>
    Property CanDelete() As Boolean

    ''' <summary>
    ''' View acces to Unit
    ''' </summary>
    Property CanView() As Boolean

    ''' <summary>
    ''' Execute access privilege to Unit
    ''' </summary>
    Property CanExecute() As Boolean

    ''' <summary>
    ''' Access privilege to unit
    ''' </summary>
    Property CanAccess() As Boolean

    ''' <summary>
    ''' Update operation access Level
    ''' </summary>
    ''' <remarks>The Update access extends to all CURD (Insert, Update, Delete) operations</remarks>
    Property UpdateLevel() As Level

    ''' <summary>
    ''' Execute operation access Level
    ''' </summary>
    Property ExecuteLevel() As Level

    ''' <summary>
    ''' Access operation access Level
    ''' </summary>
    Property ViewLevel() As Level

End Interface
