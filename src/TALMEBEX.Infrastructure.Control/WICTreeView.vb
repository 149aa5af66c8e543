''' <summary>Tree view of the forms.</summary>
Public Class WICTreeView
    Inherits TreeView
End Class
