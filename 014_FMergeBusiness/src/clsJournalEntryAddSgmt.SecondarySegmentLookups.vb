' Fills the journal-entry detail grid's account and segment columns from lookup tables and builds
' the SQL for the segment pick lists. Columns 7, 8 and 9 hold the industry, customer location and
' customer assets segments; each cell keeps its code in Tag and its display text in Value.
' gf_GetChartOfAccDescSec completes a row from the selected cell's Tag. When the account changes,
' it clears the three segment cells and calls gf_GetUnClassifiedUnallocatedSegmentSec once per
' column to load a default segment. gf_GetSegmentLookUpStringSec only returns query text for the
' caller to run. Every value spliced into these queries passes through gf_QuoteSql, and each query
' is scoped by the shared gCompanyCode.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeSecurity.clsSecurityService
Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

    ' Declare Class

    ''' <summary>
    ''' Completes the selected grid row from the code stored in the selected cell's Tag. iCol 0 and
    ''' 1 are the account code and description columns, and each fills the other. iCol 7, 8 and 9
    ''' are the industry, customer location and customer assets segments. Any exception, including a
    ''' code with no matching account row, is caught and reported, and the grid keeps whatever was
    ''' written before the failure.
    ''' </summary>
    Public Sub gf_GetChartOfAccDescSec(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iCol As Integer, Optional ByVal blClearAll As Boolean = False)

        Dim sSQL As String
        Dim rsLookUp As DataSet
        ' rsTes is only filled in the segment branches; the account branches read rsLookUp
        ' instead.
        Dim rsTes As DataSet

        Try

            With dgDetailEntry
                ' If control is empty then exit procedure
                If clsExtended.IsDBStrNull(dgDetailEntry.SelectedCells.Item(0).Value) = "" Then
                    ' A blank cell also gets a blank Tag, so a code chosen earlier cannot be
                    ' looked up again after the user has cleared the text.
                    dgDetailEntry.SelectedCells.Item(0).Tag = ""
                    Exit Sub
                End If

                ' If row has a code, then go find its details
                If clsExtended.IsDBStrNull(.SelectedCells.Item(0).Tag) > "" Then

                    ' The indexer reads the selected cell's own column and row, so this Tag is the
                    ' same value tested above. The result's first row is read below without a
                    ' count check.
                    rsLookUp = clsCOA_LevelFour.gf_RetrieveRecord(.Item(dgDetailEntry.SelectedCells.Item(0).ColumnIndex, .SelectedCells.Item(0).RowIndex).Tag, "All")

                    Select Case iCol
                        Case 0, 1
                            If iCol = 0 Then
                                ' Both account columns keep the same Fin_COA_Code in Tag. Only the
                                ' display text differs: column 0 shows COA_Code and column 1 shows
                                ' Description.
                                .Item(1, .SelectedCells.Item(0).RowIndex).Tag = rsLookUp.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(1, .SelectedCells.Item(0).RowIndex).Value = rsLookUp.Tables(0).Rows(0).Item("Description").ToString
                            Else
                                .Item(0, .SelectedCells.Item(0).RowIndex).Tag = rsLookUp.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
                                .Item(0, .SelectedCells.Item(0).RowIndex).Value = rsLookUp.Tables(0).Rows(0).Item("COA_Code").ToString
                            End If
                            ' Reset segment fields and reload their defaults
                            If Not blClearAll Then
                                ' With blClearAll True, this block is skipped and the three
                                ' segment cells keep their current codes and text.
                                .Item(7, .SelectedCells.Item(0).RowIndex).Tag = ""
                                .Item(7, .SelectedCells.Item(0).RowIndex).Value = ""
                                .Item(8, .SelectedCells.Item(0).RowIndex).Tag = ""
                                .Item(8, .SelectedCells.Item(0).RowIndex).Value = ""
                                .Item(9, .SelectedCells.Item(0).RowIndex).Tag = ""
                                .Item(9, .SelectedCells.Item(0).RowIndex).Value = ""
                                ' These calls must run while the selection is still on column 0 or
                                ' 1, because the helper reads the account code from
                                ' SelectedCells(0).Tag. Each call has its own error handler, so a
                                ' failure in one column does not stop the next.
                                gf_GetUnClassifiedUnallocatedSegmentSec(dgDetailEntry, 7)
                                gf_GetUnClassifiedUnallocatedSegmentSec(dgDetailEntry, 8)
                                gf_GetUnClassifiedUnallocatedSegmentSec(dgDetailEntry, 9)
                            End If

                        Case 7
                            ' No space follows the closing quote before AND, which T-SQL accepts.
                            ' Industry codes are filtered by group, but the country lookups below
                            ' are not.
                            sSQL = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gf_QuoteSql(gCompanyCode) & "'" & "AND " & "Fin_IndustriesCode ='" & gf_QuoteSql(dgDetailEntry.SelectedCells.Item(0).Tag) & "'"
                            rsTes = clsConnection.gf_ExecuteDataset((sSQL))

                            ' When no row matches, the cell keeps the text already typed and its
                            ' Tag is left unchanged.
                            If rsTes.Tables(0).Rows.Count > 0 Then
                                .Item(7, .SelectedCells.Item(0).RowIndex).Tag = rsTes.Tables(0).Rows(0).Item("Fin_IndustriesCode").ToString
                                .Item(7, .SelectedCells.Item(0).RowIndex).Value = rsTes.Tables(0).Rows(0).Item("Description").ToString
                            End If

                        Case 8
                            ' Columns 8 and 9 run the same M_Country query and differ only in the
                            ' column they write to.
                            sSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode ='" & gf_QuoteSql(dgDetailEntry.SelectedCells.Item(0).Tag) & "'"
                            rsTes = clsConnection.gf_ExecuteDataset(sSQL)

                            If rsTes.Tables(0).Rows.Count > 0 Then
                                .Item(8, .SelectedCells.Item(0).RowIndex).Tag = rsTes.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                .Item(8, .SelectedCells.Item(0).RowIndex).Value = rsTes.Tables(0).Rows(0).Item("Description").ToString
                            End If

                        Case 9
                            sSQL = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE Fin_CountryCode ='" & gf_QuoteSql(dgDetailEntry.SelectedCells.Item(0).Tag) & "'"
                            rsTes = clsConnection.gf_ExecuteDataset((sSQL))

                            If rsTes.Tables(0).Rows.Count > 0 Then
                                .Item(9, .SelectedCells.Item(0).RowIndex).Tag = rsTes.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                .Item(9, .SelectedCells.Item(0).RowIndex).Value = rsTes.Tables(0).Rows(0).Item("Description").ToString
                            End If

                    End Select

                End If

            End With

        Catch ex As Exception
            ' Exceptions stop here, so the caller always gets a normal return and cannot tell
            ' whether the row was completed.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Writes a default segment into column intType of the selected row in two stages. First, if
    ''' the account type has the segment flag FALSE, it writes the group's unclassified industry or
    ''' country. Otherwise, if the account type is in a fixed list and has the flag TRUE, it writes
    ''' the group's unallocated value. The account code is read from the selected cell's Tag, so the
    ''' selected cell must be column 0 or 1. intType must be 7, 8 or 9; any other value leaves the
    ''' query ending in "AND ". It then fails, and the exception is reported, so nothing is
    ''' written.
    ''' </summary>
    Private Sub gf_GetUnClassifiedUnallocatedSegmentSec(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef intType As Integer)

        ' Purpose       :   To look for unclassifed Industry or Location data placed in the Adjustment Entity/Unallocated
        '                   Industry or Location data placed in the Unallocated Entity
        ' Accept        :   dgDetailEntry, intType.
        ' Return        :   none

        Dim rsLookUp As DataSet
        ' sSQL is reused for every query in turn, and the later stages depend on what it still
        ' holds.
        Dim sSQL As String

        Try

            sSQL = ""

            ' This joins the selected account to its segmentation row through the account type.
            ' The text ends in "AND ", so the flag test below completes the WHERE clause.
            sSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) " & _
                   "INNER JOIN M_Segmentation WITH (NOLOCK) ON M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                   "WHERE M_COA_LevelFour.GroupCode = '" & gf_QuoteSql(gCompanyCode) & "' AND " & _
                   "Fin_COA_Code = '" & gf_QuoteSql(dgDetailEntry.SelectedCells.Item(0).Tag) & "' AND " & _
                   "M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "

            ' The flags are compared as the text literals 'FALSE' and 'TRUE', so the stored value
            ' must match one of them exactly.
            Select Case intType
                Case 7
                    sSQL = sSQL & "M_Segmentation.BusinessSegment = 'FALSE'"
                Case 8
                    sSQL = sSQL & "M_Segmentation.CustomerLocation = 'FALSE'"
                Case 9
                    sSQL = sSQL & "M_Segmentation.CustomerAssets = 'FALSE'"
            End Select

            rsLookUp = clsConnection.gf_ExecuteDataset(sSQL)

            With rsLookUp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' If no row matches, sSQL still holds the first query. Running it again at
                        ' the next step then normally returns no rows, so the early exit is
                        ' skipped and stage two runs.
                        If .Rows.Count > 0 Then

                            Select Case intType
                                Case 7
                                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                           "M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gf_QuoteSql(gCompanyCode) & "'"
                                ' Columns 8 and 9 both default to the group's UnclassifiedCountry.
                                ' Only the flag tested above differs between them.
                                Case 8, 9
                                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                           "M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gf_QuoteSql(gCompanyCode) & "'"
                            End Select

                        End If

                    End With

                End If

            End With

            ' The previous DataSet is disposed before the variable is reused for the next query.
            rsLookUp.Dispose()

            ' Example: for intType 7 with BusinessSegment 'FALSE', the first query found a row.
            ' This query then returns the group's UnclassifiedIndustry code and description.
            rsLookUp = clsConnection.gf_ExecuteDataset(sSQL)

            With rsLookUp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            With .Rows(0)

                                Select Case intType

                                    Case 7
                                        ' The raw field value is stored here, unlike the ToString
                                        ' calls in gf_GetChartOfAccDescSec, so a NULL column puts
                                        ' DBNull into the Tag.
                                        dgDetailEntry.Item(7, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag = .Item("Fin_IndustriesCode")
                                        dgDetailEntry.Item(7, dgDetailEntry.SelectedCells.Item(0).RowIndex).Value = .Item("Description")

                                    Case 8, 9
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag = .Item("Fin_CountryCode")
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells.Item(0).RowIndex).Value = .Item("Description")
                                End Select

                            End With
                            ' Once an unclassified default has been written, the unallocated stage
                            ' is skipped. If the unclassified join finds nothing, control falls
                            ' through to stage two.
                            Exit Sub
                        End If
                    End With
                End If
            End With

            ' Stage two adds M_AccountType and accepts only the account type codes listed in the
            ' IN clause. An account with the flag TRUE but a code outside the list gets no
            ' default, so the cell stays blank after the caller's reset.
            sSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) " & _
                   "INNER JOIN M_Segmentation WITH (NOLOCK) ON " & _
                   "     M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                   "     INNER JOIN M_AccountType WITH (NOLOCK) ON " & _
                   "     M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode " & _
                   "WHERE M_COA_LevelFour.GroupCode = '" & gf_QuoteSql(gCompanyCode) & "' AND " & _
                   "      Fin_COA_Code = '" & gf_QuoteSql(dgDetailEntry.SelectedCells.Item(0).Tag) & "' AND " & _
                   "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " & _
                   "      AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "

            Select Case intType
                Case 7
                    sSQL = sSQL & "M_Segmentation.BusinessSegment = 'TRUE'"
                Case 8
                    sSQL = sSQL & "M_Segmentation.CustomerLocation = 'TRUE'"
                Case 9
                    sSQL = sSQL & "M_Segmentation.CustomerAssets = 'TRUE'"
            End Select

            ' The stage-two query replaces the stage-one result, and its outcome decides which
            ' query sSQL holds next.
            rsLookUp.Dispose()

            rsLookUp = clsConnection.gf_ExecuteDataset(sSQL)

            With rsLookUp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Example: for intType 7 with BusinessSegment 'TRUE' and AccountTypeCode
                        ' '62', this finds a row and switches sSQL to the UnallocatedIndustry
                        ' join. Otherwise sSQL keeps the stage-two query, whose rerun finds no
                        ' rows, so nothing is written.
                        If .Rows.Count > 0 Then
                            Select Case intType
                                Case 7

                                    sSQL = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                                           "M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gf_QuoteSql(gCompanyCode) & "'"
                                Case 8, 9
                                    sSQL = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                           "INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                           "M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode " & _
                                           "WHERE M_GroupProfile_Extra.GroupCode = '" & gf_QuoteSql(gCompanyCode) & "'"
                            End Select

                        End If

                    End With

                End If

            End With

            rsLookUp.Dispose()

            ' This runs the unallocated lookup, or repeats stage two when stage two found nothing.
            rsLookUp = clsConnection.gf_ExecuteDataset(sSQL)

            With rsLookUp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 7
                                        ' As in stage one, the field value goes into Tag without
                                        ' conversion to string.
                                        dgDetailEntry.Item(7, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag = .Item("Fin_IndustriesCode")
                                        dgDetailEntry.Item(7, dgDetailEntry.SelectedCells.Item(0).RowIndex).Value = .Item("Description")

                                    Case 8, 9
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells.Item(0).RowIndex).Tag = .Item("Fin_CountryCode")
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells.Item(0).RowIndex).Value = .Item("Description")
                                End Select
                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub


    ''' <summary>
    ''' Returns the SQL for the pick list of segment column intClickColumn (7, 8 or 9). Any other
    ''' column, or an error, returns an empty string. When cboInvestingCo has text, the list is
    ''' built from that company and every entity held beneath it. Otherwise it comes from cboEntity
    ''' alone. In both cases the group's adjustment industry or country is added to the list.
    ''' </summary>
    Public Function gf_GetSegmentLookUpStringSec(ByRef intClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp) As String

        Dim sSQL As String

        Try

            ' Setting an empty result first means a column outside 7 to 9 falls through the Select
            ' and returns "".
            gf_GetSegmentLookUpStringSec = ""
            sSQL = ""

            Select Case intClickColumn
                Case 7
                    ' Non-empty investing-company text selects the recursive form; an empty text
                    ' falls back to the single entity in cboEntity.
                    If cboInvestingCo.Text > "" Then
                        ' Recursive CTE. The first anchor takes the investing company's
                        ' industries, and the second adds the group's AdjustmentIndustry row with
                        ' that code in the key columns. The recursive member then adds every
                        ' entity whose history names an entity already in the set as its immediate
                        ' holding company. Example: X has I1 and its subsidiary Y has I1 and I2,
                        ' so the rows are I1, the adjustment industry, I1 and I2. The final GROUP
                        ' BY collapses them to distinct code and description pairs, with no ORDER
                        ' BY. SQL Server's default recursion limit of 100 levels applies.
                        sSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description, SubGroup_Code, Fin_IndustriesCode, Descrip) AS " & _
                               "    (    " & _
                               "    SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                               "               Trx_Entity_History.Imediate_Holding_Company_Code, M_Industries.Fin_IndustriesCode, " & _
                               "               M_Industries.Description " & _
                               "        FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                               "             M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Entity_Details_Industries WITH (NOLOCK) ON " & _
                               "             M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                               "             M_Industries.Fin_IndustriesCode = M_Entity_Details_Industries.Fin_IndustriesCode " & _
                               "        WHERE M_Entity_Main.Group_Code='" & gf_QuoteSql(gCompanyCode) & "' AND " & _
                               "              M_Entity_Main.Fin_Entity_Main_Code='" & gf_QuoteSql(cboInvestingCo.Text("FIn_Entity_Main_Code")) & "' " & _
                               "        UNION ALL " & _
                               "        SELECT M.Fin_IndustriesCode, M.Description, M.Fin_IndustriesCode, M.Fin_IndustriesCode, " & _
                               "               M.Description FROM M_Industries AS M WITH (NOLOCK) " & _
                               "        WHERE M.Fin_IndustriesCode = (SELECT AdjustmentIndustry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                                                    "                                      WHERE GroupCode = '" & gf_QuoteSql(gCompanyCode) & "') " & _
                               "        UNION ALL " & _
                               "        SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, " & _
                               "               C.Fin_IndustriesCode, C.Description " & _
                               "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                               "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                               "             INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                               "             INNER JOIN M_Entity_Details_Industries AA WITH (NOLOCK) ON " & _
                               "             AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Industries C WITH (NOLOCK) ON C.Fin_IndustriesCode=AA.Fin_IndustriesCode) " & _
                               "SELECT Fin_IndustriesCode, Descrip AS Description FROM EntityMain GROUP BY Fin_IndustriesCode, Descrip"

                    Else
                        ' UNION removes duplicates across both SELECTs, so the adjustment industry
                        ' appears once even when the entity is also linked to it. The ORDER BY
                        ' sorts the combined result.
                        sSQL = "SELECT DISTINCT M_Industries.Fin_IndustriesCode, M_Industries.Description " & _
                               "FROM M_Entity_Details_Industries WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
                               "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "WHERE M_Industries.GroupCode = '" & gf_QuoteSql(gCompanyCode) & "' AND " & _
                               "      M_Entity_Main.Fin_Entity_Main_Code ='" & gf_QuoteSql(cboEntity.Text("FIn_Entity_Main_Code")) & "' " & _
                               "UNION " & _
                               "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                               "WHERE Fin_IndustriesCode = (SELECT AdjustmentIndustry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                            WHERE GroupCode = '" & gf_QuoteSql(gCompanyCode) & "') " & _
                               "ORDER BY Description"

                    End If
                ' Same shape as column 7, but it uses M_Entity_Details_Country_Location, M_Country
                ' and the group's AdjustmentCountry.
                Case 8
                    If cboInvestingCo.Text > "" Then
                        ' The CTE's column list names Fin_CountryCode here, so the outer SELECT
                        ' reads the country code rather than an industry code.
                        sSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description , SubGroup_Code, Fin_CountryCode, Descrip) AS " & _
                               "    (" & _
                               "     SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                               "               Trx_Entity_History.Imediate_Holding_Company_Code, C.Fin_CountryCode, C.Description " & _
                               "        FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                               "             M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Entity_Details_Country_Location AA WITH (NOLOCK) ON " & _
                               "             AA.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode = AA.Fin_CountryCode " & _
                               "        WHERE M_Entity_Main.Group_Code='" & gf_QuoteSql(gCompanyCode) & "' AND " & _
                               "              M_Entity_Main.Fin_Entity_Main_Code='" & gf_QuoteSql(cboInvestingCo.Text("FIn_Entity_Main_Code")) & "' " & _
                               "        UNION ALL " & _
                               "        SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                               "        FROM M_Country WITH (NOLOCK) " & _
                               "        WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                                 WHERE GroupCode = '" & gf_QuoteSql(gCompanyCode) & "') " & _
                               "        UNION ALL " & _
                               "        SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, " & _
                               "               C.Fin_CountryCode, C.Description " & _
                               "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                               "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                               "             INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                               "             INNER JOIN M_Entity_Details_Country_Location AA WITH (NOLOCK) ON " & _
                               "             AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                               "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=AA.Fin_CountryCode) " & _
                               "SELECT Fin_CountryCode, Descrip AS Description FROM EntityMain GROUP BY Fin_CountryCode, Descrip"

                    Else
                        ' Unlike the column 7 fallback, which filters on M_Industries.GroupCode,
                        ' this one filters the entity by M_Entity_Main.Group_Code. UNION again
                        ' removes the duplicate adjustment country.
                        sSQL = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                                "FROM M_Entity_Details_Country_Location WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                                "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Country_Location.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "WHERE M_Entity_Main.Group_Code='" & gf_QuoteSql(gCompanyCode) & "' AND " & _
                               "      M_Entity_Main.Fin_Entity_Main_Code ='" & gf_QuoteSql(cboEntity.Text("FIn_Entity_Main_Code")) & "' " & _
                               "UNION " & _
                               "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                               "WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                         WHERE GroupCode = '" & gf_QuoteSql(gCompanyCode) & "') " & _
                               "ORDER BY Description"
                    End If

                ' Same as column 8, but it takes countries from M_Entity_Details_Country_Assets
                ' instead of the location table.
                Case 9
                    If cboInvestingCo.Text > "" Then
                        sSQL = "WITH EntityMain (Fin_Entity_Main_Code, Description, SubGroup_Code, Fin_CountryCode, Descrip) AS " & _
                               "    (SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                               "            Trx_Entity_History.Imediate_Holding_Company_Code, C.Fin_CountryCode, C.Description " & _
                               "     FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                               "          M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                               "          INNER JOIN M_Entity_Details_Country_Assets AA WITH (NOLOCK) ON " & _
                               "          AA.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "          INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode = AA.Fin_CountryCode " & _
                               "     WHERE M_Entity_Main.Group_Code='" & gf_QuoteSql(gCompanyCode) & "' AND " & _
                               "           M_Entity_Main.Fin_Entity_Main_Code='" & gf_QuoteSql(cboInvestingCo.Text("FIn_Entity_Main_Code")) & "' " & _
                               "     UNION ALL " & _
                               "     SELECT Fin_CountryCode, Description, Fin_CountryCode, Fin_CountryCode, Description " & _
                               "     FROM M_Country WITH (NOLOCK) " & _
                               "     WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                              WHERE GroupCode = '" & gf_QuoteSql(gCompanyCode) & "') " & _
                               "     UNION ALL " & _
                               "     SELECT A.Fin_Entity_Main_Code, A.Description, B.Imediate_Holding_Company_Code, C.Fin_CountryCode, " & _
                               "            C.Description " & _
                               "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                               "          A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                               "          INNER JOIN EntityMain R ON R.Fin_Entity_Main_Code = B.Imediate_Holding_Company_Code " & _
                               "          INNER JOIN M_Entity_Details_Country_Assets AA WITH (NOLOCK) ON " & _
                               "          AA.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                               "          INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=AA.Fin_CountryCode) " & _
                               "SELECT Fin_CountryCode, Descrip AS Description FROM EntityMain GROUP BY Fin_CountryCode, Descrip"
                    Else
                        ' Fallback for a single entity's asset countries plus the adjustment
                        ' country, sorted by description.
                        sSQL = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                                "FROM M_Entity_Details_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON " & _
                                "     M_Entity_Details_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode " & _
                               "     INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                               "     M_Entity_Details_Country_Assets.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                               "WHERE M_Entity_Main.Group_Code='" & gf_QuoteSql(gCompanyCode) & "' AND " & _
                               "      M_Entity_Main.Fin_Entity_Main_Code ='" & gf_QuoteSql(cboEntity.Text("FIn_Entity_Main_Code")) & "' " & _
                               "UNION " & _
                               "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                               "WHERE Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                         WHERE GroupCode = '" & gf_QuoteSql(gCompanyCode) & "') " & _
                               "ORDER BY Description"
                    End If
            End Select

            ' Only the text is returned; running it and loading the results is left to the caller.
            gf_GetSegmentLookUpStringSec = sSQL

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' The handler runs first, and the function then returns an empty string so the caller
            ' gets no partial query text.
            gf_GetSegmentLookUpStringSec = ""
        End Try

    End Function

    ' Doubles single quotes so a value can sit inside a quoted SQL literal
    Private Shared Function gf_QuoteSql(ByVal value As Object) As String
        ' Convert.ToString turns Nothing and DBNull into an empty string, and each quote is
        ' doubled. For example, A'B becomes A''B, which stays one literal inside the surrounding
        ' quotes.
        Return Convert.ToString(value).Replace("'", "''")
    End Function

End Class
