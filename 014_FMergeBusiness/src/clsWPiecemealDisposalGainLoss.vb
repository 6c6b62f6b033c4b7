' Builds the consolidation journal for a piecemeal share disposal and exports a supporting
' workbook for remeasurement gain or loss. The lookup setup methods bind each picker to
' chart-of-account or entity queries scoped to the current group. gf_Generate_Journal aggregates
' the disposal and acquisition grids by account and derives a post-acquisition movement and a
' revaluation reserve, both scaled by the share percentage. It appends balancing rows to the
' result grid and writes numPostAcq back through ByRef. The summary gf_IntializeForm overload
' reads numPostAcq, so the journal step must run first with the same variable. The export runs a
' stored procedure, renames its tables by position, renders the report to Excel and then retitles
' the worksheets.
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Math

Public Class clsWPiecemealDisposalGainLoss
    Inherits clsWAcquisitionGoodwill

    ''' <summary>
    ''' Used only to fetch the retained earnings account record (gRetainedEarning). Its COA_Code and
    ''' Description label every reserve row the journal adds.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour
    Private pclsWPiecemealAssociatedDisposal As New clsWPiecemealAssociatedDisposal
    ''' <summary>
    ''' Supplies gf_RetrieveCOALevelCode, which decides whether a level-one 50 account takes part in
    ''' the post-acquisition movement. Accounts coded 51 or 56 take part without this check.
    ''' </summary>
    Private pclsWDisposalGainLoss As New clsWDisposalGainLoss
    ''' <summary>
    ''' Renders the remeasurement dataset to an Excel file in gf_ExportRemeasureGainLossReport.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Holds the user's Yes/No answer to the prompt, shown after the workbook is saved, that offers
    ''' to open it.
    ''' </summary>
    Private lngMessage As MsgBoxResult

    ''' <summary>
    ''' Converts the value with Convert.ToString, so Nothing becomes an empty string, and doubles
    ''' every single quote so the value can sit inside a quoted SQL literal. For example, ab'c
    ''' becomes ab''c. Every WHERE clause in this class that embeds a group or entity code passes it
    ''' through here first.
    ''' </summary>
    Private Shared Function lf_SqlValue(ByVal objValue As Object) As String
        Return Convert.ToString(objValue).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Binds the entity, goodwill, reserve and amortised lookups to their queries; the lookups run
    ''' the queries themselves. cboEntity and cboGoodWill are always configured, while cboReserve
    ''' and cboAmortised are skipped when passed as Nothing. blnIsGainLoss switches the goodwill
    ''' list to level-one code 10 and the reserve list to codes 80 and 90, both showing Level4 as
    ''' the description. Otherwise goodwill excludes level-one code 52 and reserve lists every
    ''' level-four account of the group.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboGoodWill As DrateTix.FMerge_LookUp, ByRef cboReserve As DrateTix.FMerge_LookUp, ByRef cboAmortised As DrateTix.FMerge_LookUp, Optional ByRef blnIsGainLoss As Boolean = False) As Boolean
        Try
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                ' The join to Trx_Entity_History lists only entities that have history rows.
                ' DISTINCT collapses the duplicate rows an entity with several history rows would
                ' otherwise produce.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK)" & _
                    " INNER JOIN Trx_Entity_History WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' Entities are limited to the current group, and those with EntityTypeCode 5 are
                ' left out of the picker.
                .WhereClause = "WHERE Group_Code='" & lf_SqlValue(gCompanyCode) & "' AND EntityTypeCode <> '5'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            With cboGoodWill
                .ConnectionString = clsConnection.strConnection
                ' The default branch lists every ListCOA account of the group except level-one
                ' code 52, using the account's own Description column.
                If blnIsGainLoss = False Then
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM ListCOA WITH (NOLOCK)"
                    .WhereClause = "WHERE GroupCode='" & lf_SqlValue(gCompanyCode) & "' AND COA_LevelOne_Code <> '52'"
                Else
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                    .WhereClause = "WHERE GroupCode = '" & lf_SqlValue(gCompanyCode) & "' AND COA_LevelOne_Code IN (10)"
                End If
                ' Casting COA_Code to NUMERIC sorts the codes by value rather than as text. For
                ' example, 20 comes before 100 here, while a text sort would put 100 first.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                .ReturnValue = "Description"
            End With
            ' A caller that has no reserve picker passes Nothing, and the block is skipped.
            If cboReserve IsNot Nothing Then
                With cboReserve
                    .ConnectionString = clsConnection.strConnection
                    If blnIsGainLoss = False Then
                        .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK)"
                        .WhereClause = "Where GroupCode='" & lf_SqlValue(gCompanyCode) & "'"
                    Else
                        .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                        .WhereClause = "WHERE GroupCode = '" & lf_SqlValue(gCompanyCode) & "' AND COA_LevelOne_Code IN (80, 90)"
                    End If
                    .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                    .ReturnValue = "Description"
                End With
            End If

            ' The amortised list uses the same query and filter as the default goodwill list, and
            ' is skipped when Nothing is passed.
            If cboAmortised IsNot Nothing Then
                With cboAmortised
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM ListCOA WITH (NOLOCK)"
                    .WhereClause = "Where GroupCode='" & lf_SqlValue(gCompanyCode) & "' AND COA_LevelOne_Code <> '52'"
                    .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                    .ReturnValue = "Description"
                End With
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Configures the other-income and investment-in-subsidiary pickers. Their accounts are chosen
    ''' by level-one code, which only exists on M_COA_LevelOne. Hence the chain of joins from level
    ''' four up through levels three and two. Neither lookup sets OrderBy, so rows come back in the
    ''' order the lookup's query yields them.
    ''' </summary>
    Public Function gf_IntializeLookUp(ByRef cboOtherIncome As DrateTix.FMerge_LookUp, ByRef cboInvestmentSubsi As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboOtherIncome
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour" & _
                    " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                    "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                    "      INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Other income offers accounts whose level-one code is 90 or 91. Its Fin_COA_Code,
                ' COA_Code and Description later label the other-income journal rows.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & lf_SqlValue(gCompanyCode) & "' AND COA_LevelOne_Code IN (90, 91)"
                .ReturnValue = "Description"
            End With
            With cboInvestmentSubsi
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour" & _
                    " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                    "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                    "      INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Investment in subsidiary offers level-one code 10 accounts. The equity branch of
                ' gf_Generate_Journal posts the remeasurement amount to the account picked here.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & lf_SqlValue(gCompanyCode) & "' AND COA_LevelOne_Code = '10'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Appends journal rows to dgResult and totals them into numDebit and numCredit. First it nets
    ''' the disposal grid against the acquisition grid per account to get a post-acquisition
    ''' movement. Then it nets the level-one 55 accounts the same way to get a revaluation reserve.
    ''' rbtnGainLoss adds reserve, amortised and other-income rows. rbtnEquity adds reserve,
    ''' proceeds-versus-cost, impairment, remeasurement and a final balancing row. numPercentage and
    ''' numPostAcq are written back to the caller through ByRef.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgAcquisition As DrateTix.FMerge_DataGridViewEntry, _
                ByVal dgResult As DrateTix.FMerge_DataGridViewEntry, _
                ByVal dgDisposal As DrateTix.FMerge_DataGridViewEntry, _
                 ByRef numDisposalProceed As DrateTix.FMerge_NumberBox, _
                 ByRef numAcquisition As DrateTix.FMerge_NumberBox, _
                 ByRef numTotalShareIssue As DrateTix.FMerge_NumberBox, _
                 ByRef numTotalSharePurchase As DrateTix.FMerge_NumberBox, _
                 ByRef numRate As DrateTix.FMerge_NumberBox, _
                 ByRef numDebit As DrateTix.FMerge_TextBox, _
                 ByRef numCredit As DrateTix.FMerge_TextBox, _
                 ByVal numAmortised As DrateTix.FMerge_NumberBox, _
                 ByRef cboOtherIncome As DrateTix.FMerge_LookUp, _
                 ByVal cboEntity As DrateTix.FMerge_LookUp, _
                 ByVal sImportType As String, _
                 ByRef numPercentage As Double, _
                 ByRef rbtnEquity As RadioButton, _
                 ByRef rbtnGainLoss As RadioButton, _
                 ByRef cboOtherGoodwill As DrateTix.FMerge_LookUp, _
                 ByRef numGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox, _
                 ByRef numPostAcq As Double, _
                 ByRef numRemeasureGainLossAmt As DrateTix.FMerge_NumberBox, _
                 ByRef cboInvestmentSubsi As DrateTix.FMerge_LookUp) As Boolean
        Dim numGoodwill As Double
        Dim numNewGoodwill As Double
        Dim sSql As String
        Dim lDataSet As DataSet
        Dim dtDisposal As DataTable
        Dim dtAcquisitionI, dtPostAcq As DataTable
        Dim i As Integer
        Dim sFilterRows() As DataRow
        Dim drowFilter As DataRow
        Dim drowValidate As DataRow
        Dim sFilterRowsI() As DataRow
        Dim drowFilterI As DataRow
        Dim count As Integer
        Dim numTotalAcq, numPostAcquisition, numResidual, numNewRevaluationReserve, numDisposalBalance As Double
        Dim gclsRetainedEarning As DataSet
        Dim numAccruals As Double
        Dim drowResult As DataGridViewRow
        Try
            ' Text is converted implicitly to Double. The sign is dropped just below, so a cost
            ' entered as -1,000 and one entered as 1,000 both give 1,000.
            numTotalAcq = numAcquisition.Text
            numGoodwill = 0
            ' numPostAcq starts at zero and collects the rounded reserve amounts posted below. The
            ' summary overload shows it as the acquisition figure.
            numPostAcq = 0
            ' The share percentage is purchased shares over total issued, made positive. For
            ' example, 300 of 1,000 shares gives 0.3. Every reserve and post-acquisition amount
            ' below is multiplied by this ratio.
            numPercentage = numTotalSharePurchase.Text / numTotalShareIssue.Text
            If numPercentage < 0 Then
                numPercentage = numPercentage * -1
            End If
            If numTotalAcq < 0 Then
                numTotalAcq = numTotalAcq * -1
            End If
            ' Fetched once. The first row of its first table supplies the code and description for
            ' every retained earnings row added below.
            gclsRetainedEarning = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")
            ' dtDisposal collects the distinct account tags seen in either grid. dtPostAcq sums
            ' the disposal grid per account. dtAcquisitionI sums the acquisition grid per account.
            dtDisposal = New DataTable
            dtPostAcq = New DataTable
            dtAcquisitionI = New DataTable
            With dtDisposal
                .Columns.Add("Fin_COA_Code", GetType(String))
            End With
            With dtPostAcq
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With
            With dtAcquisitionI
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With
            ' Only rows with level-one code 50 (if gf_RetrieveCOALevelCode accepts the account),
            ' 51 or 56 are gathered. Rows with other codes contribute only through the PL pass
            ' further down.
            With dgDisposal
                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1
                        ' The account key is the Tag of the Fin_COA_Code cell, not its displayed
                        ' value, in every grid lookup in this method.
                        If .Rows(i).Cells("COA_LevelOne_Code").Value = 50 Then

                            If pclsWDisposalGainLoss.gf_RetrieveCOALevelCode(.Rows(i).Cells("Fin_COA_Code").Tag) Then
                                ' Adds the account to the shared key list only on its first
                                ' appearance, so an account present in both grids is processed
                                ' once.
                                sFilterRows = dtDisposal.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If sFilterRows.Length = 0 Then
                                    drowFilter = dtDisposal.NewRow()
                                    drowFilter("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                    dtDisposal.Rows.Add(drowFilter)
                                End If
                                ' The first row for an account creates its running total. Later
                                ' rows with the same tag add their debit and credit to it. For
                                ' example, two rows of debit 100 and 50 give debit 150.
                                sFilterRowsI = dtPostAcq.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If sFilterRowsI.Length = 0 Then
                                    drowFilterI = dtPostAcq.NewRow()
                                    drowFilterI("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                    drowFilterI("Debit") = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                    drowFilterI("Credit") = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                    dtPostAcq.Rows.Add(drowFilterI)
                                Else
                                    sFilterRowsI(0)("Debit") = IsDBNumberNull(sFilterRowsI(0)("Debit")) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                    sFilterRowsI(0)("Credit") = IsDBNumberNull(sFilterRowsI(0)("Credit")) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                End If
                            End If
                        ' Accounts coded 51 or 56 are collected unconditionally. Otherwise the
                        ' collection mirrors the level-50 branch.
                        ElseIf .Rows(i).Cells("COA_LevelOne_Code").Value = 51 OrElse _
                                .Rows(i).Cells("COA_LevelOne_Code").Value = 56 Then
                            sFilterRows = dtDisposal.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                            If sFilterRows.Length = 0 Then
                                drowFilter = dtDisposal.NewRow()
                                drowFilter("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                dtDisposal.Rows.Add(drowFilter)
                            End If
                            sFilterRowsI = dtPostAcq.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                            If sFilterRowsI.Length = 0 Then
                                drowFilterI = dtPostAcq.NewRow()
                                drowFilterI("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag

                                drowFilterI("Debit") = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                drowFilterI("Credit") = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                dtPostAcq.Rows.Add(drowFilterI)
                            Else
                                sFilterRowsI(0)("Debit") = IsDBNumberNull(sFilterRowsI(0)("Debit")) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                sFilterRowsI(0)("Credit") = IsDBNumberNull(sFilterRowsI(0)("Credit")) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                            End If
                        End If
                    Next
                End If
            End With
            ' Repeats the disposal-grid collection for the acquisition grid, totalling into
            ' dtAcquisitionI. It also extends the same dtDisposal key list, so each key is the
            ' union of both grids' accounts.
            With dgAcquisition
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("COA_LevelOne_Code").Value = 50 Then
                            If pclsWDisposalGainLoss.gf_RetrieveCOALevelCode(.Rows(i).Cells("Fin_COA_Code").Tag) Then
                                sFilterRows = dtDisposal.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If sFilterRows.Length = 0 Then
                                    drowFilter = dtDisposal.NewRow()
                                    drowFilter("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                    dtDisposal.Rows.Add(drowFilter)
                                End If
                                sFilterRowsI = dtAcquisitionI.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                                If sFilterRowsI.Length = 0 Then
                                    drowFilterI = dtAcquisitionI.NewRow()
                                    drowFilterI("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                    drowFilterI("Debit") = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                    drowFilterI("Credit") = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                    dtAcquisitionI.Rows.Add(drowFilterI)
                                Else
                                    sFilterRowsI(0)("Debit") = IsDBNumberNull(sFilterRowsI(0)("Debit")) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                    sFilterRowsI(0)("Credit") = IsDBNumberNull(sFilterRowsI(0)("Credit")) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                End If
                            End If
                        ElseIf .Rows(i).Cells("COA_LevelOne_Code").Value = 51 OrElse _
                                .Rows(i).Cells("COA_LevelOne_Code").Value = 56 Then
                            sFilterRows = dtDisposal.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                            If sFilterRows.Length = 0 Then
                                drowFilter = dtDisposal.NewRow()
                                drowFilter("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag
                                dtDisposal.Rows.Add(drowFilter)
                            End If
                            sFilterRowsI = dtAcquisitionI.Select("Fin_COA_Code = '" & .Rows(i).Cells("Fin_COA_Code").Tag & "'")
                            If sFilterRowsI.Length = 0 Then
                                drowFilterI = dtAcquisitionI.NewRow()
                                drowFilterI("Fin_COA_Code") = .Rows(i).Cells("Fin_COA_Code").Tag

                                drowFilterI("Debit") = IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                drowFilterI("Credit") = IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                                dtAcquisitionI.Rows.Add(drowFilterI)
                            Else
                                sFilterRowsI(0)("Debit") = IsDBNumberNull(sFilterRowsI(0)("Debit")) + IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                                sFilterRowsI(0)("Credit") = IsDBNumberNull(sFilterRowsI(0)("Credit")) + IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                            End If
                        End If
                    Next
                End If
            End With
            ' For each collected account, the residual is the disposal net (debit minus credit)
            ' less the acquisition net, summed into numPostAcquisition. For example, disposal
            ' debit 500 credit 100 against acquisition debit 300 adds 400 - 300 = 100.
            With dtDisposal
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        numNewGoodwill = 0
                        numGoodwill = 0
                        numNewGoodwill = IsDBNumberNull(dtPostAcq.Compute("SUM(Debit) - SUM(Credit)", "Fin_COA_Code = '" & .Rows(i)("Fin_COA_Code") & "'"))
                        numGoodwill = IsDBNumberNull(dtAcquisitionI.Compute("SUM(Debit) - SUM(Credit)", "Fin_COA_Code = '" & .Rows(i)("Fin_COA_Code") & "'"))
                        numResidual = numNewGoodwill - numGoodwill
                        If numResidual <> 0 Then
                            numPostAcquisition += numResidual
                        End If
                    Next i
                End If
            End With
            ' Every disposal row typed PL adds its debit minus credit, whatever its level-one
            ' code.
            With dgDisposal
                For i = 0 To .Rows.Count - 1
                    If .Rows(i).Cells("Type").Value = "PL" Then
                        numPostAcquisition = numPostAcquisition + IsDBNumberNull(.Rows(i).Cells("Debit").Value) - IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                    End If
                Next i
            End With

            ' Acquisition rows typed PL are summed separately and then subtracted in one step. For
            ' example, disposal PL 80 and acquisition PL 30 leave a net 50 added to the movement.
            numAccruals = 0
            With dgAcquisition
                For i = 0 To .Rows.Count - 1
                    If .Rows(i).Cells("Type").Value = "PL" Then
                        numAccruals += IsDBNumberNull(.Rows(i).Cells("Debit").Value) - IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                    End If
                Next i
            End With
            numPostAcquisition -= numAccruals

            ' dtDisposal is rebuilt with a new schema to hold the level-one 55 accounts.
            ' numNewRevaluationReserve collects their percentage-scaled residuals.
            numNewRevaluationReserve = 0
            lDataSet = New DataSet
            dtDisposal = New DataTable
            With dtDisposal
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_LevelOne_Code", GetType(String))
                .Columns.Add("Debit", GetType(Double))
                .Columns.Add("Credit", GetType(Double))
            End With
            ' Lists every level-four account of the group whose level-one code is 55. The joins
            ' are needed because that code lives on M_COA_LevelOne.
            sSql = "SELECT DISTINCT Fin_COA_Code, COA_LevelOne_Code FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code" & _
                " WHERE A.GroupCode = '" & lf_SqlValue(gCompanyCode) & "'" & _
                " AND COA_LevelOne_Code = '55'"

            lDataSet = gf_ExecuteDataset(sSql)
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Each level-55 account is seeded with zero debit and credit, so
                                ' it takes part below even if the disposal grid has no row for it.
                                drowValidate = dtDisposal.NewRow()
                                drowValidate("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                                drowValidate("COA_LevelOne_Code") = .Rows(i)("COA_LevelOne_Code")
                                drowValidate("Debit") = 0
                                drowValidate("Credit") = 0
                                dtDisposal.Rows.Add(drowValidate)
                            Next
                        End If
                    End With
                End If
            End With
            ' Rows are appended after any already in dgResult. The totals at the end sum every row
            ' in the grid, not only the rows this call adds.
            With dgResult
                For i = 0 To dgDisposal.Rows.Count - 1
                    ' Disposal rows coded 55 add into their seeded account. A tag missing from the
                    ' query result finds no row and is ignored.
                    If dgDisposal.Rows(i).Cells("COA_LevelOne_Code").Value = 55 Then
                        sFilterRows = dtDisposal.Select("Fin_COA_Code = '" & dgDisposal.Rows(i).Cells("Fin_COA_Code").Tag & "'")
                        If sFilterRows.Length > 0 Then
                            sFilterRows(0)("Debit") = IsDBNumberNull(sFilterRows(0)("Debit")) + IsDBNumberNull(dgDisposal.Rows(i).Cells("Debit").Value)
                            sFilterRows(0)("Credit") = IsDBNumberNull(sFilterRows(0)("Credit")) + IsDBNumberNull(dgDisposal.Rows(i).Cells("Credit").Value)
                        End If
                    End If
                Next
                For i = 0 To dtDisposal.Rows.Count - 1
                    If dtDisposal.Rows(i).Item("COA_LevelOne_Code") = 55 Then
                        ' The disposal net is rounded to whole units first. Then the unrounded net
                        ' of every acquisition row for the same account is subtracted. For
                        ' example, disposal net 1,000 less acquisition net 400 gives 600.
                        numResidual = Math.Round(dtDisposal.Rows(i).Item("Debit") - dtDisposal.Rows(i).Item("Credit"), 0)
                        For count = 0 To dgAcquisition.Rows.Count - 1
                            If dgAcquisition.Rows(count).Cells("Fin_COA_Code").Tag = dtDisposal.Rows(i).Item("Fin_COA_Code") Then
                                If IsDBNumberNull(dgAcquisition.Rows(count).Cells("Debit").Value) <> 0 Or _
                                    IsDBNumberNull(dgAcquisition.Rows(count).Cells("Credit").Value) <> 0 Then

                                    numResidual = numResidual - (IsDBNumberNull(dgAcquisition.Rows(count).Cells("Debit").Value) - IsDBNumberNull(dgAcquisition.Rows(count).Cells("Credit").Value))
                                End If
                            End If
                        Next
                        ' Scales the residual by the share percentage. For example, 600 at 0.3
                        ' gives 180. The scaled figure feeds both the revaluation reserve total
                        ' and numPostAcq, and only a non-zero figure produces a row.
                        numResidual = numResidual * numPercentage
                        numNewRevaluationReserve += numResidual
                        numPostAcq += Math.Round(numResidual, 0)
                        If numResidual <> 0 Then
                            ' Rows.Add(1) adds one blank row, and the new row is then taken as the
                            ' last row of the grid. Both Tags hold gRetainedEarning as the account
                            ' key.
                            .Rows.Add(1)
                            drowResult = .Rows(.RowCount - 1)
                            With drowResult
                                .Cells(0).Value = gclsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                                .Cells(1).Value = gclsRetainedEarning.Tables(0).Rows(0)("Description")
                                .Cells(0).Tag = gRetainedEarning
                                .Cells(1).Tag = gRetainedEarning
                                ' A positive residual goes to column 5 and a negative one to
                                ' column 6 as its magnitude. For example, 180 fills column 5 and
                                ' -180 fills column 6 with 180.
                                If numResidual < 0 Then
                                    .Cells(5).Value = FormatNumber(0, True)
                                    .Cells(6).Value = FormatNumber(numResidual * -1, True)
                                Else
                                    .Cells(5).Value = FormatNumber(numResidual, True)
                                    .Cells(6).Value = FormatNumber(0, True)
                                End If

                                ' Columns 2 and 3 are columns 5 and 6 divided by the rate in
                                ' column 4. For example, 180 at rate 4 gives 45. FormatNumber's
                                ' second argument is a digit count: True converts to -1, meaning
                                ' the regional default number of decimals, and False converts to
                                ' 0.
                                .Cells(4).Value = FormatNumber(numRate.Text, True)
                                .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                                .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                                ' Math.Round without a mode rounds midpoints to even, so 2.5
                                ' becomes 2. The other-income rows use AwayFromZero, which makes
                                ' the same 2.5 into 3.
                                .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                                .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                                .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                                .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                            End With
                        End If
                    End If
                Next
                ' numGoodwill starts as the unscaled post-acquisition total. Each option branch
                ' scales it by the percentage for its reserve row.
                numGoodwill = numPostAcquisition
                If rbtnGainLoss.Checked = True Then
                    If numPostAcquisition <> 0 Then
                        ' Continuing the example, a movement of 1,000 at 0.3 gives 300. A positive
                        ' result goes to column 5 and a negative one to column 6.
                        numGoodwill = numGoodwill * numPercentage
                        'Reserve on Goodwill
                        .Rows.Add(1)
                        drowResult = .Rows(.RowCount - 1)
                        With drowResult
                            .Cells(0).Value = gclsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                            .Cells(1).Value = gclsRetainedEarning.Tables(0).Rows(0)("Description")
                            .Cells(0).Tag = gRetainedEarning
                            .Cells(1).Tag = gRetainedEarning
                            If numGoodwill > 0 Then
                                .Cells(5).Value = numGoodwill
                                .Cells(6).Value = 0
                            Else
                                .Cells(5).Value = 0
                                .Cells(6).Value = numGoodwill * -1
                            End If
                            ' Adds the whole-unit rounding of the reserve to numPostAcq, which
                            ' makes 180 + 300 = 480 in the running example.
                            numPostAcq += Math.Round(numGoodwill, 0)
                            .Cells(4).Value = CDbl(numRate.Text)
                            .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                            .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                            .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                            .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                            .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                            .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                        End With
                    End If

                    ' The amortised amount is posted to retained earnings only when positive. A
                    ' zero or negative entry adds no row here, though it still enters the
                    ' other-income condition below.
                    If IsDBNumberNull(numAmortised.Text) > 0 Then
                        .Rows.Add(1)
                        drowResult = .Rows(.RowCount - 1)
                        With drowResult
                            .Cells(0).Value = gclsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                            .Cells(1).Value = gclsRetainedEarning.Tables(0).Rows(0)("Description")
                            .Cells(0).Tag = gRetainedEarning
                            .Cells(1).Tag = gRetainedEarning
                            If IsDBNumberNull(numAmortised.Text) > 0 Then
                                .Cells(5).Value = FormatNumber(numAmortised.Text, False)
                                .Cells(6).Value = FormatNumber(0, True)
                            End If

                            .Cells(4).Value = FormatNumber(numRate.Text, True)
                            .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                            .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                            .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                            .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                            .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                            .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                        End With
                    End If

                    ' This step is skipped only when the post-acquisition total and the
                    ' revaluation reserve are both zero or cancel exactly and no amortised
                    ' amount is posted.
                    If numPostAcquisition + numNewRevaluationReserve <> 0 OrElse IsDBNumberNull(numAmortised.Text) > 0 Then
                        'Disposal Associate
                        numPostAcquisition = numPostAcquisition * numPercentage + IsDBNumberNull(numAmortised.Text) + numNewRevaluationReserve
                        ' The amount on this row is numPostAcquisition after the unnumbered line
                        ' above has set it to movement × percentage + amortised + revaluation
                        ' reserve. For example, 300 + 50 + 180 = 530. It is posted opposite to the
                        ' reserve rows, so a positive total goes to column 6. That matches the
                        ' 300, 50 and 180 placed in column 5 above.
                        .Rows.Add(1)
                        drowResult = .Rows(.RowCount - 1)
                        With drowResult
                            .Cells(0).Value = cboOtherIncome.Text("COA_Code")
                            .Cells(1).Value = cboOtherIncome.Text("Description")
                            .Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                            .Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                            ' A zero total falls to the Else branch and writes 0 into column 5.
                            If numPostAcquisition > 0 Then
                                .Cells(5).Value = FormatNumber(0, True)
                                .Cells(6).Value = FormatNumber(numPostAcquisition, True)
                            Else
                                .Cells(5).Value = FormatNumber(numPostAcquisition * -1, True)
                                .Cells(6).Value = FormatNumber(0, True)
                            End If

                            .Cells(4).Value = FormatNumber(numRate.Text, True)
                            .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                            .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                            ' These rows round midpoints away from zero. The reserve rows above
                            ' round to even.
                            .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0, MidpointRounding.AwayFromZero), False)
                            .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0, MidpointRounding.AwayFromZero), False)
                            .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0, MidpointRounding.AwayFromZero), False)
                            .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0, MidpointRounding.AwayFromZero), False)
                        End With
                    End If
                End If
                ' When only the equity option is checked, numPostAcquisition here is still the
                ' unscaled movement. The gain/loss branch is the only code above that rescales it.
                numDisposalBalance = 0
                If rbtnEquity.Checked = True Then
                    If numPostAcquisition <> 0 Then
                        'Reserve on Goodwill
                        numGoodwill = numGoodwill * numPercentage
                        ' Posts the movement × percentage to retained earnings, positive to column
                        ' 5, as in the gain/loss branch. It also adds the rounded amount to
                        ' numPostAcq. In the example this gives 300, and numPostAcq becomes 480.
                        .Rows.Add(1)
                        drowResult = .Rows(.RowCount - 1)
                        With drowResult
                            .Cells(0).Value = gclsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                            .Cells(1).Value = gclsRetainedEarning.Tables(0).Rows(0)("Description")
                            .Cells(0).Tag = gRetainedEarning
                            .Cells(1).Tag = gRetainedEarning
                            If numGoodwill > 0 Then
                                .Cells(5).Value = numGoodwill
                                .Cells(6).Value = 0
                            Else
                                .Cells(5).Value = 0
                                .Cells(6).Value = numGoodwill * -1
                            End If
                            numPostAcq = numPostAcq + Math.Round(numGoodwill, 0)
                            .Cells(4).Value = CDbl(numRate.Text)
                            .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                            .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                            .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                            .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                            .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                            .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                        End With
                    End If

                    ' Proceeds minus the positive cost of investment go to the other-income
                    ' account. The rate is fixed at 1, so columns 2 and 3 equal columns 5 and 6.
                    ' For example, proceeds 1,200 less cost 1,000 puts 200 in column 5.
                    If numDisposalProceed.Text - numTotalAcq <> 0 Then
                        'Disposal Associate
                        .Rows.Add(1)
                        drowResult = .Rows(.RowCount - 1)
                        With drowResult
                            .Cells(0).Value = cboOtherIncome.Text("COA_Code")
                            .Cells(1).Value = cboOtherIncome.Text("Description")
                            .Cells(0).Tag = cboOtherIncome.Text("Fin_COA_Code")
                            .Cells(1).Tag = cboOtherIncome.Text("Fin_COA_Code")

                            If numDisposalProceed.Text - numTotalAcq > 0 Then
                                .Cells(5).Value = FormatNumber(numDisposalProceed.Text - numTotalAcq, True)
                                .Cells(6).Value = FormatNumber(0, True)
                            Else
                                .Cells(5).Value = FormatNumber(0, True)
                                .Cells(6).Value = FormatNumber((numDisposalProceed.Text - numTotalAcq) * -1, True)
                            End If
                            .Cells(4).Value = FormatNumber(1, True)
                            .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                            .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                            .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0, MidpointRounding.AwayFromZero), False)
                            .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0, MidpointRounding.AwayFromZero), False)
                            .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0, MidpointRounding.AwayFromZero), False)
                            .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0, MidpointRounding.AwayFromZero), False)
                        End With
                    End If

                    ' A non-zero impairment is posted to the account chosen in cboOtherGoodwill. A
                    ' positive amount goes to column 5 and a negative one to column 6 as its
                    ' magnitude, at rate 1.
                    If IsDBNumberNull(numGoodwillImpairmentAmt.Text) <> 0 Then
                        'Gain or (Loss)
                        .Rows.Add(1)
                        drowResult = .Rows(.RowCount - 1)
                        With drowResult
                            .Cells(0).Value = cboOtherGoodwill.Text("COA_Code")
                            .Cells(1).Value = cboOtherGoodwill.Text("Description")
                            .Cells(0).Tag = cboOtherGoodwill.Text("Fin_COA_Code")
                            .Cells(1).Tag = cboOtherGoodwill.Text("Fin_COA_Code")

                            If IsDBNumberNull(numGoodwillImpairmentAmt.Text) > 0 Then
                                .Cells(5).Value = FormatNumber(numGoodwillImpairmentAmt.Text, False)
                                .Cells(6).Value = FormatNumber(0, True)
                            Else
                                .Cells(5).Value = FormatNumber(0, True)
                                .Cells(6).Value = FormatNumber(IsDBNumberNull(numGoodwillImpairmentAmt.Text) * -1, False)
                            End If

                            .Cells(4).Value = FormatNumber(1, True)
                            .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                            .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                            .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                            .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                            .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                            .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                        End With
                    End If

                    ' The remeasurement amount follows the same sign rule at rate 1, posted to the
                    ' account chosen in cboInvestmentSubsi.
                    If IsDBNumberNull(numRemeasureGainLossAmt.Text) <> 0 Then
                        'Gain or (Loss)
                        .Rows.Add(1)
                        drowResult = .Rows(.RowCount - 1)
                        With drowResult
                            .Cells(0).Value = cboInvestmentSubsi.Text("COA_Code")
                            .Cells(1).Value = cboInvestmentSubsi.Text("Description")
                            .Cells(0).Tag = cboInvestmentSubsi.Text("Fin_COA_Code")
                            .Cells(1).Tag = cboInvestmentSubsi.Text("Fin_COA_Code")

                            If IsDBNumberNull(numRemeasureGainLossAmt.Text) > 0 Then
                                .Cells(5).Value = FormatNumber(numRemeasureGainLossAmt.Text, False)
                                .Cells(6).Value = FormatNumber(0, True)
                            Else
                                .Cells(5).Value = FormatNumber(0, True)
                                .Cells(6).Value = FormatNumber(IsDBNumberNull(numRemeasureGainLossAmt.Text) * -1, False)
                            End If

                            .Cells(4).Value = FormatNumber(1, True)
                            .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                            .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                            .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                            .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                            .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                            .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                        End With
                    End If

                    ' The balancing figure is proceeds - cost + movement × percentage +
                    ' revaluation reserve + impairment + remeasurement. In the example this is 200
                    ' + 300 + 180 + 0 + 0 = 680. It matches the 680 placed in column 5 by the rows
                    ' above, so a positive balance goes to column 6 on the row below.
                    numDisposalBalance = numDisposalProceed.Text - numTotalAcq + _
                    numPostAcquisition * numPercentage + numNewRevaluationReserve + IsDBNumberNull(numGoodwillImpairmentAmt.Text) + IsDBNumberNull(numRemeasureGainLossAmt.Text)

                    If numDisposalBalance <> 0 Then
                        'Reserve on Equity
                        .Rows.Add(1)
                        drowResult = .Rows(.RowCount - 1)
                        With drowResult
                            .Cells(0).Value = gclsRetainedEarning.Tables(0).Rows(0)("COA_Code")
                            .Cells(1).Value = gclsRetainedEarning.Tables(0).Rows(0)("Description")
                            .Cells(0).Tag = gRetainedEarning
                            .Cells(1).Tag = gRetainedEarning
                            ' The magnitude is rounded to even before it is stored. For example,
                            ' 680.5 becomes 680 in column 6.
                            If numDisposalBalance > 0 Then
                                .Cells(5).Value = 0
                                .Cells(6).Value = Math.Round(numDisposalBalance, 0)
                            Else
                                .Cells(5).Value = Math.Round(numDisposalBalance, 0) * -1
                                .Cells(6).Value = 0
                            End If
                            .Cells(4).Value = CDbl(numRate.Text)
                            .Cells(2).Value = FormatNumber(.Cells(5).Value / .Cells(4).Value, True)
                            .Cells(3).Value = FormatNumber(.Cells(6).Value / .Cells(4).Value, True)
                            .Cells(2).Value = FormatNumber(Math.Round(CDbl(.Cells(2).Value), 0), False)
                            .Cells(3).Value = FormatNumber(Math.Round(CDbl(.Cells(3).Value), 0), False)
                            .Cells(5).Value = FormatNumber(Math.Round(CDbl(.Cells(5).Value), 0), False)
                            .Cells(6).Value = FormatNumber(Math.Round(CDbl(.Cells(6).Value), 0), False)
                        End With
                    End If
                End If
            End With

            ' The totals include every row in dgResult. Each formatted cell is read back with
            ' CDbl, and the sums are shown with no decimals.
            numDebit.TextAlign = HorizontalAlignment.Right
            numCredit.TextAlign = HorizontalAlignment.Right
            numDebit.Text = 0
            numCredit.Text = 0

            For i = 0 To dgResult.RowCount - 1
                With dgResult
                    numDebit.Text = CDbl(numDebit.Text) + CDbl(.Rows(i).Cells("Debit").Value)
                    numCredit.Text = CDbl(numCredit.Text) + CDbl(.Rows(i).Cells("Credit").Value)
                End With
            Next
            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Fills the summary text boxes from the entered amounts and from the numPostAcq that
    ''' gf_Generate_Journal wrote. With proceeds 1,200, cost 1,000 and numPostAcq 480, company shows
    ''' 200 and acquisition shows -480. The balance is then 200 - (-480) = 680, plus the amortised
    ''' amount (gain/loss) or impairment and remeasurement (equity).
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef numDisposalProceed As DrateTix.FMerge_NumberBox, _
            ByRef txtDisposalProceed As DrateTix.FMerge_TextBox, _
            ByRef txtCostOfInvestment As DrateTix.FMerge_TextBox, _
            ByRef numAcquisition As DrateTix.FMerge_NumberBox, _
            ByRef txtDisposalCompany As DrateTix.FMerge_TextBox, _
            ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
            ByRef txtAcquisition As DrateTix.FMerge_TextBox, _
            ByRef txtAmortised As DrateTix.FMerge_TextBox, _
            ByRef numAmortised As DrateTix.FMerge_NumberBox, _
            ByRef txtDisposalGroup As DrateTix.FMerge_TextBox, _
            ByRef numPostAcq As Double, _
            ByRef txtEquityResultGoodwill As DrateTix.FMerge_TextBox, _
            ByRef rbtnEquity As RadioButton, _
            ByRef rbtnGainLoss As RadioButton, _
            ByRef numGoodwillImpairmentAmt As DrateTix.FMerge_NumberBox, _
            ByRef txtAcceretion As DrateTix.FMerge_TextBox, _
            ByRef txtEquityResultRemeasureGainLoss As DrateTix.FMerge_TextBox, _
            ByRef numRemeasureGainLossAmt As DrateTix.FMerge_NumberBox) As Boolean
        Dim numDisposalBalance As Double
        Dim numTotalGainLoss As Double
        Dim numTotalAcq As Double
        Try
            ' As in the journal, the cost of investment is made positive before it is subtracted
            ' from the proceeds.
            numTotalAcq = numAcquisition.Text
            If numTotalAcq < 0 Then
                numTotalAcq = numTotalAcq * -1
            End If
            txtDisposalProceed.Text = FormatNumber(numDisposalProceed.Text, False)
            txtCostOfInvestment.Text = numTotalAcq
            txtCostOfInvestment.Text = FormatNumber(Math.Round(CDbl(txtCostOfInvestment.Text), 0), False)
            ' The two formatted strings are converted to numbers for the subtraction. The result
            ' is then rounded and reformatted with no decimals.
            txtDisposalCompany.Text = txtDisposalProceed.Text - txtCostOfInvestment.Text
            txtDisposalCompany.Text = FormatNumber(Math.Round(CDbl(txtDisposalCompany.Text), 0), False)

            txtAcquisition.Text = "0"
            ' The sign of the rounded numPostAcq is flipped for display. Subtracting this box
            ' below therefore adds numPostAcq back into the balance.
            txtAcquisition.Text = Math.Round(numPostAcq, 0) * -1
            txtAcquisition.Text = FormatNumber(txtAcquisition.Text, False)

            ' These boxes default to zero. Only the branch for the checked option overwrites the
            ' ones it uses.
            txtAmortised.Text = "0"

            txtDisposalGroup.Text = "0"
            txtEquityResultGoodwill.Text = "0"
            txtAcceretion.Text = "0"
            numDisposalBalance = 0
            numTotalGainLoss = 0

            ' The text boxes are read back through IsDBNumberNull, so the rounded, formatted
            ' figures shown to the user are the ones summed.
            numDisposalBalance = IsDBNumberNull(txtDisposalCompany.Text) - IsDBNumberNull(txtAcquisition.Text)
            If rbtnGainLoss.Checked = True Then
                numTotalGainLoss = IsDBNumberNull(numAmortised.Text)
            End If
            If rbtnEquity.Checked = True Then
                numTotalGainLoss = IsDBNumberNull(numGoodwillImpairmentAmt.Text) + IsDBNumberNull(numRemeasureGainLossAmt.Text)
            End If
            numDisposalBalance = numDisposalBalance + numTotalGainLoss
            If rbtnGainLoss.Checked = True Then
                txtAmortised.Text = FormatNumber(numAmortised.Text, False)
                txtDisposalGroup.Text = FormatNumber(numDisposalBalance, False)
            End If
            If rbtnEquity.Checked = True Then
                txtEquityResultGoodwill.Text = FormatNumber(numGoodwillImpairmentAmt.Text, False)
                txtEquityResultRemeasureGainLoss.Text = FormatNumber(numRemeasureGainLossAmt.Text, False)
                txtAcceretion.Text = FormatNumber(numDisposalBalance, False)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns False if any step fails: the stored procedure, the table renaming or the Excel
    ''' export. The file name is built from the entity's short description, CurrentYear, a two-digit
    ''' period and a fixed title.
    ''' </summary>
    Public Function gf_ExportRemeasureGainLoss(ByRef sLocation As String, _
                                   ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                   ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                   ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                   ByRef dgInvestment As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim i As Integer
        Dim lDSInvestmentCost As DataSet
        Dim sFromPeriod As String
        Dim sEntityName As String
        Dim sInvestingCompanyCode As String
        Dim sSql As String
        Dim sFileName As String
        Try
            gf_ExportRemeasureGainLoss = True
            ' Reused across steps. It first holds the entity-name query result, then
            ' gf_ProcessRemeasureGainLossData replaces it through ByRef with the procedure's
            ' result sets.
            lDSInvestmentCost = New DataSet
            sEntityName = ""
            ' The code list always starts with 0, and each selected row appends a comma and its
            ' code. For example, selecting codes 12 and 15 gives 0,12,15, and selecting none
            ' leaves just 0.
            sInvestingCompanyCode = "0"

            sSql = "SELECT Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & lf_SqlValue(GroupId) & "' AND Fin_Entity_Main_Code = '" & lf_SqlValue(cboEntity.Text("Fin_Entity_Main_Code")) & "'"

            lDSInvestmentCost = gf_ExecuteDataset(sSql)
            With lDSInvestmentCost
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If the entity is not found, sEntityName stays empty and the file
                            ' name begins with an underscore.
                            sEntityName = .Rows(0)("Short_Description")
                        End If
                    End With
                End If
            End With

            With dgInvestment
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            sInvestingCompanyCode = sInvestingCompanyCode & "," & .Rows(i).Cells("InvestingCompanyCode").Value
                        End If
                    Next
                End If

            End With
            sFromPeriod = cboPeriod.Text
            ' A single-character period is left-padded. For example, 3 becomes 03.
            If sFromPeriod.Length = 1 Then
                sFromPeriod = "0" & sFromPeriod
            End If

            sFileName = sEntityName & "_" & CurrentYear & "_" & sFromPeriod & "_" & "Remeasurement Gain or Loss on Pre-Subsi Inv Shares"
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            If Not gf_ProcessRemeasureGainLossData(cboPeriod, cboGroup, cboEntity, sInvestingCompanyCode, lDSInvestmentCost) Then
                gf_ExportRemeasureGainLoss = False
                Exit Function
            End If

            If Not gf_ChangeDataSetTableName(lDSInvestmentCost) Then
                gf_ExportRemeasureGainLoss = False
                Exit Function
            End If

            If gf_ExportRemeasureGainLossReport(sLocation, sFileName, cboGroup, cboEntity, cboPeriod, lDSInvestmentCost) = False Then
                gf_ExportRemeasureGainLoss = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportRemeasureGainLoss = False
        End Try
    End Function
    ''' <summary>
    ''' Runs Finproc_Rpt_PM_GainLossDisp_RemeasurementInvSub with the group, sub-group, entity,
    ''' period and comma-separated investing codes. It replaces the caller's dataset with the
    ''' result. Any exception is shown to the user and the function returns False.
    ''' </summary>
    Private Function gf_ProcessRemeasureGainLossData(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef sInvestingCompanyCode As String, _
                                       ByRef lDataSet As DataSet) As Boolean
        Try
            gf_ProcessRemeasureGainLossData = True
            Dim _cmdGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim _cmdSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim _cmdEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim _cmdFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            ' The comma-separated code list is passed as one NVarChar of up to 2000 characters.
            Dim _cmdInvestingCompanyCode As New SqlParameter("@InvestingCompanyCode", SqlDbType.NVarChar, 2000)

            _cmdGroupCode.Value = GroupId
            _cmdSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            _cmdEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            _cmdFinPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            _cmdInvestingCompanyCode.Value = sInvestingCompanyCode

            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_PM_GainLossDisp_RemeasurementInvSub", _
                _cmdGroupCode, _cmdSubGroupCode, _cmdEntityCode, _cmdFinPeriodCode, _cmdInvestingCompanyCode)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ProcessRemeasureGainLossData = False
        End Try
    End Function
    ''' <summary>
    ''' Renames the result tables by position, and succeeds only when there are exactly four. Any
    ''' other count, including zero, returns False with no table renamed.
    ''' </summary>
    Function gf_ChangeDataSetTableName(ByRef lDataSet As DataSet) As Boolean
        Dim iCount As Integer
        Try
            gf_ChangeDataSetTableName = True
            With lDataSet
                If .Tables.Count > 0 Then
                    If .Tables.Count = 4 Then
                        For iCount = 0 To (.Tables.Count - 1)
                            If iCount = 0 Then
                                .Tables(iCount).TableName = "dtExportShareAcqDisp"
                            End If
                            If iCount = 1 Then
                                .Tables(iCount).TableName = "dtExportSelectShareDisp"
                            End If

                            If iCount = 2 Then
                                .Tables(iCount).TableName = "dtExportShareIssued"
                            End If
                            If iCount = 3 Then
                                .Tables(iCount).TableName = "dtExportRemeasureGainLossHistory"
                            End If
                        Next
                    Else
                        gf_ChangeDataSetTableName = False
                        Exit Function
                    End If
                Else
                    gf_ChangeDataSetTableName = False
                    Exit Function
                End If
            End With
        Catch ex As Exception

            gf_ChangeDataSetTableName = False

        End Try
    End Function
    ''' <summary>
    ''' Renders the dataset through a fixed report definition and data source name to an .xls at
    ''' sLocation, then hands it to gf_ChangeWorksheetName to format. Returns False if either step
    ''' fails. A locked-file exception is reworded before it is shown.
    ''' </summary>
    Private Function gf_ExportRemeasureGainLossReport(ByRef sLocation As String, ByRef strFileName As String, _
                                          ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                          ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                          ByRef lDSExport As DataSet)
        Dim strMessage As String
        Try
            gf_ExportRemeasureGainLossReport = True
            Dim sSource As String = ""
            Dim sDataSoureName As String
            Dim strRptName As String
            Dim ExcelReporting As String
            Dim sSqlPeriod As String = ""
            Dim viewer As New Microsoft.Reporting.WinForms.ReportViewer
            Dim bBlnMessage As Boolean

            sSource = "PMDisp_RemeaureGainLoss_Supporting.rdlc"
            sDataSoureName = "DS_Temp_Rpt_QuanliyingSummary"
            strRptName = "Cash Flow Reconcilaition Report"
            ExcelReporting = "ABC"

            gclsReport.gf_ExecuteExcel2ReportPara(viewer, lDSExport, strRptName, sDataSoureName, sSource, strFileName, ExcelReporting, sSqlPeriod, sLocation)

            bBlnMessage = gf_ChangeWorksheetName(sLocation, strFileName)

            If bBlnMessage = False Then
                gf_ExportRemeasureGainLossReport = False
                Exit Function
            End If
        Catch ex As Exception
            strMessage = ex.Message
            ' Both phrases must appear in the exception text. Only then is it replaced with the
            ' shorter workbook-already-open message. Any other message is shown unchanged.
            If strMessage.Contains("The process cannot access the file") And strMessage.Contains("because it is being used by another process") Then
                strMessage = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportRemeasureGainLossReport = False
        End Try
    End Function
    ''' <summary>
    ''' Opens the exported workbook through Excel interop and expects four sheets named Sheet1 to
    ''' Sheet4. Each sheet gets a bold title in row 1, a blank row 2 and a new name. Sheet1 keeps
    ''' its original first row, pushed down to row 3. The other three sheets delete their first row
    ''' before the insert.
    ''' </summary>
    Private Function gf_ChangeWorksheetName(ByRef strExportPath As String, ByRef strFileName As String) As Boolean
        Dim _xlsApp As Excel.Application = New Excel.ApplicationClass
        Dim _xlsWorkBook As Excel.Workbook
        Dim _xlsWorkSheet As Excel.Worksheet
        Dim _xlsProperty As Excel.Worksheet
        Dim _xlsGainLossShareNumb As Excel.Worksheet
        Dim _xlsGainLossPieceMeal As Excel.Worksheet
        Dim _xlsGainLossHistory As Excel.Worksheet
        Dim p As System.Diagnostics.Process
        Try
            gf_ChangeWorksheetName = True

            ' The path is folder, backslash, file name and .xls, matching the name built in
            ' gf_ExportRemeasureGainLoss.
            _xlsWorkBook = _xlsApp.Workbooks.Open(strExportPath & "\" & strFileName & ".xls")
            _xlsProperty = CType(_xlsWorkBook.Sheets.Item("Sheet1"), Excel.Worksheet)
            With _xlsProperty
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Total share issued listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "TotalShareIssued"
            End With

            _xlsGainLossShareNumb = CType(_xlsWorkBook.Sheets.Item("Sheet2"), Excel.Worksheet)
            With _xlsGainLossShareNumb
                ' Deleting the first row before inserting the title replaces it. Sheet1 skips this
                ' step, so its original first row is kept.
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Number of share disposed"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "DispShare"
            End With

            _xlsGainLossPieceMeal = CType(_xlsWorkBook.Sheets.Item("Sheet3"), Excel.Worksheet)
            With _xlsGainLossPieceMeal
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Investment shareholding history listing (Exclude selected records in ""DispShare"" worksheet)"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "OtherShareRecord"
            End With

            _xlsGainLossHistory = CType(_xlsWorkBook.Sheets.Item("Sheet4"), Excel.Worksheet)
            With _xlsGainLossHistory
                .Range("A1", "A1").EntireRow.Delete()
                .Range("A1").EntireRow.Insert()
                .Range("A1").EntireRow.WrapText = False
                .Cells(1, 1) = "Remeasurement gain/(loss) listing"
                .Cells(1, 1).Font.Bold = True
                .Range("A2").EntireRow.Insert()
                .Range("A2").EntireRow.WrapText = False
                .Name = "RemeasureGainLossHistory"
            End With

            'Display gridlines and Freeze panes 
            For Each _xlsWorkSheet In _xlsWorkBook.Worksheets
                ' Gridlines and freeze panes are window settings that apply to the active sheet,
                ' so each sheet is activated first. Selecting C4, E4 or D4 freezes the top three
                ' rows plus two, four or three columns respectively.
                _xlsWorkSheet.Activate()
                _xlsApp.ActiveWindow.DisplayGridlines = True
                If _xlsWorkSheet.Name = _xlsProperty.Name Then
                    _xlsWorkSheet.Range("C4").Select()
                ElseIf _xlsWorkSheet.Name = _xlsGainLossHistory.Name Then
                    _xlsWorkSheet.Range("E4").Select()
                Else
                    _xlsWorkSheet.Range("D4").Select()
                End If
                _xlsApp.ActiveWindow.FreezePanes = True
            Next
            ' Reselects the first renamed sheet so the saved workbook opens on it.
            _xlsProperty.Select()
            ' Alerts are turned off before saving so Excel shows no prompt during the save.
            _xlsApp.DisplayAlerts = False
            _xlsWorkBook.Save()
            ' The Excel instance and workbook are released before the user is asked whether to
            ' open the file.
            gf_KillExcelProcess(_xlsApp, _xlsWorkBook)

            Dim p_Info As New System.Diagnostics.ProcessStartInfo

            ' The prompt text comes from the OpenExcelFile resource, and the title shows the
            ' product name and version.
            lngMessage = MessageBox.Show(clsError.resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            If lngMessage = MsgBoxResult.Yes Then
                ' With shell execute, the operating system opens the .xls in its associated
                ' application.
                p_Info.UseShellExecute = True
                p_Info.FileName = strExportPath & "\" & strFileName & ".xls"
                p = System.Diagnostics.Process.Start(p_Info)
            End If
        Catch ex As Exception
            gf_ChangeWorksheetName = False
            ' On failure the function returns False, alerts are turned off and the same cleanup
            ' call as on success runs. No message is shown.
            _xlsApp.DisplayAlerts = False
            gf_KillExcelProcess(_xlsApp, _xlsWorkBook)
        End Try
    End Function
    ''' <summary>
    ''' Returns the result of gf_ValidateAllowViewForm for the GoodwillGrp form and the current
    ''' UserGroupId, overwriting the initial True. An exception is reported and returns False.
    ''' </summary>
    Public Function gf_ValidateReportUserSecurities() As Boolean
        Try
            gf_ValidateReportUserSecurities = True

            'Check and Validate Form and report User Security  
            gf_ValidateReportUserSecurities = gf_ValidateAllowViewForm("GoodwillGrp", UserGroupId, True)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateReportUserSecurities = False
        End Try
    End Function


End Class
