' Holds command names as string constants so that every caller registering or looking up a command
' uses the same text. Several values carry Windows Forms access-key markers, an ampersand before a
' letter or a doubled ampersand for a literal one, and these characters are part of the name
' itself.
Namespace Constants
''' <summary>
''' Constants to be used with GetAndExecuteCommand
''' </summary>
''' <remarks></remarks>
Public Class CommandNames
    ''' <summary>
    ''' The ampersand belongs to the value, so the name to match is &amp;Save, not Save.
    ''' </summary>
    Public Const Save As String = "&Save"
    Public Const Create As String = "Create"
    Public Const ChangeClinic As String = "Change Clinic"
    Public Const Refresh As String = "Refresh"
    Public Const RecentFamily As String = "Recent Family"
    Public Const ShowOverAgeAndDeceased As String = "ShowOverAgeAndDeceased"
    Public Const Edit As String = "&Edit"
    Public Const View As String = "&View"
    Public Const Printouts As String = "Print&outs"
    Public Const About As String = "About"
    Public Const UserManual As String = "User Help"
    Public Const NewVendor As String = "NewVendor"
    Public Const SwitchVendorData As String = "Switch Data"
    Public Const NewFamily As String = "New Family"
    Public Const Find As String = "Find"
    Public Const DocumentScan As String = "Document Scan"
    Public Const SignatureHistory As String = "Signature History" 'For R&R - FUW - Signature History on R&R Search and MPI 
    ''' <summary>
    ''' The doubled ampersand shows as a single R&amp;R in a Windows Forms caption but stays two
    ''' characters in the string.
    ''' </summary>
    Public Const RRSignatureCapture As String = "R&&R Signature Capture" 'For R&R - FUW - Signture Capture on R&R Search and MPI 
    Public Const ChangeMICRPrinter As String = "Change MICR Printer"
    Public Const UploadDataFromErrorAndUnappliedDeltas As String = "View/Upload Unapplied Deltas"
    'Edit Menu Commands
    Public Const Cut As String = "Cu&t"
    ''' <summary>
    ''' Copy and Paste, like Cut above, hold the same text as the matching EventTopicNames
    ''' constants.
    ''' </summary>
    Public Const Copy As String = "&Copy"
    Public Const Paste As String = "&Paste"
    Public Const CardBenefitInquiry As String = "Benefit Inquiry"
    Public Const CardBalanceCorrection As String = "Card Balance Correction"
    Public Const CardDiagnostics As String = "Diagnostics"
    Public Const CardForgottenPin As String = "Reset PIN"
    Public Const CardPrintBenefits As String = "Print Receipt"
    Public Const CardTerminalCheck As String = "Terminal Check"
    Public Const CardUnlock As String = "Unlock Temp Hot Card"
    Public Const CardResetReader As String = "Reset Card Reader"
    ''' <summary>
    ''' The OnlineCard names are separate values from the Card names above, so each pair gives two
    ''' distinct names.
    ''' </summary>
    Public Const OnlineCardBalanceCorrection As String = "Account Balance Correction"
    Public Const OnlineCardPrintBenefits As String = "Print Family Food Benefits"
    Public Const OnlineCardUnlock As String = "Unlock PIN"
    Public Const OnlineCardChangePIN As String = "Change PIN"
    Public Const DetailProductInWaiting As String = "pending" 'Task 99005 - Detail Product provision, only for OC WorkLists folder.
    Public Const AuthorizationKeys As String = "Authorization Keys" ' for food Category 
    Public Const ProofNotAvail As String = "MISS"
End Class
End Namespace
