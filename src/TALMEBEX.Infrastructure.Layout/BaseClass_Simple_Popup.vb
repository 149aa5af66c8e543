' Base form for popup dialogs. When the form is shown, it walks its control tree and turns off
' mnemonic handling on every label. On each layout pass, it stretches the status label across the
' status strip. GetAcceptedType uses reflection to find the form's first instance property, public
' or not, whose type is exactly WICExtender, and asks that extender for the AcceptedType of a
' given control.
Imports System.Reflection
Imports System.ComponentModel
Imports TALMEBEX.Infrastructure.Library.UI
Imports TALMEBEX.Infrastructure.Control

Partial Public Class BaseClass_Simple_Popup : Inherits Form

#Region "Inherited Override Methods"

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' This runs once, after the base handling. Labels added after the form is first shown keep
        ' their own UseMnemonic setting.
        SetLabelProperties(Me)
    End Sub
#End Region

#Region "Sealed Methods"

    Public Function GetAcceptedType(ByVal activeControl As System.Windows.Forms.Control) As AcceptedType
        ' The result starts as the default AcceptedType value. That value is returned when no
        ' WICExtender property exists, the property is Nothing, or GetValueType cannot be found.
        Dim result As AcceptedType

        Dim properties As PropertyInfo() = Me.GetType().GetProperties(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance)
        For Each pi As PropertyInfo In properties
            ' The match is on the exact full type name, so a property typed as a subclass of
            ' WICExtender is not picked up. Only the first match is used.
            If pi.PropertyType.ToString().Equals("TALMEBEX.Infrastructure.Control.WICExtender") Then
                ' Retreiving the value of the property.
                Dim value = pi.GetValue(Me, Nothing)

                If value Is Nothing Then Return result

                Dim getValueTypeMethod As MethodInfo = GetType(WICExtender).GetMethod("GetValueType")

                If getValueTypeMethod Is Nothing Then Return result

                ' Any exception thrown inside GetValueType reaches the caller wrapped in a
                ' TargetInvocationException.
                result = CType(getValueTypeMethod.Invoke(value, New Object() {activeControl}), AcceptedType)

                Exit For

            Else
                Continue For
            End If
        Next pi

        Return result
    End Function

#End Region

    Private Sub BaseClass_Simple_Popup_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        ' The status label has AutoSize off, so it must be resized to follow the strip, within its
        ' padding and the label's margins.
        lblBaseStatus.Width = barBaseStatus.DisplayRectangle.Width - lblBaseStatus.Margin.Horizontal
    End Sub

    Private Sub SetLabelProperties(ByVal container As System.Windows.Forms.Control)

        If Not (container Is Nothing) Then
            For Each ctl As System.Windows.Forms.Control In container.Controls
                Select Case True
                    ' Recursing into scrollable controls (which include panels and user controls),
                    ' group boxes and tab controls reaches labels at any nesting depth.
                    Case TypeOf ctl Is ScrollableControl, TypeOf ctl Is GroupBox, TypeOf ctl Is TabControl
                        SetLabelProperties(ctl)
                    Case TypeOf ctl Is UserControl
                        SetLabelProperties(ctl)
                    Case TypeOf ctl Is System.Windows.Forms.Label
                        ' With mnemonics off, an "&" in the label text is displayed literally
                        ' instead of underlining the next character.
                        CType(ctl, System.Windows.Forms.Label).UseMnemonic = False
                End Select
            Next
        End If

    End Sub

End Class
