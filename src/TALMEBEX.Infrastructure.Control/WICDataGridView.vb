''' <summary>Grid of the forms; the base forms stretch it with the window.</summary>
Public Class WICDataGridView
    Inherits DataGridView
End Class
