' Maintains OCI templates for the current group. It fills the summary grid, checks a template's
' code and description, saves the header with its lines, and loads and deletes a template. Grid
' setup and the loading of entity, lines and shareholding go to one clsOthersComprehensiveIncome
' instance, while the header table is read and written here. Reads, updates and deletes of the
' header table are filtered by the base class's GroupId. A save runs in one clsConnection
' transaction: an update first removes the lines through gf_DeleteRecord with bAll False, then
' rewrites the header and every line through pf_SaveDetail. gf_SaveRecord does not call
' gf_Validate itself.
Imports System.Data.SqlClient
Imports FMergeBusiness

''' <summary>
''' Form helper for OCI templates (Trx_OtherIncomeTemplate_Main and _Detail). It lists the group's
''' templates, checks the template code and description, and saves, loads and deletes a template.
''' The detail grid, its lookups and the line checks are those of clsOthersComprehensiveIncome.
''' </summary>
Public Class clsOtherComprehensiveIcomeTemplate
    Inherits clsData

    ''' <summary>
    ''' Both gf_IntializeForm and gf_RetrieveRecord delegate to this one instance, passing the same
    ''' form controls by reference.
    ''' </summary>
    Private pclsOthersComprehensiveIncome As New clsOthersComprehensiveIncome

#Region "Methods/Functions Overrides"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Methods/Functions"

    ''' <summary>
    ''' Builds the detail grid and the entity lookups as the OCI entry does, without its period,
    ''' so the local amount columns stay hidden, then lists this group's templates.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                               ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                               ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                               ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, _
                                               ByRef txtCode As DrateTix.FMerge_TextBox, _
                                               ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                               ByRef chkIsGroup As CheckBox) As Boolean
        Dim sSQL As String
        Dim DS As DataSet

        Try
            ' The first argument and the three after cboInvestingCo are passed as Nothing. This
            ' method fills dgvSummary and clears the percentage lookup and text boxes itself
            ' below.
            Call pclsOthersComprehensiveIncome.gf_IntializeForm(Nothing, dgDetailEntry, cboEntity, cboInvestingCo, Nothing, Nothing, Nothing, chkIsGroup)

            ' Left joins keep a template listed even when its entity, sub group or investing
            ' company has no match, and ISNULL shows such a gap as "-". A save stores 0 in
            ' whichever of SubGroupCode and EntityCode is not chosen, and a 0 that matches no
            ' entity also shows as "-". EntityCode joins M_Entity_Main, while SubGroupCode and
            ' InvestingEntity join M_Entity_Details.
            sSQL = "SELECT Fin_OtherIncome_Template_Code, OtherIncome_Template_Code, B.SubGroupCode, B.EntityCode, " & _
                   "       ISNULL(F.Description, '-') AS Sub, ISNULL(A.Description, '-') AS Entity, " & _
                   "       ISNULL(E.Description, '-') AS InvestingCompany, B.Description" & _
                   " FROM Trx_OtherIncomeTemplate_Main B WITH (NOLOCK) " & _
                   "     LEFT OUTER JOIN M_Entity_Main A WITH (NOLOCK) ON A.Fin_Entity_Main_Code = B.EntityCode " & _
                   "     LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON B.InvestingEntity = E.Fin_Entity_Main_Code " & _
                   "     LEFT OUTER JOIN M_Entity_Details F WITH (NOLOCK) ON B.SubGroupCode = F.Fin_Entity_Main_Code" & _
                   " WHERE B.GroupCode = @GroupCode ORDER BY OtherIncome_Template_Code"

            ' Only templates of the current GroupId are listed, ordered by template code.
            DS = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, sSQL, New SqlParameter("@GroupCode", GroupId))
            With dgvSummary.dgvData
                .DataSource = DS.Tables(0)
                .Refresh()
                ' Key columns are hidden but stay in the bound table, so their values remain
                ' readable from each row.
                .Columns("Fin_OtherIncome_Template_Code").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("OtherIncome_Template_Code").HeaderText = "Template Code"
                ' The width is taken from the header text set on the line above, so the order
                ' matters. "Template Code" has 13 characters, giving 117 pixels, whereas the raw
                ' name "OtherIncome_Template_Code" would give 225.
                .Columns("OtherIncome_Template_Code").Width = Len(.Columns("OtherIncome_Template_Code").HeaderText) * 9
                .Columns("Sub").HeaderText = "Sub Group"
                .Columns("InvestingCompany").HeaderText = "Investing Company"
                ' "Description" keeps its SQL name as the header, so the width is 11 × 28 = 308
                ' pixels.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 28
            End With

            ' The header fields are cleared after the lookups are built, so the form starts on a
            ' blank new template.
            cboPercentageOfShareholding.Text = ""
            txtCode.Text = ""
            txtDescription.Text = ""

            gf_IntializeForm = True

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_IntializeForm = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the template header: code and description not blank, no space in the code, and
    ''' neither used by another template of the group. sFinTemplateCode is "" or 0 for a new
    ''' template; an existing one is left out of the search so it keeps its own code.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                          ByRef txtCode As DrateTix.FMerge_TextBox, _
                                          ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                          ByRef sFinTemplateCode As String) As Boolean
        Try
            ' Each check below returns on its first failure, so at most one error marker is shown,
            ' and clearing removes the marker from an earlier attempt.
            ErrorProvider.Clear()

            ' Only this blank test trims. The space test below uses the raw text, so " ABC" passes
            ' here and then fails as a code with a space.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If

            If txtCode.Text.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            ' The group filter applies to both searches. For a new template the key parameter is
            ' still sent by pf_Exists but is not referenced in the SQL.
            Dim sWhere As String = " WHERE GroupCode = @GroupCode"
            ' When editing, for example key 42 with its own code "X", row 42 is excluded, so the
            ' template does not count as a duplicate of itself.
            If sFinTemplateCode <> "" And sFinTemplateCode <> "0" Then
                sWhere = sWhere & " AND Fin_OtherIncome_Template_Code <> @Fin_OtherIncome_Template_Code"
            End If

            ' The code is checked before the description, so when both are taken only the code
            ' error appears. The untrimmed text is compared.
            If pf_Exists("SELECT OtherIncome_Template_Code FROM Trx_OtherIncomeTemplate_Main WITH (NOLOCK)" & sWhere & _
                         " AND OtherIncome_Template_Code = @Value", sFinTemplateCode, txtCode.Text) Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidJournalTemplateCodeUsed"))
                Return False
            End If

            If pf_Exists("SELECT Description FROM Trx_OtherIncomeTemplate_Main WITH (NOLOCK)" & sWhere & _
                         " AND Description = @Value", sFinTemplateCode, txtDescription.Text) Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                Return False
            End If

            Return True

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Always sends all three parameters whichever query it is given, and reports True as soon as
    ''' the first table has any row.
    ''' </summary>
    Private Function pf_Exists(ByVal sSQL As String, ByVal sFinTemplateCode As String, ByVal sValue As String) As Boolean
        Dim DS As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, sSQL, _
                                New SqlParameter("@GroupCode", GroupId), _
                                New SqlParameter("@Fin_OtherIncome_Template_Code", clsExtended.IsDBNumberNull(sFinTemplateCode)), _
                                New SqlParameter("@Value", sValue))
        Return DS.Tables.Count > 0 AndAlso DS.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Saves the template header and its lines in one transaction. A new template ("" or 0) is
    ''' inserted; an existing one is updated and its lines written anew.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinTemplateCode As String, _
                                            ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                            ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                            ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                            ByRef txtCode As DrateTix.FMerge_TextBox, _
                                            ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                            ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, _
                                            ByRef chkIsGroup As CheckBox, _
                                            ByRef sFormName As String) As Boolean

        ' One parameter set serves both the insert procedure and the UPDATE text. The code
        ' parameter is limited to 20 characters.
        Dim prmFinCode As New SqlParameter("@Fin_OtherIncome_Template_Code", SqlDbType.Int)
        Dim prmCode As New SqlParameter("@OtherIncome_Template_Code", SqlDbType.NVarChar, 20)
        Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
        Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        Dim prmInvestingEntity As New SqlParameter("@InvestingEntity", SqlDbType.Int)
        Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar)
        Dim prmShareholdingPercentage As New SqlParameter("@ShareholdingPercentage", SqlDbType.NVarChar)
        Dim prmAggregateCode As New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
        Dim prmRemarks As New SqlParameter("@Remarks", SqlDbType.NVarChar)
        Dim prmLoginID As New SqlParameter("@LoginId", SqlDbType.Int)
        ' Holds the key for pf_SaveDetail in both paths: the insert procedure writes the new key
        ' into it as an output, and on update it is preset to the existing key. It is not sent to
        ' the UPDATE.
        Dim prmReturnCode As New SqlParameter("@Fin_OtherIncomeCodeReturn", SqlDbType.Int)
        ' The same rule as gf_Validate: "" or "0" means a new template.
        Dim blnNew As Boolean = (sFinTemplateCode = "" Or sFinTemplateCode = "0")
        Dim sMode As String
        Dim sRemarks As String = ""

        Try
            ' The transaction opens before the old lines are deleted, so any later failure and
            ' rollback brings the lines back.
            clsConnection.gf_BeginTrans()

            If blnNew Then
                sMode = "Insert"
                prmFinCode.Value = 0
                prmReturnCode.Direction = ParameterDirection.Output
                prmReturnCode.Value = 0
            Else
                sMode = "Update"
                ' pf_RetrieveTemplateCode returns "" when the row is missing or the read fails.
                ' For example, old "OCI01" and new "OCI02" give the remark: Template code has been
                ' change from "OCI01" to "OCI02".
                Dim sOldCode As String = pf_RetrieveTemplateCode(sFinTemplateCode)
                If sOldCode <> txtCode.Text Then
                    sRemarks = "Template code has been change from """ & sOldCode & """ to """ & txtCode.Text & """"
                End If
                prmFinCode.Value = sFinTemplateCode
                prmReturnCode.Value = sFinTemplateCode
                ' With bAll False only the lines are deleted and no second transaction starts. The
                ' header survives and is updated below, keeping its key.
                If Not gf_DeleteRecord(sFinTemplateCode, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            ' Exactly one of SubGroupCode and EntityCode receives the selected entity's
            ' Fin_Entity_Main_Code, and the other gets 0, depending on the group check box.
            If chkIsGroup.Checked = True Then
                prmSubGroupCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmEntityCode.Value = 0
            Else
                prmSubGroupCode.Value = 0
                prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If
            ' The investing company goes through clsExtended.IsDBNumberNull, unlike the entity
            ' value above.
            prmInvestingEntity.Value = clsExtended.IsDBNumberNull(cboInvestingCo.Text("Fin_Entity_Main_Code"))
            prmCode.Value = txtCode.Text
            prmGroupCode.Value = GroupId
            prmDescription.Value = txtDescription.Text
            ' The shareholding lookup text is stored as text on the header and again on every line
            ' in pf_SaveDetail.
            prmShareholdingPercentage.Value = cboPercentageOfShareholding.Text
            prmAggregateCode.Value = txtAggregate.Text
            prmRemarks.Value = txtRemarks.Text
            prmLoginID.Value = LoginId

            ' The audit entry is written before the header inside the same transaction, so a
            ' failed audit leaves nothing saved. sMode is Insert or Update, and the remark is
            ' non-empty only when the code changed.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", txtCode.Text, "", "", "", "", "", _
                                                   "", "", "", sRemarks, sMode, True, "") Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            If blnNew Then
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_OtherIncome_Template_MainInsert", _
                        prmFinCode, prmCode, prmGroupCode, prmSubGroupCode, prmEntityCode, prmInvestingEntity, prmDescription, _
                        prmShareholdingPercentage, prmAggregateCode, prmRemarks, prmLoginID, prmReturnCode)
            Else
                ' GroupCode appears only in the WHERE clause and is not in the SET list, so an
                ' update never moves a template to another group.
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.Text, _
                        "UPDATE Trx_OtherIncomeTemplate_Main SET OtherIncome_Template_Code = @OtherIncome_Template_Code, " & _
                        "SubGroupCode = @SubGroupCode, EntityCode = @EntityCode, InvestingEntity = @InvestingEntity, " & _
                        "Description = @Description, ShareholdingPercentage = @ShareholdingPercentage, AggregateCode = @AggregateCode, " & _
                        "Remarks = @Remarks, LoginId = @LoginId " & _
                        "WHERE GroupCode = @GroupCode AND Fin_OtherIncome_Template_Code = @Fin_OtherIncome_Template_Code", _
                        prmFinCode, prmCode, prmGroupCode, prmSubGroupCode, prmEntityCode, prmInvestingEntity, prmDescription, _
                        prmShareholdingPercentage, prmAggregateCode, prmRemarks, prmLoginID)
            End If

            ' The key comes from the insert's output or from the existing key. All lines are
            ' inserted while the save's transaction is still open.
            If pf_SaveDetail(prmReturnCode.Value, dgDetailEntry, cboPercentageOfShareholding) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' The commit comes only after the header, the audit entry and every line have
            ' succeeded.
            clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            ' This catches errors thrown by the calls above. pf_SaveDetail handles its own errors
            ' and returns False instead, which leads to the rollback on the False branch.
            clsConnection.gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the lines as the OCI entry does: a negative amount goes to credit, a positive one to
    ''' debit. A template has no rate, so it is stored as 1. Rows without a main transaction are
    ''' skipped.
    ''' </summary>
    Private Function pf_SaveDetail(ByVal sFinTemplateCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp) As Boolean
        Dim iLoop As Integer
        Dim dblAmount As Double
        Dim dblForex As Double

        Try
            With dgDetailEntry
                For iLoop = 0 To .Rows.Count - 1
                    ' CStr of an empty cell gives "", so rows with no main transaction in column
                    ' 0, such as the grid's blank new row, are skipped.
                    If CStr(.Rows(iLoop).Cells(0).Value) <> "" Then
                        ' The sign of the local amount in column 3 decides the side for both local
                        ' and forex values. Amount -250 with forex -50 gives Debit 0, Credit 250,
                        ' Forex_Debit 0 and Forex_Credit 50. Amount 100 with forex 20 gives Debit
                        ' 100 and Forex_Debit 20. A zero amount is not negative and goes to debit.
                        dblAmount = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(3).Value)
                        dblForex = clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(4).Value)

                        ' Each kept row is one procedure call. Column 1's Tag is the sub category
                        ' and column 2's Tag is the description, while columns 5 to 9 hold tax and
                        ' MI amounts.
                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_OtherIncome_Template_DetailsInsert", _
                            New SqlParameter("@Fin_OtherIncome_Template_Code", sFinTemplateCode), _
                            New SqlParameter("@Fin_OtherSubCategoryCode", .Rows(iLoop).Cells(1).Tag), _
                            New SqlParameter("@Fin_OtherDescriptionCode", clsExtended.IsDBNumberNothing(.Rows(iLoop).Cells(2).Tag)), _
                            New SqlParameter("@Debit", IIf(dblAmount < 0, 0, dblAmount)), _
                            New SqlParameter("@Credit", IIf(dblAmount < 0, -dblAmount, 0)), _
                            New SqlParameter("@Forex_Rate", 1), _
                            New SqlParameter("@Forex_Debit", IIf(dblAmount < 0, 0, dblForex)), _
                            New SqlParameter("@Forex_Credit", IIf(dblAmount < 0, -dblForex, 0)), _
                            New SqlParameter("@ShareholdingPercentage", cboPercentageOfShareholding.Text), _
                            New SqlParameter("@Forex_Tax", clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(5).Value)), _
                            New SqlParameter("@Local_Tax", clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(6).Value)), _
                            New SqlParameter("@Forex_SubGroup_MI", clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(7).Value)), _
                            New SqlParameter("@Local_SubGroup_MI", clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(8).Value)), _
                            New SqlParameter("@Forex_MI", clsExtended.IsDBNumberNull(.Rows(iLoop).Cells(9).Value)))
                    End If
                Next iLoop
            End With
            Return True

        Catch ex As Exception
            ' The error is reported here, and the False result makes gf_SaveRecord roll back.
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Used for the audit text on update and on delete. It swallows any error and returns "" as it
    ''' does for a missing row.
    ''' </summary>
    Private Function pf_RetrieveTemplateCode(ByRef sFinTemplateCode As String) As String
        Try
            Dim DS As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                    "SELECT OtherIncome_Template_Code FROM Trx_OtherIncomeTemplate_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = @GroupCode AND Fin_OtherIncome_Template_Code = @Fin_OtherIncome_Template_Code", _
                    New SqlParameter("@GroupCode", GroupId), _
                    New SqlParameter("@Fin_OtherIncome_Template_Code", clsExtended.IsDBNumberNull(sFinTemplateCode)))
            If DS.Tables.Count > 0 AndAlso DS.Tables(0).Rows.Count > 0 Then
                Return clsExtended.IsDBStrNull(DS.Tables(0).Rows(0).Item("OtherIncome_Template_Code"))
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' With bAll True the lines, an audit entry and the header go in a transaction of its own.
    ''' With False only the lines are removed, inside the save's transaction.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinTemplateCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Try
            ' Exit Function without an assigned value returns False. Only "" stops here, while "0"
            ' goes on to a delete that matches its key.
            If sFinTemplateCode = "" Then Exit Function

            ' The method opens and commits its own transaction only when deleting fully. With bAll
            ' False it relies on the caller's transaction.
            If bAll = True Then clsConnection.gf_BeginTrans()

            ' Lines are deleted by key alone, before the header, so no line is left pointing to a
            ' missing header.
            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.Text, _
                    "DELETE FROM Trx_OtherIncomeTemplate_Detail WHERE Fin_OtherIncome_Template_Code = @Fin_OtherIncome_Template_Code", _
                    New SqlParameter("@Fin_OtherIncome_Template_Code", sFinTemplateCode))

            If bAll = True Then
                ' The code for the audit entry is read before the header row is deleted below,
                ' because after that pf_RetrieveTemplateCode would return "".
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", pf_RetrieveTemplateCode(sFinTemplateCode), "", "", "", "", "", _
                                                       "", "", "", "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.Text, _
                        "DELETE FROM Trx_OtherIncomeTemplate_Main WHERE GroupCode = @GroupCode AND Fin_OtherIncome_Template_Code = @Fin_OtherIncome_Template_Code", _
                        New SqlParameter("@GroupCode", GroupId), _
                        New SqlParameter("@Fin_OtherIncome_Template_Code", sFinTemplateCode))

                clsConnection.gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception
            ' It rolls back only the transaction it opened. With bAll False the caller sees False
            ' and rolls back its own.
            If bAll = True Then clsConnection.gf_RollbackTrans()
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads one template by its key: its code and description here, the rest (entity or group,
    ''' investing company, aggregate, remarks, shareholding and lines) as the OCI entry loads a
    ''' template. Returns False when the template is not found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, _
                                                ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                                ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                                ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, _
                                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                                ByRef txtRemarks As DrateTix.FMerge_TextBox, _
                                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                                ByRef txtAggregate As DrateTix.FMerge_TextBox, _
                                                ByRef chkIsGroup As CheckBox) As Boolean
        Try
            ' The header is read first, so a key outside this group returns False before the
            ' helper fills any control.
            Dim DS As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                    "SELECT OtherIncome_Template_Code, Description FROM Trx_OtherIncomeTemplate_Main WITH (NOLOCK) " & _
                    "WHERE GroupCode = @GroupCode AND Fin_OtherIncome_Template_Code = @Fin_OtherIncome_Template_Code", _
                    New SqlParameter("@GroupCode", GroupId), _
                    New SqlParameter("@Fin_OtherIncome_Template_Code", clsExtended.IsDBNumberNull(sFinTemplateCode)))

            If DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0 Then Return False

            ' txtCode and txtDescription are not given to the helper. They are filled below from
            ' the row read above, and only after the helper succeeds.
            If Not pclsOthersComprehensiveIncome.gf_RetrieveRecord(sFinTemplateCode, cboInvestingCo, cboEntity, dgDetailEntry, Nothing, _
                                                                   txtAggregate, chkIsGroup, txtRemarks, cboPercentageOfShareholding) Then
                Return False
            End If

            txtCode.Text = clsExtended.IsDBStrNull(DS.Tables(0).Rows(0).Item("OtherIncome_Template_Code"))
            txtDescription.Text = clsExtended.IsDBStrNull(DS.Tables(0).Rows(0).Item("Description"))

            Return True

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Templates use the "OCITrans" rights of the OCI entry: True checks the save right, and False
    ''' checks the delete right.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("OCITrans", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("OCITrans", clsData.UserGroupId)
            End If

        Catch ex As Exception
            ' Any error is reported and denies the action by returning False.
            Call gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

#End Region

End Class
