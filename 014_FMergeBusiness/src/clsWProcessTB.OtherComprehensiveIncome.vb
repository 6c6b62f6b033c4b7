' Handles the Other Comprehensive Income (OCI) part of a trial balance import. Sub category codes
' are checked against Trx_OtherSubCategory for the group. Each valid row goes to
' Finproc_Trx_OtherCategory_Import_Insert, taken either from the class table dtTBOCI or from a
' previous-import dataset. Earlier TB rows can be cleared, after which
' Movement_OtherComprehensiveIncome runs again against the OCI code that gf_RetrieveAvailableOCINo
' found. Other methods run the group segment procedure, set up a shareholding percentage lookup,
' and load the OCI report from an extension assembly. The percentage string travels unchanged from
' the caller into the insert and movement procedures. Errors are passed to gclsError and turned
' into a False result.
Imports DrateTix
Imports DrateTix.FMerge_DataGrid
Imports MelbeTor
Imports System.Reflection


Partial Public Class clsWProcessTB


#Region " New Method "
    ''' <summary>
    ''' Runs Movement_TBImport_GroupSegment for one entity and period, but only when the class table
    ''' dtTBSegment holds rows. The procedure does all the work on the database side. The method
    ''' returns True once the call completes without an exception.
    ''' </summary>
    Public Function gf_UpdateSegment(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean

        Dim sSPName As String
        Dim SQLSelectCmd As SqlClient.SqlCommand
        Dim SQLSelectCon As SqlClient.SqlConnection
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmSubGroupCode As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmPeriodCode As SqlClient.SqlParameter

        Try
            ' Exit Function leaves the result at its default of False. So False here means either
            ' no segment rows or a failure.
            If dtTBSegment Is Nothing Then Exit Function
            If dtTBSegment.Rows.Count > 0 Then
                sSPName = "Movement_TBImport_GroupSegment"
                prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                prmSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
                prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                prmPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)


                prmGroupCode.Value = gCompanyCode
                ' The sub group is always sent as 0, so the procedure runs at group level only.
                prmSubGroupCode.Value = 0
                ' Entity and period arrive as strings but go into Int parameters. The conversion
                ' happens when the command runs, so non-numeric text fails there and the Catch
                ' returns False.
                prmEntityCode.Value = sEntityCode
                prmPeriodCode.Value = sPeriodCode


                ' Success depends only on this call returning without an exception. True is set
                ' right after it.
                Dim dsCheckSegment As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode)
                gf_UpdateSegment = True


            End If

        Catch ex As Exception
            gf_UpdateSegment = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>update/reactivate segment based on existing segment in company level
    ''' order by matching the posted segment.
    ''' </summary>
    Public Function gf_UpdateSegmentMultiPeriod(ByRef iCountSubGrpUpload As Integer, ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean

        Dim sSPName As String
        Dim SQLSelectCmd As SqlClient.SqlCommand
        Dim SQLSelectCon As SqlClient.SqlConnection
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmSubGroupCode As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmPeriodCode As SqlClient.SqlParameter

        Try

            ' A count of 0 leaves the result at False. A negative count fails both tests and also
            ' ends with False.
            If iCountSubGrpUpload = 0 Then Exit Function ' that means there is no update

            If iCountSubGrpUpload > 0 Then

                sSPName = "Movement_TBImport_GroupSegment"
                prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                prmSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
                prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                prmPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

                prmGroupCode.Value = gCompanyCode
                prmSubGroupCode.Value = 0
                prmEntityCode.Value = sEntityCode
                prmPeriodCode.Value = sPeriodCode

                ' As in gf_UpdateSegment, True depends only on this call completing.
                Dim dsCheckSegment As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode)
                gf_UpdateSegmentMultiPeriod = True


            End If

        Catch ex As Exception
            gf_UpdateSegmentMultiPeriod = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function


    ''' <summary>
    ''' Returns the last 11 characters of a path, which the caller compares to tell import files
    ''' apart. For "C:\data\TB_Import.xlsx" the result is "Import.xlsx". A path shorter than 11
    ''' characters comes back whole.
    ''' </summary>
    Public Function gf_GetImportFileType(ByRef sLocation As String) As String

        Try
            '//Get the last 11 characters of the file location
            Dim sRight = Right(sLocation, 11)
            Return sRight

        Catch ex As Exception
            ' Any failure yields an empty string rather than an exception.
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Sets up the percentage lookup control so it lists shareholding percentages for the entity
    ''' chosen in cboEntity. It returns True when setup finishes; loading data is left to the
    ''' control.
    ''' </summary>
    Public Function gf_InitialiazeOCIPercentage(ByRef cboPercentageShareholding As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            ' Single quotes are doubled because the entity code is joined straight into the SQL
            ' text below.
            Dim sEntityMainCode As String = Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''")
            ' The query returns up to three rows for the one entity, one each for the immediate,
            ' intermediate and ultimate holding. A positive holding is turned into its complement
            ' by (1 - holding/100) * 100, so a decimal holding of 60 gives 40. A null or zero
            ' holding gives 0.
            With cboPercentageShareholding
                .ConnectionString = strConnection

                'Purpose : To Determine which Display Column Field
                .SetQuerry = "WITH Share(Fin_Entity_Main_Code, Percentage) AS " & _
                    "    ( " & _
                    "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN  " & _
                    "               (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100  " & _
                    "               ELSE ISNULL(ImmediateHolding, 0) END  " & _
                    "         FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code = '" & gCompanyCode & "' AND " & _
                    "              Fin_Entity_Main_Code = '" & sEntityMainCode & "' " & _
                    "        UNION ALL " & _
                    "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(IntermediateHolding, 0) > 0 THEN  " & _
                    "               (1-(ISNULL(IntermediateHolding, 0) / 100)) * 100  " & _
                    "               ELSE ISNULL(IntermediateHolding, 0) END " & _
                    "         FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code = '" & gCompanyCode & "' AND " & _
                    "              Fin_Entity_Main_Code = '" & sEntityMainCode & "' " & _
                    "        UNION ALL " & _
                    "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(UltimateHolding, 0) > 0 THEN  " & _
                    "               (1-(ISNULL(UltimateHolding, 0) / 100)) * 100  " & _
                    "               ELSE ISNULL(UltimateHolding, 0) END " & _
                    "         FROM M_Entity_Main WITH (NOLOCK) " & _
                    "        WHERE Group_Code = '" & gCompanyCode & "' AND " & _
                    "              Fin_Entity_Main_Code = '" & sEntityMainCode & "' " & _
                    "    ) " & _
                    "SELECT Fin_Entity_Main_Code, Percentage FROM Share"
                ' Where clause and order are blanked so the control uses the query exactly as
                ' built.
                .WhereClause = ""
                .OrderBy = ""
                ' The lookup returns the Percentage column, not the entity code. That value is the
                ' sPercentage string the import methods receive.
                .ReturnValue = "Percentage"
                .AllowTextValidating = False
            End With
            gf_InitialiazeOCIPercentage = True
        Catch ex As Exception
            gf_InitialiazeOCIPercentage = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Finds an existing OCI code for the group, entity and period among TB or untyped rows of
    ''' Trx_OtherCategory_Import. It returns "0" when none is found or on any error.
    ''' </summary>
    Public Function gf_RetrieveAvailableOCINo(ByRef sEntityCode As String, ByRef sPeriodCode As String) As String

        Dim lDSOCI As DataSet
        Dim sSQLCmd As String

        Try

            lDSOCI = New DataSet

            ' The entity value is quoted as a string literal, so its ISNULL never applies. Rows
            ' match on the entity text as given. Both TB rows and rows with no import type count.
            sSQLCmd = "SELECT DISTINCT Fin_OtherIncomeCode FROM Trx_OtherCategory_Import WITH (NOLOCK)  " & _
                      "WHERE GroupCode='" & clsData.GroupId & "' AND " & _
                      "      ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " & _
                      "      Fin_Period_Code='" & Replace(sPeriodCode, "'", "''") & "' AND " & _
                      "      (ISNULL(ImportType,'') = 'TB' OR ISNULL(ImportType,'') = '')"

            lDSOCI = clsConnection.gf_ExecuteDataset(sSQLCmd)

            With lDSOCI
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' DISTINCT without ORDER BY means that when several codes exist, which
                            ' one comes first is not fixed.
                            gf_RetrieveAvailableOCINo = .Rows(0).Item("Fin_OtherIncomeCode")
                        Else
                            ' "0" is the sentinel that gf_ClearOCIDuplicateTB and gf_ImportOCITB
                            ' test for "no code".
                            gf_RetrieveAvailableOCINo = "0"
                        End If
                    End With
                Else
                    gf_RetrieveAvailableOCINo = "0"
                End If
            End With


        Catch ex As Exception
            ' Errors also give "0", so the caller treats a failed lookup like a period with no OCI
            ' code.
            gf_RetrieveAvailableOCINo = "0"
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Calls Finproc_Trx_OtherCategory_Import_Delete for the TB import type of one entity and
    ''' period. When sFinOtherIncomeCode is not "0", it then runs gf_ImportOCITB with that code so
    ''' the movement is rebuilt against it.
    ''' </summary>
    Public Function gf_ClearOCIDuplicateTB(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef sPercentage As String, ByVal sFinOtherIncomeCode As String) As Boolean
        Dim sSPName As String
        Dim SQLSelectCmd As SqlClient.SqlCommand
        Dim SQLSelectCon As SqlClient.SqlConnection
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmPeriodCode As SqlClient.SqlParameter
        Dim prmImportType As SqlClient.SqlParameter

        Try
            ' The result starts as True and only an exception changes it.
            gf_ClearOCIDuplicateTB = True
            sSPName = "Finproc_Trx_OtherCategory_Import_Delete"
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmImportType = New SqlClient.SqlParameter("@ImportType", SqlDbType.NVarChar, 20)

            ' DoEvents lets the form process pending messages, so user events can run between
            ' these steps.
            Application.DoEvents()
            ' Group comes from clsData.GroupId here, while the insert methods use gCompanyCode.
            ' Both must refer to the same group for the delete and the inserts to meet.
            prmGroupCode.Value = clsData.GroupId
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            prmImportType.Value = "TB"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmEntityCode, prmPeriodCode, prmImportType)

            'When an OCI number is registered, import again linked to that number in Trx_OtherCategory_Import
            If sFinOtherIncomeCode <> "0" Then
                ' The result of gf_ImportOCITB is not checked. A failure there is reported by that
                ' method, but this method still returns True.
                Call gf_ImportOCITB(sEntityCode, sPeriodCode, sPercentage, sFinOtherIncomeCode)
            End If
        Catch ex As Exception
            ' The exception is not passed to gclsError, so only the False result signals it.
            gf_ClearOCIDuplicateTB = False

        End Try
    End Function

    ''' <summary>
    ''' Inserts one Trx_OtherCategory_Import row per line of the class table dtTBOCI, marked as TB
    ''' with OCI code 0. Debit, credit, tax and MI are also stored converted at the P&amp;L currency
    ''' rate. It returns False if any insert throws, but rows already inserted stay in the database.
    ''' </summary>
    Public Function gf_ImportOtherComprehensiveIncome(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef txtLocation As FMerge_TextBox, ByRef txtCurRate As FMerge_NumberBox, ByRef txtPLCurRate As FMerge_NumberBox, ByRef lExcelDataset As DataSet, ByRef sPercentage As String) As Boolean

        Dim sSPName As String
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmPeriodCode As SqlClient.SqlParameter
        Dim prmOtherSubCategoryCode As SqlClient.SqlParameter
        Dim prmFin_OtherIncomeCode As SqlClient.SqlParameter
        Dim prmImportPercentage As SqlClient.SqlParameter
        Dim prmImportDebit As SqlClient.SqlParameter
        Dim prmImportCredit As SqlClient.SqlParameter
        Dim prmForex_ImportDebit As SqlClient.SqlParameter
        Dim prmForex_ImportCredit As SqlClient.SqlParameter
        Dim prmImportTax As SqlClient.SqlParameter
        Dim prmImportMI As SqlClient.SqlParameter
        Dim prmForex_ImportTax As SqlClient.SqlParameter
        Dim prmForex_ImportMI As SqlClient.SqlParameter
        Dim prmImportType As SqlClient.SqlParameter
        Dim prmForex_ImportRate As SqlClient.SqlParameter
        Dim prmLoginId As SqlClient.SqlParameter

        Try
            gf_ImportOtherComprehensiveIncome = True
            sSPName = "Finproc_Trx_OtherCategory_Import_Insert"
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmOtherSubCategoryCode = New SqlClient.SqlParameter("@OtherSubCategoryCode", SqlDbType.NVarChar, 20)
            prmImportPercentage = New SqlClient.SqlParameter("@ImportPercentage", SqlDbType.NVarChar, 255)
            prmImportDebit = New SqlClient.SqlParameter("@ImportDebit", SqlDbType.Float)
            prmImportCredit = New SqlClient.SqlParameter("@ImportCredit", SqlDbType.Float)
            prmForex_ImportRate = New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            prmForex_ImportDebit = New SqlClient.SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            prmForex_ImportCredit = New SqlClient.SqlParameter("@Forex_ImportCredit", SqlDbType.Float)
            prmImportTax = New SqlClient.SqlParameter("@Import_Tax", SqlDbType.Float)
            prmForex_ImportTax = New SqlClient.SqlParameter("@Forex_Tax", SqlDbType.Float)
            prmImportMI = New SqlClient.SqlParameter("@Import_MI", SqlDbType.Float)
            prmForex_ImportMI = New SqlClient.SqlParameter("@Forex_MI", SqlDbType.Float)

            prmImportType = New SqlClient.SqlParameter("@ImportType", SqlDbType.NVarChar, 20)

            prmFin_OtherIncomeCode = New SqlClient.SqlParameter("@Fin_OtherIncomeCode", SqlDbType.Int)
            prmLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            Application.DoEvents()
            prmGroupCode.Value = gCompanyCode
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            ' The percentage is sent as text (NVarChar 255), exactly as the lookup produced it.
            prmImportPercentage.Value = sPercentage
            prmImportType.Value = "TB"
            ' Code 0 marks these rows as not yet tied to an OCI number.
            prmFin_OtherIncomeCode.Value = 0
            prmLoginId.Value = gLoginId

            ' dtTBOCI is read by position. Column 0 is the sub category code, 2 is debit, 3 is
            ' credit, 4 is MI and 5 is tax.
            With dtTBOCI
                If .Rows.Count > 0 Then
                    For iCount As Integer = 0 To .Rows.Count - 1
                        Application.DoEvents()
                        With .Rows(iCount)
                            ' Rows with a blank code are skipped, not rejected.
                            If IsDBStrNull(.Item(0).ToString) <> "" Then
                                prmOtherSubCategoryCode.Value = IsDBStrNull(.Item(0))
                                prmImportDebit.Value = IsDBNumberNull(.Item(2))
                                prmImportCredit.Value = IsDBNumberNull(.Item(3))
                                ' The rate is read again from the text box for every row, so every
                                ' row of one run uses the same rate.
                                prmForex_ImportRate.Value = IsDBNumberNull(txtPLCurRate.Text)
                                ' Each foreign amount is the local amount times the rate. A debit
                                ' of 1000 at rate 3.5 is stored with a forex debit of 3500.
                                prmForex_ImportDebit.Value = prmImportDebit.Value * prmForex_ImportRate.Value
                                prmForex_ImportCredit.Value = prmImportCredit.Value * prmForex_ImportRate.Value
                                ' Tax comes from column 5 and MI from column 4, the reverse of
                                ' their order in the procedure's parameter list.
                                prmImportTax.Value = IsDBNumberNull(.Item(5))
                                prmImportMI.Value = IsDBNumberNull(.Item(4))
                                prmForex_ImportTax.Value = prmImportTax.Value * prmForex_ImportRate.Value
                                prmForex_ImportMI.Value = prmImportMI.Value * prmForex_ImportRate.Value

                                ' The same parameter objects are reused for every row. Only the
                                ' values set above change, and the fixed ones keep the values set
                                ' before the loop.
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmEntityCode, prmPeriodCode, prmOtherSubCategoryCode, prmImportPercentage, prmImportDebit, prmImportCredit, prmForex_ImportRate, prmForex_ImportDebit, prmForex_ImportCredit, prmImportTax, prmImportMI, prmForex_ImportTax, prmForex_ImportMI, prmImportType, prmFin_OtherIncomeCode, prmLoginId)
                            End If
                        End With
                    Next
                End If
            End With


        Catch ex As Exception
            gf_ImportOtherComprehensiveIncome = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Same insert as gf_ImportOtherComprehensiveIncome, but the rows come from the first table of
    ''' lDSPrevTBImportOCI and are read by column name. This lets another period's earlier OCI lines
    ''' be imported again.
    ''' </summary>
    Public Function gf_ImportOtherComprehensiveIncomeMultiPeriod(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef txtCurRate As FMerge_NumberBox, ByRef txtPLCurRate As FMerge_NumberBox, ByRef sPercentage As String, ByRef lDSPrevTBImportOCI As DataSet) As Boolean

        Dim sSPName As String
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmPeriodCode As SqlClient.SqlParameter
        Dim prmOtherSubCategoryCode As SqlClient.SqlParameter
        Dim prmFin_OtherIncomeCode As SqlClient.SqlParameter
        Dim prmImportPercentage As SqlClient.SqlParameter
        Dim prmImportDebit As SqlClient.SqlParameter
        Dim prmImportCredit As SqlClient.SqlParameter
        Dim prmForex_ImportDebit As SqlClient.SqlParameter
        Dim prmForex_ImportCredit As SqlClient.SqlParameter
        Dim prmImportTax As SqlClient.SqlParameter
        Dim prmImportMI As SqlClient.SqlParameter
        Dim prmForex_ImportTax As SqlClient.SqlParameter
        Dim prmForex_ImportMI As SqlClient.SqlParameter
        Dim prmImportType As SqlClient.SqlParameter
        Dim prmForex_ImportRate As SqlClient.SqlParameter
        Dim prmLoginId As SqlClient.SqlParameter

        Try
            gf_ImportOtherComprehensiveIncomeMultiPeriod = True
            sSPName = "Finproc_Trx_OtherCategory_Import_Insert"
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmPeriodCode = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmOtherSubCategoryCode = New SqlClient.SqlParameter("@OtherSubCategoryCode", SqlDbType.NVarChar, 20)
            prmImportPercentage = New SqlClient.SqlParameter("@ImportPercentage", SqlDbType.NVarChar, 255)
            prmImportDebit = New SqlClient.SqlParameter("@ImportDebit", SqlDbType.Float)
            prmImportCredit = New SqlClient.SqlParameter("@ImportCredit", SqlDbType.Float)
            prmForex_ImportRate = New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Float)
            prmForex_ImportDebit = New SqlClient.SqlParameter("@Forex_ImportDebit", SqlDbType.Float)
            prmForex_ImportCredit = New SqlClient.SqlParameter("@Forex_ImportCredit", SqlDbType.Float)
            prmImportTax = New SqlClient.SqlParameter("@Import_Tax", SqlDbType.Float)
            prmForex_ImportTax = New SqlClient.SqlParameter("@Forex_Tax", SqlDbType.Float)
            prmImportMI = New SqlClient.SqlParameter("@Import_MI", SqlDbType.Float)
            prmForex_ImportMI = New SqlClient.SqlParameter("@Forex_MI", SqlDbType.Float)

            prmImportType = New SqlClient.SqlParameter("@ImportType", SqlDbType.NVarChar, 20)

            prmFin_OtherIncomeCode = New SqlClient.SqlParameter("@Fin_OtherIncomeCode", SqlDbType.Int)
            prmLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            Application.DoEvents()
            prmGroupCode.Value = gCompanyCode
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            prmImportPercentage.Value = sPercentage
            prmImportType.Value = "TB"
            prmFin_OtherIncomeCode.Value = 0
            prmLoginId.Value = gLoginId

            ' A dataset with no tables makes Tables(0) throw. The Catch then reports it and
            ' returns False.
            With lDSPrevTBImportOCI.Tables(0)
                If .Rows.Count > 0 Then
                    For iCount As Integer = 0 To .Rows.Count - 1
                        Application.DoEvents()
                        With .Rows(iCount)
                            ' The columns must be named Code, Debit, Credit, Tax and MI. A missing
                            ' name throws, and the loop stops at that row.
                            If IsDBStrNull(.Item("Code").ToString) <> "" Then
                                prmOtherSubCategoryCode.Value = IsDBStrNull(.Item("Code"))
                                prmImportDebit.Value = IsDBNumberNull(.Item("Debit"))
                                prmImportCredit.Value = IsDBNumberNull(.Item("Credit"))
                                prmForex_ImportRate.Value = IsDBNumberNull(txtPLCurRate.Text)
                                prmForex_ImportDebit.Value = prmImportDebit.Value * prmForex_ImportRate.Value
                                prmForex_ImportCredit.Value = prmImportCredit.Value * prmForex_ImportRate.Value
                                prmImportTax.Value = IsDBNumberNull(.Item("Tax"))
                                prmImportMI.Value = IsDBNumberNull(.Item("MI"))
                                prmForex_ImportTax.Value = prmImportTax.Value * prmForex_ImportRate.Value
                                prmForex_ImportMI.Value = prmImportMI.Value * prmForex_ImportRate.Value

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmEntityCode, prmPeriodCode, prmOtherSubCategoryCode, prmImportPercentage, prmImportDebit, prmImportCredit, prmForex_ImportRate, prmForex_ImportDebit, prmForex_ImportCredit, prmImportTax, prmImportMI, prmForex_ImportTax, prmForex_ImportMI, prmImportType, prmFin_OtherIncomeCode, prmLoginId)
                            End If
                        End With
                    Next
                End If
            End With


        Catch ex As Exception
            gf_ImportOtherComprehensiveIncomeMultiPeriod = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Checks every code in column 0 of dtValidated against the group's sub categories and lists
    ''' each unknown code once in dgvErrorlist, with its column 1 description. It returns False when
    ''' at least one code is unknown or when an error occurs.
    ''' </summary>
    Public Function gf_OCITBValidation(ByRef dtValidated As DataTable, ByRef dgvErrorlist As FMerge_DataGridView, ByRef label19 As Label) As Boolean
        Dim dtValidation As DataTable
        Dim iError As Integer
        Dim lDSOCI As DataSet
        Dim sSQLCmd As String


        Try
            gf_OCITBValidation = True
            lDSOCI = New DataSet
            ' A new table is built on each call, so the grid never shows errors left over from an
            ' earlier run.
            dtValidation = New DataTable("ErrorList")
            dtValidation.Rows.Clear()
            dtValidation.Columns.Clear()
            dtValidation.Columns.Add("Code", GetType(String))
            dtValidation.Columns.Add("Description", GetType(String))

            ' All sub categories of the group are loaded once. Each row is then checked in memory
            ' rather than by a query per row.
            sSQLCmd = "SELECT * FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"
            lDSOCI = clsConnection.gf_ExecuteDataset(sSQLCmd)

            label19.Text = "Please assign Other Comprehensive Income Sub Category for the following item "

            iError = 0

            With dtValidated
                If .Rows.Count > 0 Then
                    For iCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(iCount)
                            If IsDBStrNull(.Item(0)) <> "" Then
                                If Not gf_OCITBValidationSec(lDSOCI, .Item(0)) Then
                                    ' Quotes are doubled for the DataTable filter. A code already
                                    ' listed is not added again, so iError counts distinct unknown
                                    ' codes.
                                    Dim dtFoundRow As DataRow() = dtValidation.Select("Code = '" & Replace(.Item(0).ToString, "'", "''") & "'")
                                    If dtFoundRow.Length = 0 Then
                                        iError += 1
                                        Dim dtRow As DataRow = dtValidation.NewRow()
                                        dtRow.Item("Code") = .Item(0)
                                        dtRow.Item("Description") = .Item(1)
                                        dtValidation.Rows.Add(dtRow)
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With


            ' The grid is rebound even when nothing failed, which clears it to an empty list.
            dgvErrorlist.DataSource = dtValidation
            dgvErrorlist.Refresh()

            If iError > 0 Then
                gf_OCITBValidation = False
            End If


        Catch ex As Exception
            gf_OCITBValidation = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the OtherSubCategoryCode column of the first table holds the given code.
    ''' </summary>
    Private Function gf_OCITBValidationSec(ByRef lDSOCI As DataSet, ByRef sOtherSubCategoryCode As String) As Boolean
        Dim sSQLCmd As String
        Dim myFilteredRow As DataRow()

        Try

            sSQLCmd = sOtherSubCategoryCode

            ' Single quotes are doubled so a code containing one does not break the Select filter.
            sSQLCmd = sSQLCmd.Replace("'", "''")

            With lDSOCI
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            myFilteredRow = .Select("OtherSubCategoryCode = '" & sSQLCmd & "'")
                            If myFilteredRow.Length > 0 Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            ' An empty category table or missing table gives False. In that case
                            ' every code in the import counts as unknown.
                            Return False
                        End If
                    End With
                Else
                    Return False
                End If
            End With

        Catch ex As Exception
            ' An error, such as a missing OtherSubCategoryCode column, also reports the code as
            ' unknown.
            gf_OCITBValidationSec = False
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_OtherComprehensiveIncome for one entity and period with import type TB and the
    ''' shareholding percentage. It returns True when the procedure completes.
    ''' </summary>
    Public Function gf_ImportOCITB(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef sPercentage As String, ByRef sFinOtherIncomeCode As String) As Boolean
        Dim sSPName As String
        Dim SQLSelectCmd As SqlClient.SqlCommand
        Dim SQLSelectCon As SqlClient.SqlConnection
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmPeriodCode As SqlClient.SqlParameter
        Dim prmFin_OtherIncomeNo As SqlClient.SqlParameter
        Dim prmPercentage As SqlClient.SqlParameter
        Dim prmReverseJournal As SqlClient.SqlParameter
        Dim prmImportType As SqlClient.SqlParameter
        Dim prmLoginId As SqlClient.SqlParameter
        Dim prmOtherIncomeNo As SqlClient.SqlParameter

        Try
            sSPName = "Movement_OtherComprehensiveIncome"
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            ' This procedure names the period parameter @FinPeriodCode, unlike the
            ' @Fin_Period_Code used by the insert and delete procedures.
            prmPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmPercentage = New SqlClient.SqlParameter("@sPercentage", SqlDbType.NVarChar, 255)
            prmReverseJournal = New SqlClient.SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)
            prmImportType = New SqlClient.SqlParameter("@ImportType", SqlDbType.NVarChar, 20)
            prmLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            prmOtherIncomeNo = New SqlClient.SqlParameter("@OtherIncomeNo", SqlDbType.VarChar, 50)
            prmGroupCode.Value = clsData.GroupId
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            prmPercentage.Value = sPercentage
            prmImportType.Value = "TB"
            ' The existing OCI code goes in as @ReverseJournal. The "0" sentinel is sent as the
            ' number 0.
            If sFinOtherIncomeCode <> "0" Then
                prmReverseJournal.Value = sFinOtherIncomeCode
            Else
                prmReverseJournal.Value = 0
            End If

            prmLoginId.Value = clsData.LoginId
            ' @OtherIncomeNo is an output parameter sized 50 characters, filled by the procedure.
            prmOtherIncomeNo.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmEntityCode, prmPeriodCode, prmPercentage, prmReverseJournal, prmImportType, prmLoginId, prmOtherIncomeNo)


            gf_ImportOCITB = True
        Catch ex As Exception
            gf_ImportOCITB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Loads ValsaNo.clsRptOtherCategoryImport from ValsaNo.dll by reflection and calls its
    ''' gf_ProcessReport with the chosen period and entity lookups and the parent form. Errors are
    ''' reported through gclsError.
    ''' </summary>
    Public Function gf_InitializeOCIReport(ByRef cboEntity As FMerge_LookUp, _
                                           ByRef cboPeriod As FMerge_LookUp, _
                                           ByRef fParentForm As Form) As Boolean

        Dim fTempRep As Form
        Dim clsExtension As Object
        Dim myAssemblyName As AssemblyName
        Dim myAssembly As Assembly
        Dim GetObj As Type

        Try
            ' A new Form and a new Rpt_Container are passed on each call, so no report container
            ' is shared between runs.
            fTempRep = New Form

            myAssemblyName = New AssemblyName
            ' The extension is loaded by path from the application folder, so ValsaNo.dll
            ' must sit next to the executable.
            myAssemblyName.CodeBase = Application.StartupPath & "\ValsaNo.dll"
            myAssembly = Assembly.Load(myAssemblyName)

            ' If the type is not found, GetObj is Nothing and CreateInstance throws. The Catch
            ' reports this, so no report opens and False is returned.
            GetObj = myAssembly.GetType("ValsaNo.clsRptOtherCategoryImport")
            clsExtension = Activator.CreateInstance(GetObj)

            With clsExtension
                ' The method is bound by name at run time. The argument count and order must match
                ' gf_ProcessReport, or the call fails and the Catch reports the failure.
                CallByName(clsExtension, "gf_ProcessReport", CallType.Method, fTempRep, New Rpt_Container, cboPeriod, cboPeriod, cboEntity, fParentForm)
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region
End Class
