Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports DrateTix

''' <summary>
''' This is the business layer of the key-financial journal form. The five empty overrides below
''' return False, and all work is done by the overloads.
''' </summary>
Public Class clsTrxKeyFinancial_JEntry
    Inherits FMergeBusiness.clsData

    'File Name: clsTrxKeyFinancial_JEntry
    'File Function: Business Layer for Transaction Journal Entry module.

    Dim pclsJournal As New FMergeBusiness.clsJournalEntry
    ''' <summary>
    ''' These helper instances are created once per object and shared by every method of this class.
    ''' </summary>
    Dim pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Dim pclsTrxReversalJournalReminder As New FMergeBusiness.clsTrxReversalJournalReminder
    Dim pclsTrxKeyFinancial_JEReminder As New clsTrxKeyFinancial_JEReminder

    'Function not implemented.
    Public Overrides Function gf_Validate() As Boolean

    End Function

    'Function not implemented.
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    'Function not implemented.
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    'Function not implemented.
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    'Function not implemented.
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    'Function replaces, Overrides gf_IntializeForm()

    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, _
                                     ByRef cboInvestingCo As FMerge_LookUp, ByRef txtJournalNo As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp) As Boolean

        'Purpose        :   Format and Initiate all objects in Trx Journal Entry form.
        'Function name  :   gf_IntializeForm(ByRef dgvSummary As DataGridView, ByRef cboEntity As FMerge_LookUp, ByRef _
        'cboInvestingCo As FMerge_LookUp, ByRef txtJournalNo As FMerge_TextBox, ByRef txtJournalDate As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp) As Boolean.
        'Calls          :   none
        'Called By      :   frmTrxJournalEntry
        'Parameters     :   dgvSummary As DataGridView, cboEntity As FMerge_LookUp, _
        '                   cboInvestingCo As FMerge_LookUp, txtJournalNo As FMerge_TextBox, _
        '                   txtJournalDate As FMerge_TextBox, cboPeriod As FMerge_LookUp.
        'Return         :   True or False
        'Date created   :   29 Aug 2005
        'Modification History:
        '===============================================================================
        'Date           Modified By     Reason
        '===============================================================================
        'Date           Reason
        '===============================================================================
        'Function Start here

        Dim dsJournal As DataSet
        Dim dtJournal As DataTable
        Dim sSqlstring As String
        Dim ex As Exception

        Try

            ' retrieve all the journal UNDER MAIN GROUP and main year only
            gf_IntializeForm(dgDetailEntry)

            ' Only journals of this group and type "J" are listed, dated inside the current fiscal
            ' year. Style 106 drops the time part of the year bounds, so a journal dated on the
            ' year's last day still matches.
            sSqlstring = "SELECT Fin_BI_KeyFinan_Journal_Code, B.GroupCode, B.Fin_BI_ReportingCode, B.EntityCode, " & _
            "       ISNULL(E.Description, '-') AS Description, ISNULL(A.Description, '-') AS Entity, JournalNo, " & _
            "       CONVERT(char(20), JournalDate, 106) AS JournalDate, JournalType, Remarks, AggregateCode, FiscalPeriod" & _
            " FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_BI_KeyFinancial_Journal_Main B WITH (NOLOCK) " & _
            "     LEFT OUTER JOIN M_Period C WITH (NOLOCK) INNER JOIN M_Year D WITH (NOLOCK) ON " & _
            "     C.Fin_Year_Code = D.Fin_Year_Code ON B.JournalDate >= C.StartDate AND B.GroupCode = D.GroupCode " & _
            "     LEFT OUTER JOIN M_BI_ReportingGroup_Main E WITH (NOLOCK) ON " & _
            "     B.Fin_BI_ReportingCode = E.Fin_BI_ReportingCode ON A.Fin_Entity_Main_Code = B.EntityCode" & _
            " WHERE B.GroupCode='" & GroupId & "' AND D.FiscalYear = '" & CurrentYear & "' AND " & _
            "       CONVERT(DATETIME, CONVERT(char(25), D.StartDate, 106)) <= JournalDate AND " & _
            "       CONVERT(DATETIME, CONVERT(char(25), D.EndDate, 106)) >= JournalDate AND " & _
            "       C.EndDate >= JournalDate AND C.StartDate <= JournalDate AND JournalType = 'J'" & _
            "ORDER BY JournalNo, FiscalPeriod"
            ' Each journal appears once for each period that contains its date. Hence the ordering
            ' by journal number and period.
            dsJournal = gf_ExecuteDataset(sSqlstring)

            With dgvSummary.dgvData
                .DataSource = dsJournal.Tables(0)
                .Refresh()
                ' The hidden code columns stay in the table because other code reads them from the
                ' grid.
                .Columns("Fin_BI_KeyFinan_Journal_Code").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Fin_BI_ReportingCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("JournalDate").Visible = False

                .Columns("Description").HeaderText = "Reporting Group"
                .Columns("Entity").HeaderText = "Entity"
                .Columns("JournalNo").HeaderText = "Journal No"
                ' "Journal No" has 10 characters, so the width is 110 pixels.
                .Columns("JournalNo").Width = Len(.Columns("JournalNo").HeaderText) * 11
                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("FiscalPeriod").Width = Len(.Columns("JournalDate").HeaderText) * 4
                ' "Remarks" has 7 characters, so the width is 189 pixels.
                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 27
                .Columns("AggregateCode").HeaderText = "Aggregate Code 2"
                ' "Aggregate Code 2" has 16 characters, so the width is 192 pixels.
                .Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 12

            End With

            'Filter Summary only show auto period month
            dgvSummary.chkFilterBy.Checked = True

            ' --- Filter
            dtJournal = dgvSummary.dgvData.DataSource
            ' CurrentPeriod is inserted without quotes, so FiscalPeriod is compared as a number.
            ' For example, the filter reads FiscalPeriod = 3.
            dtJournal.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & ""
            dgvSummary.dgvData.DataSource = dtJournal

            'Fill values into Investing Co and Grp Entity Look-Up controls.
            gf_IntializeForm(cboEntity, cboInvestingCo, cboPeriod)

            txtJournalNo.Text = ""
            ' The box is cleared first, then a number is drawn from the "JounalKeyFinance"
            ' counter.
            gf_AutoNumber("JounalKeyFinance", txtJournalNo, "", "", False)

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    'Purpose        :   Format and Intiate Data Grid in Trx Journal Entry form.
    'Function name  :   gf_IntializeForm(ByRef dgDetailEntry As DataGridView) As Boolean.
    'Calls          :   none
    'Called By      :   gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgDetailEntry As DataGridView, ByRef cboEntity As FMerge_LookUp, _
    'ByRef cboInvestingCo As FMerge_LookUp, ByRef txtJournalNo As FMerge_TextBox, ByRef txtJournalDate As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp) 
    'Parameters     :   dgDetailEntry As DataGridView
    'Return         :   True or False
    'Date created   :   29 Aug 2005
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean

        Dim ex As Exception

        Try


            With dgDetailEntry

                ' The column positions set here (0 account code, 1 description, 2 debit, 3 credit,
                ' 4 business segment, 5 customer location, 6 assets location) are used by index in
                ' validation, save and retrieval, so their order must not change.
                .Rows.Clear()
                .Columns.Clear()

                'Add Column
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(0).HeaderText = "Account Code"
                ' The Tag is the look-up key passed to AddLookupData. Columns 0 and 1 share one
                ' key, and so do columns 5 and 6.
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                ' "Description" has 11 characters, so the width is 605 pixels.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit "
                ' The header "Debit " has 6 characters including the trailing space, so the width
                ' is 156 pixels.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                ' The width is taken from column 2's header, so both amount columns are 156 pixels
                ' wide.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                ' "Business Segment" has 16 characters, so the width is 160 pixels.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10

                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(5).HeaderText = "Customer Location"
                .Columns(5).Tag = "Fin_CountryCode"
                ' "Customer Location" has 17 characters, so the width is 119 pixels.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 7

                .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn())
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_CountryCode"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 7

            End With

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    'Purpose        :   Initialize the GroupEntity combo box and Period combo box.
    'Function name  :   gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef _
    'cboPeriod As FMerge_LookUp) 
    'Calls          :   gf_IntializeGrpEntity(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp) As Boolean
    'Called By      :   gf_IntializeForm(ByRef dgvSummary As DataGridView, ByRef cboEntity As FMerge_LookUp, ByRef _
    'cboInvestingCo As FMerge_LookUp, ByRef txtJournalNo As FMerge_TextBox, ByRef txtJournalDate As FMerge_TextBox, ByRef cboPeriod As FMerge_LookUp) As Boolean.
    'Parameters     :   cboEntity As FMerge_LookUp, cboInvestingCo As FMerge_LookUp, cboPeriod As FMerge_LookUp.
    'Return         :   Boolean
    'Date created   :   29 Aug 2005
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef _
       cboInvestingCo As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean

        Dim ex As Exception
        Try

            'Initialize the group entity combo box.
            gf_IntializeGrpEntity(cboEntity, cboInvestingCo)

            With cboPeriod
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) " & _
                "INNER JOIN M_Year WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code "
                ' Both the period and its year are limited to this group, and only periods of the
                ' current fiscal year are offered.
                .WhereClause = "WHERE M_Period.GroupCode='" & GroupId & "' AND M_Year.GroupCode='" & _
                GroupId & "' AND M_Year.FiscalYear='" & CurrentYear & "'"
                .ReturnValue = "FiscalPeriod"
            End With

            'Default the value to current period.
            cboPeriod.Text = CurrentPeriod

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    'Purpose        :   Initialize group entity combo box
    'Function name  :   gf_IntializeGrpEntity(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp) As Boolean
    'Calls          :   none
    'Called By      :   gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef _
    'cboPeriod As FMerge_LookUp)
    'Parameters     :   cboEntity As FMerge_LookUp, cboInvestingCo As FMerge_LookUp.
    'Return         :   Boolean.
    'Date created   :   12 Sep 2005
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Function gf_IntializeGrpEntity(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp) As Boolean

        Dim ex As Exception
        Try
            'Populate the combo value

            'Entity Combo
            With cboEntity
                .ConnectionString = strConnection

                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code " & _
                             "FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                             "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"

                ' An entity can have many history rows, so grouping lists each entity once.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' " & _
                "GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"

                .OrderBy = "ORDER BY M_Entity_Main.Description"

                ' The look-up shows descriptions, while callers select by code through ReturnID.
                .ReturnValue = "Description"

            End With


            'Investing Co Combo
            With cboInvestingCo
                .ConnectionString = strConnection

                .SetQuerry = "SELECT Fin_BI_ReportingCode, Code, Description FROM M_BI_ReportingGroup_Main WITH (NOLOCK) "

                .WhereClause = "WHERE GroupCode = '" & GroupId & "' "

                .OrderBy = "ORDER BY Description"

                .ReturnValue = "Description"
            End With



        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    'Purpose        :   Retrieve records from database and fill into objects in the Journal Entry form.
    'Function name  :   gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DataGridView, ByRef _
    'cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef _
    'txtRemarks As FMerge_TextBox, ByRef txtAggregate3 As FMerge_TextBox, ByRef txtJournalNo As FMerge_TextBox, ByRef _
    'dgvSummary As DataGridView, ByRef cboPeriod As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef _
    'chkReminder As CheckBox, ByRef chkAutoReversal As CheckBox) As Boolean
    'Calls          :   none
    'Called By      :   frmTrxJournalEntry
    'Parameters     :   sFinCode As String,dgDetailEntry As DataGridView, cboEntity As FMerge_LookUp, _
    '                   cboInvestingCo As FMerge_LookUp, dtDate As DateTimePicker, txtRemarks As FMerge_TextBox, _
    '                   txtAggregate3 As FMerge_TextBox, txtJournalNo As FMerge_TextBox, _
    '                   dgvSummary As DataGridView, cboPeriod As FMerge_LookUp, txtAggregate As FMerge_TextBox, _
    '                   chkReminder As CheckBox, chkAutoReversal As CheckBox.
    'Return         :   True or False.
    'Date created   :   30 Aug 2005
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
    ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
    ByRef cboEntity As FMerge_LookUp, ByRef _
    cboInvestingCo As FMerge_LookUp, ByRef _
    dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, ByRef _
    txtAggregate3 As FMerge_TextBox, _
    ByRef txtJournalNo As FMerge_TextBox, ByRef _
    dgvSummary As FMerge_DataGridView_Ext, _
    ByRef cboPeriod As FMerge_LookUp, _
    ByRef txtAggregate As FMerge_TextBox, ByRef _
    chkReminder As CheckBox, _
    ByRef chkAutoReversal As CheckBox, _
    ByRef blnEnableControl As Boolean, _
    ByRef chkReclassType As CheckBox) As Boolean

        'Retrieve header
        Dim sSqlstring As String
        ' This loads the header, the lines, the reminder flag and the reversal state of one
        ' journal into the form.
        Dim dsCode As DataSet

        Dim ex As Exception

        Try
            sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_Journal_Main WITH (NOLOCK) " & _
            "WHERE Fin_BI_KeyFinan_Journal_Code= '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable

                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then
                        Dim drCode As DataRow

                        ' The form is reset first, because gf_IntializeForm clears the grid and
                        ' draws a fresh journal number. The stored values below then overwrite
                        ' them.
                        drCode = dtCode.Rows(0)

                        'Intialize form - needed as this procedure intializes all fields in the Journal Entry form
                        gf_IntializeForm(dgvSummary, dgDetailEntry, cboEntity, cboInvestingCo, txtJournalNo, cboPeriod)

                        'Replace all into the fields in the Journal Entry form.
                        cboInvestingCo.ReturnID(IsDBStrNull(drCode("Fin_BI_ReportingCode")), "Fin_BI_ReportingCode")

                        'filter entity based on group entity
                        pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)

                        ' The entity is set only after the entity list has been filtered by the
                        ' reporting group.
                        cboEntity.ReturnID(IsDBStrNull(drCode("EntityCode")), "Fin_Entity_Main_Code")

                        dtDate.Text = IsDBStrNull(drCode("JournalDate"))
                        txtJournalNo.Text = IsDBStrNull(drCode("JournalNo"))
                        txtAggregate3.Text = IsDBStrNull(drCode("MainJEJournalNo"))
                        txtRemarks.Text = IsDBStrNull(drCode("Remarks"))
                        txtAggregate.Text = IsDBStrNull(drCode("AggregateCode"))

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With


            'Displays the detail information from table Trx_BI_KeyFinancial_Journal_Details in datagrid
            gf_RetrieveRecord(sFinCode, dgDetailEntry)

            'display check marker.
            sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_Journal_Reminder WITH (NOLOCK) " & _
            "WHERE Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode.Dispose()
            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable

                    dtCode = dsCode.Tables(0)

                    ' Any reminder row for this journal ticks the box.
                    If dtCode.Rows.Count > 0 Then

                        chkReminder.Checked = True

                    Else

                        chkReminder.Checked = False

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

            'Displays the detail information from table Trx_Journal_AutoReversal in datagrid
            sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_Journal_AutoReversal WITH (NOLOCK) " & _
            "WHERE Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "' OR Fin_Ori_BI_KeyFinan_Journal_Code = '" & _
            pf_SqlLiteral(sFinCode) & "'"

            dsCode.Dispose()
            ' The query matches the journal either as a reversal or as an original. Only the first
            ' row is examined.
            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)
                    ' If the first row's journal code is this journal, it is a generated reversal.
                    ' Its check boxes are cleared and disabled, and blnEnableControl is False.
                    If dtCode.Rows.Count > 0 Then
                        'Case auto reversal
                        If dtCode.Rows(0).Item("Fin_BI_KeyFinan_Journal_Code") = sFinCode Then
                            blnEnableControl = False
                            chkAutoReversal.Checked = False
                            chkReclassType.Checked = False
                            chkAutoReversal.Enabled = False
                            chkReclassType.Enabled = False
                        Else
                            ' Otherwise this journal is the original. A reclassType of 1 ticks the
                            ' reclassification box, and anything else ticks auto reversal.
                            blnEnableControl = True

                            If IsDBNumberNothing(dtCode.Rows(0).Item("reclassType")) = 1 Then
                                chkReclassType.Checked = True
                                chkAutoReversal.Checked = False
                            Else
                                'if auto reversal
                                chkAutoReversal.Checked = True
                                chkReclassType.Checked = False
                            End If

                        End If
                    Else
                        'Case original record
                        blnEnableControl = True
                        chkAutoReversal.Checked = False
                        chkReclassType.Checked = False

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

            Return True

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    'NOTE: do not merge with the other gf_RetrieveRecord due to same function that needed to be called
    'when loading auto reversal & reclassification datagridview-Jun-14-07

    'Purpose        :   Display detail information in the datagrid.
    'Function name  :   gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DataGridView) As Boolean
    'Calls          :   none
    'Called By      :   gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DataGridView, ByRef _
    'cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef _
    'txtRemarks As FMerge_TextBox, ByRef txtAggregate3 As FMerge_TextBox, ByRef txtJournalNo As FMerge_TextBox, ByRef _
    'dgvSummary As DataGridView, ByRef cboPeriod As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef _
    'chkReminder As CheckBox, ByRef chkAutoReversal As CheckBox) As Boolean
    'Parameters     :   sFinCode As String, dgDetailEntry As DataGridView.
    'Return         :   True or False.
    'Date created   :   30 Aug 2005
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean

        ' The grid is cleared and then refilled. An empty result leaves it empty, and errors
        ' return False with no message.
        Dim dsCode As DataSet
        Dim sSqlstring As String
        Dim rowDetails As DataGridViewRow
        Dim ex As Exception

        Try
            gf_RetrieveRecord = True

            dsCode = New DataSet

            sSqlstring = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode," & _
            "        B.Description AS Chart, COA_Code, C.Description AS Ind, A.Fin_Customer_Location AS Loc," & _
            "        D.Description AS DescLoc, A.Fin_Customer_Assets AS Asset, E.Description AS DescAsset" & _
            " FROM Trx_BI_KeyFinancial_Journal_Details A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
            "     LEFT OUTER JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode " & _
            "     LEFT OUTER JOIN M_Country D WITH (NOLOCK) ON D.Fin_CountryCode = A.Fin_Customer_Location " & _
            "     LEFT OUTER JOIN M_Country E WITH (NOLOCK) ON E.Fin_CountryCode = A.Fin_Customer_Assets " & _
            "WHERE Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)

            dgDetailEntry.Rows.Clear()

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        ' All rows are added at once and then filled by index, so the grid rows
                        ' and the data rows line up.
                        dgDetailEntry.Rows.Add(dtCode.Rows.Count)

                        For i As Integer = 0 To dtCode.Rows.Count - 1

                            rowDetails = dgDetailEntry.Rows(i)

                            With dtCode.Rows(i)

                                ' Columns 0 and 1 show the account code and description. Both Tags
                                ' hold the internal account key, which is what gets saved.
                                rowDetails.Cells(0).Value = .Item("COA_Code")
                                rowDetails.Cells(1).Value = .Item("Chart")

                                'Tag
                                rowDetails.Cells(0).Tag = .Item("Fin_COA_Code")
                                rowDetails.Cells(1).Tag = .Item("Fin_COA_Code")

                                rowDetails.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                rowDetails.Cells(3).Value = FormatNumber(.Item("Credit"), True)

                                rowDetails.Cells(4).Value = IsDBStrNull(.Item("Ind"))
                                ' In columns 4 to 6 the Value is the description shown and the Tag
                                ' is the code that is saved and validated.
                                rowDetails.Cells(4).Tag = IsDBStrNull(.Item("Fin_IndustriesCode"))
                                rowDetails.Cells(5).Value = IsDBStrNull(.Item("DescLoc"))
                                rowDetails.Cells(5).Tag = IsDBStrNull(.Item("Loc"))
                                rowDetails.Cells(6).Value = IsDBStrNull(.Item("DescAsset"))
                                rowDetails.Cells(6).Tag = IsDBStrNull(.Item("Asset"))

                            End With

                        Next

                        dgDetailEntry.ClearSelection()

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                Else

                End If ' If .Tables.Count > 0 Then

            End With

        Catch ex
            gf_RetrieveRecord = False
        End Try

    End Function

    'Purpose        :   Validate Trx Journal Entry form before proceed with user operations (Save or Delete).
    'Function name  :   gf_Validate(ByRef dgvDetails As DataGridView, ByRef txtTotalDebit As FMerge_TextBox, ByRef _
    'txtTotalCredit As FMerge_TextBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef _
    'ErrorProvider As ErrorProvider, ByRef txtJournalNo As FMerge_TextBox, ByRef dtpDate As DateTimePicker, ByRef _
    'iFinCode As Integer) As Boolean
    'Calls          :   gf_Validate(ByRef sFinCode As String, ByRef txtJournalNo As FMerge_TextBox) As Boolean.
    'Called By      :   gf_SaveRecord(ByRef txtJournalNo As FMerge_TextBox), gf_DeleteRecord(ByRef sFinCode As _
    'String, ByRef txtJournalNo As FMerge_TextBox)
    'Substituted    :   Encapsulate save and delete function into one.
    'Parameters     :   dgvDetails As DataGridView, txtTotalDebit As FMerge_TextBox, txtTotalCredit As _
    '                   FMerge_TextBox, cboInvestingCo As FMerge_LookUp, cboEntity As FMerge_LookUp, ErrorProvider _
    '                   As ErrorProvider, txtJournalNo As FMerge_TextBox, dtpDate As DateTimePicker, iFinCode As _
    '                   Integer.
    'Return         :   True or False
    'Date created   :   30 Aug 2005
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Description  :   Validate Trx Journal Entry before proceed with user operations (Save, Edit or Delete).(Datagrid Entry included)
    'Parameters   :   dgvDetails As DataGridView, txtTotalDebit As FMerge_TextBox, txtTotalCredit As _
    '                   FMerge_TextBox, cboGroupEntity As FMerge_LookUp, ErrorProvider As ErrorProvider, txtJournalNo _
    '                   As FMerge_TextBox, dtpDate As DateTimePicker, iFinCode As Integer, ByRef BatchErrorStatus As String
    ''                  (Optional)blnAutoReversal: true mean this method is called by autoreversal method
    'Return         :   True or False

    Public Overloads Function gf_Validate(ByRef dgvDetails As FMerge_DataGridViewEntry, _
        ByRef txtTotalDebit As FMerge_TextBox, _
        ByRef txtTotalCredit As FMerge_TextBox, _
        ByRef cboInvestingCo As FMerge_LookUp, _
        ByRef cboEntity As FMerge_LookUp, _
        ByRef ErrorProvider As ErrorProvider, _
        ByRef txtJournalNo As FMerge_TextBox, _
        ByRef dtpDate As DateTimePicker, _
        ByRef iFinCode As Integer, _
        Optional ByRef BatchErrorStatus As String = "", _
        Optional ByRef blnAutoReversal As Boolean = False, _
        Optional ByRef blnReclassType As Boolean = False) As Boolean


        ' The checks run in order and stop at the first failure, except the segment checks, which
        ' mark every bad row before failing.
        Dim sErrMsg As String
        Dim iCount As Integer

        Dim ex As Exception

        'Macro SEA Changes
        'Note: Changes is required to separate this function because now macro transaction will have blank entity in
        'the header. This is to ensure that the group entity transaction should also balance accordingly. Since
        'macro is created specifically for a dedicated entity. But the current validation check is done on
        'the entire detail level. Which will check on both Group and Entity transaction and prevent saving.
        'Due to this reason, the changes have to be done in this front. Otherwise, this might affect either
        'group or entity level that is currently saving in the existing manner.

        Try
            'Clear all error provider
            ErrorProvider.Clear()


            'Check null for journal no.
            If txtJournalNo.Text = "" Then
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNo"))
                gf_Validate = False

                Exit Function
            ElseIf txtJournalNo.Text.Contains(" ") Then
                ' A journal number containing a space is rejected.
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("JournalNoBlankSpace"))
                Return False
            End If

            'Chceck duplicate journal no.
            If gf_Validate(iFinCode, txtJournalNo) = False Then
                ' iFinCode is passed as a string. Zero means a new journal, so no existing code is
                ' excluded from the duplicate search.
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                BatchErrorStatus = resourcesError.GetString("TrxJournalNoExist")
                gf_Validate = False

                Exit Function
            End If

            'Change log: Aug 15 2007, Removal of profit and loss code checking in the header entity for macro
            'transaction will not validate this. For exclusion and manual entry only
            If gf_DetermineIsProfitAndLossExists() = False Then
                ' gf_DetermineIsProfitAndLossExists is checked before any grid check. If it
                ' returns False, the journal cannot be saved.
                ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("ProfitAndLossBlank"))
                gf_Validate = False
                Exit Function
            End If

            'Check null for both group and entity.
            If cboInvestingCo.Text = "" And cboEntity.Text = "" Then
                ' Either the reporting group or the entity must be chosen, and both may be filled.
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False

                Exit Function
            End If

            'Check balance & accuracy of user input grid in datagrid.
            'Will only do if it is from user entry through key in in detail

            If txtTotalDebit.Text <> txtTotalCredit.Text Then
                ' The totals are compared as the text shown in the two boxes. Equal amounts pass
                ' only if both boxes format them the same way.
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalance"))
                gf_Validate = False

                Exit Function
            End If

            ' A balanced journal with zero totals is still rejected.
            If IsDBNumberNull(txtTotalDebit.Text) = 0 Or IsDBNumberNull(txtTotalCredit.Text) = 0 Then
                ErrorProvider.SetError(txtTotalDebit, resourcesError.GetString("TrxJournalBalanceInvalid"))
                gf_Validate = False

                Exit Function
            End If

            With dgvDetails
                For iCount = 0 To .Rows.Count - 1
                    ' A cell that was never edited holds Nothing and skips this check. A cell with
                    ' an amount needs an account code.
                    If Not .Rows(iCount).Cells(2).Value Is Nothing Then
                        If .Rows(iCount).Cells(0).Value Is Nothing Or _
                        IsDBStrNull(.Rows(iCount).Cells(0).Value) = "" Then


                            .Rows(iCount).Cells(0).Selected = True
                            .Rows(iCount).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            gf_Validate = False
                            Exit Function
                        End If


                    End If


                    ' Check the datagrid entry must have either debit or credit but not both
                    If Not .Rows(iCount).Cells(3).Value Is Nothing Then
                        If .Rows(iCount).Cells(0).Value Is Nothing Or _
                           IsDBStrNull(.Rows(iCount).Cells(0).Value) = "" Then


                            .Rows(iCount).Cells(0).Selected = True
                            .Rows(iCount).Cells(0).ErrorText = resourcesError.GetString("TrxJournalAccCode")
                            gf_Validate = False
                            Exit Function

                        End If
                    End If

                    ' A row fails only when both amount cells have been touched and both are
                    ' empty.
                    If Not .Rows(iCount).Cells(2).Value Is Nothing And Not .Rows(iCount).Cells(3).Value Is Nothing Then
                        If IsDBStrNull(.Rows(iCount).Cells(2).Value) = "" And _
                            IsDBStrNull(.Rows(iCount).Cells(3).Value) = "" Then

                            .Rows(iCount).Cells(2).Selected = True
                            .Rows(iCount).Cells(2).ErrorText = resourcesError.GetString("TrxJournalAmount")
                            gf_Validate = False
                            Exit Function
                        End If
                    End If
                Next
            End With

            'Check the integrity of the closing journal entry
            Dim iChkCount As Integer
            Dim rowValidate As DataGridViewRow

            iChkCount = 0

            With dgvDetails

                For iCount = 0 To .Rows.Count - 1

                    rowValidate = .Rows(iCount)

                    ' Rows without an account key (empty or zero Tag) are skipped. The same
                    ' three-way rule is then applied to columns 4, 5 and 6.
                    If Not IsDBNumberNothing(rowValidate.Cells(0).Tag) = 0 Then

                        ' If the account is flagged with True for this column, the cell must hold
                        ' gf_RetrieveRecord(column, True). If flagged with False, it must hold
                        ' gf_RetrieveRecord(column, False). If it has neither flag, the cell must
                        ' hold neither value.
                        If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                    (rowValidate.Cells(0).Tag, 4, True) Then

                            If Not IsDBNumberNothing(rowValidate.Cells(4).Tag) > 0 Then

                                rowValidate.Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iChkCount = iChkCount + 1

                            Else

                                If rowValidate.Cells(4).Tag <> pclsJournal.gf_RetrieveRecord(4, True) Then

                                    rowValidate.Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iChkCount = iChkCount + 1

                                End If
                            End If
                        Else

                            If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                            (rowValidate.Cells(0).Tag, 4, False) Then

                                If Not IsDBNumberNothing(rowValidate.Cells(4).Tag) > 0 Then

                                    rowValidate.Cells(4).ErrorText = _
                                    resourcesError.GetString("InvalidUnallocatedCOA")
                                    iChkCount = iChkCount + 1

                                Else

                                    If rowValidate.Cells(4).Tag _
                                        <> pclsJournal.gf_RetrieveRecord(4, _
                                        False) Then

                                        rowValidate.Cells(4).ErrorText = _
                                           resourcesError.GetString("InvalidUnallocatedCOA")
                                        iChkCount = iChkCount + 1

                                    End If
                                End If
                            Else

                                If Not IsDBNumberNothing(rowValidate.Cells(4).Tag) = 0 Then

                                    If rowValidate.Cells(4).Tag _
                                            = pclsJournal.gf_RetrieveRecord(4, True) Then

                                        rowValidate.Cells(4).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                        iChkCount = iChkCount + 1

                                    ElseIf rowValidate.Cells(4).Tag _
                                    = pclsJournal.gf_RetrieveRecord(4, False) Then
                                        rowValidate.Cells(4).ErrorText = _
                                           resourcesError.GetString("InvalidUnallocated")
                                        iChkCount = iChkCount + 1

                                    End If
                                End If
                            End If
                        End If

                        If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                    (rowValidate.Cells(0).Tag, 5, True) Then

                            If Not IsDBNumberNothing(rowValidate.Cells(5).Tag) > 0 Then

                                rowValidate.Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iChkCount = iChkCount + 1

                            Else

                                If rowValidate.Cells(5).Tag <> pclsJournal.gf_RetrieveRecord(5, True) Then

                                    rowValidate.Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iChkCount = iChkCount + 1

                                End If
                            End If
                        Else

                            If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                            (rowValidate.Cells(0).Tag, 5, False) Then

                                If Not IsDBNumberNothing(rowValidate.Cells(5).Tag) > 0 Then

                                    rowValidate.Cells(5).ErrorText = _
                                    resourcesError.GetString("InvalidUnallocatedCOA")
                                    iChkCount = iChkCount + 1

                                Else

                                    If rowValidate.Cells(5).Tag _
                                        <> pclsJournal.gf_RetrieveRecord(5, _
                                        False) Then

                                        rowValidate.Cells(5).ErrorText = _
                                           resourcesError.GetString("InvalidUnallocatedCOA")
                                        iChkCount = iChkCount + 1

                                    End If
                                End If
                            Else

                                If Not IsDBNumberNothing(rowValidate.Cells(5).Tag) = 0 Then

                                    If rowValidate.Cells(5).Tag _
                                            = pclsJournal.gf_RetrieveRecord(5, True) Then

                                        rowValidate.Cells(5).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                        iChkCount = iChkCount + 1

                                    ElseIf rowValidate.Cells(5).Tag _
                                    = pclsJournal.gf_RetrieveRecord(5, False) Then
                                        rowValidate.Cells(5).ErrorText = _
                                           resourcesError.GetString("InvalidUnallocated")
                                        iChkCount = iChkCount + 1

                                    End If
                                End If
                            End If
                        End If

                        If pclsJournal.gf_CheckUnClassifiedUnallocated _
                               (rowValidate.Cells(0).Tag, 6, True) Then

                            If Not IsDBNumberNothing(rowValidate.Cells(6).Tag) > 0 Then

                                rowValidate.Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                iChkCount = iChkCount + 1

                            Else

                                If rowValidate.Cells(6).Tag <> pclsJournal.gf_RetrieveRecord(6, True) Then

                                    rowValidate.Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassifiedCOA")
                                    iChkCount = iChkCount + 1

                                End If
                            End If
                        Else

                            If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                            (rowValidate.Cells(0).Tag, 6, False) Then

                                If Not IsDBNumberNothing(rowValidate.Cells(6).Tag) > 0 Then

                                    rowValidate.Cells(6).ErrorText = _
                                    resourcesError.GetString("InvalidUnallocatedCOA")
                                    iChkCount = iChkCount + 1

                                Else

                                    If rowValidate.Cells(6).Tag _
                                        <> pclsJournal.gf_RetrieveRecord(6, _
                                        False) Then

                                        rowValidate.Cells(6).ErrorText = _
                                           resourcesError.GetString("InvalidUnallocatedCOA")
                                        iChkCount = iChkCount + 1

                                    End If
                                End If
                            Else

                                If Not IsDBNumberNothing(rowValidate.Cells(6).Tag) = 0 Then

                                    If rowValidate.Cells(6).Tag _
                                            = pclsJournal.gf_RetrieveRecord(6, True) Then

                                        rowValidate.Cells(6).ErrorText = resourcesError.GetString("InvalidUnclassified")
                                        iChkCount = iChkCount + 1

                                    ElseIf rowValidate.Cells(6).Tag _
                                    = pclsJournal.gf_RetrieveRecord(6, False) Then
                                        rowValidate.Cells(6).ErrorText = _
                                           resourcesError.GetString("InvalidUnallocated")
                                        iChkCount = iChkCount + 1

                                    End If
                                End If
                            End If
                        End If

                    End If

                Next

            End With

            'Add error return for closing entry for closing account
            If iChkCount > 0 Then
                ' A failure here leaves the error text on each bad cell rather than on the form.
                gf_Validate = False
                Exit Function
            End If

            'Check next year and period
            Dim dtpNextPeriod As New DateTimePicker
            Dim lookUpNextYear As FMerge_LookUp
            Dim blnNextYearAvailable As Boolean

            sErrMsg = ""

            'Get the next period end date 
            If blnAutoReversal Or blnReclassType Then

                ' The next-period checks apply only when a reversal or reclassification will be
                ' generated.
                lookUpNextYear = New FMerge_LookUp
                'to check wether AutoReversal for the first day of next year is available or not 
                pclsJournal.gf_retrieveNextPeriodEndDateAndCode(dtpDate, dtpNextPeriod, Nothing, blnNextYearAvailable)

                If blnNextYearAvailable = False Then
                    ErrorProvider.SetError(dtpDate, resourcesError.GetString("VerifyNextYear"))

                    gf_Validate = False
                    Exit Function
                End If

                'validate whether the date for a dividend journal's autoreversal is 30 days before the next year start
                'else return prompt error

                If Not pclsJournal.gf_ValidateYearForDividend(dgvDetails, dtpDate, dtpNextPeriod) Then
                    ' gf_ValidateYearForDividend receives the lines, the journal date and the next
                    ' period date, and the save stops if it returns False.
                    ErrorProvider.SetError(dtpDate, resourcesError.GetString("ValidateNextYearForDividend"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            'Check Year lock
            If Not gf_ValidateYearLock(ErrorProvider, dtpDate, False) Then
                ' The journal date's period is checked for a year lock, and then the period of the
                ' stored record is checked too. An edit cannot move a journal out of a locked
                ' period.
                gf_Validate = False
                Exit Function
            End If

            If Not gf_ValidateYLRecord(ErrorProvider, iFinCode, False, dtpDate, False) Then
                gf_Validate = False
                Exit Function
            End If

            'check year lock for the Auto Reversal year only when the year is in the next year
            If blnAutoReversal Or blnReclassType Then
                ' The reversal lands in the next period, so that period must not be locked either.
                If gf_IsYearLock(gf_Period(dtpNextPeriod.Value)) Then
                    gclsError.gf_ErrorHandler("YearLockAutoReversal", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    gf_Validate = False
                    Exit Function
                End If
            End If


            'Check Year lock for the Auto Reversal year only when the original year is in previous year
            Dim sFinJournalCode As String = ""
            Dim sJournalNo As String = ""

            ' If this journal already has a reversal, its stored period is checked. That reversal
            ' gets removed or rewritten on save, and the date picker is not read on this path.
            gf_CheckAutoReversal(iFinCode, sFinJournalCode, sJournalNo)

            If sFinJournalCode <> "" Then

                If gf_ValidateYLRecord(ErrorProvider, sFinJournalCode, False, dtpNextPeriod, True, sErrMsg) = False Then
                    gclsError.gf_ErrorHandler(sErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    gf_Validate = False
                    Exit Function
                End If
            End If


            Return True

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    'Purpose        :   Validate record by checking the EXISTING Journal no. in the database table.
    'Function name  :   gf_Validate(ByRef sFinCode As String, ByRef txtJournalNo As FMerge_TextBox) As Boolean
    'Calls          :   gf_ExecuteDataset(ByVal sSqlstring As String) As DataSet
    'Called By      :   gf_Validate(ByRef dgvDetails As DataGridView, ByRef txtTotalDebit As FMerge_TextBox, ByRef _
    'txtTotalCredit As FMerge_TextBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef _
    'ErrorProvider As ErrorProvider, ByRef txtJournalNo As FMerge_TextBox, ByRef dtpDate As DateTimePicker, ByRef _
    ' iFinCode As Integer) As Boolean
    'Parameters     :   sFinCode As String, txtJournalNo As FMerge_TextBox.
    'Return         :   True or False.
    'Date created   :   19 Aug 2005.
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    '22 Nov 2005                    Add a code condition for autoreversal validation
    '               11.28.2006      Bug fixed for autoreclassification & macro where if it a duplicate journal no.
    '                               with a sysdate original record, it would allow dulicate journal no for the reverse record.
    'Date           Reason
    '===============================================================================

    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef txtJournalNo As FMerge_TextBox) As Boolean

        'Validate duplicate journal number.
        Dim dsCode As DataSet
        ' This returns False when another journal of this group has the same number. A non-numeric
        ' code or any error is passed on to the caller.
        Dim sSqlString As String
        Dim iFinCode As Integer

        gf_Validate = True


        If sFinCode = "" Then
            iFinCode = 0
        Else
            iFinCode = CInt(sFinCode)
        End If

        sSqlString = "SELECT JournalNo FROM Trx_BI_KeyFinancial_Journal_Main WITH (NOLOCK) " & _
        "WHERE GroupCode = '" & GroupId & "' AND JournalNo = '" & txtJournalNo.Text.Replace("'", "''") & _
        "'"

        ' A code above zero excludes the journal itself, so saving an unchanged number passes.
        If iFinCode > 0 Then
            sSqlString = sSqlString & " AND Fin_BI_KeyFinan_Journal_Code <> " & iFinCode & ""
        End If

        dsCode = gf_ExecuteDataset(sSqlString)

        'checks for valid record id.
        With dsCode

            If .Tables.Count > 0 Then

                Dim dtCode As DataTable
                dtCode = dsCode.Tables(0)

                If dtCode.Rows.Count > 0 Then

                    'Return false if the journal no is duplicate.
                    gf_Validate = False

                    Exit Function

                End If ' if .Rows.count > 0

                dtCode = Nothing

            End If ' If .Tables.Count > 0 Then

        End With


    End Function

    'Purpose        :   Validate record by checking the EXISTING Journal no. in the database table.
    'Function name  :   gf_ValidateYLRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef dtpDate As DateTimePicker, ByRef bIsAutoReversal As Boolean, Optional ByRef sErrorMsg As String="") As Boolean
    'Calls          :   gf_ExecuteDataset(ByVal sSqlstring As String) As DataSet
    'Called By      :   gf_Validate(ByRef dgvDetails As DataGridView, ByRef txtTotalDebit As FMerge_TextBox, ByRef _
    ' txtTotalCredit As FMerge_TextBox, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef _
    '                   ErrorProvider As ErrorProvider, ByRef txtJournalNo As FMerge_TextBox, ByRef dtpDate As DateTimePicker, ByRef _
    '                    iFinCode As Integer) As Boolean
    'Parameters     :    sFinCode As String, ByRef bIsDelete As Boolean, ByRef bIsAutoReversal As Boolean
    'Return         :   True or False.
    'Date created   :   7 Nov 2007
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Function gf_ValidateYLRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef dtpDate As DateTimePicker, ByRef bIsAutoReversal As Boolean, Optional ByRef sErrorMsg As String = Nothing) As Boolean

        'Validate duplicate journal number.
        Dim dsCode As DataSet
        ' An empty code returns True because there is no stored record to check.
        Dim sSqlString As String
        Dim ex As Exception
        Dim sPeriod As String

        Try
            gf_ValidateYLRecord = True

            If sFinCode = "" Then
                Exit Function
            End If

            ' If no period of the group contains the stored journal date, the period stays "0".
            sPeriod = "0"
            dsCode = New DataSet

            sSqlString = "SELECT Fin_Period_Code" & _
            " FROM Trx_BI_KeyFinancial_Journal_Main A WITH (NOLOCK) " & _
            "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
            "     JournalDate >= StartDate AND JournalDate <=EndDate AND A.GroupCode = B.GroupCode " & _
            "WHERE A.GroupCode = '" & GroupId & "' AND Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlString)

            'checks for valid record id.
            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        sPeriod = CStr(dtCode.Rows(0).Item("Fin_Period_Code"))

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

            Dim sErrMsg As String = ""

            'If it is not auto reversal record then check for year lock of current year
            If Not bIsAutoReversal Then

                ' For a normal record the year-lock rule comes from gf_ValidateYearLockRecord, and
                ' its message is shown on the date picker.
                If gf_ValidateYearLockRecord(sPeriod, bIsDelete, True, sErrMsg) = False Then
                    ErrorProvider.SetError(dtpDate, sErrMsg)
                    gf_ValidateYLRecord = False
                    Exit Function
                End If
            Else
                'If it is auto reversal record then check for next period
                If gf_IsYearLock(sPeriod) Then
                    ' For a reversal record the message goes back through sErrorMsg and no
                    ' ErrorProvider is used, so callers may pass Nothing.
                    If bIsDelete Then
                        sErrorMsg = resourcesError.GetString("YearLockAutoReversalDelete")
                    Else
                        sErrorMsg = resourcesError.GetString("YearLockAutoReversalEdit")
                    End If
                    gf_ValidateYLRecord = False
                    Exit Function
                End If
            End If

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYLRecord = False
        End Try


    End Function

    'Purpose        :   Save record into database.
    'Function name  :   gf_SaveRecord(ByRef sFinCode As String, ByRef dgDetailEntry As DataGridView, ByRef _
    'cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, ByRef _
    'txtRemarks As FMerge_TextBox, ByRef sMainJEJournalNo As String, ByRef txtJournalNo As FMerge_TextBox, ByRef _
    'txtAggregate As FMerge_TextBox, ByRef chkReminder As CheckBox, ByRef chkAutoReversal As CheckBox, ByRef _
    'ErrorProvider As ErrorProvider) As Boolean
    'Calls          :   gf_ExecuteStoredProcedure, gf_AuditTrialInsert.
    'Called By      :   frmTrxJournalEntry
    'Parameters     :   sFinCode As String, dgDetailEntry As DataGridView, cboEntity As FMerge_LookUp, _
    '                   cboInvestingCo As FMerge_LookUp, dtDate As DateTimePicker, txtRemarks As FMerge_TextBox, _
    '                   sMainJEJournalNo As String, txtJournalNo As FMerge_TextBox, txtAggregate As FMerge_TextBox, _
    '                   chkReminder As CheckBox, chkAutoReversal As CheckBox, ErrorProvider As ErrorProvider
    'Return         :   True or False.
    'Date created   :   30 Aug 2005.
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
    ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef _
    cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef _
    dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, ByRef _
    sMainJEJournalNo As String, ByRef _
    txtJournalNo As FMerge_TextBox, ByRef txtAggregate As FMerge_TextBox, _
    ByRef chkReminder As CheckBox, _
    ByRef chkAutoReversal As CheckBox, _
    ByRef ErrorProvider As ErrorProvider, _
    ByRef chkReclassType As CheckBox, ByRef sFormName As String) As Boolean

        Dim sOriJournalCode, sReverseJournalCode As String
        Dim sEntity, sGroup As String
        Dim sSqlstring As String
        Dim sSqlStoredProcedure As String
        Dim sReversalLatestJournalNo As String
        Dim sMsg As String
        Dim iOptionReclass As Integer
        Dim ex As Exception

        Try
            'Start Database Transaction
            gf_BeginTrans()

            'get the current entity/group
            sEntity = ""
            sGroup = ""

            ' gf_RetrievePrevEntityGrp fills its second argument with the reporting code and its
            ' third with the entity code. So sEntity receives the reporting code and sGroup the
            ' entity code. They are passed on in the same order into PrevGroup and PrevEntity
            ' below, so the values line up. Both stay empty for a new journal.
            Call gf_RetrievePrevEntityGrp(sFinCode, sEntity, sGroup)

            'Reset
            sOriJournalCode = ""
            sReverseJournalCode = ""
            sReversalLatestJournalNo = ""
            sSqlstring = ""
            sSqlStoredProcedure = ""

            'Check transaction is update or add
            Dim blnCheckExist As Boolean = False
            Dim dsCode As New DataSet
            Dim pLookupNextPeriodEnd As New FMerge_LookUp
            Dim dtpNextPeriodEnd As New DateTimePicker
            Dim txtReversalJournalNo As New FMerge_TextBox
            Dim txtReversalRemarks As New FMerge_TextBox
            Dim dgvReversalDetail As New FMerge_DataGridViewEntry
            dgvReversalDetail.AllowUserToAddRows = False
            Dim parCheck As New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.Int)

            ' A row in the check table for this journal code marks it as being saved or deleted.
            ' If one is found, this save stops and rolls back. Otherwise a row is inserted here
            ' and removed just before the commit, so a second save or delete of the same code
            ' meets it.
            If sFinCode <> "" Then
                sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_Journal_Check WITH (NOLOCK) WHERE Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"
                dsCode = gf_ExecuteDataset(sSqlstring)
                With dsCode
                    If .Tables.Count > 0 Then
                        Dim dtCode As DataTable
                        dtCode = dsCode.Tables(0)
                        If dtCode.Rows.Count > 0 Then
                            'Exist
                            blnCheckExist = True
                        End If
                        dtCode = Nothing
                    End If
                End With
                If blnCheckExist = False Then
                    sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_CheckInsert"
                    parCheck.Value = sFinCode
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parCheck)
                Else
                    gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            'retrieve the next period end date from the previous period end
            pclsJournal.gf_retrieveNextPeriodEndDateAndCode(dtDate, dtpNextPeriodEnd, pLookupNextPeriodEnd, True)



            'Delete all reversed record if edit mode
            If sFinCode <> "" Then

                ' sReverseJournalCode and sReversalLatestJournalNo are filled only when a reversal
                ' row exists for this journal. Otherwise they stay empty.
                Call gf_CheckAutoReversal(sFinCode, sReverseJournalCode, sReversalLatestJournalNo)

                ' In edit mode the old detail lines and the old reversal are removed first, inside
                ' this same transaction. bIsDelete is False, so gf_DeleteRecord neither begins nor
                ' commits a transaction of its own. The original header row is kept so the save
                ' below updates it rather than inserting a new one.
                If Not gf_DeleteRecord(sFinCode, sReverseJournalCode, False, dtpNextPeriodEnd, dgvReversalDetail, chkAutoReversal, chkReclassType, cboEntity, _
                    cboInvestingCo, sEntity, sGroup, dgDetailEntry, sFormName) Then
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If


            'This is original record or manual create reversal record
            If Not gf_SaveRecord(sFinCode, cboEntity, cboInvestingCo, dtDate, txtRemarks, _
            sMainJEJournalNo, txtJournalNo, txtAggregate, sOriJournalCode, sFormName) Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' pf_Divindend inside this call recalculates dividends for both the current and the
            ' previous reporting code and entity. That is why the previous values are carried in.
            If Not gf_SaveRecord(sFinCode, sOriJournalCode, dgDetailEntry, cboEntity, cboInvestingCo, dtDate, False, txtJournalNo, chkReminder, sEntity, sGroup) Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' A reversal or reclassification journal is generated only when one of the two boxes
            ' is ticked. In edit mode an existing one was already removed above.
            If chkAutoReversal.Checked Or chkReclassType.Checked Then

                ' reclassType is stored as 1 for reclassification and 0 for auto reversal, and it
                ' is passed on to the segment generator.
                If chkReclassType.Checked Then
                    iOptionReclass = 1
                Else
                    iOptionReclass = 0
                End If

                'Delete all detail for manual auto reversal
                pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgvReversalDetail, 0)

                'Copy into reversal detail grid
                pclsTrxKeyFinancial_JEReminder.gf_Generate_JournalSegment(dgvReversalDetail, pLookupNextPeriodEnd, sOriJournalCode, iOptionReclass, True)

                Dim sRetainedEarning As String

                sRetainedEarning = gRetainedEarning

                For iCount As Integer = 0 To dgvReversalDetail.RowCount - 1
                    ' Selecting the row makes SelectedCells(0) point at it. The description
                    ' look-up and the default segment helpers read SelectedCells(0) to find which
                    ' row to fill.
                    dgvReversalDetail.Columns(0).Selected = True
                    dgvReversalDetail.Rows(iCount).Selected = True

                    ' Only lines on the retained earnings account get their description and
                    ' default segments refreshed here. The other generated lines keep what
                    ' gf_Generate_JournalSegment put in them.
                    If dgvReversalDetail.Rows(iCount).Cells(0).Tag = sRetainedEarning Then

                        pclsJournal.gf_GetChartOfAccDesc(dgvReversalDetail, dgvReversalDetail.SelectedCells(0).ColumnIndex, False)

                        RetrieveDefaultCustLocAssetBusiness(cboEntity, cboInvestingCo, dgvReversalDetail, dgvReversalDetail.Rows(iCount).Cells(0).Tag)

                    End If

                Next


                'Update original journal no from null to that of this manual maintained original no
                Dim sReversalOriginalJournalNo As String = ""
                ' The original's code is moved aside and sOriJournalCode is cleared. The header
                ' save below can then return the reversal journal's own code into it. After that,
                ' parCheck carries the reversal code and parOriJouranlCode carries the original
                ' code when the link row is inserted.
                sReversalOriginalJournalNo = sOriJournalCode
                sOriJournalCode = ""

                'Validate duplicate journal no for auto numbering
                If sReversalLatestJournalNo = "" Then
                    gf_AutoNumber("JounalKeyFinanceAuto", txtReversalJournalNo, "", "", False)
                Else

                    txtReversalJournalNo.Text = sReversalLatestJournalNo
                End If

                sMsg = ""

                'Validate Journal duplicate validation
                If Not gf_Validate(sReverseJournalCode, txtReversalJournalNo) Then

                    ErrorProvider.SetError(txtJournalNo, resourcesError.GetString("TrxJournalNoExist"))
                    ErrorProvider.SetError(chkAutoReversal, resourcesError.GetString("TrxJournalNoExist"))

                    sMsg = resourcesError.GetString("TrxJournalNoExist")

                    gf_RollbackTrans()

                    gf_SaveRecord = False
                    Exit Function
                End If

                'Added into coppy remarks
                txtReversalRemarks.Text = "Auto Reversal of Journal : " & txtJournalNo.Text
                If txtRemarks.Text <> "" Then
                    txtReversalRemarks.Text = txtReversalRemarks.Text & " {" & _
                    txtRemarks.Text & "}"
                End If

                'Save into table
                If Not gf_SaveRecord(sReverseJournalCode, cboEntity, cboInvestingCo, _
                dtpNextPeriodEnd, txtReversalRemarks, sMainJEJournalNo, txtReversalJournalNo, _
                txtAggregate, sOriJournalCode, sFormName) Then

                    gf_RollbackTrans()

                    gf_SaveRecord = False
                    Exit Function
                End If

                ' True is passed as blnAutoReversal, so a new reversal draws its number from the
                ' "JounalKeyFinanceAuto" counter. chkReminder is also passed, so a ticked reminder
                ' is inserted for the reversal too.
                If Not gf_SaveRecord(sReverseJournalCode, sOriJournalCode, dgvReversalDetail, _
                cboEntity, cboInvestingCo, dtpNextPeriodEnd, True, txtReversalJournalNo, chkReminder, sEntity, sGroup) Then
                    gf_SaveRecord = False
                    Exit Function
                End If

                Dim parOriJouranlCode, parReclassTypeRecord As SqlParameter
                parOriJouranlCode = New SqlParameter("@Fin_Ori_BI_KeyFinan_Journal_Code", SqlDbType.Int)
                parReclassTypeRecord = New SqlParameter("@reclassType", SqlDbType.Int)

                ' The link row ties the reversal journal (parCheck) to its original
                ' (parOriJouranlCode). reclassType is 1 for a reclassification and 0 for a plain
                ' reversal. gf_RetrieveRecord reads this row to decide which check box to show.
                parCheck.Value = sOriJournalCode
                parOriJouranlCode.Value = sReversalOriginalJournalNo
                parReclassTypeRecord.Value = iOptionReclass

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_BI_KeyFinancial_Journal_AutoReversalInsert", parCheck, parOriJouranlCode, parReclassTypeRecord)

            End If

            ' The check row inserted at the start is removed before the commit. A later save or
            ' delete of this journal is then no longer blocked.
            If sFinCode <> "" Then
                sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_CheckDelete"
                parCheck.Value = sFinCode
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parCheck)
            End If

            'Commit
            gf_CommitTrans()

            Return True

        Catch ex
            ' Any exception after gf_BeginTrans rolls back everything in this save, including the
            ' check row, the deleted lines and the reversal.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' This saves only the header row and writes the audit trail. sReturnJournalCode receives the
    ''' journal code, whether the row was inserted or updated.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, _
    ByRef dtDate As DateTimePicker, ByRef txtRemarks As FMerge_TextBox, ByRef sMainJEJournalNo As String, _
    ByRef txtJournalNo As FMerge_TextBox, ByRef txtAggregate As FMerge_TextBox, ByRef sReturnJournalCode As String, _
    ByRef sFormName As String) As Boolean

        ' Purpose  : This procedure will be invoke by Main procedure gf_SaveRecord

        Dim sActionType As String
        Dim sNewValue As String
        Dim sExistingJournalNo As String
        Dim sExistingYear As String
        Dim sExistingPeriod As String
        Dim sJournalDate As String

        Dim parFinBIReportingCode As SqlParameter
        Dim parEntityCode As SqlParameter
        Dim parJournalType As SqlParameter
        Dim parJournalNo As SqlParameter
        Dim parMainJEJournalNo As SqlParameter
        Dim parRemarks As SqlParameter
        Dim parJournalDate As SqlParameter
        Dim parAggregateCode As SqlParameter
        Dim parGroupCode As SqlParameter
        Dim parLoginId As SqlParameter
        Dim parReturnJournalCode As SqlParameter
        Dim sSqlStoredProcedure As String
        Dim ex As Exception
        Dim sPeriodCode, sYearCode As String


        Try
            gf_SaveRecord = True

            'use in audit trail to track change
            sActionType = ""
            sNewValue = ""
            sExistingJournalNo = ""
            sExistingYear = ""
            sExistingPeriod = ""
            sPeriodCode = ""
            sYearCode = ""

            'Determine the type of action.
            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parFinBIReportingCode = New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            parEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            parJournalType = New SqlParameter("@JournalType", SqlDbType.NVarChar)
            parJournalNo = New SqlParameter("@JournalNo", SqlDbType.NVarChar)
            parMainJEJournalNo = New SqlParameter("@MainJEJournalNo", SqlDbType.NVarChar)
            parRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar)
            parJournalDate = New SqlParameter("@JournalDate", SqlDbType.DateTime)
            parAggregateCode = New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            parLoginId = New SqlParameter("@LoginId", SqlDbType.Int)

            parReturnJournalCode = New SqlParameter("@Fin_JournalCodeReturn", SqlDbType.Int)

            ' An empty sFinCode means insert. Any other value is treated as the code of an
            ' existing header to update.
            If sFinCode = "" Then

                sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_MainInsert"

                ' For an insert, the stored procedure returns the new journal code through this
                ' output parameter.
                parReturnJournalCode.Direction = ParameterDirection.Output

                parReturnJournalCode.Value = ""
                parReturnJournalCode.Value = 0

                sActionType = "Insert"

            Else

                gf_RetrieveExistingRecord(sFinCode, sExistingJournalNo, sExistingYear, sExistingPeriod)

                ' The audit text records a change of journal number only. Other edited fields
                ' leave sNewValue empty.
                If sExistingJournalNo <> txtJournalNo.Text Then

                    sNewValue = "Journal no has been change from " & Chr(34) & sExistingJournalNo & _
                    Chr(34) & " to " & Chr(34) & txtJournalNo.Text & Chr(34)

                End If

                sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_MainUpdate"

                ' For an update, the parameter is replaced with an input named after the journal
                ' code column. The update procedure therefore receives the code of the row to
                ' change rather than returning one.
                parReturnJournalCode = New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.Int)
                parReturnJournalCode.Value = sFinCode

                sReturnJournalCode = sFinCode

                sActionType = "Update"

            End If

            parGroupCode.Value = GroupId
            parFinBIReportingCode.Value = cboInvestingCo.Text("Fin_BI_ReportingCode")
            parEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Every header saved here has type "J". The summary grid in gf_IntializeForm lists
            ' only rows of that type.
            parJournalType.Value = "J"
            parJournalNo.Value = txtJournalNo.Text
            parMainJEJournalNo.Value = sMainJEJournalNo
            parRemarks.Value = txtRemarks.Text
            parJournalDate.Value = dtDate.Value
            parAggregateCode.Value = txtAggregate.Text
            parLoginId.Value = LoginId

            ' The date is passed as day, abbreviated month name and four-digit year, so
            ' gf_RetrieveFiscalYearPeriod receives the date without its time part.
            sJournalDate = Format(dtDate.Value, "dd MMM yyyy")

            gf_RetrieveFiscalYearPeriod(sJournalDate, sPeriodCode, sYearCode)


            ' The audit row is written before the header is stored. If the audit insert fails,
            ' nothing is saved and the caller rolls back.
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtJournalNo.Text, "", "", "", "", sPeriodCode, sYearCode, sNewValue, sActionType, True) = False Then
                gf_SaveRecord = False
                Exit Function
            End If


            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parGroupCode, _
            parFinBIReportingCode, parEntityCode, parJournalType, parJournalNo, parMainJEJournalNo, parRemarks, parJournalDate, _
            parAggregateCode, parLoginId, parReturnJournalCode)

            ' The output value is read only after the procedure has run. For an update,
            ' sReturnJournalCode was already set to sFinCode.
            If sFinCode = "" Then
                sReturnJournalCode = CStr(parReturnJournalCode.Value)
            End If

        Catch ex
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    'This procedure will be invoke by Main procedure gf_SaveRecord
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sReturnJournalCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
    ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dtDate As DateTimePicker, _
    ByRef blnAutoReversal As Boolean, ByRef txtJournalNo As FMerge_TextBox, ByRef chkReminder As CheckBox, _
    ByRef PrevGroup As String, ByRef PrevEntity As String) As Boolean

        ' This saves the detail lines of a header written by the overload above, then rebuilds the
        ' summaries and the dividend movement. It rolls back the whole transaction on every
        ' failure path.
        Dim dsCode As DataSet
        Dim sSqlstring As String
        Dim sSqlStoredProcedure As String
        Dim parReturnJournalCode As SqlParameter

        Dim iReturnValue As Object
        Dim blnCheckExist As Boolean
        Dim ex As Exception

        Try

            dsCode = New DataSet
            blnCheckExist = False
            parReturnJournalCode = New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.Int)
            ' This query checks that the header under sReturnJournalCode exists. The same text is
            ' rerun after each group of stored procedures below, and the save stops if the header
            ' is gone.
            sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_Journal_Main WITH (NOLOCK) WHERE GroupCode = '" & _
            GroupId & "' AND Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sReturnJournalCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        'Exist
                        blnCheckExist = True

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

            If blnCheckExist = False Then

                ' For a new journal a missing header fails quietly. Only an edit shows the
                ' "UpdateNoRecord" message.
                If sFinCode <> "" Then

                    gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                End If

                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function

            End If


            'Delete records from details (Datagrid Entry)
            'This procedure contains a delete function
            If Not pf_SaveDetail(sReturnJournalCode, dgDetailEntry) Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' The two summary procedures run after the new detail lines are inserted, once at
            ' summary level and once at level four.
            sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_COASummaryInsert"
            parReturnJournalCode.Value = sReturnJournalCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parReturnJournalCode)



            sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_COASummaryL4Insert"
            parReturnJournalCode.Value = sReturnJournalCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parReturnJournalCode)


            'Update records from details (Datagrid Entry)
            blnCheckExist = False

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        'Exist
                        blnCheckExist = True

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

            If blnCheckExist = False Then

                If sFinCode <> "" Then

                    gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                End If

                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function

            End If

            'Delete the details summary record if any
            If Not pf_SaveSummaryRecompute(sReturnJournalCode) Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' The summary recompute runs first and the summary details are deleted after it. The
            ' summary details are read by the recompute, so this order must stay.
            sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_COASummaryDetailsDelete"
            parReturnJournalCode.Value = sReturnJournalCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parReturnJournalCode)


            'Update records from details (Datagrid Entry)
            blnCheckExist = False

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        'Exist
                        blnCheckExist = True

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

            If blnCheckExist = False Then

                If sFinCode <> "" Then

                    gclsError.gf_ErrorHandler("UpdateNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                End If

                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function

            End If


            'Generate new auto journal no.

            If sFinCode = "" Then    'Only when insert new record

                'Validate duplicate journal no for auto numbering.
                iReturnValue = ""

                ' iReturnValue holds the name of the auto-number counter: "JounalKeyFinanceAuto"
                ' for reversals and "JounalKeyFinance" for normal journals.
                If blnAutoReversal Then
                    iReturnValue = "JounalKeyFinanceAuto"
                Else

                    iReturnValue = "JounalKeyFinance"

                End If
                ' A number is drawn only for a new journal, once its header and lines are stored.
                ' If drawing the number fails, the whole save is rolled back.
                If Not gf_AutoNumber(iReturnValue, txtJournalNo, "", "", True) Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

            End If

            ' A reminder row is added only when the box is ticked.
            If chkReminder.Checked Then

                'Update the journal code into the table.
                parReturnJournalCode.Value = sReturnJournalCode

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                "Finproc_Trx_BI_KeyFinancial_Journal_ReminderInsert", _
                parReturnJournalCode)

            End If

            'Calculate Dividend value
            Dim slErrMsg As String = ""
            ' If the dividend recalculation fails, its message is shown and the whole save,
            ' including the reversal, is rolled back.
            If Not pf_Divindend(cboInvestingCo, cboEntity, dgDetailEntry, PrevGroup, PrevEntity, dtDate, slErrMsg) Then
                gclsError.gf_ErrorHandler(slErrMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            Return True

        Catch ex
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    'Purpose        :   Update journal no. in the list of records at once for selected funding code.
    'Function name  :   gf_SaveRecord(ByRef txtJournalNo As FMerge_TextBox, ByRef sFinCode As String, ByRef sFormName As String) As Boolean
    'Calls          :   gf_RetrieveExistingRecord, gf_AuditTrialInsert, gf_ExecuteDataset.
    'Called By      :   clsTrxJournalReversal.gf_ReverseCreateJournalReversal(), clsTrxJournalReversal.gf_ReverseCreateJournalReversalBatch()
    'Parameters     :   txtJournalNo As FMerge_TextBox, sFinCode As String, sFormName As String.
    'Return         :   True or False.
    'Date created   :   15th Jan 2006.
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    '===============================================================================

    Public Overloads Function gf_SaveRecord(ByRef txtJournalNo As FMerge_TextBox, ByRef sFinCode As String, ByRef sFormName As String) As Boolean

        Dim sSelectQuery As String
        Dim sOldValue As String
        Dim sNewValue As String
        Dim sOldYear As String
        Dim sOldPeriod As String
        Dim sSearchForText As String
        Dim ex As Exception

        Try
            gf_SaveRecord = True
            sSelectQuery = ""
            sSearchForText = ""
            sOldValue = ""
            sOldYear = ""
            sOldPeriod = ""
            sNewValue = ""

            sSearchForText = txtJournalNo.Text.Replace("'", "''")
            gf_RetrieveExistingRecord(sFinCode, sOldValue, sOldYear, sOldPeriod)

            If sOldValue <> txtJournalNo.Text Then

                sNewValue = "Journal No has been change from " & Chr(34) & sOldValue & Chr(34) & _
                " to " & Chr(34) & txtJournalNo.Text & Chr(34)

            End If

            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", txtJournalNo.Text, "", "", "", "", sOldYear, sOldPeriod, sNewValue, "Update", False) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            sSelectQuery = "UPDATE Trx_BI_KeyFinancial_Journal_Main SET JournalNo = '" & sSearchForText & _
            "' WHERE Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "' "


            gf_ExecuteDataset(sSelectQuery)

        Catch ex
            gf_SaveRecord = False
        End Try

    End Function

    'This procedure will be invoke by Main procedure gf_SaveRecord
    Private Function pf_SaveDetail(ByRef FinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean

        ' Only rows with text in the account column are stored. Each row becomes one call to the
        ' insert procedure, and the same parameter objects are reused for every row.
        Dim iCount As Integer
        Dim sSqlStoredProcedure As String
        Dim parFinCode As SqlParameter
        Dim parFinCOACode As SqlParameter
        Dim parDebit As SqlParameter
        Dim parCredit As SqlParameter
        Dim parForexDebit As SqlParameter
        Dim parForexCredit As SqlParameter
        Dim parForexRate As SqlParameter
        Dim parFinIndustriesCode As SqlParameter
        Dim parFinCountryCode As SqlParameter
        Dim parAssetsCountryCode As SqlParameter
        Dim ex As Exception

        Try
            pf_SaveDetail = True

            sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_DetailsInsert"

            parFinCode = New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.Int)
            parFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            parDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            parCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            'Array of new columns 13 sep 05
            parForexRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            parForexDebit = New SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            parForexCredit = New SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            'For industries and location added 1 Nov
            parFinIndustriesCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            parFinCountryCode = New SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            parAssetsCountryCode = New SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            With dgDetailEntry

                If .Rows.Count > 0 Then

                    For iCount = 0 To .Rows.Count - 1

                        If CStr(.Rows(iCount).Cells(0).Value) <> "" Then

                            parFinCode.Value = FinCode

                            parFinCOACode.Value = .Rows(iCount).Cells(0).Tag

                            ' The True argument converts to -1, so FormatNumber uses the regional
                            ' default number of decimals. The resulting text is then assigned to a
                            ' Decimal parameter.
                            parDebit.Value = FormatNumber(.Rows(iCount).Cells(2).Value, True)
                            parCredit.Value = FormatNumber(.Rows(iCount).Cells(3).Value, True)

                            ' The forex rate is fixed at 1, so the forex amounts equal the base
                            ' amounts. For example, a debit of 250.50 gives a forex debit of
                            ' 250.50.
                            parForexRate.Value = 1
                            parForexDebit.Value = parDebit.Value * parForexRate.Value
                            parForexCredit.Value = parCredit.Value * parForexRate.Value

                            ' An empty segment or country cell is stored as whatever
                            ' IsDBNumberNothing returns for an empty Tag.
                            parFinIndustriesCode.Value = IsDBNumberNothing(.Rows(iCount).Cells(4).Tag)
                            parFinCountryCode.Value = IsDBNumberNothing(.Rows(iCount).Cells(5).Tag)
                            parAssetsCountryCode.Value = IsDBNumberNothing(.Rows(iCount).Cells(6).Tag)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, _
                            parFinCode, parFinCOACode, parDebit, parCredit, parFinIndustriesCode, parFinCountryCode, parForexRate, _
                            parForexDebit, parForexCredit, parAssetsCountryCode)
                        End If

                    Next
                End If
            End With

        Catch ex

            pf_SaveDetail = False
        End Try
    End Function

    'This procedure will be invoke by Main procedure gf_SaveRecord

    Private Function pf_Divindend(ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
    ByRef sPrevGroup As String, ByRef sPrevEntity As String, ByRef dtDate As DateTimePicker, ByRef sErrorMsg As String) As Boolean
        ' This has no Try block, so a database error here reaches the caller's Catch. That Catch
        ' rolls back the save or delete.
        Dim dtsDataset As DataSet
        Dim sQuerry As String
        Dim iValue As Integer
        Dim iCount As Integer

        pf_Divindend = True
        iValue = 0

        With dgDetailEntry
            If .Rows.Count > 0 Then
                For iCount = 0 To .Rows.Count - 1
                    If CStr(.Rows(iCount).Cells(0).Value) <> "" Then
                        ' Each line's account is looked up in ListCOA for this group to get its
                        ' level-one code.
                        sQuerry = "SELECT COA_LevelOne_Code FROM ListCOA WITH (NOLOCK) WHERE Groupcode='" & GroupId & "' AND Fin_COA_Code='" & .Rows(iCount).Cells(0).Tag & "'"
                        dtsDataset = gf_ExecuteDataset(sQuerry)
                        If dtsDataset.Tables.Count > 0 Then
                            If dtsDataset.Tables(0).Rows.Count > 0 Then

                                ' A line triggers the dividend recalculation when its level-one
                                ' code is "51" and it is not the retained earnings account. One
                                ' such line is enough.
                                If dtsDataset.Tables(0).Rows(0).Item("COA_LevelOne_Code") = "51" Then
                                    If (.Rows(iCount).Cells(0).Tag <> gRetainedEarning) Then
                                        iValue = 1
                                    End If
                                End If

                            End If
                        End If

                    End If

                Next
            End If

        End With


        If iValue = 1 Then
            ' This runs for the current reporting code and entity, at the period of dtDate. A
            ' failure here does not skip the second call. The result is False if either call
            ' fails, and sErrorMsg keeps the last message.
            If Not gf_CalculateDiv(cboInvestingCo, cboEntity, gf_Period(dtDate.Value), sErrorMsg) Then
                pf_Divindend = False
            End If
            ' When the journal had a previous reporting code or entity, dividends are recalculated
            ' for that pair too. A change of group or entity then corrects the old side as well.
            If sPrevEntity <> "" Or sPrevGroup <> "" Then
                Dim objCboInvestingCo As New FMerge_LookUp
                Dim objCboEntity As New FMerge_LookUp
                ' New look-ups are built and positioned on the previous codes, because
                ' gf_CalculateDiv reads the codes from look-up controls.
                gf_IntializeGrpEntity(objCboEntity, objCboInvestingCo)
                objCboInvestingCo.ReturnID(sPrevGroup, "Fin_BI_ReportingCode")
                objCboEntity.ReturnID(sPrevEntity, "Fin_Entity_Main_Code")
                If Not gf_CalculateDiv(objCboInvestingCo, objCboEntity, gf_Period(dtDate.Value), sErrorMsg) Then
                    pf_Divindend = False
                End If
            End If
        End If

    End Function

    'This procedure will be invoke by Main procedure gf_SaveRecord
    Private Function pf_SaveSummaryRecompute(ByRef sFinCode As String) As Boolean

        ' The recompute procedure receives the group and journal code. Any exception returns False
        ' with no message, and the caller then rolls back.
        Dim sSqlStoredProcedure As String
        Dim parGroupCode As SqlParameter
        Dim parFinCode As SqlParameter
        Dim ex As Exception

        Try
            pf_SaveSummaryRecompute = True

            sSqlStoredProcedure = "Movement_KeyFinancial_Journal_RecomputeCOASummary"

            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parFinCode = New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.Int)

            parGroupCode.Value = GroupId
            parFinCode.Value = sFinCode


            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, _
            parGroupCode, parFinCode)

            pf_SaveSummaryRecompute = True

        Catch ex

            pf_SaveSummaryRecompute = False
        End Try
    End Function

    'Purpose        :   Delete record from database.
    'Function name  :   gf_DeleteRecord(ByRef sFinCode As String,ByRef sFinReverseCode As String, ByRef bIsDelete As Boolean) As Boolean
    'Calls          :   gf_ExecuteStoredProcedure, gf_AuditTrialInsert.
    'Called By      :   frmTrxJournalEntry
    'Parameters     :   sFinCode As String, ByRef bIsDelete As Boolean
    'Return         :   True or False.
    'Assumption     :   Reversal journal will be tagged to the main journal no.
    'Date created   :   30 Aug 2005.
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    '31 Aug 2006                    Correct original JE will not able to be deleted if the JE has reversal data
    'Date           Reason
    '===============================================================================

    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinReverseCode As String, ByRef bIsDelete As Boolean, ByRef dtNextDate As DateTimePicker, _
                                    ByRef dgNextDetails As FMerge_DataGridViewEntry, ByRef chkAutoReversal As CheckBox, ByRef chkReclassType As CheckBox, _
                                    ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef PrevGroup As String, ByRef PrevEntity As String, _
                                    ByRef dgvDetails As FMerge_DataGridViewEntry, _
                                    ByRef sFormName As String) As Boolean

        ' bIsDelete True means a user delete: this method opens its own transaction, checks the
        ' lock row and commits. bIsDelete False means it is called from gf_SaveRecord inside the
        ' caller's transaction, so there is no lock check and no commit here.
        Dim sSqlstring As String
        Dim sSqlStoredProcedure As String
        Dim dsCode As DataSet
        Dim parFinCode As SqlParameter

        Dim blnCheckExist As Boolean
        Dim ex As Exception
        Dim dgvReversalDetail As FMerge_DataGridViewEntry
        Dim dtpReversal As DateTimePicker
        Dim iCurrentPeriod, iNextPeriod As Integer

        Try
            ' The result starts as True, so an empty code or "0" returns True without touching the
            ' database.
            gf_DeleteRecord = True

            sSqlstring = ""
            sSqlStoredProcedure = ""
            blnCheckExist = False
            dsCode = New DataSet

            If sFinCode = "" Then
                Exit Function
            End If

            'Do not authorize Journal Entry with Journal Code (Edit from other template)
            If sFinCode = "0" Then

                Exit Function

            ElseIf bIsDelete Then

                'Start Transaction
                gf_BeginTrans()

            End If

            parFinCode = New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.Int)


            If bIsDelete Then
                sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_Journal_Check WITH (NOLOCK) WHERE Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"
                dsCode = gf_ExecuteDataset(sSqlstring)
                With dsCode
                    If .Tables.Count > 0 Then
                        Dim dtCode As DataTable
                        dtCode = dsCode.Tables(0)
                        If dtCode.Rows.Count > 0 Then
                            'Exist
                            blnCheckExist = True
                        End If
                        dtCode = Nothing
                    End If
                End With
                If blnCheckExist = False Then
                    sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_CheckInsert"
                    parFinCode.Value = sFinCode
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parFinCode)
                Else
                    gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
            End If

            'chk if the code is main or reversal record
            If bIsDelete Then
                ' On a user delete the reversal code is looked up here. When called from save, the
                ' caller passes it in.
                Call gf_CheckAutoReversal(sFinCode, sFinReverseCode, "")
            End If

            'Delete movement all movement for reversal journal code

            Dim sMsg As String = ""

            If sFinReverseCode <> "" Then

                If bIsDelete Then
                    ' The reversal's own period is checked for a year lock before anything is
                    ' removed. Nothing is passed as the ErrorProvider, which works because the
                    ' auto-reversal path of gf_ValidateYLRecord never uses it.
                    If Not gf_ValidateYLRecord(Nothing, sFinReverseCode, True, dtNextDate, True, sMsg) Then
                        gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If


                End If

                'chk if reverse note is auto generate or main

                pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgNextDetails, 0)
                ' The reversal's lines and stored date are loaded before its rows are deleted.
                ' They are needed afterwards to recalculate dividends for the periods it affected.
                gf_RetrieveRecord(sFinReverseCode, dgNextDetails)

                dtpReversal = New DateTimePicker
                gf_RetrieveRecord(sFinReverseCode, dtpReversal)

                If bIsDelete = False Then

                    ' When neither box is ticked, bAll is True, so the reversal is removed
                    ' completely. When one is ticked, only its lines are removed and its header
                    ' stays, so the save can update it under the same code.
                    If Not gf_DeleteRecord(sFinReverseCode, False, _
                    CBool(IIf(Not chkAutoReversal.Checked And Not chkReclassType.Checked, True, False)), sFormName) Then
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If


                    If Not chkAutoReversal.Checked And Not chkReclassType.Checked Then
                        If Not gf_DeleteJustMainRecord(sFinReverseCode, sFormName) Then
                            gf_RollbackTrans()
                            gf_DeleteRecord = False
                            Exit Function
                        End If
                    End If


                    If Not pf_Divindend(cboInvestingCo, cboEntity, dgNextDetails, PrevGroup, PrevEntity, dtNextDate, sMsg) Then
                        gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                    ' If the new next-period date and the reversal's stored date fall in different
                    ' financial years, dividends are recalculated for the stored date as well.
                    iCurrentPeriod = gf_Period(dtNextDate.Value)
                    iNextPeriod = gf_Period(dtpReversal.Value)

                    Dim sCurrentYearCode, sNextYearCode As String
                    sCurrentYearCode = pclsJournal.gf_RetrieveFinYearCode(iCurrentPeriod)
                    sNextYearCode = pclsJournal.gf_RetrieveFinYearCode(iNextPeriod)

                    If sCurrentYearCode <> sNextYearCode Then
                        If Not pf_Divindend(cboInvestingCo, cboEntity, dgNextDetails, PrevGroup, PrevEntity, dtpReversal, sMsg) Then
                            gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                            gf_RollbackTrans()
                            gf_DeleteRecord = False
                            Exit Function

                        End If
                    End If

                Else
                    ' On a user delete the reversal is fully removed, and dividends are
                    ' recalculated at both the next-period date and the reversal's stored date.
                    If Not gf_DeleteRecord(sFinReverseCode, True, True, sFormName) Then
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                    If Not pf_Divindend(cboInvestingCo, cboEntity, dgNextDetails, PrevGroup, PrevEntity, dtNextDate, sMsg) Then
                        gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                    If Not pf_Divindend(cboInvestingCo, cboEntity, dgNextDetails, PrevGroup, PrevEntity, dtpReversal, sMsg) Then
                        gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                        gf_RollbackTrans()
                        gf_DeleteRecord = False
                        Exit Function
                    End If

                End If

                dtpReversal.Dispose()

            End If

            ' This grid and date picker hold the original journal's lines and stored date, read
            ' before deletion for the dividend recalculation below.
            dgvReversalDetail = New FMerge_DataGridViewEntry
            pclsTrxReversalJournalReminder.gf_ReversalInitialize(dgvReversalDetail, 0)
            gf_RetrieveRecord(sFinCode, dgvReversalDetail)

            dtpReversal = New DateTimePicker
            gf_RetrieveRecord(sFinCode, dtpReversal)

            'Get key financial reversal record from db we need it to delete auto reversal record if presence

            If Not bIsDelete Then
                ' From save, only the detail lines are removed, without the summary recompute. The
                ' save then inserts new lines and recomputes. A user delete removes the lines, the
                ' summaries and the header.
                If Not gf_DeleteRecord(sFinCode, False, False, sFormName) Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
            Else
                If Not gf_DeleteRecord(sFinCode, True, True, sFormName) Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
            End If

            ' Dividends are recalculated at the journal's stored date, after its lines are gone.
            If Not pf_Divindend(cboInvestingCo, cboEntity, dgvReversalDetail, PrevGroup, PrevEntity, dtpReversal, sMsg) Then
                gclsError.gf_ErrorHandler(sMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                gf_RollbackTrans()
                gf_DeleteRecord = False
                Exit Function
            End If
            dtpReversal.Dispose()
            CType(dgvReversalDetail, System.ComponentModel.Component).Dispose()

            If bIsDelete Then
                sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_CheckDelete"
                parFinCode.Value = sFinCode
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parFinCode)
                gf_CommitTrans()
            End If

        Catch ex
            ' Failures roll back without a message. Messages are shown inside the failing step.
            gf_RollbackTrans()
            gf_DeleteRecord = False
        End Try

    End Function

    ''' <summary>
    ''' This loads only the stored journal date into the picker. If no row exists, the picker keeps
    ''' its value.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dtOriJournalDate As DateTimePicker) As Boolean

        'Retrieve header
        Dim sSqlstring As String
        Dim dsCode As DataSet
        Dim ex As Exception

        Try
            gf_RetrieveRecord = True

            dsCode = New DataSet

            sSqlstring = "SELECT JournalDate FROM Trx_BI_KeyFinancial_Journal_Main WITH (NOLOCK) WHERE Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        dtOriJournalDate.Value = dtCode.Rows(0).Item("JournalDate")

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

        Catch ex
            gf_RetrieveRecord = False
        End Try



    End Function
    ''' <summary>
    ''' The outputs are set only when the journal date falls inside a period and year of this group.
    ''' Otherwise they keep the values passed in, and errors leave them unchanged.
    ''' </summary>
    Private Sub gf_RetrieveExistingRecord(ByRef sFinCode As String, ByRef sExistingJournalNo As String, ByRef sExistingYear As String, _
    ByRef sExistingPeriod As String)
        'Purpose        :   Retrieve the existing journal no, fiscal year and fiscal period.

        'Retrieve header
        Dim sSqlstring As String
        Dim dsCode As DataSet
        Dim ex As Exception

        Try
            dsCode = New DataSet

            sSqlstring = "SELECT JournalNo, FiscalYear, FiscalPeriod" & _
            " FROM Trx_BI_KeyFinancial_Journal_Main A WITH (NOLOCK) " & _
            "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
            "     A.GroupCode = B.GroupCode And JournalDate >= B.StartDate And JournalDate <= B.EndDate " & _
            "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
            "WHERE A.GroupCode = '" & GroupId & "' AND Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        sExistingJournalNo = dtCode.Rows(0).Item("JournalNo")
                        sExistingYear = dtCode.Rows(0).Item("FiscalYear")
                        sExistingPeriod = dtCode.Rows(0).Item("FiscalPeriod")

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

        Catch ex

        End Try

    End Sub

    ''' <summary>
    ''' This deletes one journal's lines. bDelete also recomputes and clears the summaries, and bAll
    ''' also writes the audit row and deletes the header. An empty code returns False with no
    ''' change.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean

        'Purpose        :   Delete the selected record from database.
        'Did not have confirmatory message because it occured within deleteRecord procedure in the form (already comfirm).
        'Function name  :   gf_DeleteRecord(ByRef sFinCode As String) As Boolean
        'Calls          :   gf_IsRecordExist()
        'Called By      :   frmTrxJournalEntry
        'Parameters     :   sFinCode As String
        'Return         :   Boolean
        'Date created   :   30 Aug 2005
        'Modification History:
        '===============================================================================
        'Date           Modified By     Reason
        '19 Nov 2005                    Add a code condition for auto reversal deletion
        '               1.06.2007       Apply Year lock
        'Date           Reason
        '===============================================================================

        Dim sTempSheetName As String
        Dim sOldPeriod As String
        Dim sOldYear As String
        Dim blnCheckExist As Boolean
        Dim dsCode As DataSet
        Dim parFinCode As SqlParameter
        Dim sSqlStoredProcedure As String
        Dim sSqlstring As String
        Dim ex As Exception

        Try
            sTempSheetName = ""
            sOldYear = ""
            sOldPeriod = ""
            blnCheckExist = False
            dsCode = New DataSet

            If sFinCode = "" Then Exit Function

            parFinCode = New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.Int)

            ' A journal with no detail rows is reported as "UpDelNoRecord" and not deleted.
            sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_Journal_Details WITH (NOLOCK) " & _
            "WHERE Fin_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        'Exist
                        blnCheckExist = True

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

            If blnCheckExist = False Then

                gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                gf_DeleteRecord = False
                Exit Function

            End If

            ' The summary procedures run while the detail rows still exist, before the details are
            ' deleted below.
            sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_COASummaryInsert"
            parFinCode.Value = sFinCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parFinCode)

            sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_COASummaryL4Insert"
            parFinCode.Value = sFinCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parFinCode)

            blnCheckExist = False
            ' The detail rows are checked again after the summary procedures. If they have gone,
            ' the delete stops.
            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        'Exist
                        blnCheckExist = True

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

            If blnCheckExist = False Then

                gclsError.gf_ErrorHandler("UpDelNoRecord", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)

                gf_DeleteRecord = False
                Exit Function

            End If


            sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_DetailsDelete"
            parFinCode.Value = sFinCode
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parFinCode)

            If bDelete Then

                'Delete the details summary record if any
                If Not pf_SaveSummaryRecompute(sFinCode) Then
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_COASummaryDetailsDelete"
                parFinCode.Value = sFinCode
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parFinCode)

            End If

            If bAll Then

                ' The journal number, year and period for the audit are read before the header is
                ' removed, because the lookup joins on the header row.
                gf_RetrieveExistingRecord(sFinCode, sTempSheetName, sOldYear, sOldPeriod)

                If gf_AuditTrialInsert(sFormName, "", "", "", "", "", sTempSheetName, "", "", "", "", sOldYear, sOldPeriod, "", "Delete", True) = False Then
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_MainDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parFinCode)
            End If

            Return True

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try


    End Function


    'Purpose        :   Get group and entity from the existing tranx record.
    'Function name  :   gf_RetrievePrevEntityGrp(ByRef sFinCode As String, ByRef sPrevGroup As String, ByRef sPrevEntity As String) As Boolean
    'Calls          :   gf_ExecuteDataset.
    'Called By      :   gf_SaveRecord
    'Parameters     :   sFinCode As String, sPrevGroup As String, sPrevEntity As String
    'Return         :   True or False.
    'Date created   :   30 Aug 2005.
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Function gf_RetrievePrevEntityGrp(ByRef sFinCode As String, ByRef sPrevGroup As String, ByRef sPrevEntity As String) As Boolean

        'Retrieve header
        Dim sSqlstring As String
        ' Both outputs default to empty, so a new or missing journal yields empty strings. Errors
        ' are swallowed, and callers use only the outputs.
        Dim dsCode As DataSet
        Dim ex As Exception

        Try
            'set default
            sPrevGroup = ""
            sPrevEntity = ""

            dsCode = New DataSet

            sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_Journal_Main WITH (NOLOCK) " & _
            "WHERE Fin_BI_KeyFinan_Journal_Code= '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then
                        Dim drCode As DataRow

                        drCode = dtCode.Rows(0)

                        'Replace all into the fields in the Journal Entry form.

                        sPrevGroup = IsDBStrNull(drCode("Fin_BI_ReportingCode"))
                        sPrevEntity = IsDBStrNull(drCode("EntityCode"))

                    End If ' if .Rows.count > 0

                    dtCode = Nothing

                End If ' If .Tables.Count > 0 Then

            End With

        Catch ex

        End Try
    End Function


    ''' <summary>
    ''' This removes only the header row, after writing a "Delete" audit entry with the number, year
    ''' and period read before removal.
    ''' </summary>
    Private Function gf_DeleteJustMainRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Dim parFinCode As SqlParameter
        Dim sSqlStoredProcedure As String
        Dim sOldValue As String
        Dim sOldPeriod As String
        Dim sOldYear As String
        Dim ex As Exception


        Try
            sSqlStoredProcedure = "Finproc_Trx_BI_KeyFinancial_Journal_MainDelete"

            sOldValue = ""
            sOldYear = ""
            sOldPeriod = ""

            If sFinCode = "" Then Exit Function

            gf_RetrieveExistingRecord(sFinCode, sOldValue, sOldYear, sOldPeriod)

            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", sOldValue, "", "", "", "", sOldYear, sOldPeriod, "", "Delete", True) = False Then
                gf_DeleteJustMainRecord = False
                Exit Function
            End If

            parFinCode = New SqlParameter("@Fin_BI_KeyFinan_Journal_Code", SqlDbType.Int)

            parFinCode.Value = sFinCode

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parFinCode)

            Return True
        Catch ex
            gf_DeleteJustMainRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteJustMainRecord = False
        End Try

    End Function

    'Purpose        :   Populate LookUpFormat based on the current datagrid column.
    'Function name  :   gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, ByRef 
    '                   cboInvestingCo As FMerge_LookUp) As Boolean
    'Calls          :   pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo) As String
    'Called By      :   dgvJEntry_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJEntry.CellEnter.
    'Parameters     :   dgDetailEntry As FMerge_DataGridViewEntry, iClickColumn As Integer, cboEntity As FMerge_LookUp, cboInvestingCo As FMerge_LookUp.
    'Return         :   Event.
    'Date created   :   01 Oct 2005.
    'Modfication History:
    '===============================================================================
    'Date           Modified By     Reason
    '29.Nov.2006                    store COA's tag in the main journal table for finance to recognise
    'Date           Reason
    '===============================================================================

    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, _
    ByRef cboInvestingCo As FMerge_LookUp)

        Dim sSqlString As String
        Dim sDisplayMember As String
        Dim sWhereClause As String
        Dim ex As Exception

        Try
            sWhereClause = ""
            ' The column index follows the layout built in gf_IntializeForm: 0 and 1 are account,
            ' 4 is business segment, 5 is customer location and 6 is assets location.
            Select Case iClickColumn
                Case 0, 1

                    'Populate Looked Up string based on account section (Chart of Account).

                    sSqlString = "SELECT Fin_COA_Code, COA_Code As [Account], A.Description" & _
                    " FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                    ' The current profit and loss account is excluded from the account list. Codes
                    ' are sorted as numbers, so "10" comes after "9", and this needs every
                    ' COA_Code to be numeric.
                    sWhereClause = "WHERE A.GroupCode='" & GroupId & "' AND Fin_COA_Code<> " & gCurrentPL & _
                    " ORDER BY CAST(COA_Code as NUMERIC) "

                    ' Column 0 shows the account code and column 1 the description. Both columns
                    ' share the "Fin_COA_Code" tag as the look-up key.
                    If iClickColumn = 0 Then

                        sDisplayMember = "Account"

                    Else

                        sDisplayMember = "Description"

                    End If

                    Call dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSqlString, sWhereClause, sDisplayMember, "", "ObreRix", _
                    "M_COA_LevelFour", True)
                Case 4

                    'Populate Looked Up string based on account section (Business Segment).

                    'Check for unclassified & unallocated

                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then

                        ' For an account flagged for this column with True, the only choice
                        ' offered is the group's unclassified value. With False it is the group's
                        ' unallocated value. gf_Validate enforces the same rule on save.
                        If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                    (dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) Then

                            sSqlString = "SELECT Fin_IndustriesCode, Description" & _
                               " FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                               "M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode"

                            sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"

                        Else

                            If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                    (dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) _
                            Then

                                sSqlString = "SELECT Fin_IndustriesCode, Description" & _
                                    " FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                    "M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode"

                                sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"

                            Else

                                If cboInvestingCo.Text > "" Then

                                    sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                    sWhereClause = ""

                                Else

                                    sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                    sWhereClause = ""

                                End If

                            End If

                        End If

                    Else

                        If cboInvestingCo.Text > "" Then

                            sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            sWhereClause = ""

                        Else

                            sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            sWhereClause = ""

                        End If

                    End If

                    sDisplayMember = "Description"
                    Call dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSqlString, sWhereClause, sDisplayMember, "", "ObreRix", _
                    "M_Entity", True)

                Case 5

                    'Check for unclassified & unallocated

                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then

                        'Check for unclassified automation changes
                        'Aug 28 2008

                        If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                    (dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) Then
                            sSqlString = "SELECT Fin_CountryCode, Description" & _
                            " FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                            "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                            "M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"

                            sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"


                        Else
                            If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                    (dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) _
                            Then
                                sSqlString = "SELECT Fin_CountryCode, Description" & _
                                     " FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                     "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                     "M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"

                                sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"

                            Else

                                If cboInvestingCo.Text > "" Then

                                    sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                    sWhereClause = ""

                                Else

                                    sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                    sWhereClause = ""

                                End If

                            End If
                        End If
                    Else

                        If cboInvestingCo.Text > "" Then

                            sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            sWhereClause = ""

                        Else

                            sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            sWhereClause = ""

                        End If

                    End If

                    sDisplayMember = "Description"
                    Call dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSqlString, sWhereClause, sDisplayMember, "", "ObreRix", _
                    "M_Entity", True)

                Case 6

                    'Check for unclassified & unallocated

                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then

                        If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                    (dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) Then

                            sSqlString = "SELECT Fin_CountryCode, Description" & _
                               " FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                               "M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"

                            sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"

                        Else

                            If pclsJournal.gf_CheckUnClassifiedUnallocated _
                                    (dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) _
                            Then

                                sSqlString = "SELECT Fin_CountryCode, Description" & _
                                    " FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                    "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                    "M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"

                                sWhereClause = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"

                            Else

                                If cboInvestingCo.Text > "" Then

                                    sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                    sWhereClause = ""

                                Else

                                    sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                                    sWhereClause = ""

                                End If

                            End If

                        End If

                    Else

                        If cboInvestingCo.Text > "" Then

                            sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            sWhereClause = ""

                        Else

                            sSqlString = pclsCommonUseCode.gf_GetEntrySegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            sWhereClause = ""

                        End If

                    End If

                    sDisplayMember = "Description"
                    Call dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSqlString, sWhereClause, sDisplayMember, "", "ObreRix", _
                    "M_Entity", True)

                ' The amount columns, 2 and 3, get a number box instead of a look-up.
                Case Else
                    dgDetailEntry.AddNumberBox(False, 0, 0)
                    Exit Sub
            End Select

            dgDetailEntry.AddNumberBox(False, 2, 0)

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    'Purpose        :   Retrieve default customer location and assets based on entity and investing company.
    'Function name  :   RetrieveDefaultCustLocAssetBusiness(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef sFinCOACode As String) As Boolean
    'Calls          :   gf_ExecuteDataset.
    'Called By      :   dgJEntry_CellEnd.
    'Parameters     :   cboEntity As FMerge_LookUp, cboInvestingCo As FMerge_LookUp, dgDetailEntry As FMerge_DataGridViewEntry, sFinCOACode As String
    'Return         :   True or False.
    'Date created   :   01 Nov 2005.
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    '07.06.06                       Add jobcode information
    'Date           Reason
    '===============================================================================
    Public Sub RetrieveDefaultCustLocAssetBusiness(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, _
    ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef sFinCOACode As String)

        'if unclassified COA, dun retrieve default value

        Dim ex As Exception

        Try

            ' Defaults are filled only for columns where the account has neither flag. A flagged
            ' column must hold the fixed value checked in gf_Validate.
            If Not pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, True) Then
                If Not pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, False) Then
                    ps_RetrieveDefaultBusinessSegment(cboEntity, cboInvestingCo, dgDetailEntry)
                End If
            End If

            If Not pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, True) Then

                If Not pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, False) Then
                    pf_RetrieveDefaultCustomerLocation(cboEntity, cboInvestingCo, dgDetailEntry)
                End If


            End If

            If Not pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, True) Then
                If Not pclsJournal.gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, False) Then
                    pf_RetrieveDefaultCustomerAssets(cboEntity, cboInvestingCo, dgDetailEntry)
                End If
            End If
        Catch ex

        End Try
    End Sub

    ''' <summary>
    ''' This fills the business segment of the row at SelectedCells(0). A cell that already holds a
    ''' code is left unchanged.
    ''' </summary>
    Private Sub ps_RetrieveDefaultBusinessSegment(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry)
        Dim dtsSegment As DataSet
        Dim dtsIndustries As DataSet
        Dim strSQL As String

        Dim ex As Exception

        Try
            'Retrieve value from memo data type in M_Entity_Main
            'If combo of the company do not have value then use the value from
            ' The first selection of entity

            If cboInvestingCo.Text.Trim <> "" Then
                ' With a reporting group chosen, the default comes from the group's member
                ' entities that have a business segment. The first one in IndustriesCode order is
                ' used.
                strSQL = ";WITH tblTemp(Fin_IndustriesCode, IndustriesCode, Description) AS " & _
                  "  (" & _
                  "      SELECT DISTINCT A.BusinessSegment, IndustriesCode, D.Description " & _
                  "      FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_BI_ReportingGroup_Details C WITH (NOLOCK) ON " & _
                  "           A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                  "           INNER JOIN M_Industries D WITH (NOLOCK) ON ISNULL(A.BusinessSegment,0) = D.Fin_IndustriesCode " & _
                  "      WHERE Group_Code = '" & GroupId & "' AND " & _
                  "            Fin_BI_ReportingCode = '" & cboInvestingCo.Text("Fin_BI_ReportingCode") & "' AND " & _
                  "            ISNULL(A.BusinessSegment,0) <> 0  " & _
                  " ) SELECT Fin_IndustriesCode AS BusinessSegment FROM tblTemp ORDER BY IndustriesCode"
            Else
                ' Without a reporting group, the default is the chosen entity's own business
                ' segment.
                strSQL = "SELECT BusinessSegment FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & _
                GroupId & "' AND Fin_Entity_Main_Code='" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
            End If

            dtsSegment = gf_ExecuteDataset(strSQL)


            ' If no row is found, or an entity has no segment, the cell is left unchanged.
            If dtsSegment.Tables(0).Rows.Count <= 0 Then
                Return
            End If

            'Check from the industries

            With dgDetailEntry

                If IsDBNumberNull(dtsSegment.Tables(0).Rows(0).Item("BusinessSegment")) <> 0 Then
                    strSQL = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                             "WHERE GroupCode='" & GroupId & "'" & "AND " & _
                             "Fin_IndustriesCode ='" & dtsSegment.Tables(0).Rows(0).Item("BusinessSegment") & "'"

                    dtsIndustries = gf_ExecuteDataset(strSQL)

                    If dtsIndustries.Tables(0).Rows.Count > 0 Then
                        ' An empty or zero Tag counts as not yet chosen.
                        If IsDBNumberNull(.Item(4, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(4, .SelectedCells(0).RowIndex).Tag = dtsIndustries.Tables(0).Rows(0).Item("Fin_IndustriesCode").ToString
                            .Item(4, .SelectedCells(0).RowIndex).Value = dtsIndustries.Tables(0).Rows(0).Item("Description").ToString
                        End If
                    End If


                End If

            End With


        Catch ex
        End Try
    End Sub

    Private Sub pf_RetrieveDefaultCustomerLocation(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry)

        Dim dtsLocation As DataSet
        Dim dtsCustomer As DataSet
        Dim strSQL As String

        Dim ex As Exception

        Try
            'Retrieve value from memo data type in M_Entity_Main
            'If combo of the company do not have value then use the value from
            ' The first selection of entity

            If cboInvestingCo.Text.Trim <> "" Then
                ' The group's member entities are sorted by country description, and the first one
                ' with a customer location is used.
                strSQL = ";WITH tblTemp(Fin_CountryCode, CountryCode, Description) AS " & _
                  "  (" & _
                  "      SELECT DISTINCT A.CustomerLocation, CountryCode, D.Description " & _
                  "      FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_BI_ReportingGroup_Details C WITH (NOLOCK) ON " & _
                  "           A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                  "           INNER JOIN M_Country D WITH (NOLOCK) ON ISNULL(A.CustomerLocation,0) = D.Fin_CountryCode " & _
                  "      WHERE Group_Code = '" & GroupId & "' AND " & _
                  "            Fin_BI_ReportingCode = '" & cboInvestingCo.Text("Fin_BI_ReportingCode") & "' AND " & _
                  "            ISNULL(A.CustomerLocation,0) <> 0  " & _
                  " ) SELECT Fin_CountryCode AS CustomerLocation FROM tblTemp ORDER BY Description"

            Else

                strSQL = "SELECT CustomerLocation From M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & _
                GroupId & "' AND Fin_Entity_Main_Code='" & cboEntity.Text("Fin_Entity_Main_Code") & "'"

            End If


            dtsLocation = gf_ExecuteDataset(strSQL)

            If dtsLocation.Tables(0).Rows.Count <= 0 Then
                Return
            End If


            'Check from the customer location

            With dgDetailEntry

                If IsDBNumberNull(dtsLocation.Tables(0).Rows(0).Item("CustomerLocation")) <> 0 Then
                    strSQL = "SELECT Fin_CountryCode, Description FROM  M_Country WITH (NOLOCK) WHERE " & _
                    "Fin_CountryCode ='" & dtsLocation.Tables(0).Rows(0).Item("CustomerLocation") & "'"

                    dtsCustomer = gf_ExecuteDataset(strSQL)

                    If dtsCustomer.Tables(0).Rows.Count > 0 Then
                        ' Only an empty or zero location code is replaced.
                        If IsDBNumberNull(.Item(5, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(5, .SelectedCells(0).RowIndex).Tag = dtsCustomer.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                            .Item(5, .SelectedCells(0).RowIndex).Value = dtsCustomer.Tables(0).Rows(0).Item("Description").ToString
                        End If
                    End If


                End If

            End With

        Catch ex

        End Try

    End Sub

    ''' <summary>
    ''' This is the same rule as for customer location, applied to the assets location column, 6.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerAssets(ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef dgDetailEntry As FMerge_DataGridViewEntry)
        Dim dtsLocation As DataSet
        Dim dtsAssets As DataSet
        Dim strSQL As String
        Dim ex As Exception

        Try
            'Retrieve value from memo data type in M_Entity_Main
            'If combo of the company do not have value then use the value from
            ' The first selection of entity

            If cboInvestingCo.Text.Trim <> "" Then
                strSQL = ";WITH tblTemp(Fin_CountryCode, CountryCode, Description) AS " & _
                  "  (" & _
                  "      SELECT DISTINCT A.CustomerAssets, CountryCode, D.Description " & _
                  "      FROM M_Entity_Main A WITH (NOLOCK)  " & _
                  "           INNER JOIN M_BI_ReportingGroup_Details C WITH (NOLOCK) ON " & _
                  "           A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                  "           INNER JOIN M_Country D WITH (NOLOCK) ON ISNULL(A.CustomerAssets,0) = D.Fin_CountryCode " & _
                  "      WHERE Group_Code = '" & GroupId & "' AND " & _
                  "            Fin_BI_ReportingCode = '" & cboInvestingCo.Text("Fin_BI_ReportingCode") & "' AND " & _
                  "            ISNULL(A.CustomerAssets,0) <> 0  " & _
                  " ) SELECT Fin_CountryCode AS CustomerAssets FROM tblTemp ORDER BY Description"
            Else
                strSQL = "SELECT CustomerAssets FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & _
                GroupId & "' AND Fin_Entity_Main_Code='" & cboEntity.Text("Fin_Entity_Main_Code") & "'"
            End If


            dtsLocation = gf_ExecuteDataset(strSQL)

            If dtsLocation.Tables(0).Rows.Count <= 0 Then
                Return
            End If


            'Check from the customer assets

            With dgDetailEntry

                If IsDBNumberNull(dtsLocation.Tables(0).Rows(0).Item("CustomerAssets")) <> 0 Then
                    strSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE " & _
                    "Fin_CountryCode='" & dtsLocation.Tables(0).Rows(0).Item("CustomerAssets") & "'"

                    dtsAssets = gf_ExecuteDataset(strSQL)

                    If dtsAssets.Tables(0).Rows.Count > 0 Then
                        ' Only an empty or zero assets code is replaced.
                        If IsDBNumberNull(.Item(6, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(6, .SelectedCells(0).RowIndex).Tag = dtsAssets.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                            .Item(6, .SelectedCells(0).RowIndex).Value = dtsAssets.Tables(0).Rows(0).Item("Description").ToString
                        End If
                    End If

                End If

            End With

        Catch ex

        End Try

    End Sub

    'Purpose        :   Retrieve Template.
    'Function name  :   gf_RetrieveRecord(ByRef sFinTemplateCode As String, ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
    '                    ByRef txtAggregate As FMerge_TextBox, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef txtRemarks As FMerge_TextBox, _
    '                    ByRef txtAggregate3 As FMerge_TextBox) As Boolean
    'Calls                  :   none.
    'Called By              :   cbotemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTemplate.SelectedIndexChanged.
    'Parameters     :   sFinTemplateCode, cboInvestingCo, cboEntity, txtAggregate, dgDetailEntry, txtRemarks, txtAggregate3.
    'Return         :   True or False.
    'Date created   :   01 Oct 2005.
    'Modfication History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, _
    ByRef cboInvestingCo As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef _
    txtAggregate As FMerge_TextBox, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef txtRemarks As FMerge_TextBox, ByRef txtAggregate3 As FMerge_TextBox) As Boolean

        'Retrieve header
        Dim sSqlstring As String
        Dim dsCode As DataSet
        Dim rowDetails As DataGridViewRow
        Dim ex As Exception

        Try
            ' This fills the form from a template header and its lines. It returns False, with the
            ' grid unchanged, when the template header is missing.
            sSqlstring = "SELECT * FROM Trx_BI_KeyFinancial_JournalTemplate_Main WITH (NOLOCK) " & _
            "WHERE Fin_BI_KeyFinan_Journal_Template_Code = '" & pf_SqlLiteral(sFinTemplateCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)
            With dsCode
                If .Tables.Count > 0 Then
                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)
                    If dtCode.Rows.Count > 0 Then
                        Dim drCode As DataRow
                        drCode = dtCode.Rows(0)
                        'Replace all into the fields in the Journal Entry form.
                        cboInvestingCo.ReturnID(IsDBStrNull(drCode("Fin_BI_ReportingCode")), "Fin_BI_ReportingCode")
                        'filter entity based on group entity
                        pclsJournal.gf_FilterEntity(cboEntity, cboInvestingCo)

                        ' The reporting code is set first, then the entity list is filtered, and
                        ' only then is the entity set. This order keeps the entity inside the
                        ' filtered list.
                        cboEntity.ReturnID((IsDBStrNull(drCode("EntityCode"))), "Fin_Entity_Main_Code")
                        txtAggregate.Text = IsDBStrNull(drCode("AggregateCode"))
                        txtRemarks.Text = IsDBStrNull(drCode("Remarks"))
                        txtAggregate3.Text = IsDBStrNull(drCode("AggregateCode3"))
                        drCode = Nothing

                    Else
                        Return False
                    End If
                    dtCode = Nothing
                Else
                    Return False
                End If
            End With

            'Displays the detail information from table Trx_Journal_Details in datagrid
            sSqlstring = "SELECT A.Fin_COA_Code, Debit, Credit, Forex_Rate, Forex_Debit, Forex_Credit, A.Fin_IndustriesCode," & _
            "        B.Description AS Chart, COA_Code, C.Description AS Ind, Fin_Customer_Location AS Loc," & _
            "        D.Description AS DescLoc, Fin_Customer_Assets AS Asset, E.Description AS DescAsset" & _
            " FROM Trx_BI_KeyFinancial_JournalTemplate_Details A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
            "     LEFT JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode " & _
            "     LEFT JOIN M_Country D WITH (NOLOCK) ON Fin_Customer_Location = D.Fin_CountryCode " & _
            "     LEFT JOIN M_Country E WITH (NOLOCK) ON Fin_Customer_Assets = E.Fin_CountryCode " & _
            "WHERE Fin_BI_KeyFinan_Journal_Template_Code = '" & pf_SqlLiteral(sFinTemplateCode) & "'"

            dsCode.Dispose()
            dsCode = gf_NewExecuteDataset(sSqlstring)

            dgDetailEntry.Rows.Clear()
            With dsCode
                If .Tables.Count > 0 Then
                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)
                    If dtCode.Rows.Count > 0 Then
                        dgDetailEntry.Rows.Add(dtCode.Rows.Count)
                        For i As Integer = 0 To dtCode.Rows.Count - 1
                            rowDetails = dgDetailEntry.Rows(i)
                            With dtCode.Rows(i)
                                'Column 
                                rowDetails.Cells(0).Value = .Item("COA_Code")
                                rowDetails.Cells(1).Value = .Item("Chart")

                                'Tag
                                rowDetails.Cells(0).Tag = .Item("Fin_COA_Code")
                                rowDetails.Cells(1).Tag = .Item("Fin_COA_Code")

                                rowDetails.Cells(2).Value = FormatNumber(.Item("Debit"), True)
                                rowDetails.Cells(3).Value = FormatNumber(.Item("Credit"), True)

                                'For industries
                                rowDetails.Cells(4).Value = IsDBStrNull(.Item("Ind"))
                                rowDetails.Cells(4).Tag = IsDBStrNull(.Item("Fin_IndustriesCode"))
                                rowDetails.Cells(5).Value = IsDBStrNull(.Item("DescLoc"))
                                rowDetails.Cells(5).Tag = IsDBStrNull(.Item("Loc"))

                                rowDetails.Cells(6).Value = IsDBStrNull(.Item("DescAsset"))
                                rowDetails.Cells(6).Tag = IsDBStrNull(.Item("Asset"))
                            End With
                        Next
                        dgDetailEntry.ClearSelection()

                    End If ' if .Rows.count > 0
                    dtCode = Nothing
                End If ' If .Tables.Count > 0 Then
            End With

            Return True

        Catch ex
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    'Purpose        :   Check record from autoreversal table and it will retrieve reverse journal code and original journal no.
    'Function name  :   gf_CheckAutoReversal(ByRef sFinCode As String, ByRef sFinReverseJournalCode As String, ByRef sJournalNo As String) As Boolean
    'Calls          :   gf_ExecuteDataset.
    'Called By      :   frmTrxJournalEntry
    'Parameters     :   sFinCode As String, sFinReverseJournalCode As String, sJournalNo As String.
    'Return         :   True or False.
    'Assumption     :   Ori Journal Code will contain in reverse journal table as one of the column.
    'Date created   :   23 Oct 2005.
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Function gf_CheckAutoReversal(ByRef sFinCode As String, ByRef sFinReverseJournalCode As String, ByRef sJournalNo As String) As Boolean

        ' This looks up the reversal of an original journal by its original code. It returns the
        ' first reversal's code and journal number. The outputs are left unchanged when there is
        ' none or an error occurs, so callers set them to empty before calling, and they use only
        ' the outputs.
        Dim dsCode As DataSet
        Dim sSqlstring As String
        Dim ex As Exception

        Try
            dsCode = New DataSet

            sSqlstring = ""

            sSqlstring = "SELECT A.Fin_BI_KeyFinan_Journal_Code, JournalNo FROM " & _
            "Trx_BI_KeyFinancial_Journal_AutoReversal A WITH (NOLOCK) " & _
            "INNER JOIN Trx_BI_KeyFinancial_Journal_Main B WITH (NOLOCK) ON " & _
            "     A.Fin_BI_KeyFinan_Journal_Code = B.Fin_BI_KeyFinan_Journal_Code " & _
            "WHERE Fin_Ori_BI_KeyFinan_Journal_Code = '" & pf_SqlLiteral(sFinCode) & "'"

            dsCode = gf_ExecuteDataset(sSqlstring)

            With dsCode

                If .Tables.Count > 0 Then

                    Dim dtCode As DataTable
                    dtCode = dsCode.Tables(0)

                    If dtCode.Rows.Count > 0 Then

                        sFinReverseJournalCode = dtCode.Rows(0).Item("Fin_BI_KeyFinan_Journal_Code")
                        sJournalNo = dtCode.Rows(0).Item("JournalNo")

                    End If

                    dtCode = Nothing

                End If

            End With

        Catch ex
        End Try

    End Function

    'Purpose        :   Automatic Calculate dividend movement.
    'Function name  :   gf_CalculateDiv(ByVal cboGroupEntity As FMerge_LookUp, ByVal cboEntity As FMerge_LookUp, _
    'ByRef sFin_PeriodCode As String, ByRef sErrorMsg As String) As Boolean
    'Calls          :   gf_ExecuteStoredProcedure
    'Called By      :   pf_Divindend
    'Parameters     :   cboGroupEntity As FMerge_LookUp, cboEntity As FMerge_LookUp, sFin_PeriodCode As String, sErrorMsg As String
    'Return         :   Boolean.
    'Date created   :   11th April 2007
    'Modification History:
    '===============================================================================
    'Date           Modified By     Reason
    'Date           Reason
    '===============================================================================

    Public Function gf_CalculateDiv(ByVal cboGroupEntity As FMerge_LookUp, ByVal cboEntity As FMerge_LookUp, ByRef sFin_PeriodCode As String, ByRef sErrorMsg As String) As Boolean
        ' This runs the dividend movement procedure from the given period. An empty output message
        ' means success, and any other text is returned through sErrorMsg.
        Dim parGroup As SqlParameter
        Dim parInvestingCo As SqlParameter
        Dim parEntity As SqlParameter
        Dim parPeriodCode As SqlParameter
        Dim parLoginId As SqlParameter
        Dim parErrorMsg As SqlParameter
        Dim sSqlStoredProcedure As String
        Dim ex As Exception


        Try
            parGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            parInvestingCo = New SqlParameter("@Fin_BI_ReportingCode", SqlDbType.Int)
            parEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            parPeriodCode = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            parLoginId = New SqlParameter("@User_Id", SqlDbType.Int)
            parErrorMsg = New SqlParameter("@ErrorMsg", SqlDbType.VarChar, 100)

            sSqlStoredProcedure = "Movement_BI_KeyFinance_Dividend"

            parGroup.Value = GroupId
            ' Passing Nothing for the group look-up leaves the reporting code parameter without a
            ' value.
            If cboGroupEntity Is Nothing Then
                parInvestingCo.Value = Nothing
            Else
                parInvestingCo.Value = cboGroupEntity.Text("Fin_BI_ReportingCode")
            End If
            parEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")

            parPeriodCode.Value = sFin_PeriodCode


            parLoginId.Value = LoginId

            parErrorMsg.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSqlStoredProcedure, parGroup, _
            parInvestingCo, parEntity, parPeriodCode, parLoginId, parErrorMsg)

            If parErrorMsg.Value = "" Then

                Return True

            Else

                gf_CalculateDiv = False
                sErrorMsg = CStr(parErrorMsg.Value)

            End If
        Catch ex
            gf_CalculateDiv = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try




    End Function

    ''' <summary>
    ''' The group id is passed as text, and whatever sGroupId holds after the call is written back
    ''' to UserGroupId. A non-numeric value would make CInt throw, and the Catch then returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim ex As Exception
        Dim sForm As String
        Dim sGroupId As String

        Try

            gf_ValidateUserSecurities = True

            'Validate security before insert the record
            If blnIsSave = True Then
                sForm = "KeyFinanceTrans"
                sGroupId = CStr(UserGroupId)
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sForm, sGroupId)
                UserGroupId = CInt(sGroupId)
                Exit Function
            Else
                'Validate security before delete the record
                sForm = "KeyFinanceTrans"
                sGroupId = CStr(UserGroupId)
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sForm, sGroupId)
                UserGroupId = CInt(sGroupId)
                Exit Function
            End If

        Catch ex
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' This applies the same write-back of the group id as gf_ValidateUserSecurities, but checks
    ''' the process right.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Dim ex As Exception
        Dim sForm As String
        Dim sGroupId As String
        Try
            gf_ValidateBatchProcessUserSecurities = True
            'Validate security before insert the record
            sForm = "KeyFinanceTrans"
            sGroupId = CStr(UserGroupId)
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(sForm, sGroupId)
            UserGroupId = CInt(sGroupId)
            Exit Function
        Catch ex
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    'Doubles single quotes so a value stays inside its SQL string literal.
    Private Function pf_SqlLiteral(ByVal sValue As String) As String
        ' A Nothing value becomes an empty string. For example, ab'c becomes ab''c.
        If sValue Is Nothing Then Return ""
        Return sValue.Replace("'", "''")
    End Function

End Class
