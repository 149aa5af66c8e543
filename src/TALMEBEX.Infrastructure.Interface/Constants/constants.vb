' Groups shared string keys by kind: workspaces, units under the nested UnitNames namespace, UI
' extension sites and WorkItem state entries. Each key is a Const, so its text is compiled into
' every caller, and changing a value means rebuilding the assemblies that use it.
Imports Microsoft.Practices.CompositeUI

Namespace Constants

Public Class WorkspaceNames
    Public Const LayoutWorkspace As String = "LayoutWorkspace"
    Public Const ModalWindows As String = "ModalWindows"
    Public Const LeftWorkspace As String = "LeftWorkspace"
    Public Const RightWorkspace As String = "RightWorkspace"
    Public Const MainWorkspace As String = "MainWorkspace"
    Public Const InfoWorkspace As String = "InfoWorkspace"
End Class

Namespace UnitNames
Public Class Intake
    Public Const FamilyInvestigatorTask As String = "IN - Family Investigator"
    Public Const Family As String = "IN Family"
    ''' <summary>
    ''' The Protected constructor stops code outside Intake and its subclasses from creating
    ''' instances; the constants are read through the type name.
    ''' </summary>
    Protected Sub New()

    End Sub
End Class
End Namespace

Public Class UIExtensionSiteNames
    Public Const MainMenu As String = "MainMenu"
    Public Const MainToolbar As String = "MainToolbar"
    Public Const MainStatus As String = "MainStatus"
    ''' <summary>
    ''' Casing is not uniform, File_DropDown here but View_Dropdown below, so copy each value
    ''' exactly.
    ''' </summary>
    Public Const FileMenu As String = "File_DropDown"
    Public Const MainMenuPlaceHolder As String = "MainMenuPlaceHolder"
    Public Const FileMainMenu As String = "File"
    Public Const ViewMenu As String = "View_Dropdown"
    Public Const SystemAdministrationMenu As String = "SystemAdministration_Dropdown"
    Public Const ClinicServicesMenu As String = "ClinicServices_Dropdown"
    Public Const SchedulerMenu As String = "Scheduler_Dropdown"
    Public Const VendorManagementMenu As String = "VendorManagement_Dropdown"
    Public Const OperationsMenu As String = "Operations_Dropdown"
    Public Const FinanceMenu As String = "Finance_Dropdown"
    Public Const FoodManagementMenu As String = "FoodManagment_Dropdown"
    Public Const HelpMenu As String = "Help_DropDown"
    Public Const EditMenu As String = "Edit_DropDown"
    Public Const ViewMainMenu As String = "View"
    Public Const PrintoutMenu As String = "Pout_DropDown"
    Public Const CutMenu As String = "Cut_Dropdown" 'For Document Imaging.
    Public Const CopyMenu As String = "Copy_Dropdown"
    Public Const PasteMenu As String = "Paste_Dropdown"
    Public Const CardActivityMenu As String = "CardActivity_DropDown"


End Class

 Public Class WorkItemStateKeys

        Public Const Connected As String = "Connected"

        Public Const HIEData As String = "HIEData" 'HIE compare

        Public Const HIEType As String = "HIEType"

        ''' <summary>
        ''' The key text HIEDate differs from the constant name, as does RxForMedDoc below, so
        ''' search by value as well as by name.
        ''' </summary>
        Public Const HIECompareDate As String = "HIEDate"

        Public Const HIERxForMedDoc As String = "RxForMedDoc"

    End Class

End Namespace
