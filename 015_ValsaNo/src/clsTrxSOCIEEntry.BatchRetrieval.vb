' Fills the entry form's grids and lookups from the database and answers its permission and
' existing-record checks, using the class's GroupId and UserGroupId as shared state.
' gf_RetrieveSOCIETrfBottom runs a stored procedure with typed parameters and writes the result
' rows into one grid. gf_RetrieveRecordBatch reads a template header to set two category lookups,
' then clears and refills four grids from the template's detail tables. The two validation
' functions ask the form-permission checks about the form key "SOCIETrans", and
' gf_ValidateBatchDuplicate finds a stored record for the chosen period and scope and passes its
' code to gf_DeleteRecord. Each method catches its own exceptions and hands them to
' gclsError.gf_ErrorHandler, with a message for the retrieval and duplicate paths but not for the
' permission checks.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class clsTrxSOCIEEntry : Inherits clsData


    ''' <summary>
    ''' Loads the transfer lines of the selected period into the lower grid. Any error is passed
    ''' to the error handler, and no line sets the return value, so callers always get False.
    ''' </summary>
    Public Function gf_RetrieveSOCIETrfBottom(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                                ByRef cboPeriod As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, _
                                                ByRef dgvTransferBottom As FMerge_DataGridViewEntry) As Boolean

        Try
            Dim sSQLPrc As String = "Movement_SOCIE_Transfer_BottomData"
            Dim dsSOCIE As New DataSet
            Dim spGroupId As SqlParameter
            Dim spSubGroup As SqlParameter
            Dim spEntity As SqlParameter
            Dim spPeriod As SqlParameter
            Dim spSOCIESubCategoryCode As SqlParameter
            Dim sErrorMsg As String = ""

            ' Every parameter is typed Int, so each lookup value has to convert to an integer.
            ' Otherwise assigning it or running the procedure throws, and the catch below reports
            ' that.
            spGroupId = New SqlParameter("@FinGroup", SqlDbType.Int)
            spSubGroup = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            spEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            spPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            spSOCIESubCategoryCode = New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)

            ' GroupId is class state, not a lookup value, so it must already hold the current
            ' group before this runs.
            spGroupId.Value = GroupId
            ' @SubGroupCode and @EntityCode both read the Fin_Entity_Main_Code column, one from
            ' the group lookup and one from the entity lookup.
            spSubGroup.Value = cboGroup.Text("Fin_Entity_Main_Code")
            spEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            spPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            spSOCIESubCategoryCode.Value = cboSubCategory.Text("Fin_SOCIE_SubCategoryCode")
            dsSOCIE = gf_ExecuteStoredProcedureDataSet( _
            CommandType.StoredProcedure, _
            sSQLPrc, _
            spGroupId, spSubGroup, _
             spEntity, spPeriod, spSOCIESubCategoryCode)

            ' The grid is cleared only after the procedure returns, so a failing call leaves the
            ' old rows in place, while a result with no table or no rows leaves the grid empty.
            dgvTransferBottom.Rows.Clear()

            With dsSOCIE

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows.Add(count) appends that many blank rows in one call, and the
                            ' loop fills them by index; because the grid was just cleared, grid
                            ' row i matches result row i.
                            dgvTransferBottom.Rows.Add(.Rows.Count)
                            For i As Integer = 0 To .Rows.Count - 1
                                dgvTransferBottom.Rows(i).Cells("SOCIEMain").Value = .Rows(i)("SOCIEMain")
                                ' Each descriptive cell shows text in Value and keeps the matching
                                ' code in Tag, so the grid carries both the label and its key.
                                dgvTransferBottom.Rows(i).Cells("SOCIEMain").Tag = .Rows(i)("Fin_SOCIE_Tranx_Main_Code")
                                dgvTransferBottom.Rows(i).Cells("SOCIESub").Value = .Rows(i)("SOCIESub")
                                dgvTransferBottom.Rows(i).Cells("SOCIESub").Tag = .Rows(i)("Fin_SOCIE_Tranx_Sub_Code")
                                dgvTransferBottom.Rows(i).Cells("DrCOA").Value = .Rows(i)("DrDesc")
                                dgvTransferBottom.Rows(i).Cells("DrCOA").Tag = .Rows(i)("Fin_DR_COA_Code")
                                dgvTransferBottom.Rows(i).Cells("CrCOA").Value = .Rows(i)("CrDesc")
                                dgvTransferBottom.Rows(i).Cells("CrCOA").Tag = .Rows(i)("Fin_CR_COA_Code")
                                ' Passing False as the digit count gives 0 decimal places, so the
                                ' cell holds display text: for example 1234.6 becomes "1,235"
                                ' where the culture groups thousands with commas.
                                dgvTransferBottom.Rows(i).Cells("Amount").Value = FormatNumber(.Rows(i)("Amount"), False)
                            Next
                        End If
                    End With

                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, blnShowMsg:=True)
        End Try

    End Function

    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try

            ' The True default is overwritten on both branches, so the result is whichever
            ' permission check runs.
            gf_ValidateUserSecurities = True

            ' blnIsSave picks the check: True asks whether the user group may save the
            ' "SOCIETrans" form, False whether it may delete it.
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("SOCIETrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("SOCIETrans", UserGroupId)
            End If

        Catch ex As Exception
            ' No message is shown, and the result becomes False, so a failure inside the check
            ' counts as no permission.
            gclsError.gf_ErrorHandler(ex, blnShowMsg:=False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try

            gf_ValidateBatchProcessUserSecurities = True
            ' Same pattern as gf_ValidateUserSecurities, but it asks for the process permission on
            ' the same form key; the True set just above is always replaced.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("SOCIETrans", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, blnShowMsg:=False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the template named by sFinTemplateCode. It sets the main and sub category lookups from
    ''' the template header, then fills the OCI, SOCIE transaction, PYAdj and transfer grids from
    ''' the detail tables. It returns False with no grid touched when the header query yields no
    ''' table or no row. It returns True once all four grids are refilled, and False after reporting
    ''' any exception with a message.
    ''' </summary>
    Public Function gf_RetrieveRecordBatch(ByRef sFinTemplateCode As String, ByRef cboMainCat As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp, _
                                           ByRef dgvOCITranx As FMerge_DataGridViewEntry, ByRef dgvSOCIETranx As FMerge_DataGridViewEntry, _
                                           ByRef dgvPYAdj As FMerge_DataGridViewEntry, ByRef dgvTransferTop As FMerge_DataGridViewEntry) As Boolean
        Try

            Dim i As Integer
            Dim dsSQL As DataSet
            Dim sSQL As String
            Dim sSOCIESubCode As String = ""
            Dim dr As DataRow
            Dim dtRow As DataGridViewRow

            sSOCIESubCode = "0"

            'masuk main category & sub category
            sSQL = "SELECT A.Fin_SOCIE_SubCategoryCode, Fin_SOCIE_MainCategoryCode " & _
                   "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            ' Single quotes in the template code are doubled so the value stays inside its SQL
            ' string literal; the four detail queries below do the same.
            dsSQL = gf_ExecuteDataset(sSQL)

            With dsSQL
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Only the first header row is used if the query returns more than
                            ' one.
                            With .Rows(0)

                                cboMainCat.ReturnID(IsDBStrNull(.Item("Fin_SOCIE_MainCategoryCode")), "Fin_SOCIE_MainCategoryCode")
                                cboSubCat.ReturnID(IsDBStrNull(.Item("Fin_SOCIE_SubCategoryCode")), "Fin_SOCIE_SubCategoryCode")
                                sSOCIESubCode = .Item("Fin_SOCIE_SubCategoryCode")

                            End With
                        Else
                            ' With no header row the method stops here, before any grid is
                            ' cleared, so the grids keep whatever they showed before.
                            Return False
                        End If
                    End With
                Else
                    ' A result with no table at all is treated the same way as an empty one.
                    Return False
                End If
            End With

            'masuk OCI Tranx
            sSQL = "SELECT C.Fin_OtherCategoryCode, C.Description AS OCIMain, B.Fin_OtherSubCategoryCode, B.Description AS OCISub, " & _
                            "Amount FROM Trx_SOCIE_Template_OCITranx A WITH (NOLOCK) " & _
                            "INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
                            "     A.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode " & _
                            "     INNER JOIN Trx_OtherCategory C WITH (NOLOCK) ON B.Fin_OtherCategoryCode = C.Fin_OtherCategoryCode " & _
                            "WHERE Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            ' The previous DataSet is disposed before the variable is reused, and the same step
            ' comes before each later query.
            dsSQL.Dispose()

            ' This query alone goes through gf_NewExecuteDataset; the other four use
            ' gf_ExecuteDataset.
            dsSQL = gf_NewExecuteDataset(sSQL)
            dgvOCITranx.Rows.Clear()

            With dsSQL

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Like the other three grids, this one is cleared above, so the
                            ' index-based fill starts from an empty grid.
                            dgvOCITranx.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dtRow = dgvOCITranx.Rows(i)
                                dtRow.Cells("OCIMain").Value = .Rows(i)("OCIMain")
                                dtRow.Cells("OCIMain").Tag = .Rows(i)("Fin_OtherCategoryCode")
                                dtRow.Cells("OCISub").Value = .Rows(i)("OCISub")
                                dtRow.Cells("OCISub").Tag = .Rows(i)("Fin_OtherSubCategoryCode")
                                ' OCISub and Amount get a white background and are unlocked, while
                                ' OCIMain keeps the grid's own style and ReadOnly setting.
                                dtRow.Cells("OCISub").Style.BackColor = Color.White
                                dtRow.Cells("OCISub").ReadOnly = False
                                ' Each line's Amount starts as the text "0" and is left editable,
                                ' as it is in the other three grids.
                                dtRow.Cells("Amount").Value = "0"
                                dtRow.Cells("Amount").Style.BackColor = Color.White
                                dtRow.Cells("Amount").ReadOnly = False
                                ' The Update cell is unlocked but given no value.
                                dtRow.Cells("Update").ReadOnly = False
                            Next

                        End If
                    End With

                End If
            End With

            'masuk Movement Of SOCIE Tranx
            sSQL = "SELECT ParameterID, D.Description AS Type, C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, " & _
                        "       B.Fin_SOCIE_Tranx_Sub_Code, B.Description AS SOCIETranxSub, Amount FROM Trx_SOCIE_Template_SOCIETranx A WITH (NOLOCK) " & _
                        "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                        "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                        "     INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                        "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON C.Fin_SOCIE_TranxType_Code = D.ParameterID " & _
                        "WHERE Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "' AND ParameterType = 'SOCIE_Tranx_Type'"

            dsSQL.Dispose()

            ' The inner joins return a template line only if its sub code, main code and type
            ' parameter all match. The ParameterType filter limits the type join to
            ' 'SOCIE_Tranx_Type' entries.
            dsSQL = gf_ExecuteDataset(sSQL)
            dgvSOCIETranx.Rows.Clear()
            With dsSQL

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            dgvSOCIETranx.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dtRow = dgvSOCIETranx.Rows(i)
                                ' Type shows the system parameter's description and keeps its
                                ' ParameterID in Tag, so the kind of each line travels with the
                                ' row.
                                dtRow.Cells("Type").Value = .Rows(i)("Type")
                                dtRow.Cells("Type").Tag = .Rows(i)("ParameterID")
                                dtRow.Cells("SOCIEMain").Value = .Rows(i)("SOCIETranxMain")
                                dtRow.Cells("SOCIEMain").Tag = .Rows(i)("Fin_SOCIE_Tranx_Main_Code")
                                dtRow.Cells("SOCIEMain").Style.BackColor = Color.White
                                dtRow.Cells("SOCIEMain").ReadOnly = False
                                dtRow.Cells("SOCIESub").Value = .Rows(i)("SOCIETranxSub")
                                dtRow.Cells("SOCIESub").Tag = .Rows(i)("Fin_SOCIE_Tranx_Sub_Code")
                                dtRow.Cells("SOCIESub").Style.BackColor = Color.White
                                dtRow.Cells("SOCIESub").ReadOnly = False
                                dtRow.Cells("Amount").Value = "0"
                                dtRow.Cells("Amount").Style.BackColor = Color.White
                                dtRow.Cells("Amount").ReadOnly = False
                            Next

                        End If
                    End With

                End If

            End With

            'PY Adjustment
            sSQL = "SELECT C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, B.Fin_SOCIE_Tranx_Sub_Code, " & _
                        "B.Description AS SOCIETranxSub, " & _
                        "       Amount, IncludeInBF, BFAmount FROM Trx_SOCIE_Template_PYAdj A WITH (NOLOCK) " & _
                        "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                        "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                        "     INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                        "WHERE Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsSQL.Dispose()

            dsSQL = gf_ExecuteDataset(sSQL)
            dgvPYAdj.Rows.Clear()
            With dsSQL

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            dgvPYAdj.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                ' dr holds the current result row so each cell below reads from
                                ' the same row.
                                dr = .Rows(i)
                                dtRow = dgvPYAdj.Rows(i)
                                dtRow.Cells("SOCIEMain").Value = dr("SOCIETranxMain")
                                dtRow.Cells("SOCIEMain").Tag = dr("Fin_SOCIE_Tranx_Main_Code")
                                dtRow.Cells("SOCIESub").Value = dr("SOCIETranxSub")
                                dtRow.Cells("SOCIESub").Tag = dr("Fin_SOCIE_Tranx_Sub_Code")
                                dtRow.Cells("SOCIESub").Style.BackColor = Color.White
                                dtRow.Cells("SOCIESub").ReadOnly = False
                                dtRow.Cells("Amount").Value = "0"
                                dtRow.Cells("Amount").Style.BackColor = Color.White
                                dtRow.Cells("Amount").ReadOnly = False
                                ' IncludeBF copies the template's IncludeInBF value, while
                                ' BFAmount gets "0" and keeps the grid's existing ReadOnly
                                ' setting.
                                dtRow.Cells("IncludeBF").Value = dr("IncludeInBF")
                                dtRow.Cells("IncludeBF").ReadOnly = False
                                dtRow.Cells("BFAmount").Value = "0"

                            Next

                        End If
                    End With

                End If

            End With

            'masuk Transfer
            sSQL = "SELECT C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, B.Fin_SOCIE_Tranx_Sub_Code, B.Description AS SOCIETranxSub, " & _
                        "       Fin_DR_COA_Code, D.Description AS DrCOA, Fin_CR_COA_Code, E.Description AS CrCOA, Amount FROM Trx_SOCIE_Template_Transfer A WITH (NOLOCK) " & _
                        "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                        "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                        "     INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                        "     INNER JOIN M_COA_LevelFour D WITH (NOLOCK) ON Fin_DR_COA_Code = D.Fin_COA_Code " & _
                        "     INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON Fin_CR_COA_Code = E.Fin_COA_Code " & _
                        "WHERE Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            dsSQL.Dispose()

            ' M_COA_LevelFour is joined twice, once per account code, to get separate debit and
            ' credit descriptions; a line whose debit or credit code has no level-four entry is
            ' left out.
            dsSQL = gf_ExecuteDataset(sSQL)

            dgvTransferTop.Rows.Clear()
            With dsSQL

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            dgvTransferTop.Rows.Add(.Rows.Count)

                            For i = 0 To .Rows.Count - 1
                                dr = .Rows(i)
                                dtRow = dgvTransferTop.Rows(i)
                                dtRow.Cells("SOCIEMain").Value = dr("SOCIETranxMain")
                                dtRow.Cells("SOCIEMain").Tag = dr("Fin_SOCIE_Tranx_Main_Code")
                                dtRow.Cells("SOCIESub").Value = dr("SOCIETranxSub")
                                dtRow.Cells("SOCIESub").Tag = dr("Fin_SOCIE_Tranx_Sub_Code")
                                dtRow.Cells("SOCIESub").Style.BackColor = Color.White
                                dtRow.Cells("SOCIESub").ReadOnly = False
                                ' The debit and credit cells keep the account description in Value
                                ' and the account code in Tag, and both are made editable.
                                dtRow.Cells("DrCOA").Value = dr("DrCOA")
                                dtRow.Cells("DrCOA").Tag = dr("Fin_DR_COA_Code")
                                dtRow.Cells("DrCOA").Style.BackColor = Color.White
                                dtRow.Cells("DrCOA").ReadOnly = False
                                dtRow.Cells("CrCOA").Value = dr("CrCOA")
                                dtRow.Cells("CrCOA").Tag = dr("Fin_CR_COA_Code")
                                dtRow.Cells("CrCOA").Style.BackColor = Color.White
                                dtRow.Cells("CrCOA").ReadOnly = False
                                dtRow.Cells("Amount").Value = "0"
                                dtRow.Cells("Amount").Style.BackColor = Color.White
                                dtRow.Cells("Amount").ReadOnly = False
                            Next

                        End If
                    End With

                End If

            End With

            ' Reached only when the header row existed. A detail query with no rows leaves its
            ' grid cleared but still counts as success.
            gf_RetrieveRecordBatch = True

        Catch ex As Exception
            ' Any exception, including a column missing from a result, is reported and yields
            ' False; grids already refilled before the failure keep their new rows.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecordBatch = False
        End Try

    End Function

    ''' <summary>
    ''' Looks up a record in Trx_SOCIE_Main for the chosen period and subcategory and either the
    ''' group or the entity, then passes its code to gf_DeleteRecord along with True and sFormName.
    ''' It returns False on every path: after that call, and also after a reported exception, since
    ''' nothing else sets the result.
    ''' </summary>
    Public Function gf_ValidateBatchDuplicate(ByRef cboPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                              ByRef cboMainCat As FMerge_LookUp, _
                                             ByRef cboSubCat As FMerge_LookUp, ByRef sFormName As String) As Boolean

        'return kalo ga bisa proses

        Try
            Dim sFinSOCIECode As String = ""
            Dim dSQL As DataSet
            Dim sSQL As String
            Dim dt As DataTable

            ' A non-empty group lookup selects the group scope: SubGroupCode must equal the
            ' group's code and EntityCode must be NULL or 0. Otherwise SubGroupCode must be NULL
            ' or 0 and EntityCode must equal the entity's code. For example, with group code 7
            ' chosen, a row with SubGroupCode 7 and EntityCode NULL matches, but one with
            ' EntityCode 12 does not.
            If cboGroup.Text <> "" Then
                sSQL = "SELECT Fin_SOCIE_Code FROM Trx_SOCIE_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                        "ISNULL(SubGroupCode,0) = ISNULL(" & cboGroup.Text("Fin_Entity_Main_Code") & ",0) AND " & _
                        "ISNULL(EntityCode,0) = ISNULL(" & 0 & ",0) AND " & _
                        "Fin_SOCIE_SubCategoryCode = '" & cboSubCat.Text("Fin_SOCIE_SubCategoryCode") & "' AND " & _
                        "Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"


            Else
                sSQL = "SELECT Fin_SOCIE_Code FROM Trx_SOCIE_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                        "ISNULL(SubGroupCode,0) = ISNULL(" & 0 & ",0) AND " & _
                        "ISNULL(EntityCode,0) = ISNULL(" & cboEntity.Text("Fin_Entity_Main_Code") & ",0) AND " & _
                        "Fin_SOCIE_SubCategoryCode = '" & cboSubCat.Text("Fin_SOCIE_SubCategoryCode") & "' AND " & _
                        "Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"

            End If

            dSQL = gf_ExecuteDataset(sSQL)
            ' Only the first table is read; if the query returns no table, Tables(0) throws and
            ' the handler reports it.
            dt = dSQL.Tables(0)
            ' Only the first matching code is kept. With no match, sFinSOCIECode keeps its initial
            ' value and is still passed on below.
            If dt.Rows.Count > 0 Then sFinSOCIECode = dt.Rows(0)("Fin_SOCIE_Code")
            dt = Nothing

            ' The call is made whether or not a row was found, using the code from the lookup
            ' above and the caller's form name.
            gf_DeleteRecord(sFinSOCIECode, True, sFormName)

            Return False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, blnShowMsg:=True)
        End Try

    End Function

End Class
