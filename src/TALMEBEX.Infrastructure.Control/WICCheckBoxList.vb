''' <summary>A scrolling column of check boxes.</summary>
Public Class WICCheckBoxList
    Inherits FlowLayoutPanel

    Public Sub New()
        FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        WrapContents = False
        AutoScroll = True
    End Sub
End Class
