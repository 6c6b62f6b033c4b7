' Codes the automation (Excel import) classes of this part pass to their error-message builders,
' and the level-one account codes the chart-of-accounts checks compare against.

''' <summary>
''' Error types of clsAutomationCOA.ps_ImportCOAExcelValidation, in the order of its cases; callers
''' also pass the numbers themselves (0 missing, 2 maximum length, 4 leading space, ...).
''' </summary>
Public Enum enumCOAValidation
    IsMissing = 0
    LenNotMatch = 1
    MaxNoFigures = 2
    NotNumeric = 3
    DectectSpacePrefix = 4
    OnlyEntryYesORNo = 5
    INSERTPROCESS = 6
    UPDATEPROCESS = 7
    INSERTPROCESSFAIL = 8
    CostCentreCodeDescriptionMismacth = 9
    CFCATEGORYSUBCODEMISMATCH = 10
    RECORDEXISTS_BUTDIFFERENTDESC = 11
    RECORDNOTEXISTS_BUTSAMEDESC = 12
    RECORDEXISTS_BUT_DIFF_CODE = 13
    RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION = 14
    ONLYVALIDEQUITYADJACCOUNTSALLOWED = 15
    ResourceErrorMessage = 16
    duplicatedRecord = 17
    OnlyYAllowed = 18
    RECORD_NOT_FOUND = 19
    TRANSACTION_DESC_DISTINCT = 20
    DESCRIPTION_IS_DIFFERENT = 21
    duplicatedRecordWitnDiffCode = 22
    OnlyPositiveSign = 23
    OnlyPositiveAmount = 24
    NODECIMALALLOWED = 25
    DectectSpacePostfix = 26
    MAXNODECIMAL = 27
    NOEXCHANGERATE0 = 28
    CFMainCFCodeOnly2345 = 29
End Enum

''' <summary>The cash-flow sub-category import checks, as ps_ImportCOAExcelValidation error types.</summary>
Public Enum eCOATrain
    Required = enumCOAValidation.INSERTPROCESS
    SubCategoryCodeExistSub = enumCOAValidation.UPDATEPROCESS
    SubCategoryCodeExist = enumCOAValidation.INSERTPROCESSFAIL
    CODESUBCATEGORYMSTR = enumCOAValidation.CFCATEGORYSUBCODEMISMATCH
    AnotherDescriptionCode = enumCOAValidation.RECORDEXISTS_BUTDIFFERENTDESC
    DescriptionCodeExist = enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE
    AnotherCodeDescription = enumCOAValidation.RECORDEXISTS_BUT_DIFF_CODE_SAME_DESCRIPTION
End Enum

''' <summary>Error types of clsAutomationEntReference.ps_ImportRefEntityExcelValidation.</summary>
Public Enum enumEntValErrorMsg
    InvDBCode = 0
    MessageKey = 6
    InvDBName = 16
    FieldMustBeBlank = 30
    NoOfPeriodMustBeNumberic = 46
    NoOfPeriodMustBeGreaterThanZero = 47
    NoOfPeriodCannotBeZero = 48
    NoOfPeriodNoDecimal = 49
End Enum

''' <summary>Error types of clsImportJournalTool.ps_ImportJournalExcelValidation.</summary>
Public Enum GS_ENUM_EXCEL_VALIDATION_TYPE
    ET_BLANK = 0
    ET_NUMERIC = 3
    ET_POSITIVE = 8
    ET_DECIMAL_PLACE = 9
    ET_DUPLICATE = 16
    ET_ADJ_TELNODOR_NO_SALES = 17
    ET_ASSO_TELNODOR_NO_SALES = 18
    ET_ADJ_MISSING = 19
End Enum

''' <summary>The not-found error type of clsImportJournalTool.ps_ImportJournalExcelValidation.</summary>
Public Enum GS_ENUM_EXCEL_EXIST_TYPE
    ET_NOT_EXIST = 6
End Enum

''' <summary>What the batch classes' gf_RetrieveDeleteRecord returns.</summary>
Public Enum RecordState
    NoRecord = 0
    HasRecord = 1
End Enum

''' <summary>
''' Level-one account codes (COA_Level_Code of M_COA_LevelOne) by what they hold, as the account
''' type and cash-flow checks of clsAutomationCOA group them (the same groups as
''' clsCOA_LevelFour.gf_FilterAccountType).
''' </summary>
Public Class B2Comp
    Public Const LEVEL_1_CODE_ASSETS As String = "10"
    Public Const LEVEL_1_CODE_LIABILITIES As String = "20"
    Public Const LEVEL_1_CODE_CAPITAL As String = "25"
    Public Const LEVEL_1_CODE_INCOMEFROMSALE As String = "30"
    Public Const LEVEL_1_CODE_CURRENTPROFIT As String = "36"
    Public Const LEVEL_1_CODE_COSTOFSALE As String = "40"
    Public Const LEVEL_1_CODE_OTHERINCOME As String = "50"
    Public Const LEVEL_1_CODE_TRANSFERINCOME As String = "51"
    Public Const LEVEL_1_CODE_PARENTCOM As String = "52"
    Public Const LEVEL_1_CODE_OTHEREXPENSE As String = "53"
    Public Const LEVEL_1_CODE_PAYTHEPARENTCOM As String = "55"
    Public Const LEVEL_1_CODE_TRANSFERPROFIT As String = "56"
    Public Const LEVEL_1_CODE_PROFITFROM As String = "57"
    Public Const LEVEL_1_CODE_PROFITFROM_PROFITAFTERTAX As String = "59"
    Public Const LEVEL_1_CODE_PROFITBEFORETAX As String = "60"
    Public Const LEVEL_1_CODE_OTHER_PROFIT As String = "70"
    Public Const LEVEL_1_CODE_OTHER_TRANSFERPROFIT As String = "80"
    Public Const LEVEL_1_CODE_OTHER_PARENTCOM As String = "90"
    Public Const LEVEL_1_CODE_OTHER_PAYTHEPARENTCOM As String = "91"
    Public Const LEVEL_1_CODE_OTHER_PROFITAPARENTCOM As String = "93"
    Public Const LEVEL_1_CODE_OTHER_MINORINTEREST As String = "94"
    Public Const LEVEL_1_CODE_MINORINTEREST As String = "95"
    Public Const LEVEL_1_CODE_TAXES As String = "96"
    Public Const LEVEL_1_CODE_EXTRAITEMS As String = "97"
    Public Const LEVEL_1_CODE_FINANCIALINCOMESTATE As String = "98"
End Class
