' Saves the extra goodwill figures for a goodwill record through a stored procedure and deletes a
' goodwill record after logging it to the audit trail. It also sets up the cell editors of the
' trial-balance and result grids on a goodwill form. Deletion depends on gf_RetrieveRecord to read
' the record's type, period, entity and investing company first. It then writes the audit entry
' and removes the record only if that write succeeds. The two grid routines choose an editor from
' the clicked column. Columns 0 and 1 get an account lookup, filtered by chart-of-accounts rules
' that depend on the goodwill type picked in a combo box. The other columns get a number box.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports DrateTix
Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

#Region " Goodwill - Main Module "

    ''' <summary>
    ''' Sends one row of extra goodwill figures to Finproc_Trx_Goodwill_Extra_Insert and returns
    ''' True unless an exception is raised. Every argument is ByRef but is only read. The two radio
    ''' buttons are passed only so their Checked state can be stored as bit flags.
    ''' </summary>
    Private Function gf_SaveGoodwill(ByRef sFinGoodwillCode As String, ByRef numControllingStakePremium As Double, _
                                      ByRef sFinExtraGoodwillCode As String, ByRef numExtraGoodwillAmt As Double, _
                                      ByRef sFinExtraNCICode As String, _
                                       ByRef numNCIAmtOne As Double, ByRef numNCIAmtTwo As Double, _
                                      ByRef blnEnableInput As Boolean, _
                                      ByRef rbtnOptionOne As System.Windows.Forms.RadioButton, ByRef rbtnOptiontTwo As System.Windows.Forms.RadioButton, _
                                      ByRef numGainLossRemeasurement As Double, ByRef numPostAcqReserveEquity As Double, _
                                      ByRef sFinWriteOffCode As String, ByRef sFinReserveCode As String, ByRef sFinOtherGoodwill As String, ByRef numGoodwillOther As Double, _
                                      ByRef sFinExtraGoodwillCode2 As String, _
                                      ByRef numShareHeldDisposal As Double, ByRef numTotalShareDisposal As Double, ByRef numShareAvailable As Double) As Boolean

        ' The numbers on these parameter variables do not follow the order in which they are built
        ' or passed. SqlClient binds stored-procedure parameters by name, so only the names given
        ' to the SqlParameter constructors must match the procedure.
        Dim sParam1, sParam2, sParam3, sParam4, sParam5, sParam6, sParam7, sParam8 As SqlParameter
        Dim sParam9, sParam10, sParam11, sParam12, sParam13, sParam14, sParam15, sParam16 As SqlParameter
        Dim sParam17, sParam18, sParam19, sParam20 As SqlParameter

        Dim sProcName As String

        Try
            ' The result is set to True up front, so any path that gets past the execute call
            ' without an exception reports success.
            gf_SaveGoodwill = True
            sProcName = "Finproc_Trx_Goodwill_Extra_Insert"

            ' Main Module 1 - Computation of Minority Interest upon Acquisition Composition
            sParam1 = New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            sParam2 = New SqlParameter("@ControllingStakePremium", SqlDbType.Float)
            sParam4 = New SqlParameter("@FinGoodwillCOACode", SqlDbType.Int)
            sParam11 = New SqlParameter("@GoodwillAmount", SqlDbType.Float)
            sParam6 = New SqlParameter("@FinNCICOACode", SqlDbType.Int)
            sParam13 = New SqlParameter("@NCIAmountOne", SqlDbType.Float)
            sParam14 = New SqlParameter("@NCIAmountTwo", SqlDbType.Float)

            ' Extended
            sParam3 = New SqlParameter("@EnableInput", SqlDbType.Bit)
            sParam15 = New SqlParameter("@OptionOne", SqlDbType.Bit)
            sParam16 = New SqlParameter("@OptionTwo", SqlDbType.Bit)
            sParam12 = New SqlParameter("@GainLossRemeasurement", SqlDbType.Float)
            sParam18 = New SqlParameter("@PostAcqEquityIntrest", SqlDbType.Float)
            sParam10 = New SqlParameter("@Fin_WriteOff_COA_Code", SqlDbType.Int)
            sParam9 = New SqlParameter("@Fin_Reserve_COA_Code", SqlDbType.Int)
            sParam8 = New SqlParameter("@Fin_OtherGoodwill_Code", SqlDbType.Int)
            sParam17 = New SqlParameter("@OtherGoodwillAmount", SqlDbType.Float)

            sParam5 = New SqlParameter("@Fin_Goodwill_COA_Code2", SqlDbType.Int)
            sParam19 = New SqlParameter("@ShareHeldDisposal", SqlDbType.Float)
            sParam20 = New SqlParameter("@ShareDisposal", SqlDbType.Float)
            sParam7 = New SqlParameter("@ShareAvailable", SqlDbType.Float)

            ' The code arguments are strings but go into Int parameters. SqlClient converts them
            ' when the command runs, so a non-numeric code raises there and falls into the Catch
            ' below.
            sParam1.Value = sFinGoodwillCode
            sParam2.Value = numControllingStakePremium
            sParam4.Value = sFinExtraGoodwillCode
            sParam11.Value = numExtraGoodwillAmt
            sParam6.Value = sFinExtraNCICode
            sParam13.Value = numNCIAmtOne
            sParam14.Value = numNCIAmtTwo

            sParam3.Value = blnEnableInput
            ' The two option buttons are saved as two independent bits rather than as one choice
            ' value.
            sParam15.Value = rbtnOptionOne.Checked
            sParam16.Value = rbtnOptiontTwo.Checked
            sParam12.Value = numGainLossRemeasurement
            sParam18.Value = numPostAcqReserveEquity
            sParam10.Value = sFinWriteOffCode
            sParam9.Value = sFinReserveCode
            sParam8.Value = sFinOtherGoodwill
            sParam17.Value = numGoodwillOther
            sParam5.Value = sFinExtraGoodwillCode2
            sParam19.Value = numShareHeldDisposal
            sParam20.Value = numTotalShareDisposal
            sParam7.Value = numShareAvailable

            ' The leading True is an extra argument to this overload of gf_ExecuteStoredProcedure.
            ' gf_DeleteRecord calls an overload without it.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, _
                             sParam1, sParam2, sParam4, sParam11, sParam6, sParam13, sParam14, sParam3, sParam15, sParam16, _
                             sParam12, sParam18, sParam10, sParam9, sParam8, sParam17, sParam5, sParam19, sParam20, sParam7)

        Catch ex As Exception
            ' On any failure the method returns False and asks clsConnection to roll back, so the
            ' caller should not assume any part of the insert remains.
            gf_SaveGoodwill = False
            clsConnection.gf_RollbackTrans()

        End Try
    End Function

    ''' <summary>
    ''' Deletes one goodwill record by its integer code. The steps run in a fixed order: read the
    ''' record's details, split its period into year and period codes, write a "Delete" audit entry,
    ''' and only then run Finproc_Trx_Goodwill_MainDetail_Delete. If the audit write fails, nothing
    ''' is deleted.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinGoodwillCode As Integer, ByRef sFormName As String) As Boolean

        Dim SQLparam As SqlParameter
        Dim sProcName As String
        Dim sFinPeriod As String
        Dim sFinPeriodCode As String
        Dim sEntityCode As String
        Dim sDescription As String
        Dim sAggregateCode As String
        Dim sInvestingCompanyCode As String
        Dim sInvestingCompany As String
        Dim sExtraDescription As String
        Dim sGoodwillType As String

        Try
            sProcName = "Finproc_Trx_Goodwill_MainDetail_Delete"


            ' A code of 0 skips everything and jumps to UnadvisedExit before the result is
            ' assigned, so the function returns the Boolean default, False.
            If sFinGoodwillCode = 0 Then GoTo UnadvisedExit

            ' These start empty because gf_RetrieveRecord writes them only when it finds a row. If
            ' no row is found, the audit entry is built from empty strings instead of leftover
            ' values.
            sFinPeriod = ""
            sFinPeriodCode = ""
            sEntityCode = ""
            sDescription = ""
            sAggregateCode = ""
            sInvestingCompanyCode = ""
            sInvestingCompany = ""
            sGoodwillType = ""
            sExtraDescription = ""

            ' The parameter is built before the lookup but used only by the final delete call.
            SQLparam = New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            SQLparam.Value = sFinGoodwillCode

            ' insert to audittrail 
            ' from description
            gf_RetrieveRecord(sFinGoodwillCode, sGoodwillType, sExtraDescription, _
                             sFinPeriodCode, sFinPeriod, sEntityCode, _
                             sDescription, sInvestingCompanyCode, sInvestingCompany, sAggregateCode)

            Dim sFinYearCode As String
            Dim sPeriodCode As String

            sFinYearCode = ""
            sPeriodCode = ""
            ' Fills sFinYearCode and sPeriodCode from the record's period code, so the audit entry
            ' carries the year and period separately.
            clsExtended.gs_RetrieveFinancialYearNPeriod(sFinPeriodCode, sFinYearCode, sPeriodCode)


            ' The audit entry uses the goodwill type's description, the aggregate code, the
            ' investing company name and the entity description, with "Delete" as the action.
            ' Deletion goes ahead only when this returns True.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, sExtraDescription, "", "", _
                                        sAggregateCode, "", "", sInvestingCompany, _
            sDescription, "", "", sFinYearCode, sPeriodCode, "", "Delete", False, "") Then

                gf_DeleteRecord = False
                GoTo UnadvisedExit
            End If

            ' Runs only after the audit insert has succeeded, so every delete reached here has an
            ' audit entry written before it.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, SQLparam)

            gf_DeleteRecord = True

