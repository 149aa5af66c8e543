' Stand-in for SCSFContrib.CompositeUI.WinForms.Workspaces.HeaderStrip (outside code not served by any registry): only the members this program calls.
Imports System.Drawing.Drawing2D

Namespace SCSFContrib.CompositeUI.WinForms.Workspaces

    ''' <summary>
    ''' The header strip of the forms: a tool strip without grip, painted as a caption bar
    ''' (a gradient of the active caption colours) so its white text reads.
    ''' </summary>
    Public Class HeaderStrip
        Inherits ToolStrip

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            GripStyle = ToolStripGripStyle.Hidden
            Dock = DockStyle.Top
            Renderer = New HeaderRenderer()
        End Sub

        Private Class HeaderRenderer
            Inherits ToolStripProfessionalRenderer

            Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)
                Dim r As Rectangle = e.AffectedBounds
                If r.Width <= 0 OrElse r.Height <= 0 Then Return
                Using b As New LinearGradientBrush(r, SystemColors.ActiveCaption, SystemColors.GradientActiveCaption, LinearGradientMode.Horizontal)
                    e.Graphics.FillRectangle(b, r)
                End Using
            End Sub

            Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
            End Sub
        End Class
    End Class

End Namespace
