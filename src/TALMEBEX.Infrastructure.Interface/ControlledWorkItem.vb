' Extends the CompositeUI WorkItem so that building it up also creates one TController through
' Items.AddNew and stores it; Controller holds the type's default until then.
Imports Microsoft.Practices.CompositeUI

Public NotInheritable Class ControlledWorkItem(Of TController)
    Inherits WorkItem

    Private _controller As TController

    Public ReadOnly Property Controller() As TController
        Get
            Return Me._controller
        End Get
    End Property

    Public Overrides Sub OnBuiltUp(ByVal id As String)
        MyBase.OnBuiltUp(id)
        Me._controller = Me.Items.AddNew(Of TController)()
    End Sub

End Class
