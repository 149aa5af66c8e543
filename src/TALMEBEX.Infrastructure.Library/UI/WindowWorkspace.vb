Namespace UI
    ''' <summary>
    ''' The program's window workspace: each view shown in it opens in its own window owned by the
    ''' given form (the shell's form, see ModuleInitializer).
    ''' </summary>
    Public Class WindowWorkspace
        Inherits Microsoft.Practices.CompositeUI.WinForms.WindowWorkspace

        Public Sub New(ByVal ownerForm As Form)
            MyBase.New(ownerForm)
        End Sub
    End Class
End Namespace
