' Fills default segment values (industry, customer location and asset location) into the selected
' row of a journal entry grid from the entity's master record, and sets up the entry grid and the
' summary grid of audit adjustment journals. RetrieveDefaultCustLocAssetBusinessSec handles
' segment columns 7, 8 and 9 in turn and calls one private lookup per segment only when the
' account is neither unclassified nor unallocated for it. Each lookup reads the entity's stored
' code from M_Entity_Main, resolves it to a code and description, and writes them into the grid
' cell. gf_RetrieveRecordSec separately returns the group-level unclassified or unallocated code
' for a segment. All queries are scoped by the shared gCompanyCode and run through
' gf_ExecuteDataset.
Option Strict Off
Option Explicit On


Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms


Imports FMergeControl.FMerge_Control

Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

    ''' <summary>
    ''' Returns the group's unclassified code (blnUnclassified True) or unallocated code (False) for
    ''' a segment column. Column 7 reads the industry from M_Industries, while 8 and 9 both read the
    ''' country from M_Country. The first field of the first row goes through CInt. For example, an
    ''' UnallocatedIndustry matching industry code "12" returns 12. No table or no row returns 0,
    ''' and so does a code CInt cannot convert, because the cast throws and the Catch returns 0.
    ''' </summary>
    Function gf_RetrieveRecordSec(ByRef intColumns As Integer, ByRef blnUnclassified As Boolean) As Integer
        Try

            '----------------------------------------------------------------------------------
            ' Created       : 17 December 2005
            '----------------------------------------------------------------------------------

            Dim dsRecord As DataSet
            Dim dtRecord As DataTable
            Dim strSQL As String

            strSQL = ""

            ' The flag only picks which M_GroupProfile_Extra column is joined. The table, the
            ' returned field and the group filter are the same in both branches.
            If blnUnclassified = True Then

                Select Case intColumns

                    Case 7 'Industry 
                        strSQL = "SELECT Fin_IndustriesCode " & _
                                 "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                 "INNER JOIN M_Industries WITH (NOLOCK) " & _
                                 "ON M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode " & _
                                 "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"

                    Case 8, 9 'Location and Asset - but need to take the industry one to get the country level - Improvement to be done

                        strSQL = "SELECT Fin_CountryCode " & _
                                "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                "INNER JOIN M_Country WITH (NOLOCK) " & _
                                "ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode " & _
                                "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"


                End Select

            Else  'Unallocated 

                Select Case intColumns

                    Case 7 'Industry 
                        strSQL = "SELECT Fin_IndustriesCode " & _
                                 "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                 "INNER JOIN M_Industries WITH (NOLOCK) " & _
                                 "ON M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode " & _
                                 "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"

                    Case 8, 9 'Location and Asset - but need to take the industry one to get the country level - Improvement to be done

                        strSQL = "SELECT Fin_CountryCode " & _
                                "FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                "INNER JOIN M_Country WITH (NOLOCK) " & _
                                "ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " & _
                                "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"


                End Select

            End If

            dsRecord = gf_ExecuteDataset(strSQL)
            With dsRecord
                If .Tables.Count > 0 Then
                    dtRecord = .Tables(0)

                    If dtRecord.Rows.Count > 0 Then
                        ' Assigning to the function name does not return at once. Control falls
                        ' through to the cleanup lines, and that value is returned when the
                        ' function ends.
                        gf_RetrieveRecordSec = CInt(dtRecord.Rows(0).Item(0))
                    Else
                        Return 0
                    End If
                    dtRecord = Nothing
                Else
                    Return 0
                End If
            End With
            dsRecord = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return 0
        End Try
    End Function



    ''' <summary>
    ''' Each segment is defaulted only when both checks for it return False, that is, when the
    ''' account is neither unclassified nor unallocated for that column. All three steps share one
    ''' Try and the Catch is empty. An exception in an earlier segment therefore silently skips the
    ''' later ones.
    ''' </summary>
    Public Sub RetrieveDefaultCustLocAssetBusinessSec(ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sFinCOACode As String)
        Try

            '-- Set default value for Industries....

            If gf_CheckUnClassifiedUnallocatedSec(sFinCOACode, 7, True) = False Then

                If gf_CheckUnClassifiedUnallocatedSec(sFinCOACode, 7, False) = False Then

                    Call pf_RetrieveDefaultBusinessSegmentSec(FinEntityCode, dgDetailEntry)

                End If

            End If

            'Set default value for Customer Location...
            If gf_CheckUnClassifiedUnallocatedSec(sFinCOACode, 8, True) = False Then

                If gf_CheckUnClassifiedUnallocatedSec(sFinCOACode, 8, False) = False Then

                    Call pf_RetrieveDefaultCustomerLocationSec(FinEntityCode, dgDetailEntry)

                End If

            End If

            'Set default value for Customer Assets...

            If gf_CheckUnClassifiedUnallocatedSec(sFinCOACode, 9, True) = False Then

                If gf_CheckUnClassifiedUnallocatedSec(sFinCOACode, 9, False) = False Then

                    Call pf_RetrieveDefaultCustomerAssetsSec(FinEntityCode, dgDetailEntry)

                End If

            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Fills column 7 of the row holding the first selected cell with the entity's business
    ''' segment. The code goes into the cell's Tag and the industry description into its Value.
    ''' </summary>
    Private Sub pf_RetrieveDefaultBusinessSegmentSec(ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry)
        Try

            '------------------------------------------------------------------------------------------------------
            ' Purpose       : Retrieve the records for the Entity Code from the M_Entity_Main table 
            ' Created       : 16 December 2005
            '------------------------------------------------------------------------------------------------------

            Dim strSQL As String
            Dim dsRecord As DataSet
            Dim dsResult As DataSet

            ' Apostrophes in the entity code are doubled so they stay inside the SQL literal. For
            ' example, A'B becomes A''B.
            strSQL = "SELECT BusinessSegment From M_Entity_Main WITH (NOLOCK) " & _
                    "WHERE Group_Code = '" & gCompanyCode & "' " & _
                    "AND Fin_Entity_Main_Code='" & Replace(FinEntityCode, "'", "''") & "' "

            dsRecord = gf_ExecuteDataset(strSQL)

            ' An entity code with no matching entity row leaves the grid untouched.
            If dsRecord.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If

            With dgDetailEntry
                ' The industry lookup runs only when IsDBNumberNull gives a non-zero result for
                ' the stored BusinessSegment.
                If IsDBNumberNull(dsRecord.Tables(0).Rows(0)("BusinessSegment")) <> 0 Then
                    strSQL = "SELECT Fin_IndustriesCode, Description" & _
                                    " FROM M_Industries WITH (NOLOCK)" & _
                                    " WHERE GroupCode='" & gCompanyCode & "'" & _
                                     "AND "

                    ' The industry lookup is filtered by both the group and the code, so only an
                    ' industry belonging to this group can be picked up.
                    strSQL = strSQL & "Fin_IndustriesCode ='" & dsRecord.Tables(0).Rows(0).Item("BusinessSegment") & "'"

                    dsResult = gf_ExecuteDataset(strSQL)

                    If dsResult.Tables(0).Rows.Count > 0 Then
                        ' The cell is written only when IsDBNumberNull of its current Tag is zero.
                        ' Otherwise the existing Tag and Value are left as they are.
                        If IsDBNumberNull(.Item(7, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(7, .SelectedCells(0).RowIndex).Tag = dsResult.Tables(0).Rows(0).Item("Fin_IndustriesCode").ToString()
                            .Item(7, .SelectedCells(0).RowIndex).Value = dsResult.Tables(0).Rows(0).Item("Description").ToString()
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as the business segment default, but it reads CustomerLocation and writes column
    ''' 8. The code comes from M_Country.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerLocationSec(ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry)
        Try

            '----------------------------------------------------------------------------------------
            ' Purpose       : Retrieve the records for the Entity Code from the M_Entity_Main table
            ' Created       : 16 Dec 2006
            '----------------------------------------------------------------------------------------

            Dim strSQL As String
            Dim dsRecord As DataSet
            Dim dsResult As DataSet

            strSQL = "SELECT CustomerLocation From M_Entity_Main WITH (NOLOCK) " & _
                    "WHERE Group_Code = '" & gCompanyCode & "' " & _
                    "AND Fin_Entity_Main_Code='" & Replace(FinEntityCode, "'", "''") & "' "

            dsRecord = gf_ExecuteDataset(strSQL)

            If dsRecord.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If

            With dgDetailEntry
                If IsDBNumberNull(dsRecord.Tables(0).Rows(0)("CustomerLocation")) <> 0 Then
                    ' Unlike the industry lookup, the country lookup has no group filter and
                    ' matches on the country code alone.
                    strSQL = "SELECT Fin_CountryCode, Description " & _
                            "FROM  M_Country WITH (NOLOCK) " & _
                            "WHERE Fin_CountryCode ='" & dsRecord.Tables(0).Rows(0).Item("CustomerLocation") & "'"

                    dsResult = gf_ExecuteDataset(strSQL)

                    If dsResult.Tables(0).Rows.Count > 0 Then
                        If IsDBNumberNull(.Item(8, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(8, .SelectedCells(0).RowIndex).Tag = dsResult.Tables(0).Rows(0).Item("Fin_CountryCode").ToString()
                            .Item(8, .SelectedCells(0).RowIndex).Value = dsResult.Tables(0).Rows(0).Item("Description").ToString()
                        End If
                    End If
                End If
            End With


        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as the customer location default, but it reads CustomerAssets and writes column 9.
    ''' It also resolves the code against M_Country.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerAssetsSec(ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry)
        Try

            '----------------------------------------------------------------------------------------
            '  Purpose       : Retrieve the records for the Entity Code from the M_Entity_Main table.

            Dim strSQL As String
            Dim dsRecord As DataSet
            Dim dsResult As DataSet

            ' The entity code is escaped the same way as in the other two lookups.
            strSQL = "SELECT CustomerAssets From M_Entity_Main WITH (NOLOCK) " & _
                    "WHERE Group_Code = '" & gCompanyCode & "' " & _
                    "AND Fin_Entity_Main_Code='" & Replace(FinEntityCode, "'", "''") & "' "

            dsRecord = gf_ExecuteDataset(strSQL)

            If dsRecord.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If

            With dgDetailEntry
                If IsDBNumberNull(dsRecord.Tables(0).Rows(0)("CustomerAssets")) <> 0 Then
                    strSQL = "SELECT Fin_CountryCode, Description " & _
                             "FROM M_Country WITH (NOLOCK) " & _
                             "WHERE Fin_CountryCode='" & dsRecord.Tables(0).Rows(0).Item("CustomerAssets") & "'"

                    dsResult = gf_ExecuteDataset(strSQL)

                    If dsResult.Tables(0).Rows.Count > 0 Then
                        If IsDBNumberNull(.Item(9, .SelectedCells(0).RowIndex).Tag) = 0 Then
                            .Item(9, .SelectedCells(0).RowIndex).Tag = dsResult.Tables(0).Rows(0).Item("Fin_CountryCode").ToString()
                            .Item(9, .SelectedCells(0).RowIndex).Value = dsResult.Tables(0).Rows(0).Item("Description").ToString()

                        End If
                    End If

                End If
            End With

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the seven entry grid columns, then binds the current year's audit adjustment
    ''' journals to the summary grid, filtered to the current period. It then sets up the lookups
    ''' through the other overload and fills in a new journal number. It returns True on success.
    ''' After an error is passed to gclsError it falls off the end and returns the Boolean default,
    ''' False.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                            ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                            ByRef txtJournalNo As DrateTix.FMerge_TextBox, _
                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                            ByRef cboAggregate As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim strSQL As String
            Dim dsRecord As DataSet
            Dim dtRecord As DataTable
            ' Copies the global year type into the class field before anything else runs.
            pgTransactionYearType = gTransactionYearType


            With dgDetailEntry
                ' Rows are cleared before columns, so no row is left over when the column layout
                ' is replaced.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                ' Widths are header length times a factor. "Account Code" is 12 characters × 10 =
                ' 120, and "Description" at 299 is 11 × 55 = 605.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                ' Both the account code column and the description column carry Fin_COA_Code in
                ' their Tag.
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                ' The width is taken from column 2's header "Debit " (6 × 26 = 156). "Credit" is
                ' also 6 characters, so both amount columns end up equally wide.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 26

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 10
                ' The three segment lookup columns, 4 to 6, are created hidden.
                .Columns(4).Visible = False

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Customer Location"
                .Columns(5).Tag = "Fin_CountryCode"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 7
                .Columns(5).Visible = False

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_CountryCode"
                ' The width uses column 5's header "Customer Location" (17 × 7 = 119), so both
                ' country columns get the same width.
                .Columns(6).Width = Len(.Columns(5).HeaderText) * 7
                .Columns(6).Visible = False

            End With


            ' Joins the audit adjustment header to its entity, sub-group details, period and year.
            ' Only journals of this group whose JournalDate lies within both the current fiscal
            ' year and a period are kept. JournalDate is formatted with style 106 (dd mon yyyy),
            ' and a missing entity or sub-group description shows as "-".
            strSQL = "SELECT Fin_AuditAdjustmentCode, B.GroupCode, B.SubGroupCode, B.EntityCode, ISNULL(E.Description, '-') AS Description, " & _
                            "       ISNULL(A.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate, " & _
                            "       JournalType, Remarks, AggregateCode, FiscalPeriod, Fin_NextAuditAdjustmentCode " & _
                            "FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN " & _
                            "Trx_AuditAdjustment_Main B WITH (NOLOCK) LEFT OUTER JOIN " & _
                             "     M_Period C WITH (NOLOCK) INNER JOIN " & _
                             "M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code ON " & _
                             "     JournalDate >= C.StartDate AND B.GroupCode = D.GroupCode " & _
                             "     LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON " & _
                             "     B.SubGroupCode = E.Fin_Entity_Main_Code ON A.Fin_Entity_Main_Code = B.EntityCode " & _
                            "WHERE B.GroupCode='" & gCompanyCode & "' AND D.FiscalYear = '" & gCurrentYear & _
                            "' AND  " & _
                    "     CONVERT(DATETIME, CONVERT(char(25), D.StartDate, 106)) <= JournalDate AND  " & _
                    "     CONVERT(DATETIME, CONVERT(char(25), D.EndDate, 106)) >= JournalDate AND  " & _
                     "     C.EndDate >= JournalDate AND C.StartDate <= JournalDate " & _
                            "ORDER BY JournalNo, FiscalPeriod"

            dsRecord = gf_ExecuteDataset(strSQL)
            With dgvSummary.dgvData
                .DataSource = dsRecord.Tables(0)
                .Refresh()
                ' The key and code columns stay bound but hidden, so the rest of the form can
                ' still read them from the selected row.
                .Columns("Fin_AuditAdjustmentCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("JournalType").Visible = False
                .Columns("JournalDate").Visible = False
                .Columns("Fin_NextAuditAdjustmentCode").Visible = False
                .Columns("Description").Visible = False
                .Columns("Entity").HeaderText = "Entity"
                .Columns("JournalNo").HeaderText = "Journal No"
                ' "Journal No" is 10 characters × 9 = 90.
                .Columns("JournalNo").Width = Len(.Columns("JournalNo").HeaderText) * 9
                .Columns("FiscalPeriod").HeaderText = "Period"
                ' The width uses the JournalDate column's header, which still holds its column
                ' name "JournalDate" (11 × 8 = 88).
                .Columns("FiscalPeriod").Width = Len(.Columns("JournalDate").HeaderText) * 8
                ' "Remarks" is 7 characters × 32 = 224.
                .Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 32
                .Columns("AggregateCode").HeaderText = "Aggregate Code"
                ' The header is set first, so the width uses "Aggregate Code" (14 × 20 = 280).
                .Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 20
            End With

            ' To Check the filter by for LE
            dgvSummary.chkFilterBy.Checked = True
            dtRecord = CType(dgvSummary.dgvData.DataSource, DataTable)

            ' Only the current period is shown. For example, a gCurrentPeriod of 3 gives the
            ' filter "FiscalPeriod = 3". Other periods stay in the table and are only hidden by
            ' the view.
            dtRecord.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""
            ' The table is reassigned as DataSource after its DefaultView filter is set, so the
            ' grid shows the filtered rows.
            dgvSummary.dgvData.DataSource = dtRecord

            Call gf_IntializeForm(cboEntity, cboInvestingCo, cboPeriod, cboAggregate)

            ' The journal number box is emptied before gf_AutoNumber is asked for a "JournalAudit"
            ' number into it.
            txtJournalNo.Text = ""

            Call gf_AutoNumber("JournalAudit", txtJournalNo, "", "", False)

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try

    End Function

End Class
