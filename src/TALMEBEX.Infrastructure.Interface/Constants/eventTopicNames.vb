Namespace Constants
''' <summary>
''' Provides string constants for the Event Broker Topics throughout the application.
''' </summary>
''' <remarks></remarks>
Public Class EventTopicNames
    ''' <summary>
    ''' The event broker matches topics by exact string, so a publisher and its subscribers must use
    ''' the same constant. Changing a value disconnects any side still using the old text, and two
    ''' constants with the same value would be a single topic.
    ''' </summary>
    Public Const FileMenuDelete As String = "FileMenuDelete"
    Public Const FileMenuUpdate As String = "FileMenuUpdate"
    Public Const ViewMenuUpdate As String = "ViewMenuUpdate"
    Public Const StatusUpdate As String = "StatusUpdate"
    Public Const StatusUpdateWithLock As String = "StatusUpdateWithLock"
    Public Const OutlookBarInvokeClick As String = "OutlookBarInvokeClick"
    Public Const ReverseToolbarItems As String = "ReverseToolbarItems"
    Public Const DenyWriteAccess As String = "DenyWriteAccess"
    Public Const DocumentScanEnableDisable As String = "DocumentScanEnableDisable"    'Document Imaging 
    Public Const SignatureCaptureEnableDisable As String = "SignatureCaptureEnableDisable" 'Signature Capture 
    Public Const LoadSystemMessageBoard As String = "LoadSystemMessageBoard"
    Public Const BringToFrontSystemMessages As String = "BringToFrontSystemMessages"
    Public Const LoadMessageBoard As String = "LoadMessageBoard" 'MB Code
    Public Const RemoveMessageBoard As String = "RemoveMessageBoard"
    Public Const ShowMessages As String = "ShowMessages"
    Public Const BringToFrontMessages As String = "BringToFrontMessages"
    Public Const LoadCardBenefitsBoard As String = "LoadCardBenefitsBoard"
    Public Const RemoveCardBenefitsBoard As String = "RemoveCardBenefitsBoard"
    Public Const ShowCardBenefits As String = "ShowCardBenefits"
    Public Const ClearCardBenefits As String = "ClearCardBenefits"
    Public Const BringToFrontCardBenefits As String = "BringToFrontCardBenefits"
    Public Const LoadFamilyAlerts As String = "LoadFamilyAlerts"
    Public Const RemoveFamilyAlerts As String = "RemoveFamilyAlerts"
    Public Const CloseFamilyAlerts As String = "CloseFamilyAlerts"
    Public Const BringToFrontFamilyAlerts As String = "BringToFrontFamilyAlerts"
    Public Const LoadFoodBenefitsAlerts As String = "LoadFoodBenefitsAlerts"
    Public Const RemoveFoodBenefitsAlerts As String = "RemoveFoodBenefitsAlerts"
    Public Const ShowFoodBenefitsAlerts As String = "ShowFoodBenefitsAlerts"
    Public Const BringToFrontFoodBenefitsAlerts As String = "BringToFrontFoodBenefitsAlerts"
    Public Const Close As String = "Close"
    Public Const CloseMyView As String = "CloseMyView"
    Public Const CloseYourView As String = "CloseYourView"
    Public Const CloseScheduler As String = "CloseScheduler"
    Public Const CloseYourPopupView As String = "CloseYourPopupView"
    ''' <summary>
    ''' Several values differ from their constant names, such as "MainMenuEdit" for AddEditMenu and
    ''' "EditMenuDelete" for DeleteEditMenu. Subscribe through the constant, not a string built from
    ''' its name.
    ''' </summary>
    Public Const AddEditMenu As String = "MainMenuEdit"
    Public Const DeleteEditMenu As String = "EditMenuDelete"
    Public Const AddViewMenu As String = "MainMenuView"
    Public Const DeleteViewMenu As String = "ViewMenuDelete"
    Public Const AddPrintoutMenu As String = "MainMenuPrintout"
    Public Const PrintMenuUpdate As String = "PrintMenuUpdate"
    Public Const DeletePrintoutMenu As String = "PrintoutMenuDelete"
    Public Const ClearPrintoutMenu As String = "PrintoutMenuClear"
    Public Const AddCActMenu As String = "MainMenuCAct"
    Public Const DeleteCActMenu As String = "CActMenuDelete"
    ''' <summary>
    ''' FM, SA, OP, CS, VM and FN each have their own PreRequest, Request, Load and BeforeLoad
    ''' topics. Because the strings differ, a subscriber for one module is not raised by another
    ''' module's topics.
    ''' </summary>
    Public Const PreRequestFM As String = "PreRequestFM"
    Public Const RequestFM As String = "RequestFM"
    Public Const LoadFM As String = "LoadFM"
    Public Const BeforeLoadFM As String = "BeforeLoadFM"
    Public Const PreRequestSA As String = "PreRequestSA"
    Public Const RequestSA As String = "RequestSA"
    Public Const LoadSA As String = "LoadSA"
    Public Const BeforeLoadSA As String = "BeforeLoadSA"
    ''' <summary>
    ''' Reports uses BeforeLoadReports here. Its PreRequestReport, RequestReport and LoadReport set
    ''' below has no BeforeLoad topic of its own.
    ''' </summary>
    Public Const BeforeLoadReports As String = "BeforeLoadReports"
    Public Const PreRequestOP As String = "PreRequestOP"
    Public Const RequestOP As String = "RequestOP"
    Public Const LoadOP As String = "LoadOP"
    Public Const BeforeLoadOP As String = "BeforeLoadOP"
    Public Const PreRequestCS As String = "PreRequestCS"
    Public Const RequestCS As String = "RequestCS"
    Public Const LoadCS As String = "LoadCS"
    Public Const BeforeLoadCS As String = "BeforeLoadCS"
    Public Const PreRequestVM As String = "PreRequestVM"
    Public Const RequestVM As String = "RequestVM"
    Public Const LoadVM As String = "LoadVM"
    Public Const BeforeLoadVM As String = "BeforeLoadVM"
    Public Const PreRequestFN As String = "PreRequestFN"
    Public Const RequestFN As String = "RequestFN"
    Public Const LoadFN As String = "LoadFN"
    Public Const BeforeLoadFN As String = "BeforeLoadFN"
    Public Const PreRequestReport As String = "PreRequestReport"
    Public Const RequestReport As String = "RequestReport"
    Public Const LoadReport As String = "LoadReport"
    Public Const PreRequestScheduler As String = "PreRequestScheduler"
    Public Const RequestScheduler As String = "RequestScheduler"
    Public Const LoadScheduler As String = "LoadScheduler"
    Public Const BeforeLoadScheduler As String = "BeforeLoadScheduler"
    Public Const BeforeProcess As String = "BeforeProcess"
    Public Const AfterProcess As String = "AfterProcess"
    'Edit Menu commands
    Public Const Cut As String = "Cu&t"
    ''' <summary>
    ''' Same strings as CommandNames.Cut, Copy and Paste, including the ampersands.
    ''' </summary>
    Public Const Copy As String = "&Copy"
    Public Const Paste As String = "&Paste"
    Public Const ClinicChanged As String = "ClinicChanged"
    Public Const ViewUploadDataFromErrorAndUnappliedDelta As String = "ViewUploadDataFromErrorAndUnappliedDelta"
    Public Const BOForUnappliedData As String = "BOForUnappliedData"
    ''' <summary>
    ''' The topic text is the short form "CSBO".
    ''' </summary>
    Public Const CSBusinessObjects As String = "CSBO"

    'TFS #299: Broadcast Messaging to all users.
    Public Const StopMonitorBroadcastMessage As String = "StopMonitorBroadcastMessage"

    'TFS #303: Download and Apply New Version, release code without MPI downtime
    Public Const DownloadNewApplicationVersion As String = "DownloadNewApplicationVersion"

    Public Const ReleaseCRIS As String = "ReleaseCRIS"

    'TFS #100: New Benefit Inquiry Screen
    Public Const CardBenefitInquiry As String = "CardBenefitInquiry"
    Public Const CardBenefitInquiryOnline As String = "CardBenefitInquiryOnine"
    ''' <summary>
    ''' Most card topics come in a plain form and an Online form, each with its own string.
    ''' CardDiagnostics, CardForgottenPIN, CardTerminalCheck and CardReset have no Online form.
    ''' </summary>
    Public Const CardBalanceCorrection As String = "CardBalanceCorrection" 'New Card Balance correction
    Public Const CardBalanceCorrectionOnline As String = "CardBalanceCorrectionOnline"
    Public Const CardChangePIN As String = "CardChangePIN" 'New Card Change PIN
    Public Const CardChangePINOnline As String = "CardChangePINOnline" 'New Card Change PIN
    Public Const CardDiagnostics As String = "CardDiagnostics"
    Public Const CardForgottenPIN As String = "CardForgottenPIN"
    Public Const CardPrintBenefits As String = "CardPrintBenefits"
    Public Const CardPrintBenefitsOnline As String = "CardPrintBenefitsOnline"
    Public Const CardTerminalCheck As String = "CardTerminalCheck"
    Public Const CardUnlock As String = "CardUnlock" 'Unlock use to call this CardUnlockTempHot
    Public Const CardUnlockOnline As String = "CardUnlockOnline"
    Public Const CardReset As String = "CardReset"

    'Open the Card Activity tab from the Benefit Inquiry Screen.
    Public Const ShowCardBenefitsTab As String = "ShowCardBenefitsTab"

    'broadcast event used to open the card acitivity tab from FN benefit inquiry
    Public Const BeforeCardActivities As String = "BeforeCardActivities"

    Public Const PrintJustIssuedBenefitsOnline As String = "PrintJustIssuedBenefitsOnline"
    Public Const CardSetup As String = "CardSetup"
    Public Const HotCard As String = "HotCard"
    Public Const CardReplaceSetup As String = "CardReplaceSetup"
    Public Const CardReinstate As String = "CardReinstate"
    Public Const CardSetupOnline As String = "CardSetupOnline"
    Public Const HotCardOnline As String = "HotCardOnline"
    Public Const CardReplaceSetupOnline As String = "CardReplaceSetupOnline"

    'Represents a Card Number that was retrieved from EBTCardPAN field
    'in EBTCardsLog.  Used while searching for Card Number.
    Public Const GetMagStripePAN As String = "GetMagStripePAN"

    'Signals a PAN is found because there could be more than one cards 
    'with EBTCardPAN on the same signed card.
    Public Const MagStripePANRead As String = "MagStripePANRead"

    'Retrieves CardHolder(s) for a Card 
    Public Const GetCardHoldersAndCards As String = "GetCardHoldersAndCards"

    'Updates eBA information as result of a Card Activation
    Public Const UpdateEBA As String = "UpdateEBA"

    'Updates Benefits with amount collected from Valutec Valuelink
    Public Const UpdateBenefits As String = "UpdateBenefits"

    'Reads Benefits for a list of Participants for issuing Benefits
    Public Const ReadBenefits As String = "ReadBenefits"

    'Result Code for an Online Card Transaction
    Public Const OnlineCardTransactionResult As String = "OnlineCardTransactionResult"

    'DT#2969 - Release Code Without MPI Downtime
    Public Const ReleaseEDIS As String = "ReleaseEDIS"

    'DT#2967: Resend Benefits after a Delete on Host.
    Public Const ResendBenefits As String = "ResendBenefits"

    'For R&R - For the FUW link in the R&R Search Signature grid, MPI load the appointment detail screen on FUW tab 
    Public Const LoadAppointmentDetail As String = "AppointmentDetail"

    'Added for R&R SignatureCapture
    Public Const CollectSignture As String = "Signature Collection"

    'DT# 3095: New Access Tab
    Public Const GetCardNumber As String = "GetCardNumber"
    ''' <summary>
    ''' Some values contain spaces, and the exact spacing is part of the topic name.
    ''' </summary>
    Public Const ReturnCardNumber As String = "Return EBTCard Number"

    'For Task # 03269: VM High Risk Vendor Analysis MICR errors and Deferred - OP.
    Public Const VMHighRiskVendorAnalysisReport As String = "VMHighRiskVendorAnalysis"

    'For Task # 03354 EBT High Risk Vendor Analysis
    Public Const VMEBTHighRiskVendorAnalysisReport As String = "VMEBTHighRiskVendorAnalysis"

    'For DT # 2705: Open Report viewer screen (for one time)
    Public Const ReportView As String = "Report Viewer"

    'For Password at Idle Screen Savers
    Public Const LockMouse As String = "LockMouse"
    ''' <summary>
    ''' These are four separate topics. A subscriber that handles only LockMouse and UnlockMouse
    ''' does not see TempUnlockMouse or TempRelockMouse.
    ''' </summary>
    Public Const UnlockMouse As String = "UnlockMouse"
    Public Const TempUnlockMouse As String = "TempUnlockMouse"
    Public Const TempRelockMouse As String = "TempRelockMouse"

    ''' <summary>
    ''' The value differs from the constant name; the topic is "Set Family Search ID".
    ''' </summary>
    Public Const SetBenefitFamilySearch As String = "Set Family Search ID"

    ''' <summary>
    ''' Both of these topics use shortened values, "NotifyDetailProduct" and "NotifyMe".
    ''' </summary>
    Public Const NotifyAvailabilityDetailProduct As String = "NotifyDetailProduct"
    Public Const NotifyMeOfMyRequest As String = "NotifyMe"

    'For Task #3898 : Message Alert on Finance Screen, copying Clinic Service version
    Public Const ClinicServicesSaveMessageAlert As String = "ClinicServicesSaveMessageAlert"

    'for Broadcast: BFPC Requested for Redesignation.
    Public Const UpdateBFPCRequested As String = "UpdateBFPC"

    ''' <summary>
    ''' Published as "UpdateUser", in the same form as "UpdateBFPC" above.
    ''' </summary>
    Public Const UpdateUserRequested As String = "UpdateUser"

    'DT#4620: Click "Sign Off" button and ensure the next screen is the logon window, not Exam Room.
    Public Const SaveUserSettings As String = "SaveUserSettings"
    Public Const SignOff As String = "SignOff"

    Public Const CheckIncomeGuidelines As String = "CheckIncomeGuidelines" 'changes for New Financial Eligibility screen

    Public Const PDFShowPage As String = "PDF Show Page" 'Show PDF by PDFImageControl
    Public Const PDFImageList As String = "PDF Image List"
    Public Const ScanAdGetImage As String = "Scan And Get Image"

    Public Const LoginWithSSO As String = "Login With SSO"
    'HIE Initiative
    Public Const CallHIEService As String = "Call HIE Service"
    Public Const ShowHIEData As String = "Show HIE Data"
   
End Class

End Namespace
