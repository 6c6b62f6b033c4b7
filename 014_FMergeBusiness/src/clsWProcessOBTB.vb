' Supports the opening and pre-acquisition trial balance import screens. It sets up the entity and
' period lookups and the detail grid, checks the inputs before an import, and finds or deletes
' trial balance rows already imported for an entity and period. Lookups are set up by giving an
' FMerge_LookUp a connection string, a query, a where clause and a return value. Other queries are
' built as strings with single quotes doubled and run through clsConnection.gf_ExecuteDataset.
' Company, year and period come from gCompanyCode, gCurrentYear and gCurrentPeriod. Most functions
' catch exceptions and report them through their result instead of raising them.
Imports System
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports System.Text


Partial Public Class clsWProcessOBTB
    Private clsCOA_LevelFour As New clsCOA_LevelFour
    Private pclsWProcessTB As New clsWProcessTB

    ''' <summary>
    ''' Set only by gf_OpeningTrialBalanceExits, and only when the pre-acquisition box is checked
    ''' and a matching row is found. Otherwise it keeps whatever value it held before.
    ''' </summary>
    Public sPrevReqMonth As String

    ''' <summary>
    ''' These format strings are read from globalModule once, when the instance is created, so later
    ''' changes to the global values are not seen here.
    ''' </summary>
    Public FinmergeDecimalFormat As String = globalModule.FinmergeDecimalFormat
    Public FinmergeIntegerFormat As String = globalModule.FinmergeIntegerFormat
    Public FinmergeExRateDecimalFormat As String = globalModule.FinmergeExRateDecimalFormat
    Dim dtTBSegment As New DataTable
    Public dtTBOCI As New DataTable
    Dim dtTBSegmentYTD As New DataTable

