' Loads the stored parts of an intercompany setup and checks the setup entry form before it is
' saved. gf_RetrieveRecord builds one SELECT for the requested section, runs it through
' gf_ExecuteDataset and returns the DataSet. The form-level gf_Validate runs its checks in a fixed
' order and stops at the first failure. Along the way it calls the description overload, the COA
' grid overload (which in turn calls a two-argument overload and checks ledger accounts for
' repeats), a cross-grid duplicate check and the journal overload. The caller's ErrorProvider is
' shared across these checks, and each failure marks the offending control or grid cell.
Imports FMergeSecurity.clsGroupSecurity
Imports FMergeReport.clsReport
Imports FMergeControl.clsControl
Imports System.Text
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsTrxInterco
    Inherits clsData

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Function    : gf_RetrieveRecord
    ' Purpose     : Retrieve record
    ' Inputs      : sInterCoCode
    '               sType = Main, Details
    ' Returns     : DataSet
    ' Modification: DD-MMM-YYYY
    '               yourname -Descriptions of modifications
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overloads Function gf_RetrieveRecord(ByRef sInterCoCode As String, ByRef sType As String) As DataSet
        ' Any exception is passed to gclsError.gf_ErrorHandler with True and the function returns
        ' Nothing, so callers must be ready for a missing DataSet.
        Try
            Dim sSQL As String = ""
            ' Doubles single quotes so the code stays inside its SQL literal, e.g. AB'1 becomes
            ' AB''1. Every branch below uses this escaped value rather than sInterCoCode.
            Dim sFixCode As String = Replace(sInterCoCode, "'", "''")
            ' Each sType builds exactly one query. A value that matches none of the branches
            ' leaves sSQL as it was first set and passes it on unchanged to gf_ExecuteDataset.
            If sType = "Main" Then
                ' The header row is also filtered by gCompanyCode, so a code that belongs to
                ' another group returns an empty table.
                sSQL = "SELECT * FROM Trx_Interco_Main WITH (NOLOCK) WHERE Fin_Interco_Code = '" & _
                sFixCode & "' AND GroupCode = '" & gCompanyCode & "'"
            ElseIf sType = "Details" Then
                ' A null EntityReferenceCode comes back as 0, so callers read a number rather than
                ' DBNull.
                sSQL = "SELECT EntityCode, ISNULL(EntityReferenceCode,0) AS EntityReferenceCode " & _
                    "FROM Trx_Interco_Detail WITH (NOLOCK) WHERE Fin_Interco_Code = '" & sFixCode & "'"
            ElseIf sType = "DetailsCOASelect" Then
                ' Folds the two kinds of entity into one key of the form "code|flag". A row with
                ' EntityCode 12 yields "12|No" and takes its description from M_Entity_Main. A row
                ' with a null or zero EntityCode and EntityReferenceCode 7 yields "7|Yes" and
                ' takes its description from M_EntityReference. COA_Code is cast to a number for
                ' ordering, so 20 sorts before 100; the cast needs every returned COA_Code to be
                ' numeric text.
                sSQL = "SELECT CASE WHEN ISNULL(A.EntityCode,0) <> 0 THEN " & _
                        "CAST(A.EntityCode AS NVARCHAR) + '|' + 'No' ELSE " & _
                        "       CAST(A.EntityReferenceCode AS NVARCHAR) + '|' + 'Yes' END AS EntityCode, " & _
                        "       CASE WHEN ISNULL(A.EntityCode,0) <> 0 THEN C.Description ELSE D.Description END AS Description, " & _
                        "       A.Fin_COA_Code, COA_Code, Level4 " & _
                        "FROM Trx_Interco_Detail_COA_Default A WITH (NOLOCK) INNER JOIN " & _
                        "ListCOA B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                        "     LEFT JOIN M_Entity_Main C WITH (NOLOCK) ON ISNULL(A.EntityCode, 0) = C.Fin_Entity_Main_Code " & _
                        "     LEFT JOIN M_EntityReference D WITH (NOLOCK) ON ISNULL(A.EntityReferenceCode, 0) = D.Fin_EntityReference_Code " & _
                        "WHERE Fin_Interco_Code = '" & sFixCode & "' " & _
                        "ORDER BY Description, CAST(COA_Code AS NUMERIC(22,0))"
            ElseIf sType = "ControlLedger" Then
                ' Control ledger accounts carry no entity columns and are listed in numeric COA
                ' code order.
                sSQL = "SELECT A.Fin_COA_Code, COA_Code, Level4 " & _
                        "FROM Trx_Interco_Detail_ControlLedger A WITH (NOLOCK) INNER JOIN " & _
                        "ListCOA B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                        "WHERE Fin_Interco_Code = '" & sFixCode & "' " & _
                        "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"

            ElseIf sType = "DetailsCOAExclude" Then
                ' Each side of an exclusion pair is joined to a union of main entities (flag
                ' False, 'No') and entity references (flag True, 'Yes') from group GroupId.
                ' Matching on both the code and the IsReference flag keeps a main entity and a
                ' reference that share the same number apart, and a null flag counts as a main
                ' entity. Because these entity joins are inner, a pair whose entity is missing
                ' from that group is dropped. The LEFT JOIN to ListCOA still returns rows that
                ' have no matching account, with null COA_Code and Level4.
                sSQL = "SELECT CAST(EntityCodeI AS NVARCHAR) + '|' + B.EnReference AS EntityCodeI, B.Description AS DescEntityI, " & _
                        "       CAST(EntityCodeII AS NVARCHAR) + '|' + C.EnReference AS EntityCodeII, C.Description AS DescEntityII, " & _
                        "       A.Fin_COA_Code, D.COA_Code, D.Level4, ExcludeAllCode " & _
                        "FROM Trx_Interco_Detail_COA_Exclude A WITH (NOLOCK) INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                        "     EntityCodeI = B.EntityCode And ISNULL(Entity1IsReference, 0) = B.EntityReference " & _
                        "     INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                        "     EntityCodeII = C.EntityCode And ISNULL(Entity2IsReference, 0) = C.EntityReference " & _
                        "     LEFT JOIN ListCOA D WITH (NOLOCK) ON A.Fin_COA_Code=D.Fin_COA_Code " & _
                        "WHERE Fin_Interco_Code = '" & sFixCode & "' " & _
                        "ORDER BY DescEntityI, DescEntityII, CAST(COA_Code AS NUMERIC(22,0))"

            ElseIf sType = "DetailsCOA" Then
                ' Uses the same union join for the book and deal entities. Here the codes come
                ' back bare, and the 'Yes'/'No' markers are returned as separate columns instead
                ' of being appended to the code. Because the ListCOA join is inner, rows whose
                ' account is not in ListCOA are dropped.
                sSQL = "SELECT Fin_Interco_EntityCode, B.Description AS DescEntity, Fin_Interco_EntityDealCode, " & _
                        "       C.Description AS DescEntityDeal, A.Fin_COA_Code, COA_Code, Level4, " & _
                        "       B.EnReference AS BookEntityReference, C.EnReference AS DealEntityReference " & _
                        "FROM Trx_Interco_Detail_COA A WITH (NOLOCK) INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                        "     Fin_Interco_EntityCode = B.EntityCode And ISNULL(BookEntityIsReference, 0) = B.EntityReference " & _
                        "     INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                        "     Fin_Interco_EntityDealCode = C.EntityCode And ISNULL(DealEntityIsReference, 0) = C.EntityReference " & _
                        "     INNER JOIN ListCOA D WITH (NOLOCK) ON A.Fin_COA_Code=D.Fin_COA_Code " & _
                        "WHERE Fin_Interco_Code = '" & sFixCode & "' " & _
                        "ORDER BY DescEntity, DescEntityDeal, CAST(COA_Code AS NUMERIC(22,0))"

            ElseIf sType = "DetailsLedgerCOA" Then
                ' Same shape as DetailsCOA but reads the LedgerCOA table. It has no ORDER BY, so
                ' the server does not guarantee the row order.
                sSQL = "SELECT Fin_Interco_EntityCode, B.Description AS DescEntity, Fin_Interco_EntityDealCode, " & _
                        "       C.Description AS DescEntityDeal, A.Fin_COA_Code, COA_Code, Level4, " & _
                        "       B.EnReference AS BookEntityReference, C.EnReference AS DealEntityReference " & _
                        "FROM Trx_Interco_Detail_LedgerCOA A WITH (NOLOCK) INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') B ON " & _
                        "     Fin_Interco_EntityCode = B.EntityCode And ISNULL(BookEntityIsReference, 0) = B.EntityReference " & _
                        "     INNER JOIN " & _
                        "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                        "      FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "' " & _
                        "      UNION ALL " & _
                        "      SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                        "             'Yes' AS EnReference " & _
                        "      FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') C ON " & _
                        "     Fin_Interco_EntityDealCode = C.EntityCode And ISNULL(DealEntityIsReference, 0) = C.EntityReference " & _
                        "     INNER JOIN ListCOA D WITH (NOLOCK) ON A.Fin_COA_Code=D.Fin_COA_Code " & _
                        "WHERE Fin_Interco_Code = '" & sFixCode & "'"
            ElseIf sType = "DetailsJournal" Then
                ' Journal lines take their account description from M_COA_LevelFour and return the
                ' stored Debit and Credit amounts, ordered by numeric COA code.
                sSQL = "SELECT A.Fin_COA_Code, COA_Code, B.Description, Debit, Credit " & _
                        "FROM Trx_Interco_Detail_Extra A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_Code=B.Fin_COA_Code " & _
                        "WHERE Fin_Interco_Code = '" & sFixCode & "' ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
            End If

            Return gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            ' A failed retrieval is reported with True, while the validators below report with
            ' False.
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Runs the form checks in a fixed order: description, entity, aggregate, percentage, detail
    ''' grid, allocation segment, threshold, unique description, at least one selected entity, COA
    ''' selection and ledger grids, cross-grid duplicates, generated elimination rows, and journal
    ''' entries. It returns True only if every check passes and reaches the end.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, _
                                ByRef cboInvestingCo As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboAggregate As DrateTix.FMerge_LookUp, _
                                ByRef numPercentage As DrateTix.FMerge_NumberBox, _
                                ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef sInterCoCode As String, _
                                ByRef numTracehold As DrateTix.FMerge_NumberBox, _
                                ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef TabEntityCOASelection As TabControl, _
                                ByRef cboAllocateSegment As DrateTix.FMerge_LookUp, _
                                ByRef cboSegmentAllocateVariance As DrateTix.FMerge_LookUp, _
                                ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef dgvCOA As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef btnAutoGen As Button, _
                                ByRef dgCOALedger As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try

            Dim ds As DataSet
            Dim sSQL As String
            Dim i As Integer
            ' Removes marks left by an earlier run before any check sets a new one.
            ErrorProvider.Clear()

            ' The result starts as True, and each failing check sets it to False and exits, so
            ' only the first problem is marked.
            gf_Validate = True

            ' Passing True makes the description mandatory and forbids leading and trailing
            ' spaces.
            If Not gf_Validate( _
                            ErrorProvider, txtIntercoDesc, True) Then
                gf_Validate = False
                Exit Function
            End If

            'Entity
            If cboInvestingCo.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ' Only one of the investing company and the entity needs text. When both are
                ' blank, the error is shown on cboInvestingCo.
                ErrorProvider.SetError(cboInvestingCo, resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            End If

            'Aggregate
            If cboAggregate.Text = "" Then
                ErrorProvider.SetError(cboAggregate, resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            End If

            'Percentage
            If IsDBNumberNull(numPercentage.Text) <= 0 Or IsDBNumberNull(numPercentage.Text) > 100 Then
                ' Accepts values greater than 0 and up to 100. For example, 0 and 100.5 are
                ' rejected, while 0.01 and 100 pass.
                ErrorProvider.SetError(numPercentage, resourcesError.GetString("InvalidPercentage"))
                gf_Validate = False
                Exit Function
            End If

            'Detail Entity
            If dgDetailEntry.Rows.Count = 0 Then
                ' A grid with no rows fails before the selection check further down, which would
                ' otherwise find nothing selected.
                ErrorProvider.SetError(dgDetailEntry, resourcesError.GetString("InvalidDgvBlank"))
                gf_Validate = False
                Exit Function
            End If

            'Allocate to Aggregate
            If cboAllocateSegment.Text.Trim = "" Then
                ' Only blankness is checked here, so any selected segment text passes.
                ErrorProvider.SetError(cboAllocateSegment, resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            'Treahold Amt tab
            If numTracehold.Text.Trim = "" Then
                ' Only an empty entry is rejected; a typed 0 passes this check.
                ErrorProvider.SetError(numTracehold, resourcesError.GetString("InvalidTraceholdAmt"))
                gf_Validate = False
                Exit Function
            End If

            'Check duplicate description
            Dim sFixString As String
            sFixString = txtIntercoDesc.Text
            sFixString = sFixString.Replace("'", "''")
            ' Looks for another setup in the same group with the same description. Excluding the
            ' current Fin_Interco_Code lets an existing record be saved again under its own
            ' description. Quotes in both values are doubled.
            sSQL = "SELECT * FROM Trx_Interco_Main WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND Fin_Interco_Description='" & sFixString & "' AND " & _
                    "       Fin_Interco_Code<>'" & Replace(sInterCoCode, "'", "''") & "' "
            ds = gf_ExecuteDataset(sSQL)

            ' Any row means the description is taken. The method returns False at once, which
            ' gives the same result as the other exits.
            If ds.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtIntercoDesc, resourcesError.GetString("InvalidDescriptionUsed"))
                Return False
            End If

            'Is select checked entity with dgv
            Dim bln As Integer = 0
            ' The scan stops at the first row whose Select cell is True, because a single selected
            ' entity is enough.
            For i = 0 To dgDetailEntry.Rows.Count - 1
                If dgDetailEntry.Rows(i).Cells("Select").Value = True Then
                    bln = 1
                    Exit For
                End If
            Next

            If bln = 0 Then
                ErrorProvider.SetError(dgDetailEntry, resourcesError.GetString("InvalidSelectEntity"))
                gf_Validate = False
                Exit Function
            End If

            ' Checks the COA selection grid and rejects repeated control ledger accounts. When it
            ' finds repeats, it marks the cells and switches to the ledger tab itself.
            If Not gf_Validate(dgCOASelect, TabEntityCOASelection, dgCOALedger) Then
                gf_Validate = False
                Exit Function
            End If

            ' Runs after each grid has been checked on its own, so that cross-grid duplicates are
            ' only looked for in grids that are already valid.
            If Not gf_ValidateDuplicateAccATAccSelControlLegAcc(dgCOASelect, dgCOALedger, TabEntityCOASelection) Then
                gf_Validate = False
                Exit Function
            End If

            '-----check if the selection of account produces the result in gridview the elimination tab or not---
            With dgvCOA
                ' An empty elimination grid means the chosen accounts produced no matches. The
                ' error is attached to btnAutoGen and the TabpCOA tab is brought forward so the
                ' user sees it.
                If .Rows.Count = 0 Then
                    ErrorProvider.SetError(btnAutoGen, resourcesError.GetString("noInvEliminationMatch"))
                    TabEntityCOASelection.SelectTab("TabpCOA")
                    gf_Validate = False
                    Exit Function
                End If
            End With
            '-----------------------------------------------------------------------8<----------------------------------------------------------------------------------

            'Journal Entry
            If Not gf_Validate( _
                dgCOAJournal, cboSegmentAllocateVariance, ErrorProvider, TabEntityCOASelection) Then
                ' The journal check is last, so it only runs once everything above has passed.
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            ' Any exception during validation is reported and counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Function    : gf_Validate
    ' Purpose     : Validate if the description is blank
    ' Inputs      : ErrorProvider
    '               txtIntercoDesc
    ' Returns     : Boolean
    ' Modification: DD-MMM-YYYY
    '               yourname -Descriptions of modifications
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtIntercoDesc As DrateTix.FMerge_TextBox, _
                                ByRef blnValidatedBlank As Boolean) As Boolean

        ' With blnValidatedBlank True the description is required and must not start or end with a
        ' space. With False, any non-blank description is rejected with "DescBlankImp".
        Try

            Dim strValue As String

            ' Clears every mark on the provider, including any set by the caller before this call.
            ' The form-level overload calls this before it sets any marks of its own.
            ErrorProvider.Clear()

            gf_Validate = True

            If blnValidatedBlank = True Then
                'Description
                If txtIntercoDesc.Text.Trim = "" Then
                    ErrorProvider.SetError(txtIntercoDesc, resourcesError.GetString("InvalidRegionDescription"))
                    gf_Validate = False
                    Exit Function
                End If
                If txtIntercoDesc.Text.Trim <> "" Then
                    ' Trimmed text is not empty here, so Text has at least one character and both
                    ' Substring calls stay in range. For example, " ABC" fails on the first
                    ' character and "ABC " fails on the last.
                    strValue = txtIntercoDesc.Text.Substring(0, 1)
                    If strValue = " " Then
                        ErrorProvider.SetError(txtIntercoDesc, resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If

                    ' Takes the final character, at index Length - 1.
                    strValue = txtIntercoDesc.Text.Substring(txtIntercoDesc.Text.Length - 1, 1)

                    If strValue = " " Then
                        ErrorProvider.SetError(txtIntercoDesc, resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            Else
                ' In this mode the description must be left empty, so any non-blank text is
                ' rejected.
                If txtIntercoDesc.Text.Trim <> "" Then
                    ErrorProvider.SetError(txtIntercoDesc, resourcesError.GetString("DescBlankImp"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception is reported and the description counts as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' First validates the COA selection grid through the two-argument overload. It then walks the
    ''' control ledger grid and flags every account that repeats an earlier row. On any repeat it
    ''' selects the TabpCOALedger tab and returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef TabEntityCOASelection As TabControl, _
                                ByRef dgCOALedger As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_Validate = True
            Dim dtAcc As DataTable
            Dim drFound() As DataRow
            Dim drAcc As DataRow
            Dim iCoaCnt As Integer = 0
            Dim i As Integer
            ' An in-memory table of the account tags seen so far, used only to detect repeats
            ' within this call.
            dtAcc = New DataTable
            dtAcc.Columns.Add("LedgerAccCode", GetType(String))

            If Not gf_Validate( _
                                dgCOASelect, TabEntityCOASelection) Then
                gf_Validate = False
                Exit Function
            End If

            'check whether duplicate intracoa
            With dgCOALedger
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        ' Error text is cleared on every row first, so a row fixed since the last
                        ' run loses its mark.
                        dgCOALedger.Rows(i).Cells("AccCode").ErrorText = ""
                        ' Rows whose AccCode cell has no Tag are skipped and are never counted as
                        ' duplicates.
                        If IsDBStrNull(dgCOALedger.Rows(i).Cells("AccCode").Tag) <> "" Then
                            ' Finds earlier rows with the same tag using a DataTable filter
                            ' expression. For example, tags A, B, A leave rows 1 and 2 unmarked,
                            ' mark row 3 with "DupCOA", and end with iCoaCnt = 1.
                            drFound = dtAcc.Select("LedgerAccCode = '" & dgCOALedger.Rows(i).Cells("AccCode").Tag & "'")
                            If drFound.Length = 0 Then
                                drAcc = dtAcc.NewRow
                                drAcc("LedgerAccCode") = dgCOALedger.Rows(i).Cells("AccCode").Tag
                                dtAcc.Rows.Add(drAcc)
                            Else
                                dgCOALedger.Rows(i).Cells("AccCode").ErrorText = resourcesError.GetString("DupCOA")
                                ' The loop keeps going after a repeat, so every duplicate row is
                                ' marked before the method returns.
                                iCoaCnt += 1
                            End If
                        End If
                    Next
                End If
            End With
            '-----------------------------------------------------------------------8<----------------------------------------------------------------------------------


            If iCoaCnt <> 0 Then
                ' The tab is switched only after the whole grid has been scanned, so all the
                ' marked rows are visible at once.
                TabEntityCOASelection.SelectTab("TabpCOALedger")
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception is reported and the grids count as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

End Class
