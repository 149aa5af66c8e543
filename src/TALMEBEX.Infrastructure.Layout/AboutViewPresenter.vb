' Supplies the About view with the system name, read from the system parameter service, and with a
' text listing of the executables and libraries in the current directory and their file versions.
' OnCloseView tears everything down in a fixed order: it closes the view, then disposes the view
' if it is disposable, then disposes the presenter itself.
Imports System.Text
Imports System.IO
Imports TALMEBEX
Imports TALMEBEX.Infrastructure.Interface

Public Class AboutViewPresenter : Inherits TALMEBEX.Infrastructure.Interface.Presenter(Of IAboutView)

    Public Overrides Sub OnViewReady()

        MyBase.OnViewReady()


    End Sub

    Public Sub OnCloseView()

        Me.CloseView()

        If TypeOf Me.View Is IDisposable Then
            DirectCast(Me.View, IDisposable).Dispose()
        End If

        ' The presenter disposes itself last, so nothing may use it after OnCloseView returns.
        Me.Dispose()

    End Sub

#Region "Properties"

    Public ReadOnly Property SystemName() As String
        Get
            ' The result stays empty when the service is not registered, the "System.SystemName"
            ' parameter is missing, or the parameter's character value is Nothing.
            Dim result As String = String.Empty

            Dim svcParm As SystemParameterController.Interface.Services.ISystemParameterService = Me.WorkItem.Services.Get(Of SystemParameterController.Interface.Services.ISystemParameterService)()
            If Not svcParm Is Nothing Then
                Dim param As SystemParameterController.Interface.BusinessEntities.cSystemParameter = svcParm.GetSystemParameter("System.SystemName")
                If Not param Is Nothing Then
                    If Not param.CharacterValue Is Nothing Then
                        result = param.CharacterValue
                    End If
                End If
            End If

            Return result
        End Get
    End Property

#End Region

#Region "Methods"
    Public Function LoadedAssemblies() As String
        Dim sbVersions As New StringBuilder

        Try
            Dim objDI As DirectoryInfo = New DirectoryInfo(Environment.CurrentDirectory)
            Dim objFiles() As FileInfo = objDI.GetFiles()

            For Each objFI As FileInfo In objFiles
                If objFI.Extension.ToLower().Equals(".exe") Then
                    ' The bare file name resolves against the current directory, which is the same
                    ' directory being enumerated.
                    Dim objFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(objFI.Name)
                    sbVersions.Append(String.Format("{0} ({1})", objFI.Name, objFVI.FileVersion) & Environment.NewLine)
                End If
            Next

            For Each objFI As FileInfo In objFiles
                If objFI.Extension.ToLower().Equals(".dll") Then
                    Dim objFVI As FileVersionInfo = FileVersionInfo.GetVersionInfo(objFI.Name)
                    sbVersions.Append(String.Format("{0} ({1})", objFI.Name, objFVI.FileVersion) & Environment.NewLine)
                End If
            Next

        Catch ex As Exception
            ' The message is appended after any entries already collected, so the text can be a
            ' partial listing followed by the error.
            sbVersions.Append("error reading file system")
        End Try

        Return sbVersions.ToString()
    End Function
#End Region


End Class
