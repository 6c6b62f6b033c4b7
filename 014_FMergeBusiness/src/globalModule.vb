''' <summary>
''' Holds process-wide state shared by the business classes: the error handler, the connection, the
''' current company and login, account codes, field length limits and display formats. gCompanyCode
''' is placed directly into SQL filters and Int stored procedure parameters, for example in the
''' group export. gf_ApplicationMain must run at startup to create the shared objects and load the
''' error resources before any validation looks up a message.
''' </summary>
Public Module globalModule
    Public gclsError As New clsError
    Public gDecimalPoint As Integer = 2
    Public gclsConnection As clsConnection
    Public gCompanyCode As String
    Public gCompanyName As String
    Public gCurrentPeriod As String
    Public BusinessSegment As Boolean
    Public LocationCustomer As Boolean
    Public LocationAssets As Boolean


    Public CurrentPLPreAcq As String
    Public gRetainedEarning As String
    Public gCurrentPL As String
    Public gExDiff As String
    Public gDispRealised As String
    Public gInvAssociate As String 'Movement Consolidated Statements of Charges for Associates
    Public gSharePLAssociate As String 'Movement Consolidated Statements of Charges for Associates
    Public gTaxOfAssociate As String 'Movement Consolidated Statements of Charges for Associates
    Public gMiscAcc As String

    Public gGroupName As String
    Public gGroupId As String
    Public gLoginId As String
    Public gLoginName As String
    Public gclsReport As MelbeTor.clsReportView
    Public gCurrentYear As String
    Public gCurrentQuarter As String


    Public gActivationKey As String
    Public gActivationKey13Digit As String
    Public gActivationTrial As String
    Public gActivationSLPM As String
    Public gActivationSLPMChangePerpetual As Boolean
    Public gActivationProdEdition As String

    Public gTransactionYearType As String
    Public gTransactionCashFlowYearType As String
    ''' <summary>
    ''' These limits are typed String, so each numeric initializer is stored as text, for example 3
    ''' becomes "3". A caller must convert it back before comparing it with a length.
    ''' </summary>
    Public MaxLenCOALevelFourCode As String = 3
    Public MaxLenCOALevelThreeCode As String = 3
    Public MaxLenCOALevelTwoCode As String = 2
    Public MaxLenRegionCode As String = 8
    Public MaxLenMainRegionCode As String = 8
    Public MaxLenJournalMaster As String = 8
    Public MaxLenIndustryGrpCode As String = 8
    Public MaxLenIndustriesCode As String = 10
    Public MaxLenEntityCode As String = 8
    Public MaxLenCOAFormula As String = 8
    Public MaxLenEntityCompanyShortName As String = 8
    Public MaxLenEntityGroupShortName As String = 8
    Public MaxLenNumberBox As String = 15

    Public gclsLogin As clsLogin
    Public gclsCloseButtonRemove As clsCloseButtonRemove

    Public FinmergeExRateDecimalFormat As String = "#0.0000000000000" 'Ex : 0.1234567890123
    Public FinmergeDisposalDecimalFormat As String = "###,###,###,###,###,##0.0000" 'Ex : 999,999,999,999,999,999,999.9999
    Public FinmergeDecimalFormat As String = "###,###,###,###,###,##0.00" 'Ex : 999,999,999,999,999,999,999.99
    Public FinmergeIntegerFormat As String = "###,###,###,###,###,##0" 'Ex : 999,999,999,999,999,999,999
    Public FinmergePercetnageDecimalFormat As String = "##0.000000000000"
    ''' <summary>
    ''' Day comes before month, so the fifth of March in any year is written 05/03/yyyy.
    ''' </summary>
    Public FinmergeDateFormat As String = "dd/MM/yyyy"

    Public Structure ServerInfo
        Public IsNetwork As Boolean
        Public ServerName As String
        Public UserId As String
        Public UserPassword As String
    End Structure

    Public myServer As ServerInfo

    Public Sub gf_ApplicationMain()

        Try

            gclsLogin = New clsLogin
            gclsConnection = New clsConnection
            ' Replaces the instance created by the field initializer, so any reference taken from
            ' gclsError earlier no longer matches the current value.
            gclsError = New clsError

            'Initialize resource file for Error Handling
            clsError.resourcesError.InitializeResources()

            gclsReport = New MelbeTor.clsReportView
            gclsCloseButtonRemove = New clsCloseButtonRemove

        Catch ex As Exception
        End Try


    End Sub
End Module
