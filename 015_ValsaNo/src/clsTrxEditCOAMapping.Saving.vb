' Saves one COA mapping record and all of its detail tables inside a single database transaction.
' gf_SaveRecord picks insert or update by whether sFinCode is empty. On update it builds an audit
' text of what changed and deletes the existing record's data before writing again. It then writes
' the header through a stored procedure and hands the resulting header code to each detail saver
' in a fixed order. Each saver loops over its DataTable rows and returns a Boolean, and the first
' False rolls the whole save back, so the commit happens only after every step succeeds.
#Region "Imports"

Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended

#End Region
Partial Public Class clsTrxEditCOAMapping
    Inherits FMergeBusiness.clsData

#Region " Save "

    ''' <summary>
    ''' Returns True only after every step succeeds and the transaction is committed, and returns
    ''' False in every other case. The form controls are read but never changed here. The six
    ''' DataTables are passed unchanged to the detail savers.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef dtblTB As DataTable, _
                                  ByRef dtblMapping As DataTable, _
                                  ByRef dtblSysAmt As DataTable, _
                                  ByRef dtblL4 As DataTable, _
                                  ByRef dtblL2Note As DataTable, _
                                  ByRef dtblL3Note As DataTable, _
                                  ByRef dtblL4Note As DataTable, _
                                  ByRef cboTBType As DrateTix.FMerge_LookUp, _
                                  ByRef cboMappingSort As DrateTix.FMerge_LookUp, _
                                  ByRef chkMapHideMap As System.Windows.Forms.CheckBox, _
                                  ByRef chkL2NetVar As System.Windows.Forms.CheckBox, _
                                  ByRef chkL2VarZero As System.Windows.Forms.CheckBox, _
                                  ByRef chkL3NetVar As System.Windows.Forms.CheckBox, _
                                  ByRef chkL3VarZero As System.Windows.Forms.CheckBox, _
                                  ByRef chkL4NetVar As System.Windows.Forms.CheckBox, _
                                  ByRef chkL4VarZero As System.Windows.Forms.CheckBox, _
                                  ByRef chkL2HideTB As System.Windows.Forms.CheckBox, _
                                  ByRef chkL3HideTB As System.Windows.Forms.CheckBox, _
                                  ByRef chkL4HideTB As System.Windows.Forms.CheckBox, _
                                  ByRef sFormName As String) As Boolean

        Dim prmGroupCode As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmEntity As SqlParameter
        Dim prmPeriod As SqlParameter
        Dim prmResult As SqlParameter
        Dim sStoreProc As String
        Dim sActMode As String
        Dim sCodeOld As String
        Dim sEntityOld As String
        Dim sEntityDescOld As String
        Dim sPeriodOld As String
        Dim sPeriodDescOld As String
        Dim sNewValue As String

        Try
            sActMode = ""
            sNewValue = ""

            sCodeOld = ""
            sEntityOld = ""
            sEntityDescOld = ""
            sPeriodOld = ""
            sPeriodDescOld = ""

            ' The header parameters are created once, before the branch, because both the insert
            ' and the update procedures take the same five inputs. Only the sixth parameter,
            ' prmResult, differs between the two modes.
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)

            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)

            prmEntity = New SqlParameter("@EntityCode", SqlDbType.NVarChar)
            prmPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmResult = New SqlParameter("@Fin_EditCOAMapping_ReturnCode", SqlDbType.Int)

            ' Everything from here on, including the audit entry and all detail inserts, runs
            ' inside this transaction. Each failure path below therefore calls gf_RollbackTrans
            ' before it leaves the method.
            Call gf_BeginTrans()


            ' An empty sFinCode means the record has not been saved yet, so it is inserted. Any
            ' other value is treated as the code of an existing record to update.
            If sFinCode = "" Then

                sStoreProc = "Finproc_Trx_EditCOAMapping_MainInsert"

                ' In insert mode the procedure reports the new header code through this output
                ' parameter. Its value after execution is the code passed to every detail saver
                ' below. Only the last assignment, 0, remains as the initial value.
                prmResult.Direction = ParameterDirection.Output
                prmResult.Value = ""
                prmResult.Value = 0

                sActMode = "Insert"
            Else

                ' Fills the old code, entity and period, along with their descriptions, through
                ' the ByRef arguments. The comparisons below then build sNewValue for the audit
                ' trail.
                gf_RetrieveExistingRecord(sFinCode, sCodeOld, sEntityOld, sEntityDescOld, sPeriodOld, sPeriodDescOld)

                ' Each detected change adds one quoted line, and later changes are separated by
                ' vbNewLine. For example, changing the code from A to B and also changing the
                ' entity gives two lines, with the code change first.
                If sCodeOld <> txtCode.Text.Trim Then
                    sNewValue = "Code has been change from " & Chr(34) & sCodeOld & Chr(34) & " to " & Chr(34) & txtCode.Text.Trim & Chr(34)
                End If

                ' The comparison uses the entity code, but the message shows the old description
                ' and the combo's display text. A change of description alone therefore adds no
                ' line.
                If sEntityOld <> cboEntity.Text("Fin_Entity_Main_Code") Then
                    If sNewValue <> "" Then sNewValue = sNewValue & vbNewLine
                    sNewValue = sNewValue & "Entity has been change from " & Chr(34) & sEntityDescOld & Chr(34) & " to " & Chr(34) & cboEntity.Text & Chr(34)
                End If

                If sPeriodOld <> cboPeriod.Text("Fin_Period_Code") Then
                    If sNewValue <> "" Then sNewValue = sNewValue & vbNewLine
                    sNewValue = sNewValue & "Transaction period has been change from " & Chr(34) & sPeriodDescOld & Chr(34) & " to " & Chr(34) & cboPeriod.Text & Chr(34)
                End If

                sStoreProc = "Finproc_Trx_EditCOAMapping_MainUpdate"

                ' In update mode prmResult is replaced by an input parameter that carries the
                ' existing code. The header code sent to the update procedure and to the detail
                ' savers stays sFinCode, so no new code is generated.
                prmResult = New SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
                prmResult.Value = sFinCode

                ' The existing record's data is removed before it is written again. A False result
                ' rolls back, and Exit Function leaves the Boolean return at its default of False.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    Call gf_RollbackTrans()
                    Exit Function
                End If

                sActMode = "Update"
            End If

            'Company Group Code
            prmGroupCode.Value = GroupId

            'Record Code
            prmCode.Value = txtCode.Text.Trim

            'Record Desc
            prmDescription.Value = txtDescription.Text.Trim

            'Entity Code
            prmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            Dim sFinYear As String = ""
            Dim sPeriod As String = ""
            ' Looks up the financial year and period text for the selected period code. They are
            ' used only for the audit entry below.
            Call gs_RetrieveFinancialYearNPeriod(prmPeriod.Value, sFinYear, sPeriod)

            ' The audit entry is written before the header. If it fails, the method rolls back and
            ' returns False, so no header or detail procedure runs.
            If gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", cboEntity.Text, "", "", sFinYear, sPeriod, sNewValue, sActMode, True, "") = False Then
                Call gf_RollbackTrans()
                Return False
            End If

            ' The return value of this call is not checked. An exception raised here goes to the
            ' Catch block, which rolls back and reports the error.
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, prmGroupCode, prmCode, prmDescription, prmEntity, prmPeriod, prmResult)

            ' The detail savers run in a fixed order: trial balance, mapping, system amounts, L4,
            ' then the L2, L3 and L4 notes, then the extra settings. Each one receives
            ' prmResult.Value as the header code, which is sFinCode in update mode or the output
            ' value in insert mode.
            If gf_SaveTBRecord(prmResult.Value, dtblTB) = False Then
                Call gf_RollbackTrans()
                Return False
            End If

            If gf_SaveCOAMapRecord(prmResult.Value, dtblMapping) = False Then
                Call gf_RollbackTrans()
                Return False
            End If

            If pf_SaveSysAmt(prmResult.Value, dtblSysAmt) = False Then
                Call gf_RollbackTrans()
                Return False
            End If

            If gf_SaveL4(prmResult.Value, dtblL4) = False Then
                Call gf_RollbackTrans()
                Return False
            End If

            If pf_SaveL2Note(prmResult.Value, dtblL2Note) = False Then
                Call gf_RollbackTrans()
                Return False
            End If
            If pf_SaveL3Note(prmResult.Value, dtblL3Note) = False Then
                Call gf_RollbackTrans()
                Return False
            End If
            If pf_SaveL4Note(prmResult.Value, dtblL4Note) = False Then
                Call gf_RollbackTrans()
                Return False
            End If

            ' Stores the grid and display options from the lookups and check boxes against the
            ' same header code. This is the last step before the commit.
            If pf_SaveExtra(prmResult.Value, cboTBType, cboMappingSort, chkMapHideMap, chkL2NetVar, chkL2VarZero, chkL3NetVar, chkL3VarZero, chkL4NetVar, chkL4VarZero, chkL2HideTB, chkL3HideTB, chkL4HideTB) = False Then
                Call gf_RollbackTrans()
                Return False
            End If

            ' The commit is reached only when every earlier step returned True.
            Call gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' Any unexpected exception in the steps above undoes the transaction before the error
            ' handler reports it.
            Call gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one trial balance row per DataTable row through Finproc_Trx_EditCOAMapping_TBInsert.
    ''' An empty table inserts nothing and returns True.
    ''' </summary>
    Private Function gf_SaveTBRecord(ByRef sFinCode As String, ByRef dtblTB As DataTable) As Boolean

        Dim prmCode As SqlParameter
        Dim prmAccSource As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmDebit As SqlParameter
        Dim prmCredit As SqlParameter
        Dim sStoreProc As String

        Try
            ' The result starts as True and only the Catch block sets it to False. If an exception
            ' occurs on a later row, the rows already executed are undone only by the caller's
            ' rollback.
            gf_SaveTBRecord = True

            sStoreProc = "Finproc_Trx_EditCOAMapping_TBInsert"

            prmCode = New SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)

            prmAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            prmCredit = New SqlParameter("@Credit", SqlDbType.Decimal)


            ' One parameter set is reused for every row. The header code is set once, and only the
            ' row values change inside the loop.
            prmCode.Value = sFinCode

            With dtblTB
                For iRow As Integer = 0 To .Rows.Count - 1

                    ' Each text column passes through IsDBStrNull and is trimmed. Debit and Credit
                    ' pass through IsDBNumberNull before they are sent as decimals.
                    prmAccSource.Value = Trim(IsDBStrNull(.Rows(iRow)("AccSource")))
                    prmDescription.Value = Trim(IsDBStrNull(.Rows(iRow)("Description")))
                    prmDebit.Value = IsDBNumberNull(.Rows(iRow)("Debit"))
                    prmCredit.Value = IsDBNumberNull(.Rows(iRow)("Credit"))

                    Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, prmCode, prmAccSource, prmDescription, prmDebit, prmCredit)

                Next iRow

            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            gf_SaveTBRecord = False
        End Try


    End Function

    ''' <summary>
    ''' Inserts one mapping row per DataTable row through Finproc_Trx_EditCOAMapping_MappingInsert,
    ''' with the same True or False contract as gf_SaveTBRecord.
    ''' </summary>
    Private Function gf_SaveCOAMapRecord(ByRef sFinCode As String, ByRef dtblMapping As DataTable) As Boolean

        Dim prmCode As SqlParameter
        Dim prmAccSource As SqlParameter
        Dim prmAccSourceDesc As SqlParameter
        Dim prmFinCOACode As SqlParameter
        Dim prmFinIndustriesCode As SqlParameter
        Dim prmFinLocationCode As SqlParameter
        Dim prmFinAssetsCode As SqlParameter
        Dim sStoreProc As String

        Try
            gf_SaveCOAMapRecord = True

            sStoreProc = "Finproc_Trx_EditCOAMapping_MappingInsert"

            prmCode = New SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
            prmAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            ' The parameter name and the column name are both AccSouceDesc. A renamed column or
            ' parameter would have to change in both places.
            prmAccSourceDesc = New SqlParameter("@AccSouceDesc", SqlDbType.NVarChar, 100)
            prmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmFinIndustriesCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            prmFinLocationCode = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            prmFinAssetsCode = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            prmCode.Value = sFinCode

            With dtblMapping
                For iRow As Integer = 0 To .Rows.Count - 1

                    prmAccSource.Value = Trim(IsDBStrNull(.Rows(iRow)("AccSource")))
                    prmAccSourceDesc.Value = Trim(IsDBStrNull(.Rows(iRow)("AccSouceDesc")))

                    ' A blank or null code is sent as "0" instead of an empty string, because the
                    ' four code parameters are Int. For example, a row with no Fin_COA_Code sends
                    ' 0. A non-blank value is sent as its trimmed text.
                    If Trim(IsDBStrNull(.Rows(iRow)("Fin_COA_Code"))) = "" Then
                        prmFinCOACode.Value = "0"
                    Else
                        prmFinCOACode.Value = Trim(IsDBStrNull(.Rows(iRow)("Fin_COA_Code")))
                    End If

                    If Trim(IsDBStrNull(.Rows(iRow)("Fin_IndustriesCode"))) = "" Then
                        prmFinIndustriesCode.Value = "0"
                    Else
                        prmFinIndustriesCode.Value = Trim(IsDBStrNull(.Rows(iRow)("Fin_IndustriesCode")))
                    End If

                    If Trim(IsDBStrNull(.Rows(iRow)("Fin_Customer_Location"))) = "" Then
                        prmFinLocationCode.Value = "0"
                    Else
                        prmFinLocationCode.Value = Trim(IsDBStrNull(.Rows(iRow)("Fin_Customer_Location")))
                    End If

                    If Trim(IsDBStrNull(.Rows(iRow)("Fin_Customer_Assets"))) = "" Then
                        prmFinAssetsCode.Value = "0"
                    Else
                        prmFinAssetsCode.Value = Trim(IsDBStrNull(.Rows(iRow)("Fin_Customer_Assets")))
                    End If


                    ' The mapping procedure is called once per row with all seven parameters. Only
                    ' this row's values differ from the previous call.
                    Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, prmCode, prmAccSource, prmAccSourceDesc, prmFinCOACode, prmFinIndustriesCode, prmFinLocationCode, prmFinAssetsCode)

                Next iRow

            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            gf_SaveCOAMapRecord = False
        End Try


    End Function

    ''' <summary>
    ''' Saves the system amount for each COA code. An exception is reported and returns False;
    ''' the caller still rolls back.
    ''' </summary>
    Private Function pf_SaveSysAmt(ByRef sFinCode As String, ByRef dtblSysAmt As DataTable) As Boolean

        Dim prmCode As SqlParameter
        Dim prmFinCOACode As SqlParameter
        Dim prmSysAmt As SqlParameter
        Dim sStoreProc As String

        Try
            pf_SaveSysAmt = True

            ' Each row sends its Fin_COA_Code as it is, with no blank-to-zero step like the one in
            ' the mapping saver. SysAmt passes through IsDBNumberNull.
            sStoreProc = "Finproc_Trx_EditCOAMapping_SysAmtInsert"

            prmCode = New SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
            prmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmSysAmt = New SqlParameter("@SysAmt", SqlDbType.Decimal)

            With dtblSysAmt
                ' An empty table skips the loop and the method returns True.
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1

                        prmCode.Value = sFinCode
                        prmFinCOACode.Value = .Rows(iRow).Item("Fin_COA_Code")
                        prmSysAmt.Value = IsDBNumberNull(.Rows(iRow).Item("SysAmt"))

                        Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, prmCode, prmFinCOACode, prmSysAmt)

                    Next iRow
                End If

            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            pf_SaveSysAmt = False
        End Try


    End Function

    ''' <summary>
    ''' Inserts L4 amount rows through Finproc_Trx_EditCOAMapping_L4Insert. Only rows that carry
    ''' some data are sent.
    ''' </summary>
    Private Function gf_SaveL4(ByRef sFinCode As String, ByRef dtblL4 As DataTable) As Boolean

        Dim prmCode As SqlParameter
        Dim prmFinCOACode As SqlParameter
        Dim prmDraftL4Amt As SqlParameter
        Dim prmSysManAmt As SqlParameter
        Dim prmBoolean As SqlParameter
        Dim prmVariance As SqlParameter
        Dim sStoreProc As String

        Try
            gf_SaveL4 = True

            sStoreProc = "Finproc_Trx_EditCOAMapping_L4Insert"

            prmCode = New SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
            prmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            prmDraftL4Amt = New SqlParameter("@DraftL4Amt", SqlDbType.Decimal)
            prmSysManAmt = New SqlParameter("@SysManAmt", SqlDbType.Decimal)
            prmBoolean = New SqlParameter("@Edit", SqlDbType.Bit)
            prmVariance = New SqlParameter("@Variance", SqlDbType.Decimal)

            prmCode.Value = sFinCode

            With dtblL4
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1
                        ' A row is saved when either amount is nonzero, when Edit is True, or when
                        ' Variance is nonzero. For example, DraftL4Amt 0, SysManAmt 0, Edit False
                        ' and Variance 0 skips the row, while any single nonzero amount keeps it.
                        ' VB's Or evaluates all four tests.
                        If IsDBNumberNull(.Rows(iRow)("DraftL4Amt")) <> 0 _
                                                Or IsDBNumberNull(.Rows(iRow)("SysManAmt")) <> 0 _
                                                Or .Rows(iRow)("Edit") = True _
                                                Or IsDBNumberNull(.Rows(iRow)("Variance")) <> 0 Then

                            prmFinCOACode.Value = Trim(IsDBStrNull(.Rows(iRow)("Fin_COA_Code")))
                            prmDraftL4Amt.Value = IsDBNumberNull(.Rows(iRow)("DraftL4Amt"))
                            prmSysManAmt.Value = IsDBNumberNull(.Rows(iRow)("SysManAmt"))
                            ' Edit is sent exactly as the row holds it, into the Bit parameter.
                            prmBoolean.Value = .Rows(iRow)("Edit")
                            prmVariance.Value = IsDBNumberNull(.Rows(iRow)("Variance"))

                            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, prmCode, prmFinCOACode, prmDraftL4Amt, prmSysManAmt, prmBoolean, prmVariance)
                        End If

                    Next iRow
                End If

            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex)
            gf_SaveL4 = False
        End Try


    End Function

    ''' <summary>
    ''' Inserts one level-two note per row through Finproc_Trx_EditCOAMapping_NoteL2Insert. Each
    ''' note is trimmed and sent as NVarChar(255).
    ''' </summary>
    Private Function pf_SaveL2Note(ByRef sFinCode As String, ByRef dtblL2Note As DataTable) As Boolean

        Dim prmCode As SqlParameter
        Dim prmFinCOALevelTwo As SqlParameter
        Dim prmNote As SqlParameter
        Dim sStoreProc As String

        Try
            pf_SaveL2Note = True

            sStoreProc = "Finproc_Trx_EditCOAMapping_NoteL2Insert"

            prmCode = New SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
            prmFinCOALevelTwo = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            prmNote = New SqlParameter("@Note", SqlDbType.NVarChar, 255)

            With dtblL2Note
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1

                        prmCode.Value = sFinCode
                        prmFinCOALevelTwo.Value = .Rows(iRow).Item("Fin_COA_LevelTwo_Code")
                        prmNote.Value = Trim(IsDBStrNull(.Rows(iRow).Item("Note")))

                        Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, prmCode, prmFinCOALevelTwo, prmNote)

                    Next iRow
                End If

            End With

        Catch ex As Exception
            ' Unlike the savers above, this method does not pass the exception to gclsError. It
            ' only returns False, and the caller then rolls back.
            pf_SaveL2Note = False
        End Try
    End Function

    ''' <summary>
    ''' Works like pf_SaveL2Note but writes level-three notes, keyed by Fin_COA_LevelThree_Code,
    ''' through Finproc_Trx_EditCOAMapping_NoteL3Insert.
    ''' </summary>
    Private Function pf_SaveL3Note(ByRef sFinCode As String, ByRef dtblL3Note As DataTable) As Boolean

        Dim prmCode As SqlParameter
        Dim prmFinCOALevelThree As SqlParameter
        Dim prmNote As SqlParameter
        Dim sStoreProc As String

        Try
            pf_SaveL3Note = True

            sStoreProc = "Finproc_Trx_EditCOAMapping_NoteL3Insert"

            prmCode = New SqlParameter("@Fin_EditCOAMapping_Code", SqlDbType.Int)
            prmFinCOALevelThree = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            prmNote = New SqlParameter("@Note", SqlDbType.NVarChar, 255)

            With dtblL3Note
                If .Rows.Count > 0 Then
                    For iRow As Integer = 0 To .Rows.Count - 1

                        prmCode.Value = sFinCode
                        prmFinCOALevelThree.Value = .Rows(iRow).Item("Fin_COA_LevelThree_Code")
                        prmNote.Value = Trim(IsDBStrNull(.Rows(iRow).Item("Note")))

                        Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, prmCode, prmFinCOALevelThree, prmNote)

                    Next iRow
                End If

            End With

        Catch ex As Exception
            ' An exception here is not reported either. Returning False is the only signal that
            ' makes gf_SaveRecord roll back.
            pf_SaveL3Note = False
        End Try
    End Function

#End Region

End Class
