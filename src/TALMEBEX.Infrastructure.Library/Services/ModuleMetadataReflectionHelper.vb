Imports Microsoft.Practices.CompositeUI

Imports System.Reflection

Imports System.IO
Namespace Services
Public Class ModuleMetadataReflectionHelper

    Public Shared Function GetModuleName(ByVal assemblyFilename As String) As String
        Try
            ' Assembly.LoadFile needs an absolute path, so a relative file name is resolved
            ' against the current directory first; any failure to load or read the assembly makes
            ' this overload return Nothing.
            Return GetModuleName(Assembly.LoadFile(Path.GetFullPath(assemblyFilename)))
        Catch
            Return Nothing
        End Try
    End Function

    Public Shared Function GetModuleName(ByVal assm As Reflection.Assembly) As String
        Dim attrs() As Object = assm.GetCustomAttributes(GetType(ModuleAttribute), False)
        ' Returns the Name of the first ModuleAttribute that GetCustomAttributes yields, ignoring
        ' inherited ones; an assembly with no ModuleAttribute falls through to Nothing.
        For Each attr As ModuleAttribute In attrs
            GetModuleName = attr.Name
            Exit Function
        Next
        GetModuleName = Nothing
    End Function

    Public Shared Function GetModuleDependencies(ByVal assemblyFileName As String) As IList(Of String)
        Try
            Return GetModuleDependencies(Assembly.LoadFile(Path.GetFullPath(assemblyFileName)))
        Catch
            ' Any load or read failure yields an empty list, so callers cannot tell it apart from
            ' an assembly that declares no dependencies.
            Return New List(Of String)()
        End Try
    End Function

    Public Shared Function GetModuleDependencies(ByVal asm As Reflection.Assembly) As IList(Of String)
        Dim moduleDependencies As New List(Of String)()

        Dim attrs() As Object = asm.GetCustomAttributes(GetType(ModuleDependencyAttribute), False)

        ' Each ModuleDependencyAttribute adds its Name as is, so duplicates are kept and no order
        ' is imposed beyond what GetCustomAttributes returns.
        For Each customAttr As ModuleDependencyAttribute In attrs
            moduleDependencies.Add(customAttr.Name)
        Next

        Return moduleDependencies
    End Function

End Class
End Namespace
