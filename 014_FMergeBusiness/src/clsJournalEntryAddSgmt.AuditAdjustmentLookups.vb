' Drives the lookups and auto-fills for the detail grid of an audit adjustment entry. Each cell
' keeps a hidden code in its Tag and display text in its Value. Account columns 0 and 1 list
' accounts from a stored procedure. Column 4 (industry) and columns 5 and 6 (country) are narrowed
' to the group's single default value when the row's account is unclassified or unallocated for
' that column, and otherwise fall back to gf_GetSegmentLookUpString. After an account is picked,
' gf_AuditAdjGetChartOfAccDesc copies it into the other account column, clears columns 4 to 6 and
' refills them through gf_AuditAdjGetUnClassifiedUnallocatedSegment, which applies the same
' unclassified-first rule as gf_AuditAdjCheckUnClassifiedUnallocated.
Option Explicit On
Imports System.Data.SqlClient
Imports DrateTix
Imports ICSharpCode.SharpZipLib.Zip
Imports FMergeControl.WordHelper
Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

    ''' <summary>
    ''' Sets up the lookup list for the clicked detail column: builds the query and WHERE text, then
    ''' hands both to the grid's AddLookupData. Any column other than 0, 1, 4, 5 and 6 gets a
    ''' numeric input box instead, and any exception goes to the shared error handler.
    ''' </summary>
    Public Sub gf_AuditAdjDatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef bIsTemplate As Boolean, ByRef sTrxDate As String)
        Dim strCaption As String
        Dim strSQl As String
        Dim StrWhereColumn As String
        Try
            ' The WHERE text stays empty unless a segment column resolves to a group default; the
            ' fallback segment queries leave it empty too.
            StrWhereColumn = ""

            Select Case iClickColumn
                Case 0, 1

                    ' Both account columns use the same stored procedure, filtered by company,
                    ' entity, template flag and transaction date. Text inputs have single quotes
                    ' doubled. The Boolean is concatenated as its string form, e.g. 'True'.
                    strSQl = "EXEC Finproc_Trx_AuditAdjustment_DGVSelect '" & gCompanyCode & "', '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "', '" & bIsTemplate & "', '" & Replace(sTrxDate, "'", "''") & "'"

                    StrWhereColumn = ""
                    If iClickColumn = 0 Then
                        strCaption = "Account"
                    Else
                        strCaption = "Description"
                    End If

                    ' The column's Tag identifies which lookup the grid fills, and the caption
                    ' names the column it shows, so column 0 displays codes and column 1 displays
                    ' descriptions.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, strSQl, StrWhereColumn, strCaption, , , , btextValidating)

                ' Column 4 is the industry segment. Its list depends on the account already chosen
                ' in column 0 of the current row, whose Tag holds the internal COA code.
                Case 4

                    'If the column 0: Fin_COA_Code is Unclassified COA then directly add lookup data of Unclassified Segment in DGV
                    'Else check whether any column is having data then add lookup data of Unclassified Segment in DGV otherwise add lookup data of Unallocated Segment in DGV()
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        ' The unclassified test runs first, so an account that matches both rules
                        ' gets the unclassified default.
                        If gf_AuditAdjCheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) = True Then
                            ' Returns only the group's configured unclassified industry, so the
                            ' lookup offers that one value.
                            strSQl = "SELECT Fin_IndustriesCode, Description " &
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " &
                                    "INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode "
                            StrWhereColumn = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        ElseIf gf_AuditAdjCheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) = True Then
                            ' Same shape as the unclassified query, but it joins on the group's
                            ' unallocated industry.
                            strSQl = "SELECT Fin_IndustriesCode, Description " &
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " &
                                    "INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode "
                            StrWhereColumn = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        Else
                            ' Both outcomes of this test make the same call, so the investing
                            ' company reaches the segment query only through the argument passed
                            ' in.
                            If cboInvestingCo.Text > "" Then
                                strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            Else
                                strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            End If

                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                        Else
                            strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If
                    ' Segment columns show and match on the Description column of whichever query
                    ' was chosen.
                    strCaption = "Description"

                    ' Unlike the account columns, segment lookups pass the extra table arguments
                    ' and the trailing True to AddLookupData.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, strSQl, StrWhereColumn, strCaption, , "ObreRix", "M_Entity", True)
                ' Column 5 repeats the column 4 logic against the country tables, using the
                ' CustomerLocation segmentation flag inside the check.
                Case 5
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        ' Passing 5 as the column makes the check test CustomerLocation, while the
                        ' default value itself comes from the group's unclassified country.
                        If gf_AuditAdjCheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) = True Then
                            strSQl = "SELECT Fin_CountryCode, Description " &
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " &
                                    "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode "
                            StrWhereColumn = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        ElseIf gf_AuditAdjCheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) = True Then
                            strSQl = "SELECT Fin_CountryCode, Description " &
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " &
                                    "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode "
                            StrWhereColumn = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        Else
                            If cboInvestingCo.Text > "" Then
                                strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            Else
                                strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            End If
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                        Else
                            strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If

                    strCaption = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, strSQl, StrWhereColumn, strCaption, , "ObreRix", "M_Entity", True)
                ' Column 6 is identical to column 5, so it yields the same country defaults, but
                ' the check tests the CustomerAssets flag instead.
                Case 6
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        If gf_AuditAdjCheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, True) = True Then
                            strSQl = "SELECT Fin_CountryCode, Description " &
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " &
                                    "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode "
                            StrWhereColumn = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        ElseIf gf_AuditAdjCheckUnClassifiedUnallocated(dgDetailEntry.CurrentRow.Cells(0).Tag, iClickColumn, False) = True Then
                            strSQl = "SELECT Fin_CountryCode, Description " &
                                    "FROM M_GroupProfile_Extra WITH (NOLOCK) " &
                                    "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode "
                            StrWhereColumn = "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                        Else
                            If cboInvestingCo.Text > "" Then
                                strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            Else
                                strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                            End If
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                        Else
                            strSQl = gf_GetSegmentLookUpString(iClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If

                    strCaption = "Description"

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, strSQl, StrWhereColumn, strCaption, , "ObreRix", "M_Entity", True)

                Case Else
                    ' Non-lookup columns, such as amounts, get a numeric entry box.
                    dgDetailEntry.AddNumberBox(False, 0, 0)
            End Select
        Catch ex As Exception
            ' Errors are reported through the shared handler instead of being raised to the grid
            ' event that called this method.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' This Function will check Unclassified and Unallocated country and Industry is true or False on the basis of given COA Code
    ''' </summary>
    ''' <param name="sFinCOACode"></param>
    ''' <param name="blnUnclassified"></param>
    ''' <returns></returns>
    Public Function gf_AuditAdjCheckUnClassifiedUnallocated(ByRef sFinCOACode As String, ByRef intClickColumn As Integer, ByRef blnUnClassified As Boolean) As Boolean
        ' Answers whether the account needs a default segment for the given column. With True it
        ' asks about unclassified (segmentation flag 'FALSE'); with False it asks about
        ' unallocated (flag 'TRUE' and the account type in the fixed list). It returns True when
        ' at least one row matches.
        Try
            Dim dsCheckData As DataSet
            Dim dtCheckData As DataTable
            Dim strSQL As String
            ' The result starts as False, so an empty dataset or no rows gives "not classified
            ' this way".
            gf_AuditAdjCheckUnClassifiedUnallocated = False
            strSQL = ""

            ' An empty code becomes "0" so the query still has a literal to compare. Because the
            ' parameter is ByRef, this replacement can flow back to the caller's argument.
            If sFinCOACode = "" Then
                sFinCOACode = "0"
            End If

            ' Unclassified: the account's type has a segmentation row, and that row's flag for the
            ' clicked column is 'FALSE'.
            If blnUnClassified = True Then
                strSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" &
                         " WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND " &
                         "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "
                ' Column 4 maps to BusinessSegment, 5 to CustomerLocation and 6 to CustomerAssets.
                ' The flags are compared as the text 'TRUE' or 'FALSE'.
                Select Case intClickColumn
                    Case 4
                        strSQL += "M_Segmentation.BusinessSegment = 'FALSE'"
                    Case 5
                        strSQL += "M_Segmentation.CustomerLocation = 'FALSE'"
                    Case 6
                        strSQL += "M_Segmentation.CustomerAssets = 'FALSE'"
                End Select
            Else
                ' Unallocated adds a join to M_AccountType and limits AccountTypeCode to a fixed
                ' set of codes. The segmentation flag must then be 'TRUE'.
                strSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" &
                         " INNER JOIN M_AccountType WITH (NOLOCK) ON M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" &
                        " WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND " &
                         "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intClickColumn
                    Case 4
                        strSQL += "M_Segmentation.BusinessSegment = 'TRUE'"
                    Case 5
                        strSQL += "M_Segmentation.CustomerLocation = 'TRUE'"
                    Case 6
                        strSQL += "M_Segmentation.CustomerAssets = 'TRUE'"
                End Select
            End If

            ' The query runs through the shared dataset helper, so the class's connection settings
            ' apply here.
            dsCheckData = gf_ExecuteDataset(strSQL)

            With dsCheckData
                If .Tables.Count > 0 Then
                    dtCheckData = .Tables(0)
                    ' Any single matching row is enough; the content of the row is not read.
                    If dtCheckData.Rows.Count > 0 Then
                        gf_AuditAdjCheckUnClassifiedUnallocated = True
                        Exit Function
                    End If
                    dtCheckData = Nothing
                End If
            End With
            dsCheckData = Nothing

        Catch ex As Exception
            ' On failure the method reports the error and answers False, so the caller falls
            ' through to the ordinary segment lookup.
            gf_AuditAdjCheckUnClassifiedUnallocated = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' This procedure is used to show the chart of account description and chart of account in dgvDetailEntry Entry on the basis of level 4 code 
    ''' </summary>
    ''' <param name="dgDetailEntry"></param>
    ''' <param name="blClearAll"></param>
    Public Sub gf_AuditAdjGetChartOfAccDesc(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iCol As Integer, Optional ByVal blClearAll As Boolean = False)
        ' Runs after a lookup pick in the selected cell. For an account pick it fills the partner
        ' account column, and for a segment pick it turns the picked code into its description.
        ' Any exception, such as no matching row, ends the method silently because the Catch is
        ' empty.
        Try
            Dim strSql As String
            Dim dsCOADescription As DataSet
            With dgDetailEntry
                ' If the selected cell's Value is blank, its Tag is cleared too, so no stale code
                ' remains behind an empty display.
                If IsDBStrNull(dgDetailEntry.SelectedCells(0).Value) = "" Then
                    dgDetailEntry.SelectedCells(0).Tag = ""
                Else
                    ' Nothing is looked up until the lookup has stored a code in the Tag.
                    If IsDBStrNull(dgDetailEntry.SelectedCells(0).Tag) > "" Then
                        ' This account query runs for every column, including 4 to 6, which then
                        ' replace the dataset with their own query.
                        strSql = "SELECT Fin_COA_Code, COA_Code, Level4 FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " &
                                 "      Fin_COA_Code = '" & Replace(CStr(dgDetailEntry(dgDetailEntry.SelectedCells(0).ColumnIndex, dgDetailEntry.SelectedCells(0).RowIndex).Tag), "'", "''") & "'"

                        dsCOADescription = gf_ExecuteDataset(strSql)

                        ' The branch depends on the column passed in, not on the selected cell's
                        ' index. The row is always taken from the selected cell.
                        Select Case iCol

                            Case 0, 1
                                ' Choosing by code (column 0) fills column 1 with the Level4 text.
                                ' Choosing by description (column 1) fills column 0 with COA_Code.
                                ' Both cells get the same Fin_COA_Code in their Tags. Rows(0)
                                ' assumes the code exists in ListCOA.
                                If iCol = 0 Then
                                    .Item(1, .SelectedCells(0).RowIndex).Tag = dsCOADescription.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                    .Item(1, .SelectedCells(0).RowIndex).Value = dsCOADescription.Tables(0).Rows(0).Item("Level4").ToString
                                Else
                                    .Item(0, .SelectedCells(0).RowIndex).Tag = dsCOADescription.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                    .Item(0, .SelectedCells(0).RowIndex).Value = dsCOADescription.Tables(0).Rows(0).Item("COA_Code").ToString
                                End If

                                ' With blClearAll False, a new account wipes the old segment
                                ' values, because they may not suit the new account type. It then
                                ' applies any defaults. With True, existing segments are kept.
                                If blClearAll = False Then
                                    .Item(4, .SelectedCells(0).RowIndex).Tag = ""
                                    .Item(4, .SelectedCells(0).RowIndex).Value = ""
                                    .Item(5, .SelectedCells(0).RowIndex).Tag = ""
                                    .Item(5, .SelectedCells(0).RowIndex).Value = ""
                                    .Item(6, .SelectedCells(0).RowIndex).Tag = ""
                                    .Item(6, .SelectedCells(0).RowIndex).Value = ""

                                    'this function will add the Unclassified or Unallocated industry and country of selected row (if selected Account is one of the Unclassified or Unallocated account) in dgv only
                                    Call gf_AuditAdjGetUnClassifiedUnallocatedSegment(dgDetailEntry, 4)
                                    ' Each call tests one segment column on its own, so one
                                    ' account may get defaults in some of columns 4 to 6 and leave
                                    ' others blank.
                                    Call gf_AuditAdjGetUnClassifiedUnallocatedSegment(dgDetailEntry, 5)
                                    Call gf_AuditAdjGetUnClassifiedUnallocatedSegment(dgDetailEntry, 6)

                                End If

                            ' Industry codes are checked within the current group; if none match,
                            ' columns 4 keep what the lookup put there.
                            Case 4
                                strSql = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " &
                                        "WHERE GroupCode='" & gCompanyCode & "'" &
                                        "AND Fin_IndustriesCode ='" & Replace(CStr(dgDetailEntry.SelectedCells(0).Tag), "'", "''") & "'"
                                dsCOADescription = gf_ExecuteDataset(strSql)

                                If dsCOADescription.Tables(0).Rows.Count > 0 Then
                                    .Item(4, .SelectedCells(0).RowIndex).Tag = dsCOADescription.Tables(0).Rows(0).Item("Fin_IndustriesCode").ToString
                                    .Item(4, .SelectedCells(0).RowIndex).Value = dsCOADescription.Tables(0).Rows(0).Item("Description").ToString
                                End If

                            ' Columns 5 and 6 share the country table, which is not filtered by
                            ' group, and write back into the column passed in.
                            Case 5 To 6

                                strSql = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " &
                                            "WHERE Fin_CountryCode ='" & Replace(CStr(dgDetailEntry.SelectedCells(0).Tag), "'", "''") & "'"
                                dsCOADescription = gf_ExecuteDataset(strSql)

                                If dsCOADescription.Tables(0).Rows.Count > 0 Then
                                    .Item(iCol, .SelectedCells(0).RowIndex).Tag = dsCOADescription.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                    .Item(iCol, .SelectedCells(0).RowIndex).Value = dsCOADescription.Tables(0).Rows(0).Item("Description").ToString
                                End If

                        End Select
                    End If

                End If
            End With

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' This procedure is used to Add the Unclassified or Unallocated industry and country of selected row (if selected Account is one of the Unclassified or Unallocated account) in dgv only
    ''' </summary>
    ''' <param name="dgDetailEntry"></param>
    ''' <param name="intType"></param>
    Public Sub gf_AuditAdjGetUnClassifiedUnallocatedSegment(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef intType As Integer)
        ' Fills one segment cell of the selected row with a group default. The unclassified check
        ' runs first, and on a match its default is written and the method exits. Otherwise the
        ' unallocated check runs and writes its default if it matches. When neither matches the
        ' cell is left as it is, which the caller has just blanked.
        Try
            Dim strSQL As String = ""
            Dim ds As DataSet
            Dim strFinCOACode As String

            ' The selected cell is column 0 or 1 after an account pick, and both Tags hold
            ' Fin_COA_Code, so this reads the account's internal code.
            strFinCOACode = CStr(dgDetailEntry.SelectedCells(0).Tag)

            ' CStr of an empty Tag gives an empty string, which becomes "0" here, as in
            ' gf_AuditAdjCheckUnClassifiedUnallocated.
            If strFinCOACode = "" Then
                strFinCOACode = "0"
            End If

            ' The unclassified test matches the one in gf_AuditAdjCheckUnClassifiedUnallocated: a
            ' 'FALSE' flag for the requested segment column.
            strSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" &
                     " WHERE M_COA_LevelFour.GroupCode = " & gCompanyCode & " AND Fin_COA_Code = '" & Replace(strFinCOACode, "'", "''") & "' AND " &
                     "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "
            Select Case intType
                Case 4
                    strSQL += "M_Segmentation.BusinessSegment = 'FALSE'"
                Case 5
                    strSQL += "M_Segmentation.CustomerLocation = 'FALSE'"
                Case 6
                    strSQL += "M_Segmentation.CustomerAssets = 'FALSE'"
            End Select

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    'Modified on 15 April 2009 for unclassified/Unallocated Segment data
                    With .Tables(0)
                        ' The query text is swapped for the default-value query only on a match.
                        ' With no match, strSQL still holds the check query, so the next run
                        ' returns no rows and control moves on to the unallocated test.
                        If .Rows.Count > 0 Then
                            Select Case intType
                                Case 4
                                    ' Only the first row of the group's profile is used later, so
                                    ' one unclassified industry per group is assumed.
                                    strSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode " &
                                                "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                                Case 5, 6
                                    strSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode " &
                                               "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            End Select
                        End If
                    End With
                End If
            End With

            ' The previous dataset is disposed before the variable is reused for the next query.
            ds.Dispose()
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' When the group has a default configured, both Tag (code) and Value
                        ' (description) are written, just as a manual lookup pick would write
                        ' them.
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 4
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_IndustriesCode")
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                    Case 5, 6
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_CountryCode")
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                End Select
                            End With
                            ' Exiting here gives unclassified precedence. Without it, an account
                            ' matching both rules would have its default overwritten by the
                            ' unallocated one.
                            Exit Sub
                        End If
                    End With
                End If
            End With

            ' The unallocated test matches the False branch of
            ' gf_AuditAdjCheckUnClassifiedUnallocated: a fixed account-type list plus a 'TRUE'
            ' flag.
            strSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON " &
                     "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " &
                     "     INNER JOIN M_AccountType WITH (NOLOCK) ON " &
                     "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" &
                     " WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND Fin_COA_Code = '" & Replace(strFinCOACode, "'", "''") & "' AND " &
                     "       M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " &
                     "       AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
            Select Case intType
                Case 4
                    strSQL += "M_Segmentation.BusinessSegment = 'TRUE'"
                Case 5
                    strSQL += "M_Segmentation.CustomerLocation = 'TRUE'"
                Case 6
                    strSQL += "M_Segmentation.CustomerAssets = 'TRUE'"
            End Select

            ds.Dispose()
            ' As with the first pair of queries, strSQL holds the group default query only when
            ' the check matched. Otherwise the check query is re-run and finds nothing.
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    'Modified on 15 April 2009 for unclassified/Unallocated Segment data
                    With .Tables(0)
                        ' Columns 5 and 6 both read the unallocated country, so they receive the
                        ' same default whenever both flags match.
                        If .Rows.Count > 0 Then
                            Select Case intType
                                Case 4
                                    strSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode " &
                                                "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                                Case 5, 6
                                    strSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " &
                                            "WHERE M_GroupProfile_Extra.GroupCode = '" & gCompanyCode & "'"
                            End Select
                        End If
                    End With
                End If
            End With

            ds.Dispose()
            ' This last query writes the unallocated default if one exists; otherwise the method
            ' ends without touching the cell.
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first returned row is written, into column 4 for industry or
                        ' into the requested column for country.
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 4
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_IndustriesCode")
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                    Case 5, 6
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_CountryCode")
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                End Select
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

End Class
