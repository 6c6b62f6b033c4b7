' Backs a Windows Forms screen that imports one entity's trial-balance lines from the "TB$" sheet
' of an Excel workbook, then shows, checks and adjusts them, scoping every query to gCompanyCode,
' the chosen entity and sub-group 0. The form passes its controls in, and the methods read keys
' through lookup calls such as cboEntity.Text("Fin_Entity_Main_Code"). They run SQL text or stored
' procedures through gf_ExecuteDataset and gf_ExecuteStoredProcedure. Periods come from gf_Period
' on the picked date, or from gf_retrieveMaxPeriod on the year pf_getMinYear finds.
' gf_OpeningTrialBalanceExits sets sPrevReqMonth, which the forex delete and insert read, so it
' must run before them.
#Region "Namespaces"

Imports System.Data.SqlClient

Imports DrateTix

#End Region

Public Class clsWProcessOtherInvestmentTB
    'Private cls variables
    Private clsCOA_LevelFour As New clsCOA_LevelFour
    Private pclsWProcessTB As New clsWProcessTB
    ''' <summary>
    ''' Holds the period code of the existing pre-acquisition import that
    ''' gf_OpeningTrialBalanceExits finds. gf_OBTBForexDelete and gf_OBTBForexInsert send it as the
    ''' period whose forex lines are replaced, so it stays empty or keeps an earlier value until
    ''' that check has found a row.
    ''' </summary>
    Public sPrevReqMonth As String

    ''' <summary>
    ''' Copied from globalModule when the instance is created, so a later change to the global
    ''' format does not reach an existing instance. It formats debit and credit totals and grid
    ''' columns.
    ''' </summary>
    Public FinmergeDecimalFormat As String = globalModule.FinmergeDecimalFormat
    ''' <summary>
    ''' Instance error handler used for messages looked up by resource key in gf_Validate and
    ''' gf_ValidatePreviousMonthOpeningExits; the other methods report through the shared gclsError.
    ''' </summary>
    Private pclsError As New clsError

    ''' <summary>
    ''' Set from gTransactionYearType by gf_IntializeForm and shown in the period label.
    ''' gf_CheckAcqCorrectPeriod reads the global value directly, not this copy.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Prepares the entry screen. It configures the entity and period lookups, builds the
    ''' nine-column manual forex grid by index, and shows the group's exchange-difference account
    ''' code and description. Other methods in this class read the grid's columns by position. The
    ''' method has no Try block, so a failing query propagates to the caller instead of producing
    ''' False.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                        ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                        ByRef lblExchangeDiff As Label, ByRef lblExchangeDiff1 As Label, _
                        ByRef lblPeriod As Label) As Boolean
        Dim dtbl As DataTable
        Dim ds As DataSet
        Dim sSql As String
        ' Captures the transaction year type once per initialisation, for the label below.
        pgTransactionYearType = gTransactionYearType
        With cboEntity
            .ConnectionString = strConnection
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description " & _
                         "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) " & _
                         "ON M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code "
            ' Limits the list to entities of the current group whose history rows have
            ' EntityTypeCode 4. The DISTINCT in the query collapses an entity with several such
            ' history rows into a single entry.
            .WhereClause = "Where Group_Code='" & gCompanyCode & "' AND Trx_Entity_History.EntityTypeCode IN (4)"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            ' The lookup displays Description. Other methods read the key through
            ' cboEntity.Text("Fin_Entity_Main_Code"), the other column this query selects.
            .ReturnValue = "Description"
        End With

        Call gf_retrieveLookUpPeriod(cboPeriod, "")

        lblPeriod.Text = pgTransactionYearType

        ' Column positions 0 to 8 are fixed here and read by index elsewhere.
        ' gf_InitializeOBTBForex fills cells 0 to 8, gf_OBTBForexInsert reads cells 0 to 7 and the
        ' Tag of cell 1, and gf_TrialBalanceValidation reads cells 1, 3 and 4. Inserting or
        ' reordering a column shifts all of them.
        With dgDetailEntry
            'Date
            .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.CalendarColumn)
            .Columns(0).HeaderText = "Date"
            ' The Tag names the field that the calendar column maps to.
            .Columns(0).Tag = "Trx_Date"
            ' Widths scale with header length: "Date" has 4 characters, so 4 * 60 gives 240.
            .Columns(0).Width = Len(.Columns(0).HeaderText) * 60

            'Account Code
            .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
            .Columns(1).HeaderText = "Account Code"
            ' Both the code column and the description column carry the Tag "Fin_COA_Code".
            ' gf_DatagridLookupColumn passes that Tag to AddLookupData as the lookup key, so
            ' either column resolves the same account.
            .Columns(1).Tag = "Fin_COA_Code"
            ' Uses column 0's header length, not its own, so this width also comes to 4 * 60 =
            ' 240.
            .Columns(1).Width = Len(.Columns(0).HeaderText) * 60

            'Description
            .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
            .Columns(2).HeaderText = "Description"
            .Columns(2).Tag = "Fin_COA_Code"
            ' Measured from "Account Code" in column 1: 12 characters * 25 = 300.
            .Columns(2).Width = Len(.Columns(1).HeaderText) * 25

            'Forex Debit
            .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns(3).HeaderText = "Forex Debit"
            ' Forex debit and forex credit both take the length of "Description" in column 2: 11 *
            ' 10 = 110.
            .Columns(3).Width = Len(.Columns(2).HeaderText) * 10

            'Forex Credit
            .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns(4).HeaderText = "Forex Credit"
            .Columns(4).Width = Len(.Columns(2).HeaderText) * 10

            'Forex Rate
            .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns(5).HeaderText = "Forex Rate "
            ' Also measured from column 2's header: 11 * 5 = 55.
            .Columns(5).Width = Len(.Columns(2).HeaderText) * 5

            'Debit
            .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns(6).HeaderText = "Debit"
            .Columns(6).Width = Len(.Columns(2).HeaderText) * 8
            ' The local-currency debit and credit columns are read-only; gf_InitializeOBTBForex
            ' fills them from stored Debit and Credit values. Their width is 11 * 8 = 88.
            .Columns(6).ReadOnly = True

            'Credit 
            .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
            .Columns(7).HeaderText = "Credit"
            .Columns(7).Width = Len(.Columns(2).HeaderText) * 8
            .Columns(7).ReadOnly = True

            'Import Type  
            .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(8).HeaderText = "ImportType"
            .Columns(8).Width = Len(.Columns(2).HeaderText) * 8
            ' Hidden column that receives Import_Type in gf_InitializeOBTBForex.
            ' gf_OBTBForexInsert does not send it back and writes type "TB" instead.
            .Columns(8).Visible = False
        End With

        ' Finds the chart-of-account row named by the group profile's ExDifference account. The
        ' group code is matched on both tables, so a same-keyed account of another group is not
        ' picked up.
        sSql = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description FROM M_GroupProfile WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON " & _
                "M_GroupProfile.ExDifference = M_COA_LevelFour.Fin_COA_Code AND M_GroupProfile.GroupCode = M_COA_LevelFour.GroupCode WHERE " & _
                "M_GroupProfile.GroupCode='" & gCompanyCode & "' AND M_COA_LevelFour.GroupCode='" & gCompanyCode & "'"

        ds = gf_ExecuteDataset(sSql)
        dtbl = ds.Tables(0)

        ' With no exchange-difference account set up, the labels keep whatever text they already
        ' had.
        If dtbl.Rows.Count > 0 Then
            lblExchangeDiff.Text = dtbl.Rows(0).Item("COA_Code")
            lblExchangeDiff1.Text = dtbl.Rows(0).Item("Description")
        End If

        dtbl = Nothing
        ' Reaching this line always yields True; errors surface as exceptions rather than as a
        ' False result.
        gf_IntializeForm = True
    End Function

    ''' <summary>
    ''' Checks the screen inputs for the action named by sType and returns False if any check fails.
    ''' For "ImportTB" it checks four group-profile accounts and the period, entity and rate fields.
    ''' For "DeletePreAcq" it checks only the entity, and any other sType passes.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef sType As String, _
                                txtCurRate As DrateTix.FMerge_NumberBox) As Boolean
        Try
            ErrorProvider.Clear()
            ' The result starts as True, and each failing check sets False without leaving. Every
            ' problem is therefore flagged in one pass, possibly with several message boxes and
            ' error icons at once.
            gf_Validate = True

            Select Case sType
                Case "ImportTB"
                    ' The four group-profile accounts are checked through clsExtended. Each
                    ' missing one shows its own message box rather than an error icon beside a
                    ' control.
                    If clsExtended.gf_DetermineIsProfitAndLossExists() = False Then
                        pclsError.gf_ErrorHandler("ProfitAndLossBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If

                    If clsExtended.gf_DetermineRetainEarningExists() = False Then
                        pclsError.gf_ErrorHandler("RetainedEarningBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If

                    If clsExtended.gf_DetermineMiscAccExists() = False Then
                        pclsError.gf_ErrorHandler("MiscAccCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If

                    If clsExtended.gf_DetermineExDifferenceExists() = False Then
                        pclsError.gf_ErrorHandler("ExDifferenceCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If


                    ' Field-level problems are marked beside the control with the ErrorProvider,
                    ' using texts from the error resources.
                    If cboPeriod.Text = "" Then
                        ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("PeriodBlank"))
                        gf_Validate = False
                    End If

                    If cboEntity.Text = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                        gf_Validate = False
                    End If

                    ' Flags a selection whose entity key reads as 0, even when the display text is
                    ' not empty.
                    If cboEntity.Text("Fin_Entity_Main_Code") = 0 Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("EnityNotFound"))
                        gf_Validate = False
                    End If

                    ' The rate text is compared with 0 through late-bound conversion. A
                    ' non-numeric or empty text raises an exception, which the Catch below turns
                    ' into a False result without a message.
                    If txtCurRate.Text <= 0 Then
                        ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                        gf_Validate = False
                    End If
                ' Deleting pre-acquisition data needs only an entity, which is marked with the
                ' message key for that action.
                Case "DeletePreAcq"
                    If cboEntity.Text = "" Then
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("rbtnDeletePreAcq"))
                        gf_Validate = False
                    End If
            End Select
        Catch ex As Exception
            ' Any exception makes validation fail silently, leaving only the marks already set.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Points the investment lookup at the entity's investing-company rows, showing the share
    ''' percentage and the number of shares purchased. Besides its display column, the lookup
    ''' exposes InvestingCompanyCode, which gf_ImportTrialBalance sends with each line, and TrxDate,
    ''' which gf_CheckAcqCorrectPeriod parses. The method returns False when configuring the lookup
    ''' throws.
    ''' </summary>
    Public Function gf_RetrieveEntityHistoryInfo(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                         ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp) _
                                            As Object
        Dim ds As DataSet
        Dim sSql As String

        Try
            ds = New DataSet

            With cboEntityInvestInfo
                .ConnectionString = strConnection
                ' The percentage is NoofSharePurchased divided by TotalShareIssued, times 100. It
                ' is cast to text and cut to its first five characters, then joined with "% / "
                ' and the share count. TrxDate is returned as text in SQL Server style 106, which
                ' gives day, month name and year.
                .SetQuerry = "SELECT InvestingCompanyCode, " & _
                             "CONVERT(char(12),TrxDate, 106)AS TrxDate, " & _
                             " SUBSTRING(CAST((ISNULL(NoofSharePurchased,0)/ISNULL(TotalShareIssued,0))*100 AS NVarchar ),1,5) " & _
                             "+ '% / ' + CAST(NoOfSharePurchased AS Nvarchar) AS 'Percentage / No Share Purchased' " & _
                             "FROM Trx_Investing_Company WITH (NOLOCK) "
                ' TotalShareIssued > 0 keeps the division above from dividing by zero. The entity
                ' key is embedded as a quoted literal inside ISNULL, as in the other queries of
                ' this class.
                .WhereClause = "WHERE TotalShareIssued > 0 AND Fin_Entity_Main_Code=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) "
                .ReturnValue = "Percentage / No Share Purchased"
            End With

        Catch ex As Exception
            Return False
        End Try


    End Function


    '/User to chk on chart of account exits or not
    'Check is COA exits or not
    Public Function gf_CheckIsCOAExits(ByVal cboEntity As DrateTix.FMerge_LookUp, _
                               cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim sSql As String
        Dim ds As DataSet

        Try
            ds = New DataSet
            gf_CheckIsCOAExits = True


            ' Any mapping row in Trx_COAImport_TB for this group and entity at sub-group 0 counts
            ' as an existing chart of accounts; the period plays no part in the test.
            sSql = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'AND ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND ISNULL(SubGroupCode,0)=0 "
            ds = gf_ExecuteDataset(sSql)
            If ds.Tables(0).Rows.Count > 0 Then
                gf_CheckIsCOAExits = True
            Else
                gf_CheckIsCOAExits = False
                ' The user is told through gclsError before the method returns False.
                gclsError.gf_ErrorHandler("COANotFound", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            End If

            Exit Function
        Catch ex As Exception
            ' On a query failure the method returns False and shows the exception.
            gf_CheckIsCOAExits = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    'Check is COA exits or not in Excel
    Public Function gf_CheckIsCOAExitsInExcel(ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                              cboEntity As DrateTix.FMerge_LookUp, _
                                              cboPeriod As DrateTix.FMerge_LookUp, _
                                              ByRef ProgressBar As System.Windows.Forms.ProgressBar) As Boolean
        Dim sSql As String
        Dim ds As DataSet
        Dim dsCOA As DataSet
        Try
            ' The result starts as True and turns False once any sheet line has no mapping. If the
            ' sheet cannot be opened, the loop never runs and the result stays True.
            gf_CheckIsCOAExitsInExcel = True

            ds = New DataSet
            dsCOA = New DataSet
            ' ExcelConnection loads the "TB$" sheet into dsCOA. The sheet's first column is the
            ' account source code and its second the description, which is the same layout
            ' gf_ImportTrialBalance reads.
            If ExcelConnection(txtLocation.Text, dsCOA, "TB$", False) Then
                Dim dtCOA As DataTable
                Dim i As Integer

                dtCOA = dsCOA.Tables(0)
                ProgressBar.Maximum = dtCOA.Rows.Count
                For i = 0 To dtCOA.Rows.Count - 1
                    ' Runs one query per sheet line. Single quotes in the cell text are doubled,
                    ' so a code such as A'B becomes the literal 'A''B' and still matches.
                    sSql = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)=0 AND " & _
                            "AccSource='" & dtCOA.Rows(i).Item(0).ToString().Replace("'", "''") & "' AND " & _
                            "Description='" & dtCOA.Rows(i).Item(1).ToString().Replace("'", "''") & "' "
                    ds = gf_ExecuteDataset(sSql)

                    ' A missing mapping shows a message naming the code and description but does
                    ' not stop the loop, so every unmapped line is reported before the method
                    ' returns.
                    If ds.Tables(0).Rows.Count = 0 Then
                        gf_CheckIsCOAExitsInExcel = False
                        gclsError.gf_ErrorHandler("The Code is '" & dtCOA.Rows(i).Item(0) & "' and Description is '" & dtCOA.Rows(i).Item(1) & "' not found, please perform Chart of Account Mapping before proceed.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    End If

                    ' Progress advances once per sheet line, up to the Maximum set from the row
                    ' count.
                    ProgressBar.Increment(1)
                Next
                dtCOA = Nothing
            End If
            Exit Function
        Catch ex As Exception
            gf_CheckIsCOAExitsInExcel = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    '/Check PreAcq or Opening TB Exit
    Public Function gf_CheckIsPreAcqOrOpeningTBExits(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                                     dtDate As System.Windows.Forms.DateTimePicker, rbtnNewAcq As System.Windows.Forms.RadioButton) As Object
        Dim ds As DataSet
        Dim sType As String
        Dim sSql As String

        Try
            ' Reports whether data already exists for the entity. With both the pre-acquisition
            ' box and the new-acquisition button checked, it looks for a normal import in the
            ' period gf_retrieveMaxPeriod gives for the earliest fiscal year. Otherwise it looks
            ' for any pre-acquisition import. The return type is Object, but only Boolean values
            ' are assigned.
            sType = ""

            'PreAcq Tb
            If chkImportPreAcq.Checked = True And rbtnNewAcq.Checked = True Then
                ' Only that single period is tested, so normal imports in later periods do not
                ' count.
                sSql = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)=0 AND  Fin_Period_Code ='" & gf_retrieveMaxPeriod(pf_getMinYear) & "'"
                ds = gf_ExecuteDataset(sSql)

                If ds.Tables(0).Rows.Count > 0 Then
                    gf_CheckIsPreAcqOrOpeningTBExits = True
                Else
                    gf_CheckIsPreAcqOrOpeningTBExits = False
                End If
            Else
                ' Any pre-acquisition row for the entity counts, whatever its date or period.
                sSql = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)=0 "

                ds = gf_ExecuteDataset(sSql)

                If ds.Tables(0).Rows.Count > 0 Then
                    gf_CheckIsPreAcqOrOpeningTBExits = True
                Else
                    gf_CheckIsPreAcqOrOpeningTBExits = False
                End If
            End If

            Exit Function

        Catch ex As Exception
            ' Failures return False without a message, so a failed query reads the same as "no
            ' data".
            gf_CheckIsPreAcqOrOpeningTBExits = False
            Exit Function
        End Try
    End Function

    'Check TB exits
    Public Function gf_TrialBalanceExits(ByVal cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim strFiscalYear As String
        Dim ds As DataSet
        Dim sSql As String
        Dim i As Integer

        Try
            ' Returns True when the entity has a normal trial-balance import in any fiscal year
            ' defined for the group. It returns False when the group has no years at all.
            strFiscalYear = ""

            sSql = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            ds = gf_ExecuteDataset(sSql)

            If ds.Tables(0).Rows.Count > 0 Then
                ' Builds the SQL IN list from all year codes. Codes 7 and 9 become "(7", then
                ' "(7,9", and finally "(7,9)" once the closing bracket is appended.
                For i = 0 To ds.Tables(0).Rows.Count - 1
                    If i = 0 Then
                        strFiscalYear = "(" & ds.Tables(0).Rows(i).Item("Fin_Year_Code")
                    Else
                        strFiscalYear = strFiscalYear & "," & ds.Tables(0).Rows(i).Item("Fin_Year_Code")
                    End If
                Next
                strFiscalYear = strFiscalYear & ")"

                ds.Dispose()

                ' M_Period and M_Year are also filtered by group, so periods of other groups that
                ' share the same year codes are excluded.
                sSql = "SELECT * " & _
                        "FROM   Trx_TBImport WITH (NOLOCK)  " & _
                        "INNER JOIN M_Period WITH (NOLOCK) ON Trx_TBImport.Fin_Period_Code = M_Period.Fin_Period_Code  " & _
                        "INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                        "WHERE Trx_TBImport.GroupCode='" & gCompanyCode & "' AND M_Period.GroupCode='" & gCompanyCode & "' AND M_Year.GroupCode='" & gCompanyCode & "' AND " & _
                        "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                        "ISNULL(SubGroupCode,0)='0' AND " & _
                        "M_Year.Fin_Year_Code IN " & strFiscalYear
                ds = gf_ExecuteDataset(sSql)

                If ds.Tables(0).Rows.Count > 0 Then
                    gf_TrialBalanceExits = True
                Else
                    gf_TrialBalanceExits = False
                End If
            Else
                ' A group with no fiscal years is treated as having no trial balance.
                gf_TrialBalanceExits = False
            End If

        Catch ex As Exception
            gf_TrialBalanceExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    'Check Opening TB exits
    Public Function gf_OpeningTrialBalanceExits(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                            dtDate As System.Windows.Forms.DateTimePicker) As Object
        Dim ds As DataSet
        Dim sPeriod As String
        Dim sSql As String
        Try
            sPeriod = ""


            ' The period tested depends on the checkbox. A pre-acquisition import uses the picked
            ' date's period; otherwise it is the period gf_retrieveMaxPeriod gives for the
            ' earliest fiscal year.
            If chkImportPreAcq.Checked = True Then
                sPeriod = gf_Period(dtDate.Value)
            Else
                sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
            End If

            ' If no period can be resolved, the method returns True, treating the opening as
            ' present.
            If sPeriod <> "" Then
                If chkImportPreAcq.Checked = True Then
                    ' The pre-acquisition test matches the exact day. Both sides are rendered as
                    ' MM/dd/yyyy, using SQL Server style 101 on the column and the invariant
                    ' culture on the picker, so the user's regional settings do not affect the
                    ' comparison. Only rows of type 'NewAcq' count.
                    sSql = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                                "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                                "ISNULL(SubGroupCode,0)=0 AND " & _
                                "CONVERT(char(10), Trx_Date, 101)='" & dtDate.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AND " & _
                                "PreAcqType='NewAcq'"
                Else
                    sSql = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)=0 AND " & _
                            "Fin_Period_Code ='" & sPeriod & "'"
                End If

                ds = gf_ExecuteDataset(sSql)

                If ds.Tables(0).Rows.Count > 0 Then
                    ' Stores the period of the matching pre-acquisition row in sPrevReqMonth.
                    ' gf_OBTBForexDelete and gf_OBTBForexInsert depend on it, so this method must
                    ' run before them.
                    If chkImportPreAcq.Checked = True Then
                        sPrevReqMonth = ds.Tables(0).Rows(0).Item("Fin_Period_Code")
                    End If

                    gf_OpeningTrialBalanceExits = True
                Else
                    gf_OpeningTrialBalanceExits = False
                End If
            Else
                gf_OpeningTrialBalanceExits = True
            End If

        Catch ex As Exception
            ' Unlike most checks here, an exception returns True after showing the error.
            gf_OpeningTrialBalanceExits = True
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#Region "Trial Balance Import"
    ''' <summary>
    ''' Deletes one imported other-investment batch through
    ''' Finproc_Trx_OtherInvestment_TBImport_Delete, keyed by entity, date text, type and period.
    ''' gf_DeleteSelectedPreAcq calls it once per ticked row inside its transaction. That caller
    ''' relies on the False result, since exceptions are caught and shown here.
    ''' </summary>
    Public Function gf_ClearDuplicateTB(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                dtDate As System.Windows.Forms.DateTimePicker, sImportType As String, _
                                Optional ByVal sDeleteType As String = "Normal") As Boolean
        Dim sprocName As String
        Dim paramEntityCode As SqlParameter
        Dim paramGroupCode As SqlParameter
        Dim paramFinPeriod As SqlParameter
        Dim paramSubGroupCode As SqlParameter
        Dim paramTrxDate As SqlParameter
        Dim paramOthType As SqlParameter

        Dim sPeriod As String

        Try
            sprocName = "Finproc_Trx_OtherInvestment_TBImport_Delete"
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramFinPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paramTrxDate = New SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            paramOthType = New SqlParameter("@OthType", SqlDbType.NVarChar)

            ' Acts only as a gate: the delete runs when the earliest fiscal year resolves to a
            ' period, but the period actually sent is assigned again further down.
            sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)

            If Not sPeriod = "" Then
                Application.DoEvents()
                With paramGroupCode
                    .Value = gCompanyCode
                End With

                With paramSubGroupCode
                    .Value = 0
                End With

                With paramEntityCode
                    .Value = cboEntity.Text("Fin_Entity_Main_Code")
                End With

                With paramFinPeriod
                    .Value = sPeriod
                End With

                With paramTrxDate
                    ' The date travels as MM/dd/yyyy text in an NVarChar parameter, not as a date
                    ' value.
                    .Value = dtDate.Value.ToString("MM/dd/yyyy")
                End With

                With paramOthType
                    .Value = sImportType
                End With

                With paramFinPeriod
                    ' Overwrites the period assigned above, so the procedure receives the period
                    ' of the date being deleted rather than the earliest year's period.
                    .Value = gf_Period(dtDate.Value)
                End With
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sprocName, paramGroupCode, paramSubGroupCode, paramEntityCode, paramTrxDate, paramOthType, paramFinPeriod)
            End If

            ' Also returns True when the gate above skipped the delete.
            gf_ClearDuplicateTB = True

        Catch ex As Exception
            gf_ClearDuplicateTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    'Import TB from Client Machine
    Public Function gf_ImportTrialBalance(ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                        ByVal cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef ProgressBar As System.Windows.Forms.ProgressBar, _
                                        ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                        ByVal dtDate As System.Windows.Forms.DateTimePicker, _
                                        ByVal sImportType As String, _
                                        ByRef cboEntityInvestInfo As DrateTix.FMerge_LookUp, _
                                        txtPLCurRate As DrateTix.FMerge_NumberBox, _
                                        txtCurClosingRate As DrateTix.FMerge_NumberBox, _
                                        cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim sprocName As String
        Dim paramEntityCode As SqlParameter
        Dim paramGroupCode As SqlParameter
        Dim paramFinPeriod As SqlParameter
        Dim paramSubGroupCode As SqlParameter
        Dim paramAccSource As SqlParameter
        Dim paramDebit As SqlParameter
        Dim paramCredit As SqlParameter
        Dim paramTrxDate As SqlParameter
        Dim paramOthType As SqlParameter
        Dim sPeriod As String

        Dim paramInvestCoCode As SqlParameter
        Dim paramForexRate As SqlParameter
        Dim ParamForexClosingRate As SqlParameter
        Dim i As Integer

        ' Imports the TB$ sheet line by line through Finproc_Trx_OtherInvestment_TBImport_Insert,
        ' once the sheet passes clsWProcessTB.pf_ImportCOAExcelValidation. Group, entity, period,
        ' date, type, investing company and both rates are shared by every line; only the account
        ' source, debit and credit change. If the sheet cannot be opened, the result keeps the
        ' function's default, False.
        Try
            ds = New DataSet
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramFinPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paramAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            paramDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            paramCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            paramTrxDate = New SqlParameter("@Trx_Date", SqlDbType.SmallDateTime)
            paramOthType = New SqlParameter("@OthType", SqlDbType.NVarChar)
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramInvestCoCode = New SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            paramSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            ParamForexClosingRate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)

            Application.DoEvents()

            If ExcelConnection(txtLocation.Text, ds, "TB$", False) Then
                'Update to the Database table
                If clsWProcessTB.pf_ImportCOAExcelValidation(ds) = False Then
                    ' A failed sheet check stops the method before any line is written.
                    gf_ImportTrialBalance = False
                    Exit Function
                Else
                    gf_ImportTrialBalance = True
                End If

                ' From here, each line is written by its own procedure call as soon as the loop
                ' reaches it.
                sprocName = "Finproc_Trx_OtherInvestment_TBImport_Insert"

                sPeriod = gf_Period(dtDate.Value)

                paramTrxDate.Value = dtDate.Value

                ' Opening imports ("OpenOth") are filed under the picked date's period; every
                ' other type goes under the period chosen in the period lookup.
                If sImportType = "OpenOth" Then
                    paramFinPeriod.Value = sPeriod
                Else
                    paramFinPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                End If


                With paramOthType
                    .Value = sImportType
                End With

                With paramGroupCode
                    .Value = gCompanyCode
                End With
                With paramSubGroupCode
                    .Value = 0
                End With

                With paramEntityCode
                    .Value = cboEntity.Text("Fin_Entity_Main_Code")
                End With

                With paramInvestCoCode
                    ' Key of the investing-company row chosen in the investment lookup that
                    ' gf_RetrieveEntityHistoryInfo configures.
                    .Value = cboEntityInvestInfo.Text("InvestingCompanyCode")
                End With

                With paramForexRate
                    ' The P&L rate box feeds @Forex_Rate and the closing-rate box feeds
                    ' @Forex_ClosingRate, both as the boxes' text.
                    .Value = txtPLCurRate.Text
                End With

                With ParamForexClosingRate
                    .Value = txtCurClosingRate.Text
                End With

                ' Sheet column 0 is the account source, column 2 the debit and column 3 the
                ' credit. Column 1, the description, is not sent.
                With ds.Tables(0)
                    ProgressBar.Maximum = .Rows.Count
                    For i = 0 To .Rows.Count - 1
                        Application.DoEvents()
                        'Check if Account Source found blank or not
                        If clsExtended.IsDBStrNull(ds.Tables(0).Rows(i).Item(0).ToString) <> "" Then
                            ' Lines with a blank account source are skipped but still advance the
                            ' progress bar. Debit and credit pass through IsDBNumberNull before
                            ' being assigned.
                            With paramAccSource
                                .Value = clsExtended.IsDBStrNull(ds.Tables(0).Rows(i).Item(0))
                            End With
                            With paramDebit
                                .Value = clsExtended.IsDBNumberNull(ds.Tables(0).Rows(i).Item(2))
                            End With
                            With paramCredit
                                .Value = clsExtended.IsDBNumberNull(ds.Tables(0).Rows(i).Item(3))
                            End With
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sprocName, paramGroupCode, paramSubGroupCode, paramEntityCode, paramFinPeriod, paramTrxDate, paramAccSource, paramDebit, paramCredit, paramOthType, paramInvestCoCode, paramForexRate, ParamForexClosingRate)
                        End If
                        ProgressBar.Increment(1)
                    Next
                End With
            End If

            ' On success, the result is the True set after the sheet check.
            Exit Function

        Catch ex As Exception
            gf_ImportTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Asks Movement_ImportedOtherInvestmentTB_Balance_Validation whether the entity's imported
    ''' lines in the picked date's period pass its balance test. It returns True only when the
    ''' output bit comes back True. A False bit or an exception returns False.
    ''' </summary>
    Public Function ValidationImportTB(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal cboPeriod As DrateTix.FMerge_LookUp, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, dtDate As System.Windows.Forms.DateTimePicker) As Boolean
        Dim paramGroupCode As SqlParameter
        Dim paramSubGroupcode As SqlParameter
        Dim paramEntityCode As SqlParameter
        Dim paramPeriodCode As SqlParameter
        Dim sprocName As String
        Dim paramValidation As SqlParameter
        Dim sPeriodCode As String


        Try
            paramGroupCode = New SqlParameter("@sGroupCode", SqlDbType.Int)
            paramSubGroupcode = New SqlParameter("@sSubGroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@sEntityCode", SqlDbType.Int)
            paramPeriodCode = New SqlParameter("@sPeriodCode", SqlDbType.Int)
            paramValidation = New SqlParameter("@bValidation", SqlDbType.Bit)


            ValidationImportTB = False

            Application.DoEvents()

            sprocName = "Movement_ImportedOtherInvestmentTB_Balance_Validation"
            sPeriodCode = gf_Period(dtDate.Value)

            With paramGroupCode
                .Value = gCompanyCode
            End With
            With paramSubGroupcode
                .Value = 0
            End With
            With paramEntityCode
                .Value = cboEntity.Text("Fin_Entity_Main_Code")
            End With
            With paramPeriodCode
                .Value = sPeriodCode
            End With
            With paramValidation
                ' This is the only output parameter, and its value is read after the call.
                .Direction = ParameterDirection.Output
            End With
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sprocName, paramGroupCode, paramSubGroupcode, paramEntityCode, paramPeriodCode, paramValidation)

            ' True only when the procedure reports success through the bit.
            If paramValidation.Value = True Then
                ValidationImportTB = True
            Else
                ValidationImportTB = False
            End If


            Exit Function
        Catch ex As Exception
            ValidationImportTB = False
            gclsError.gf_ErrorHandler(ex, True)

            Exit Function
        End Try
    End Function



    Public Function gf_InsertTrialBalance(ByVal cboEntity As DrateTix.FMerge_LookUp, _
                                          ByVal txtCurRate As DrateTix.FMerge_NumberBox, _
                                          ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, _
                                          ByVal txtTotalDebit As DrateTix.FMerge_NumberBox, _
                                          ByVal txtTotalCredit As DrateTix.FMerge_NumberBox, _
                                          ByVal txtExcDiff As DrateTix.FMerge_NumberBox, _
                                          ByVal txtDifferences As DrateTix.FMerge_NumberBox, _
                                          ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                          ByVal dtDate As System.Windows.Forms.DateTimePicker) As Boolean
        Dim ds As DataSet
        Dim sprocName As String
        Dim paramEntityCode As SqlParameter
        Dim paramGroupCode As SqlParameter
        Dim paramFinPeriod As SqlParameter
        Dim paramSubGroupCode As SqlParameter

        Dim paramForexRate As SqlParameter
        Dim paramForexClosingRate As SqlParameter
        Dim paramExchangeDiff As SqlParameter
        Dim paramRtn As SqlParameter
        Dim paramTotalDebit As SqlParameter
        Dim paramTotalCredit As SqlParameter
        Dim sPeriod As String

        Try
            gf_InsertTrialBalance = True

            ds = New DataSet

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramFinPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            paramForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            paramForexClosingRate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            paramExchangeDiff = New SqlParameter("@ExchangeDiff", SqlDbType.Decimal)

            paramRtn = New SqlParameter("@Fin_TBImport_Return", SqlDbType.Int)

            paramTotalDebit = New SqlParameter("@Total_Debit", SqlDbType.Float)
            paramTotalCredit = New SqlParameter("@Total_Credit", SqlDbType.Float)



            ' The period is the one gf_retrieveMaxPeriod gives for the earliest fiscal year, not
            ' the picked date's period.
            sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)

            ' A pre-acquisition import leaves with True and no database call; the pre-acquisition
            ' procedures are run by gf_InsertPreAcq_TrialBalance.
            If chkImportPreAcq.Checked = True Then
                Exit Function
            Else
                Application.DoEvents()
                sprocName = "Movement_TBImport"
                With paramGroupCode
                    .Value = gCompanyCode
                End With

                With paramSubGroupCode
                    .Value = 0
                End With

                With paramEntityCode
                    .Value = cboEntity.Text("Fin_Entity_Main_Code")
                End With

                With paramFinPeriod
                    .Value = sPeriod
                End With

                With paramForexRate
                    .Value = txtCurRate.Text
                End With

                With paramForexClosingRate
                    .Value = txtCurClosingRate.Text
                End With

                ' When the box is red, its text is treated as a bracketed negative: "(1,250.00)"
                ' is rewritten as "-1,250.00" before it goes into the Decimal parameter. The box
                ' itself keeps the rewritten text.
                If txtExcDiff.ForeColor = Color.Red Then
                    txtExcDiff.Text = txtExcDiff.Text.Replace("(", "-")
                    txtExcDiff.Text = txtExcDiff.Text.Replace(")", "")
                End If

                With paramExchangeDiff
                    .Value = txtExcDiff.Text
                End With

                With paramRtn
                    .Direction = ParameterDirection.Output
                End With

                With paramTotalDebit
                    .Direction = ParameterDirection.Output
                End With

                With paramTotalCredit
                    .Direction = ParameterDirection.Output
                End With

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sprocName, paramGroupCode, paramSubGroupCode, paramEntityCode, paramFinPeriod, paramForexRate, paramForexClosingRate, paramExchangeDiff, paramRtn, paramTotalDebit, paramTotalCredit)

                ' Return code 0 means success. The totals are formatted with FinmergeDecimalFormat
                ' and grouped, and the difference is debit minus credit, so totals of 1,000 and
                ' 990 show a difference of 10.
                If paramRtn.Value = 0 Then
                    gf_InsertTrialBalance = True
                    txtTotalDebit.Text = FormatNumber(Format(paramTotalDebit.Value, FinmergeDecimalFormat), True)
                    txtTotalCredit.Text = FormatNumber(Format(paramTotalCredit.Value, FinmergeDecimalFormat), True)
                    txtDifferences.Text = FormatNumber(Format(paramTotalDebit.Value - paramTotalCredit.Value, FinmergeDecimalFormat), True)
                Else
                    ' Any other return code sets the three boxes to 0 and returns False.
                    gf_InsertTrialBalance = False
                    txtTotalDebit.Text = 0
                    txtTotalCredit.Text = 0
                    txtDifferences.Text = 0
                End If
            End If

            Exit Function

        Catch ex As Exception
            gf_InsertTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)

            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Runs two procedures for the picked date's period: Movement_Clear_TB first, then
    ''' Movement_PreAcq_TBImport. Both use the same group, sub-group 0, entity and period. The
    ''' method returns False and shows the error if either call throws.
    ''' </summary>
    Public Function gf_InsertPreAcq_TrialBalance(ByVal cboEntity As DrateTix.FMerge_LookUp, _
                                          ByVal dtDate As System.Windows.Forms.DateTimePicker) As Boolean
        Dim ds As DataSet
        Dim sprocName As String
        Dim paramEntityCode As SqlParameter
        Dim paramGroupCode As SqlParameter
        Dim paramFinPeriod As SqlParameter
        Dim paramSubGroupCode As SqlParameter

        Dim paramForexRate As SqlParameter

        Dim paramsGroupCode As SqlParameter
        Dim paramsSubGroupCode As SqlParameter
        Dim paramsEntityCode As SqlParameter
        Dim paramsFinPeriodCode As SqlParameter
        Dim sPeriod As String

        Try
            gf_InsertPreAcq_TrialBalance = True

            ds = New DataSet

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramFinPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            paramForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)

            paramsGroupCode = New SqlParameter("@sGroupCode", SqlDbType.Int)
            paramsSubGroupCode = New SqlParameter("@sSubGroupCode", SqlDbType.Int)
            paramsEntityCode = New SqlParameter("@sEntityCode", SqlDbType.Int)
            paramsFinPeriodCode = New SqlParameter("@sFinPeriodCode", SqlDbType.Int)

            sPeriod = gf_Period(dtDate.Value)
            Application.DoEvents()
            ' The first procedure uses the "@s" parameter names, so it gets its own parameter set
            ' rather than reusing the one below.
            sprocName = "Movement_Clear_TB"
            With paramsGroupCode
                .Value = gCompanyCode
            End With

            With paramsSubGroupCode
                .Value = 0
            End With

            With paramsEntityCode
                .Value = cboEntity.Text("Fin_Entity_Main_Code")
            End With

            With paramsFinPeriodCode
                .Value = sPeriod
            End With

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sprocName, paramsGroupCode, paramsSubGroupCode, paramsEntityCode, paramsFinPeriodCode)

            Application.DoEvents()
            sprocName = "Movement_PreAcq_TBImport"
            With paramGroupCode
                .Value = gCompanyCode
            End With

            With paramSubGroupCode
                .Value = 0
            End With

            With paramEntityCode
                .Value = cboEntity.Text("Fin_Entity_Main_Code")
            End With

            With paramFinPeriod
                .Value = sPeriod
            End With

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sprocName, paramGroupCode, paramSubGroupCode, paramEntityCode, paramFinPeriod, paramForexRate)


            Exit Function

        Catch ex As Exception
            gf_InsertPreAcq_TrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)

            Exit Function
        End Try
    End Function

    'Check Next Period Exists
    Public Function gf_VerifyNextPeriodExits(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                          ByVal dtDate As System.Windows.Forms.DateTimePicker) As Boolean
        Dim ds As DataSet
        Dim sPeriod As String
        Dim sSql As String

        Try
            ' Finds the first period after the reference period, then checks whether a normal
            ' trial balance already exists there, or at or after it for a pre-acquisition import.
            ' True means later data exists.
            If chkImportPreAcq.Checked = True Then
                sPeriod = gf_Period(dtDate.Value)
            Else
                sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
            End If

            ' MIN over the periods greater than the reference gives the next period code, even
            ' though the alias reads MaxFinPeriodCode. With periods 12, 13 and 14 and a reference
            ' of 12, the result is 13.
            sSql = "SELECT Min(Fin_Period_Code) AS MaxFinPeriodCode FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON " & _
                    "M_Year.Fin_Year_Code = M_Period.Fin_Year_Code WHERE M_Period.GroupCode='" & gCompanyCode & "' " & _
                    "AND M_Year.GroupCode='" & gCompanyCode & "' AND M_Period.Fin_Period_Code>'" & sPeriod & "'"
            ds = gf_ExecuteDataset(sSql)

            If ds.Tables(0).Rows.Count > 0 Then
                ' For a pre-acquisition import, any normal import at or after the next period
                ' counts; otherwise only the next period itself does.
                If chkImportPreAcq.Checked = True Then
                    sSql = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)='0' AND " & _
                            "Fin_Period_Code >='" & ds.Tables(0).Rows(0).Item("MaxFinPeriodCode") & "'"
                Else
                    sSql = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)='0' AND " & _
                            " Fin_Period_Code ='" & ds.Tables(0).Rows(0).Item("MaxFinPeriodCode") & "'"
                End If
                ds = gf_ExecuteDataset(sSql)

                If ds.Tables(0).Rows.Count > 0 Then
                    gf_VerifyNextPeriodExits = True
                Else
                    gf_VerifyNextPeriodExits = False
                End If
            Else
                ' Reached when the period query returns no row, which is treated as later data
                ' existing.
                gf_VerifyNextPeriodExits = True
            End If

        Catch ex As Exception
            ' A failing query returns False after showing the error.
            gf_VerifyNextPeriodExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Re-imports the entity's trial balance through Movement_TB_ReImport, once
    ''' clsWProcessCOA.gf_TBExits in its "VALIDATION" mode returns True. A pre-acquisition import
    ''' uses the picked date's period with reverse type "COA". Otherwise it uses the period after
    ''' the earliest fiscal year's period, with reverse type "TB".
    ''' </summary>
    Public Function gf_ReImportTB(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal txtCurRate As DrateTix.FMerge_NumberBox, ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                  ByVal dtDate As System.Windows.Forms.DateTimePicker) As Boolean
        Dim sPeriod As String
        Dim paramsGroupCode As SqlParameter
        Dim paramsSubGroupCode As SqlParameter
        Dim paramsEntityCode As SqlParameter
        Dim paramsFinPeriodCode As SqlParameter
        Dim sprocName As String
        Dim paramForexRate As SqlParameter
        Dim paramForexClosingRate As SqlParameter
        Dim paramReverseType As SqlParameter
        Dim cls As clsWProcessCOA
        Dim cbo As DrateTix.FMerge_LookUp

        Try
            paramsGroupCode = New SqlParameter("@sGroupCode", SqlDbType.Int)
            paramsSubGroupCode = New SqlParameter("@sSubGroupCode", SqlDbType.Int)
            paramsEntityCode = New SqlParameter("@sEntityCode", SqlDbType.Int)
            paramsFinPeriodCode = New SqlParameter("@sFinPeriodCode", SqlDbType.VarChar)
            paramForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Float)
            paramForexClosingRate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            paramReverseType = New SqlParameter("@ReverseType", SqlDbType.VarChar, 20)

            cls = New clsWProcessCOA
            ' A new, unconfigured lookup is passed as the first argument of gf_TBExits.
            cbo = New DrateTix.FMerge_LookUp

            'check review is completed before re-import
            If cls.gf_TBExits(cbo, cboEntity, "VALIDATION") = True Then
                ' The procedure call is skipped entirely when the gate returns False, yet the
                ' method still returns True below.
                Application.DoEvents()

                If chkImportPreAcq.Checked = True Then
                    sPeriod = gf_Period(dtDate.Value)
                    paramReverseType.Value = "COA"
                Else
                    sPeriod = gf_retrieveNextPeriod(gf_retrieveMaxPeriod(pf_getMinYear))
                    paramReverseType.Value = "TB"
                End If

                sprocName = "Movement_TB_ReImport"

                With paramsGroupCode
                    .Value = gCompanyCode
                End With

                With paramsSubGroupCode
                    .Value = 0
                End With

                With paramsEntityCode
                    .Value = cboEntity.Text("Fin_Entity_Main_Code")
                End With

                With paramsFinPeriodCode
                    .Value = sPeriod
                End With

                With paramForexRate
                    .Value = txtCurRate.Text
                End With

                With paramForexClosingRate
                    .Value = txtCurClosingRate.Text
                End With

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sprocName, paramsGroupCode, paramsSubGroupCode, paramsEntityCode, paramsFinPeriodCode, paramForexRate, paramForexClosingRate, paramReverseType)
            End If

            ' True means no exception was thrown, not that the re-import ran.
            gf_ReImportTB = True

        Catch ex As Exception
            gf_ReImportTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Binds the imported-TB grid to the entity's summary lines for the earliest fiscal year's
    ''' period. It then adds three Edit button columns and sets headers, widths, read-only columns,
    ''' hidden keys and number formats. The query's column order puts ImportDebit and ImportCredit
    ''' at cells 7 and 8, which gf_RecalculateDbCr sums by index.
    ''' </summary>
    Public Function gf_TrialBalanceInitialize(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, _
                                      cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim sPeriod As String
        Dim sSql As String
        Dim btnCol As DataGridViewButtonColumn
        Dim btnCol2 As DataGridViewButtonColumn
        Dim btnCol3 As DataGridViewButtonColumn
        Try
            ds = New DataSet

            sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
            gf_TrialBalanceInitialize = True
            dgvImportedTB.Columns.Clear()

            ' Columns come back in this order: Fin_COA_Summary_Code, Fin_COA_Code, COA_Code,
            ' Description, Forex_ImportDebit, Forex_ImportCredit, Forex_ImportRate, ImportDebit,
            ' ImportCredit. That order fixes their indexes 0 to 8. Accounts whose level-one code
            ' is '52' are left out.
            sSql = " SELECT Trx_COA_Summary.Fin_COA_Summary_Code, Trx_COA_Summary.Fin_COA_Code, M_COA_LevelFour.COA_Code, " & _
               " M_COA_LevelFour.Description, Trx_COA_Summary.Forex_ImportDebit, Trx_COA_Summary.Forex_ImportCredit, " & _
               " Trx_COA_Summary.Forex_ImportRate,Trx_COA_Summary.ImportDebit, Trx_COA_Summary.ImportCredit " & _
               "   FROM Trx_COA_Summary WITH (NOLOCK) " & _
               " INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON Trx_COA_Summary.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
               "  INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
               " INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
               " INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code " & _
               "WHERE " & _
               " (Trx_COA_Summary.GroupCode = '" & gCompanyCode & "') AND (ISNULL(Trx_COA_Summary.EntityCode, 0) = ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0)) AND " & _
               "(ISNULL(Trx_COA_Summary.SubGroupCode, 0) = '0') AND (M_COA_LevelFour.GroupCode = '" & gCompanyCode & "') AND (Trx_COA_Summary.Fin_Period_Code = '" & sPeriod & "') " & _
               "AND (M_COA_LevelOne.COA_LevelOne_Code NOT IN ('52'))"

            ds = gf_ExecuteDataset(sSql)

            dgvImportedTB.Columns.Clear()
            ' Columns are cleared before binding, so a second call does not leave the previous
            ' call's button columns; the bound columns are generated from the table.
            dgvImportedTB.DataSource = ds.Tables(0)
            dgvImportedTB.Refresh()

            With dgvImportedTB.Columns
                btnCol = New DataGridViewButtonColumn()
                btnCol2 = New DataGridViewButtonColumn()
                btnCol3 = New DataGridViewButtonColumn()
                btnCol.HeaderText = "Business Degment"
                btnCol.Text = "Edit"
                btnCol.UseColumnTextForButtonValue = True
                ' The button columns are appended after the bound ones, at indexes 9 to 11, and
                ' every button shows the fixed text "Edit".
                btnCol.DataPropertyName = "COAMap_Code"

                btnCol2.HeaderText = "Country Location"
                btnCol2.Text = "Edit"
                btnCol2.UseColumnTextForButtonValue = True
                btnCol2.DataPropertyName = "COAMap_Code"

                btnCol3.HeaderText = "Country Assets"
                btnCol3.Text = "Edit"
                btnCol3.UseColumnTextForButtonValue = True
                btnCol3.DataPropertyName = "COAMap_Code"

                .Add(btnCol)
                .Add(btnCol2)
                .Add(btnCol3)
            End With
            dgvImportedTB.Columns("COA_Code").HeaderText = "Account Code"
            dgvImportedTB.Columns("Description").HeaderText = "Description"
            dgvImportedTB.Columns("ImportDebit").HeaderText = "Debit"
            dgvImportedTB.Columns("ImportCredit").HeaderText = "Credit"
            dgvImportedTB.Columns("Forex_ImportRate").HeaderText = "Forex Rate"
            dgvImportedTB.Columns("Forex_ImportDebit").HeaderText = "Forex Debit"
            dgvImportedTB.Columns("Forex_ImportCredit").HeaderText = "Forex Credit"

            dgvImportedTB.Columns("COA_Code").Width = 50
            dgvImportedTB.Columns("Description").Width = 180
            dgvImportedTB.Columns("ImportDebit").Width = 50
            dgvImportedTB.Columns("ImportCredit").Width = 50
            ' Index-based widths follow the query's column order: 5 is Forex_ImportCredit, 6 is
            ' Forex_ImportRate and 7 is ImportDebit.
            dgvImportedTB.Columns(5).Width = 50
            dgvImportedTB.Columns(6).Width = 50
            dgvImportedTB.Columns(7).Width = 50

            'Force some collumns readonly from end-users
            dgvImportedTB.Columns("ImportDebit").ReadOnly = True
            ' Local-currency amounts, account code and description are locked. The forex debit,
            ' forex credit and rate stay editable.
            dgvImportedTB.Columns("ImportCredit").ReadOnly = True
            dgvImportedTB.Columns("COA_Code").ReadOnly = True
            dgvImportedTB.Columns("Description").ReadOnly = True

            'Hide hard code columns
            dgvImportedTB.Columns("Fin_COA_Summary_Code").Visible = False
            ' The keys stay in the grid, hidden, because gf_TrialBalanceValidation reads
            ' Fin_COA_Code from each row.
            dgvImportedTB.Columns("Fin_COA_Code").Visible = False

            dgvImportedTB.Columns("ImportDebit").DefaultCellStyle.Format = FinmergeDecimalFormat
            dgvImportedTB.Columns("ImportCredit").DefaultCellStyle.Format = FinmergeDecimalFormat
            dgvImportedTB.Columns("Forex_ImportDebit").DefaultCellStyle.Format = FinmergeDecimalFormat
            dgvImportedTB.Columns("Forex_ImportCredit").DefaultCellStyle.Format = FinmergeDecimalFormat

            ' Without the new-row line, RowCount equals the number of bound lines, which the loops
            ' in gf_RecalculateDbCr and gf_TrialBalanceValidation rely on.
            dgvImportedTB.AllowUserToAddRows = False

        Catch ex As Exception
            gf_TrialBalanceInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '/Function to recalculate DR and CR
    Public Function gf_RecalculateDbCr(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, _
                                       ByVal txtTotalDebit As DrateTix.FMerge_NumberBox, _
                                       ByVal txtTotalCredit As DrateTix.FMerge_NumberBox, _
                                       ByVal txtDifferences As DrateTix.FMerge_NumberBox)
        Dim i As Integer

        ' Recomputes the totals shown under the imported-TB grid. It sums cells 7 and 8, which are
        ' ImportDebit and ImportCredit in the layout from gf_TrialBalanceInitialize, then formats
        ' the totals and writes their difference.
        txtTotalDebit.Text = 0
        txtTotalCredit.Text = 0
        txtDifferences.Text = 0

        If dgvImportedTB.RowCount > 0 Then
            For i = 0 To dgvImportedTB.RowCount - 1
                ' The boxes act as running totals: each row's amount is added to the box text
                ' converted back with CDbl. Debits of 100 and 50 give 150.
                txtTotalDebit.Text = CDbl(txtTotalDebit.Text) + CDbl(dgvImportedTB.Rows(i).Cells(7).Value)
                txtTotalCredit.Text = CDbl(txtTotalCredit.Text) + CDbl(dgvImportedTB.Rows(i).Cells(8).Value)
            Next
        End If

        txtTotalDebit.Text = FormatNumber(txtTotalDebit.Text, True)
        txtTotalCredit.Text = FormatNumber(txtTotalCredit.Text, True)

        ' The difference is the formatted debit total minus the formatted credit total, so
        ' 1,500.00 and 1,200.00 give 300. The result is written without grouping format.
        txtDifferences.Text = FormatNumber(txtTotalDebit.Text, True) - FormatNumber(txtTotalCredit.Text, True)
    End Function

    ''' <summary>
    ''' Compares each imported summary line with the manual forex grid and returns the number of
    ''' mismatching amounts, marking each mismatched cell with error text. A line is checked only if
    ''' its account has level-one code 50, 51, 52, 55, 56 or 59 and is not CurrentPLPreAcq. With
    ''' bAcqDisposal, the Debit and Credit columns are compared instead of the forex import columns.
    ''' </summary>
    Public Function gf_TrialBalanceValidation(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef ProgressBar As System.Windows.Forms.ProgressBar, _
                                              Optional ByVal bAcqDisposal As Boolean = False) As Integer
        Dim dtTB As DataSet
        Dim sSql As String
        Dim x As Integer
        Dim y As Integer
        Dim iErrCount As Integer
        Dim Debit As Decimal
        Dim Credit As Decimal
        Try
            sSql = ""
            Application.DoEvents()
            ProgressBar.Value = 0
            ProgressBar.Refresh()
            ' The progress bar is sized to the number of imported rows.
            ProgressBar.Maximum = dgvImportedTB.RowCount

            Dim pnlTBForexCode As New ArrayList

            ' Accounts are ordered by numeric account code. The filter matches the lookups in
            ' gf_DatagridLookupColumn, apart from the CurrentPLPreAcq exclusion.
            sSql = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code AS Account, M_COA_LevelFour.Description " & _
                            " FROM  M_COA_LevelFour WITH (NOLOCK) " & _
                            " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                            " INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            " INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code" & _
                            " WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND M_COA_LevelThree.GroupCode='" & gCompanyCode & "' AND M_COA_LevelTwo.GroupCode='" & gCompanyCode & "' AND M_COA_LevelOne.GroupCode='" & gCompanyCode & "' AND" & _
                            " M_COA_LevelOne.COA_LevelOne_Code IN('50','51','52','55','56','59') AND " & _
                            "M_COA_LevelFour.Fin_COA_Code<>'" & CurrentPLPreAcq & "' ORDER BY CAST(COA_Code as NUMERIC) "
            dtTB = gf_ExecuteDataset(sSql)

            With dtTB.Tables(0)
                If .Rows.Count > 0 Then
                    For x = 0 To .Rows.Count - 1
                        pnlTBForexCode.Add(.Rows(x).Item("Fin_COA_Code"))
                    Next
                End If
            End With

            'Check TB in excel against Forex TB
            For x = 0 To dgvImportedTB.RowCount - 1
                For y = 0 To dtTB.Tables(0).Rows.Count - 1
                    Application.DoEvents()

                    ' For each imported row, the account list is scanned for the row's
                    ' Fin_COA_Code. Once it is found, the row is checked and the scan stops at the
                    ' Exit For below.
                    If dtTB.Tables(0).Rows(y).Item("Fin_COA_Code") = dgvImportedTB.Rows(x).Cells("Fin_COA_Code").Value Then

                        ' The forex grid is searched only when its first row carries an account
                        ' key in the Tag of cell 1, as gf_InitializeOBTBForex sets it. Rows(0)
                        ' must exist for this test.
                        If dgvTBForex.Rows(0).Cells(1).Tag <> Nothing Then

                            For i As Integer = 0 To dgvTBForex.RowCount - 1
                                ' A forex line with the same account supplies the expected debit
                                ' and credit from cells 3 and 4, and the search jumps to the
                                ' comparison. A line with another account resets both to 0, so
                                ' when no line matches, the expected amounts are 0.
                                If dtTB.Tables(0).Rows(y).Item("Fin_COA_Code") = dgvTBForex.Rows(i).Cells(1).Tag Then
                                    Debit = clsExtended.FormatNumber(dgvTBForex.Rows(i).Cells(3).Value, True)
                                    Credit = clsExtended.FormatNumber(dgvTBForex.Rows(i).Cells(4).Value, True)
                                    GoTo LoopInner
                                Else
                                    Debit = 0
                                    Credit = 0
                                End If
                            Next

                        End If

LoopInner:

                        ' Normal imports are compared against Forex_ImportDebit and
                        ' Forex_ImportCredit.
                        If bAcqDisposal = False Then
                            If Not IIf(Debit <> 0, Debit, 0) = dgvImportedTB.Rows(x).Cells("Forex_ImportDebit").Value Then
                                iErrCount = iErrCount + 1
                                dgvImportedTB.Rows(x).Cells("Forex_ImportDebit").ErrorText = clsError.resourcesError.GetString("ImportDebitDiffSetupDebit")
                            End If
                            If Not IIf(Credit <> 0, Credit, 0) = dgvImportedTB.Rows(x).Cells("Forex_ImportCredit").Value Then
                                iErrCount = iErrCount + 1
                                dgvImportedTB.Rows(x).Cells("Forex_ImportCredit").ErrorText = clsError.resourcesError.GetString("ImportCreditDiffSetupCredit")
                            End If
                        Else
                            ' Acquisition or disposal checks compare against columns named Debit
                            ' and Credit, which the grid passed in must contain.
                            If Not IIf(Debit <> 0, Debit, 0) = dgvImportedTB.Rows(x).Cells("Debit").Value Then
                                iErrCount = iErrCount + 1
                                dgvImportedTB.Rows(x).Cells("Debit").ErrorText = clsError.resourcesError.GetString("ImportDebitDiffSetupDebit")
                            End If
                            If Not IIf(Credit <> 0, Credit, 0) = dgvImportedTB.Rows(x).Cells("Credit").Value Then
                                iErrCount = iErrCount + 1
                                dgvImportedTB.Rows(x).Cells("Credit").ErrorText = clsError.resourcesError.GetString("ImportCreditDiffSetupCredit")
                            End If
                        End If

                        ' Stops scanning the account list once the row's account is found. Rows
                        ' whose account is not in the list are never counted.
                        Exit For
                    End If

                    ProgressBar.Increment(x)
                Next
            Next

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        ' A row whose debit and credit both differ adds 2 to the count. If an exception interrupts
        ' the loops, the count reached so far is returned after the error is shown.
        Return iErrCount
    End Function
#End Region


    '/Function to update Rounding adjustment differences
    Public Function gf_UpdateRoundingDifferences(ByRef txtDifferences As DrateTix.FMerge_NumberBox, cboEntity As DrateTix.FMerge_LookUp)
        ' Posts the remaining trial-balance difference to the group's MiscAcc account in the
        ' earliest fiscal year's period, through Movement_ExchangeDifferenceUpdate. A positive
        ' amount goes as a debit and a negative one as a credit, and all forex amounts and rates
        ' are sent as 0. Nothing is posted when the group has no profile row, yet the method still
        ' returns True.
        Dim ds As DataSet
        Dim sprocName As String
        Dim paramEntityCode As SqlParameter
        Dim paramFinPeriodCode As SqlParameter
        Dim paramFinCOACode As SqlParameter
        Dim paramSubGroupCode As SqlParameter
        Dim paramGroupCode As SqlParameter
        Dim paramDebit As SqlParameter
        Dim paramCredit As SqlParameter
        Dim paramImportDebit As SqlParameter
        Dim paramImportCredit As SqlParameter
        Dim paramForexRate As SqlParameter
        Dim paramForexImportRate As SqlParameter
        Dim paramForexDebit As SqlParameter
        Dim paramForexCredit As SqlParameter
        Dim paramForexImportDebit As SqlParameter
        Dim paramForexImportCredit As SqlParameter

        Dim strSql As String
        Dim sFinPeriod As String
        Dim Cls As clsWProcessCOA

        Try
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramFinPeriodCode = New SqlParameter("@Fin_Period", SqlDbType.VarChar)
            paramFinCOACode = New SqlParameter("@Fin_COACode", SqlDbType.VarChar)
            paramDebit = New SqlParameter("@Debit", SqlDbType.Float)
            paramCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            paramImportDebit = New SqlParameter("@ImportDebit", SqlDbType.Float)
            paramImportCredit = New SqlParameter("@ImportCredit", SqlDbType.Decimal)
            paramForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Float)
            paramForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            paramForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Float)
            paramForexImportRate = New SqlParameter("@Forex_ImportRate", SqlDbType.Decimal)
            paramForexImportDebit = New SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            paramForexImportCredit = New SqlParameter("@Forex_ImportCredit", SqlDbType.Decimal)

            sFinPeriod = gf_retrieveMaxPeriod(pf_getMinYear)

            Cls = New clsWProcessCOA

            ' The target account is MiscAcc, read from the group profile.
            strSql = "SELECT MiscAcc FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            ds = New DataSet
            ds = gf_ExecuteDataset(strSql)
            If ds.Tables(0).Rows.Count <> 0 Then
                With Me
                    paramGroupCode.Value = gCompanyCode
                    paramSubGroupCode.Value = 0
                    paramEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                    paramFinPeriodCode.Value = sFinPeriod
                    paramFinCOACode.Value = ds.Tables(0).Rows(0).Item("MiscAcc")
                    ' A red difference box is treated as a bracketed amount. "(12.50)" is
                    ' rewritten to "-12.50", and that text is sent as both credit and import
                    ' credit, with debits of 0.
                    If txtDifferences.ForeColor = Color.Red Then
                        txtDifferences.Text = txtDifferences.Text.Replace("(", "-")
                        txtDifferences.Text = txtDifferences.Text.Replace(")", "")
                        'debit & forex Debit
                        paramImportDebit.Value = 0
                        paramDebit.Value = 0
                        'credit & forex credit
                        paramImportCredit.Value = txtDifferences.Text
                        paramCredit.Value = txtDifferences.Text
                    Else
                        ' An unbracketed negative such as -12.50 is made positive, 12.5, and
                        ' posted as credit. The box is updated to show the positive value.
                        If FormatNumber(txtDifferences.Text, True) < 0 Then
                            txtDifferences.Text = FormatNumber(txtDifferences.Text, True) * -1
                            paramImportCredit.Value = txtDifferences.Text
                            paramCredit.Value = txtDifferences.Text
                            paramImportDebit.Value = 0
                            paramDebit.Value = 0
                        Else
                            ' Zero or a positive difference such as 12.50 is posted as debit and
                            ' import debit, with credits of 0.
                            paramImportCredit.Value = 0
                            paramCredit.Value = 0
                            paramImportDebit.Value = txtDifferences.Text
                            paramDebit.Value = txtDifferences.Text
                        End If
                    End If
                    ' The posting carries no forex amounts, so every forex field is 0.
                    paramForexRate.Value = 0
                    paramForexDebit.Value = 0
                    paramForexCredit.Value = 0
                    paramForexImportRate.Value = 0
                    paramForexImportDebit.Value = 0
                    paramForexImportCredit.Value = 0
                    ' This call passes the command type first, without the leading True argument
                    ' that most other calls in this class use.
                    gf_ExecuteStoredProcedure(CommandType.StoredProcedure, "Movement_ExchangeDifferenceUpdate", paramGroupCode, paramSubGroupCode, _
                                                    paramEntityCode, paramFinPeriodCode, paramFinCOACode, _
                                                    paramDebit, paramCredit, paramImportDebit, paramImportCredit, paramForexRate, paramForexDebit, paramForexCredit, paramForexImportRate, paramForexImportDebit, paramForexImportCredit)

                End With
            End If

            gf_UpdateRoundingDifferences = True

        Catch ex As Exception
            gf_UpdateRoundingDifferences = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#Region "Trial Balance Forex"

    ''' <summary>
    ''' Fills the manual forex grid built by gf_IntializeForm with the entity's stored forex detail
    ''' lines. For a pre-acquisition import, it takes "TB" lines from the picked date's period
    ''' onward. Otherwise it takes one period, sPeriod or the earliest fiscal year's period: "TB"
    ''' matches every type except 'OB' and 'DISPOSE', and any other type matches only itself.
    ''' Returns True when the grid is filled or no lines exist.
    ''' </summary>
    Public Function gf_InitializeOBTBForex(ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry, _
                                              cboEntity As DrateTix.FMerge_LookUp, _
                                              sImportType As String, _
                                              Optional ByVal sPeriod As String = "", _
                                              Optional ByVal chkImportPreAcq As Boolean = False, _
                                              Optional ByVal dtDate As Date = #12:00:00 AM#)
        Dim ds As DataSet
        Dim sSql As String
        Dim sFinPeriod As String
        Dim X As Integer
        Try
            ds = New DataSet

            If chkImportPreAcq = True Then
                sFinPeriod = gf_Period(dtDate)
                ' The passed type is replaced, so the pre-acquisition branch reads "TB" lines
                ' whatever sImportType holds.
                sImportType = "TB"

                sSql = "SELECT Trx_TrialBalance_Forex_Details.Trx_Date,Trx_TrialBalance_Forex_Details.Fin_COA_Code, M_COA_LevelFour.COA_Code, " & _
                       " M_COA_LevelFour.Description, Trx_TrialBalance_Forex_Details.Forex_Rate, Trx_TrialBalance_Forex_Details.Forex_Debit, " & _
                       " Trx_TrialBalance_Forex_Details.Forex_Credit,Trx_TrialBalance_Forex_Details.Debit,Trx_TrialBalance_Forex_Details.Credit, Trx_TrialBalance_ForexMain.Import_Type" & _
                       " FROM  Trx_TrialBalance_Forex_Details  WITH (NOLOCK) " & _
                       " INNER JOIN Trx_TrialBalance_ForexMain WITH (NOLOCK) " & _
                       " ON Trx_TrialBalance_Forex_Details.Fin_TrialBalance_ForexCode = Trx_TrialBalance_ForexMain.Fin_TrialBalance_ForexCode" & _
                       " INNER JOIN " & _
                       " M_COA_LevelFour WITH (NOLOCK) ON Trx_TrialBalance_Forex_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                       "WHERE (Trx_TrialBalance_ForexMain.GroupCode = '" & gCompanyCode & "') AND (ISNULL(Trx_TrialBalance_ForexMain.EntityCode, 0) = ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0)) " & _
                       "AND (ISNULL(Trx_TrialBalance_ForexMain.SubGroupCode, 0) = 0) AND Trx_TrialBalance_ForexMain.Fin_Period_Code >= '" & sFinPeriod & "'" & _
                       " AND M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Trx_TrialBalance_ForexMain.Import_Type='" & sImportType & "'"
            Else
                ' An empty sPeriod falls back to the period gf_retrieveMaxPeriod gives for the
                ' earliest fiscal year.
                If Not sPeriod = "" Then
                    sFinPeriod = sPeriod
                Else
                    sFinPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
                End If

                ' For "TB", the type filter is NOT IN ('OB','DISPOSE'), so lines of any other type
                ' stored for the period are shown with it.
                If sImportType = "TB" Then
                    sSql = "SELECT Trx_TrialBalance_Forex_Details.Trx_Date,Trx_TrialBalance_Forex_Details.Fin_COA_Code, M_COA_LevelFour.COA_Code, " & _
                               " M_COA_LevelFour.Description, Trx_TrialBalance_Forex_Details.Forex_Rate, Trx_TrialBalance_Forex_Details.Forex_Debit, " & _
                               " Trx_TrialBalance_Forex_Details.Forex_Credit,Trx_TrialBalance_Forex_Details.Debit,Trx_TrialBalance_Forex_Details.Credit, Trx_TrialBalance_ForexMain.Import_Type" & _
                               " FROM  Trx_TrialBalance_Forex_Details WITH (NOLOCK) " & _
                               " INNER JOIN Trx_TrialBalance_ForexMain WITH (NOLOCK) " & _
                               " ON Trx_TrialBalance_Forex_Details.Fin_TrialBalance_ForexCode = Trx_TrialBalance_ForexMain.Fin_TrialBalance_ForexCode" & _
                               " INNER JOIN " & _
                               " M_COA_LevelFour WITH (NOLOCK) ON Trx_TrialBalance_Forex_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                               "WHERE (Trx_TrialBalance_ForexMain.GroupCode = '" & gCompanyCode & "') AND (ISNULL(Trx_TrialBalance_ForexMain.EntityCode, 0) = ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0)) " & _
                               "AND (ISNULL(Trx_TrialBalance_ForexMain.SubGroupCode, 0) = 0) AND Trx_TrialBalance_ForexMain.Fin_Period_Code = '" & sFinPeriod & "'" & _
                               " AND M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Trx_TrialBalance_ForexMain.Import_Type NOT IN ('OB','DISPOSE')"
                Else
                    ' Any other type is matched exactly.
                    sSql = "SELECT Trx_TrialBalance_Forex_Details.Trx_Date,Trx_TrialBalance_Forex_Details.Fin_COA_Code, M_COA_LevelFour.COA_Code, " & _
                            " M_COA_LevelFour.Description, Trx_TrialBalance_Forex_Details.Forex_Rate, Trx_TrialBalance_Forex_Details.Forex_Debit, " & _
                            " Trx_TrialBalance_Forex_Details.Forex_Credit,Trx_TrialBalance_Forex_Details.Debit,Trx_TrialBalance_Forex_Details.Credit, Trx_TrialBalance_ForexMain.Import_Type " & _
                            " FROM  Trx_TrialBalance_Forex_Details WITH (NOLOCK) " & _
                            " INNER JOIN Trx_TrialBalance_ForexMain WITH (NOLOCK) " & _
                            " ON Trx_TrialBalance_Forex_Details.Fin_TrialBalance_ForexCode = Trx_TrialBalance_ForexMain.Fin_TrialBalance_ForexCode" & _
                            " INNER JOIN " & _
                            " M_COA_LevelFour WITH (NOLOCK) ON Trx_TrialBalance_Forex_Details.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                            "WHERE (Trx_TrialBalance_ForexMain.GroupCode = '" & gCompanyCode & "') AND (ISNULL(Trx_TrialBalance_ForexMain.EntityCode, 0) = ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0)) " & _
                            "AND (ISNULL(Trx_TrialBalance_ForexMain.SubGroupCode, 0) = 0) AND Trx_TrialBalance_ForexMain.Fin_Period_Code = '" & sFinPeriod & "'" & _
                            " AND M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Trx_TrialBalance_ForexMain.Import_Type='" & sImportType & "'"
                End If

            End If

            ds = gf_ExecuteDataset(sSql)

            ' Rows are cleared first so that repeated calls do not stack lines.
            dgvTBForex.Rows.Clear()

            If ds.Tables(0).Rows.Count > 0 Then
                ' Adds one blank row per stored line and fills the rows by position, with cell
                ' order matching the grid's columns 0 to 8.
                dgvTBForex.Rows.Add(ds.Tables(0).Rows.Count)

                Try
                    For X = 0 To ds.Tables(0).Rows.Count - 1
                        With dgvTBForex.Rows(X)
                            .Cells(0).Value = ds.Tables(0).Rows(X).Item("Trx_Date")
                            .Cells(1).Value = ds.Tables(0).Rows(X).Item("COA_Code")
                            .Cells(2).Value = ds.Tables(0).Rows(X).Item("Description")

                            ' Both account cells keep Fin_COA_Code in their Tag.
                            ' gf_TrialBalanceValidation and gf_OBTBForexInsert read the key from
                            ' the Tag of cell 1, not from the displayed code.
                            .Cells(1).Tag = ds.Tables(0).Rows(X).Item("Fin_COA_Code")
                            .Cells(2).Tag = ds.Tables(0).Rows(X).Item("Fin_COA_Code")

                            .Cells(3).Value = FormatNumber(ds.Tables(0).Rows(X).Item("Forex_Debit"), True)
                            .Cells(4).Value = FormatNumber(ds.Tables(0).Rows(X).Item("Forex_Credit"), True)
                            .Cells(5).Value = FormatNumber(ds.Tables(0).Rows(X).Item("Forex_Rate"), True)
                            ' Local-currency amounts get FinmergeDecimalFormat before grouping.
                            ' The forex amounts and rate in cells 3 to 5 get only FormatNumber's
                            ' default format.
                            .Cells(6).Value = FormatNumber(Format(ds.Tables(0).Rows(X).Item("Debit"), FinmergeDecimalFormat), True)
                            .Cells(7).Value = FormatNumber(Format(ds.Tables(0).Rows(X).Item("Credit"), FinmergeDecimalFormat), True)
                            .Cells(8).Value = ds.Tables(0).Rows(X).Item("Import_Type")
                        End With
                    Next

                Catch ex As Exception
                    gclsError.gf_ErrorHandler(ex, True)
                    gf_InitializeOBTBForex = False
                    Exit Function
                End Try

            End If

            ' An error while filling rows returns False through the inner Catch, and a failing
            ' query returns False through the outer one.
            gf_InitializeOBTBForex = True

        Catch ex As Exception
            gf_InitializeOBTBForex = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the entity's stored forex lines through Finproc_Trx_TrialBalance_Forex_Delete. The
    ''' period sent is sPrevReqMonth, so gf_OpeningTrialBalanceExits must have set it first. The
    ''' import type sent is always "TB", whatever sImportType holds. The method returns False and
    ''' shows the error if the call throws.
    ''' </summary>
    Public Function gf_OBTBForexDelete(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal sImportType As String, _
                Optional ByVal sPeriod As String = "", Optional ByVal chkImportPreAcq As Boolean = False) As Boolean
        Dim paramGroupCode As SqlParameter
        Dim paramSubGroupCode As SqlParameter
        Dim paramEntityCode As SqlParameter
        Dim paramFinPeriodCode As SqlParameter
        Dim paramImportType As SqlParameter
        Dim sSql As String

        Try
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramFinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paramImportType = New SqlParameter("@Import_Type", SqlDbType.VarChar, 20)

            With paramGroupCode
                .Value = gCompanyCode
            End With

            With paramSubGroupCode
                .Value = 0
            End With

            With paramEntityCode
                .Value = cboEntity.Text("Fin_Entity_Main_Code")
            End With

            With paramFinPeriodCode
                .Value = sPrevReqMonth
            End With

            With paramImportType
                .Value = "TB"
            End With

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TrialBalance_Forex_Delete", paramGroupCode, paramSubGroupCode, paramEntityCode, paramFinPeriodCode, paramImportType)

            gf_OBTBForexDelete = True

        Catch ex As Exception
            gf_OBTBForexDelete = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the stored forex lines with the rows of the manual forex grid. It first deletes the
    ''' "TB" lines of sPrevReqMonth's period, then creates a header through
    ''' Finproc_Trx_TrialBalance_ForexMainInsert for the period of dtDate. It then inserts one
    ''' detail line per grid row under the key the header call returns. If the delete fails, nothing
    ''' is written and False is returned.
    ''' </summary>
    Public Function gf_OBTBForexInsert(ByRef dgvTBForex As DrateTix.FMerge_DataGridViewEntry, cboEntity As DrateTix.FMerge_LookUp, _
                                       sImportType As String, _
                                       Optional ByVal sPeriod As String = "", Optional ByVal chkImportPreAcq As Boolean = False, Optional ByVal dtDate As Date = #12:00:00 AM#) As Boolean
        Dim paramGroupCode As SqlParameter
        Dim paramSubGroupCode As SqlParameter
        Dim paramEntityCode As SqlParameter
        Dim paramFinPeriodCode As SqlParameter
        Dim paramImportType As SqlParameter
        Dim paramReturn As SqlParameter
        Dim paramFinTrialBalanceForexCode As SqlParameter
        Dim paramTrxDate As SqlParameter
        Dim paramFinCOACode As SqlParameter
        Dim paramForexDebit As SqlParameter
        Dim paramForexCredit As SqlParameter
        Dim paramForexRate As SqlParameter
        Dim paramDebit As SqlParameter
        Dim paramCredit As SqlParameter
        Dim sFinPeriodCode As String
        Dim i As Integer
        Try
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramFinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paramImportType = New SqlParameter("@Import_Type", SqlDbType.VarChar, 20)
            paramReturn = New SqlParameter("@Fin_TrialBalance_ForexCodeReturn", SqlDbType.Int)
            paramFinTrialBalanceForexCode = New SqlParameter("@Fin_TrialBalance_ForexCode", SqlDbType.Int)
            paramTrxDate = New SqlParameter("@Trx_Date", SqlDbType.DateTime)
            paramFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            paramForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            paramForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            paramForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            paramDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            paramCredit = New SqlParameter("@Credit", SqlDbType.Decimal)

            gf_OBTBForexInsert = True

            Application.DoEvents()

            With paramGroupCode
                .Value = gCompanyCode
            End With

            With paramSubGroupCode
                .Value = 0
            End With

            With paramEntityCode
                .Value = cboEntity.Text("Fin_Entity_Main_Code")
            End With

            With paramFinPeriodCode
                ' The delete targets the period of the earlier pre-acquisition import held in
                ' sPrevReqMonth; the new header is written for dtDate's period below.
                .Value = sPrevReqMonth
            End With

            With paramImportType
                .Value = "TB"
            End With

            ' gf_OBTBForexDelete sends sPrevReqMonth and "TB" itself, whatever values are passed
            ' here.
            If gf_OBTBForexDelete(cboEntity, paramImportType.Value, paramFinPeriodCode.Value, chkImportPreAcq) = True Then
                Application.DoEvents()
                ' The same parameter object now carries the new period, dtDate's, for the header
                ' insert.
                sFinPeriodCode = gf_Period(dtDate)

                With paramFinPeriodCode
                    .Value = sFinPeriodCode
                End With

                With paramReturn
                    .Direction = ParameterDirection.Output
                End With

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TrialBalance_ForexMainInsert", paramGroupCode, paramSubGroupCode, _
                                            paramEntityCode, paramFinPeriodCode, paramImportType, paramReturn)

                ' Details are inserted only when the header call returned a key, and all of them
                ' hang off that key.
                If clsExtended.IsDBNumberNull(paramReturn.Value) <> "" Then
                    paramFinTrialBalanceForexCode.Value = CInt(paramReturn.Value)

                    ' Cell 0 gives the date and the Tag of cell 1 the account key. Cells 3 to 5
                    ' give forex debit, credit and rate, and cells 6 and 7 give local debit and
                    ' credit.
                    With dgvTBForex
                        For i = 0 To .RowCount - 1
                            paramTrxDate.Value = .Rows(i).Cells(0).Value
                            paramFinCOACode.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(1).Tag)
                            paramForexDebit.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(3).Value)
                            paramForexCredit.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(4).Value)
                            paramForexRate.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(5).Value)

                            paramDebit.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(6).Value)

                            paramCredit.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells(7).Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_TrialBalance_Forex_DetailsInsert", paramFinTrialBalanceForexCode, paramTrxDate, _
                                                        paramFinCOACode, paramForexDebit, paramForexCredit, paramForexRate, paramDebit, paramCredit)
                        Next
                    End With
                End If
            Else
                ' A failed delete returns False without writing anything.
                gf_OBTBForexInsert = False
            End If

        Catch ex As Exception
            gf_OBTBForexInsert = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Pre-Acq"
#Region "Pre-Acq Delete"
    ''' <summary>
    ''' Lists the entity's dated other-investment imports, with their type description from
    ''' M_SystemParameter, in a grid that has a Select checkbox column for gf_DeleteSelectedPreAcq.
    ''' With an empty sType, all types are listed, or only 'OpenOth' when sSelectType is
    ''' "acquisition". With any other sType, only 'OpenOth' and 'PieceOth' are listed.
    ''' </summary>
    Public Function gf_RetrieveAvailablePreAcq(ByRef dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                Optional ByRef sType As String = "", _
                                                Optional ByRef sSelectType As String = "") As Boolean
        Dim chkSelect As System.Windows.Forms.DataGridViewCheckBoxColumn
        Dim sSql As String
        Dim ds As DataSet
        Try
            ds = New DataSet

            'Add a CheckBox Column to dgvPreAcqList
            dgvPreAcqList.Columns.Clear()
            ' The checkbox column is two-state and editable, so a ticked cell reads as True in
            ' gf_DeleteSelectedPreAcq.
            chkSelect = New DataGridViewCheckBoxColumn()
            chkSelect.HeaderText = "Select"
            chkSelect.Name = "Select"
            chkSelect.ThreeState = False
            chkSelect.ReadOnly = False

            With dgvPreAcqList
                If sType = "" Then
                    sSql = "SELECT DISTINCT Trx_OtherInvestment_TBImport.Trx_Date,Trx_OtherInvestment_TBImport.OthType,M_SystemParameter.Description FROM Trx_OtherInvestment_TBImport WITH (NOLOCK) INNER JOIN M_SystemParameter WITH (NOLOCK) ON " & _
                            "Trx_OtherInvestment_TBImport.OthType = M_SystemParameter.ParameterID WHERE Trx_OtherInvestment_TBImport.GroupCode= '" & gCompanyCode & "' AND " & _
                            "ISNULL(Trx_OtherInvestment_TBImport.SubGroupCode, 0) = '0' AND " & _
                            "(ISNULL(Trx_OtherInvestment_TBImport.EntityCode, 0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0)) "

                    If sSelectType = "acquisition" Then
                        sSql = sSql & " AND OthType = 'OpenOth'"
                    End If
                Else
                    sSql = "SELECT DISTINCT Trx_OtherInvestment_TBImport.Trx_Date,Trx_OtherInvestment_TBImport.OthType,M_SystemParameter.Description FROM Trx_OtherInvestment_TBImport WITH (NOLOCK) INNER JOIN M_SystemParameter WITH (NOLOCK) ON " & _
                            "Trx_OtherInvestment_TBImport.OthType = M_SystemParameter.ParameterID WHERE Trx_OtherInvestment_TBImport.GroupCode= '" & gCompanyCode & "' AND " & _
                            "ISNULL(Trx_OtherInvestment_TBImport.SubGroupCode, 0) = '0' AND " & _
                            "(ISNULL(Trx_OtherInvestment_TBImport.EntityCode, 0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0)) " & _
                            "AND Trx_OtherInvestment_TBImport.OthType IN ('OpenOth','PieceOth') "
                End If

                ds = gf_ExecuteDataset(sSql)

                With dgvPreAcqList
                    ' Clearing first removes both the bound columns and any checkbox column left
                    ' by a previous call.
                    .Columns.Clear()
                    .DataSource = ds.Tables(0)
                    .Refresh()
                    ' Added after binding, so the checkbox lands after the bound columns as the
                    ' "Select" column that gf_DeleteSelectedPreAcq reads by name.
                    .Columns.Add(chkSelect) 'ADD THE CHECKBOX COLUMN ONTO THE GRID
                    .ReadOnly = False
                    ' OthType stays in the grid, hidden, because the delete passes each row's type
                    ' to gf_ClearDuplicateTB.
                    .Columns("OthType").Visible = False 'Hide
                    .Columns("Trx_Date").HeaderText = "Date"
                    .Columns("Trx_Date").ReadOnly = True
                    .Columns("Description").ReadOnly = True
                    .AllowUserToAddRows = False

                End With
            End With

            gf_RetrieveAvailablePreAcq = True

        Catch ex As Exception
            gf_RetrieveAvailablePreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes every ticked batch in the pre-acquisition list inside one transaction, calling
    ''' gf_ClearDuplicateTB with each row's date and type. The first failure rolls back and returns
    ''' False. Otherwise the work is committed and True is returned.
    ''' </summary>
    Public Function gf_DeleteSelectedPreAcq(ByRef dgvPreAcqList As DrateTix.FMerge_DataGridViewEntry, _
                                        cboEntity As DrateTix.FMerge_LookUp, _
                                        ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                        ByRef ProgressBarCOA As System.Windows.Forms.ProgressBar) As Boolean
        Dim i As Integer
        Dim dtpPickerDate As DateTimePicker
        Try
            ' A detached date picker carries each row's date into gf_ClearDuplicateTB, which takes
            ' a DateTimePicker.
            dtpPickerDate = New DateTimePicker

            gf_BeginTrans()

            For i = 0 To dgvPreAcqList.Rows.Count - 1
                ProgressBarCOA.Maximum = dgvPreAcqList.Rows.Count

                If dgvPreAcqList.Rows(i).Cells("Select").Value = True Then
                    dtpPickerDate.Value = dgvPreAcqList.Rows(i).Cells("Trx_Date").Value
                    If gf_ClearDuplicateTB(cboEntity, chkImportPreAcq, dtpPickerDate, (dgvPreAcqList.Rows(i).Cells("OthType").Value), "Normal") = False Then
                        ' gf_ClearDuplicateTB catches its own exceptions and returns False, so a
                        ' failure arrives here as a return value and is rolled back before any
                        ' further row runs.
                        gf_RollbackTrans()
                        gf_DeleteSelectedPreAcq = False
                        Exit Function
                    End If
                End If

                ProgressBarCOA.Increment(1)
            Next

            ' Commits only after every row has been handled.
            gf_CommitTrans()

            gf_DeleteSelectedPreAcq = True

        Catch ex As Exception
            ' An exception raised here, for example while reading grid cells, also rolls back.
            gf_RollbackTrans()
            gf_DeleteSelectedPreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Pre-Acq Insertion"

    ''' <summary>
    ''' Binds the pre-acquisition grid to the entity's imported other-investment lines for the
    ''' picked date, the given type and that date's period. The lines are joined to the chart of
    ''' accounts through Trx_COAMap by account source. Before binding, each Forex_Rate value is
    ''' reformatted with the exchange-rate format so the grid shows it that way.
    ''' </summary>
    Public Function gf_PreAcqInitialize(ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef dtDate As System.Windows.Forms.DateTimePicker, sImportType As String) As Boolean
        Dim ds As DataSet
        Dim sPeriod As String
        Dim sSql As String

        Try
            ds = New DataSet

            sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
            dgvImportedPreAcq.Columns.Clear()

            ' The date is matched as MM/dd/yyyy text on both sides, using SQL Server style 101 and
            ' the invariant culture. The period is appended without quotes.
            sSql = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description, " & _
                " Trx_OtherInvestment_TBImport.Debit, Trx_OtherInvestment_TBImport.Credit, Trx_OtherInvestment_TBImport.Forex_Rate, Trx_OtherInvestment_TBImport.Forex_Debit, Trx_OtherInvestment_TBImport.Forex_Credit,Trx_OtherInvestment_TBImport.AccSource" & _
                " FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN Trx_COAMap WITH (NOLOCK) ON " & _
                     " M_COA_LevelFour.Fin_COA_Code = Trx_COAMap.Fin_COA_Code " & _
                      " INNER JOIN Trx_OtherInvestment_TBImport WITH (NOLOCK) ON " & _
                     " Trx_COAMap.AccSource = Trx_OtherInvestment_TBImport.AccSource" & _
               " WHERE Trx_COAMap.GroupCode = '" & gCompanyCode & "' AND " & _
                  " ISNULL(Trx_COAMap.EntityCode, 0) = ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0) AND " & _
                  " ISNULL(Trx_COAMap.SubGroupCode, 0) = '0' AND " & _
                  " M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
                  " Trx_OtherInvestment_TBImport.GroupCode = '" & gCompanyCode & "' AND " & _
                  " ISNULL(Trx_OtherInvestment_TBImport.EntityCode , 0) = ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0) AND " & _
                  " ISNULL(Trx_OtherInvestment_TBImport.SubGroupCode, 0) = '0' AND " & _
                  " CONVERT(char(10), Trx_OtherInvestment_TBImport.Trx_Date, 101)='" & dtDate.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AND " & _
                 " Trx_OtherInvestment_TBImport.OthType='" & sImportType & "' AND " & _
                  " Fin_Period_Code=" & gf_Period(dtDate.Value)

            ds = gf_ExecuteDataset(sSql)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim j As Integer
                            For j = 0 To .Rows.Count - 1
                                With .Rows(j)
                                    ' Rewrites the rate in the DataTable itself, through CDbl,
                                    ' FinmergeExRateDecimalFormat and gf_NumBoxFormatNumber, so
                                    ' the bound column shows the formatted value. A NULL rate
                                    ' makes CDbl throw, and the whole method then returns False.
                                    .Item("Forex_Rate") = clsExtend.gf_NumBoxFormatNumber(Format(CDbl(.Item("Forex_Rate")), globalModule.FinmergeExRateDecimalFormat))
                                End With
                            Next
                        End If
                    End With
                End If
            End With

            dgvImportedPreAcq.Columns.Clear()
            dgvImportedPreAcq.DataSource = ds.Tables(0)
            dgvImportedPreAcq.Refresh()

            dgvImportedPreAcq.Columns("COA_Code").HeaderText = "Account Code"
            dgvImportedPreAcq.Columns("Description").HeaderText = "Description"
            ' The stored Debit and Credit are labelled "TB Debit" and "TB Credit", while
            ' Forex_Debit and Forex_Credit are labelled "Debit" and "Credit".
            dgvImportedPreAcq.Columns("Debit").HeaderText = "TB Debit"
            dgvImportedPreAcq.Columns("Credit").HeaderText = "TB Credit"
            dgvImportedPreAcq.Columns("Forex_Rate").HeaderText = "Exchange Rate"
            dgvImportedPreAcq.Columns("Forex_Debit").HeaderText = "Debit"
            dgvImportedPreAcq.Columns("Forex_Credit").HeaderText = "Credit"

            dgvImportedPreAcq.Columns("COA_Code").Width = 50
            dgvImportedPreAcq.Columns("Description").Width = 160
            dgvImportedPreAcq.Columns("Debit").Width = 50
            dgvImportedPreAcq.Columns("Credit").Width = 50
            dgvImportedPreAcq.Columns("Forex_Rate").Width = 50
            dgvImportedPreAcq.Columns("Forex_Debit").Width = 50
            dgvImportedPreAcq.Columns("Forex_Credit").Width = 50
            ' The account source and account key stay in the grid, hidden.
            dgvImportedPreAcq.Columns("AccSource").Visible = False '/Hide
            dgvImportedPreAcq.Columns("Fin_COA_Code").Visible = False '/Hide

            dgvImportedPreAcq.Columns("Debit").DefaultCellStyle.Format = FinmergeDecimalFormat
            dgvImportedPreAcq.Columns("Credit").DefaultCellStyle.Format = FinmergeDecimalFormat
            ' The forex amounts use the integer format, while the TB amounts use the decimal
            ' format.
            dgvImportedPreAcq.Columns("Forex_Debit").DefaultCellStyle.Format = FinmergeIntegerFormat
            dgvImportedPreAcq.Columns("Forex_Credit").DefaultCellStyle.Format = FinmergeIntegerFormat

            dgvImportedPreAcq.AllowUserToAddRows = False

            gf_PreAcqInitialize = True

        Catch ex As Exception
            gf_PreAcqInitialize = False
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the wizard grid with nine named columns. When a date is given, it fills the grid
    ''' with the entity's imported lines for that date, type and period whose forex debit or credit
    ''' is not zero. The last two columns, account type and level-one code, are hidden but carry
    ''' values, and users may add rows afterwards. With no date, it stops after building the columns
    ''' and returns the default False.
    ''' </summary>
    Public Function gf_WizardAssInitialize(ByRef dgvImportedPreAcq As DrateTix.FMerge_DataGridViewEntry, _
    ByRef cboEntity As DrateTix.FMerge_LookUp, _
     ByRef dtDate As System.Windows.Forms.DateTimePicker, _
     ByRef sImportType As String, _
     ByRef dblRate As Double) As Boolean
        Dim ds As DataSet
        Dim sPeriod As String
        Dim sSql As String
        Dim i As Integer
        Try

            ds = New DataSet
            sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)

            With dgvImportedPreAcq
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Widths scale with header length: "Account Code" gives 12 * 10 = 120.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"
                'Description
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                ' "Description" gives 11 * 45 = 495.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Debit "
                ' "TB Debit " has 9 characters including its trailing space, so 9 * 18 = 162.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18
                .Columns(2).Name = "Forex_Debit"

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "TB Credit"
                ' Measured from column 2's header: 9 * 16 = 144.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 16
                .Columns(3).Name = "Forex_Credit"

                '/Forex Rate
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).Name = "Rate"

                ''/Debit
                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                ' The debit and credit columns use column 2's header length, 9 * 11 = 99, and are
                ' read-only.
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"
                .Columns(5).ReadOnly = True

                ''/Credit
                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns(6).ReadOnly = True

                ''/Account Type
                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Account Type"
                .Columns(7).Tag = "Type"
                .Columns(7).Width = Len(.Columns(0).HeaderText) * 10
                ' The hidden type and level-one columns take column 0's header length: 12 * 10 =
                ' 120.
                .Columns(7).Visible = False
                .Columns(7).Name = "Type"

                'Level One
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Level One"
                .Columns(8).Tag = "COA_LevelOne_Code"
                .Columns(8).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(8).Visible = False
                .Columns(8).Name = "COA_LevelOne_Code"
            End With


            ' Without a date, the grid keeps only its empty columns and the function returns
            ' False.
            If dtDate Is Nothing Then
                Exit Function
            End If


            'Insert the imported Investment pre-return from Assets
            'Change ref80 $ on 18 Aug 2009
            sSql = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description, " & _
       " Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, Type, COA_LevelOne_Code FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN Trx_COAMap WITH (NOLOCK) ON " & _
       "     M_COA_LevelFour.Fin_COA_Code = Trx_COAMap.Fin_COA_Code " & _
       "     INNER JOIN Trx_OtherInvestment_TBImport WITH (NOLOCK) ON " & _
       "     Trx_COAMap.AccSource = Trx_OtherInvestment_TBImport.AccSource " & _
       "     INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
       "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
       "     INNER JOIN dbo.M_COA_LevelTwo WITH (NOLOCK) ON " & _
       "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
       "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
       "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code " & _
       "WHERE Trx_COAMap.GroupCode = '" & gCompanyCode & "' AND " & _
       "      ISNULL(Trx_COAMap.EntityCode, 0) = ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0) AND " & _
       "      ISNULL(Trx_COAMap.SubGroupCode, 0) = '0' AND " & _
       "      M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
       "      Trx_OtherInvestment_TBImport.GroupCode = '" & gCompanyCode & "' AND " & _
       "      ISNULL(Trx_OtherInvestment_TBImport.EntityCode , 0) = ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "', 0) AND " & _
       "      ISNULL(Trx_OtherInvestment_TBImport.SubGroupCode, 0) = '0' AND " & _
       "      CONVERT(char(10), Trx_OtherInvestment_TBImport.Trx_Date, 101)='" & dtDate.Value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "' AND " & _
       "      Trx_OtherInvestment_TBImport.OthType='" & sImportType & "' AND " & _
       "      Fin_Period_Code='" & gf_Period(dtDate.Value) & "' AND " & _
       "      (Trx_OtherInvestment_TBImport.Forex_Debit <> 0 OR Trx_OtherInvestment_TBImport.Forex_Credit <> 0)"

            ' The query's last condition leaves out rows whose forex debit and forex credit are
            ' both zero.
            ds = gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds one row per result and fills the rows by position, with the
                            ' account key in the Tag of both account cells.
                            dgvImportedPreAcq.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                With dgvImportedPreAcq.Rows(i)
                                    Dim dr2 As DataRow
                                    dr2 = ds.Tables(0).Rows(i)
                                    .Cells(0).Value = dr2.Item("COA_Code")
                                    .Cells(1).Value = dr2.Item("Description")
                                    .Cells(0).Tag = dr2.Item("Fin_COA_Code")
                                    .Cells(1).Tag = dr2.Item("Fin_COA_Code")
                                    ' The stored Debit and Credit go into the columns named
                                    ' Forex_Debit and Forex_Credit, headed "TB Debit" and "TB
                                    ' Credit". Forex_Debit and Forex_Credit go into the read-only
                                    ' columns named Debit and Credit, in the integer format.
                                    ' gf_PreAcqInitialize uses the same pairing of headers and
                                    ' values.
                                    .Cells(2).Value = FormatNumber(dr2("Debit"), True)
                                    .Cells(3).Value = FormatNumber(dr2("Credit"), True)
                                    .Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(Format(CDbl(dr2.Item("Forex_Rate")), FinmergeExRateDecimalFormat))
                                    .Cells(5).Value = Format(dr2.Item("Forex_Debit"), FinmergeIntegerFormat)
                                    .Cells(6).Value = Format(dr2.Item("Forex_Credit"), FinmergeIntegerFormat)
                                    .Cells(7).Value = dr2.Item("Type")
                                    .Cells(7).Tag = dr2.Item("Type")
                                    .Cells(8).Value = dr2.Item("COA_LevelOne_Code")
                                    .Cells(8).Tag = dr2.Item("COA_LevelOne_Code")

                                End With
                            Next

                            dgvImportedPreAcq.ClearSelection()
                        End If
                    End With
                Else

                End If
            End With

            ' Turns the new-row line on so users can add lines under the loaded ones.
            dgvImportedPreAcq.AllowUserToAddRows = True


            gf_WizardAssInitialize = True

        Catch ex As Exception

            gf_WizardAssInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Attaches the chart-of-account lookup to the clicked cell of the manual forex grid, then adds
    ''' a number box. Column 1 is the account code column, shown by code, and column 2 the
    ''' description column, shown by description. Any other column leaves the grid untouched.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef ClickColumn As Integer, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp)
        Dim ds As DataSet
        Dim sSql As String
        Dim sWhere As String
        Dim sDisplay As String

        Try
            ' ClickColumn - 1 maps grid column 1 to case 0 and column 2 to case 1, matching the
            ' layout built in gf_IntializeForm.
            Select Case ClickColumn - 1
                Case 0
                    sSql = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code AS Account, M_COA_LevelFour.Description " & _
                            "FROM  M_COA_LevelFour WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            "INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code  " & _
                            "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code "

                    sWhere = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND " & _
                               " M_COA_LevelThree.GroupCode='" & gCompanyCode & "' AND M_COA_LevelTwo.GroupCode='" & gCompanyCode & "' AND " & _
                               " M_COA_LevelOne.GroupCode='" & gCompanyCode & "' " & _
                               "AND M_COA_LevelOne.COA_LevelOne_Code IN('50','51','52','55','56','59') ORDER BY CAST(COA_Code as NUMERIC) "
                    sDisplay = "Account"

                    ' The lookup key comes from the clicked column's Tag, "Fin_COA_Code". The list
                    ' covers the group's accounts with level-one codes 50, 51, 52, 55, 56 or 59,
                    ' ordered by numeric account code.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, sSql, sWhere, sDisplay, "", "ObreRix", "M_COA_LevelFour", True)

                Case 1
                    sSql = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code AS Account, M_COA_LevelFour.Description " & _
                            "FROM  M_COA_LevelFour WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            " INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code "

                    sWhere = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND " & _
                                   " M_COA_LevelThree.GroupCode='" & gCompanyCode & "' AND M_COA_LevelTwo.GroupCode='" & gCompanyCode & "' AND " & _
                                   " M_COA_LevelOne.GroupCode='" & gCompanyCode & "' " & _
                                   "AND M_COA_LevelOne.COA_LevelOne_Code IN('50','51','52','55','56','59') ORDER BY CAST(COA_Code as NUMERIC) "

                    sDisplay = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, sSql, sWhere, sDisplay, "", "ObreRix", "M_COA_LevelFour", True)
                ' Other columns leave before the number box is added.
                Case Else
                    Exit Sub
            End Select
            ' Runs after either lookup has been attached.
            dgDetailEntry.AddNumberBox(False, 13, 0)

            Exit Sub

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Completes the partner cell after a lookup selection, using the account key in the selected
    ''' cell's Tag to fetch the record. When the code column was used, it writes the description
    ''' into column 2. When the description column was used, it writes the code into column 1. The
    ''' key is also copied into the partner cell's Tag.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                                           ByVal iCol As Integer)
        Dim ds As DataSet
        Dim cell As DataGridViewCell
        Try
            ' Nothing happens while the selected cell has no key in its Tag.
            If clsExtended.IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag) > "" Then
                With Me.clsCOA_LevelFour
                    cell = dgDetailEntry(dgDetailEntry.SelectedCells(0).ColumnIndex, dgDetailEntry.SelectedCells(0).RowIndex)
                    ' An empty result makes Rows(0) throw below, and the error is shown.
                    ds = .gf_RetrieveRecord(cell.Tag, "All")
                End With
                Select Case iCol - 1
                    Case 0
                        dgDetailEntry(2, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                        dgDetailEntry(2, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("Description").ToString
                    Case 1
                        dgDetailEntry(1, dgDetailEntry.SelectedCells(0).RowIndex).Tag = ds.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                        dgDetailEntry(1, dgDetailEntry.SelectedCells(0).RowIndex).Value = ds.Tables(0).Rows(0).Item("COA_Code").ToString
                End Select
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' Returns the group's earliest FiscalYear as text, or an empty string when no row comes back
    ''' or the query throws. Many methods pass it to gf_retrieveMaxPeriod to get their reference
    ''' period.
    ''' </summary>
    Public Function pf_getMinYear() As String
        Dim sSql As String
        Dim ds As DataSet

        Try
            sSql = "SELECT Min(FiscalYear)AS FiscalYear FROM M_Year WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'"
            ds = gf_ExecuteDataset(sSql)

            If ds.Tables(0).Rows.Count > 0 Then
                pf_getMinYear = ds.Tables(0).Rows(0).Item("FiscalYear")
            Else
                pf_getMinYear = ""
            End If
        Catch ex As Exception
            ' On error, the caller gets an empty string after the message is shown.
            pf_getMinYear = ""
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    '/Function to retrieve date from BIAddition for refenece
    Public Function gf_RetrieveRecord(ByRef dtDate As System.Windows.Forms.DateTimePicker, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        ' Sets the date picker to the end date of the period chosen in cboPeriod within
        ' gCurrentYear. It falls back to today when no such period is found or the query fails,
        ' and returns False only on failure.
        Dim sSql As String
        Dim dtbl As DataSet

        Try
            gf_RetrieveRecord = True

            ' The group code is appended unquoted here, unlike most queries in this class.
            sSql = "SELECT M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON " & _
                       "M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                       "WHERE M_Period.GroupCode = " & gCompanyCode & _
                       " AND FiscalYear = '" & gCurrentYear & "' AND Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
            dtbl = gf_ExecuteDataset(sSql)

            With dtbl
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dtDate.Value = .Rows(0).Item("EndDate")
                        Else
                            ' No matching period row leaves the picker on today's date.
                            dtDate.Value = Today.Date
                        End If
                    End With
                Else
                    dtDate.Value = Today.Date
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            dtDate.Value = Today.Date
            gf_RetrieveRecord = False
        End Try
    End Function

    '/Check Assets Opening Exits
    Public Function gf_ValidateAssOpeningExits(ByVal cboEntity As DrateTix.FMerge_LookUp) As Boolean
        ' Returns True when the entity has no opening import ('OpenOth') yet, meaning an opening
        ' may still be imported. An existing opening or any error returns False.
        Dim ds As DataSet
        Dim sSql As String

        Try
            sSql = "SELECT * FROM Trx_OtherInvestment_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)=0  " & _
                            "AND OthType='OpenOth'"
            ds = gf_ExecuteDataset(sSql)

            If ds.Tables(0).Rows.Count > 0 Then
                gf_ValidateAssOpeningExits = False
            Else
                gf_ValidateAssOpeningExits = True
            End If
        Catch ex As Exception
            gf_ValidateAssOpeningExits = False
        End Try
    End Function

    '/Check Assets monthly TB Exits
    Public Function gf_ValidateAssMonthlyTBExits(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        ' Returns True when the entity has no monthly import ('AddOth') for the period chosen in
        ' cboPeriod. An existing import or any error returns False.
        Dim ds As DataSet
        Dim sSql As String

        Try
            sSql = "SELECT * FROM Trx_OtherInvestment_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)=0  " & _
                            "AND OthType='AddOth' AND Fin_Period_Code='" & cboPeriod.Text("Fin_Period_Code") & "' "

            ds = gf_ExecuteDataset(sSql)

            If ds.Tables(0).Rows.Count > 0 Then
                gf_ValidateAssMonthlyTBExits = False
            Else
                gf_ValidateAssMonthlyTBExits = True
            End If
        Catch ex As Exception
            gf_ValidateAssMonthlyTBExits = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that the chosen investing-company row's acquisition date falls in the right period
    ''' for the transaction year type. In "Year" mode its fiscal year must equal the current year
    ''' code. In "Quarter" mode its quarter must equal the quarter of the picked date's period.
    ''' Otherwise its period must equal the picked date's period. If the period row is not found,
    ''' the result stays True.
    ''' </summary>
    Public Function gf_CheckAcqCorrectPeriod(ByVal cboEntityInvestInfo As DrateTix.FMerge_LookUp, _
                                                   ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, _
                                                   ByVal rbtnNewAcq As System.Windows.Forms.RadioButton, _
                                                   ByVal dtDate As System.Windows.Forms.DateTimePicker, _
                                                   ByVal cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim sPeriod As String
        Dim sYear As String
        Dim sQuarter As String
        Dim CurrentSelectedPeriod As Integer
        Dim ds As DataSet
        Dim sSql As String
        Dim dtblPeriod As DataTable

        Try
            gf_CheckAcqCorrectPeriod = True

            ' The investing-company TrxDate comes from the lookup as style-106 text, is parsed
            ' with DateTime.Parse under the current culture, and is then turned into a period
            ' code.
            CurrentSelectedPeriod = clsExtended.gf_Period(DateTime.Parse(cboEntityInvestInfo.Text("TrxDate")))

            If gTransactionYearType = "Year" Then
                sYear = gf_retrieveCurrentYearCode()

                sSql = "SELECT Fin_Year_Code FROM M_Period WHERE Fin_Period_Code ='" & CurrentSelectedPeriod & "'"

                ds = gf_ExecuteDataset(sSql)

                dtblPeriod = ds.Tables(0)

                If dtblPeriod.Rows.Count > 0 Then
                    ' Both year codes pass through IsDBNumberNull before they are compared.
                    If clsExtended.IsDBNumberNull(dtblPeriod.Rows(0).Item("Fin_Year_Code")) = clsExtended.IsDBNumberNull(sYear) Then
                        gf_CheckAcqCorrectPeriod = True
                    Else
                        gf_CheckAcqCorrectPeriod = False
                    End If
                End If

                dtblPeriod = Nothing
            ElseIf gTransactionYearType = "Quarter" Then
                ' Quarter mode compares the quarter of the investment's period with the quarter of
                ' the picked date's period.
                sPeriod = gf_Period(dtDate.Value)
                sQuarter = gf_retrieveCurrentQuarterCode(sPeriod)

                sSql = "SELECT Fin_Quater_Code FROM M_Period WHERE Fin_Period_Code ='" & CurrentSelectedPeriod & "'"

                ds = gf_ExecuteDataset(sSql)

                dtblPeriod = ds.Tables(0)

                If dtblPeriod.Rows.Count > 0 Then
                    If clsExtended.IsDBNumberNull(dtblPeriod.Rows(0).Item("Fin_Quater_Code")) = clsExtended.IsDBNumberNull(sQuarter) Then
                        gf_CheckAcqCorrectPeriod = True
                    Else
                        gf_CheckAcqCorrectPeriod = False
                    End If
                End If

                dtblPeriod = Nothing
            Else
                ' Any other year type compares period codes directly: periods 14 and 14 give True,
                ' 13 and 14 give False.
                sPeriod = gf_Period(dtDate.Value)

                'TB and PreAcq TB

                If CurrentSelectedPeriod = sPeriod Then
                    gf_CheckAcqCorrectPeriod = True
                Else
                    gf_CheckAcqCorrectPeriod = False
                End If
            End If
        Catch ex As Exception
            gf_CheckAcqCorrectPeriod = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Checks that the period chosen in cboPeriod can take a monthly import. It must not precede
    ''' the period of the entity's opening import. Unless it is that period, the previous fiscal
    ''' period must already hold the opening import, when the previous period is the opening's, or
    ''' else a monthly import. Problems show a message and return False; an exception returns False
    ''' silently.
    ''' </summary>
    Public Function gf_ValidatePreviousMonthOpeningExits(ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim cmdParamscboGroupCode As SqlParameter
        Dim cmdParamscboPeriodCode As SqlParameter
        Dim cmdParamscboFrequencyCodeReturn As SqlParameter

        Dim paspType As String
        Dim sprocName As String
        Dim sSQL As String
        Dim ssql2 As String
        Dim sAcqInvest As Integer

        Try
            gf_ValidatePreviousMonthOpeningExits = True

            cmdParamscboGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            cmdParamscboPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            cmdParamscboFrequencyCodeReturn = New SqlParameter("@FiscalPeriodRtn", SqlDbType.NVarChar, 20)

            ' Movement_prevFiscalPeriod returns the period before the chosen one in
            ' @FiscalPeriodRtn.
            sprocName = "Movement_prevFiscalPeriod"
            With cmdParamscboGroupCode
                .Value = gCompanyCode
            End With
            With cmdParamscboPeriodCode
                .Value = cboPeriod.Text("Fin_Period_Code")
            End With
            With cmdParamscboFrequencyCodeReturn
                .Direction = ParameterDirection.Output
            End With

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sprocName, cmdParamscboGroupCode, cmdParamscboPeriodCode, cmdParamscboFrequencyCodeReturn)

            ' paspType holds that previous period, taken from the output parameter.
            paspType = clsExtended.IsDBNumberNull(cmdParamscboFrequencyCodeReturn.Value)

            sSQL = "SELECT * FROM Trx_OtherInvestment_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)=0  " & _
                            "AND OthType='OpenOth'"

            ds = gf_ExecuteDataset(sSQL)

            If ds.Tables(0).Rows.Count > 0 Then
                ' sAcqInvest takes the period of the first opening row found; with no opening it
                ' stays 0.
                sAcqInvest = ds.Tables(0).Rows(0).Item("Fin_Period_Code")
            End If

            ' With the opening in period 10, choosing period 9 fails here.
            If clsExtended.IsDBNumberNull(cboPeriod.Text("Fin_Period_Code")) < sAcqInvest Then
                '/Invalid period
                gf_ValidatePreviousMonthOpeningExits = False
                pclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                Exit Function
            End If

            ' Choosing the opening's own period skips the checks below and returns True.
            If clsExtended.IsDBNumberNull(cboPeriod.Text("Fin_Period_Code")) <> sAcqInvest Then
                '/Check if Opening existed or not
                If sAcqInvest = paspType Then
                    ' With the opening in 10, choosing 11, whose previous period is 10, requires
                    ' the 'OpenOth' row in period 10.
                    ssql2 = "SELECT * FROM Trx_OtherInvestment_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'" & _
                            "AND ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "ISNULL(SubGroupCode,0)=0 AND " & _
                            "Fin_Period_Code ='" & paspType & "' AND OthType='OpenOth' "
                    ds.Dispose()
                    ds = gf_ExecuteDataset(ssql2)
                    If ds.Tables(0).Rows.Count > 0 Then
                        gf_ValidatePreviousMonthOpeningExits = True
                    Else
                        '/Messagebox the user thereis no opening available
                        gf_ValidatePreviousMonthOpeningExits = False
                        pclsError.gf_ErrorHandler("InvalidPreviousTBNotExist", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    End If
                Else
                    ' Choosing 12, whose previous period is 11, requires an 'AddOth' import in 11,
                    ' so monthly imports have to follow one another without gaps.
                    ssql2 = "SELECT * FROM Trx_OtherInvestment_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'" & _
                                "AND ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                                "ISNULL(SubGroupCode,0)=0 AND " & _
                                "Fin_Period_Code ='" & paspType & "' AND OthType='AddOth' "
                    ds.Dispose()
                    ds = gf_ExecuteDataset(ssql2)
                    If ds.Tables(0).Rows.Count > 0 Then
                        gf_ValidatePreviousMonthOpeningExits = True
                    Else
                        '/Messagebox the user thereis no opening available
                        gf_ValidatePreviousMonthOpeningExits = False
                        pclsError.gf_ErrorHandler("InvalidPreviousTBNotExist", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception returns False without a message.
            gf_ValidatePreviousMonthOpeningExits = False
        End Try
    End Function

End Class
