' Loads entity, country, business-segment and batch data for the current company (gCompanyCode)
' into Windows Forms grids and lookup boxes, and saves batch trial-balance import settings.
' gf_IntializeForm builds the entity summary grid and appends entry columns for rates, file name,
' progress, status and process type. gf_SaveRecord later reads the rows ticked in that grid's
' "Select" column inside one database transaction. It first asks gf_RetrieveDeleteRecordImportTB
' whether the batch already exists, then deletes the batch's old rows and inserts one row per
' ticked entity. RetrieveContryBusiness fills a checkbox picker grid, while DefaultCurrency and
' DefaultGroup preset lookups from the first row their queries return.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class clsEntity
    Inherits clsData

#Region " Dimension Modules "
#End Region

#Region " Public Methods "


    ''' <summary>
    ''' Name chooses the list: "Case2" and "Case3" give countries from the asset and location detail
    ''' tables (region types 'CA' and 'CL' when showing all), and "Case4" gives industries. With
    ''' chkShowAll unchecked, only entries already linked to entity MainCode are listed. With it
    ''' checked, every candidate for the group is listed. Any other Name leaves the query text
    ''' empty.
    ''' </summary>
    Public Sub RetrieveContryBusiness(ByVal chkShowAll As CheckBox, ByVal Name As String, ByRef MainCode As Integer, ByRef dgv As DrateTix.FMerge_DataGridView)
        Dim dsCountry As DataSet
        Dim strSQLQuery As String

        ' Any failure leaves the grid in whatever state it reached, and the error is reported to
        ' the user.
        Try
            dsCountry = New DataSet
            strSQLQuery = ""

            ' Clearing first removes the manually added Select column from an earlier call, so
            ' rebinding does not leave a second column with the same name.
            dgv.Columns.Clear()

            ' The EXISTS subquery keeps only codes that have a detail row for this entity within
            ' the current group. MainCode is written into the text through CStr.
            If chkShowAll.Checked = False Then
                If Name = "Case2" Then
                    strSQLQuery = "SELECT Fin_CountryCode,Description FROM M_Country WITH (NOLOCK) WHERE EXISTS " & _
                            "    (SELECT 1 " & _
                            "     FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Entity_Details_Country_Assets Y WITH (NOLOCK) ON " & _
                            "          Y.Fin_Entity_Main_Code = X.Fin_Entity_Main_Code " & _
                            "     WHERE Y.Fin_CountryCode = M_Country.Fin_CountryCode AND Group_Code='" & gCompanyCode & "' AND " & _
                            "           Y.Fin_Entity_Main_Code='" & CStr(MainCode) & "')"

                ElseIf Name = "Case3" Then
                    strSQLQuery = "SELECT Fin_CountryCode,Description FROM M_Country WITH (NOLOCK) WHERE EXISTS " & _
                            "    (SELECT 1 " & _
                            "     FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Entity_Details_Country_Location Y WITH (NOLOCK) ON " & _
                            "          Y.Fin_Entity_Main_Code = X.Fin_Entity_Main_Code " & _
                            "     WHERE Y.Fin_CountryCode = M_Country.Fin_CountryCode AND Group_Code='" & gCompanyCode & "' AND " & _
                            "           Y.Fin_Entity_Main_Code='" & CStr(MainCode) & "')"

                ElseIf Name = "Case4" Then
                    strSQLQuery = "SELECT Fin_IndustriesCode,Description FROM M_Industries WITH (NOLOCK) WHERE EXISTS " & _
                    "    (SELECT 1 " & _
                    "     FROM M_Entity_Main X WITH (NOLOCK) INNER JOIN M_Entity_Details_Industries Y WITH (NOLOCK) ON " & _
                    "          Y.Fin_Entity_Main_Code = X.Fin_Entity_Main_Code " & _
                    "     WHERE Y.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode AND " & _
                    "           Group_Code='" & gCompanyCode & "' AND Y.Fin_Entity_Main_Code='" & CStr(MainCode) & "')"
                End If
            ElseIf chkShowAll.Checked = True Then
                If Name = "Case2" Then
                    ' UNION ALL keeps duplicates, so a country that belongs to two 'CA' regions,
                    ' or that also matches CountryCode 'DS', appears more than once in the list.
                    strSQLQuery = ";WITH tblTemp(Fin_CountryCode, Description) AS " & _
                                    "    (" & _
                                    "        SELECT C.Fin_CountryCode, C.Description" & _
                                    "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode=B.Fin_RegionCode " & _
                                    "            INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode" & _
                                    "        WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CA'" & _
                                    "        UNION ALL" & _
                                    "        SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS'" & _
                                    "    ) SELECT * FROM tblTemp ORDER BY Description"

                ElseIf Name = "Case3" Then
                    ' Same shape as the Case2 query, but it takes regions of type 'CL'.
                    strSQLQuery = ";WITH tblTemp(Fin_CountryCode, Description) AS " & _
                                    "    (" & _
                                    "        SELECT C.Fin_CountryCode, C.Description" & _
                                    "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode=B.Fin_RegionCode" & _
                                    "        INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode" & _
                                    "        WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CL'" & _
                                    "        UNION ALL" & _
                                    "        SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS'" & _
                                    "    ) SELECT * FROM tblTemp ORDER BY Description"

                ElseIf Name = "Case4" Then
                    ' Unlike the two country queries, this list has no ORDER BY. It drops the
                    ' industry codes UNA, UNC and ADJ.
                    strSQLQuery = "SELECT Fin_IndustriesCode,Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND IndustriesCode NOT IN ('UNA','UNC','ADJ')"
                End If
            End If

            ' Only the first result table is bound below, and each branch produces a single result
            ' set.
            dsCountry = clsConnection.gf_ExecuteDataset(strSQLQuery)

            dgv.DataSource = dsCountry.Tables(0)
            dgv.Refresh()

            ' The hidden code column's name depends on the branch: Fin_CountryCode for Case2 and
            ' Case3, Fin_IndustriesCode for Case4. Every branch returns a Description column,
            ' which gets a readable header.
            If Name = "Case2" Or Name = "Case3" Then
                dgv.Columns("Fin_CountryCode").Visible = False
                dgv.Columns("Description").HeaderText = "Country"
            ElseIf Name = "Case4" Then
                dgv.Columns("Fin_IndustriesCode").Visible = False
                dgv.Columns("Description").HeaderText = "Business Segment"
            End If

            With dgv
                ' The checkbox column is added after binding, so it sits after the data columns.
                ' Its Boolean TrueValue and FalseValue let callers test a cell directly against
                ' True.
                .Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "Select", .Name = "Select", .ThreeState = False, .ReadOnly = False, .FalseValue = False, .TrueValue = True, .ValueType = GetType(Boolean)})
            End With

            ' The grid is made editable so the Select boxes can be ticked, and Description is then
            ' locked again so the names cannot be changed.
            dgv.ReadOnly = False
            dgv.Columns("Description").ReadOnly = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Sets the lookup's text to the entry that ReturnID maps from the group profile's currency
    ''' code. If the profile has no row, the text is left as it was. There is no Try here, so query
    ''' errors reach the caller.
    ''' </summary>
    Public Sub DefaultCurrency(ByRef cboCurrency As DrateTix.FMerge_LookUp)
        Dim dsDefaultCurrency As DataSet

        dsDefaultCurrency = clsConnection.gf_ExecuteDataset("SELECT Fin_CurrencyCode FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "'")

        If dsDefaultCurrency.Tables(0).Rows.Count > 0 Then
            cboCurrency.Text = cboCurrency.ReturnID(dsDefaultCurrency.Tables(0).Rows(0).Item("Fin_CurrencyCode"), "Fin_CurrencyCode")
        End If

    End Sub

    ''' <summary>
    ''' Presets the group lookup to the group's IsGroup entity with the lowest Fin_Entity_Main_Code,
    ''' because rows are ordered by code and row 0 is taken. The Catch is empty, so on any error the
    ''' lookup stays unchanged and nothing is reported.
    ''' </summary>
    Public Sub DefaultGroup(ByRef cboGroup As DrateTix.FMerge_LookUp)
        Dim dsDefaultGroup As DataSet
        Dim sSQL As String

        Try
            ' The inner join to M_Entity_Details means a group entity with no details row is never
            ' picked.
            sSQL = "SELECT A.Fin_Entity_Main_Code, B.Description " & _
                "FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                "WHERE Group_Code='" & gCompanyCode & "' AND A.IsGroup='True' " & _
                "ORDER BY A.Fin_Entity_Main_Code"

            dsDefaultGroup = clsConnection.gf_ExecuteDataset(sSQL)
            With dsDefaultGroup
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            cboGroup.Text = cboGroup.ReturnID(.Rows(0).Item("Fin_Entity_Main_Code"), "Fin_Entity_Main_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Builds the entity summary grid, fills the period lookup, shows the transaction year type and
    ''' configures the batch-name lookup. It returns True only when every step completes. On an
    ''' exception the error handler reports it and the function returns the Boolean default, False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                           ByRef lblFromPeriod As Label, _
                            ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef cboBatch As DrateTix.FMerge_LookUp, Optional ByRef IEntityType As Integer = 0) As Boolean


        Dim spGroupCode As SqlParameter
        Dim spEntityType As SqlParameter
        Dim sProcedureName As String
        Dim dtSummary As DataTable
        Dim dsSummary As DataSet
        Dim dvSummary As DataView
        Dim sSQL As String

        Try
            ' The class field keeps a copy of the global year type, which is shown in
            ' lblFromPeriod further down.
            pgTransactionYearType = gTransactionYearType

            spGroupCode = New SqlParameter("@Group_Code", SqlDbType.Int)
            spEntityType = New SqlParameter("@IEntityType", SqlDbType.Int)

            sProcedureName = "Finproc_M_Entity_MainSelect"

            '@Group_Code = gCompanyCode
            spGroupCode.Value = gCompanyCode
            spEntityType.Value = IEntityType

            dsSummary = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedureName, spGroupCode, spEntityType)

            ' For entity type 3, the stored procedure's result is replaced. The query lists
            ' entities whose open history row (EndDate IS NULL) has type 3 and whose TrxDate is on
            ' or before the end date of the current year, quarter and period. Converting through
            ' style 106 text and back drops the time part, so both sides compare by date only.
            If IEntityType = 3 Then
                sSQL = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Main.Group_Code,M_Entity_Main.Description, " & _
                "       M_Entity_Main.IsGroup, IsNull(M_Entity_Details.Description,'-') AS GroupName, " & _
                "       (M_EntityType.Description) AS EntityType, Trx_Entity_History.Imediate_Holding_Company_Code, " & _
                "       Trx_Entity_History.TrxDate " & _
                "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                "     M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                "     LEFT JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                "     M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code " & _
                "     INNER JOIN M_EntityType WITH (NOLOCK) ON " & _
                "     M_EntityType.EntityTypeCode = Trx_Entity_History.EntityTypeCode " & _
                "WHERE Group_Code = '" & gCompanyCode & "' AND EndDate IS NULL AND " & _
                "      Trx_Entity_History.EntityTypeCode IN (3) AND " & _
                "      CONVERT(DATETIME, CONVERT(CHAR(25), Trx_Entity_History.TrxDate, 106)) <= " & _
                "      CONVERT(DATETIME, CONVERT(CHAR(25), (SELECT EndDate FROM M_Period WITH (NOLOCK) " & _
                "                                           WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                "                                                 Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " & _
                "                                                                  WHERE GroupCode = '" & gCompanyCode & "' AND " & _
                "                                                                        FiscalYear = '" & gCurrentYear & "') AND " & _
                "                                                 Fin_Quater_Code = '" & gCurrentQuarter & "' AND " & _
                "                                                 FiscalPeriod = '" & gCurrentPeriod & "'), 106))"

                dsSummary = clsConnection.gf_ExecuteDataset(sSQL)
            End If

            ' If the result has no tables, dtSummary stays an empty table with no columns. The
            ' named column lookups below then find nothing, and the failure ends in the Catch.
            dtSummary = New DataTable

            With dsSummary
                If .Tables.Count > 0 Then
                    dtSummary = .Tables(0).Clone

                    dvSummary = New DataView(.Tables(0))
                    ' Rows sort by company, then by group name. ToTable("") copies them in that
                    ' order, so the grid's order does not depend on the order the query returns.
                    dvSummary.Sort = "Description, GroupName"
                    dtSummary = dvSummary.ToTable("")
                End If
            End With

            ' Clearing prevents the six inserted columns from being added a second time when the
            ' form is initialised again.
            dgvSummary.Columns.Clear()

            With dgvSummary
                .DataSource = dtSummary
                .Refresh()

                'Hide Fields
                .Columns("Fin_Entity_Main_Code").Visible = False
                ' Whichever source filled the table, it must supply Fin_Entity_Main_Code,
                ' Group_Code, TrxDate, Imediate_Holding_Company_Code, Description, GroupName,
                ' EntityType and IsGroup. Otherwise these lookups fail.
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                'Change Header
                .Columns("Description").HeaderText = "Company"
                .Columns("GroupName").HeaderText = "Group"
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("IsGroup").HeaderText = "Group"
                .Columns("IsGroup").Width = 30
                .Columns("EntityType").Width = 40
                .Columns("GroupName").Width = 90
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True
                .Columns("GroupName").ReadOnly = True
                .Columns("EntityType").ReadOnly = True

                ' The entry columns go in at fixed positions 8 to 13, so at least eight columns
                ' must already exist. Each later insert lands at the next index, so the six
                ' columns end up consecutive. After each insert, Columns(n) refers to the column
                ' just added.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).HeaderText = "Closing Rate"
                .Columns(8).Name = "ClosingRate"
                .Columns(8).Width = 40
                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(9).HeaderText = "Average Rate"
                .Columns(9).Name = "AverageRate"
                .Columns(9).Width = 40
                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "File Name"
                .Columns(10).Name = "FileName"
                .Columns(10).Width = 100
                ' Progress and Status are read-only because they are set by code during an import,
                ' not typed by the user.
                .Columns.Insert(11, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(11).HeaderText = "Progress"
                .Columns(11).Name = "Progress"
                .Columns(11).Width = 40
                .Columns(11).ReadOnly = True
                .Columns.Insert(12, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(12).HeaderText = "Status"
                .Columns(12).Name = "Status"
                .Columns(12).Width = 90
                .Columns(12).ReadOnly = True
                ' The process type lookup column is created but hidden.
                .Columns.Insert(13, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(13).HeaderText = "Process Type"
                .Columns(13).Name = "ProcessType"
                .Columns(13).Width = 60
                ' This later width of 90 overrides the 40 set for EntityType above.
                .Columns("EntityType").Width = 90
                .Columns(13).Visible = False
                .Columns("IsGroup").Visible = False

            End With

            ' An empty filter is passed when filling the period lookup.
            Call clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

            lblFromPeriod.Text = pgTransactionYearType


            'set query for batch impoprt screen

            With cboBatch
                ' Batch names come from Trx_TBImport_Default only when IEntityType is 2. For the
                ' default 0, for 3 and for any other value they come from the associate table.
                ' WhereClause limits the names to the current group.
                .ConnectionString = clsConnection.strConnection
                If IEntityType = 2 Then
                    .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_TBImport_Default WITH (NOLOCK)"
                Else
                    .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_TBImport_Associate_Default WITH (NOLOCK)"
                End If
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With
            dgvSummary.RowHeadersVisible = False
            ' This is reached only after every grid, lookup and label step has succeeded.
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try

    End Function

    ''' <summary>
    ''' Replaces a named batch's import settings inside one transaction. It returns True after
    ''' commit, and False after rollback when an audit insert fails or any step throws.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtDirectory As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef strBatchName As String, ByRef sFormName As String, _
                                  ByRef rbtnExcelFile As RadioButton, ByRef rbtnTBRawData As RadioButton, _
                                  ByRef rbtnSubGroup As RadioButton) As Boolean
        Dim sProcedureName As String

        Dim spGroupCode As SqlParameter
        Dim spDefaultDirectory As SqlParameter
        Dim spEntityCode As SqlParameter
        Dim spFileName As SqlParameter
        Dim spBatchName As SqlParameter
        Dim spFromExcelfile As SqlParameter
        Dim spFromTBRawData As SqlParameter
        Dim spFromSubGroup As SqlParameter
        Dim spFormName As SqlParameter
        Dim sp_HoldingPercentage As SqlParameter

        Try

            spGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spDefaultDirectory = New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            spEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            spFileName = New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            spBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sp_HoldingPercentage = New SqlParameter("@ShareHoldingPercentage", SqlDbType.NVarChar, 255)

            '========================================== for Batch Import Excel
            spFromExcelfile = New SqlParameter("@FromExcelFile", SqlDbType.Bit)
            spFromTBRawData = New SqlParameter("@FromTBRawData", SqlDbType.Bit)
            spFromSubGroup = New SqlParameter("@FromSubGroup", SqlDbType.Bit)
            spFormName = New SqlParameter("@formName", SqlDbType.NVarChar, 255)
            ' The delete procedure named here runs on every save, whether or not the existence
            ' check found the batch. Each save therefore replaces all of the batch's rows for this
            ' group and form.
            sProcedureName = "Finproc_Trx_TBImport_DefaultDelete"

            ' The transaction starts before the existence check. Every path below ends in either a
            ' commit or a rollback.
            clsConnection.gf_BeginTrans()

            spGroupCode.Value = gCompanyCode
            spBatchName.Value = strBatchName
            spFormName.Value = sFormName


            '============== check if batch name is already exist in database then delete the old record with same batch
            If gf_RetrieveDeleteRecordImportTB(strBatchName, sFormName, True) = 1 Then

                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", _
                            strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If


            End If

            'On update we need to delete existing records and save new records
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, _
                                                                  spGroupCode, spBatchName, spFormName)


            '=========================================== Insert Excel File History Audit, Only once

            Dim intRecordCount As Integer = 0

            ' This loop only detects whether any row is ticked. Exit For stops at the first one,
            ' so intRecordCount ends as 0 or 1 and the "Insert" audit entry is written at most
            ' once per save.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then

                            '' check only if need to insert audit trial one
                            intRecordCount += 1
                            Exit For
                        End If
                    Next
                End If
            End With
            '============================================================
            If intRecordCount <> 0 Then

                ' This is reached only when at least one row is ticked. With none ticked, the
                ' transaction still commits after the delete, so the batch is left with no rows.
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", _
                       strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If


                '=================================================
                spDefaultDirectory.Value = txtDirectory


                sProcedureName = "Finproc_Trx_TBImport_DefaultInsert"

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            ' Each ticked row adds one record. The same parameter objects are
                            ' reused, with entity code, file name and percentage overwritten per
                            ' row, while the three source flags come from the radio buttons and
                            ' are the same for every row.
                            If .Rows(i).Cells("Select").Value = True Then

                                spEntityCode.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                spFileName.Value = clsExtended.IsDBStrNull(.Rows(i).Cells("FileName").Value)
                                sp_HoldingPercentage.Value = clsExtended.IsDBStrNull(.Rows(i).Cells("Percentage").Value)
                                spFromExcelfile.Value = rbtnExcelFile.Checked
                                spFromTBRawData.Value = rbtnTBRawData.Checked
                                spFromSubGroup.Value = rbtnSubGroup.Checked

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, _
                                                            spGroupCode, spDefaultDirectory, spEntityCode, spFileName, spBatchName, sp_HoldingPercentage, spFromExcelfile, spFromTBRawData, spFromSubGroup, spFormName)

                            End If
                        Next
                    End If
                End With
            End If

            ' Commit happens only after all inserts. An exception in the delete or any insert goes
            ' to the Catch, which rolls back the whole batch.
            clsConnection.gf_CommitTrans()

            gf_SaveRecord = True

        Catch ex As Exception
            ' The rollback comes before reporting, so the error dialog appears only after the
            ' partial changes have been undone.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    '============== to check if batch is already exist then it already record 
    Public Function gf_RetrieveDeleteRecordImportTB(ByRef sBatchName As String, ByRef sFormName As String, Optional ByVal blnPassError As Boolean = False) As Integer
        ' 0 = record not exist 
        ' 1 = recored exist with same batch name, need to delete
        Dim dsBatchDelete As DataSet
        Dim strSql As String
        Dim iRecordCount As Integer
        Dim sBatchNameTB As String

        Try

            dsBatchDelete = New DataSet
            ' The result starts at 0 and becomes 1 only when the count query returns a positive
            ' count.
            gf_RetrieveDeleteRecordImportTB = 0
            ' Doubling single quotes keeps the name inside the SQL literal: for example, A'B
            ' becomes A''B. The group filter below uses clsData.GroupId rather than gCompanyCode.
            sBatchNameTB = sBatchName.Replace("'", "''") ' to check batch name is having any single code 
            strSql = "SELECT COUNT(*) as NoOfBatch FROM Trx_TBImport_Default WITH (NOLOCK) WHERE " & _
                    "GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND BatchName = '" & sBatchNameTB & "' "

            'Finproc TBImport_Default validation as Trx_TBImport_Associate_Default
            If sFormName = "Trx_BatchImportTB_SubGroup" Then
                ' For the subgroup form, batches saved by Trx_BatchImportOBTB are excluded. A row
                ' counts when all three source flags are 0 or when FromSubGroup is 1, matching the
                ' flags gf_SaveRecord writes.
                strSql = strSql & " AND formName <> 'Trx_BatchImportOBTB' AND ((FromExcelFile = 0 AND FromTBRawData = 0 AND FromSubGroup = 0) OR FromSubGroup = 1)"

            ElseIf sFormName = "Trx_BatchImportOBTB" Then
                ' The OBTB form counts only rows saved under its own form name.
                strSql = strSql & " AND formName = '" & sFormName & "'"

            Else
                ' Every other form counts rows from an Excel file or TB raw data. Rows with all
                ' three flags at 0 count both here and for the subgroup form.
                strSql = strSql & " AND formName <> 'Trx_BatchImportOBTB' AND ((FromExcelFile = 0 AND FromTBRawData = 0 AND FromSubGroup = 0) OR FromExcelFile = 1 OR FromTBRawData = 1)"
            End If

            dsBatchDelete = clsConnection.gf_ExecuteDataset(strSql)

            If dsBatchDelete.Tables.Count > 0 Then
                With dsBatchDelete
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) always yields one row. For example, three matching rows
                            ' give NoOfBatch = 3, so the function returns 1, while zero matching
                            ' rows return 0.
                            iRecordCount = CInt(.Rows(0).Item("NoOfBatch"))
                            If iRecordCount > 0 Then
                                gf_RetrieveDeleteRecordImportTB = 1
                            Else
                                gf_RetrieveDeleteRecordImportTB = 0
                            End If
                        End If
                    End With
                End With
            End If

        Catch ex As Exception
            ' A failed check is passed on to gf_SaveRecord, which rolls back and reports it
            ' instead of running the delete procedure for the batch; other callers get 0 and
            ' the error is reported here.
            gf_RetrieveDeleteRecordImportTB = 0
            If blnPassError Then Throw
            gclsError.gf_ErrorHandler(ex, True)

        Finally

        End Try
    End Function

#End Region

End Class
