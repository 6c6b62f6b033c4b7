' Works on the journal entry form's data. It deletes a journal's main record after writing an
' audit entry, totals the detail grid's debit and credit columns into three text boxes, adds or
' removes three segment lookup columns, and picks the lookup query a clicked grid column opens.
' The grid methods share one column layout: column 0 carries the account and marks a filled row,
' columns 2 and 3 hold debit and credit, and columns 4 to 6 exist only while segments are
' included. gf_SegmentOption must therefore have added the segment columns before column 4, 5 or 6
' is clicked, or those indexes name other columns.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsJournalEntry
    Inherits clsData

#Region "Variables"
#End Region

#Region "Procedures"

    ''' <summary>
    ''' Returns True only after the audit entry and both delete procedures have been called; returns
    ''' False on an empty code, a failed audit insert or any exception.
    ''' </summary>
    Public Function gf_DeleteJustMainRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean

        Try
            Dim param As SqlParameter
            Dim param1, param2, param3 As SqlParameter
            Dim sFinCodeMain As String = ""
            Dim sCreatedBy As String = ""
            Dim sDateCreated As String = ""
            Dim sStoredProcedure As String

            ' Exit Try leaves the function with its default return value of False, so an empty
            ' code deletes nothing and writes no audit entry.
            If sFinCode = "" Then
                Exit Try
            End If

            ' The code arrives as a string but the parameter is typed Int, so it is converted only
            ' when a procedure is executed with it.
            param1 = New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            param1.Value = sFinCode

            ' The group parameter takes GroupId, while the period and subgroup parameters are
            ' fixed at 0 for the first delete procedure.
            param = New SqlParameter("@GroupCode", SqlDbType.Int)
            param2 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            param.Value = GroupId
            param2.Value = 0

            ' The three empty strings are passed by reference here and then handed on to the audit
            ' insert as the main code, creator and creation date.
            gf_RetrieveExistingRecord(sFinCode, sFinCodeMain, sCreatedBy, sDateCreated)

            ' The audit row is written before anything is deleted, and a False result ends the
            ' method before either procedure runs.
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", sFinCodeMain, "", "", "", "", sCreatedBy, sDateCreated, "", "Delete", True, "") = False Then
                Return False
            End If

            param3 = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            param3.Value = 0

            ' Parameters go in the order group, period, subgroup, journal code; only the journal
            ' code parameter is reused for the main delete that follows.
            sStoredProcedure = "Finproc_Trx_Budget_Journal_GrpETRpt_ExcludeDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, param, param2, param3, param1)

            ' Runs after the first procedure, so the main record is the last thing removed.
            sStoredProcedure = "Finproc_Trx_Journal_MainDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, param1)

            Return True

        Catch ex As Exception
            gf_DeleteJustMainRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads the grid without changing it and writes only the three text boxes. Example: rows with
    ''' account 1001 and debit 500, account 2001 and credit 450, and a row with no account but debit
    ''' 75 give totals 500 and 450 and a difference of 50, because the third row is skipped.
    ''' </summary>
    Public Sub gf_TotalDebitCredit(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef txtTotalDebit As FMerge_TextBox, ByRef txtTotalCredit As FMerge_TextBox, ByRef txtDiff As FMerge_TextBox)
        Try
            Dim cntRow As Integer
            ' Resetting to 0 lets each addition below parse the running total back out of the text
            ' box with CDbl.
            txtTotalDebit.Text = 0
            txtTotalCredit.Text = 0

            For cntRow = 0 To dgvDetails.Rows.Count - 1
                ' CStr turns a Nothing cell into an empty string, so rows with no value in column
                ' 0 are left out of both totals whatever their amounts.
                If CStr(dgvDetails.Rows.Item(cntRow).Cells(0).Value) > "" Then
                    ' Column 2 is the debit amount; Nothing and DBNull cells are skipped instead
                    ' of being added.
                    If Not dgvDetails.Rows(cntRow).Cells(2).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(cntRow).Cells(2).Value) Then
                        txtTotalDebit.Text = CDbl(txtTotalDebit.Text) + IsDBNumberNull(dgvDetails.Rows(cntRow).Cells(2).Value)
                    End If
                    ' Column 3 is the credit amount, checked the same way.
                    If Not dgvDetails.Rows(cntRow).Cells(3).Value Is Nothing And Not IsDBNull(dgvDetails.Rows(cntRow).Cells(3).Value) Then
                        txtTotalCredit.Text = CDbl(txtTotalCredit.Text) + IsDBNumberNull(dgvDetails.Rows(cntRow).Cells(3).Value)
                    End If
                End If
            Next

            ' The difference is taken from the totals before they are rounded, and keeps its
            ' decimals. For example, debits of 1250.40 and credits of 1249.60 both show 1,250, and
            ' the difference shows 0.80.
            txtDiff.Text = FormatNumber(CDbl(txtTotalDebit.Text) - CDbl(txtTotalCredit.Text), True)
            txtDiff.TextAlign = HorizontalAlignment.Right

            ' Passing False as the digit count formats with no decimals, so 1250.40 becomes 1,250;
            ' from here on the exact totals can no longer be read back from these boxes.
            txtTotalDebit.Text = FormatNumber(txtTotalDebit.Text, False)
            txtTotalDebit.TextAlign = HorizontalAlignment.Right

            txtTotalCredit.Text = FormatNumber(txtTotalCredit.Text, False)
            txtTotalCredit.TextAlign = HorizontalAlignment.Right

        Catch ex As Exception
            ' The error handler is called, and the boxes keep whatever text they held when the
            ' exception was raised.
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Sub

    ''' <summary>
    ''' Only cboEntity's WhereClause is set and nothing is queried here; the clause joins the
    ''' company filter to a GROUP BY, so one row is returned per entity main code, description and
    ''' subgroup code combination.
    ''' </summary>
    Public Sub gf_FilterEntity(ByRef cboEntity As FMerge_LookUp, ByVal cboInvest As FMerge_LookUp)

        'WhereClause
        cboEntity.WhereClause = "WHERE Group_Code = '" & gCompanyCode & "'" & " GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"


    End Sub

    ''' <summary>
    ''' Columns are inserted at 4, 5 and 6 when the box is checked and removed from those same
    ''' positions when it is not, so calls must alternate: unchecking without an earlier insert
    ''' removes whichever columns sit there.
    ''' </summary>
    Public Sub gf_SegmentOption(ByRef chkIncludeSegment As CheckBox, ByRef dgDetailEntry As FMerge_DataGridViewEntry)
        ' Any exception, such as RemoveAt on an index that does not exist, is discarded without
        ' being reported.
        Try

            With dgDetailEntry

                If chkIncludeSegment.Checked = True Then

                    ' Each insert pushes the columns at that index and beyond one place right. The
                    ' Tag is the key gf_DatagridLookupColumn later passes to AddLookupData for
                    ' this column.
                    .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(4).HeaderText = "Business Segment"
                    .Columns(4).Tag = "Fin_IndustriesCode"
                    ' Width is ten per header character, so the 16-character "Business Segment"
                    ' header gives 160, "Customer Location" 170 and "Country Asset" 130.
                    .Columns(4).Width = Len(.Columns(4).HeaderText) * 10

                    .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(5).HeaderText = "Customer Location"
                    .Columns(5).Tag = "Fin_CountryCode"
                    .Columns(5).Width = Len(.Columns(5).HeaderText) * 10

                    .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(6).HeaderText = "Country Asset"
                    ' Both country columns share the Fin_CountryCode tag.
                    .Columns(6).Tag = "Fin_CountryCode"
                    .Columns(6).Width = Len(.Columns(6).HeaderText) * 10

                Else
                    ' Removal runs from 6 down to 4, because removing 4 first would shift the
                    ' others left and the later RemoveAt(6) would hit a different column.
                    .Columns.RemoveAt(6)
                    .Columns.RemoveAt(5)
                    .Columns.RemoveAt(4)
                End If

            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Prepares the editor for the clicked column: columns 0 and 1 open the account lookup, columns
    ''' 4 to 6 open segment lookups, and every other column, including debit and credit in 2 and 3,
    ''' gets only a number box.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                      ByRef ClickColumn As Integer, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef cboInvestingCo As FMerge_LookUp)
        Try
            Dim sQuery As String
            ' Starts empty, so branches that set only sQuery pass an empty where clause to
            ' AddLookupData.
            Dim sWhereCls As String = ""
            Dim sHiddenField As String

            Select Case ClickColumn
                Case 0
                    ' The inner joins keep only level-four accounts that link through levels
                    ' three, two and one.
                    sQuery = " SELECT M_COA_LevelFour.Fin_COA_Code," & _
                             "M_COA_LevelFour.COA_Code As [Account]," & _
                             "M_COA_LevelFour.Description " & _
                             " FROM M_COA_LevelFour WITH (NOLOCK) " & _
                             " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON dbo.M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             " INNER JOIN dbo.M_COA_LevelTwo WITH (NOLOCK) ON dbo.M_COA_LevelThree.Fin_COA_LevelTwo_Code = dbo.M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             " INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON dbo.M_COA_LevelTwo.Fin_COA_LevelOne_Code = dbo.M_COA_LevelOne.Fin_COA_LevelOne_Code "

                    ' Lists this company's accounts except the one whose code equals gCurrentPL,
                    ' sorted numerically so 100 comes after 20 rather than before it.
                    sWhereCls = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "'" & " AND (M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & ") " & _
                                " ORDER BY CAST(COA_Code as NUMERIC) "
                    ' Column 0 passes btextValidating as the last argument, while column 1 below
                    ' passes True.
                    sHiddenField = "Account"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, sQuery, sWhereCls, sHiddenField, "", "ObreRix", "M_COA_LevelFour", btextValidating)
                Case 1
                    sQuery = " SELECT M_COA_LevelFour.Fin_COA_Code," & _
                             "M_COA_LevelFour.COA_Code As [Account]," & _
                             "M_COA_LevelFour.Description  " & _
                             " From M_COA_LevelFour WITH (NOLOCK) " & _
                             " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON dbo.M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             " INNER JOIN dbo.M_COA_LevelTwo WITH (NOLOCK) ON dbo.M_COA_LevelThree.Fin_COA_LevelTwo_Code = dbo.M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             " INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON dbo.M_COA_LevelTwo.Fin_COA_LevelOne_Code = dbo.M_COA_LevelOne.Fin_COA_LevelOne_Code "

                    sWhereCls = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "'" & " AND (M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & ") " & _
                                "ORDER BY CAST(COA_Code as NUMERIC) "
                    ' Same query and filter as column 0; only the hidden field differs,
                    ' Description here against Account there.
                    sHiddenField = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, sQuery, sWhereCls, sHiddenField, "", "ObreRix", "M_COA_LevelFour", True)
                Case 4

                    ' The Tag of the row's column 0 cell feeds the unclassified and unallocated
                    ' checks; without it the segment lookup string is used directly.
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        ' The True check is tried first and wins; the False check runs only when
                        ' it fails, and each selects the matching industry column of the group
                        ' profile.
                        If gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) = True Then
                            sQuery = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode"
                            sWhereCls = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        Else
                            If gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) = True Then
                                sQuery = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode"
                                sWhereCls = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            Else
                                If cboInvestingCo.Text > "" Then
                                    sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                                Else
                                    sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                                End If
                            End If
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        Else
                            sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If

                    sHiddenField = "Description"
                    ' All three segment columns pass M_Entity as the table name, whatever their
                    ' query.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, sQuery, sWhereCls, sHiddenField, "", "ObreRix", "M_Entity", True)

                Case 5
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) = True Then
                            ' Columns 5 and 6 follow the same order as column 4 but read the
                            ' unclassified and unallocated country columns.
                            sQuery = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            sWhereCls = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        Else
                            If gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) = True Then
                                sQuery = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                                sWhereCls = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            Else
                                sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                                ' Cleared explicitly here; in columns 4 and 6 the same branch
                                ' keeps the empty starting value.
                                sWhereCls = ""
                            End If
                        End If
                    Else
                        sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        sWhereCls = ""
                    End If

                    sHiddenField = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, sQuery, sWhereCls, sHiddenField, "", "ObreRix", "M_Entity", True)

                Case 6
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) = True Then
                            sQuery = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            sWhereCls = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        Else
                            If gf_CheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) = True Then
                                sQuery = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                                sWhereCls = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            Else
                                If cboInvestingCo.Text > "" Then
                                    sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                                Else
                                    sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                                End If
                            End If
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        Else
                            sQuery = gf_GetSegmentLookUpString(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If

                    sHiddenField = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, sQuery, sWhereCls, sHiddenField, "", "ObreRix", "M_Entity", True)

                Case Else
                    ' Exit Sub skips the AddNumberBox(False, 2, 0) call below, so each click makes
                    ' exactly one number box call.
                    dgDetailEntry.AddNumberBox(False, 0, 0)
                    Exit Sub
            End Select

            ' Reached only by columns 0, 1, 4, 5 and 6, after their lookup has been added.
            dgDetailEntry.AddNumberBox(False, 2, 0)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
