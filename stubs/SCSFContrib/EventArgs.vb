' Stand-in for SCSFContrib.CompositeUI.WinForms.Workspaces.EventArgs(Of T) (outside code not served by any registry): only the members this program calls.
Namespace SCSFContrib.CompositeUI.WinForms.Workspaces

    ''' <summary>Event data carrying one value that subscribers may replace (an answer to the publisher).</summary>
    Public Class EventArgs(Of T)
        Inherits System.EventArgs

        Public Sub New()
        End Sub

        Public Sub New(ByVal data As T)
            Me.Data = data
        End Sub

        Public Property Data() As T
    End Class

End Namespace
