' Holds fixed code strings, numeric codes, configuration key names, chart coordinates and
' user-facing message texts in one outer class, with one nested class per domain, so callers write
' qualified names such as WICConstants.WICStatus.Active. Every member is a Const, so its value is
' compiled into each caller, and any project that uses a changed value must be rebuilt or it keeps
' the old text. The nested classes hold no state and no methods, and most declare an empty
' Protected constructor, which blocks New from outside the class and its subclasses. Many values
' repeat across classes (both affidavit codes are "AFFD"), so a stored code only has meaning
' together with the class or column it belongs to.
Namespace WICConstants

''' <summary>
''' Only scopes the nested classes below; they are its only members.
''' </summary>
Public Class WICConstants

    ''' <summary>
    ''' PDF includes the leading dot, which is also how Path.GetExtension returns an extension, so
    ''' Path.GetExtension("report.pdf") = PDF is True. Under the default Option Compare Binary,
    ''' "REPORT.PDF" gives ".PDF", which does not match unless the comparison ignores case.
    ''' </summary>
    Public Class FileExtension
        Public Const PDF As String = ".pdf"

        ''' <summary>
        ''' The empty Protected constructor lets no outside code create an instance; Const members
        ''' belong to the type, so none is needed.
        ''' </summary>
        Protected Sub New()
        End Sub
    End Class


    ''' <summary>
    ''' Each of the five issue type codes is exactly four uppercase letters, so a four-character
    ''' field holds any of them.
    ''' </summary>
    Public Class EBTIssueTypeCode
        Public Const ISSUE_CODE As String = "ISSU"
        Public Const REISSUE_CODE As String = "REIS"
        Public Const RELOAD_CODE As String = "RELO"
        Public Const REMOVE_CODE As String = "REMO"
        Public Const TRANSFER_CODE As String = "TRAN"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Code lengths differ (four, three and three characters). MANUAL_CODE has the same text as
    ''' DrawTypes.Manual_Adjustment_Cd, so a stored "MAN" alone does not show which of the two sets
    ''' it came from.
    ''' </summary>
    Public Class EBTAdjustmentTransactionTypeCode
        Public Const CREDIT_DEBIT_CODE As String = "CRDB"
        Public Const BALANCE_TO_ISSUE_CODE As String = "B2I"
        Public Const MANUAL_CODE As String = "MAN"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Both bounds are negative and MinOffset is the numerically lower one, since -7 &lt; -4. Read
    ''' as an inclusive range, they admit four integers: -7, -6, -5 and -4. With the two values
    ''' swapped, a check of the form MinOffset &lt;= x &lt;= MaxOFfset would reject every value.
    ''' </summary>
    Public Class OffsetRange
        Public Const MinOffset As Integer = -7
        Public Const MaxOFfset As Integer = -4

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' The two values differ in length, one character against three, so code that reads, pads or
    ''' stores them must not assume a fixed width.
    ''' </summary>
    Public Class ContainserSize
        Public Const OfflineCVV As String = "P"
        Public Const OnlineCVV As String = "$$$"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Three distinct one-letter codes. "M" and "F" also appear as codes in unrelated classes here,
    ''' so compare them only against this class.
    ''' </summary>
    Public Class Sex
        Public Const MALE As String = "M"
        Public Const FEMALE As String = "F"
        Public Const OTHER As String = "O"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' The values have three or four characters, and a name does not always share letters with its
    ''' code (NoDisclose holds "CHO"). Go through the constant instead of building a code from a
    ''' name.
    ''' </summary>
    Public Class Orientation
        Public Const StraightHeterosexual As String = "STHT"
        Public Const LesbianGayHomesexual As String = "LGH"
        Public Const Bisexual As String = "BIS"
        Public Const NoDisclose As String = "CHO"
        Public Const DoNotKnow As String = "DONT"
        Public Const Something As String = "SOME"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Six distinct one-letter codes. Active "A", Pending "P", Disqualified "D" and Ineligible "I"
    ''' have the same text as members of VendorStatus. WaitList "W" and Ineligible "I" also equal
    ''' WICStatusChangeReasons.WaitlistLowerPriority and PendingStatusExpired. A bare letter
    ''' therefore needs its column to be read correctly.
    ''' </summary>
    Public Class WICStatus

        Public Const WaitList As String = "W"
        Public Const Active As String = "A"
        Public Const Pending As String = "P"
        Public Const Disqualified As String = "D"
        Public Const Ineligible As String = "I"
        Public Const Terminated As String = "T"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Five distinct one-letter codes. BREASTFEEDING "B" and NON_BREASTFEEDING "N" have the same
    ''' text as the two members of BreastfeedingType, so values from either class compare equal.
    ''' PREGNANT "P" also equals WICStatus.Pending.
    ''' </summary>
    Public Class ParticipantTypes
        Public Const INFANT As String = "I"
        Public Const CHILD As String = "C"
        Public Const BREASTFEEDING As String = "B"
        Public Const NON_BREASTFEEDING As String = "N"
        Public Const PREGNANT As String = "P"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Matches FormulaAmount value for value. The brackets let the keyword Nothing serve as a
    ''' member name, and the member is the four-letter string "NOTH", not a null reference.
    ''' </summary>
    Public Class BreastMilkOther

        Public Const [NOTHING] As String = "NOTH"
        Public Const REGULAR As String = "REG"
        Public Const RARE As String = "RARE"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Same "B" and "N" texts as the breastfeeding codes in ParticipantTypes. Unlike most sibling
    ''' classes it declares no constructor, so the compiler supplies a public parameterless one and
    ''' New BreastfeedingType() compiles.
    ''' </summary>
    Public Class BreastfeedingType
        Public Const Breastfeeding As String = "B"
        Public Const NotBreastfeeding As String = "N"
    End Class

    ''' <summary>
    ''' Holds the same three values as BreastMilkOther, so a stored "REG" or "RARE" reads the same
    ''' under either class. [NOTHING] is again the string "NOTH".
    ''' </summary>
    Public Class FormulaAmount

        Public Const [NOTHING] As String = "NOTH"
        Public Const REGULAR As String = "REG"
        Public Const RARE As String = "RARE"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Codes range from one to four characters. Six have the same text as WICStatusChangeReasons
    ''' members: "D", "BDAY", "INC", "NBF", "NOFB" and "INEL". Changing a value here without
    ''' changing its counterpart there would break any comparison between the two sets.
    ''' </summary>
    Public Class CertificationTerminationReasons
        Public Const DECEASED As String = "D"
        Public Const OVERAGED As String = "BDAY"
        Public Const NO_RISK As String = "NORS"
        Public Const CATEGORICALLY_INELIGIBLE As String = "INEL"
        Public Const OVER_INCOME As String = "INC"
        Public Const NotBF6moPostpartum As String = "NBF"
        Public Const NorecentFBpickup As String = "NOFB"
        Public Const DualParticipationwithCSFP As String = "DCOM"
        Public Const DualParticipationinWIC As String = "DUAL"
        Public Const NoLongerWithFamily As String = "NOFM"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Full uppercase words rather than the four-letter abbreviations used by most classes here.
    ''' </summary>
    Public Class Proration
        Public Const Original As String = "ORIGINAL"
        Public Const Current As String = "CURRENT"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' OneThird and TwoThird are digit strings but Full is the letter "F". Converting them to
    ''' numbers is therefore unsafe: CInt(ProrationSize.Full) throws InvalidCastException, while
    ''' CInt(OneThird) gives 1.
    ''' </summary>
    Public Class ProrationSize
        Public Const OneThird As String = "1"
        Public Const TwoThird As String = "2"
        Public Const Full As String = "F"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Full words "YES" and "NO", the same texts as the first two members of YesNoUnknown and
    ''' NutritionEdClassAppointmentStatus.
    ''' </summary>
    Public Class YesNo
        Public Const Yes As String = "YES"
        Public Const No As String = "NO"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' One-letter form: "Y" never equals YesNo.Yes ("YES"), so a value stored in one form will not
    ''' match a constant from the other.
    ''' </summary>
    Public Class SimpleYesNo
        Public Const Yes As String = "Y"
        Public Const No As String = "N"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Extends the YesNo texts with a four-letter "UNKN". Code that accepts only YesNo values has
    ''' to handle Unknown separately.
    ''' </summary>
    Public Class YesNoUnknown
        Public Const Yes As String = "YES"
        Public Const No As String = "NO"
        Public Const Unknown As String = "UNKN"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Seven codes of three or four letters. NoLongerBreastfeeding "TERM" has the same text as
    ''' WICStatusChangeReasons.Terminated and ApplicationTypes.Termination, and Partially "PART"
    ''' equals InfantBFLevel.Partial.
    ''' </summary>
    Public Class BreastFeedingActions
        Public Const EXCLUSIVE As String = "EXCL"
        Public Const Complimentary As String = "COMP"
        Public Const NeverBreastfed As String = "NEVR"
        Public Const Partially As String = "PART"
        Public Const PrimarilyExclusive As String = "PRIM"
        Public Const BreastfeedingChild As String = "BFC"
        Public Const NoLongerBreastfeeding As String = "TERM"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Nine consecutive single letters, A through I, so an ordinal sort of the codes follows the
    ''' order of declaration. Axis bounds in ChartAxisMinMaxValues use the same chart names plus
    ''' _XMIN, _XMAX, _YMIN or _YMAX, for example INFANT_LENGTH_FOR_AGE_YMAX.
    ''' </summary>
    Public Class ChartTypes
        Public Const INFANT_WEIGHT_FOR_AGE As String = "A"
        Public Const INFANT_LENGTH_FOR_AGE As String = "B"
        Public Const INFANT_WEIGHT_FOR_HEIGHT As String = "C"
        Public Const INFANT_HEAD2PIR_FOR_AGE As String = "D"
        Public Const CHILD_WEIGHT_FOR_STATURE As String = "E"
        Public Const CHILD_WEIGHT_FOR_AGE As String = "F"
        Public Const CHILD_STATURE_FOR_AGE As String = "G"
        Public Const CHILD_BMI_FOR_AGE As String = "H"
        Public Const PRENATAL_WEIGHT_GAIN As String = "I"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Holds four Decimal bounds per chart, minimum and maximum for each axis. The infant age-based
    ''' charts run X from 0 to 24, and the child charts run X from 24 to 60, so the child range
    ''' starts where the infant range ends. The infant weight-for-height X range starts at 18
    ''' instead of 0.
    ''' </summary>
    Public Class ChartAxisMinMaxValues
        ''' <summary>
        ''' Spans 24 - 0 = 24 units on X and 40 - 4 = 36 units on Y. An area mapped to these bounds
        ''' puts Y = 4, not 0, at its lower edge.
        ''' </summary>
        Public Const INFANT_WEIGHT_FOR_AGE_XMIN As Decimal = 0
        Public Const INFANT_WEIGHT_FOR_AGE_XMAX As Decimal = 24
        Public Const INFANT_WEIGHT_FOR_AGE_YMIN As Decimal = 4
        Public Const INFANT_WEIGHT_FOR_AGE_YMAX As Decimal = 40

        Public Const INFANT_LENGTH_FOR_AGE_XMIN As Decimal = 0
        Public Const INFANT_LENGTH_FOR_AGE_XMAX As Decimal = 24
        Public Const INFANT_LENGTH_FOR_AGE_YMIN As Decimal = 15
        Public Const INFANT_LENGTH_FOR_AGE_YMAX As Decimal = 39

        ''' <summary>
        ''' X runs from 18 to 43, a span of 25, and Y from 2 to 52, a span of 50. Neither range
        ''' starts at zero.
        ''' </summary>
        Public Const INFANT_WEIGHT_FOR_HEIGHT_XMIN As Decimal = 18
        Public Const INFANT_WEIGHT_FOR_HEIGHT_XMAX As Decimal = 43
        Public Const INFANT_WEIGHT_FOR_HEIGHT_YMIN As Decimal = 2
        Public Const INFANT_WEIGHT_FOR_HEIGHT_YMAX As Decimal = 52

        ''' <summary>
        ''' The narrowest Y range among the infant charts: 21 - 12 = 9 units across the same 0 to 24
        ''' X span.
        ''' </summary>
        Public Const INFANT_HEAD2PIR_FOR_AGE_XMIN As Decimal = 0
        Public Const INFANT_HEAD2PIR_FOR_AGE_XMAX As Decimal = 24
        Public Const INFANT_HEAD2PIR_FOR_AGE_YMIN As Decimal = 12
        Public Const INFANT_HEAD2PIR_FOR_AGE_YMAX As Decimal = 21


        ''' <summary>
        ''' The child charts share the X span 60 - 24 = 36. Their Y spans differ: 34 here, 20 for
        ''' stature and 8 for BMI.
        ''' </summary>
        Public Const CHILD_WEIGHT_FOR_AGE_XMIN As Decimal = 24
        Public Const CHILD_WEIGHT_FOR_AGE_XMAX As Decimal = 60
        Public Const CHILD_WEIGHT_FOR_AGE_YMIN As Decimal = 22
        Public Const CHILD_WEIGHT_FOR_AGE_YMAX As Decimal = 56


        Public Const CHILD_STATURE_FOR_AGE_XMIN As Decimal = 24
        Public Const CHILD_STATURE_FOR_AGE_XMAX As Decimal = 60
        Public Const CHILD_STATURE_FOR_AGE_YMIN As Decimal = 29
        Public Const CHILD_STATURE_FOR_AGE_YMAX As Decimal = 49

        Public Const CHILD_BMI_FOR_AGE_XMIN As Decimal = 24
        Public Const CHILD_BMI_FOR_AGE_XMAX As Decimal = 60
        Public Const CHILD_BMI_FOR_AGE_YMIN As Decimal = 13
        Public Const CHILD_BMI_FOR_AGE_YMAX As Decimal = 21

        ''' <summary>
        ''' YMIN is negative, so the Y axis includes values below zero. The Y span is 48 - (-16) =
        ''' 64 units over X from 0 to 42.
        ''' </summary>
        Public Const PRENATAL_WEIGHT_GAIN_XMIN As Decimal = 0
        Public Const PRENATAL_WEIGHT_GAIN_XMAX As Decimal = 42
        Public Const PRENATAL_WEIGHT_GAIN_YMIN As Decimal = -16
        Public Const PRENATAL_WEIGHT_GAIN_YMAX As Decimal = 48
    End Class


    ''' <summary>
    ''' Eight codes of one or two letters. ClosedPay "CP" and PendingApplication "PA" begin with the
    ''' letters of Closed "C" and Pending "P", so match whole values: a StartsWith("C") test accepts
    ''' both Closed and ClosedPay. Expired holds "T", not "E".
    ''' </summary>
    Public Class VendorStatus
        Public Const Active As String = "A"
        Public Const Expired As String = "T"
        Public Const Pending As String = "P"
        Public Const Closed As String = "C"
        Public Const ClosedPay As String = "CP"
        Public Const Disqualified As String = "D"
        Public Const PendingApplication As String = "PA"
        Public Const Ineligible As String = "I"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Two codes of different lengths, "O" and "AP"; compare whole values.
    ''' </summary>
    Public Class VendorStatusChangeReason
        Public Const Other As String = "O"
        Public Const AuthorizedForParticipantAccess As String = "AP"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Values of three and two letters.
    ''' </summary>
    Public Class VendorPricingType
        Public Const Percentage As String = "PCT"
        Public Const StandardDeviation As String = "SD"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Inactive is "D", not "I". Active "A" has the same text as WICStatus.Active and
    ''' VendorStatus.Active.
    ''' </summary>
    Public Class RecordStatus
        Public Const Active As String = "A"
        Public Const Inactive As String = "D"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Same "AFFD" text as ProofOfIdentity.Affidavit; the member name is used as it stands.
    ''' </summary>
    Public Class ProofOfAddress
        Public Const Affadavit As String = "AFFD"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Equal to ProofOfAddress.Affadavit, so a stored "AFFD" alone does not say which proof it was
    ''' recorded for.
    ''' </summary>
    Public Class ProofOfIdentity
        Public Const Affidavit As String = "AFFD"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Mixed-case values ("All", "Disc", "No"). Under Option Compare Binary, "ALL" or "all" will
    ''' not match All.
    ''' </summary>
    Public Class StatewideDownloadOptions
        Public Const All As String = "All"
        Public Const DisconnectedOnly As String = "Disc"
        Public Const None As String = "No"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Every constant holds a configuration key name, not the setting's value. The text before the
    ''' first dot groups the keys: System, ClinicServices, FI, Food, Finance, Vendor, EBT, Batch,
    ''' Operations or Scheduler. A constant's name and its key text often differ, so trace a setting
    ''' by the key string, not by the constant name.
    ''' </summary>
    Public Class SystemParameters

        ''' <summary>
        ''' The key ends in "StatewideDownloadOnly" while the constant is named
        ''' StatewideDownloadOption; the key text is what identifies the setting.
        ''' </summary>
        Public Const StatewideDownloadOption As String = "System.StatewideDownloadOnly"
        Public Const FoodBenefitDeliveryMethod As String = "System.FoodBenefitDeliveryMethod"
        Public Const EBTDeliveryMethod As String = "EBT.EBTDeliveryMethod"
        Public Const EBTCardInventoryIsInWICSystem As String = "EBT.CardInventoryIsInWICSystem"
        Public Const StateAbbrev As String = "System.StateAbbrev"

        ''' <summary>
        ''' The password rule keys share the "System.Password" prefix. UsesChangePIN, declared among
        ''' them, is an EBT key under "System.EBT.Online" with four dotted segments.
        ''' </summary>
        Public Const PasswordMinNumericChar As String = "System.PasswordMinimumNumberofNumericCharacters"
        Public Const PasswordMinHoursBetween As String = "System.PasswordChangesMinimumNumberofHoursBetween"
        Public Const PasswordExpriyDaysWarninig As String = "System.PasswordNumberofDaysBeforeExpiresDisplayWarning"
        Public Const UsesChangePIN As String = "System.EBT.Online.StateUsesChangePIN"
        Public Const PasswordMaxChar As String = "System.PasswordMaximumNumberofCharacters"
        Public Const PasswordExpiryDays As String = "System.PasswordNumberofDaysBeforeExpires"
        Public Const PasswordMinLowerChar As String = "System.PasswordMinimumNumberofLowerCharacters"
        Public Const PasswordMinchar As String = "System.PasswordMinimumNumberofCharacters"
        Public Const PasswordMinMaxChar As String = "System.PasswordNumberofCharacters"
        Public Const PasswordMinUpperChar As String = "System.PasswordMinimumNumberofUpperCharacters"
        Public Const PasswordMinSpecialChar As String = "System.PasswordMinimumNumberofSpecialCharacters"
        Public Const DirectShipFoodItems As String = "System.DirectShipFoodItems"
        Public Const FIStockWastageFactor As String = "System.FIStockWastageFactor"
        Public Const CriticalDataDeleteAllowed As String = "System.CriticalDataDeleteAllowed"
        Public Const MaxNumberofFISetstoPrintManually As String = "System.Admin.MaxNumberofFISetstoPrintManually"
        Public Const MaxNumberofEmergencyPreparationIDstoPrint As String = "System.Admin.MaxNumberofEmergencyPreparationIDstoPrint"
        Public Const SystemSMTPServerName As String = "System.SMTPServerName"
        Public Const SystemRunSysteminTestMode As String = "System.RunSysteminTestMode"
        Public Const SystemBatchLogMaxEntry As String = "System.BatchLogEntryMaximum"
        ''' <summary>
        ''' The key text reads "FederalFiscalMonthStart", although the constant name says State.
        ''' </summary>
        Public Const StateFiscalMonthStart As String = "System.FederalFiscalMonthStart"
        Public Const MaxNumberLogDaysAllowed As String = "System.MaxNumberLogDaysAllowed"
        ''' <summary>
        ''' A Batch key, declared among the System keys.
        ''' </summary>
        Public Const DownloadWindowSpan As String = "Batch.Synch.DownloadWindowSpan"

        Public Const NextReleaseDate As String = "System.NextReleaseDate"
        Public Const VendorIDLength As String = "System.VendorIDLength"
        Public Const ShowOldParticipantId As String = "ClinicServices.ShowOldParticipantID"
        ''' <summary>
        ''' Holds the same key as UseFarmersMarket further down, so both names read one setting.
        ''' Editing one string without the other would make them read different settings.
        ''' </summary>
        Public Const ShowFarmersMarket As String = "ClinicServices.UseFarmersMarket"
        Public Const NumberofDaysBeforeFMNPStart As String = "ClinicServices.NumberofDaysBeforeFMNPStart"
        Public Const ShowMaxSearchResults As String = "ClinicServices.MaxSearchResults"
        Public Const ShowMaxSearchResultsBFPC As String = "ClinicServices.MaxSearchResultsBFPC"
        Public Const BFPCMaxPPMonthsSearch As String = "ClinicServices.BFPCMaxPPMonthsSearch"
        ''' <summary>
        ''' Holds the same key as DisplayFirstNameFirst further down. The two names are
        ''' interchangeable as long as their strings stay equal.
        ''' </summary>
        Public Const ShowFirstName As String = "ClinicServices.DisplayFirstNameFirst"

        Public Const UsePreCertify As String = "ClinicServices.Application.UsePrecertify"
        Public Const InfantPrecertMaxAgeDays As String = "ClinicServices.MaxAgeDaysInfantPrecert"
        Public Const PregnantPrepregnancyWeight As String = "ClinicServices.PregnantPrepregnancyWeightWarning"
        Public Const PregnantWeightGained As String = "ClinicServices.PregnantWeightGainedWarning"
        ''' <summary>
        ''' Three ProvisionalCertificationNoProof...MaxMonths keys for address, income and ID
        ''' follow; a fourth, for adjunct eligibility, is declared further down.
        ''' </summary>
        Public Const ProvisionalCertificationNoProofAddrMaxMonths As String = "ClinicServices.ProvisionalCertificationNoProofAddrMaxMonths"
        Public Const ProvisionalCertificationNoProofIncomeMaxMonths As String = "ClinicServices.ProvisionalCertificationNoProofIncomeMaxMonths"
        Public Const ProvisionalCertificationNoProofIDMaxMonths As String = "ClinicServices.ProvisionalCertificationNoProofIDMaxMonths"
        Public Const ProvisionalProofOfID As String = "ClinicServices.Certify.Provisional.ProofOfID"
        Public Const HIEEndPoint As String = "System.HIE.URLEndpoint"
        Public Const NoProofIDReasonDisplay As String = "ClinicServices.NoProofIDReasonDisplay"
        Public Const DisplayAreaCode As String = "System.DefaultAreaCode"
        Public Const UseVoterRegistration As String = "ClinicServices.UseVoterRegistration"
        ''' <summary>
        ''' The key ends in "Race.MENA". ParticipantRaces.MENA is a separate race code, "06", not
        ''' this key.
        ''' </summary>
        Public Const MenaIn As String = "ClinicServices.Race.MENA"
        Public Const UseFarmersMarket As String = "ClinicServices.UseFarmersMarket"
        Public Const UseEmergencyPreparedness As String = "System.UseEmergencyPreparedness"
        ''' <summary>
        ''' Holds the same key as HeadofHouseholdLabelToUse further down; the two constant names
        ''' differ only in the case of "of".
        ''' </summary>
        Public Const HeadOfHousehold As String = "ClinicServices.HeadofHouseholdLabelToUse"
        Public Const ProvisionalProofOfAddress As String = "ClinicServices.Certify.Provisional.ProofOfAddress"
        ''' <summary>
        ''' Holds the same key as ProvisionalCertificationProofOfIncome further down.
        ''' </summary>
        Public Const ProvisionalProofOfIncome As String = "ClinicServices.Certify.Provisional.ProofOfIncome"
        Public Const IncomeHouseholdSizeError As String = "ClinicServices.IncomeHouseholdSizeError"
        Public Const IncomeAnnualWarning As String = "ClinicServices.IncomeAnnualWarning"
        Public Const ProvisionalCertificationNoProofAdjEligMaxMonths As String = "ClinicServices.ProvisionalCertificationNoProofAdjEligMaxMonths"
        Public Const ProofOfAdjunctEligibility As String = "ClinicServices.Certify.Provisional.ProofOfAdjunctEligibility"
        Public Const AEligFoodStampsFDPIRDisplay As String = "ClinicServices.AEligFoodStampsFDPIRDisplay"
        Public Const AEligStateProgramDisplay As String = "ClinicServices.AEligStateProgramDisplay"
        Public Const MaxNutritionEdPerDate As String = "ClinicServices.MaxNutritionEdPerDate"
        Public Const DisplayFirstNameFirst As String = "ClinicServices.DisplayFirstNameFirst"
        Public Const HeadofHouseholdLabelToUse As String = "ClinicServices.HeadofHouseholdLabelToUse"
        ''' <summary>
        ''' The key is "ClinicServices.FutureTerminationDays"; the constant name does not contain
        ''' it.
        ''' </summary>
        Public Const NumberOfDaysForFutureDatingRange As String = "ClinicServices.FutureTerminationDays"
        Public Const ProvisionalCertificationProofOfIncome As String = "ClinicServices.Certify.Provisional.ProofOfIncome"
        Public Const ChangeBFPCOnFamily As String = "ClinicServices.Family.ChangeBFPCOnFamily"
        Public Const CarePlanDays As String = "ClinicServices.CarePlanDays"
        Public Const DisplayEducator As String = "ClinicServices.Family.DisplayEducator"
        Public Const MaxProxyNumber As String = "ClinicServices.MaxProxyNumber"
        Public Const MaxParentGuardian2Number As String = "ClinicServices.MaxParentGuardian2Number"

        ''' <summary>
        ''' Certify keys measured in days. IncomeMaxDays points to
        ''' "ClinicServices.Certify.ProofsMaxDays", whose key text names proofs rather than income.
        ''' </summary>
        Public Const VoterRegistrationMaxDays As String = "ClinicServices.Certify.VoterRegistrationMaxDays"
        Public Const PregInfoMaxDays As String = "ClinicServices.Certify.PregInfoMaxDays"
        Public Const BreastfeedingDataMaxDays As String = "ClinicServices.Certify.BreastfeedingDataMaxDays"
        Public Const AnthroMaxDaysInfant As String = "ClinicServices.Certify.AnthroMaxDaysInfant"
        Public Const AnthroMaxDaysNonInfant As String = "ClinicServices.Certify.AnthroMaxDaysNonInfant"
        Public Const IncomeMaxDays As String = "ClinicServices.Certify.ProofsMaxDays"
        Public Const ShowCategoricalEligibilityEndDate As String = "ClinicServices.ShowCategoricalEligibilityEndDate"
        Public Const StateDefaultFBIssuance As String = "ClinicServices.StateDefaultFBIssuance"
        Public Const MaxDrinksPerWeek As String = "ClinicServices.MaxDrinksPerWeek"
        ''' <summary>
        ''' A Certify key counted in months, unlike the day-based Certify keys above it.
        ''' </summary>
        Public Const ChildCertificationMonths As String = "ClinicServices.Certify.ChildCertificationMonths"
        ''' <summary>
        ''' Two Food keys that differ only in the Under/Over word.
        ''' </summary>
        Public Const FoodUnder2YearOldMFPText As String = "Food.Under2YearOldMFPText"
        Public Const FoodOver2YearOldMFPText As String = "Food.Over2YearOldMFPText"

        Public Const SOGI As String = "ClinicServices.SOGI"
        ''' <summary>
        ''' Four numbered series keys (100 to 400) and one Other key, all under
        ''' "ClinicServices.Risk".
        ''' </summary>
        Public Const RiskTitle100Series As String = "ClinicServices.Risk.Title100Series"
        Public Const RiskTitle200Series As String = "ClinicServices.Risk.Title200Series"
        Public Const RiskTitle300Series As String = "ClinicServices.Risk.Title300Series"
        Public Const RiskTitle400Series As String = "ClinicServices.Risk.Title400Series"
        Public Const RiskTitleOtherSeries As String = "ClinicServices.Risk.TitleOtherSeries"

        ''' <summary>
        ''' Declared without an As clause, unlike the neighbouring constants. Keys across these BMI
        ''' groups differ in casing ("PrePregnancy" and "Prepregnancy") and in suffix (the
        ''' non-breastfeeding underweight key has no "BMI"). Copy key text exactly instead of
        ''' building it from a pattern.
        ''' </summary>
        Public Const PregnantPrepregnancyUnderweightBMI = "ClinicServices.Risk.Pregnant.PrePregnancyUnderWeightBMI"
        Public Const PregnantPrepregnancyOverWeightBMI = "ClinicServices.Risk.Pregnant.PrePregnancyOverWeightBMI"
        Public Const PregnantPrepregnancyObeseBMI = "ClinicServices.Risk.Pregnant.PrePregnancyObeseBMI"

        Public Const BreastfeedingPrepregnancyUnderweightBMI As String = "ClinicServices.Risk.Breastfeeding.PrePregnancyUnderWeightBMI"
        Public Const BreastfeedingPrepregnancyOverWeightBMI As String = "ClinicServices.Risk.Breastfeeding.PrePregnancyOverWeightBMI"
        Public Const BreastfeedingPrepregnancyObeseBMI As String = "ClinicServices.Risk.Breastfeeding.PrePregnancyObeseBMI"

        ''' <summary>
        ''' The key ends in "PrePregnancyUnderWeight" without "BMI", while the next two keys end in
        ''' "BMI".
        ''' </summary>
        Public Const NonBreastfeedingPrepregnancyUnderweightBMI As String = "ClinicServices.Risk.NonBreastfeeding.PrePregnancyUnderWeight"
        Public Const NonBreastfeedingPrepregnancyOverWeightBMI As String = "ClinicServices.Risk.NonBreastfeeding.PrepregnancyOverWeightBMI"
        Public Const NonBreastfeedingPrepregnancyObeseBMI As String = "ClinicServices.Risk.NonBreastfeeding.PrepregnancyObeseBMI"

        ''' <summary>
        ''' Current-weight keys exist only for the breastfeeding group: underweight and overweight.
        ''' </summary>
        Public Const BreastfeedingCurrentUnderWeightBMI As String = "ClinicServices.Risk.Breastfeeding.CurrentUnderWeightBMI"
        Public Const BreastfeedingCurrentOverWeightBMI As String = "ClinicServices.Risk.Breastfeeding.CurrentOverWeightBMI"
        Public Const BreastfeedingPanel As String = "ClinicServices.BreastfeedingPanel"
        ''' <summary>
        ''' The anthropometric limits are keyed in Error/Warning pairs per measure (head
        ''' circumference, height, weight) and per group (birth, child, infant, and adult further
        ''' down). Each Error key has a Warning key beside it.
        ''' </summary>
        Public Const StandingChildrenOverTwoError As String = "ClinicServices.AnthroMinimumStandingChildrenOver2Error"
        Public Const HeadCircumference As String = "ClinicServices.AnthroDisplayHeadCircumference"
        Public Const BirthHeadCircInchesError As String = "ClinicServices.AnthroBirthHeadCircumferenceInchesError"
        Public Const BirthHeadCircInchesWarning As String = "ClinicServices.AnthroBirthHeadCircumferenceInchesWarning"
        Public Const BirthHeightInchesError As String = "ClinicServices.AnthroBirthHeightInchesError"
        Public Const BirthHeightInchesWarning As String = "ClinicServices.AnthroBirthHeightInchesWarning"
        Public Const BirthWeightLBSError As String = "ClinicServices.AnthroBirthWeightLBSError"
        Public Const BirthWeightLBSWarning As String = "ClinicServices.AnthroBirthWeightLBSWarning"

        Public Const HeadCircumferenceInchesChildError As String = "ClinicServices.AnthroHeadCircumferenceInchesChildError"
        Public Const HeadCircumferenceInchesChildWarning As String = "ClinicServices.AnthroHeadCircumferenceInchesChildWarning"
        Public Const HeadCircumferenceInchesInfantError As String = "ClinicServices.AnthroHeadCircumferenceInchesInfantError"
        Public Const HeadCircumferenceInchesInfantWarning As String = "ClinicServices.AnthroHeadCircumferenceInchesInfantWarning"

        Public Const HeightInchesChildError As String = "ClinicServices.AnthroHeightInchesChildError"
        Public Const HeightInchesChildWarning As String = "ClinicServices.AnthroHeightInchesChildWarning"
        Public Const HeightInchesInfantError As String = "ClinicServices.AnthroHeightInchesInfantError"
        Public Const HeightInchesInfantWarning As String = "ClinicServices.AnthroHeightInchesInfantWarning"

        Public Const WeightLBSChildError As String = "ClinicServices.AnthroWeightLBSChildError"
        Public Const WeightLBSChildWarning As String = "ClinicServices.AnthroWeightLBSChildWarning"
        Public Const WeightLBSInfantError As String = "ClinicServices.AnthroWeightLBSInfantError"
        Public Const WeightLBSInfantWarning As String = "ClinicServices.AnthroWeightLBSInfantWarning"

        ''' <summary>
        ''' Three keys under "ClinicServices.AnthroWebSite...", differing only in their last word.
        ''' </summary>
        Public Const WebsiteCDC As String = "ClinicServices.AnthroWebSiteCDC"
        Public Const WebsiteDs As String = "ClinicServices.AnthroWebSiteDS"
        Public Const WebsitePremature As String = "ClinicServices.AnthroWebSitePremature"

        Public Const RiskAssignmentMaxDays As String = "ClinicServices.Certify.RiskAssignmentMaxDays"

        ''' <summary>
        ''' Weight-gain keys come in Single and Multi variants for Normal, Overweight and Obese;
        ''' UnderWeight has a Single key only.
        ''' </summary>
        Public Const WtGainUnderWeightSingle As String = "ClinicServices.WtGainUnderweightSingle"
        Public Const WtGainNormalSingle As String = "ClinicServices.WtGainNormalSingle"
        Public Const WtGainNormalMulti As String = "ClinicServices.WtGainNormalMulti"
        Public Const WtGainOverweightSingle As String = "ClinicServices.WtGainOverweightSingle"
        Public Const WtGainOverwightMulti As String = "ClinicServices.WtGainOverweightMulti"
        Public Const WtGainObeseSingle As String = "ClinicServices.WtGainObeseSingle"
        Public Const WtGainObeseMulti As String = "ClinicServices.WtGainObeseMulti"

        Public Const AnthroHeightInchesAdultError As String = "ClinicServices.AnthroHeightInchesAdultError"
        Public Const AnthroHeightInchesAdultWarning As String = "ClinicServices.AnthroHeightInchesAdultWarning"
        ''' <summary>
        ''' The key text includes "AgeYears", which the constant name leaves out.
        ''' </summary>
        Public Const AnthroMinimumAgeCarryHeightForward As String = "ClinicServices.AnthroMinimumAgeYearsCarryHeightForward"
        Public Const AnthroWeightLBSAdultError As String = "ClinicServices.AnthroWeightLBSAdultError"

        Public Const AnthroWeightLBSAdultWarning As String = "ClinicServices.AnthroWeightLBSAdultWarning"
        Public Const AnthroPrePregWeightWarningLBS As String = "ClinicServices.AnthroPrepregWeightWarningLBS"

        ''' <summary>
        ''' Certify.Bypass keys: Anthro here, and BloodLevel for CertifyBypassBlood further down.
        ''' </summary>
        Public Const CertifyBypassAnthro As String = "ClinicServices.Certify.Bypass.Anthro"

        ''' <summary>
        ''' Blood limits: Hemoglobin and Hematocrit each have a Warning and an Error key, while lead
        ''' has an Error key only.
        ''' </summary>
        Public Const BloodLeadLevelError As String = "ClinicServices.BloodLeadLevelError"
        Public Const BloodWorkDaysDeferral As String = "ClinicServices.BloodWorkDaysDeferral"
        Public Const BloodHemoglobinWarning As String = "ClinicServices.BloodHemoglobinWarning"
        Public Const BloodHemoglobinError As String = "ClinicServices.BloodHemoglobinError"
        Public Const BloodHematocritWarning As String = "ClinicServices.BloodHematocritWarning"
        Public Const BloodHematocritError As String = "ClinicServices.BloodHematocritError"

        Public Const WaitingListDisplayCheckEligPartCat As String = "ClinicServices.WaitingList.DisplayCheckEligPartCat"

        Public Const CertifyBypassBlood As String = "ClinicServices.Certify.Bypass.BloodLevel"

        ''' <summary>
        ''' FI keys. Some FI-related keys use the Finance or System prefix instead
        ''' (PreviousFiscalYears, FIDefaultMaxAmt, ReissueToVendorLDTU), so the prefix can't be
        ''' inferred from the constant name.
        ''' </summary>
        Public Const BankAccountNumberPrintedOnCheck As String = "FI.BankAccountNumberPrintedOnCheck"
        Public Const BankRoutingNumberPrintedonCheck As String = "FI.BankRoutingNumberPrintedonCheck"
        Public Const FIDescriptionMaxLength As String = "FI.DescriptionMaxLength  "
        Public Const FIMaxPrecertMonthsReceive As String = "FI.MaxPrecertMonthsReceive"

        Public Const FINumberofDaystoExpire As String = "FI.NumberofDaystoExpire"
        Public Const FINumberofDaystoExpireManualFI As String = "FI.NumberofDaystoExpireManualFI"
        Public Const FIProrateOverride As String = "FI.ProrateOverride"
        Public Const FIProrateAllowed As String = "FI.ProrateAllowed"
        Public Const FIProrateTransfers As String = "FI.ProrateTransfers"
        ''' <summary>
        ''' The constant name uses the FI wording, but the key is under the "Food" prefix.
        ''' </summary>
        Public Const ReIssueProration As String = "Food.ReissueProration"
        Public Const FoodIssuanceCycle As String = "FI.FoodIssuanceCycle"
        Public Const LinestoPrintonFIMaxNumber As String = "FI.LinestoPrintonFIMaxNumber"
        Public Const MaxNumberofParticipantFISsPerMonth As String = "FI.MaxNumberofParticipantFISsPerMonth"
        Public Const UnvoidingFIs As String = "FI.UnvoidingFIs"
        ''' <summary>
        ''' The key is "Finance.PrevFiscalYearsView", a shortened form of the constant name.
        ''' </summary>
        Public Const PreviousFiscalYears As String = "Finance.PrevFiscalYearsView"
        Public Const FIDefaultMaxAmt As String = "Finance.FIDefaultMaxAmt"
        Public Const ReissueToVendorLDTU As String = "System.ReissuetoVendorLastDatetoUse"

        ''' <summary>
        ''' The key sits under the ClinicServices prefix even though it concerns FI data.
        ''' </summary>
        Public Const NumberofDaysBeforeArchivingFIData As String = "ClinicServices.NumberofDaysBeforeArchivingFIData"
        Public Const FICertificationEndCheckMessage As String = "FI.CertificationEndCheckMessage"
        Public Const PastDaysACHHistory As String = "Finance.PastDaysACHHistory"

        ''' <summary>
        ''' Vendor keys. WIC50PctName and WIC50PctPeerGroupNbr hold a literal "%" in their key text,
        ''' which has to be kept when the keys are compared.
        ''' </summary>
        Public Const MaxYearsContractValid As String = "Vendor.MaxYearsContractValid"
        Public Const VendorDaysTillContractExpiredAlert As String = "Vendor.NumberofDaysAlertContractExpiration"
        Public Const VendorDaysFromPendingApplicationAlert As String = "Vendor.NumberofDaysAlertPendingStatus"
        Public Const VendorAlertsSanctionPointsThreshold As String = "Vendor.SanctionPointsThreshold"
        Public Const WIC50PctName As String = "Vendor.WIC50%Name"
        Public Const WIC50PctPeerGroupNbr As String = "Vendor.WIC50%PeerGroupNbr"
        Public Const FoodPricingStateType As String = "Vendor.PricingStateType"
        Public Const VendorFoodWaiver As String = "Vendor.FoodWaiver"
        Public Const VendorViolationPointThreshold As String = "Vendor.ViolationPointThreshold"
        ''' <summary>
        ''' Three Cmp constants point to keys worded differently
        ''' ("RedemptionPercentageForCalculatingCMP", "MonthsForCalculatingCMP",
        ''' "MaximumAssessedCMP").
        ''' </summary>
        Public Const CmpAverageMonthlyRedemptionPercentage As String = "Vendor.RedemptionPercentageForCalculatingCMP"
        Public Const CmpNumberOfMonthsToDetermineAverage As String = "Vendor.MonthsForCalculatingCMP"
        Public Const CmpMaximumAssessedAllowed As String = "Vendor.MaximumAssessedCMP"
        Public Const VendorManagerName As String = "Vendor.VendorManagerName"
        Public Const VendorManagerAddr1 As String = "Vendor.VendorManagerAddr1"
        Public Const VendorManagerAddr2 As String = "Vendor.VendorManagerAddr2"
        Public Const VendorManagerAddr3 As String = "Vendor.VendorManagerAddr3"
        Public Const VendorManagerPhoneNumber As String = "Vendor.VendorManagerPhoneNumber"
        Public Const HRPartialRedemptionPercentage As String = "Vendor.HRPartialRedemptionPercentage"
        Public Const MinHRSampleSize As String = "Vendor.MinHRSampleSize"
        Public Const VendorUseReissueToVendor As String = "Vendor.UseReissuetoVendor"
        Public Const VendorPriceSurveyStateCalcType As String = "Vendor.PriceSurveyStateCalcType"
        Public Const VendorPayExactlyAmtHorizontalLoc As String = "Vendor.PayExactlyAmtHorizontalLoc"
        Public Const VendorPayExactlyAmtVerticalLoc As String = "Vendor.PayExactlyAmtVerticalLoc"
        ''' <summary>
        ''' The key is "Vendor.MaxNumberRSRDaysAllowed"; the constant name does not contain it.
        ''' </summary>
        Public Const VendorPastDaysARFHistory As String = "Vendor.MaxNumberRSRDaysAllowed"

        Public Const StockInventoryTransactionHistory As String = "Operations.StockInventoryTransactionHistory"
        Public Const IntraStateDualPartViewLimit As String = "Operations.IntrastateDualPartViewLimit"

        ''' <summary>
        ''' The constant says PIN, but the key text is "EBT.ValidPANBIN".
        ''' </summary>
        Public Const ValidPINBIN As String = "EBT.ValidPANBIN"
        Public Const ValidPANType As String = "EBT.ValidPANType"
        Public Const EBTCheckOutPANHistory As String = "Operations.EBTCheckOutPANHistory"

        Public Const FormulaMixedFIs As String = "Food.FormulaMixedFIs"
        Public Const NumberOfFormulaFIs As String = "Food.NumberOfFormulaFIs"
        Public Const FoodCVVExtraLine1 As String = "Food.CVVExtraLine1"
        Public Const FoodCVVExtraLine2 As String = "Food.CVVExtraLine2"
        Public Const DefaultHidePricesfromVendor As String = "Food.DefaultHidePricesfromVendor"
        Public Const DefaultUPCPLUEndDate As String = "Food.DefaultUPCPLUEndDate"
        Public Const FoodDefaultSystemFactor As String = "Food.DefaultSystemFactor"
        Public Const FoodProfileFallback As String = "Food.Profile.Fallback"
        ''' <summary>
        ''' An EBT key declared among the Food keys, followed by an EBT archiving key that uses the
        ''' ClinicServices prefix.
        ''' </summary>
        Public Const FoodSubcatMaxNumber As String = "EBT.FoodSubcatMaxNumber"
        Public Const NumberofDaysBeforeArchivingEBTData As String = "ClinicServices.NumberofDaysBeforeArchivingEBTData"

        ''' <summary>
        ''' Batch keys for the UPC/PLU file. The constant names say SFTP while the keys say FTP.
        ''' UPCPLUFileSFTPPassword holds only a key name; the credential itself is a setting stored
        ''' under that key.
        ''' </summary>
        Public Const UPCPLUFileOutputPath As String = "Batch.EBT.UPCPLUFile.Output.Path"
        Public Const UPCPLUFileSFTPLocation As String = "Batch.EBT.UPCPLUFile.FTP.Location"
        Public Const UPCPLUUseEBTHostFTPSite As String = "Batch.EBT.UseEBTHostFTPSite"
        Public Const UPCPLUFileSFTPServername As String = "Batch.EBT.EBTHost.FTPServerName"
        Public Const UPCPLUFileSFTPUserID As String = "Batch.EBT.EBTHost.FTPUserID"
        Public Const UPCPLUFileSFTPPassword As String = "Batch.EBT.EBTHost.FTPPassword"

        ''' <summary>
        ''' EBT waiting-period keys. The constant name PINAtttemptsAllowed maps to
        ''' "EBT.EDIS.PINAttemptsAllowed", which has three segments.
        ''' </summary>
        Public Const ReplaceAfterRemoteIssWaitPeriod As String = "EBT.ReplaceAfterRemoteIssWaitPeriod"
        Public Const EBTCertificationEndMessage As String = "EBT.CertificationEndMessage"
        Public Const PINAtttemptsAllowed As String = "EBT.EDIS.PINAttemptsAllowed"
        Public Const ReplaceBenefitWaitPeriod As String = "EBT.ReplaceBenefitsWaitPeriod"
        Public Const RunOnlineEBTMode As String = "System.RunOnlineEBTMode"
        Public Const EBTDeliveryHost As String = "EBT.EBTDeliveryHost"
        ''' <summary>
        ''' Three message keys numbered 1 to 3, differing only in the final digit.
        ''' </summary>
        Public Const EBTFamilyFoodBenefitsMessageLine1 As String = "EBT.FamilyFoodBenefitsMessageLine1"
        Public Const EBTFamilyFoodBenefitsMessageLine2 As String = "EBT.FamilyFoodBenefitsMessageLine2"
        Public Const EBTFamilyFoodBenefitsMessageLine3 As String = "EBT.FamilyFoodBenefitsMessageLine3"

        ''' <summary>
        ''' Both keys use the three-segment "System.EBT" prefix.
        ''' </summary>
        Public Const APLTypeIsUsed As String = "System.EBT.APLTypeIsUsed"
        Public Const APLTypeDefault As String = "System.EBT.APLTypeDefault"


        ''' <summary>
        ''' The key uses the abbreviation "PregIntrvwPRAMSDisplay" instead of the constant's
        ''' spelling.
        ''' </summary>
        Public Const PregInterviewPramsDisplay As String = "ClinicServices.Assessment.PregIntrvwPRAMSDisplay"

        ''' <summary>
        ''' Four ordinal completion-age keys, then a total key, all under ClinicServices.
        ''' </summary>
        Public Const DTaPCompletionAge1st As String = "ClinicServices.DTaPCompletionAge1st"
        Public Const DTaPCompletionAge2nd As String = "ClinicServices.DTaPCompletionAge2nd"
        Public Const DTaPCompletionAge3rd As String = "ClinicServices.DTaPCompletionAge3rd"
        Public Const DTaPCompletionAge4th As String = "ClinicServices.DTaPCompletionAge4th"
        Public Const DTaPTotal As String = "ClinicServices.DTaPTotal"


        ''' <summary>
        ''' Scheduler and System keys.
        ''' </summary>
        Public Const RefreshMinutes As String = "Scheduler.RefreshMinutes"
        Public Const SystemName As String = "System.SystemName"

        Public Const BatchEBTClinicXMLFileOutputPath As String = "Batch.EBT.ClinicXMLFile.Output.Path"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Two three-letter codes.
    ''' </summary>
    Public Class BloodType
        Public Const Hemoglobin As String = "HGB"
        Public Const Hematocrit As String = "HCT"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Two codes. "FI" also equals SignatureCaptureCodes.FI.
    ''' </summary>
    Public Class StateFoodDeliveryMethod
        Public Const FI As String = "FI"
        Public Const EBT As String = "EBT"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Offline holds "Smart Card", which has a space and does not match the member name. The
    ''' brackets only escape the identifier and do not change the value.
    ''' </summary>
    Public Class EBTDeliveryMethod
        Public Const Online As String = "Online"
        Public Const [Offline] As String = "Smart Card"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Eight codes of two to four letters. The member names Operaions and SystemAdminstration are
    ''' used as they stand.
    ''' </summary>
    Public Class BusinessArea
        Public Const Finance As String = "FN"
        Public Const ClinicServices As String = "CS"
        Public Const Scheduler As String = "SCHD"
        Public Const VendorManagement As String = "VM"
        Public Const Operaions As String = "OP"
        Public Const SystemAdminstration As String = "SA"
        Public Const FoodManagement As String = "FM"
        Public Const Reports As String = "REP"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Values are type-style names ending in "DataSetEntity". Any lookup by these strings must
    ''' match them exactly.
    ''' </summary>
    Public Class DatasetName
        Public Const BenefitFamily As String = "BenefitFamilyDataSetEntity"
        Public Const Scheduler As String = "SchedulerDataSetEntity"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Five codes of three or four letters. ProvisionalCertification "PROV" equals
    ''' WICStatusChangeReasons.ProvisionallyCertified, and Regular "REG" equals
    ''' BreastMilkOther.REGULAR.
    ''' </summary>
    Public Class ApplicationTypes
        Public Const PreCertification As String = "PREC"
        Public Const ProvisionalCertification As String = "PROV"
        Public Const Regular As String = "REG"
        Public Const VOC As String = "VOC"
        Public Const Termination As String = "TERM"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Zero-padded two-digit strings from "01" to "06". Keep them as strings: CInt("06") gives 6,
    ''' and 6.ToString() is "6", which no longer equals MENA. Ordinal sorting of these codes still
    ''' follows numeric order because all have two digits.
    ''' </summary>
    Public Class ParticipantRaces
        Public Const AmericanIndian As String = "01"
        Public Const Asian As String = "02"
        Public Const AfricanAmerican As String = "03"
        Public Const NativeHawaiian As String = "04"
        Public Const White As String = "05"
        Public Const MENA As String = "06"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Each member's value is the same text as its name, for all nine codes.
    ''' </summary>
    Public Class SignatureCaptureCodes
        Public Const BFEQ As String = "BFEQ"
        Public Const FI As String = "FI"
        Public Const HOT As String = "HOT"
        Public Const ID As String = "ID"
        Public Const INC As String = "INC"
        Public Const LOST As String = "LOST"
        Public Const REL As String = "REL"
        Public Const RTS As String = "RTS"
        Public Const SANC As String = "SANC"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Decimal thresholds followed by Single coordinates for eight lines, a Low and a High line for
    ''' each of four categories. Every line uses the X values 2, 13 and 40 and starts at Y 0. In
    ''' each category the High line is at or above the Low line at every point; for Normal the line
    ''' ends at 25 (Low) and 35 (High).
    ''' </summary>
    Public Class Chart

        ''' <summary>
        ''' BelowNormal is lower than Normal (19.8 &lt; 26). As Decimal constants, 19.8 is held
        ''' exactly, with no binary rounding.
        ''' </summary>
        Public Const BelowNormal As Decimal = 19.8
        Public Const Normal As Decimal = 26


        ''' <summary>
        ''' Rises 2 over the first 11 X units and 26 over the next 27. If the points are joined by
        ''' straight segments, X = 26.5, halfway from 13 to 40, gives Y = 2 + 26 × 0.5 = 15.
        ''' </summary>
        Public Const UnderWeightLowX1 As Single = 2
        Public Const UnderWeightLowY1 As Single = 0
        Public Const UnderWeightLowX2 As Single = 13
        Public Const UnderWeightLowY2 As Single = 2
        Public Const UnderWeightLowX3 As Single = 40
        Public Const UnderWeightLowY3 As Single = 28

        ''' <summary>
        ''' Same X points as the Low line but higher Y values. At X = 26.5 on straight segments, Y =
        ''' 6.5 + 33.5 × 0.5 = 23.25, above the Low line's 15.
        ''' </summary>
        Public Const UnderWeightHighX1 As Single = 2
        Public Const UnderWeightHighY1 As Single = 0
        Public Const UnderWeightHighX2 As Single = 13
        Public Const UnderWeightHighY2 As Single = 6.5
        Public Const UnderWeightHighX3 As Single = 40
        Public Const UnderWeightHighY3 As Single = 40

        ''' <summary>
        ''' Shares its first two points with the UnderWeight Low line and ends lower, at 25 instead
        ''' of 28.
        ''' </summary>
        Public Const NormalLowX1 As Single = 2
        Public Const NormalLowY1 As Single = 0
        Public Const NormalLowX2 As Single = 13
        Public Const NormalLowY2 As Single = 2
        Public Const NormalLowX3 As Single = 40
        Public Const NormalLowY3 As Single = 25

        ''' <summary>
        ''' Ends at 35. It shares its 6.5 midpoint with the UnderWeight and OverWeight High lines.
        ''' </summary>
        Public Const NormalHighX1 As Single = 2
        Public Const NormalHighY1 As Single = 0
        Public Const NormalHighX2 As Single = 13
        Public Const NormalHighY2 As Single = 6.5
        Public Const NormalHighX3 As Single = 40
        Public Const NormalHighY3 As Single = 35

        ''' <summary>
        ''' Ends at 15, the lowest end point among the Low lines, which it shares with ObeseLow.
        ''' </summary>
        Public Const OverWeightLowX1 As Single = 2
        Public Const OverWeightLowY1 As Single = 0
        Public Const OverWeightLowX2 As Single = 13
        Public Const OverWeightLowY2 As Single = 2
        Public Const OverWeightLowX3 As Single = 40
        Public Const OverWeightLowY3 As Single = 15

        ''' <summary>
        ''' Ends at 25, ten units above its Low line's 15.
        ''' </summary>
        Public Const OverWeightHighX1 As Single = 2
        Public Const OverWeightHighY1 As Single = 0
        Public Const OverWeightHighX2 As Single = 13
        Public Const OverWeightHighY2 As Single = 6.5
        Public Const OverWeightHighX3 As Single = 40
        Public Const OverWeightHighY3 As Single = 25

        ''' <summary>
        ''' The only Low line whose middle point is 1 rather than 2.
        ''' </summary>
        Public Const ObeseLowX1 As Single = 2
        Public Const ObeseLowY1 As Single = 0
        Public Const ObeseLowX2 As Single = 13
        Public Const ObeseLowY2 As Single = 1
        Public Const ObeseLowX3 As Single = 40
        Public Const ObeseLowY3 As Single = 15

        ''' <summary>
        ''' Its middle point, 4.5, is the lowest among the High lines; it ends at 25 like
        ''' OverWeightHigh.
        ''' </summary>
        Public Const ObeseHighX1 As Single = 2
        Public Const ObeseHighY1 As Single = 0
        Public Const ObeseHighX2 As Single = 13
        Public Const ObeseHighY2 As Single = 4.5
        Public Const ObeseHighX3 As Single = 40
        Public Const ObeseHighY3 As Single = 25

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Two one-letter codes. "M" and "P" also appear in classes such as Sex and WICStatus, so
    ''' compare them only within address data.
    ''' </summary>
    Public Class AddressTypes
        Public Const Mailing As String = "M"
        Public Const Physical As String = "P"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' ThreeMonths is the digit "3", while the other codes are letters. Bimonthly "B" has the same
    ''' text as IncomePeriod.BIWeekly.
    ''' </summary>
    Public Class FIIssuances
        Public Const NoFoodBenefits As String = "N"
        Public Const Monthly As String = "M"
        Public Const Bimonthly As String = "B"
        Public Const ThreeMonths As String = "3"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Full uppercase words. SystemParameters.FoodIssuanceCycle is a different member: it holds a
    ''' key name, not one of these values.
    ''' </summary>
    Public Class FoodIssuanceCycle
        Public Const RollingMonths As String = "ROLLING"
        Public Const CalendataMonths As String = "CALENDAR"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Two four-letter codes.
    ''' </summary>
    Public Class Languages
        Public Const English As String = "ENGL"
        Public Const Spanish As String = "SPAN"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Codes of one to four characters. Several share text with other classes:
    ''' WaitlistLowerPriority "W" and PendingStatusExpired "I" equal WICStatus members, Deceased "D"
    ''' equals WICStatus.Disqualified, DisqualificationEnded "DISQ" equals SanctionType.Disqualify,
    ''' and Certified "CERT" equals WICAppointmentTypes.Certification. Read a stored code only
    ''' against this class.
    ''' </summary>
    Public Class WICStatusChangeReasons

        Public Const FailuretoProvideProof As String = "PROF"
        Public Const BF1yrPostpartum As String = "BFYR"
        Public Const OverIncome As String = "INC"
        Public Const Childs5thBirthday As String = "BDAY"
        Public Const Deceased As String = "D"
        Public Const FailedToReapply As String = "NCC"
        Public Const NotBF6moPostpartum As String = "NBF"
        Public Const DisqualificationEnded As String = "DISQ"
        Public Const DisqualificationStarted As String = "DQST"
        Public Const NoRecentFBPickup As String = "NOFB"
        Public Const CategoricallyIneligible As String = "INEL"
        Public Const RiskNotAssigned As String = "NR"
        Public Const Certified As String = "CERT"
        Public Const AdministratorChangedStatus As String = "ADMI"
        Public Const Reinstated As String = "REIN"
        Public Const WaitlistLowerPriority As String = "W"
        Public Const InitialLoad As String = "INIT"
        Public Const ApplicationCreated As String = "APP"
        Public Const MoreThan6MonthsPP As String = "PP6"
        Public Const ProvisionallyCertified As String = "PROV"
        Public Const Terminated As String = "TERM"
        Public Const PendingStatusExpired As String = "I"
        Public Const DuplicateRecord As String = "Q"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Digit strings "0" to "3", declared out of numeric order; the value, not the position,
    ''' identifies the type.
    ''' </summary>
    Public Class AppointmentTypes
        Public Const NutritionEducationClass As String = "1"
        Public Const PersonalAppointment As String = "3"
        Public Const NonWICAppointment As String = "2"
        Public Const WICAppointment As String = "0"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Consecutive integers from 0 to 7. Scheduled is 0, which is also the default value of an
    ''' Integer, so a status field that was never assigned reads as Scheduled.
    ''' </summary>
    Public Class AppointmentStatus
        Public Const Scheduled As Integer = 0
        Public Const Arrived As Integer = 1
        Public Const Seen As Integer = 2
        Public Const NoShow As Integer = 3
        Public Const Cancelled As Integer = 4
        Public Const Rescheduled As Integer = 5
        Public Const MassRescheduled As Integer = 6
        Public Const MassScheduled As Integer = 7

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Mirrors AppointmentStatus as text. AppointmentStatus.NoShow.ToString() gives "3", which
    ''' equals NoShow here, so the two classes must change together to stay in step.
    ''' </summary>
    Public Class AppointmentStatusString
        Public Const Scheduled As String = "0"
        Public Const Arrived As String = "1"
        Public Const Seen As String = "2"
        Public Const NoShow As String = "3"
        Public Const Cancelled As String = "4"
        Public Const Rescheduled As String = "5"
        Public Const MassRescheduled As String = "6"
        Public Const MassScheduled As String = "7"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Yes and No equal the YesNo values; Refused adds "REFU".
    ''' </summary>
    Public Class NutritionEdClassAppointmentStatus
        Public Const Yes As String = "YES"
        Public Const No As String = "NO"
        Public Const Refused As String = "REFU"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Certification "CERT" equals WICStatusChangeReasons.Certified.
    ''' </summary>
    Public Class WICAppointmentTypes
        Public Const Recertification As String = "RCRT"
        Public Const Certification As String = "CERT"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Manual_Adjustment_Cd "MAN" equals EBTAdjustmentTransactionTypeCode.MANUAL_CODE.
    ''' </summary>
    Public Class DrawTypes
        Public Const Line_of_Credit_Deposit_Cd As String = "LCDP"
        Public Const Rebate_Deposit_Cd As String = "RBDP"
        Public Const Manual_Adjustment_Cd As String = "MAN"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Five distinct one-letter codes. Monthly "M" shares its letter with FIIssuances.Monthly.
    ''' </summary>
    Public Class IncomePeriod
        Public Const BIWeekly As String = "B"
        Public Const Monthly As String = "M"
        Public Const Weekly As String = "W"
        Public Const Annual As String = "A"
        Public Const SemiMonthly As String = "S"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Endorser and Proxy each have an inactive counterpart ("INEN", "INPX"); AdditionalEndorser
    ''' has none here.
    ''' </summary>
    Public Class FamilyMemberTypes
        Public Const Endorser As String = "ENDR"
        Public Const AdditionalEndorser As String = "ADEN"
        Public Const InactiveEndorser As String = "INEN"
        Public Const Proxy As String = "PROX"
        Public Const InactiveProxy As String = "INPX"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Two four-letter codes.
    ''' </summary>
    Public Class BFPCDocTypes
        Public Const Prenatal As String = "PREN"
        Public Const PostPartum As String = "POST"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Two four-letter codes; the member names are used as they stand.
    ''' </summary>
    Public Class UIOutputImageTypes
        Public Const BreastfeedingAwareness As String = "BRST"
        Public Const TALMEBEXHeader As String = "CLNS"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Both "BOTH" is a code of its own, not a combination of the other two values. OutReach "OUTR"
    ''' equals ReferredToWIC.OutReach.
    ''' </summary>
    Public Class OrganizationWICUseCodes
        Public Const OutReach As String = "OUTR"
        Public Const WICRefersTo As String = "WRFR"
        Public Const Both As String = "BOTH"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Five four-letter codes. Portal "PRTL" equals MomEducationLevel.Portal, and None "NONE"
    ''' equals InfantBFLevel.None.
    ''' </summary>
    Public Class ReferredToWIC
        Public Const OutReach As String = "OUTR"
        Public Const FamilyFriend As String = "FAMF"
        Public Const Other As String = "OTHR"
        Public Const None As String = "NONE"
        Public Const Portal As String = "PRTL"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Two three-character codes.
    ''' </summary>
    Public Class Seven98Line
        Public Const Line10 As String = "L10"
        Public Const Line24 As String = "L24"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' All four codes have four characters; OverFourAndAHalfYears uses "OV45" rather than the OVR
    ''' pattern of the others.
    ''' </summary>
    Public Class WaitListChildAge
        Public Const OverTwoYears As String = "OVR2"
        Public Const OverThreeYears As String = "OVR3"
        Public Const OverFourYears As String = "OVR4"
        Public Const OverFourAndAHalfYears As String = "OV45"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Codes of four and three letters.
    ''' </summary>
    Public Class InvestigatorFamily
        Public Const State As String = "STAT"
        Public Const Local As String = "LCL"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Four codes of three or four letters.
    ''' </summary>
    Public Class FormulaType
        Public Const Powdered As String = "PWDR"
        Public Const ReadyToFeed As String = "RTF"
        Public Const Concentrate As String = "CONC"
        Public Const Pudding As String = "PUD"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' The brackets let the keyword Partial serve as a member name. "PART" equals
    ''' BreastFeedingActions.Partially.
    ''' </summary>
    Public Class InfantBFLevel

        Public Const Full As String = "FULL"
        Public Const [Partial] As String = "PART"
        Public Const None As String = "NONE"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Holds one code, "PRTL", the same text as ReferredToWIC.Portal.
    ''' </summary>
    Public Class MomEducationLevel

        Public Const Portal As String = "PRTL"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Four four-letter codes. PartialBFInRange and PartialBFOutRange equal WICFormulaLevel's two
    ''' values.
    ''' </summary>
    Public Class MomBFLevel

        Public Const NoBreastfeeding As String = "NOBF"
        Public Const PartialBFInRange As String = "PTIN"
        Public Const PartialBFOutRange As String = "PTOT"
        Public Const FullBreastfeeding As String = "FLBF"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Same "PTIN" and "PTOT" texts as MomBFLevel's partial codes.
    ''' </summary>
    Public Class WICFormulaLevel

        Public Const PartialBFWithinRange As String = "PTIN"
        Public Const PartialBFOutOfRange As String = "PTOT"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Display texts with spaces, not codes. NoBF holds "Full Formula", so the text does not repeat
    ''' the member name.
    ''' </summary>
    Public Class BFLevelDescription
        Public Const NoFormula As String = "No WIC Formula"
        Public Const NoFormulaMultiples As String = "No WIC Formula Multiples"
        Public Const PartialIn As String = "Partial BF Within Range"
        Public Const PartialOut As String = "Partial BF Out of Range"
        Public Const NoBF As String = "Full Formula"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Three codes of three or four letters.
    ''' </summary>
    Public Class ChangeRuleType
        Public Const Change As String = "CHNG"
        Public Const Add As String = "ADD"
        Public Const Remove As String = "REMV"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Disqualify is a four-letter code, while the other three are zero-padded two-digit strings.
    ''' "05" stays a string, and CInt would turn it into 5. "DISQ" equals
    ''' WICStatusChangeReasons.DisqualificationEnded.
    ''' </summary>
    Public Class SanctionType
        ''' <summary>
        ''' WIC certification has been revoked.
        ''' </summary>
        Public Const Disqualify As String = "DISQ"

        ''' <summary>
        ''' Family owes WIC benefits that were overpaid, undercounted, or illegally obtained. (Payment is accepted in installments).
        ''' This may affect other family members that are not a part of the current overpayment
        ''' </summary>
        Public Const RepaymentOfbenefits As String = "05"

        ''' <summary>
        ''' Family cannot receive WIC benefits until the payment plan is completed.
        ''' This may affect other family members that are not a part of the current overpayment.
        ''' Suspension can occur even after participant is decertified.
        ''' </summary>
        Public Const SuspensionOfBenefits As String = "06"

        ''' <summary>
        ''' Warning about future actions to be taken as a result of a pattern of behavior
        ''' </summary>
        Public Const WarningEducationCounsel As String = "04"

        Protected Sub New()
        End Sub
    End Class


    ''' <summary>
    ''' Each message is a Const built by + concatenation with vbCrLf, which the compiler evaluates
    ''' into a single string.
    ''' </summary>
    Public Class Connectivity
        ''' <summary>
        ''' Three lines separated by CR LF. It has no format item, so it can be shown as is.
        ''' </summary>
        Public Const ConnectivityMessage As String _
            = "The workstation or application cannot communicate with the server." + vbCrLf + _
              "When the connectivity problem has been resolved, press Retry;" + vbCrLf + _
              "otherwise, press Cancel to close the application."

        ''' <summary>
        ''' Appends a blank line and "Reason: {0}" to ConnectivityMessage. For example,
        ''' String.Format(ConnectivityMessageWithReason, ConnectivityIssueReason.ServerTooBusy) ends
        ''' with "Reason: Server is too busy to accept a message." Calling String.Format with no
        ''' argument throws FormatException, and showing the text without formatting leaves a
        ''' literal "{0}".
        ''' </summary>
        Public Const ConnectivityMessageWithReason As String _
            = ConnectivityMessage + vbCrLf + vbCrLf + _
              "Reason: {0}"

        ''' <summary>
        ''' Title and message pairs: ConnectivityTitle goes with the connectivity messages, Timeout
        ''' with TimeoutMessage.
        ''' </summary>
        Public Const ConnectivityTitle As String = "Connectivity Problem"
        Public Const Timeout As String = "Request Timeout"
        ''' <summary>
        ''' Puts {0} on its own line after "Reason: ", so the value passed to String.Format appears
        ''' below that label rather than beside it.
        ''' </summary>
        Public Const TimeoutMessage As String = "The request has been timed out, " + vbCrLf + "press Retry to initiate the request again or Cancel to close the application" + vbCrLf + vbCrLf + "Reason: " + vbCrLf + "{0}"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' A title and a three-line message with no format item.
    ''' </summary>
    Public Class SynchronizationRequest
        Public Const SynchronizationRequestTitle As String = "Synchronization Request"
        Public Const SynchronizationRequestMessage As String _
            = "You have initiated the Synchronization Process." + vbCrLf + _
              "This will close the Main Application and start the Synchronization Process in a few seconds." + vbCrLf + _
              "Do you want to continue?"

        Protected Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Each value is a one-sentence reason with no braces, so any of them can be passed as the {0}
    ''' argument of the Connectivity formats. Unknown holds "Unknown." for cases no other member
    ''' covers.
    ''' </summary>
    Public Class ConnectivityIssueReason
        Public Const ActionNotSupported As String = "The action related to the operation invoked does not match any action of operations in the server."
        Public Const AddressAccessDenied As String = "Access to the address is denied."
        Public Const AddressAlreadyInUse As String = "Address is unavailable because it is already in use."
        Public Const Redirection As String = "Error occurred in redirection processing."
        Public Const Retry As String = "Cancellation of an attempted operation."
        Public Const ChannelTerminated As String = "Channel is terminated due to server closing the associated connection."
        Public Const CommunicationObjectAborted As String = "The call to a communication object has aborted."
        Public Const CommunicationObjectFaulted As String = "The call to a communication object has faulted."
        Public Const MessageFilter As String = "The quota of nodes inspected by a filter is exceeded."
        Public Const EndPointNotFound As String = "Remote endpoint could not be found or reached."
        Public Const Fault As String = "SOAP Fault."
        Public Const Persistence As String = "SQL Persistence Provider encountered a connectivity error."
        Public Const PoisonMessage As String = "The Message is deemed poison."
        Public Const Protocol As String = "Communication with the remote party is impossible due to mismatched data transfer protocols."
        Public Const MessageSecurity As String = "Error with the security applied on a message."
        Public Const SecurityAccessDenied As String = "Security authorization request failed."
        Public Const SecurityNegotiation As String = "Error in negotiating the security context for a message."
        Public Const ServerTooBusy As String = "Server is too busy to accept a message."
        Public Const ServiceActivation As String = "Service failed to activate."
        Public Const Unknown As String = "Unknown."

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Four message and title pairs, one for each of FIs, family IDs, member IDs and error numbers,
    ''' matched by name: NoFIsAvailableMessage goes with NoFIsAvailableTitle, and so on.
    ''' </summary>
    Public Class ForwardFacingIDMessages
        Public Const NoFIsAvailableMessage As String = "No FI numbers are available. FIs can not be printed."
        Public Const NoFamilyIDAvailableMessage As String = "No Family IDs are available."
        Public Const NoMemberIDAvailableMessage As String = "No Family Member IDs are available."
        Public Const NoErrorNumberAvailableMessage As String = "No Error Numbers are available."
        Public Const NoFIsAvailableTitle As String = "Print FIs"
        Public Const NoFamilyIDAvailableTitle As String = "New Family"
        Public Const NoMemberIDAvailableTitle As String = "New Member"
        Public Const NoErrorNumberAvailableTitle As String = "Error Numbers"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' A single Int16 value, 1.
    ''' </summary>
    Public Class AsyncCalls
        Public Const UPCData As Int16 = 1

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Five four-letter codes.
    ''' </summary>
    Public Class DecimalBasedIssuanceCode
        Public Const HALF As String = "HALF"
        Public Const HUNDREDTH As String = "HUND"
        Public Const QUARTER As String = "QRTR"
        Public Const TENTH As String = "TENS"
        Public Const WHOLE As String = "WHOL"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Two three-letter codes.
    ''' </summary>
    Public Class VendorAdjMessageTypeCode
        Public Const Summary As String = "SUM"
        Public Const Transaction As String = "TXN"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Four four-letter codes.
    ''' </summary>
    Public Class RemoteIssuanceStatusCode
        Public Const NotSent As String = "NOTS"
        Public Const Available As String = "AVAL"
        Public Const Cancelled As String = "CANC"
        Public Const Loaded As String = "LOAD"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Four four-letter codes.
    ''' </summary>
    Public Class RemoteIssuanceFoodRecordType
        Public Const Calculated As String = "CALC"
        Public Const RemoteAvailable As String = "RMAV"
        Public Const BaselineBalance As String = "BABA"
        Public Const PackageAdjustment As String = "ADJU"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Mixed-case words, unlike most codes here, so under Option Compare Binary "ACTIVE" will not
    ''' match Active.
    ''' </summary>
    Public Class EBTCardStatus
        Public Const Hot As String = "Hot"
        Public Const Active As String = "Active"
        Public Const Deactivated As String = "Deactivated"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Every EBTCardStateAdjustmentReason value also appears here, and every
    ''' EBTCardLocalAdjustmentReason value appears in both of those classes. Changing one shared
    ''' code means changing it in each class that holds it. Destoyed is used as it stands.
    ''' </summary>
    Public Class EBTCardTransaction
        Public Const Add As String = "ADD"
        Public Const ReAdd As String = "RADD"
        Public Const Shipped As String = "SHIP"
        Public Const Lost As String = "LOST"
        Public Const Damaged As String = "DAMG"
        Public Const Destoyed As String = "DEST"
        Public Const Received As String = "RECV"
        Public Const Setup As String = "SETP"
        Public Const HotCard As String = "HOTC"
        Public Const Stolen As String = "STOL"
        Public Const Other As String = "OTHR"
        Public Const Replaced As String = "REPL"
        Public Const Reinstate As String = "REIN"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Its seven codes all appear in EBTCardTransaction.
    ''' </summary>
    Public Class EBTCardStateAdjustmentReason
        Public Const Add As String = "ADD"
        Public Const Lost As String = "LOST"
        Public Const Stolen As String = "STOL"
        Public Const Other As String = "OTHR"
        Public Const Destroyed As String = "DEST"
        Public Const Damaged As String = "DAMG"
        Public Const ReAdd As String = "RADD"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Its five codes all appear in EBTCardStateAdjustmentReason and EBTCardTransaction.
    ''' </summary>
    Public Class EBTCardLocalAdjustmentReason
        Public Const Damaged As String = "DAMG"
        Public Const Other As String = "OTHR"
        Public Const Lost As String = "LOST"
        Public Const Stolen As String = "STOL"
        Public Const ReAdd As String = "RADD"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Values are underscore-joined identifiers, not sentences, and except for InitialDisplay's
    ''' "Default" they mostly follow the member names.
    ''' </summary>
    Public Class EBTCardReaderText
        Public Const InitialDisplay As String = "Default"
        Public Const EnterPIN As String = "Enter_PIN"
        Public Const InsertCard As String = "Insert_Card"
        Public Const InvalidPIN As String = "Invalid_PIN"
        Public Const NewPIN As String = "New_PIN"
        Public Const SuccessReady As String = "Oper_Suc_Ready "
        Public Const PINBlocked As String = "PIN_Blocked"
        Public Const PINNotMatch As String = "PIN_Not_Match"
        Public Const PINTryAgain As String = "PIN_Try_Again"
        Public Const ReEnterPIN As String = "Re_Enter_PIN"
        Public Const ReadData As String = "Read_Data"
        Public Const Timeout As String = "Timeout"
        Public Const Write_Data As String = "Write_Data"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Single-digit strings from "1" to "7". Ordinal string order matches numeric order only
    ''' because each has one digit.
    ''' </summary>
    Public Class Priority
        Public Const Priority1 As String = "1"
        Public Const Priority2 As String = "2"
        Public Const Priority3 As String = "3"
        Public Const Priority4 As String = "4"
        Public Const Priority5 As String = "5"
        Public Const Priority6 As String = "6"
        Public Const Priority7 As String = "7"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Three four-letter codes.
    ''' </summary>
    Public Class VendorOwnerType
        Public Const Chain As String = "CHAN"
        Public Const Independent As String = "INDP"
        Public Const SoleProprietor As String = "SOLE"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' One-letter codes "C" and "D".
    ''' </summary>
    Public Class VendorAdjustmentType
        Public Const Credit As String = "C"
        Public Const Debit As String = "D"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Training "TRAIN" has five letters, while the other two have four.
    ''' </summary>
    Public Class OnlineEBTMode
        Public Const Test As String = "TEST"
        Public Const Training As String = "TRAIN"
        Public Const Production As String = "PROD"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Zero-padded three-digit strings. CInt gives 1 and 3 and drops the padding, so compare them
    ''' as strings.
    ''' </summary>
    Public Class XeroxOnlineEBTIssuanceType
        Public Const Issue As String = "001"
        Public Const Void As String = "003"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Three one-letter codes.
    ''' </summary>
    Public Class OnlineEBTHostResponseType
        Public Const Success As String = "S"
        Public Const Abnormal As String = "A"
        Public Const Timeout As String = "T"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Declared without As clauses. PLU has three letters, while the other five have four.
    ''' </summary>
    Public Class UPCPLUType
        Public Const UPCE = "UPCE"
        Public Const UPCA = "UPCA"
        Public Const EA13 = "EA13"
        Public Const EA14 = "EA14"
        Public Const EAN8 = "EAN8"
        Public Const PLU = "PLU"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Every value has two letters except ITCN, which has four, so code that assumes a
    ''' two-character abbreviation would truncate or reject it.
    ''' </summary>
    Public Class StateAbbrev
        Public Const Utah As String = "UT"
        Public Const Nevada As String = "NV"
        Public Const Colorado As String = "CO"
        Public Const Wyoming As String = "WY"
        Public Const Nebraska As String = "NE"
        Public Const Vermont As String = "VT"
        Public Const NorthDatkota As String = "ND"
        Public Const Iowa As String = "IA"
        Public Const ITCN As String = "ITCN"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Two four-letter codes.
    ''' </summary>
    Public Class ScheduleModes
        Public Const MASTER As String = "MSCH"
        Public Const TEMPLATE As String = "TEMP"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Two uppercase host identifiers of different lengths.
    ''' </summary>
    Public Class EBTHost
        Public Const CDP As String = "CDP"
        Public Const Xerox As String = "XEROX"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Three consecutive Int64 codes starting at 1000; compare them by value.
    ''' </summary>
    Public Class ResendIssuanceResult
        Public Const Success As Int64 = 1000
        Public Const Failure As Int64 = 1001
        Public Const NotFound As Int64 = 1002

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Two uppercase codes.
    ''' </summary>
    Public Class ResultingSanction
        Public Const WIC As String = "WIC"
        Public Const SNAP As String = "SNAP"

        Protected Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Complete is "C" while Closed is "CLOS", so code that takes only the first letter cannot tell
    ''' them apart.
    ''' </summary>
    Public Class InvestigationStatus
        Public Const Initiated As String = "I"
        Public Const Ongoing As String = "O"
        Public Const Complete As String = "C"
        Public Const Closed As String = "CLOS"

        Protected Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Byte values. 1, 2, 4, 8 and 16 are distinct powers of two, but 5 and 6 are not: 5 has the
    ''' bits of Anthro and Interview (1 Or 4), and 6 has those of Bloodwork and Interview (2 Or 4).
    ''' If these values are combined or tested bitwise, InfantInterview and ChildInterview overlap
    ''' the other members.
    ''' </summary>
    Public Class HIEDataRequest
        Public Const Anthro As Byte = 1
        Public Const Bloodwork As Byte = 2
        Public Const Interview As Byte = 4
        Public Const InfantInterview As Byte = 5
        Public Const ChildInterview As Byte = 6
        Public Const Pregnancy As Byte = 8
        Public Const MedDoc As Byte = 16

        Protected Sub New()
        End Sub
    End Class

End Class

End Namespace