' The label sits inside the Try, so both early exits leave through End Try without passing through
' the error handler.
UnadvisedExit:

        Catch ex As Exception
            ' Errors are passed to the shared handler and reported as False. There is no rollback
            ' here, unlike gf_SaveGoodwill.
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Looks up one goodwill record by code for the current group and returns its details through
    ''' the ByRef strings. When no row matches, or the query fails, the outputs keep whatever the
    ''' caller passed in, which is why gf_DeleteRecord presets them to empty strings.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sFinGoodwillType As String, ByRef sExtraDescription As String, _
                                        ByRef sFinPeriodCode As String, ByRef sFiscalPeriod As String, ByRef sEntityCode As String, _
                                        ByRef sDescription As String, ByRef sInvestingCompanyCode As String, ByRef sInvestingCompany As String, ByRef sAggregateCode As String) As Boolean

        Dim SQLDs As DataSet
        Dim sSQLstmt As String
        Try

            SQLDs = New DataSet
            ' Derived table B lists the goodwill type codes with their descriptions. Most come
            ' from M_Menu, some joined to M_SystemParameter. Two types, W_MinorityInterestDisposal
            ' and W_PiecemealMIDisposalChangeStatus, are typed in here with fixed descriptions. A
            ' record whose Fin_GoodwillType is not in this list fails the inner join and is not
            ' found. A missing Fin_JournalCode becomes 0, and its name becomes '' through the LEFT
            ' JOIN.
            sSQLstmt = "SELECT Fin_GoodwillType, ExtraDescription, A.Fin_Period_Code, FiscalPeriod, A.Entity_Code, D.Description, " _
                    & "       ISNULL(Fin_JournalCode,0) AS InvestingCompanyCode, ISNULL(E.Description,'') AS InvestingCompany, AggregateCode " _
                    & "FROM Trx_Goodwill_Main A WITH (NOLOCK) " _
                    & "INNER JOIN      (SELECT DISTINCT X.Code, X.ExtraDescription ,ISNULL(Y.ParameterType,'NULL') AS ParameterType " _
                    & "      FROM M_Menu X WITH (NOLOCK) LEFT JOIN M_SystemParameter Y WITH (NOLOCK) ON " _
                    & "           Y.ParameterID = X.Code And Y.Description = X.ExtraDescription " _
                    & "      WHERE Code IN ('W_AcquisitionGoodwill','W_PiecemealAcquisitionGoodwill','W_AssociatedGoodwill', " _
                    & "                     'W_ComputationMinorityInterest', 'W_ComputationMinorityInterestPL', " _
                    & "                     'W_MinorityInterestForexExchangeReserve', 'W_PiecemealMinorityInterestDisposal', " _
                    & "                     'W_ComputationMIPnLForPMAcqTB', 'W_ComputationMIExchangeReservePMAcqTB', " _
                    & "                     'W_PiecemealAssociatedDisposal', 'W_AcquisitionGoodwill_PreSubsiShares', 'W_AssociatedGoodwill_PMAcq') " _
                    & "      UNION ALL " _
                    & "      SELECT 'W_MinorityInterestDisposal' AS Code, 'Minority Interest-Disposal of Subsidiary' AS ExtraDescription, " _
                    & "             'NULL' AS ParameterType " _
                    & "      UNION ALL " _
                    & "      SELECT 'W_PiecemealMIDisposalChangeStatus' AS Code, 'Subsidiary to Associates-Minority Interest Disposal' AS ExtraDescription, " _
                    & "             'NULL' AS ParameterType " _
                    & "      UNION ALL " _
                    & "      SELECT DISTINCT Code, ExtraDescription, NULL FROM M_Menu WITH (NOLOCK) " _
                    & "      WHERE Code IN ('W_MIForeignExchangeReserve', 'W_MinorityInterestShareofProfit', 'W_ProcessAssociate', " _
                    & "                     'W_ProcessAssociate_piecemeal', 'W_ProcessJVEquity', 'W_ProcessAssociateDisposal') " _
                    & "      UNION ALL " _
                    & "      SELECT DISTINCT Code, ExtraDescription, ISNULL(ParameterType,'NULL') AS ParameterType " _
                    & "      FROM M_Menu X WITH (NOLOCK) LEFT JOIN M_SystemParameter Y WITH (NOLOCK) ON " _
                    & "           ParameterID = Code And Y.Description = ExtraDescription " _
                    & "      WHERE Code IN ('W_DisposalGainLoss','W_PiecemealDisposalGainLoss', 'W_DisposalGainLoss_SubsiToAss') " _
                    & "      UNION ALL " _
                    & "      SELECT DISTINCT Code, ExtraDescription, ISNULL(ParameterType,'NULL') AS ParameterType " _
                    & "      FROM M_Menu WITH (NOLOCK) LEFT JOIN M_SystemParameter Y WITH (NOLOCK) ON " _
                    & "           ParameterID = Code And Y.Description = ExtraDescription " _
                    & "      WHERE Code IN ('W_ReMeasurementGainLossPreSubsi','W_ReMeasureGainLossOthInvPreSubsi')) B ON " _
                    & "     A.Fin_GoodwillType = B.Code " _
                    & "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " _
                    & "     INNER JOIN M_Entity_Main D WITH (NOLOCK) ON A.Entity_Code = D.Fin_Entity_Main_Code " _
                    & "     LEFT JOIN M_Entity_Main E WITH (NOLOCK) ON ISNULL(Fin_JournalCode,0) = E.Fin_Entity_Main_Code " _
                    & "WHERE A.GroupCode = '" & gCompanyCode & "' AND Fin_GoodwillCode = '" & Replace(sFinCode, "'", "''") & "'"


            ' The code value is quoted, with any embedded single quote doubled by Replace. For
            ' example, O'B becomes O''B, so it stays inside the SQL string literal.
            SQLDs = clsConnection.gf_ExecuteDataset(sSQLstmt)

            With SQLDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first row is read. Any further rows, such as a type code that
                        ' matches more than one row in B, are ignored.
                        If .Rows.Count > 0 Then
                            sFinGoodwillType = .Rows(0)("Fin_GoodwillType")
                            sExtraDescription = .Rows(0)("ExtraDescription")

                            sFinPeriodCode = .Rows(0)("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0)("FiscalPeriod")
                            sEntityCode = .Rows(0)("Entity_Code")
                            sDescription = .Rows(0)("Description")
                            ' InvestingCompanyCode comes back as 0 when the record has no
                            ' investing company. It is assigned here as the string "0", not as an
                            ' empty string.
                            sInvestingCompanyCode = .Rows(0)("InvestingCompanyCode")
                            sInvestingCompany = .Rows(0)("InvestingCompany")
                            sAggregateCode = .Rows(0)("AggregateCode")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Sets the editor for a clicked trial-balance grid cell. Columns 0 and 1 get an account
    ''' lookup, matched on the account code or the description. Columns 2, 3, 5 and 6 get a number
    ''' box that does not allow negatives. Column 4 gets the same kind of box with 13 as its second
    ''' setting. Any other column gets no editor from this method.
    ''' </summary>
    Public Sub gf_DatagridLookupColumnTB(ByRef dgTB As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer)
        Dim sLookUpField As String
        Dim sSQLstring As String
        Dim sCondition1 As String
        Try

            sCondition1 = ""
            Select Case ClickColumn

                Case 0, 1

                    ' The select part and the WHERE/ORDER BY part are kept separate because
                    ' AddLookupData takes them as two arguments.
                    sSQLstring = "SELECT M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account],M_COA_LevelFour.Description " _
                                & " FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " _
                                & "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " _
                                & "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " _
                                & "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " _
                                & "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " _
                                & "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code "
                    ' Limits the lookup to the current group's level-four accounts and leaves out
                    ' the account whose code is in gCurrentPL. Casting COA_Code to NUMERIC sorts 9
                    ' before 10, where a text sort would put 10 first.
                    sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND " _
                                  & "      M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & " ORDER BY CAST(COA_Code as NUMERIC) "
                    ' Column 0 searches the lookup on the Account column and column 1 on
                    ' Description. Both use the same query.
                    If ClickColumn = 0 Then
                        sLookUpField = "Account"
                    Else
                        sLookUpField = "Description"
                    End If

                    ' The clicked column's Tag is passed as the first argument to AddLookupData,
                    ' together with the connection string and the two halves of the query.
                    dgTB.AddLookupData(dgTB.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                Case 2, 3, 5, 6
                    dgTB.AddNumberBox(False, 0, 0)

                ' Column 4 is the only trial-balance column given 13 as the number box's second
                ' setting. The other numeric columns use 0.
                Case 4
                    ' Amount
                    dgTB.AddNumberBox(False, 13, 0)

                ' Columns past 6 are left without a lookup or number box.
                Case Else

            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the editor for a clicked result-grid cell. The rules depend on the goodwill type code
    ''' in cboType and, for the two exchange-reserve types, on MIExchange. Columns 0 and 1 always
    ''' get an account lookup whose filter depends on the type. The numeric columns are split
    ''' between non-negative boxes and boxes that allow negatives. A type not listed below gets no
    ''' editor for any column.
    ''' </summary>
    Public Sub gf_DatagridLookupColumnResult(ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef cboType As DrateTix.FMerge_LookUp, Optional ByVal MIExchange As Boolean = True)
        Dim sLookUpField As String
        Dim sSQLstring As String
        Dim sCondition1 As String
        Dim sGoodwillType As String
        Try

            sCondition1 = ""
            sGoodwillType = cboType.Text("code")
            ' When no type is selected, the combo text is set to "Goodwill Wizard" and the
            ' acquisition goodwill rules are used.
            If sGoodwillType = "" Then cboType.Text = "Goodwill Wizard" : sGoodwillType = "W_AcquisitionGoodwill"

            ' One shared account query is used for every type. Only sCondition1 changes from case
            ' to case.
            sSQLstring = "SELECT Fin_COA_Code, COA_Code As [Account], M_COA_LevelFour.Description " _
                                        & "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " _
                                        & "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " _
                                        & "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " _
                                        & "M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " _
                                        & "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " _
                                        & "M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code "

            Select Case sGoodwillType

                ' For these four types, accounts are restricted to level-one codes 50, 51, 52, 55
                ' and 56. Column 3 is non-negative, and every other column apart from 0 and 1
                ' accepts negatives.
                Case "W_AcquisitionGoodwill", "W_ComputationMinorityInterest", "W_PiecemealMinorityInterestDisposal", "W_AcquisitionGoodwill_PreSubsiShares"
                    Select Case ClickColumn
                        Case 0, 1

                            sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.COA_LevelOne_Code IN ('50','51','52','55','56') " _
                                        & " ORDER BY CAST(COA_Code as NUMERIC) "

                            If ClickColumn = 0 Then
                                sLookUpField = "Account"
                            Else
                                sLookUpField = "Description"
                            End If

                            dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                        Case 3
                            dgResult.AddNumberBox(False, 13, 0)
                        Case Else
                            dgResult.AddNumberBox(True) ' Allow Negative value
                    End Select


                ' Associated goodwill puts no level-one limit on accounts; any account of the
                ' current group can be picked.
                Case "W_AssociatedGoodwill", "W_AssociatedGoodwill_PMAcq"
                    Select Case ClickColumn
                        Case 0, 1

                            sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' " _
                                        & " ORDER BY CAST(COA_Code as NUMERIC) "

                            If ClickColumn = 0 Then
                                sLookUpField = "Account"
                            Else
                                sLookUpField = "Description"
                            End If

                            dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                        Case 3
                            dgResult.AddNumberBox(False, 13, 0)
                        Case Else
                            dgResult.AddNumberBox(True) ' Allow Negative value
                    End Select


                ' Only accounts whose level-one Type is 'PL' are offered. Here the non-negative
                ' amount column is 4, not 3.
                Case "W_ComputationMinorityInterestPL"
                    Select Case ClickColumn
                        Case 0, 1

                            sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.Type='PL' " _
                                        & " ORDER BY CAST(COA_Code as NUMERIC) "

                            ' This first assignment is overwritten straight away by the If below.
                            sLookUpField = "Account"
                            If ClickColumn = 0 Then
                                sLookUpField = "Account"
                            Else
                                sLookUpField = "Description"
                            End If

                            dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                        Case 4
                            dgResult.AddNumberBox(False, 13, 0)
                        Case Else
                            dgResult.AddNumberBox(True) ' Allow Negative value
                    End Select

                Case "W_MinorityInterestForexExchangeReserve"
                    ' MIExchange picks between two layouts. True offers BS accounts within the
                    ' listed level-one codes, with columns 3 and 4 non-negative. False offers PL
                    ' accounts, with columns 4 and 5 non-negative. For example, with MIExchange
                    ' False, column 3 accepts negatives.
                    If MIExchange Then
                        'Now for BS
                        Select Case ClickColumn
                            Case 0, 1

                                sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.Type='BS' AND M_COA_LevelOne.COA_LevelOne_Code IN ('50','51','52','55','56') " _
                                                & " ORDER BY CAST(COA_Code as NUMERIC) "

                                If ClickColumn = 0 Then
                                    sLookUpField = "Account"
                                Else
                                    sLookUpField = "Description"
                                End If

                                dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                            Case 3, 4
                                dgResult.AddNumberBox(False, 13, 0)
                            Case Else
                                dgResult.AddNumberBox(True) ' Allow Negative value
                        End Select
                    Else
                        ' now for Pl 
                        Select Case ClickColumn
                            Case 0, 1

                                sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.Type='PL' " _
                                                & " ORDER BY CAST(COA_Code as NUMERIC) "

                                If ClickColumn = 0 Then
                                    sLookUpField = "Account"
                                Else
                                    sLookUpField = "Description"
                                End If

                                dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                            Case 4, 5
                                dgResult.AddNumberBox(False, 13, 0)
                            Case Else
                                dgResult.AddNumberBox(True) ' Allow Negative value
                        End Select
                    End If

                ' These six types share the level-one list used for acquisition goodwill. They
                ' have no non-negative column, so every column other than 0 and 1 accepts
                ' negatives.
                Case "W_DisposalGainLoss", "W_PiecemealDisposalGainLoss", "W_MinorityInterestDisposal", _
                     "W_PiecemealAcquisitionGoodwill", "W_ComputationMIPnLForPMAcqTB", "W_DisposalGainLoss_SubsiToAss"

                    Select Case ClickColumn
                        Case 0, 1

                            sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.COA_LevelOne_Code IN ('50','51','52','55','56') " _
                                          & " ORDER BY CAST(COA_Code as NUMERIC) "

                            If ClickColumn = 0 Then
                                sLookUpField = "Account"
                            Else
                                sLookUpField = "Description"
                            End If

                            dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                        Case Else
                            dgResult.AddNumberBox(True) ' Allow Negative value
                    End Select


                ' Same choice of BS or PL accounts as the forex reserve case, but with wider
                ' amount ranges. With MIExchange True, columns 3 to 5 are non-negative. With it
                ' False, columns 5 to 8 are non-negative.
                Case "W_ComputationMIExchangeReservePMAcqTB"

                    If MIExchange Then

                        Select Case ClickColumn
                            Case 0, 1

                                sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.Type='BS' AND M_COA_LevelOne.COA_LevelOne_Code IN ('50','51','52','55','56') " _
                                                & " ORDER BY CAST(COA_Code as NUMERIC) "

                                If ClickColumn = 0 Then
                                    sLookUpField = "Account"
                                Else
                                    sLookUpField = "Description"
                                End If

                                dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                            Case 3, 4, 5
                                dgResult.AddNumberBox(False, 13, 0)
                            Case Else
                                dgResult.AddNumberBox(True) ' Allow Negative value
                        End Select
                    Else
                        Select Case ClickColumn
                            Case 0, 1

                                sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.Type='PL' " _
                                            & " ORDER BY CAST(COA_Code as NUMERIC) "

                                If ClickColumn = 0 Then
                                    sLookUpField = "Account"
                                Else
                                    sLookUpField = "Description"
                                End If

                                dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                            Case 5, 6, 7, 8
                                dgResult.AddNumberBox(False, 13, 0)
                            Case Else
                                dgResult.AddNumberBox(True) ' Allow Negative value
                        End Select
                    End If

                ' The reverse of the other filters: every account of the group is offered except
                ' those under level-one codes 50 and 52.
                Case "W_PiecemealAssociatedDisposal"
                    Select Case ClickColumn
                        Case 0, 1

                            sCondition1 = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.COA_LevelOne_Code NOT IN ('50', '52') " _
                                          & " ORDER BY CAST(COA_Code as NUMERIC) "

                            If ClickColumn = 0 Then
                                sLookUpField = "Account"
                            Else
                                sLookUpField = "Description"
                            End If

                            dgResult.AddLookupData(dgResult.Columns(ClickColumn).Tag, clsConnection.strConnection, sSQLstring, sCondition1, sLookUpField, "", "ObreRix", "M_COA_LevelFour", True)

                        Case Else
                            dgResult.AddNumberBox(True) ' Allow Negative value
                    End Select
            End Select

        Catch ex As Exception
            ' Errors from building the lookup or number box go to the shared handler. Nothing is
            ' returned, so the caller cannot tell whether an editor was attached.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
