''' <summary>Checked list box of the forms.</summary>
Public Class WICCheckedListBox
    Inherits CheckedListBox
End Class
