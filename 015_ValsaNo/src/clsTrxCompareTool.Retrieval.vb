' Saves, loads and deletes a transaction comparison record and checks whether the user's group may
' save or delete it. pf_SaveExtra turns the display and filter controls into bit and integer
' parameters for the extra-settings insert procedure. gf_RetrieveRecord does the reverse: it reads
' the main row to fill and lock the entity, period and version lookups, then reads the extra row
' to restore every checkbox and the cascading Level 4, main category and sub category filters. The
' public gf_DeleteRecord either clears the batches for the selected entity, version and period and
' then the details, or, inside one transaction, deletes the details, writes an audit entry and
' deletes the main row.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports DrateTix
Imports System.Windows.Forms

Partial Public Class clsTrxCompareTool
    Inherits clsData

    ''' <summary>
    ''' Returns True unless an exception is raised; the exception is swallowed and the result
    ''' becomes False with no error shown. Each value comes straight from a control's current state,
    ''' so the form must be populated before calling.
    ''' </summary>
    Private Function pf_SaveExtra(ByRef sFinCode As String, ByRef cboMappingSort As FMerge_LookUp, ByRef chkMapHideMap As CheckBox, ByRef chkL2VarZero As CheckBox, ByRef chkL2NetVar As CheckBox, ByRef chkL2ExpectedValue As CheckBox, ByRef chkL3VarZero As CheckBox, ByRef chkL3NetVar As CheckBox, ByRef chkL3ExpectedValue As CheckBox, ByRef chkL4VarZero As CheckBox, ByRef chkL4NetVar As CheckBox, ByRef chkL4ExpectedValue As CheckBox, ByRef cboFilterL4 As FMerge_LookUp, ByRef chkUnMap As CheckBox, ByRef chkMapL4 As CheckBox, ByRef chkMapWithError As CheckBox, ByRef chkMapWithoutError As CheckBox, ByRef chkL2Amt As CheckBox, ByRef chkL3Amt As CheckBox, ByRef chkL4Amt As CheckBox, ByRef chkMainCatFilter As CheckBox, ByRef chkSubCatFilter As CheckBox, ByRef chkL2HideTB As CheckBox, ByRef chkL3HideTB As CheckBox, ByRef chkL4HideTB As CheckBox) As Boolean
        Dim sStoredProcedureName As String
        Dim spar_FinCode As SqlParameter
        Dim spar_Fin_Filter_COA_Code As SqlParameter
        Dim spar_MappingSort As SqlParameter
        Dim spar_HideMapCode As SqlParameter
        Dim spar_HideL2VarZero As SqlParameter
        Dim spar_HideL2NetVar As SqlParameter
        Dim spar_HideL2ExpectedValue As SqlParameter
        Dim spar_HideL2Amt As SqlParameter
        Dim spar_HideL3VarZero As SqlParameter
        Dim spar_HideL3NetVar As SqlParameter
        Dim spar_HideL3ExpectedValue As SqlParameter
        Dim spar_HideL3Amt As SqlParameter
        Dim spar_HideL4VarZero As SqlParameter
        Dim spar_HideL4NetVar As SqlParameter
        Dim spar_HideL4ExpectedValue As SqlParameter
        Dim spar_HideL4Amt As SqlParameter
        Dim spar_UnMap As SqlParameter
        Dim spar_MapL4 As SqlParameter
        Dim spar_MapWithError As SqlParameter
        Dim spar_MapWithoutError As SqlParameter
        Dim spar_MainCatFilter As SqlParameter
        Dim spar_SubCatFilter As SqlParameter
        Dim spar_HideL2TBAmt As SqlParameter
        Dim spar_HideL3TBAmt As SqlParameter
        Dim spar_HideL4TBAmt As SqlParameter
        Try
            ' The result is set to True first, so reaching the end of the Try block means success
            ' and only the Catch can turn it False.
            pf_SaveExtra = True

            sStoredProcedureName = "Finproc_Trx_Compare_Tool_ExtraInsert"

            ' Each parameter carries the name of its stored procedure argument. The code arrives
            ' as a string and is converted to an integer when the command runs, so a non-numeric
            ' code fails there and lands in the Catch.
            spar_FinCode = New SqlParameter("@Fin_Compare_Tool_Code", SqlDbType.Int)
            spar_MappingSort = New SqlParameter("@MappingSort", SqlDbType.Int)
            spar_HideMapCode = New SqlParameter("@HideMapCode", SqlDbType.Bit)

            spar_HideL2VarZero = New SqlParameter("@HideL2VarZero", SqlDbType.Bit)
            spar_HideL2NetVar = New SqlParameter("@HideL2NetVar", SqlDbType.Bit)
            spar_HideL2ExpectedValue = New SqlParameter("@HideL2ExpectedValue", SqlDbType.Bit)

            spar_HideL3VarZero = New SqlParameter("@HideL3VarZero", SqlDbType.Bit)
            spar_HideL3NetVar = New SqlParameter("@HideL3NetVar", SqlDbType.Bit)
            spar_HideL3ExpectedValue = New SqlParameter("@HideL3ExpectedValue", SqlDbType.Bit)

            spar_HideL4VarZero = New SqlParameter("@HideL4VarZero", SqlDbType.Bit)
            spar_HideL4NetVar = New SqlParameter("@HideL4NetVar", SqlDbType.Bit)
            spar_HideL4ExpectedValue = New SqlParameter("@HideL4ExpectedValue", SqlDbType.Bit)

            spar_Fin_Filter_COA_Code = New SqlParameter("@Fin_Filter_COA_Code", SqlDbType.Int)
            spar_UnMap = New SqlParameter("@UnMap", SqlDbType.Bit)
            spar_MapL4 = New SqlParameter("@MapL4", SqlDbType.Bit)
            spar_MapWithError = New SqlParameter("@MapWithError", SqlDbType.Bit)
            spar_MapWithoutError = New SqlParameter("@MapWithoutError", SqlDbType.Bit)

            spar_HideL2Amt = New SqlParameter("@HideL2Amt", SqlDbType.Bit)
            spar_HideL3Amt = New SqlParameter("@HideL3Amt", SqlDbType.Bit)
            spar_HideL4Amt = New SqlParameter("@HideL4Amt", SqlDbType.Bit)
            spar_MainCatFilter = New SqlParameter("@MainCatFilter", SqlDbType.Bit)
            spar_SubCatFilter = New SqlParameter("@SubCatFilter", SqlDbType.Bit)

            spar_HideL2TBAmt = New SqlParameter("@HideL2TBAmt", SqlDbType.Bit)
            spar_HideL3TBAmt = New SqlParameter("@HideL3TBAmt", SqlDbType.Bit)
            spar_HideL4TBAmt = New SqlParameter("@HideL4TBAmt", SqlDbType.Bit)

            spar_FinCode.Value = sFinCode

            ' An empty mapping sort is saved as 0. gf_RetrieveRecord treats a stored 0 as "no
            ' selection" and clears the lookup, so an empty choice survives a save and reload.
            If cboMappingSort.Text.Trim <> "" Then
                spar_MappingSort.Value = cboMappingSort.Text("ParameterID")
            Else
                spar_MappingSort.Value = 0
            End If

            spar_HideMapCode.Value = chkMapHideMap.Checked

            spar_HideL2VarZero.Value = chkL2VarZero.Checked
            spar_HideL2NetVar.Value = chkL2NetVar.Checked
            spar_HideL2ExpectedValue.Value = chkL2ExpectedValue.Checked

            spar_HideL3VarZero.Value = chkL3VarZero.Checked
            spar_HideL3NetVar.Value = chkL3NetVar.Checked
            spar_HideL3ExpectedValue.Value = chkL3ExpectedValue.Checked

            spar_HideL4VarZero.Value = chkL4VarZero.Checked
            spar_HideL4NetVar.Value = chkL4NetVar.Checked
            spar_HideL4ExpectedValue.Value = chkL4ExpectedValue.Checked
            ' The Level 4 filter follows the same rule as the mapping sort: blank text is stored
            ' as 0, and on reload 0 clears both Level 4 lookups.
            If cboFilterL4.Text.Trim <> "" Then
                spar_Fin_Filter_COA_Code.Value = cboFilterL4.Text("Fin_COA_Code")
            Else
                spar_Fin_Filter_COA_Code.Value = 0
            End If

            spar_UnMap.Value = chkUnMap.Checked
            spar_MapL4.Value = chkMapL4.Checked
            spar_MapWithError.Value = chkMapWithError.Checked
            spar_MapWithoutError.Value = chkMapWithoutError.Checked

            spar_HideL2Amt.Value = chkL2Amt.Checked
            spar_HideL3Amt.Value = chkL3Amt.Checked
            spar_HideL4Amt.Value = chkL4Amt.Checked
            spar_MainCatFilter.Value = chkMainCatFilter.Checked
            spar_SubCatFilter.Value = chkSubCatFilter.Checked
            spar_HideL2TBAmt.Value = chkL2HideTB.Checked
            spar_HideL3TBAmt.Value = chkL3HideTB.Checked
            spar_HideL4TBAmt.Value = chkL4HideTB.Checked

            ' Twenty-five parameters are passed, one for each one created above. A new setting
            ' needs a parameter declared, created, given a value and added to this call, and a
            ' matching read in gf_RetrieveRecord.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedureName, spar_FinCode, spar_MappingSort, spar_HideMapCode, spar_HideL2VarZero, spar_HideL2NetVar, spar_HideL2ExpectedValue, spar_HideL3VarZero, spar_HideL3NetVar, spar_HideL3ExpectedValue, spar_HideL4VarZero, spar_HideL4NetVar, spar_HideL4ExpectedValue, spar_Fin_Filter_COA_Code, spar_UnMap, spar_MapL4, spar_MapWithError, spar_MapWithoutError, spar_HideL2Amt, spar_HideL3Amt, spar_HideL4Amt, spar_MainCatFilter, spar_SubCatFilter, spar_HideL2TBAmt, spar_HideL3TBAmt, spar_HideL4TBAmt)

        Catch ex As Exception
            ' The caller only sees False here; the exception detail is not kept.
            pf_SaveExtra = False
        End Try
    End Function
    ''' <summary>
    ''' Returns the record's descriptive fields through its ByRef arguments; the function result
    ''' itself is never assigned. The query is limited to the current GroupId as well as the code.
    ''' If no row matches or any exception occurs, the outputs keep the values they had on entry, so
    ''' callers must initialise them first.
    ''' </summary>
    Private Function gf_RetrieveExistingRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sFin_CompareVer_Code As String, ByRef sVersion As String, ByRef sEntityCode As String, ByRef sEntity As String, ByRef sFin_Period_Code As String, ByRef sFiscalPeriod As String) As Boolean
        Dim dsMain As DataSet
        Dim dtCommand As DataTable
        Dim drCommand As DataRow
        Dim sSQLCmd As String
        Try
            dsMain = New DataSet
            ' The joins resolve the version and entity descriptions and the fiscal period. Because
            ' they are inner joins, a main row whose version, entity or period is missing from its
            ' master table yields no row at all.
            sSQLCmd = "SELECT A.Code, B.Fin_CompareVer_Code, B.Description AS Version, C.Fin_Entity_Main_Code, C.Description AS Entity, " & _
                "       A.Fin_Period_Code, FiscalPeriod " & _
                "FROM Trx_Compare_Tool_Main A WITH (NOLOCK) " & _
                "INNER JOIN M_Compare_Version B WITH (NOLOCK) " & _
                "ON      A.Fin_CompareVer_Code = B.Fin_CompareVer_Code " & _
                "     INNER JOIN M_Entity_Main C WITH (NOLOCK) " & _
                "ON A.EntityCode = C.Fin_Entity_Main_Code " & _
                "     INNER JOIN M_Period D WITH (NOLOCK) " & _
                "ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_Compare_Tool_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsMain = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dsMain
                If .Tables.Count > 0 Then
                    dtCommand = .Tables(0)
                    If dtCommand.Rows.Count > 0 Then
                        drCommand = dtCommand.Rows(0)
                        ' Only the first row is used. These assignments convert each column to
                        ' String, so a DBNull in any of them raises an exception and the remaining
                        ' outputs stay unchanged.
                        sCode = drCommand("Code")
                        sFin_CompareVer_Code = drCommand("Fin_CompareVer_Code")
                        sVersion = drCommand("Version")
                        sEntityCode = drCommand("Fin_Entity_Main_Code")
                        sEntity = drCommand("Entity")
                        sFin_Period_Code = drCommand("Fin_Period_Code")
                        sFiscalPeriod = drCommand("FiscalPeriod")
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' With bAll False, it clears the batch data for the entity, version and period selected in the
    ''' lookups, then deletes the details. With bAll True, it deletes the details, records an audit
    ''' entry and deletes the main row, all inside one transaction. An empty code returns False at
    ''' once.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboVersion As FMerge_LookUp, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim spar_FinCode As SqlParameter
        Dim sStoredProcedureName As String
        Dim sEntity As String
        Dim sVersion As String
        Dim sCompCode As String
        Dim sFiscalPeriod As String
        Dim sFin_Period_Code As String
        Dim sFin_CompareVer_Code As String
        Dim sFinEntityMainCode As String
        Dim sFinancialYear As String
        Dim sFinancialPeriod As String
        Try
            ' These locals start empty because gf_RetrieveExistingRecord leaves them untouched
            ' when no row is found, and the audit entry then receives empty values.
            sEntity = ""
            sVersion = ""
            sCompCode = ""
            sFiscalPeriod = ""
            sFinEntityMainCode = ""
            sFin_Period_Code = ""
            sFin_CompareVer_Code = ""

            If sFinCode = "" Then Exit Function

            ' The transaction is opened only for a full delete, so every statement up to the
            ' commit or rollback is part of it.
            If bAll Then
                clsConnection.gf_BeginTrans()
            End If

            ' For a partial delete, a failure in any batch delete returns False before the details
            ' are touched.
            If Not bAll Then
                If Not gf_DeleteRecord(cboEntity, cboPeriod, cboVersion) Then Exit Function
            End If

            ' This parameter is used again for the main delete below, so the detail and main
            ' procedures receive the same code.
            spar_FinCode = New SqlParameter("@Fin_Compare_Tool_Code", SqlDbType.Int)
            spar_FinCode.Value = sFinCode
            sStoredProcedureName = "Finproc_Trx_Compare_Tool_DetailDelete"

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedureName, spar_FinCode)

            If bAll Then
                ' The descriptive data must be read before the main delete further down, since
                ' that delete removes the row this query looks up.
                gf_RetrieveExistingRecord(sFinCode, sCompCode, sFin_CompareVer_Code, sVersion, sFinEntityMainCode, sEntity, sFin_Period_Code, sFiscalPeriod)

                sFinancialYear = ""
                sFinancialPeriod = ""
                ' Splits the record's period code into a financial year and period for the audit
                ' entry.
                Call clsExtended.gs_RetrieveFinancialYearNPeriod(sFin_Period_Code, sFinancialYear, sFinancialPeriod)

                'INSERT Audit Trial AFTER EXECUTE ALL
                If Not clsExtended.gf_AuditTrialInsert(sFormName, sVersion, "", "", sCompCode, "", "", "", sEntity, "", "", sFinancialYear, sFinancialPeriod, "", "Delete", True, "") Then Exit Function

                ' The main row goes last, after its details and after the audit data has been
                ' captured.
                sStoredProcedureName = "Finproc_Trx_Compare_Tool_MainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedureName, spar_FinCode)

            End If

            If bAll Then
                clsConnection.gf_CommitTrans()
            End If

            ' True is set only after every step above has finished.
            gf_DeleteRecord = True
        Catch ex As Exception
            ' On any exception during a full delete, the transaction is rolled back, so the
            ' details and the main row stay as they were.
            If bAll Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the three batch tables for the entity, version and period chosen in the lookups, in
    ''' a fixed order. It stops at the first one that reports failure and returns False, so the
    ''' later ones are not attempted.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef cboVersion As FMerge_LookUp) As Boolean
        Dim sFin_Entity_Main_Code As String
        Dim sFin_CompareVer_Code As String
        Dim sFin_Period_Code As String

        Try
            gf_DeleteRecord = True

            ' The codes are read from the lookups' current selections, not from the stored record,
            ' so the lookups must already show the record being deleted.
            sFin_Entity_Main_Code = cboEntity.Text("Fin_Entity_Main_Code")
            sFin_CompareVer_Code = cboVersion.Text("Fin_CompareVer_Code")
            sFin_Period_Code = cboPeriod.Text("Fin_Period_Code")

            If Not pclsTrxCompareTBBatch.gf_DeleteRecord(sFin_Entity_Main_Code, sFin_CompareVer_Code, sFin_Period_Code) Then
                gf_DeleteRecord = False
                Exit Function
            End If

            ' The COA batch is keyed by entity and version only, so this removes it for every
            ' period of that entity and version.
            If Not pclsTrxCompareCOABatch.gf_DeleteRecord(sFin_Entity_Main_Code, sFin_CompareVer_Code) Then
                gf_DeleteRecord = False
                Exit Function
            End If

            If Not pclsTrxCompareExpectedBatch.gf_DeleteRecord(sFin_Entity_Main_Code, sFin_CompareVer_Code, sFin_Period_Code) Then
                gf_DeleteRecord = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try

    End Function
    ''' <summary>
    ''' Loads a record into the form in two passes. The main table supplies the code, description
    ''' and the three locked key lookups; the extra table supplies every display option and filter.
    ''' If either query returns no row, that part of the form stays as gf_IntializeForm or the
    ''' caller left it. The result is True unless an exception occurs.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef cboEntity As FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboPeriod As FMerge_LookUp, ByRef cboVersion As FMerge_LookUp, ByRef cboMappingSort As FMerge_LookUp, ByRef cboFilterLevel4 As FMerge_LookUp, ByRef cboRedunLevel4 As FMerge_LookUp, ByRef cboMainCat As FMerge_LookUp, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef chkMapHideMap As CheckBox, ByRef chkL2VarZero As CheckBox, ByRef chkL2NetVar As CheckBox, ByRef chkL2ExpectedValue As CheckBox, ByRef chkL3VarZero As CheckBox, ByRef chkL3NetVar As CheckBox, ByRef chkL3ExpectedValue As CheckBox, ByRef chkL4VarZero As CheckBox, ByRef chkL4NetVar As CheckBox, ByRef chkL4ExpectedValue As CheckBox, ByRef cboSubCat As FMerge_LookUp, ByRef chkUnMap As CheckBox, ByRef chkMapL4 As CheckBox, ByRef chkMapWithError As CheckBox, ByRef chkMapWithoutError As CheckBox, ByRef chkL2Amt As CheckBox, ByRef chkL3Amt As CheckBox, ByRef chkL4Amt As CheckBox, ByRef chkMainCatFilter As CheckBox, ByRef chkSubCatFilter As CheckBox, ByRef chkL2HideTB As CheckBox, ByRef chkL3HideTB As CheckBox, ByRef chkL4HideTB As CheckBox) As Boolean
        Dim dsMain As DataSet
        Dim dtCommand As DataTable
        Dim drCommand As DataRow
        Dim sSQLCmd As String
        Try
            dsMain = New DataSet
            ' This lookup is by code alone, without the group filter used in
            ' gf_RetrieveExistingRecord.
            sSQLCmd = "SELECT * FROM Trx_Compare_Tool_Main WITH (NOLOCK) WHERE Fin_Compare_Tool_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsMain = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dsMain
                If .Tables.Count > 0 Then
                    ' The lookups are reinitialised before any values are assigned, so ReturnID
                    ' picks from freshly loaded lists.
                    Call gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboVersion, cboMappingSort, cboFilterLevel4, cboRedunLevel4, cboMainCat)
                    dtCommand = .Tables(0)
                    If dtCommand.Rows.Count > 0 Then
                        drCommand = dtCommand.Rows(0)
                        txtCode.Text = clsExtended.IsDBStrNull(drCommand("Code"))
                        txtDescription.Text = clsExtended.IsDBStrNull(drCommand("Description"))

                        ' The entity, period and version identify the record, so they are shown
                        ' and then disabled to stop them being changed while editing.
                        cboEntity.ReturnID(Trim(clsExtended.IsDBStrNull(drCommand("EntityCode"))), "Fin_Entity_Main_Code")
                        cboEntity.Enabled = False

                        cboPeriod.ReturnID(Trim(clsExtended.IsDBStrNull(drCommand("Fin_Period_Code"))), "Fin_Period_Code")
                        cboPeriod.Enabled = False

                        cboVersion.ReturnID(Trim(clsExtended.IsDBStrNull(drCommand("Fin_CompareVer_Code"))), "Fin_CompareVer_Code")
                        cboVersion.Enabled = False
                    End If
                End If
            End With

            sSQLCmd = "SELECT * FROM Trx_Compare_Tool_Extra WITH (NOLOCK) WHERE Fin_Compare_Tool_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ' The first dataset is disposed before the variable is reused for the extra-settings
            ' query.
            dsMain.Dispose()
            dsMain = clsConnection.gf_NewExecuteDataset(sSQLCmd)

            With dsMain
                If .Tables.Count > 0 Then
                    dtCommand = .Tables(0)
                    If dtCommand.Rows.Count > 0 Then
                        drCommand = dtCommand.Rows(0)


                        ' A stored 0 means nothing was chosen when saved (see pf_SaveExtra), so
                        ' the lookup text is cleared instead of searching for ID 0.
                        If clsExtended.IsDBStrNull(drCommand("MappingSort")) <> "0" Then
                            cboMappingSort.ReturnID(drCommand("MappingSort"), "ParameterID")
                        Else
                            cboMappingSort.Text = ""
                        End If

                        ' Each bit column is converted straight to Boolean. A DBNull here raises
                        ' an exception, which goes to the error handler and returns False, leaving
                        ' the later controls unset.
                        chkMapHideMap.Checked = drCommand("HideMapCode")

                        chkL2VarZero.Checked = drCommand("HideL2VarZero")
                        chkL2NetVar.Checked = drCommand("HideL2NetVar")
                        chkL2ExpectedValue.Checked = drCommand("HideL2ExpectedValue")

                        chkL3VarZero.Checked = drCommand("HideL3VarZero")
                        chkL3NetVar.Checked = drCommand("HideL3NetVar")
                        chkL3ExpectedValue.Checked = drCommand("HideL3ExpectedValue")

                        chkL4VarZero.Checked = drCommand("HideL4VarZero")
                        chkL4NetVar.Checked = drCommand("HideL4NetVar")
                        chkL4ExpectedValue.Checked = drCommand("HideL4ExpectedValue")

                        ' One stored Level 4 code fills both Level 4 lookups. For example, a
                        ' stored 0 clears both, and any other value is looked up in each by
                        ' Fin_COA_Code.
                        If clsExtended.IsDBStrNull(drCommand("Fin_Filter_COA_Code")) <> "0" Then
                            cboFilterLevel4.ReturnID(drCommand("Fin_Filter_COA_Code"), "Fin_COA_Code")
                            cboRedunLevel4.ReturnID(drCommand("Fin_Filter_COA_Code"), "Fin_COA_Code")
                        Else
                            cboFilterLevel4.Text = ""
                            cboRedunLevel4.Text = ""
                        End If

                        chkMainCatFilter.Checked = drCommand("MainCatFilter")
                        chkSubCatFilter.Checked = drCommand("SubCatFilter")

                        ' The category filters depend on Level 4. With no Level 4 selection, both
                        ' category lookups are cleared and every category control is disabled,
                        ' even if the stored checkboxes are ticked.
                        If cboFilterLevel4.Text.Trim = "" Then
                            chkMainCatFilter.Enabled = False
                            chkSubCatFilter.Enabled = False
                            cboMainCat.Enabled = False
                            cboMainCat.Text = ""
                            cboSubCat.Enabled = False
                            cboSubCat.Text = ""
                        Else
                            ' With a Level 4 selection, the main category checkbox is usable. Its
                            ' state decides whether the main category lookup and the whole sub
                            ' category tier are enabled.
                            chkMainCatFilter.Enabled = True
                            If Not chkMainCatFilter.Checked Then
                                cboMainCat.Enabled = False
                                cboMainCat.Text = ""
                                chkSubCatFilter.Enabled = False
                                cboSubCat.Enabled = False
                                cboSubCat.Text = ""
                            Else
                                ' The main category list is built from the selected Level 4 and
                                ' the sub category list from the main category, so this order must
                                ' be kept.
                                Call gs_InitializeMainCatData(cboFilterLevel4, cboMainCat)
                                Call gf_IntializecboSubCat(cboMainCat, cboSubCat)

                                cboMainCat.Enabled = True
                                chkSubCatFilter.Enabled = True
                                If Not chkSubCatFilter.Checked Then
                                    cboSubCat.Enabled = False
                                    cboSubCat.Text = ""
                                Else
                                    ' The sub category data is loaded from the Level 4 selection
                                    ' only when its checkbox is ticked; otherwise the lookup stays
                                    ' cleared and disabled.
                                    Call gs_InitializeSubCatData(cboFilterLevel4, cboSubCat)
                                    cboSubCat.Enabled = True
                                End If
                            End If
                        End If
                        chkUnMap.Checked = drCommand("UnMap")
                        chkMapL4.Checked = drCommand("MapL4")
                        chkMapWithError.Checked = drCommand("MapWithError")
                        chkMapWithoutError.Checked = drCommand("MapWithoutError")

                        chkL2Amt.Checked = drCommand("HideL2Amt")
                        chkL3Amt.Checked = drCommand("HideL3Amt")
                        chkL4Amt.Checked = drCommand("HideL4Amt")

                        chkL2HideTB.Checked = drCommand("HideL2TBAmt")
                        chkL3HideTB.Checked = drCommand("HideL3TBAmt")
                        chkL4HideTB.Checked = drCommand("HideL4TBAmt")


                    End If
                End If
            End With
            ' True is reached even when neither query returned a row.
            gf_RetrieveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function


    ''' <summary>
    ''' Both checks use the fixed form key "CompareModuleTranx" and the current user group. Any
    ''' exception is passed to the error handler and treated as no permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        '---------------------------------------------------------------------------------------------------------------------------------
        'DESCRIPTION    : This Function to validate user group as well as User allocation security
        '---------------------------------------------------------------------------------------------------------------------------------

        Try
            gf_ValidateUserSecurities = True

            ' blnIsSave picks which permission is checked: True checks save rights and False
            ' checks delete rights.
            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("CompareModuleTranx", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("CompareModuleTranx", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function


End Class
