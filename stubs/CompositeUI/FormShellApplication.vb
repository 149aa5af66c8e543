' Stand-in for Microsoft.Practices.CompositeUI.WinForms.FormShellApplication (outside code not served by any registry): only the members this program calls.
Option Strict On
Imports System.IO
Imports System.Reflection
Imports Microsoft.Practices.CompositeUI.Services

Namespace Microsoft.Practices.CompositeUI.WinForms

    ''' <summary>
    ''' Runs a Windows Forms shell: root work item, services, sign-on, shell form, the modules of
    ''' ProfileCatalog.xml, then the message loop.
    ''' </summary>
    Public MustInherit Class FormShellApplication(Of TWorkItem As {WorkItem, New}, TShell As Form)
        Private _rootWorkItem As TWorkItem
        Private _shell As TShell

        Public ReadOnly Property RootWorkItem As TWorkItem
            Get
                Return _rootWorkItem
            End Get
        End Property

        Public ReadOnly Property Shell As TShell
            Get
                Return _shell
            End Get
        End Property

        ''' <summary>The catalog of modules, beside the program.</summary>
        Protected Overridable ReadOnly Property ProfileCatalogPath As String
            Get
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProfileCatalog.xml")
            End Get
        End Property

        ''' <summary>Registers the services on RootWorkItem.Services.</summary>
        Protected Overridable Sub AddServices()
        End Sub

        Protected Overridable Sub AfterShellCreated()
        End Sub

        Public Sub New()
            _rootWorkItem = New TWorkItem()
            Builder.BuildUp(_rootWorkItem, _rootWorkItem, Nothing)
            _rootWorkItem.OnBuiltUp("RootWorkItem")
        End Sub

        Public Sub Run()
            Application.EnableVisualStyles()
            AddServices()
            Dim authentication = _rootWorkItem.Services.Get(Of IAuthenticationService)()
            If authentication IsNot Nothing Then authentication.Authenticate()
            _shell = _rootWorkItem.Items.AddNew(Of TShell)()
            AfterShellCreated()
            LoadModules()
            Application.Run(_shell)
        End Sub

        ''' <summary>
        ''' Reads &lt;ModuleInfo AssemblyFile="x.dll" /&gt; elements (in document order) and, for each assembly,
        ''' builds every concrete ModuleInit through the root work item and calls its Load.
        ''' </summary>
        Protected Overridable Sub LoadModules()
            If Not File.Exists(ProfileCatalogPath) Then Return
            Dim catalog = XDocument.Load(ProfileCatalogPath)
            For Each info In catalog.Descendants().Where(Function(x) x.Name.LocalName = "ModuleInfo")
                Dim fileName = CStr(info.Attribute("AssemblyFile"))
                If String.IsNullOrEmpty(fileName) Then Continue For
                Dim asm = Assembly.Load(AssemblyName.GetAssemblyName(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName)))
                For Each t In asm.GetTypes().Where(Function(x) GetType(ModuleInit).IsAssignableFrom(x) AndAlso Not x.IsAbstract)
                    Dim moduleInit = DirectCast(_rootWorkItem.Items.AddNew(t, Nothing), ModuleInit)
                    moduleInit.Load()
                Next
            Next
        End Sub
    End Class

End Namespace
