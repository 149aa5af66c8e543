' Keeps one set of Shared sign-on values visible to every caller.
Namespace BusinessEntities
    Public Class SSOLoginResult
        Public Shared LoginThruSSO As Boolean
        Public Shared LoginName As String
        Public Shared Message As String

    End Class
End Namespace
