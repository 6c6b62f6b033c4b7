''' <summary>
''' Drives a wizard step that lets the user pick OCI journal records for a group entity and period
''' and process them through a stored procedure. The form first calls the two gf_IntializeForm
''' overloads to configure its lookups. gf_WizardOCIDataInitialize then runs a stored procedure and
''' rebuilds the journal grid, adding a tickable Select column and an NCI percentage lookup column
''' whose choices gf_NewDgvLookupColumn supplies on click. Before saving, the two gf_ValidateRecords
''' overloads check the ticks, the percentages and whether matching OCI records already exist.
''' gf_SaveOCIRecords then writes an audit entry and runs the processing procedure inside one
''' transaction. The grid column names Select, Fin_OtherIncomeCode, InvestingEntityCode and
''' NCIPercentage are the shared contract between the grid builder and the validation, save and
''' report methods.
''' </summary>
Public Class clsWOCISubgroup
    ''' <summary>
    ''' Set by the first gf_IntializeForm overload from clsData.TransactionYearType and shown in the
    ''' period label; no other method here reads it.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Report helper created with the instance; gf_ProcessReport passes it the report container and
    ''' data set and shows the form it returns.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView

    ''' <summary>
    ''' Configures the entity, period and shareholding lookups for the form. The lookups only
    ''' receive connection, query, filter, order and return-column settings here; the queries
    ''' themselves run inside the lookup controls when they load.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                           ByRef lblPeriod As Windows.Forms.Label, ByRef cboShareholding As DrateTix.FMerge_LookUp) As Boolean
        Try
            'Load Combobox for the Page when it is 0 and the modecboStatus.Text
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType
            With cboEntity
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description" & _
                            " FROM M_Entity_Main WITH (NOLOCK)  INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                            "M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only group-level entities (IsGroup True) of the current group are offered; the
                ' description is what the lookup displays, and later methods read the selected
                ' row's Fin_Entity_Main_Code column.
                .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                "IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With
            ' The period lookup is filled by the shared helper with an empty second argument;
            ' later methods read its Fin_Period_Code column.
            FMergeBusiness.clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType

            With cboShareholding
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='EntityProfileShareholding'"
                .ReturnValue = "Description"
                ' gf_WizardOCIDataInitialize later reads the ParameterID column of the selected
                ' shareholding row for its @Shareholding parameter.
                .ReturnID("1000", "ParameterID")
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Configures the investing-company lookup from the entity currently chosen in cboEntity, so it
    ''' must run after an entity is selected; the chosen entity is filtered out, so it does not
    ''' appear in its own investing-company list.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboInvestingCo As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strEntityCode As String

            ' Read once and embedded into the filter text, so changing the entity afterwards needs
            ' another call to refresh this list.
            strEntityCode = cboEntity.Text("Fin_Entity_Main_Code")

            'Load Combobox for the Page when it is 0 and the modecboStatus.Text
            With cboInvestingCo
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description FROM M_Entity_Main A WITH (NOLOCK) " & _
                             "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                             "     B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code"
                ' Same group-level filter as the entity lookup, plus exclusion of the chosen
                ' entity's code, quoted as text.
                .WhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                "IsGroup='True' AND " & _
                                "      B.Fin_Entity_Main_Code <> '" & strEntityCode & "'"
                .OrderBy = "ORDER BY B.Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Loads the journal grid for the selected entity, period, shareholding and single-layer flag.
    ''' The parameters are typed for the stored procedure, the returned data set is handed to the
    ''' private overload that rebuilds the grid, and False comes back when either the call or the
    ''' grid build fails.
    ''' </summary>
    Public Function gf_WizardOCIDataInitialize(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                    ByRef cboShareholding As DrateTix.FMerge_LookUp, _
                                                    ByRef chkSingleLayer As CheckBox, _
                                                    Optional ByRef sFilter As String = "") As Boolean
        Dim lDataSet As DataSet
        Dim p_GroupCode As SqlClient.SqlParameter
        Dim p_SubGroupCode As SqlClient.SqlParameter
        Dim p_FinPeriodCode As SqlClient.SqlParameter
        Dim p_Shareholding As SqlClient.SqlParameter
        Dim p_InvestingEntityCode As SqlClient.SqlParameter
        Dim p_IsSingleLayer As SqlClient.SqlParameter

        Try
            gf_WizardOCIDataInitialize = True
            lDataSet = New DataSet

            p_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            p_SubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            p_FinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            p_Shareholding = New SqlClient.SqlParameter("@Shareholding", SqlDbType.Int)
            ' sFilter fills this parameter; it defaults to an empty string, so callers that pass
            ' nothing send an empty investing-entity code.
            p_InvestingEntityCode = New SqlClient.SqlParameter("@InvestingEntityCode", SqlDbType.NVarChar, 50)
            p_IsSingleLayer = New SqlClient.SqlParameter("@SingleLayer", SqlDbType.Bit)

            p_GroupCode.Value = FMergeBusiness.clsData.GroupId
            ' Each combo is read by its key column name, so the lookups must already be configured
            ' with those columns in their queries.
            p_SubGroupCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            p_FinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            p_Shareholding.Value = cboShareholding.Text("ParameterID")
            p_InvestingEntityCode.Value = sFilter
            ' The checkbox state is sent as the bit flag, True when checked.
            p_IsSingleLayer.Value = chkSingleLayer.Checked

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_OCISubgroupDGVInitialize", _
                       p_GroupCode, p_SubGroupCode, p_FinPeriodCode, p_Shareholding, p_InvestingEntityCode, p_IsSingleLayer)

            ' Overload resolution picks the private (grid, DataSet) version here, which clears and
            ' rebuilds the grid from the first returned table.
            If gf_WizardOCIDataInitialize(dgvJournal, lDataSet) = False Then
                gf_WizardOCIDataInitialize = False
                Exit Function
            End If


        Catch ex As Exception
            ' Errors go to gclsError.gf_ErrorHandler with True, and the caller sees False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_WizardOCIDataInitialize = False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the grid's columns from scratch and copies the first table of lDataSet into it by
    ''' column name. The insert order below yields this final layout: 0 Fin_OtherIncomeCode, 1
    ''' OtherIncomeNo, 2 EntityID, 3 Entity, 4 InvestingEntityCode, 5 InvestingEntity, 6
    ''' NCIPercentage, 7 DataType, 8 Select, 9 ShareHoldingPercentage. gf_NewDgvLookupColumn relies
    ''' on index 6 being the NCI lookup column.
    ''' </summary>
    Private Function gf_WizardOCIDataInitialize(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, _
                                                    ByRef lDataSet As DataSet) As Boolean
        Dim NewCheckBoxColumn As DataGridViewCheckBoxColumn
        Dim iLoop As Integer

        Try
            gf_WizardOCIDataInitialize = True

            'Initialize New Column - Checkbox
            NewCheckBoxColumn = New DataGridViewCheckBoxColumn

            ' Select is the only editable column besides the lookup; with ThreeState False a
            ' touched cell holds True or False, and the other methods find ticked rows by this
            ' name.
            With NewCheckBoxColumn
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
                .Width = 60
            End With


            With dgvJournal
                'Clear the rows and column
                .Rows.Clear()
                ' Column clearing sits in its own Try so that an exception here does not skip the
                ' column inserts below.
                Try
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                'Initialize the TextBox Column
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_OtherIncomeCode"
                .Columns(0).Name = "Fin_OtherIncomeCode"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "OCI Journal No"
                .Columns(1).Name = "OtherIncomeNo"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "EntityID"
                .Columns(2).Name = "EntityID"
                .Columns(2).ReadOnly = True
                .Columns(2).Visible = False

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "Group/Entity"
                .Columns(3).Name = "Entity"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "InvestingEntityCode"
                .Columns(4).Name = "InvestingEntityCode"
                .Columns(4).ReadOnly = True
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Holding Company Grp"
                .Columns(5).Name = "InvestingEntity"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "ShareHoldingPercentage"
                .Columns(6).Name = "ShareHoldingPercentage"
                .Columns(6).ReadOnly = True
                .Columns(6).Visible = False

                ' Inserting at 6 again pushes ShareHoldingPercentage to 7, so this lookup column
                ' takes index 6. The later inserts at 7 and 8 push ShareHoldingPercentage further,
                ' ending at 9. The Tag names the key column the lookup query returns,
                ' Fin_Percentage_Code, which gf_DgvLookupColumn passes to AddLookupData.
                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "NCI % of Shareholding"
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).Tag = "Fin_Percentage_Code"
                .Columns(6).Name = "NCIPercentage"

                ' Inserted at 7, ahead of ShareHoldingPercentage, which moves to 8.
                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                .Columns(7).HeaderText = "DataType"
                .Columns(7).Name = "DataType"
                .Columns(7).ReadOnly = True
                .Columns(7).Visible = False

                ' Select lands at index 8 and ShareHoldingPercentage moves to 9, the last column.
                .Columns.Insert(8, NewCheckBoxColumn)

                .Columns("OtherIncomeNo").Width = 100
                .Columns("Entity").Width = 160
                .Columns("InvestingEntity").Width = 160
                .Columns("NCIPercentage").Width = 120
                ' Index 8 here is the Select checkbox column once all the inserts above have run.
                .Columns(8).Width = 60
                .RowHeadersVisible = False
            End With


            With lDataSet

                ' Only Tables(0) is read; with no table or no rows the grid keeps its new columns
                ' but has no rows.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows are added in one call and then filled by index, so grid row i
                            ' matches data row i.
                            dgvJournal.Rows.Clear()
                            dgvJournal.Rows.Add(.Rows.Count)

                            For iLoop = 0 To .Rows.Count - 1
                                ' Each data column named in this loop must exist in the
                                ' procedure's result; DataRow.Item throws for a missing name,
                                ' which is reported in the Catch and makes the function return
                                ' False.
                                dgvJournal.Rows(iLoop).Cells("Fin_OtherIncomeCode").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("Fin_OtherIncomeCode"))
                                dgvJournal.Rows(iLoop).Cells("OtherIncomeNo").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("OtherIncomeNo"))
                                dgvJournal.Rows(iLoop).Cells("EntityID").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("EntityID"))
                                dgvJournal.Rows(iLoop).Cells("Entity").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("Entity"))
                                dgvJournal.Rows(iLoop).Cells("InvestingEntityCode").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("InvestingEntityCode"))
                                dgvJournal.Rows(iLoop).Cells("InvestingEntity").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("InvestingEntity"))
                                dgvJournal.Rows(iLoop).Cells("ShareHoldingPercentage").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("ShareHoldingPercentage"))
                                dgvJournal.Rows(iLoop).Cells("NCIPercentage").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("NCIPercentage"))
                                ' The NCI cell also carries the row's investing-entity code in its
                                ' Tag, alongside the visible InvestingEntityCode column.
                                dgvJournal.Rows(iLoop).Cells("NCIPercentage").Tag = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("InvestingEntityCode"))
                                dgvJournal.Rows(iLoop).Cells("DataType").Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iLoop).Item("DataType"))

                            Next
                        End If
                    End With
                End If
            End With

            dgvJournal.DefaultCellStyle.WrapMode = DataGridViewTriState.True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_WizardOCIDataInitialize = False
        End Try
    End Function

    ''' <summary>
    ''' Configures the NCI percentage lookup for the clicked cell. Only column 6, the NCIPercentage
    ''' lookup column built by the grid initializer, is handled; any other column does nothing. The
    ''' query depends on the clicked row's InvestingEntityCode, so each click rebuilds the lookup
    ''' data for that row.
    ''' </summary>
    Sub gf_DgvLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                           ByRef ClickColumn As Integer, ByRef ClickRow As Integer)

        Dim strStrQuerry As String
        Dim strWhereClause As String
        Dim strReturnValue As String

        Try
            'Assign the DataColumn, the Querry and Display Value
            strWhereClause = ""
            Select Case ClickColumn
                Case 6
                    ' A non-zero investing-entity code offers three choices built from that
                    ' entity's immediate, intermediate and ultimate holdings; a zero code falls to
                    ' the Else branch.
                    If dgDetailEntry.Rows(ClickRow).Cells("InvestingEntityCode").Value <> 0 Then
                        ' Each holding h above zero becomes (1 - h/100) * 100, so a decimal
                        ' holding of 60 gives 40; a null or zero holding stays 0. The three
                        ' selects are joined with UNION ALL, so equal percentages appear as
                        ' separate entries, all keyed by the same entity code as
                        ' Fin_Percentage_Code.
                        strStrQuerry = "WITH Share(Fin_Percentage_Code, Percentage) AS " & _
                                        "    ( " & _
                                        "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN " & _
                                        "               (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 " & _
                                        "               ELSE ISNULL(ImmediateHolding, 0) END " & _
                                        "         FROM M_Entity_Main WITH (NOLOCK) " & _
                                        "        WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                        "              Fin_Entity_Main_Code = '" & dgDetailEntry.Rows(ClickRow).Cells("InvestingEntityCode").Value & "' " & _
                                        "        UNION ALL " & _
                                        "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(IntermediateHolding, 0) > 0 THEN " & _
                                        "               (1-(ISNULL(IntermediateHolding, 0) / 100)) * 100 " & _
                                        "               ELSE ISNULL(IntermediateHolding, 0) END " & _
                                        "        FROM M_Entity_Main WITH (NOLOCK) " & _
                                        "        WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                        "              Fin_Entity_Main_Code = '" & dgDetailEntry.Rows(ClickRow).Cells("InvestingEntityCode").Value & "' " & _
                                        "        UNION ALL " & _
                                        "        SELECT Fin_Entity_Main_Code, CASE WHEN ISNULL(UltimateHolding, 0) > 0 THEN " & _
                                        "               (1-(ISNULL(UltimateHolding, 0) / 100)) * 100 " & _
                                        "               ELSE ISNULL(UltimateHolding, 0) END " & _
                                        "        FROM M_Entity_Main WITH (NOLOCK) " & _
                                        "        WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                        "              Fin_Entity_Main_Code = '" & dgDetailEntry.Rows(ClickRow).Cells("InvestingEntityCode").Value & "' " & _
                                        "    ) " & _
                                        "SELECT Fin_Percentage_Code, Percentage FROM Share"
                        ' The group and entity filters are already inside the query text, so the
                        ' where clause stays empty.
                        strWhereClause = ""
                        strReturnValue = "Percentage"

                    Else
                        ' With no investing entity, only the immediate-holding formula is used,
                        ' and the where clause below limits it to entity code 0 in the current
                        ' group.
                        strStrQuerry = "SELECT Fin_Entity_Main_Code as Fin_Percentage_Code," & _
                                        "CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN " & _
                                        "       (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 " & _
                                        "ELSE ISNULL(ImmediateHolding, 0) END AS Percentage" & _
                                        " FROM M_Entity_Main" & " WITH (NOLOCK) "
                        strWhereClause = "WHERE Group_Code = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                        "Fin_Entity_Main_Code = 0"
                        ' Percentage is the displayed value; the lookup is then attached under the
                        ' column's Tag, Fin_Percentage_Code, using the connection, query and where
                        ' clause chosen above.
                        strReturnValue = "Percentage"
                    End If

                    'Function to Add Lookup Table to the Column 
                    dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(ClickColumn).Tag), FMergeBusiness.clsConnection.strConnection, strStrQuerry, strWhereClause, strReturnValue, "", "", "", False)

            End Select

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Entry point for grid cell clicks. Column 6 delegates to gf_DgvLookupColumn to build the NCI
    ''' lookup, and any other column just clears the clicked cell's error text. Exceptions are
    ''' discarded, so a bad row or column index changes nothing.
    ''' </summary>
    Public Sub gf_NewDgvLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
        Try
            Select Case iClickColumn
                Case 6
                    gf_DgvLookupColumn(dgDetailEntry, iClickColumn, iClickRow)
                Case Else
                    dgDetailEntry.Rows(iClickRow).Cells(iClickColumn).ErrorText = ""
            End Select

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Checks the ticked rows before saving. At least one row must be ticked. When
    ''' blnCheckNCIPercentage is True, each ticked row's NCI percentage must also lie between 0 and
    ''' 100 and match that of every other ticked row with the same investing entity. Checking stops
    ''' at the first ticked row that fails; it gets cell error text plus a grid-level message, and
    ''' the function returns False.
    ''' </summary>
    Public Function gf_ValidateRecords(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, ByRef ErrorProvider As ErrorProvider, ByRef blnCheckNCIPercentage As Boolean) As Boolean
        Dim iLoop, iLoop1, iCount As Integer
        Dim blnCheckRow As Boolean
        Dim dtNCIPercentage As DataTable
        Dim drNCIPercentage As DataRow()
        Dim drRow As DataRow

        Try
            'Clear error Provider
            ErrorProvider.Clear()
            iCount = 0
            gf_ValidateRecords = True

            'Check for the OtherIncome record is been click or not ?
            With dgJournal
                For iLoop = 0 To .Rows.Count - 1
                    ' Cells never touched hold Nothing, so they are skipped before the comparison
                    ' with True.
                    If Not .Rows(iLoop).Cells("Select").Value = Nothing Then
                        If .Rows(iLoop).Cells("Select").Value = True Then iCount += 1
                    End If
                Next
            End With

            ' With no ticked row, the grid error is set and the percentage checks are never
            ' reached.
            If iCount = 0 Then
                ErrorProvider.SetError(dgJournal, _
                      FMergeBusiness.clsError.resourcesError.GetString("NoOCIRecord"))
                gf_ValidateRecords = False
                Exit Function
            End If
            ' The counter is reused below to count failed rows.
            iCount = 0

            'Validation to not allow user to enter more than 100 percent of share holding.
            'This validation is not integrated with the grid level as it is more than 1 record
            'that need to be check.

            If blnCheckNCIPercentage Then

                'Initialize DataTable
                dtNCIPercentage = New DataTable
                ' Keeps one row per investing entity, holding the first formatted NCI percentage
                ' seen for it, so conflicting values across ticked rows can be detected.
                With dtNCIPercentage
                    .Columns.Add("InvestingEntityCode", GetType(String))
                    .Columns.Add("NCIPercentage", GetType(String))
                End With

                With dgJournal
                    ' Error text is cleared only as each row is reached, so rows after an early
                    ' exit keep any error text from an earlier validation.
                    For iLoop = 0 To .Rows.Count - 1
                        .Rows(iLoop).Cells("InvestingEntity").ErrorText = ""
                        .Rows(iLoop).Cells("NCIPercentage").ErrorText = ""

                        ' Unticked rows are neither range-checked nor compared.
                        If .Rows(iLoop).Cells("Select").Value = True Then
                            blnCheckRow = True

                            ' Values below 0 fail here and values above 100 fail in the next
                            ' check, so 0 and 100 themselves pass.
                            If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("NCIPercentage").Value) < 0 Then
                                .Rows(iLoop).Cells("NCIPercentage").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidPercentage")
                                iCount += 1
                                blnCheckRow = False
                            End If

                            If blnCheckRow = True Then
                                If FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("NCIPercentage").Value) > 100 Then
                                    .Rows(iLoop).Cells("NCIPercentage").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InvalidPercentage")
                                    iCount += 1
                                    blnCheckRow = False
                                End If
                            End If

                            If blnCheckRow = True Then

                                ' The code is quoted into a DataTable.Select filter to find an
                                ' earlier ticked row for the same investing entity.
                                drNCIPercentage = dtNCIPercentage.Select("InvestingEntityCode = '" & .Rows(iLoop).Cells("InvestingEntityCode").Value & "'")
                                If drNCIPercentage.Length = 0 Then
                                    drRow = dtNCIPercentage.NewRow
                                    drRow("InvestingEntityCode") = .Rows(iLoop).Cells("InvestingEntityCode").Value
                                    ' Stored in number-box format, so later rows are compared as
                                    ' formatted text rather than as raw cell values.
                                    drRow("NCIPercentage") = DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("NCIPercentage").Value))

                                    dtNCIPercentage.Rows.Add(drRow)

                                Else
                                    ' A different formatted percentage for an entity already seen
                                    ' is a conflict. Example: ticked rows 0 and 2 both have
                                    ' investing entity 5, with 20 and 30; at row 2 the stored 20
                                    ' differs, so the inner loop marks every ticked row from 0 to
                                    ' 2 belonging to entity 5, here rows 0 and 2.
                                    If drNCIPercentage(0).Item("NCIPercentage") <> DrateTix.clsExtend.gf_NumBoxFormatNumber(FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(iLoop).Cells("NCIPercentage").Value)) Then
                                        ' Only rows up to the current one are marked, because
                                        ' checking stops at this row.
                                        For iLoop1 = 0 To iLoop
                                            If .Rows(iLoop1).Cells("Select").Value = True Then
                                                If .Rows(iLoop1).Cells("InvestingEntityCode").Value = .Rows(iLoop).Cells("InvestingEntityCode").Value Then
                                                    .Rows(iLoop1).Cells("InvestingEntity").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InconsistentNCIPercentage")
                                                    .Rows(iLoop1).Cells("NCIPercentage").ErrorText = FMergeBusiness.clsError.resourcesError.GetString("InconsistentNCIPercentage")
                                                End If
                                            End If
                                        Next

                                        iCount += 1
                                        blnCheckRow = False
                                    End If
                                End If
                            End If

                            ' This check sits inside the loop, so the first failing ticked row
                            ' ends validation with the general fix-errors message.
                            If iCount > 0 Then
                                ErrorProvider.SetError(dgJournal, _
                                      FMergeBusiness.clsError.resourcesError.GetString("ErrFixErrToCont"))
                                gf_ValidateRecords = False
                                Exit Function
                            End If
                        End If
                    Next

                End With

            End If

        Catch ex As Exception
            ' Any exception returns False and shows no message.
            gf_ValidateRecords = False
        End Try
    End Function

    ''' <summary>
    ''' Warns when earlier OCI records already exist for a ticked row. For each ticked row it
    ''' queries for records with the same group, period, investing entity (the selected cboEntity),
    ''' aggregate code and subgroup (the row's InvestingEntityCode), with entity code 0. If any row
    ''' matches, the user is asked to confirm, and Cancel makes the function return False; OK, or no
    ''' match at all, returns True.
    ''' </summary>
    Public Function gf_ValidateRecords(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, _
                                       ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim iLoop, iCount As Integer
        Dim strStrQuerry As String
        Dim dsOCI As DataSet
        Dim dgrResult As DialogResult
        Dim strAggregateCode As String

        Try
            iCount = 0
            gf_ValidateRecords = True

            'Validate the OtherIncome Code have the Journal Entry in the same period.

            strAggregateCode = txtAggregateCode2.Text.Trim
            ' Single quotes are doubled because the aggregate code is embedded as a SQL string
            ' literal below; for example A'1 becomes A''1.
            strAggregateCode = strAggregateCode.Replace("'", "''")

            strStrQuerry = ""
            dsOCI = New DataSet
            With dgJournal
                For iLoop = 0 To .Rows.Count - 1
                    ' Only ticked rows are queried, one round trip each.
                    If .Rows(iLoop).Cells("Select").Value = True Then
                        strStrQuerry = "SELECT * FROM Trx_OtherIncome_Main A WITH (NOLOCK) " & _
                                        "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                        "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " & _
                                        "      InvestingEntity = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                                        "      OCI_Type = 'OCI' AND AggregateCode = '" & strAggregateCode & "' AND " & _
                                        "      SubGroupCode = '" & .Rows(iLoop).Cells("InvestingEntityCode").Value & "' AND " & _
                                        "      EntityCode = 0 "

                        dsOCI = FMergeBusiness.clsConnection.gf_ExecuteDataset(strStrQuerry)

                        With dsOCI
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    ' iCount counts ticked rows that have existing records, not
                                    ' the records themselves; any positive count triggers one
                                    ' prompt.
                                    If .Rows.Count > 0 Then
                                        iCount += 1
                                    End If
                                End With
                            End If
                        End With
                    End If
                Next
            End With

            If iCount > 0 Then
                ' A single OK/Cancel prompt covers all matching rows; OK keeps the True result.
                dgrResult = gclsError.gf_ErrorHandler("ReversePrevOCI", MessageBoxButtons.OKCancel, MessageBoxIcon.Information, False)
                If dgrResult = Windows.Forms.DialogResult.Cancel Then
                    gf_ValidateRecords = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Exceptions return False without a message.
            gf_ValidateRecords = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the ticked journals by running the processing procedure. The code|percentage list is
    ''' built first; then a transaction is opened, an audit entry is written and the procedure runs.
    ''' The transaction is committed only after both succeed. It is rolled back on a failed audit
    ''' insert or any exception, and False is returned.
    ''' </summary>
    Public Function gf_SaveOCIRecords(ByRef dgvJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef sFormName As String, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox) As Boolean
        Dim p_GroupCode As SqlClient.SqlParameter
        Dim p_EntityCode As SqlClient.SqlParameter
        Dim p_FinPeriodCode As SqlClient.SqlParameter
        Dim p_OCICodeNCIPercentage As SqlClient.SqlParameter
        Dim p_AggregateCode2 As SqlClient.SqlParameter
        Dim p_LoginId As SqlClient.SqlParameter
        Dim p_UserName As SqlClient.SqlParameter

        Dim strFinOtherIncomeCode As String
        Dim strFinYear As String
        Dim strPeriod As String

        Try
            gf_SaveOCIRecords = True
            strFinOtherIncomeCode = ""

            ' Built before the transaction starts, from the grid's ticked rows, in the format
            ' produced by gf_InitializeOCICodeNCIPercentage.
            strFinOtherIncomeCode = gf_InitializeOCICodeNCIPercentage(dgvJournal)

            'Save the records in Audit Trail
            FMergeBusiness.clsConnection.gf_BeginTrans()

            strFinYear = ""
            strPeriod = ""
            ' Splits the selected period code into the year and period values recorded in the
            ' audit entry.
            FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), strFinYear, strPeriod)

            'Call the function to Save the Audit Transaction
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", txtAggregateCode2.Text, "", "", _
                                                cboEntity.Text, "", "", "", strFinYear, strPeriod, "", "Process Data", True, "") = False Then
                ' A failed audit insert undoes the transaction before any processing runs.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveOCIRecords = False
                Exit Function
            End If

            '*************************** Process the record and create the Journal
            p_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            p_EntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            p_FinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            ' This 3200-character parameter carries the whole code|percentage list in one value.
            p_OCICodeNCIPercentage = New SqlClient.SqlParameter("@OCICodeNCIPercentage", SqlDbType.NVarChar, 3200)
            p_AggregateCode2 = New SqlClient.SqlParameter("@AggregateCode2", SqlDbType.NVarChar, 255)
            p_LoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            p_UserName = New SqlClient.SqlParameter("@UserName", SqlDbType.NVarChar, 255)

            p_GroupCode.Value = FMergeBusiness.clsData.GroupId
            p_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            p_FinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            p_OCICodeNCIPercentage.Value = strFinOtherIncomeCode
            ' Sent trimmed, matching the trimmed aggregate code used by the second
            ' gf_ValidateRecords overload.
            p_AggregateCode2.Value = Trim(txtAggregateCode2.Text)
            p_LoginId.Value = FMergeBusiness.clsData.LoginId
            p_UserName.Value = FMergeBusiness.clsData.gLoginName

            ' An exception from the procedure lands in the Catch below, which reports it and rolls
            ' back.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_OCISubgroupProcess", _
                    p_GroupCode, p_EntityCode, p_FinPeriodCode, p_OCICodeNCIPercentage, p_AggregateCode2, p_LoginId, p_UserName)

            ' Reached only when the audit insert and the procedure both succeeded.
            FMergeBusiness.clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gf_SaveOCIRecords = False
        End Try
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of the Fin_OtherIncomeCode values of ticked rows; for example,
    ''' ticked codes 12 and 15 give 12,15. No ticked rows, or any exception, give an empty string.
    ''' </summary>
    Public Function gf_InitializeOCICode(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry) As String
        Dim iLoop As Integer

        Try
            gf_InitializeOCICode = ""
            With dgJournal
                For iLoop = 0 To .Rows.Count - 1
                    With .Rows(iLoop)
                        If Not .Cells("Select").Value = Nothing Then
                            If .Cells("Select").Value = True Then gf_InitializeOCICode = gf_InitializeOCICode & .Cells("Fin_OtherIncomeCode").Value & ","
                        End If
                    End With
                Next
            End With

            ' Drops the trailing comma left by the loop.
            If gf_InitializeOCICode <> "" Then gf_InitializeOCICode = gf_InitializeOCICode.Remove((gf_InitializeOCICode.Length - 1), 1)

        Catch ex As Exception
            gf_InitializeOCICode = ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the list sent to the processing procedure: a leading 0 entry, then one
    ''' code|percentage pair for each ticked row, all comma-separated. Ticked rows 12 with 25 and 15
    ''' with 40 give 0,12|25,15|40; no ticked rows give 0. An exception returns an empty string.
    ''' </summary>
    Public Function gf_InitializeOCICodeNCIPercentage(ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry) As String
        Dim iLoop As Integer

        Try
            gf_InitializeOCICodeNCIPercentage = ""
            ' The 0, prefix is always present, so the result is non-empty unless an exception
            ' occurs.
            gf_InitializeOCICodeNCIPercentage = "0,"
            With dgJournal
                For iLoop = 0 To .Rows.Count - 1
                    With .Rows(iLoop)
                        If Not .Cells("Select").Value = Nothing Then
                            ' The percentage is appended as the cell's value without reformatting,
                            ' giving pairs such as 12|25.
                            If .Cells("Select").Value = True Then gf_InitializeOCICodeNCIPercentage = gf_InitializeOCICodeNCIPercentage & .Cells("Fin_OtherIncomeCode").Value & "|" & .Cells("NCIPercentage").Value & ","
                        End If
                    End With
                Next
            End With

            ' Removes the trailing comma.
            If gf_InitializeOCICodeNCIPercentage <> "" Then gf_InitializeOCICodeNCIPercentage = gf_InitializeOCICodeNCIPercentage.Remove((gf_InitializeOCICodeNCIPercentage.Length - 1), 1)

        Catch ex As Exception
            gf_InitializeOCICodeNCIPercentage = ""
        End Try
    End Function

    ''' <summary>
    ''' Runs the listing report for the ticked journals only. Nothing is shown when no row is ticked
    ''' or the procedure returns no tables, and an error is reported.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As Windows.Forms.ErrorProvider, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                 ByRef dgJournal As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp)
        ' Holds the report procedure's result, which is passed to the report helper under
        ' dataSetName.
        Dim dsOCIRecords As DataSet
        Dim p_GroupCode As SqlClient.SqlParameter
        Dim p_Fin_OtherIncomeCode As SqlClient.SqlParameter

        Dim dataSetName As String
        Dim reportFileName As String
        Dim strOCI_Subgroup As String
        Dim strTitle As String

        Try
            ' Clears earlier messages on the form's error provider.
            ErrorProvider.Clear()
            strOCI_Subgroup = ""

            strTitle = "OCI Data Entry Transaction Listing Report"
            reportFileName = "Rpt_OCITransactionListingReport.rdlc"

            p_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            p_Fin_OtherIncomeCode = New SqlClient.SqlParameter("@Fin_OtherIncomeCode", SqlDbType.NVarChar, 3200)
            ' Passed to the report helper together with the data set and the report file name
            ' above.
            dataSetName = "DS_Temp_Rpt_QuanliyingSummary"

            ' Uses the same ticked-row list as gf_InitializeOCICode returns, for example 12,15; an
            ' empty list skips the procedure entirely.
            strOCI_Subgroup = gf_InitializeOCICode(dgJournal)

            If strOCI_Subgroup.Length > 0 Then
                p_GroupCode.Value = FMergeBusiness.clsData.GroupId
                p_Fin_OtherIncomeCode.Value = strOCI_Subgroup


                dsOCIRecords = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_OCIWizardListingReport", _
                                     p_GroupCode, p_Fin_OtherIncomeCode)

                ' gf_ExecuteReport builds the viewer from the data set, title, data set name,
                ' report file and the selected entity text, and ShowForm displays its result.
                If dsOCIRecords.Tables.Count > 0 Then
                    FMergeBusiness.clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsOCIRecords, strTitle, dataSetName, reportFileName, cboEntity.Text, ""))
                End If
            End If

        Catch ex As Exception
            ' Errors are reported through gclsError.gf_ErrorHandler, and no report is shown.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