#Region "Common Function"

    ''' <summary>
    ''' Each control argument may be Nothing, and its setup is then skipped, so one screen can ask
    ''' for only the parts it shows. When lblExchangeDiff is given, lblExchangeDiff1 must be given
    ''' too, because both are filled from the same row.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblExchangeDiff As Label, _
                                ByRef lblExchangeDiff1 As Label, _
                                ByRef FormName As String) As Boolean

        Dim strQuery As String
        Dim dsData As DataSet
        Dim dtTemp As DataTable

        If Not cboEntity Is Nothing Then
            With cboEntity
                ' The import opening balance screen lists entities of any type except 4 and 6.
                ' Every other screen lists only types 1, 2 and 5. The DISTINCT matters because an
                ' entity can have several history rows.
                If FormName = "Import Opening Balance" Then
                    .ConnectionString = clsConnection.strConnection

                    .SetQuerry = "SELECT DISTINCT A.Fin_Entity_Main_Code, A.Description FROM M_Entity_Main A WITH (NOLOCK) " _
                        & "INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " _
                        & "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"

                    ' Doubling single quotes in gCompanyCode keeps a quote in the value from
                    ' ending the SQL string literal early. The same pattern is used on every value
                    ' built into a query in this class.
                    .WhereClause = "WHERE Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND B.EntityTypeCode NOT IN (4,6)"
                    .OrderBy = "ORDER BY Description"
                    .ReturnValue = "Description"
                Else
                    .ConnectionString = clsConnection.strConnection

                    .SetQuerry = "SELECT DISTINCT A.Fin_Entity_Main_Code, A.Description FROM M_Entity_Main A WITH (NOLOCK) " _
                        & "INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " _
                        & "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                    .WhereClause = "WHERE Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND B.EntityTypeCode IN (1,2, 5)"
                    .OrderBy = "ORDER BY Description"
                    .ReturnValue = "Description"

                End If
                
            End With
        End If

        If Not cboPeriod Is Nothing Then
            With cboPeriod
                .ConnectionString = clsConnection.strConnection
                ' The join to M_Year limits periods to the current fiscal year. Both tables are
                ' filtered on the company code because the join key alone does not tie the year to
                ' the company. No ORDER BY is set, so the database decides the row order.
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) " _
                    & "INNER JOIN M_Year WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "

                 .WhereClause = "Where M_Period.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND M_Year.GroupCode='" & Replace(gCompanyCode, "'", "''") & "'" _
                    & " AND M_Year.FiscalYear='" & Replace(gCurrentYear, "'", "''") & "'"


                .ReturnValue = "FiscalPeriod"
            End With
            ' Preselects the current period by its text, which must match a FiscalPeriod value for
            ' the lookup to show it.
            cboPeriod.Text = gCurrentPeriod

        End If


        If Not dgDetailEntry Is Nothing Then

            ' Columns are inserted at fixed positions 0 to 8, and the Tag holds the database field
            ' a column maps to. The hidden Date column carries Trx_Date without being shown.
            dgDetailEntry.Columns.Insert(0, New FMerge_DataGridViewEntry.CalendarColumn)
            dgDetailEntry.Columns(0).HeaderText = "Date"
            dgDetailEntry.Columns(0).Tag = "Trx_Date"
            dgDetailEntry.Columns(0).Visible = False

            dgDetailEntry.Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
            dgDetailEntry.Columns(1).HeaderText = "Account Code"
            dgDetailEntry.Columns(1).Tag = "Fin_COA_Code"
            ' Widths come from header text lengths, and some use a different column's header. Here
            ' the length of "Date" (4) times 60 gives 240.
            dgDetailEntry.Columns(1).Width = Len(dgDetailEntry.Columns(0).HeaderText) * 60

            dgDetailEntry.Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn())
            dgDetailEntry.Columns(2).HeaderText = "Description"
            dgDetailEntry.Columns(2).Tag = "Fin_COA_Code"
            ' The length of "Account Code" (12) times 45 gives this column a width of 540.
            dgDetailEntry.Columns(2).Width = Len(dgDetailEntry.Columns(1).HeaderText) * 45

            dgDetailEntry.Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            dgDetailEntry.Columns(3).HeaderText = "TB Debit"
            ' The length of "TB Debit" (8) times 28 gives 224. Columns 4 to 7 also measure this
            ' header, giving 8×24=192, 8×16=128 and 8×12=96.
            dgDetailEntry.Columns(3).Width = Len(dgDetailEntry.Columns(3).HeaderText) * 28

            dgDetailEntry.Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            dgDetailEntry.Columns(4).HeaderText = "TB Credit"
            dgDetailEntry.Columns(4).Width = Len(dgDetailEntry.Columns(3).HeaderText) * 24

            dgDetailEntry.Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            dgDetailEntry.Columns(5).HeaderText = "Exchange Rate "
            dgDetailEntry.Columns(5).Width = Len(dgDetailEntry.Columns(3).HeaderText) * 16

            dgDetailEntry.Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            dgDetailEntry.Columns(6).HeaderText = "Debit"
            dgDetailEntry.Columns(6).Width = Len(dgDetailEntry.Columns(3).HeaderText) * 12
            ' The converted Debit and Credit columns are read-only, so users can only type into TB
            ' Debit, TB Credit and Exchange Rate.
            dgDetailEntry.Columns(6).ReadOnly = True

            dgDetailEntry.Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
            dgDetailEntry.Columns(7).HeaderText = "Credit"
            dgDetailEntry.Columns(7).Width = Len(dgDetailEntry.Columns(3).HeaderText) * 12
            dgDetailEntry.Columns(7).ReadOnly = True

            ' Hidden text column for the import type. It is kept with each row but never shown.
            dgDetailEntry.Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
            dgDetailEntry.Columns(8).HeaderText = "ImportType"
            dgDetailEntry.Columns(8).Visible = False
        End If

        'bind exchange difference
        If Not lblExchangeDiff Is Nothing Then
            ' The group profile's ExDifference field names the exchange difference account. The
            ' join turns it into the account's code and description from M_COA_LevelFour.
            strQuery = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description FROM M_GroupProfile WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                       "M_GroupProfile.ExDifference = M_COA_LevelFour.Fin_COA_Code AND M_GroupProfile.GroupCode = M_COA_LevelFour.GroupCode " & _
                       "WHERE M_GroupProfile.GroupCode='" & Replace(gCompanyCode, "'", "''") & _
                       "' AND M_COA_LevelFour.GroupCode='" & Replace(gCompanyCode, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(strQuery)
            dtTemp = dsData.Tables(0)
            ' If the group profile has no exchange difference account, both labels keep their
            ' earlier text.
            If dtTemp.Rows.Count > 0 Then
                lblExchangeDiff.Text = dtTemp.Rows(0).Item("COA_Code")
                lblExchangeDiff1.Text = dtTemp.Rows(0).Item("Description")
            End If
        End If

    End Function



    ''' <summary>
    ''' Runs every check instead of stopping at the first failure, so each bad field gets its own
    ''' error marker in one pass. Missing group profile accounts are shown as warning message boxes
    ''' instead. An sType that is not handled returns True. An exception ends the checks early, and
    ''' the function returns the result reached up to that point.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByVal cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef sType As String, ByVal txtCurRate As DrateTix.FMerge_NumberBox) As Boolean

        Try

            ' Removes markers left by an earlier run, so only the current failures are shown.
            ErrorProvider.Clear()
            gf_Validate = True

            Select Case sType

                Case "ImportTB"

                    ' An import needs the group to have profit and loss, retained earnings, misc,
                    ' exchange difference and opening misc accounts set up. Each one that is
                    ' missing raises its own warning.
                    If clsExtended.gf_DetermineIsProfitAndLossExists() = False Then
                        gclsError.gf_ErrorHandler("ProfitAndLossBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        gf_Validate = False
                    End If

                    If clsExtended.gf_DetermineRetainEarningExists = False Then
                        gclsError.gf_ErrorHandler("RetainedEarningBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        gf_Validate = False
                    End If

                    If clsExtended.gf_DetermineMiscAccExists = False Then
                        gclsError.gf_ErrorHandler("MiscAccCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        gf_Validate = False
                    End If

                    If clsExtended.gf_DetermineExDifferenceExists = False Then
                        gclsError.gf_ErrorHandler("ExDifferenceCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        gf_Validate = False
                    End If

                    If clsExtended.gf_DetermineOpeningMiscAccExists = False Then
                        gclsError.gf_ErrorHandler("MiscAccCodeOpenBlank", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        gf_Validate = False
                    End If

                    If cboPeriod.Text = "" Then
                        ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("PeriodBlank"))
                        gf_Validate = False
                    End If

                    If cboEntity.Text = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                        gf_Validate = False
                    End If

                    ' Reads the Fin_Entity_Main_Code column of the selected lookup row. A value of
                    ' 0 means the typed text matched no entity, even when the text is not blank.
                    If cboEntity.Text("Fin_Entity_Main_Code") = 0 Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("EnityNotFound"))
                        gf_Validate = False
                    End If

                    If txtLocation.Text = "" Then
                        ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("InvalidFile"))
                        gf_Validate = False
                    End If

                    ' OrElse skips CDbl when the text is not numeric, so conversion never fails
                    ' here. The rate must be strictly positive: "0" and "-1" fail, "1.25" passes.
                    If Not IsNumeric(txtCurRate.Text) OrElse Not CDbl(txtCurRate.Text) > 0 Then
                        ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                        gf_Validate = False
                    End If

                ' Deleting pre-acquisition data only needs an entity, so none of the import checks
                ' apply.
                Case "DeletePreAcq"

                    If cboEntity.Text = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rbtnDeletePreAcq"))
                        gf_Validate = False
                    End If

            End Select

        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Checks only the entity, using the same blank and not-found rules as the import case above.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboSelection As DrateTix.FMerge_LookUp) As Boolean

        Try

            ErrorProvider.Clear()
            gf_Validate = True


            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                gf_Validate = False
            End If

            If cboEntity.Text("Fin_Entity_Main_Code") = 0 Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("EnityNotFound"))
                gf_Validate = False
            End If

        Catch ex As Exception
        End Try

    End Function

#End Region

#Region "Additional/Disposal"


    ''' <summary>
    ''' Points cboEntityInvestInfo at the entity's investing-company transactions. Each row shows
    ''' its date and a "percent / shares" text, and that text is the lookup's return value.
    ''' </summary>
    Public Function gf_RetrieveEntityHistoryInfo(ByRef sEntityCode As String, _
                                                 ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp, _
                                                 Optional ByRef blnIsDisposal As Boolean = False) As Boolean

        Try
            gf_RetrieveEntityHistoryInfo = True

            Dim dsEnttyHist As New DataSet

            With cboEntityInvestInfo
                .ConnectionString = clsConnection.strConnection
                ' The percentage divides the shares bought in a transaction by all shares issued
                ' on or before that transaction's date, times 100, and keeps the first 8
                ' characters. For example, 250 shares against 1000 issued gives 25 percent,
                ' followed by '% /250'. Converting both dates to style 106 text and back drops the
                ' time of day, so shares issued on the same day are counted.
                .SetQuerry = "SELECT InvestingCompanyCode, " _
                    & "CONVERT(char(12),TrxDate, 106) AS TrxDate, " _
                    & "       SUBSTRING(CAST((ISNULL(NoofSharePurchased,0)/ ISNULL((SELECT ISNULL(SUM(ISNULL(TotalShareIssued,0)),0) " _
                    & "          FROM M_Entity_TotalShareIssued B WITH (NOLOCK) " _
                    & "          WHERE B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code AND " _
                    & "                CONVERT(DATETIME, CONVERT(char(25), B.TrxDate, 106)) <= " _
                    & "                CONVERT(DATETIME, CONVERT(char(25), A.TrxDate, 106))),0))*100 AS NVarchar),1,8) + '% /' + CAST(NoOfSharePurchased AS Nvarchar) AS Percentage" _
                    & " FROM Trx_Investing_Company A WITH (NOLOCK) "


                .WhereClause = "WHERE Fin_Entity_Main_Code=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) "

                ' For disposals only rows with a negative share count are listed, meaning shares
                ' that left the holding.
                If blnIsDisposal = True Then
                    .WhereClause = .WhereClause & "AND ISNULL(NoOfSharePurchased,0) < 0"
                End If


                .ReturnValue = "Percentage" 'return value is usefull when defining in cbo properties

            End With
        Catch ex As Exception
            gf_RetrieveEntityHistoryInfo = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when an 'AddAcq' pre-acquisition import already exists for this entity, the
    ''' selected investing transaction and the period that contains dtDate. It uses the same filters
    ''' as gf_ClearDuplicateAdditional, so a caller can check first and then clear the rows before
    ''' importing again.
    ''' </summary>
    Public Function gf_CheckIsPreAcqAdditionalExits(ByRef sEntityCode As String, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, ByVal dtDate As DateTimePicker, _
                                          ByVal cboEntityInvestInfo As DrateTix.FMerge_LookUp) As Boolean

        Dim dsPreAcqTB As DataSet
        Dim dtTBJV As System.Data.DataTable
        Dim strQuery As String
        Dim sPeriod As String
        Dim sEntityHistory As String

        Try
            gf_CheckIsPreAcqAdditionalExits = False

            ' SubGroupCode null or 0 limits the search to entity-level rows. The period code from
            ' gf_Period is added to the query without quotes, as a number.
            strQuery = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND  " _
            & "     ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " _
            & "      ISNULL(SubGroupCode,0)=0 AND PreAcqType='AddAcq' AND " _
            & "      EntityHistoryCode='" & Replace(cboEntityInvestInfo.Text("InvestingCompanyCode"), "'", "''") & "' AND " _
            & "      Fin_Period_Code=" & clsExtended.gf_Period(dtDate.Value) & " "

            dsPreAcqTB = clsConnection.gf_ExecuteDataset(strQuery)
            With dsPreAcqTB

                ' If no table comes back, the result stays False from the start of the function.
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        gf_CheckIsPreAcqAdditionalExits = True
                    Else : gf_CheckIsPreAcqAdditionalExits = False
                    End If
                End If
            End With

        Catch ex As Exception
            gf_CheckIsPreAcqAdditionalExits = False
        End Try

    End Function


    ''' <summary>
    ''' Deletes exactly the rows gf_CheckIsPreAcqAdditionalExits would find, clearing an earlier
    ''' additional acquisition import for the same transaction and period.
    ''' </summary>
    Public Function gf_ClearDuplicateAdditional(ByRef sEntityCode As String, ByVal cboEntityInvestInfo As DrateTix.FMerge_LookUp, _
                                                ByVal dtDate As DateTimePicker) As Boolean

        Dim dsPreAcqTB As DataSet
        Dim strQuery As String

        Try
            gf_ClearDuplicateAdditional = True

            strQuery = "DELETE FROM Trx_PreAcq_TBImport WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND  " _
            & "      ISNULL(EntityCode,0) = ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " _
            & "       ISNULL(SubGroupCode,0)=0 AND PreAcqType='AddAcq' AND " _
            & "      EntityHistoryCode='" & Replace(cboEntityInvestInfo.Text("InvestingCompanyCode"), "'", "''") & "' AND " _
            & "       Fin_Period_Code=" & clsExtended.gf_Period(dtDate.Value) & " "

            ' The delete runs through the dataset call and its result is not used. The function
            ' reports only whether an exception happened.
            dsPreAcqTB = clsConnection.gf_ExecuteDataset(strQuery)

        Catch ex As Exception
            gf_ClearDuplicateAdditional = False
        End Try

    End Function


    ''' <summary>
    ''' For a new acquisition with pre-acquisition import checked, this looks for an opening trial
    ''' balance in Trx_TBImport at the period gf_retrieveMaxPeriod returns for pf_getMinYear. In
    ''' every other case, any pre-acquisition row for the entity counts, whatever its period or
    ''' type.
    ''' </summary>
    Public Function gf_CheckIsPreAcqOrOpeningTBExits(ByRef sEntityCode As String, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, ByVal dtDate As DateTimePicker, _
                                                     ByVal rbtnNewAcq As System.Windows.Forms.RadioButton) As Boolean

        Dim dsPreAcqTB As DataSet
        Dim dtTBJV As System.Data.DataTable
        Dim strQuery As String
        Dim sPeriod As String
        Dim strSql As String

        Try

            If chkImportPreAcq.Checked = True And rbtnNewAcq.Checked = True Then

                strQuery = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " _
                & "     ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " _
                & "      ISNULL(SubGroupCode,0)=0 AND Fin_Period_Code ='" & Replace(clsExtended.gf_retrieveMaxPeriod(pf_getMinYear), "'", "''") & "'"

            Else

                strQuery = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND  " _
                & "     ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " _
                & "      ISNULL(SubGroupCode,0)=0 "

            End If

            dsPreAcqTB = clsConnection.gf_ExecuteDataset(strQuery)
            With dsPreAcqTB

                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            gf_CheckIsPreAcqOrOpeningTBExits = True
                        Else : gf_CheckIsPreAcqOrOpeningTBExits = False
                        End If

                    End With

                End If
            End With

        Catch ex As Exception
            gf_CheckIsPreAcqOrOpeningTBExits = False
        End Try

    End Function

    ''' <summary>
    ''' No return type is declared, so the result is an Object that holds a Boolean. Pre-acquisition
    ''' mode matches rows by their exact date. Opening mode matches by period code.
    ''' </summary>
    Public Function gf_OpeningTrialBalanceExits(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                                ByVal dtDate As DateTimePicker)

        Dim dsPreAcqTB As DataSet
        Dim strSql As String = ""
        Dim sPeriod As String = ""

        Try
            sPeriod = ""
            ' Pre-acquisition mode takes the period from the chosen date. Opening mode takes the
            ' period from gf_retrieveMaxPeriod for pf_getMinYear.
            If chkImportPreAcq.Checked = True Then
                sPeriod = clsExtended.gf_Period(dtDate.Value)
            Else
                sPeriod = clsExtended.gf_retrieveMaxPeriod(pf_getMinYear)
            End If

            ' When no period can be found, the result is True, the same as when data exists.
            If Not sPeriod = "" Then

                If chkImportPreAcq.Checked = True Then

                    ' The date is formatted as MM/dd/yyyy with the invariant culture to match SQL
                    ' Server style 101. This keeps the comparison the same under any regional
                    ' setting. Only 'NewAcq' rows count here.
                    strSql = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " _
                    & "       ISNULL(EntityCode,0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) AND" _
                    & " ISNULL(SubGroupCode,0)=0 AND " _
                    & "       CONVERT(char(10), Trx_Date, 101)='" & dtDate.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AND PreAcqType='NewAcq'"

                Else

                    strSql = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " _
                    & "       ISNULL(EntityCode,0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) AND " _
                    & "       ISNULL(SubGroupCode,0)=0 AND Fin_Period_Code ='" & Replace(sPeriod, "'", "''") & "'"


                End If

                dsPreAcqTB = clsConnection.gf_ExecuteDataset(strSql)

                ' Assumes the query returns at least one table. Any failure here goes to the catch
                ' below.
                If dsPreAcqTB.Tables(0).Rows.Count > 0 Then

                    If chkImportPreAcq.Checked = True Then
                        ' Saves the period code of the first matching row for later use by callers
                        ' through sPrevReqMonth.
                        sPrevReqMonth = dsPreAcqTB.Tables(0).Rows(0).Item("Fin_Period_Code")
                    End If

                    gf_OpeningTrialBalanceExits = True
                Else
                    gf_OpeningTrialBalanceExits = False
                End If
            Else
                gf_OpeningTrialBalanceExits = True
            End If

        Catch ex As Exception
            ' On error the result is True, the same as when data exists, and the exception is
            ' passed to gclsError.
            gf_OpeningTrialBalanceExits = True
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
