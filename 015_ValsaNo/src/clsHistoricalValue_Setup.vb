' Backs a historical value setup screen. It loads a grid of setups and the entity, level-four
' account and period lookups, and fills the editing controls from one stored record. It validates
' input, then inserts, updates or deletes records through stored procedures, writing an audit
' trail entry first. Most queries are limited to the inherited GroupId and run through the
' inherited gf_ExecuteDataset and gf_ExecuteStoredProcedure. The pgTransactionYearType field is
' set by gf_IntializeForm and decides how gf_retrieveLookUpPeriod builds the period lookup, so
' initialization has to run before gf_RetrieveRecord rebuilds that lookup. Validation chains field
' checks, uniqueness queries and year-lock checks on both the selected and the stored period.
Option Strict Off
Option Explicit On
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient
Public Class clsHistoricalValue_Setup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Copy of the inherited TransactionYearType, taken in gf_IntializeForm.
    ''' gf_retrieveLookUpPeriod and the period label read this field, so until initialization has
    ''' run it is empty and the period lookup falls to its per-period branch.
    ''' </summary>
    Public pgTransactionYearType As String

#Region "Overrides Functions"

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so calling them does nothing and returns the
    ''' type's default (False or Nothing). The working logic is in the overloads below that take the
    ''' screen's controls.
    ''' </summary>
    Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Overrides Function gf_IntializeForm() As Boolean
    End Function

    Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Overrides Function gf_SaveRecord() As Boolean
    End Function

    Overrides Function gf_Validate() As Boolean
    End Function

#End Region

