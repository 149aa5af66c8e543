<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseClass_Navigator_Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.baseNavigatorUserControl = New TALMEBEX.Infrastructure.Control.NavigatorUserControl
        Me.SuspendLayout()
        '
        'baseNavigatorUserControl
        '
        Me.baseNavigatorUserControl.BindingSource = Nothing
        Me.baseNavigatorUserControl.CurrentlyAdding = False
        Me.baseNavigatorUserControl.CurrentlyEditing = False
        Me.baseNavigatorUserControl.DateValue = New Date(CType(0, Long))
        Me.baseNavigatorUserControl.DisplayMember = ""
        Me.baseNavigatorUserControl.Location = New System.Drawing.Point(0, 25)
        Me.baseNavigatorUserControl.MinimumSize = New System.Drawing.Size(800, 25)
        Me.baseNavigatorUserControl.MychildNavigator = Nothing
        Me.baseNavigatorUserControl.MyParentNavigator = Nothing
        Me.baseNavigatorUserControl.Name = "baseNavigatorUserControl"
        Me.baseNavigatorUserControl.NavigatorAddIsEnabled = True
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsEnabled = True
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = True
        Me.baseNavigatorUserControl.NavigatorEditIsEnabled = True
        Me.baseNavigatorUserControl.NavigatorEditIsUsed = True
        Me.baseNavigatorUserControl.NavigatorLabelText = "<NavigatorLabel Property>"
        Me.baseNavigatorUserControl.PenEnabled = False
        Me.baseNavigatorUserControl.PenVisible = False
        Me.baseNavigatorUserControl.Size = New System.Drawing.Size(800, 25)
        Me.baseNavigatorUserControl.TabIndex = 300
        Me.baseNavigatorUserControl.TabStop = False
        Me.baseNavigatorUserControl.ValueMember = ""
        '
        'BaseClass_Navigator_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.baseNavigatorUserControl)
        Me.Name = "BaseClass_Navigator_Form"
        Me.Controls.SetChildIndex(Me.txtFocus, 0)
        Me.Controls.SetChildIndex(Me.lblModifiedUser, 0)
        Me.Controls.SetChildIndex(Me.lblmodifiedDate, 0)
        Me.Controls.SetChildIndex(Me.baseNavigatorUserControl, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected WithEvents baseNavigatorUserControl As TALMEBEX.Infrastructure.Control.NavigatorUserControl

End Class
