' Handles investing-company share transactions: it checks form input against the database, fills
' the summary and entry grids, sets up the entity lookups, and inserts, updates or deletes records
' along with an audit-trail entry. Screen controls are passed in by reference. The methods read
' values from them and mark problems through an ErrorProvider. SQL is sent either as built text
' through clsConnection.gf_ExecuteDataset or as stored procedure names through
' gf_ExecuteStoredProcedure. The full validation overload runs the field checks first, then the
' share-issue, year-lock and period-lock checks, and stops at the first failure. Save and delete
' both read the stored row through the private gf_RetrieveRecord to build audit text, write the
' audit entry, and only then call the stored procedure.
Imports DrateTix
Imports FMerge_Control


''' <summary>
''' Builds on clsData. The overloads that take controls, codes and type strings do the actual work,
''' and the parameterless overrides sit alongside them.
''' </summary>
Public Class clsTrxEntity
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Doubles each single quote so that a value placed inside a quoted SQL literal ends at the
    ''' closing quote the caller adds. For example, A'B becomes A''B.
    ''' </summary>
    Private Shared Function lf_SqlQuote(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Validation Process
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="txtNoofShare"></param>
    ''' <param name="cboEntity"></param>
    ''' <param name="sEntityHistoryCode"></param>
    ''' <param name="cboInvestingCompanyName"></param>
    ''' <param name="dtpTrxDate"></param>
    ''' <param name="txtEntityAssociateCost"></param>
    ''' <param name="txtExchangeRate"></param>
    ''' <param name="txtTotalInvestmentCost"></param>
    ''' <returns></returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtTotalShare As DrateTix.FMerge_NumberBox, _
                                ByRef txtNoofShare As DrateTix.FMerge_NumberBox, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef sEntityHistoryCode As String, _
                                ByRef cboInvestingCompanyName As DrateTix.FMerge_LookUp, _
                                ByRef dtpTrxDate As Windows.Forms.DateTimePicker, _
                                ByRef txtEntityAssociateCost As DrateTix.FMerge_NumberBox, _
                                ByRef txtExchangeRate As DrateTix.FMerge_NumberBox, _
                                ByRef txtTotalInvestmentCost As DrateTix.FMerge_NumberBox, ByRef chkShareAllowZero As CheckBox, ByRef chkCOIAllowZero As CheckBox) As Boolean

        ' The checks run in a fixed order, and Exit Try leaves at the first failure, so each call
        ' marks at most one control. gf_Validate already holds False at that point. The True at
        ' the end is reached only when no check exited early.
        Try
            ' Removes marks left by an earlier attempt so that only the current failure is shown.
            ErrorProvider.Clear()
            gf_Validate = True

            'INVESTING ENTITY CANNOT BE BLANK
            If cboEntity.Text.Trim = "" Then
                ' The text is trimmed first, so a lookup holding only spaces counts as blank.
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                Exit Try
            End If

            'INVESTING ENTITY CANNOT BE BLANK
            If cboInvestingCompanyName.Text.Trim = "" Then
                ErrorProvider.SetError(cboInvestingCompanyName, clsError.resourcesError.GetString("InvalidcboInvestingCo"))
                gf_Validate = False
                Exit Try
            End If

            'CANNOT SAVE IF TOTAL SHARE EQUALS TO 0
            If txtTotalShare.Text.Trim = 0 Then
                ' The trimmed text is compared with the number 0, so VB converts it to a number
                ' first. "0" and "0.00" both count as zero. Text that is not numeric, blank
                ' included, raises a conversion error that the Catch turns into a False result.
                ErrorProvider.SetError(txtTotalShare, clsError.resourcesError.GetString("InvalidTotalShare"))
                gf_Validate = False
                Exit Try
            End If

            'CANNOT SAVE IF EXCHANGE RATE IS 0 OR LESS
            If txtExchangeRate.Text.Trim <= 0 Then
                ' Uses the same numeric conversion as the total-share check, so negative rates
                ' such as "-1.5" fail as well. Unlike the earlier checks, this one also moves
                ' focus to the failing box.
                ErrorProvider.SetError(txtExchangeRate, clsError.resourcesError.GetString("InvalidCostExchangeRate"))
                txtExchangeRate.Focus()
                gf_Validate = False
                Exit Try
            End If

            ' When the share allow-zero box is ticked, this check is skipped entirely. When it is
            ' clear, a zero result from IsDBNumberNull for the share box fails.
            If chkShareAllowZero.Checked = False Then
                If clsExtended.IsDBNumberNull(txtNoofShare.Text) = 0 Then
                    ErrorProvider.SetError(txtNoofShare, clsError.resourcesError.GetString("InvalidtxtNoofShare"))
                    gf_Validate = False
                    Exit Try
                End If
            End If

            ' One checkbox covers both cost boxes. The entity associate cost is checked before the
            ' total investment cost, so only the first zero one is marked.
            If chkCOIAllowZero.Checked = False Then
                If clsExtended.IsDBNumberNull(txtEntityAssociateCost.Text) = 0 Then
                    ErrorProvider.SetError(txtEntityAssociateCost, clsError.resourcesError.GetString("InvalidtxtEntityAssociateCost"))
                    gf_Validate = False
                    Exit Try
                End If

                If clsExtended.IsDBNumberNull(txtTotalInvestmentCost.Text) = 0 Then
                    ErrorProvider.SetError(txtTotalInvestmentCost, clsError.resourcesError.GetString("InvalidTotalInvestmentCost"))
                    txtTotalInvestmentCost.Focus()
                    gf_Validate = False
                    Exit Try
                End If
            End If

            ' Compares the Fin_Entity_Main_Code taken from both lookups. An entity matching its
            ' own investing company is rejected, and the investing company lookup is marked.
            If cboEntity.Text("Fin_Entity_Main_Code") = cboInvestingCompanyName.Text("Fin_Entity_Main_Code") Then
                ErrorProvider.SetError(cboInvestingCompanyName, clsError.resourcesError.GetString("EntityInvEntitySame"))
                cboInvestingCompanyName.Focus()
                gf_Validate = False
                Exit Try
            End If

            'Check No of share Investment is lesser than total number of share
            If gf_Validate(ErrorProvider, txtNoofShare, cboEntity, sEntityHistoryCode, dtpTrxDate, "InsertUpdate") = False Then
                ' The six-argument call above is the share-issue overload, not this function's own
                ' result variable. Passing "InsertUpdate" makes it send @bIsDelete as False.
                gf_Validate = False
                Exit Try
            End If

            ' Reached only after the share-issue check passed, so a failing lock check here never
            ' hides an earlier field error.
            If gf_ValidateYearLock(ErrorProvider, dtpTrxDate, False) = False Then
                gf_Validate = False
                Exit Try
            End If

            'Check if Year is lock
            If gf_ValidateRecord(ErrorProvider, sEntityHistoryCode, False, dtpTrxDate) = False Then
                ' gf_ValidateRecord looks up the period of the record as already stored, not the
                ' date now in the picker. For a new record the code is empty, and that call
                ' returns True.
                gf_Validate = False
                Exit Try
            End If

            gf_Validate = True

        Catch ex As Exception
            ' Any exception, such as a failed numeric conversion above, ends validation as a
            ' failure after gf_ErrorHandler is called.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Validate the user key in insert into Issued Share
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="txtNoofShare"></param>
    ''' <param name="cboEntity"></param>
    ''' <param name="sEntityHistoryCode"></param>
    ''' <returns></returns>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtNoofShare As DrateTix.FMerge_NumberBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sEntityHistoryCode As String, ByRef dtpTrxDate As Windows.Forms.DateTimePicker, ByRef sType As String) As Boolean
        ' Asks a stored procedure whether the share amount fits the shares issued to the entity at
        ' the transaction date. The output @bResult comes back True when it does not fit. In that
        ' case the share box is marked and False is returned.
        Dim paramFinEntityMainCode As SqlClient.SqlParameter
        Dim paramCheckFromShareIssued As SqlClient.SqlParameter
        Dim paramFinEntityTotalShared As SqlClient.SqlParameter
        Dim paramFinInvestingCompanyCode As SqlClient.SqlParameter
        Dim paramIsDelete As SqlClient.SqlParameter
        Dim paramTrxDate As SqlClient.SqlParameter
        Dim paramTransAmt As SqlClient.SqlParameter
        Dim paramValidated As SqlClient.SqlParameter
        Dim sSQLCmd As String

        Try
            gf_Validate = True
            ' Holds a stored procedure name, not SQL text. gf_ExecuteStoredProcedure receives it
            ' together with the parameter objects.
            sSQLCmd = "Finproc_SharesIssued_Investment_Validation"

            paramFinEntityMainCode = New SqlClient.SqlParameter("@FinEntityMainCode", SqlDbType.VarChar, 50)
            paramCheckFromShareIssued = New SqlClient.SqlParameter("@bCheckFromShareIssued", SqlDbType.Bit)
            paramFinEntityTotalShared = New SqlClient.SqlParameter("@FinEntityTotalShared", SqlDbType.VarChar, 50)
            paramFinInvestingCompanyCode = New SqlClient.SqlParameter("@FinInvestingCompanyCode", SqlDbType.VarChar, 50)
            paramIsDelete = New SqlClient.SqlParameter("@bIsDelete", SqlDbType.Bit)
            paramTrxDate = New SqlClient.SqlParameter("@TransTrxDate", SqlDbType.NVarChar, 50)
            paramTransAmt = New SqlClient.SqlParameter("@TransAmt", SqlDbType.Float)
            paramValidated = New SqlClient.SqlParameter("@bResult", SqlDbType.Bit)

            paramFinEntityMainCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' The Bit parameters are given the strings "False" and "True", which the provider
            ' converts when the command runs. This caller always sends @bCheckFromShareIssued as
            ' False and @FinEntityTotalShared as empty text.
            paramCheckFromShareIssued.Value = "False"
            paramFinEntityTotalShared.Value = ""

            ' The record code goes in @FinInvestingCompanyCode. For a new record it is an empty
            ' string.
            paramFinInvestingCompanyCode.Value = sEntityHistoryCode
            ' Only the exact string "Delete" sets the delete flag. "InsertUpdate" or any other
            ' value sends False.
            If sType = "Delete" Then paramIsDelete.Value = "True" Else paramIsDelete.Value = "False"
            ' The date is sent as text in dd MMM yyyy form, using the current culture for the
            ' month name.
            paramTrxDate.Value = Format(dtpTrxDate.Value, "dd MMM yyyy")
            paramTransAmt.Value = clsExtended.IsDBNumberNull(txtNoofShare.Text)

            ' Marking the parameter as output lets its value be read back after the procedure
            ' returns.
            paramValidated.Direction = ParameterDirection.Output
            clsConnection.gf_ExecuteStoredProcedure(4, sSQLCmd, paramFinEntityMainCode, paramCheckFromShareIssued, paramFinEntityTotalShared, paramFinInvestingCompanyCode, paramIsDelete, paramTrxDate, paramTransAmt, paramValidated)

            ' A True result signals a violation. A False result leaves gf_Validate at the True set
            ' at the start.
            If paramValidated.Value = "True" Then
                ErrorProvider.SetError(txtNoofShare, clsError.resourcesError.GetString("InvalidItoSI"))
                gf_Validate = False
                Exit Try
            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String _
                                    , ByRef bIsDelete As Boolean, ByRef dtpTrxDate As Windows.Forms.DateTimePicker) As Boolean
        Dim sPeriod As String
        Dim dsPeriod As DataSet
        Dim dtPeriod As DataTable
        Dim sSQLCmd As String
        Dim sMessage As String

        Try
            ' Starts as passing. An empty code returns True at once, because no stored record has
            ' a period to check.
            gf_ValidateRecord = True

            If sFinCode = "" Then Exit Try
            ' Stays "0" when no period row matches, and is passed to the lock check unchanged.
            sPeriod = "0"
            dsPeriod = New DataSet
            ' Joins the stored transaction to its entity and to the period of the entity's group
            ' whose StartDate to EndDate range holds TrxDate. There is no ORDER BY, so if several
            ' periods match, the first row returned is used.
            sSQLCmd = "SELECT Fin_Period_Code " _
                        & "FROM Trx_Investing_Company WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " _
                        & "     Trx_Investing_Company.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " _
                        & "     INNER JOIN M_Period WITH (NOLOCK) ON Group_Code = GroupCode And TrxDate >= StartDate And TrxDate <= EndDate " _
                        & "WHERE InvestingCompanyCode = '" & lf_SqlQuote(sFinCode) & "'"

            dsPeriod = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dsPeriod
                If .Tables.Count > 0 Then
                    dtPeriod = .Tables(0)
                    If dtPeriod.Rows.Count > 0 Then
                        sPeriod = dtPeriod.Rows(0).Item("Fin_Period_Code")
                    End If
                End If
            End With

            sMessage = ""
            ' sMessage starts empty and is passed by reference. Whatever it holds after a failed
            ' lock check is shown against the date picker.
            If gf_ValidateYearLockRecord(sPeriod, bIsDelete, True, sMessage) = False Then
                ErrorProvider.SetError(dtpTrxDate, sMessage)
                gf_ValidateRecord = False
                Exit Try
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateRecord = False
        End Try
    End Function

    Public Overloads Function gf_Validate(ByRef sInvestingCompanyCode As String) As Boolean
        Dim iCountValidated As Integer

        Try
            ' Gates deletion of an investing-company record. Unlike gf_ValidateRecord, an empty
            ' code is treated as failing here.
            gf_Validate = True
            If sInvestingCompanyCode = "" Then gf_Validate = False : Exit Try

            iCountValidated = 0
            ' The private overload fills iCountValidated through ByRef. If it fails, this method
            ' returns False without showing the LevelThreeFour message.
            If gf_Validate(sInvestingCompanyCode, iCountValidated) = False Then Return False

            ' Any count above zero blocks the delete. For example, a count of 2 shows the message
            ' and returns False, while 0 leaves the result True.
            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_Validate = False : Exit Try
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    Private Overloads Function gf_Validate(ByRef sInvestingCompanyCode As String, ByRef iCountValidated As Integer) As Boolean
        Dim dsData As DataSet
        Dim paramInvestingCompanyCode As SqlClient.SqlParameter
        Dim paramGroupCode As SqlClient.SqlParameter
        Dim paramCountValidated As SqlClient.SqlParameter
        Dim sSQLCmd As String

        Try
            ' Counts, through a stored procedure, what blocks deletion of the given record within
            ' the current group. The count is returned through iCountValidated.
            gf_Validate = True
            dsData = New DataSet

            sSQLCmd = "Finproc_Trx_Investing_CompanyDeleteValidated"

            ' The code is declared as Int but assigned a string, so the conversion happens when
            ' the command runs. A non-numeric code fails there and lands in the Catch.
            paramInvestingCompanyCode = New SqlClient.SqlParameter("@InvestingCompanyCode", SqlDbType.Int)
            paramGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramCountValidated = New SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)

            paramInvestingCompanyCode.Value = sInvestingCompanyCode
            paramGroupCode.Value = GroupId
            paramCountValidated.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(4, sSQLCmd, paramInvestingCompanyCode, paramGroupCode, paramCountValidated)
            ' The output value is only available after the procedure has run, so this line must
            ' follow the execute call. It reaches the caller through the ByRef argument.
            iCountValidated = paramCountValidated.Value

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Initialized the form label and properties
    ''' </summary>
    ''' <param name="dgvSummary"></param>
    ''' <returns>Boolean</returns>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                     ByRef cboInvestingCompanyName As DrateTix.FMerge_LookUp) As Boolean

        Dim sSQLCmd As String
        Dim dsData As DataSet

        Try
            ' Loads every transaction of entities in the current group (gCompanyCode).
            ' M_Entity_Main is joined twice: B supplies the owning entity's description and C the
            ' investing entity's description. Rows are ordered by entity name, then date.
            sSQLCmd = "SELECT InvestingCompanyCode, B.Description, A.Fin_Entity_Main_Code, Investing_Company, " _
                    & "       C.Description AS [InvestingEntity], NoOfSharePurchased, TrxDate AS Date, " _
                    & "       EntityAssociateCost, ForexInvestmentCost " _
                    & "FROM Trx_Investing_Company A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " _
                    & "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " _
                    & "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Investing_Company = C.Fin_Entity_Main_Code " _
                    & "WHERE B.Group_Code = '" & lf_SqlQuote(gCompanyCode) & "' " _
                    & "ORDER BY B.Description, TrxDate"
            dsData = clsConnection.gf_ExecuteDataset(sSQLCmd)

            With dgvSummary.dgvData
                ' The grid columns are generated from the first table, so their names are the SQL
                ' column names and aliases. Any rename in the query must be matched in the Columns
                ' lines below.
                .DataSource = dsData.Tables(0)
                .Refresh()

                ' The key columns are hidden but stay bound, so a selected row still carries the
                ' record code and both entity codes.
                .Columns("InvestingCompanyCode").Visible = False
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Investing_Company").Visible = False
                .Columns("EntityAssociateCost").Visible = False

                .Columns("Description").HeaderText = "Entity"
                .Columns("Investing_Company").HeaderText = "Investing Company"
                .Columns("NoOfSharePurchased").HeaderText = "No Of Shares Acquired"
                .Columns("InvestingEntity").HeaderText = "Investing Entity"
                .Columns("Date").HeaderText = "Date"
                ' Shows the local-currency cost of acquisitions and disposals with the integer
                ' format, right-aligned.
                .Columns("ForexInvestmentCost").HeaderText = "COI Acq/Disp"

                .Columns("ForexInvestmentCost").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("ForexInvestmentCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                'SET THE WIDTH OF THE COLUMN
                .Columns("Description").Width = 180
                .Columns("Investing_Company").Width = 180
                .Columns("NoOfSharePurchased").Width = 150
                .Columns("Date").Width = 100
                .Columns("ForexInvestmentCost").Width = 100
                .RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.NotSet
            End With

            'SET THE FORMAT OF NO OF SHARE PURCHASED
            ' The share count column's default style carries the decimal format, so the rows
            ' already bound take it too. The cost columns use the integer format instead.
            dgvSummary.dgvData.Columns("NoOfSharePurchased").DefaultCellStyle.Format = FinmergeDecimalFormat

            ' Each lookup receives its query in parts (select, where clause, order). ReturnValue
            ' names Description as the value the lookup returns.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code = '" & lf_SqlQuote(gCompanyCode) & "' "
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' Unlike the other two lookups, this one lists only entities flagged IsGroup='True'.
            With cboInvestingCo
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code = '" & lf_SqlQuote(gCompanyCode) & "' AND IsGroup='True'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            ' Lists the whole group, the same set as cboEntity. That is why gf_Validate separately
            ' rejects choosing the same entity in both.
            With cboInvestingCompanyName
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description From M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code = '" & lf_SqlQuote(gCompanyCode) & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Initialized the form label and properties
    ''' </summary>
    ''' <param name="dgvSummary"></param>
    ''' <param name="cboEntity"></param>
    ''' <param name="cboGroup"></param>
    ''' <param name="sType"></param>
    ''' <param name="blnDisposed"></param>
    ''' <returns>Boolean</returns>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     Optional ByRef sType As String = "", Optional ByRef blnDisposed As Boolean = False, Optional ByRef blnIsGainLoss As Boolean = False) As Boolean

        Dim sSQLCmd As String
        Dim dsData As DataSet
        Dim checkboxColumn As DataGridViewCheckBoxColumn

        Try
            ' Loads only the transactions between the entity and the investing company chosen in
            ' the two lookups. Date is converted to text with style 106, so sorting that column
            ' sorts text. A missing local-currency cost shows as 0.
            sSQLCmd = "SELECT B.Description, InvestingCompanyCode, A.Fin_Entity_Main_Code, Investing_Company, " _
                    & "       C.Description AS [Investing Company], CONVERT(char(20), TrxDate, 106) AS Date, NoOfSharePurchased, EntityAssociateCost, " _
                    & "       InvestmentCostRate, ISNULL(ForexInvestmentCost,0) AS ForexInvestmentCost " _
                    & "FROM Trx_Investing_Company A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " _
                    & "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " _
                    & "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Investing_Company = C.Fin_Entity_Main_Code " _
                    & "WHERE B.Group_Code = '" & lf_SqlQuote(gCompanyCode) & "' AND " _
                    & "      A.Fin_Entity_Main_Code='" & lf_SqlQuote(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND " _
                    & "      Investing_Company='" & lf_SqlQuote(cboGroup.Text("Fin_Entity_Main_Code")) & "' "

            ' "investment" keeps purchases and "disposal" keeps disposals. Rows with zero shares
            ' satisfy both filters, and any other sType applies no share filter.
            If sType = "investment" Then
                sSQLCmd &= "AND NoOfSharePurchased >= 0"
            ElseIf sType = "disposal" Then
                sSQLCmd &= "AND NoOfSharePurchased <= 0"
            End If

            dsData = clsConnection.gf_ExecuteDataset(sSQLCmd)
            ' Removes every column, including the Select column added by an earlier call, before
            ' the grid is bound again.
            dgvSummary.Columns.Clear()


            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rewrites each exchange rate in the table through
                            ' gf_NumBoxFormatNumber before binding. The rate column gets no
                            ' DefaultCellStyle.Format below.
                            For iIndex As Integer = 0 To .Rows.Count - 1
                                With .Rows(iIndex)
                                    .Item("InvestmentCostRate") = clsExtend.gf_NumBoxFormatNumber(.Item("InvestmentCostRate"))
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            With dgvSummary
                .DataSource = dsData.Tables(0)
                .Refresh()

                .Columns("InvestingCompanyCode").Visible = False
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Investing_Company").Visible = False
                ' In this grid the cost of investment is shown, whereas the summary grid hides it.
                .Columns("EntityAssociateCost").Visible = True


                .Columns("Description").HeaderText = "Entity"
                .Columns("Description").ReadOnly = True
                .Columns("Description").Width = 160

                .Columns("Investing_Company").HeaderText = "Investing Company"
                .Columns("Investing_Company").ReadOnly = True
                .Columns("Investing_Company").Width = 160

                ' Header choice for the share column: not disposed gives "Purchased"; disposed
                ' with gain/loss gives "Disposed"; disposed without gain/loss gives "Purchased /
                ' (Disposed)".
                If blnDisposed = True Then
                    If blnIsGainLoss = True Then
                        .Columns("NoOfSharePurchased").HeaderText = "No Of Shares Disposed"
                    Else
                        .Columns("NoOfSharePurchased").HeaderText = "No Of Shares Purchased / (Disposed)"
                    End If

                Else
                    .Columns("NoOfSharePurchased").HeaderText = "No Of Shares Purchased"
                End If
                ' Here the share count uses the integer format, while the summary grid uses the
                ' decimal format.
                .Columns("NoOfSharePurchased").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("NoOfSharePurchased").ReadOnly = True
                .Columns("NoOfSharePurchased").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("NoOfSharePurchased").Width = 120

                .Columns("Date").HeaderText = "Date"
                .Columns("Date").Width = 130

                ' Uses the same three-way flag choice as the share header, applied to the cost
                ' column header.
                If blnDisposed = True Then
                    If blnIsGainLoss = True Then
                        .Columns("EntityAssociateCost").HeaderText = "Investment Cost of Shares Disposed"
                    Else
                        .Columns("EntityAssociateCost").HeaderText = "Investment Cost of Shares Purchased / (Disposed)"
                    End If
                Else
                    .Columns("EntityAssociateCost").HeaderText = "Cost of Investment"
                End If
                .Columns("EntityAssociateCost").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("EntityAssociateCost").ReadOnly = True
                .Columns("EntityAssociateCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("EntityAssociateCost").Width = 110

                .Columns("InvestmentCostRate").HeaderText = "Exchange Rate"
                .Columns("InvestmentCostRate").ReadOnly = True
                .Columns("InvestmentCostRate").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("InvestmentCostRate").Width = 110

                .Columns("ForexInvestmentCost").HeaderText = "COI (Local Currency)"
                .Columns("ForexInvestmentCost").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("ForexInvestmentCost").ReadOnly = True
                .Columns("ForexInvestmentCost").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("ForexInvestmentCost").Width = 110

                .RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.NotSet
            End With

            'ADD CHECKBOX COLUMN
            checkboxColumn = New DataGridViewCheckBoxColumn()
            checkboxColumn.HeaderText = "Select"
            checkboxColumn.Name = "Select"
            checkboxColumn.ThreeState = False
            checkboxColumn.ReadOnly = False
            checkboxColumn.Width = 60
            dgvSummary.Columns.Add(checkboxColumn)
            ' The grid as a whole must not be read-only, or the Select boxes could not be ticked.
            ' The bound columns stay read-only through their own settings.
            dgvSummary.ReadOnly = False
            ' Stops the grid from showing a blank new row at the bottom.
            dgvSummary.AllowUserToAddRows = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_DeleteRecord(ByRef sEntityHistoryCode As String, ByRef sFormName As String) As Boolean
        Dim paramInvestingCompanyCode As SqlClient.SqlParameter
        Dim sInvestingCompanyCode As String
        Dim sFinEntityMainCode As String
        Dim sDescription As String
        Dim sInvestingCompany As String
        Dim sTrxDate As String
        Dim sSQLCmd As String
        Dim dNoOfSharePurchased As Double
        Dim dForexInvestmentCost As Double

        Try
            ' An empty code leaves without deleting, and the result stays False.
            If sEntityHistoryCode = "" Then Exit Try

            sInvestingCompanyCode = ""
            sFinEntityMainCode = ""
            sDescription = ""
            sInvestingCompany = ""
            dNoOfSharePurchased = 0
            sTrxDate = ""
            dForexInvestmentCost = 0

            ' The Int parameter is created from the code string and is only used by the delete
            ' procedure at the end.
            paramInvestingCompanyCode = New SqlClient.SqlParameter("@InvestingCompanyCode", SqlDbType.Int)

            paramInvestingCompanyCode.Value = sEntityHistoryCode

            ' Reads the stored row so that its share count, date and cost can be written to the
            ' audit trail before the row is gone. The private overload fills the local variables
            ' by position.
            gf_RetrieveRecord(sEntityHistoryCode, sInvestingCompanyCode, sFinEntityMainCode, sDescription, sInvestingCompany, dNoOfSharePurchased, sTrxDate, dForexInvestmentCost)

            Dim sAuditDeatilShareNo, sAuditDeatilCostNo As String
            ' Formats the numbers for the audit text with the same FormatNumber call that save
            ' uses.
            sAuditDeatilShareNo = clsExtended.FormatNumber(dNoOfSharePurchased, False)
            sAuditDeatilCostNo = clsExtended.FormatNumber(dForexInvestmentCost, False)

            ' The audit entry is written first. The delete procedure runs only if that insert
            ' reports success.
            If clsExtended.gf_AuditTrialInsert(sFormName, sAuditDeatilShareNo, sTrxDate, sAuditDeatilCostNo, "", "", "", sInvestingCompany, sFinEntityMainCode, "", "", "", "", "", "Delete", False, "") = False Then
                gf_DeleteRecord = False
                Exit Try
            End If

            sSQLCmd = "Finproc_Trx_Entity_HistorySecDelete"
            clsConnection.gf_ExecuteStoredProcedure(4, sSQLCmd, paramInvestingCompanyCode)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sFinEntityMainCode As String, _
                                       ByRef sDescription As String, ByRef sInvestingCompanyCode As String, _
                                       ByRef sInvestingCompany As String, ByRef numNoOfSharePurchased As Double, ByRef sTrxDate As String, ByRef numForexInvestmentCost As Double) As Boolean
        Dim dsData As DataSet
        Dim sSQLCmd As String

        ' Reads a single stored transaction by its code and copies its fields into the ByRef
        ' arguments. When no row matches, the caller's initial values (empty strings and zeros)
        ' are left as they were.
        Try
            dsData = New DataSet

            ' NoOfSharePurchased is wrapped in ISNULL, so it arrives as 0 rather than null.
            ' TrxDate is converted to text with style 106 into a padded CHAR(25).
            sSQLCmd = "SELECT A.Fin_Entity_Main_Code, B.Description, A.Investing_Company AS InvestingCompanyCode, C.Description AS InvestingCompany, " _
                        & "       ISNULL(NoOfSharePurchased,0) AS NoOfSharePurchased, CONVERT(CHAR(25), TrxDate, 106) AS TrxDate, ForexInvestmentCost " _
                        & "FROM Trx_Investing_Company A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " _
                        & "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " _
                        & "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Investing_Company = C.Fin_Entity_Main_Code " _
                        & "WHERE InvestingCompanyCode = '" & lf_SqlQuote(sFinCode) & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQLCmd)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinEntityMainCode = .Rows(0).Item("Fin_Entity_Main_Code")
                            sDescription = .Rows(0).Item("Description")
                            sInvestingCompanyCode = .Rows(0).Item("InvestingCompanyCode")
                            sInvestingCompany = .Rows(0).Item("InvestingCompany")
                            numNoOfSharePurchased = .Rows(0).Item("NoOfSharePurchased")
                            ' Trim removes the CHAR(25) padding. This lets the value be compared
                            ' in gf_SaveRecord with the picker date formatted as dd MMM yyyy.
                            sTrxDate = Trim(.Rows(0).Item("TrxDate"))
                            numForexInvestmentCost = .Rows(0).Item("ForexInvestmentCost")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    Public Overloads Function gf_SaveRecord(ByRef sEntityHistoryCode As String, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                  ByRef cboInvestingCompanyName As DrateTix.FMerge_LookUp, _
                                  ByRef txtNoofShare As DrateTix.FMerge_NumberBox, _
                                  ByRef dtpTrxDate As Windows.Forms.DateTimePicker, _
                                  ByRef NoOfSharePurchased As DrateTix.FMerge_NumberBox, _
                                  ByRef txtEntityAssociateCost As DrateTix.FMerge_NumberBox, _
                                  ByRef txtExchangeRate As DrateTix.FMerge_NumberBox, _
                                  ByRef txtTotalInvestmentCost As DrateTix.FMerge_NumberBox _
                                  , ByRef sFormName As String, ByRef dtpActualTrxDate As Windows.Forms.DateTimePicker) As Boolean

        Dim paramInvestingCompanyCode As SqlClient.SqlParameter
        Dim paramFinEntityMainCode As SqlClient.SqlParameter
        Dim paramInvestingCompany As SqlClient.SqlParameter
        Dim paramNoOfSharePurchased As SqlClient.SqlParameter
        Dim paramTotalShareIssued As SqlClient.SqlParameter
        Dim paramTrxDate As SqlClient.SqlParameter
        Dim paramEntityAssociateCost As SqlClient.SqlParameter
        Dim paramExchangeRate As SqlClient.SqlParameter
        Dim paramForexInvestmentCost As SqlClient.SqlParameter
        Dim paramLoginId As SqlClient.SqlParameter
        Dim paramActualTrxDate As SqlClient.SqlParameter
        Dim paramInvestingCompanyCodeReturn As SqlClient.SqlParameter
        Dim sSQLCmd As String
        Dim sOperation As String
        Dim sFinEntityMainCode As String
        Dim sDescription As String
        Dim sInvestingCompanyCodeHist As String
        Dim sInvestingCompanyHist As String
        Dim dNoOfSharePurchasedHist As Double
        Dim sTrxDateHist As String
        Dim dForexInvestmentCostHist As Double
        Dim sDetailsAudit As String

        Try
            ' Saves one transaction: an empty code inserts a new record, and any other code
            ' updates that record. For updates, the audit text lists the differences from the
            ' stored row.
            sOperation = ""
            sDetailsAudit = ""
            sFinEntityMainCode = ""
            sDescription = ""
            sInvestingCompanyCodeHist = ""
            sInvestingCompanyHist = ""
            dNoOfSharePurchasedHist = 0
            sTrxDateHist = ""
            dForexInvestmentCostHist = 0

            paramInvestingCompanyCode = New SqlClient.SqlParameter("@InvestingCompanyCode", SqlDbType.Int)
            paramFinEntityMainCode = New SqlClient.SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
            paramInvestingCompany = New SqlClient.SqlParameter("@Investing_Company", SqlDbType.Int)
            paramNoOfSharePurchased = New SqlClient.SqlParameter("@NoOfSharePurchased", SqlDbType.Decimal)
            paramTotalShareIssued = New SqlClient.SqlParameter("@TotalShareIssued", SqlDbType.Decimal)
            paramTrxDate = New SqlClient.SqlParameter("@TrxDate", SqlDbType.DateTime)
            paramEntityAssociateCost = New SqlClient.SqlParameter("@EntityAssociateCost", SqlDbType.Decimal)
            paramExchangeRate = New SqlClient.SqlParameter("@ExchangeRate", SqlDbType.Decimal)
            paramForexInvestmentCost = New SqlClient.SqlParameter("@ForexInvestmentCost", SqlDbType.Decimal)
            paramLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            paramActualTrxDate = New SqlClient.SqlParameter("@ActualTrxDate", SqlDbType.DateTime)
            paramInvestingCompanyCodeReturn = New SqlClient.SqlParameter("@InvestingCompanyCodeReturn", SqlDbType.Int)

            ' The insert procedure receives 0 as the code. Its new code comes back through
            ' @InvestingCompanyCodeReturn, which is added only on this branch.
            If sEntityHistoryCode = "" Then
                sSQLCmd = "Finproc_Trx_Entity_HistoryInsert"
                paramInvestingCompanyCodeReturn.Direction = ParameterDirection.Output
                paramInvestingCompanyCodeReturn.Value = ""
                paramInvestingCompanyCode.Value = 0
                sOperation = "Insert"
            Else
                ' Reads the stored row before anything is sent, so that the old values can be
                ' compared with the form.
                gf_RetrieveRecord(sEntityHistoryCode, sFinEntityMainCode, sDescription, sInvestingCompanyCodeHist, sInvestingCompanyHist, dNoOfSharePurchasedHist, sTrxDateHist, dForexInvestmentCostHist)

                ' Builds one line per changed field, joined by vbCrLf. For example, if the shares
                ' and the date both changed, the audit detail has two lines and the other
                ' comparisons add nothing.
                If sInvestingCompanyCodeHist <> cboInvestingCompanyName.Text("Fin_Entity_Main_Code") Then
                    sDetailsAudit = "Investing company has been change from " & """" & sInvestingCompanyHist & """" & " to " & """" & cboInvestingCompanyName.Text & """"
                End If

                If dNoOfSharePurchasedHist <> clsExtended.IsDBNumberNull(txtNoofShare.Text) Then
                    If sDetailsAudit <> "" Then sDetailsAudit &= vbCrLf
                    sDetailsAudit &= "No of shares acquired/(disposed) has been change from " & """" & clsExtended.FormatNumber(dNoOfSharePurchasedHist, False) & """" & " to " & """" & clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtNoofShare.Text), False) & """"

                End If

                ' Compares date text. The stored date from style 106 and the picker date formatted
                ' as dd MMM yyyy must match as text, so only a real date change adds a line.
                If sTrxDateHist <> Format(dtpTrxDate.Value, "dd MMM yyyy") Then
                    If sDetailsAudit <> "" Then sDetailsAudit &= vbCrLf
                    sDetailsAudit &= "Transaction date has been change from " & """" & sTrxDateHist & """" & " to " & """" & Format(dtpTrxDate.Value, "dd MMM yyyy") & """"

                End If


                If dForexInvestmentCostHist <> clsExtended.IsDBNumberNull(txtTotalInvestmentCost.Text) Then
                    If sDetailsAudit <> "" Then sDetailsAudit &= vbCrLf
                    sDetailsAudit &= "Total investment cost of shares acquired/(disposed) has been change from " & """" & clsExtended.FormatNumber(dForexInvestmentCostHist, False) & """" & " to " & """" & clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTotalInvestmentCost.Text), False) & """"
                End If

                sSQLCmd = "Finproc_Trx_Entity_HistoryUpdate"
                ' CInt raises an error for a code that is not numeric. The Catch then reports it,
                ' and nothing is saved.
                paramInvestingCompanyCode.Value = CInt(sEntityHistoryCode)
                sOperation = "Update"
            End If

            paramFinEntityMainCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramInvestingCompany.Value = cboInvestingCompanyName.Text("Fin_Entity_Main_Code")
            ' CDec and CDbl raise errors on blank or non-numeric box text. gf_Validate is the step
            ' that rejects such values before save is called.
            paramNoOfSharePurchased.Value = CDec(txtNoofShare.Text)
            ' The box passed as NoOfSharePurchased supplies the total shares issued, sent as
            ' @TotalShareIssued.
            paramTotalShareIssued.Value = CDec(NoOfSharePurchased.Text)
            paramTrxDate.Value = FormatDateTime(dtpTrxDate.Value, DateFormat.ShortDate)
            paramEntityAssociateCost.Value = CDec(txtEntityAssociateCost.Text)
            paramExchangeRate.Value = CDbl(txtExchangeRate.Text)
            paramForexInvestmentCost.Value = CDbl(txtTotalInvestmentCost.Text)
            paramLoginId.Value = gLoginId
            ' The actual transaction date is sent separately from the transaction date, from its
            ' own picker.
            paramActualTrxDate.Value = Format(dtpActualTrxDate.Value, "dd MMM yyyy")

            Dim sAuditDeatilShareNo, sAuditDeatilCostNo As String
            ' The audit numbers are taken from the parameter values, so they show exactly what is
            ' sent to the procedure.
            sAuditDeatilShareNo = clsExtended.FormatNumber(paramNoOfSharePurchased.Value, False)
            sAuditDeatilCostNo = clsExtended.FormatNumber(paramForexInvestmentCost.Value, False)

            ' As in delete, the audit entry comes first. A failed audit insert leaves the record
            ' unchanged.
            If clsExtended.gf_AuditTrialInsert(sFormName, sAuditDeatilShareNo, Format(dtpTrxDate.Value, "dd MMM yyyy"), sAuditDeatilCostNo, "", "", "", cboInvestingCompanyName.Text, cboEntity.Text, "", "", "", "", sDetailsAudit, sOperation, False, "") = False Then
                gf_SaveRecord = False
                Exit Try
            End If

            ' The last argument is the output parameter when inserting and Nothing when updating,
            ' chosen by the same empty-code test as above.
            clsConnection.gf_ExecuteStoredProcedure(4, sSQLCmd, paramInvestingCompanyCode, paramFinEntityMainCode, paramInvestingCompany, paramNoOfSharePurchased, _
                                      paramTotalShareIssued, paramTrxDate, paramEntityAssociateCost, paramExchangeRate, paramForexInvestmentCost, paramLoginId, paramActualTrxDate, _
                                      IIf(sEntityHistoryCode = "", paramInvestingCompanyCodeReturn, Nothing))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_RetrieveRecord(ByRef sEntityHistoryCode As String, ByRef sType As String, ByRef dtpTrxDate As Windows.Forms.DateTimePicker) As DataSet
        Dim dsData As DataSet
        Dim sSQLCmd As String

        Try
            dsData = New DataSet

            ' sType picks one of three queries. "Main" returns the full stored row, limited to the
            ' current group.
            If sType = "Main" Then
                sSQLCmd = "SELECT Trx_Investing_Company.* FROM " _
                            & "Trx_Investing_Company WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " _
                            & "Trx_Investing_Company.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " _
                            & "WHERE M_Entity_Main.Group_Code = '" & lf_SqlQuote(gCompanyCode) & "' And Trx_Investing_Company.InvestingCompanyCode='" & lf_SqlQuote(sEntityHistoryCode) & "'"
                dsData = clsConnection.gf_ExecuteDataset(sSQLCmd)
            ElseIf sType = "Details" Then
                ' "Details" treats the code argument as an entity code and sums the shares issued
                ' to that entity up to the picker date. ISNULL makes the sum 0 when no rows exist.
                sSQLCmd = "SELECT ISNULL(SUM(TotalShareIssued),0) as TotalShareIssued " _
                            & "FROM M_Entity_TotalShareIssued WITH (NOLOCK) WHERE TrxDate <='" & dtpTrxDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'" & _
                            " AND Fin_Entity_Main_Code='" & lf_SqlQuote(sEntityHistoryCode) & "' "
                dsData = clsConnection.gf_ExecuteDataset(sSQLCmd)
            ElseIf sType = "Check" Then
                ' "Check" treats the code argument as an entity code and lists the distinct
                ' immediate holding company codes from the entity's history, up to a cutoff date
                ' derived from the history rows around the picker date. When no history row gives
                ' a later date, ISNULL sets the cutoff 99 years after the current date.
                sSQLCmd = "SELECT DISTINCT Imediate_Holding_Company_Code FROM Trx_Entity_History WITH (NOLOCK)" _
                        & " WHERE Fin_Entity_Main_Code='" & lf_SqlQuote(sEntityHistoryCode) & "' " _
                        & " AND CONVERT(CHAR(10), TrxDate, 101) <= (SELECT ISNULL(MAX(TrxDate),DATEADD(year,99,getdate())) " _
                        & " FROM Trx_Entity_History WITH (NOLOCK) " _
                        & " WHERE Fin_Entity_Main_Code='" & lf_SqlQuote(sEntityHistoryCode) & "'" _
                        & " AND (CONVERT(CHAR(10), TrxDate, 101) >=  '" & dtpTrxDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "')" _
                        & " AND (CONVERT(CHAR(10), EndDate, 101) <=" _
                        & " (SELECT " _
                        & " MAX(ISNULL(EndDate, DATEADD(year,99,getdate()))) " _
                        & " FROM Trx_Entity_History WITH (NOLOCK)" _
                        & " WHERE Fin_Entity_Main_Code='" & lf_SqlQuote(sEntityHistoryCode) & "'" _
                        & " AND (CONVERT(CHAR(10), TrxDate, 101) <='" & dtpTrxDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'))))"
                dsData = clsConnection.gf_ExecuteDataset(sSQLCmd)
            End If

            ' Any sType other than the three handled returns the empty DataSet created above.
            Return dsData

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' After the error is reported, callers receive Nothing rather than an empty DataSet.
            Return Nothing
        End Try
    End Function

    Public Function gf_CheckMaxEntityCode(ByRef sFinEntityMainCode As String, ByVal sEntityHistoryCode As String) As DataSet
        Dim dsData As DataSet
        Dim sSQLCmd As String

        Try
            ' MAX always yields one row. When the entity has no transactions, that row holds a
            ' null code.
            sSQLCmd = "SELECT Max(InvestingCompanyCode) as InvestingCompanyCode " _
                 & "FROM Trx_Investing_Company WITH (NOLOCK) WHERE Fin_Entity_Main_Code = '" & lf_SqlQuote(sFinEntityMainCode) & "'"

            dsData = clsConnection.gf_ExecuteDataset(sSQLCmd)
            Return dsData
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Validate the user profile for this form
    ''' </summary>
    ''' <param name="blnIsSave"></param>
    ''' <returns></returns>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            ' Save and delete rights are checked separately, both against the EntityProfile form
            ' for the current UserGroupId.
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("EntityProfile", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("EntityProfile", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

End Class