#Region "Initializing frmHistoricalValue_Setup"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Project        : Finance
    ''' Description    : Intialize Historical Value Setup.
    ''' Create on     : 8-11-2006
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                              ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                              ByRef cboL4AccountCode As DrateTix.FMerge_LookUp, _
                              ByRef lblPeriod As Label, _
                              ByRef txtEffectiveYear As DrateTix.FMerge_TextBox) As Boolean
        ' Sets up the whole screen in one pass: grid, entity lookup, account lookup, period lookup
        ' and default effective year. On an exception the handler reports it and the function
        ' falls through, returning False.
        Try

            ' Must be copied before gf_retrieveLookUpPeriod runs further down, because that method
            ' branches on this field rather than on TransactionYearType.
            pgTransactionYearType = TransactionYearType

            Dim sSQL As String = ""
            Dim dst As New DataSet()

            ' One grid row per setup in the current group, with its entity description, its
            ' period's FiscalPeriod and that period's FiscalYear. The year join also matches
            ' GroupCode, so a year with the same Fin_Year_Code in another group is not picked up.
            ' Because all joins are inner joins, a setup whose entity, period or year row is
            ' absent does not appear.
            sSQL = _
            "SELECT A.Fin_HistoricalValueCode, A.HistoricalValueCode, A.HistoricalValueDesc, A.GroupCode, " & _
            "       A.EntityCode, B.Description AS Entity, A.Fin_Period_Code, C.FiscalPeriod, D.FiscalYear " & _
            "FROM M_HistoricalValueSetup A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) " & _
            "ON       A.EntityCode = B.Fin_Entity_Main_Code " & _
            "     INNER JOIN M_Period C WITH (NOLOCK) " & _
            "ON      A.Fin_Period_Code = C.Fin_Period_Code " & _
            "     INNER JOIN M_Year D WITH (NOLOCK) " & _
            "ON       D.Fin_Year_Code = C.Fin_Year_Code AND D.GroupCode = A.GroupCode " & _
            " WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.HistoricalValueCode"

            dst = gf_ExecuteDataset(sSQL)


            With dgvSummary.dgvData
                .DataSource = dst.Tables(0)
                .Refresh()
                ' Key columns stay in the bound table so a selected row still carries its
                ' Fin_HistoricalValueCode and IDs; they are only hidden from view.
                .Columns("Fin_HistoricalValueCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Fin_Period_Code").Visible = False

                .Columns("HistoricalValueCode").HeaderText = "Code"
                .Columns("HistoricalValueDesc").HeaderText = "Description"
                .Columns("Entity").HeaderText = "Entity"
                .Columns("FiscalYear").HeaderText = "Effective Year"
                .Columns("FiscalPeriod").HeaderText = "Effective Period"

            End With

            'Entity Look Up
            With cboEntity
                .ConnectionString = strConnection

                ' Entities are drawn through Trx_Entity_History, so only entities that have
                ' history rows are offered.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code," & _
                            "M_Entity_Main.Description FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK)" & _
                            " ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"

                ' Grouping collapses the many history rows of an entity into one row per
                ' combination of entity code, description and SubGroup_Code.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' Group BY " & _
                            "Trx_Entity_History.FIn_Entity_Main_Code, " & _
                            "M_Entity_Main.Description, SubGroup_Code"

                .OrderBy = "ORDER BY M_Entity_Main.Description"
                ' The lookup displays the description; the entity ID is read later through
                ' Text("Fin_Entity_Main_Code") when saving and when fetching the currency.
                .ReturnValue = "Description"
            End With

            'L4 Account Code Look Up
            With cboL4AccountCode
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM " & _
                            "ListCOA WITH (NOLOCK)"
                ' Only accounts whose level-one code is 10, 20, or from 60 to 97 inclusive are
                ' listed; for example 30 is left out, while 60 and 97 are kept.
                .WhereClause = "WHERE GroupCode='" & GroupId & "' " & _
                            "AND       (COA_LevelOne_Code IN (10, 20) " & _
                            "OR COA_LevelOne_Code BETWEEN 60 AND 97)"
                ' Casting to NUMERIC sorts by value, so code 200 comes after 30 instead of before
                ' it as it would in a text sort.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC)"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            'Period Look Up
            gf_retrieveLookUpPeriod(False, cboPeriod)
            ' The label shows the same year type that chose the period lookup's mode just above.
            lblPeriod.Text = pgTransactionYearType

            ' Default for a new entry; gf_RetrieveRecord replaces it with the stored record's
            ' FiscalYear.
            txtEffectiveYear.Text = CurrentYear

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Configures the period lookup in one of two modes. With blnIsRetrieveRecord False (new
    ''' entry), it calls Finproc_LookUp_SelectPeriod with year type, group and current year and
    ''' preselects the current year, quarter or period. With True (showing a saved record), it uses
    ''' inline queries over M_Year and M_Period keyed by Fin_Period_Code, so ReturnID can match a
    ''' stored period. Errors are reported and not rethrown.
    ''' </summary>
    Private Sub gf_retrieveLookUpPeriod(ByRef blnIsRetrieveRecord As Boolean, ByRef cboPeriod As DrateTix.FMerge_LookUp)
        Try

            If Not blnIsRetrieveRecord Then

                ' Parameter names and types must match the procedure: year type as NVarChar(20),
                ' group as Int, current year as NVarChar(20).
                Dim TranParamValue As New SqlParameter("@TransactionYearType", SqlDbType.NVarChar, 20)
                Dim GroupCodeParamValue As New SqlParameter("@GroupCode", SqlDbType.Int)
                Dim CurrentYearParamValue As New SqlParameter("@CurrentYear", SqlDbType.NVarChar, 20)
                TranParamValue.Value = pgTransactionYearType
                GroupCodeParamValue.Value = GroupId
                CurrentYearParamValue.Value = CurrentYear

                ' Switched to StoredProcedure so SetQuerry is run as a procedure name; the
                ' retrieve branch switches it back to Normal for plain SQL.
                cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.StoredProcedure

                With cboPeriod

                    .ConnectionString = strConnection
                    .SetQuerry = "Finproc_LookUp_SelectPeriod"
                    .SQLParam(New SqlParameter() {TranParamValue, GroupCodeParamValue, CurrentYearParamValue})


                    'Set current period
                    If pgTransactionYearType = "Year" Then
                        .ReturnValue = "FiscalYear"
                        .Text = CurrentYear
                        .ReturnID(.Text, .ReturnValue)
                    ElseIf pgTransactionYearType = "Quarter" Then
                        .ReturnValue = "Fin_Quater_Code"
                        .Text = CurrentQuarter
                        .ReturnID(.Text, .ReturnValue)
                    Else
                        .ReturnValue = "FiscalPeriod"
                        .Text = CurrentPeriod
                        .ReturnID(.Text, .ReturnValue)
                    End If

                End With

            Else

                cboPeriod.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal

                With cboPeriod
                    .ConnectionString = strConnection
                    If pgTransactionYearType = "Year" Then

                        ' The CTE takes the highest Fin_Period_Code of each year in the group, so
                        ' each year appears once, carrying its last period; a year with periods 13
                        ' to 24 yields a row with 24. The WHERE on B.GroupCode discards the outer
                        ' join's unmatched rows, so years without periods do not appear.
                        .SetQuerry = ";WITH Yr(Fin_Year_Code, Fin_Period_Code) AS " & _
                                        "   ( " & _
                                        "         SELECT A.Fin_Year_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode" & _
                                        "          FROM M_Year A WITH (NOLOCK) LEFT OUTER JOIN M_Period B WITH (NOLOCK) ON " & _
                                        "              A.Fin_Year_Code = B.Fin_Year_Code" & _
                                        "          WHERE B.GroupCode = '" & GroupId & "' " & _
                                        "         GROUP BY A.Fin_Year_Code" & _
                                        "    ) SELECT B.Fin_Period_Code, A.Fin_Year_Code, FiscalYear" & _
                                        " FROM M_Year A WITH (NOLOCK) INNER JOIN Yr B" & _
                                        " ON A.Fin_Year_Code = B.Fin_Year_Code WHERE GroupCode = '" & GroupId & "' "

                        ' All filtering sits inside SetQuerry, so WhereClause and OrderBy are
                        ' cleared to drop anything left by an earlier configuration of the same
                        ' lookup.
                        .WhereClause = ""
                        .OrderBy = ""
                    ElseIf pgTransactionYearType = "Quarter" Then

                        ' Same idea per quarter: one row per year and Fin_Quater_Code, carrying
                        ' the highest period in that quarter, so periods 4, 5 and 6 of one quarter
                        ' give a single row with 6.
                        .SetQuerry = ";WITH Qtr(Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) AS " & _
                                         "  ( " & _
                                         "          SELECT A.Fin_Year_Code, B.Fin_Quater_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode" & _
                                         "           FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                                         "               A.Fin_Year_Code = B.Fin_Year_Code" & _
                                         "           WHERE B.GroupCode = '" & GroupId & "' " & _
                                         "          GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code" & _
                                         "   ) SELECT B.Fin_Period_Code, B.Fin_Quater_Code" & _
                                         " FROM M_Year A WITH (NOLOCK) INNER JOIN Qtr B" & _
                                         " ON A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = '" & GroupId & "' "

                        .WhereClause = ""
                        .OrderBy = ""
                    Else


                        .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period A WITH (NOLOCK)" & _
                                    " INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                                    "     B.Fin_Year_Code = A.Fin_Year_Code "

                        ' Per-period mode lists every period of the group, and its joined year
                        ' must belong to the same group.
                        .WhereClause = "WHERE A.GroupCode = '" & GroupId & "'" & _
                                     " AND B.GroupCode = '" & GroupId & "' "


                        .OrderBy = ""
                    End If
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the currency description of the entity chosen in cboEntity, found through the entity's
    ''' Fin_CurrencyCode. If no row comes back, txtFCurrency keeps its previous text. An exception
    ''' returns False without any message.
    ''' </summary>
    Function gf_RetrieveForeignCurrency(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef txtFCurrency As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim sSQL As String = ""
            Dim dst As New DataSet()

            sSQL = "SELECT B.Description" & _
                   " FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                   "       A.Fin_CurrencyCode = B.Fin_CurrencyCode" & _
                   " WHERE A.Group_Code = '" & GroupId & "' AND A.Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' "
            dst = gf_ExecuteDataset(sSQL)

            With dst
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            txtFCurrency.Text = .Rows(0)("Description")
                        End If
                    End With
                End If
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Saving frmHistoricalValue_Setup"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Project        : Finance
    ''' Description    : Validation for Historical Value Setup.
    ''' Create on     : 8-11-2006
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, _
                         ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinCode As String, _
                         ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                         ByRef cboL4AccountCode As DrateTix.FMerge_LookUp, _
                         ByRef txtFCurrencyAmt As DrateTix.FMerge_NumberBox, ByRef txtHistoricalRate As DrateTix.FMerge_NumberBox) As Boolean
        ' Checks run in a fixed order and stop at the first failure, so at most one control is
        ' marked. The order is: required code and description, no spaces in the code, no leading
        ' or trailing space in the description, then required entity, period and account. Next
        ' come nonzero amount and rate, a non-negative rate, a unique code, a unique description,
        ' and finally year-lock checks on the selected period and on the period already stored.
        Try
            ' Removes marks from the previous attempt, since each failing path sets only one new
            ' mark.
            ErrorProvider.Clear()
            gf_Validate = True

            ' Trim makes a code made only of spaces count as empty.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidCode"))
                gf_Validate = False
                Exit Function
            ElseIf txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            ElseIf txtCode.Text.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            Dim strSpace As String
            ' The first and last characters are checked: " Cash" fails on the first, "Cash " on
            ' the last, and "Petty Cash" passes.
            If txtDescription.Text.Trim <> "" Then
                strSpace = txtDescription.Text.Substring(0, 1)
                If strSpace = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                strSpace = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)

                If strSpace = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                Exit Function
            ElseIf cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            ElseIf cboL4AccountCode.Text.Trim = "" Then
                ErrorProvider.SetError(cboL4AccountCode, resourcesError.GetString("InvalidLevel4AccCodeDesc"))
                gf_Validate = False
                Exit Function
            End If

            ' A value that IsDBNumberNull turns into zero is rejected. A negative foreign currency
            ' amount is allowed, but the rate must end up above zero after the next two checks.
            If IsDBNumberNull(txtFCurrencyAmt.Text) = 0 Then
                ErrorProvider.SetError(txtFCurrencyAmt, resourcesError.GetString("EmptyFCAmount"))
                gf_Validate = False
                Exit Function
            End If

            If IsDBNumberNull(txtHistoricalRate.Text) = 0 Then
                ErrorProvider.SetError(txtHistoricalRate, resourcesError.GetString("EmptyHistoricalRate"))
                gf_Validate = False
                Exit Function
            End If

            If IsDBNumberNull(txtHistoricalRate.Text) < 0 Then
                ErrorProvider.SetError(txtHistoricalRate, resourcesError.GetString("PositiveAmtOnly"))
                gf_Validate = False
                Exit Function
            End If

            ' Uniqueness goes to the private overload: type 0 compares the code, type 1 the
            ' description, and both exclude the record being edited.
            If Not gf_Validate(ErrorProvider, txtCode, 0, sFinCode) Then
                gf_Validate = False
                Return (gf_Validate)
            End If

            If Not gf_Validate(ErrorProvider, txtDescription, 1, sFinCode) Then
                gf_Validate = False
                Return (gf_Validate)
            End If

            ' gf_ValidateYearLock checks the newly selected period, while gf_ValidateRecord checks
            ' the period the record already holds, so an edit can be stopped by either the old or
            ' the new period.
            If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Return (gf_Validate)
            End If

            If Not gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) Then
                gf_Validate = False
                Return (gf_Validate)
            End If

            Return (gf_Validate)
        Catch ex As Exception
            ' The error is reported without aborting the form, and the input counts as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False and marks txtObj when another row of the group already has the same code
    ''' (iType 0) or description (any other iType). For an edit, sFinCode excludes the record
    ''' itself: editing record 7 with unchanged code HV01 adds Fin_HistoricalValueCode &lt;&gt; '7',
    ''' so it does not clash with itself.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObj As DrateTix.FMerge_TextBox, _
                       ByRef iType As Integer, ByRef sFinCode As String) As Boolean
        Try
            gf_Validate = True
            Dim dst As New DataSet()

            Dim sObjectText As String = txtObj.Text

            'Check Input Code
            Dim sSQL As String = "SELECT * FROM M_HistoricalValueSetup WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND "

            If iType = 0 Then
                sSQL = sSQL & "HistoricalValueCode = '" & sObjectText.Replace("'", "''") & "'"
            Else
                sSQL = sSQL & "HistoricalValueDesc = '" & sObjectText.Replace("'", "''") & "'"
            End If

            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_HistoricalValueCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ' Any returned row means a duplicate; the specific matching record is not inspected.
            dst = gf_ExecuteDataset(sSQL)

            With dst
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim strErrMsg As String = ""
                            If iType = 0 Then
                                strErrMsg = resourcesError.GetString("RedundantName")
                            Else
                                strErrMsg = resourcesError.GetString("InvalidDescriptionUsed")
                            End If
                            ErrorProvider.SetError(txtObj, strErrMsg)
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the period already stored for an existing record is not year-locked, for a save
    ''' (bIsDelete False) or a delete (True). A new record, with an empty sFinCode, passes at once.
    ''' If no row matches, sPeriod stays "0", and that is the value handed to
    ''' gf_ValidateYearLockRecord.
    ''' </summary>
    Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, _
                                ByRef bIsDelete As Boolean, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_ValidateRecord = True
            If sFinCode = "" Then Exit Function

            Dim sPeriod As String = "0"
            Dim dst As New DataSet()

            Dim sSQL As String = "SELECT Fin_Period_Code FROM M_HistoricalValueSetup WITH (NOLOCK) " & _
                                 "WHERE GroupCode = '" & GroupId & "' AND " & _
                                "Fin_HistoricalValueCode = '" & Replace(sFinCode, "'", "''") & "'"

            dst = gf_ExecuteDataset(sSQL)

            With dst
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sPeriod = .Rows(0)("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            Dim strErrMsg As String = ""
            ' gf_ValidateYearLockRecord supplies the message through strErrMsg, and the message is
            ' shown on the period lookup because the period causes the lock.
            If Not gf_ValidateYearLockRecord(sPeriod, bIsDelete, False, strErrMsg) Then
                ErrorProvider.SetError(cboPeriod, strErrMsg)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise, through
    ''' Finproc_M_HistoricalValueSetup_Insert or _Update. IDs are read from the lookups' key
    ''' columns, code and description are trimmed, and rate and amount pass through IsDBNumberNull.
    ''' No validation runs here, so gf_Validate is meant to come first.
    ''' </summary>
    Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                           ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboL4AccountCode As DrateTix.FMerge_LookUp, _
                           ByRef txtHistoricalRate As DrateTix.FMerge_NumberBox, ByRef txtCode As DrateTix.FMerge_TextBox, _
                           ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef txtFCurrencyAmt As DrateTix.FMerge_NumberBox, _
                           ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean
        Try
            Dim sActionType As String = ""
            Dim sSP As String = ""
            Dim sGroupCode As String = ""
            Dim strLog As String = ""

            ' Names must match the procedures' parameters. @Fin_HistoricalValueCode is 0 on insert
            ' and the existing key on update.
            Dim pParam16 As New SqlParameter("@Fin_HistoricalValueCode", SqlDbType.Int)
            Dim pParam00 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pParam01 As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim pParam02 As New SqlParameter("@HistoricalValueCode", SqlDbType.NVarChar)
            Dim pParam03 As New SqlParameter("@HistoricalValueDesc", SqlDbType.NVarChar)
            Dim pParam04 As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim pParam05 As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim pParam06 As New SqlParameter("@HistoricalRate", SqlDbType.Decimal)
            Dim pParam07 As New SqlParameter("@ForeignCurrencyAmt", SqlDbType.Decimal)
            Dim pParam08 As New SqlParameter("@Remark", SqlDbType.NVarChar)
            Dim pParam49 As New SqlParameter("@Fin_HistoricalValueCodeReturn", SqlDbType.Int)

            'IF SAVE UPDATE To DATABASE
            If sFinCode = "" Then
                sSP = "Finproc_M_HistoricalValueSetup_Insert"
                ' Only an insert returns the new key, through this output parameter, which is put
                ' in the parameter array only when sFinCode is empty.
                pParam49.Direction = ParameterDirection.Output
                pParam49.Value = ""
                pParam16.Value = 0
                sActionType = "Insert"
            Else
                ' Calls the private overload, which returns the stored HistoricalValueCode (kept
                ' in sGroupCode). A change yields a note such as: Code has been change from "HV01"
                ' to "HV02".
                sGroupCode = gf_RetrieveRecord(sFinCode)
                If sGroupCode <> txtCode.Text Then
                    strLog = "Code has been change from """ & sGroupCode & """ to """ & txtCode.Text & """"
                End If
                sSP = "Finproc_M_HistoricalValueSetup_Update"
                pParam16.Value = sFinCode
                sActionType = "Update"
            End If

            pParam00.Value = clsData.GroupId
            pParam01.Value = cboEntity.Text("Fin_Entity_Main_Code")
            pParam02.Value = Trim(txtCode.Text)
            pParam03.Value = Trim(txtDescription.Text)
            pParam04.Value = cboPeriod.Text("Fin_Period_Code")
            pParam05.Value = cboL4AccountCode.Text("Fin_COA_Code")
            pParam06.Value = IsDBNumberNull(txtHistoricalRate.Text)
            pParam07.Value = IsDBNumberNull(txtFCurrencyAmt.Text)
            pParam08.Value = txtRemarks.Text

            ' The audit row is written before the procedure runs, and if that write fails nothing
            ' is saved. The code identifies the record, and strLog carries the change note, which
            ' is empty on insert or when the code is unchanged.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", pParam02.Value, "", "", "", "", "", "", "", "", strLog, sActionType, False, "") Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' The procedure's result is not examined. True follows unless the call throws, in
            ' which case the handler reports the error and False is returned.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, _
                        New SqlParameter() {pParam16, pParam00, pParam01, pParam02, pParam03, _
                        pParam04, pParam05, pParam06, pParam07, pParam08, IIf(sFinCode = "", pParam49, Nothing)})

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Refuses deletion while any M_HistoricalValuePlan_Detail row refers to the record, showing
    ''' the "MainCategoryUsed" message. An empty sFinCode returns True at once. An exception returns
    ''' False without any message.
    ''' </summary>
    Function gf_DeleteValidation(ByRef sFinCode As String) As Boolean
        Try
            gf_DeleteValidation = True
            Dim sSQL As String = ""
            Dim dst As New DataSet()

            If sFinCode = "" Then Exit Function

            sSQL = "SELECT * FROM M_HistoricalValuePlan_Detail WITH (NOLOCK) WHERE " & _
                "Fin_HistoricalValueCode = '" & Replace(sFinCode, "'", "''") & "'"

            dst = gf_ExecuteDataset(sSQL)

            With dst
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                        gf_DeleteValidation = False
                        Exit Function
                    End If
                End If
            End With
        Catch ex As Exception
            gf_DeleteValidation = False
        End Try

    End Function

    ''' <summary>
    ''' Fetches the HistoricalValueCode of one record in the current group, so save can detect a
    ''' code change and delete can name the record in the audit trail. An exception gives an empty
    ''' string.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Try

            Dim sSQL As String = ""
            Dim dst As New DataSet()

            sSQL = "SELECT HistoricalValueCode FROM M_HistoricalValueSetup WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                 "Fin_HistoricalValueCode = '" & Replace(sFinCode, "'", "''") & "'"
            dst = gf_ExecuteDataset(sSQL)

            With dst
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Return .Rows(0)("HistoricalValueCode")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Writes a "Delete" audit entry naming the record by its code, then calls
    ''' Finproc_M_HistoricalValueSetup_Delete. An empty sFinCode returns True and does nothing.
    ''' gf_DeleteValidation and gf_ValidateRecord are separate checks and are not called here.
    ''' </summary>
    Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Try
            Dim sSP As String = ""
            Dim sGroupCode As String = ""

            Dim pParam06 As New SqlParameter("@Fin_HistoricalValueCode", SqlDbType.Int)

            gf_DeleteRecord = True

            If sFinCode = "" Then Exit Function

            sSP = "Finproc_M_HistoricalValueSetup_Delete"
            pParam06.Value = sFinCode

            ' The code is read before deletion, while the row still exists to be named.
            sGroupCode = gf_RetrieveRecord(sFinCode)
            If Not gf_AuditTrialInsert(sFormName, "", "", "", sGroupCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            End If

            ' A failed audit write returns False before this call, so a delete never runs without
            ' its audit entry.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, New SqlParameter() {pParam06})

            Return True
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Retrieving frmHistoricalValue_Setup"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Project        : Finance
    ''' Description    : Retrieve record for Historical Value Setup.
    ''' Create on     : 8-11-2006
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                               ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                               ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboL4AccountCode As DrateTix.FMerge_LookUp, _
                               ByRef txtHistoricalRate As DrateTix.FMerge_NumberBox, ByRef txtFCurrency As DrateTix.FMerge_TextBox, _
                               ByRef txtFCurrencyAmt As DrateTix.FMerge_NumberBox, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef txtEffectiveYear As DrateTix.FMerge_TextBox) As Boolean

        ' Loads one saved record into the editing controls. If no row matches, the controls are
        ' left unchanged and True is still returned.
        Try

            Dim sSQL As String = ""
            Dim dst As New DataSet()

            ' Joins the entity to its currency so the currency description comes with the record,
            ' and the period to its year for the effective year. Description here is the
            ' currency's (C), which txtFCurrency reads below. The filter is on the record key
            ' alone.
            sSQL = "SELECT A.*, C.Description, E.FiscalYear FROM M_HistoricalValueSetup A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                    "     A.EntityCode = Fin_Entity_Main_Code " & _
                    "     INNER JOIN M_Currency C WITH (NOLOCK) ON B.Fin_CurrencyCode = C.Fin_CurrencyCode " & _
                    "     INNER JOIN M_Period D WITH (NOLOCK) ON " & _
                    "     A.Fin_Period_Code = D.Fin_Period_Code " & _
                    "     INNER JOIN M_Year E WITH (NOLOCK) ON " & _
                    "     E.Fin_Year_Code = D.Fin_Year_Code And E.GroupCode = A.GroupCode" & _
                    " WHERE Fin_HistoricalValueCode = '" & Replace(sFinCode, "'", "''") & "'"

            dst = gf_ExecuteDataset(sSQL)

            With dst
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Set the current period that is validated
                            gf_retrieveLookUpPeriod(True, cboPeriod)

                            With .Rows(0)
                                txtCode.Text = Trim(IsDBStrNull(.Item("HistoricalValueCode")))
                                txtDescription.Text = Trim(IsDBStrNull(.Item("HistoricalValueDesc")))
                                ' Lookups are positioned by key column, not by displayed text:
                                ' entity by Fin_Entity_Main_Code, period by Fin_Period_Code and
                                ' account by Fin_COA_Code.
                                cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")
                                txtEffectiveYear.Text = Trim(IsDBStrNull(.Item("FiscalYear")))
                                cboPeriod.ReturnID(IsDBStrNull(.Item("Fin_Period_Code")), "Fin_Period_Code")
                                cboL4AccountCode.ReturnID(IsDBStrNull(.Item("Fin_COA_Code")), "Fin_COA_Code")
                                txtHistoricalRate.Text = Trim(IsDBNumberNull(.Item("HistoricalRate")))
                                ' The amount goes through FormatNumber for display, while the rate
                                ' is shown as IsDBNumberNull returns it.
                                txtFCurrencyAmt.Text = FormatNumber(Trim(IsDBNumberNull(.Item("ForeignCurrencyAmt"))), True)

                                txtFCurrency.Text = Trim(IsDBStrNull(.Item("Description")))

                                txtRemarks.Text = Trim(IsDBStrNull(.Item("Remark")))
                            End With
                        End If
                    End With
                End If
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

            gf_RetrieveRecord = False
        End Try
    End Function

#End Region

#Region "Validation User Securities"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Project        : Finance
    ''' Description    : Validate user securities access rights.
    ''' Create on     : 8-11-2006
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        ' blnIsSave selects the save right, otherwise the delete right, both checked under the
        ' "ReinstateHistVal" key for the user's group. An exception refuses access.
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("ReinstateHistVal", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("ReinstateHistVal", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Project        : Finance
    ''' Description    : Validate user securities access rights for batch process.
    ''' Create on     : 8-11-2006
    ''' </history>
    ''' -----------------------------------------------------------------------------
    Function gf_ValidateBatchProcessUserSecurities() As Boolean
        ' Checks the process right under "GrpRestructuring", a different key from the one the save
        ' and delete checks use. An exception refuses access.
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("GrpRestructuring", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

#End Region

End Class
