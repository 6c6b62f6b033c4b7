' Drives a disposal-adjustment setup screen for one financial period. It binds five
' chart-of-account lookups and turns the chosen accounts and entered amounts into a generated
' journal grid. It then checks that entry and moves values between the controls and three
' in-memory DataTables. The grid-building overload of gf_IntializeForm rebuilds its columns
' through the private overload before adding lines, and gf_SaveRecord reads those columns back by
' name. Each journal line carries an AccType code from 1 to 5 that gf_SaveRecord uses to route its
' net amount to one of five schedule columns, the same columns gf_DeleteRecord zeroes. All rows
' are matched by Fin_Period_Code, and per-lookup validation and grid totalling are handed to a
' shared clsMInvTranSetupMain instance.
Imports System.Windows.Forms
Imports FMergeBusiness

Public Class clsMInvTranSetupDisp
    Inherits clsData

    ''' <summary>
    ''' Shared helper instance, used by gf_Validate to check each lookup and by the grid-building
    ''' overload, which hands it the grid together with the total and variance boxes once all lines
    ''' are added.
    ''' </summary>
    Private pclsMInvTranSetupMain As New clsMInvTranSetupMain

    'Global Variable
    Public pgTransactionYearType As String


#Region "Override Function"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Initialize Form"
    ''' <summary>
    ''' Gives each lookup the connection, the same base query over ListCOA, ORDER BY COA_Code and
    ''' Description as the displayed column. Only the WHERE clause differs per lookup. PPE cost,
    ''' accumulated depreciation and deferred tax share the 10–40 range, gain/loss uses 60–96
    ''' without 95, and tax expense is limited to 93 and 95. Every filter is scoped to the current
    ''' GroupId. Any exception is swallowed, which can leave some lookups configured and others not.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef iType As Integer, _
                                     ByRef cboPPECost As DrateTix.FMerge_LookUp, _
                                     ByRef cboGainLossDisp As DrateTix.FMerge_LookUp, _
                                     ByRef cboAccDepn As DrateTix.FMerge_LookUp, _
                                     ByRef cboDeferTax As DrateTix.FMerge_LookUp, _
                                     ByRef cboTaxExpRealisation As DrateTix.FMerge_LookUp) As Boolean

        'initial account setup detail combo box.
        Dim strQuerry As String
        Dim strWhereClause As String
        Dim strWhereClauseBS As String
        Dim strWhereClauseEX As String

        Try
            ' Text is cleared before rebinding so a selection from an earlier setup does not carry
            ' into the new query.
            cboPPECost.Text = ""
            cboGainLossDisp.Text = ""
            cboAccDepn.Text = ""
            cboDeferTax.Text = ""
            cboTaxExpRealisation.Text = ""

            ' The other methods read cboX.Text("Fin_COA_Code") and cboX.Text("COA_Code") from the
            ' selected row, so the select list must keep both columns alongside Description.
            strQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "

            ' BETWEEN is inclusive, so level-one codes '60' and '96' are both admitted, while '95'
            ' is removed explicitly.
            strWhereClauseEX = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '60' AND '96' AND COA_LevelOne_Code <> '95'"

            strWhereClauseBS = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '10' AND '40'"

            With cboPPECost
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereClauseBS
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboGainLossDisp
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereClauseEX
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboAccDepn
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereClauseBS
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboDeferTax
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereClauseBS
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            ' Unlike the gain/loss filter, this one admits '95'.
            strWhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code IN ('93', '95')"

            With cboTaxExpRealisation
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = strQuerry
                .WhereClause = strWhereClause
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' Do Nothing
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Regenerates the whole journal grid from the current control values. The private overload
    ''' clears rows and columns first, so nothing typed into the grid survives. Each block adds one
    ''' line only when its lookup has a Fin_COA_Code and its amount is non-zero. It places the
    ''' absolute amount on the debit or credit side according to the sign. Which lines appear
    ''' depends on rbtnInvToPPE, while the two tax lines are added under either method.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef rbtnInvToPPE As RadioButton, _
                                     ByRef cboPPECost As DrateTix.FMerge_LookUp, _
                                     ByRef txtRealisationUnRealProf As DrateTix.FMerge_NumberBox, _
                                     ByRef cboGainLossDisp As DrateTix.FMerge_LookUp, _
                                     ByRef txtUnProfCostDispProceed As DrateTix.FMerge_NumberBox, _
                                     ByRef cboAccDepn As DrateTix.FMerge_LookUp, _
                                     ByRef txtOriAccDepn As DrateTix.FMerge_NumberBox, _
                                     ByRef txtAccAmortised As DrateTix.FMerge_NumberBox, _
                                     ByRef cboDeferTax As DrateTix.FMerge_LookUp, _
                                     ByRef txtTaxRealisationUnRealProf As DrateTix.FMerge_NumberBox, _
                                     ByRef cboTaxExpRealisation As DrateTix.FMerge_LookUp, _
                                     ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, _
                                     ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, _
                                     ByRef txtVariance As DrateTix.FMerge_NumberBox) As Boolean

        Dim iCount As Integer
        Try

            Call gf_IntializeForm(dgvJournalEntry)

            ' iCount is the index each block writes to after its Rows.Add; it starts at Rows.Count
            ' - 1 of the freshly rebuilt grid, and each block moves it to the new Rows.Count - 1.
            iCount = dgvJournalEntry.Rows.Count - 1

            ' Under this method one realisation amount drives two opposite lines. For example,
            ' 1200 gives PPE cost Debit 1200 and gain/loss Credit 1200, while -500 gives PPE cost
            ' Credit 500 and gain/loss Debit 500.
            If rbtnInvToPPE.Checked = True Then 'Disposal by Investment Property to PPE method.

                ' Both guards are needed: an account with a zero amount, or an amount with no
                ' account selected, adds no line.
                If clsExtended.IsDBStrNull(cboPPECost.Text("Fin_COA_Code")) <> "" And _
                   clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) <> 0 Then

                    With dgvJournalEntry
                        .Rows.Add()

                        ' The Code cell shows COA_Code but keeps Fin_COA_Code in its Tag;
                        ' gf_SaveRecord stores the Tag, not the displayed code, as the detail
                        ' row's Fin_COA_Code.
                        .Rows(iCount).Cells("Code").Value = cboPPECost.Text("COA_Code")
                        .Rows(iCount).Cells("Code").Tag = cboPPECost.Text("Fin_COA_Code")

                        .Rows(iCount).Cells("Description").Value = cboPPECost.Text
                        .Rows(iCount).Cells("Description").Tag = .Rows(iCount).Cells("Code").Tag

                        ' Zero cannot reach here because the guard requires a non-zero amount, so
                        ' >= 0 means positive and goes to the debit side. A negative amount is
                        ' multiplied by -1, so the grid shows non-negative figures and the column
                        ' carries the sign.
                        If clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) >= 0 Then
                            .Rows(iCount).Cells("Forex_Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text), 0)
                            .Rows(iCount).Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text))
                            .Rows(iCount).Cells("Forex_Credit").Value = 0
                            .Rows(iCount).Cells("Credit").Value = 0
                        Else
                            .Rows(iCount).Cells("Forex_Debit").Value = 0
                            .Rows(iCount).Cells("Debit").Value = 0
                            .Rows(iCount).Cells("Forex_Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) * -1, 0)
                            .Rows(iCount).Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) * -1)
                        End If

                        ' AccType 1 marks PPE cost; gf_SaveRecord sums Debit - Credit of AccType 1
                        ' lines into the schedule's PPECost column.
                        .Rows(iCount).Cells("AccType").Value = 1

                        iCount = (iCount + (.Rows.Count - 1))

                    End With

                End If

                ' Uses the same realisation amount on the opposite side from the PPE cost line, so
                ' the pair nets to zero when both accounts are chosen. If only one account is
                ' chosen, only one line is added and debits and credits differ by that amount.
                If clsExtended.IsDBStrNull(cboGainLossDisp.Text("Fin_COA_Code")) <> "" And _
                   clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) <> 0 Then

                    With dgvJournalEntry
                        .Rows.Add()

                        .Rows(iCount).Cells("Code").Value = cboGainLossDisp.Text("COA_Code")
                        .Rows(iCount).Cells("Code").Tag = cboGainLossDisp.Text("Fin_COA_Code")

                        .Rows(iCount).Cells("Description").Value = cboGainLossDisp.Text
                        .Rows(iCount).Cells("Description").Tag = .Rows(iCount).Cells("Code").Tag

                        If clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) >= 0 Then
                            .Rows(iCount).Cells("Forex_Debit").Value = 0
                            .Rows(iCount).Cells("Debit").Value = 0
                            .Rows(iCount).Cells("Forex_Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text), 0)
                            .Rows(iCount).Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text))
                        Else
                            .Rows(iCount).Cells("Forex_Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) * -1, 0)
                            .Rows(iCount).Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) * -1)
                            .Rows(iCount).Cells("Forex_Credit").Value = 0
                            .Rows(iCount).Cells("Credit").Value = 0
                        End If

                        ' AccType 2 feeds the schedule's GainOnDisp column at save time.
                        .Rows(iCount).Cells("AccType").Value = 2

                        iCount = .Rows.Count - 1

                    End With

                End If

            Else

                ' Under the other method, gain/loss is posted first from the realisation amount,
                ' with a positive value as a credit. Then come PPE cost from
                ' txtUnProfCostDispProceed and accumulated depreciation from two separate amounts.
                ' These lines are not pairs built from one figure, so the balance depends on the
                ' amounts entered.
                If clsExtended.IsDBStrNull(cboGainLossDisp.Text("Fin_COA_Code")) <> "" And _
                   clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) <> 0 Then

                    With dgvJournalEntry
                        .Rows.Add()

                        .Rows(iCount).Cells("Code").Value = cboGainLossDisp.Text("COA_Code")
                        .Rows(iCount).Cells("Code").Tag = cboGainLossDisp.Text("Fin_COA_Code")

                        .Rows(iCount).Cells("Description").Value = cboGainLossDisp.Text
                        .Rows(iCount).Cells("Description").Tag = .Rows(iCount).Cells("Code").Tag

                        If clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) >= 0 Then
                            .Rows(iCount).Cells("Forex_Debit").Value = 0
                            .Rows(iCount).Cells("Debit").Value = 0
                            .Rows(iCount).Cells("Forex_Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text), 0)
                            .Rows(iCount).Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text))
                        Else
                            .Rows(iCount).Cells("Forex_Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) * -1, 0)
                            .Rows(iCount).Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text) * -1)
                            .Rows(iCount).Cells("Forex_Credit").Value = 0
                            .Rows(iCount).Cells("Credit").Value = 0
                        End If

                        .Rows(iCount).Cells("AccType").Value = 2

                        iCount = .Rows.Count - 1

                    End With

                End If

                ' Here PPE cost comes from txtUnProfCostDispProceed, and a positive value is a
                ' credit, the reverse of the PPE-method treatment above.
                If clsExtended.IsDBStrNull(cboPPECost.Text("Fin_COA_Code")) <> "" And _
                   clsExtended.IsDBNumberNull(txtUnProfCostDispProceed.Text) <> 0 Then

                    With dgvJournalEntry
                        .Rows.Add()

                        .Rows(iCount).Cells("Code").Value = cboPPECost.Text("COA_Code")
                        .Rows(iCount).Cells("Code").Tag = cboPPECost.Text("Fin_COA_Code")

                        .Rows(iCount).Cells("Description").Value = cboPPECost.Text
                        .Rows(iCount).Cells("Description").Tag = .Rows(iCount).Cells("Code").Tag

                        If clsExtended.IsDBNumberNull(txtUnProfCostDispProceed.Text) >= 0 Then
                            .Rows(iCount).Cells("Forex_Debit").Value = 0
                            .Rows(iCount).Cells("Debit").Value = 0
                            .Rows(iCount).Cells("Forex_Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtUnProfCostDispProceed.Text), 0)
                            .Rows(iCount).Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtUnProfCostDispProceed.Text))
                        Else
                            .Rows(iCount).Cells("Forex_Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtUnProfCostDispProceed.Text) * -1, 0)
                            .Rows(iCount).Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtUnProfCostDispProceed.Text) * -1)
                            .Rows(iCount).Cells("Forex_Credit").Value = 0
                            .Rows(iCount).Cells("Credit").Value = 0
                        End If

                        .Rows(iCount).Cells("AccType").Value = 1

                        iCount = .Rows.Count - 1
                    End With

                End If

                ' For original accumulated depreciation, a positive value debits the account; for
                ' example, 400 gives Debit 400.
                If clsExtended.IsDBStrNull(cboAccDepn.Text("Fin_COA_Code")) <> "" And clsExtended.IsDBNumberNull(txtOriAccDepn.Text) <> 0 Then
                    With dgvJournalEntry
                        .Rows.Add()

                        .Rows(iCount).Cells("Code").Value = cboAccDepn.Text("COA_Code")
                        .Rows(iCount).Cells("Code").Tag = cboAccDepn.Text("Fin_COA_Code")

                        .Rows(iCount).Cells("Description").Value = cboAccDepn.Text
                        .Rows(iCount).Cells("Description").Tag = .Rows(iCount).Cells("Code").Tag

                        If clsExtended.IsDBNumberNull(txtOriAccDepn.Text) >= 0 Then
                            .Rows(iCount).Cells("Forex_Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtOriAccDepn.Text), 0)
                            .Rows(iCount).Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtOriAccDepn.Text))
                            .Rows(iCount).Cells("Forex_Credit").Value = 0
                            .Rows(iCount).Cells("Credit").Value = 0
                        Else
                            .Rows(iCount).Cells("Forex_Debit").Value = 0
                            .Rows(iCount).Cells("Debit").Value = 0
                            .Rows(iCount).Cells("Forex_Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtOriAccDepn.Text) * -1, 0)
                            .Rows(iCount).Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtOriAccDepn.Text) * -1)
                        End If

                        .Rows(iCount).Cells("AccType").Value = 3

                        iCount = .Rows.Count - 1
                    End With
                End If

                ' Uses the same account as the previous block but is driven by txtAccAmortised
                ' with the opposite sign rule, so both can add AccType 3 lines that gf_SaveRecord
                ' nets together. For example, depreciation 400 and amortised 150 give Debit 400
                ' and Credit 150, so AccDepn is 250.
                If clsExtended.IsDBStrNull(cboAccDepn.Text("Fin_COA_Code")) <> "" And _
                   clsExtended.IsDBNumberNull(txtAccAmortised.Text) <> 0 Then

                    With dgvJournalEntry
                        .Rows.Add()

                        .Rows(iCount).Cells("Code").Value = cboAccDepn.Text("COA_Code")
                        .Rows(iCount).Cells("Code").Tag = cboAccDepn.Text("Fin_COA_Code")

                        .Rows(iCount).Cells("Description").Value = cboAccDepn.Text
                        .Rows(iCount).Cells("Description").Tag = .Rows(iCount).Cells("Code").Tag

                        If clsExtended.IsDBNumberNull(txtAccAmortised.Text) >= 0 Then
                            .Rows(iCount).Cells("Forex_Debit").Value = 0
                            .Rows(iCount).Cells("Debit").Value = 0
                            .Rows(iCount).Cells("Forex_Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtAccAmortised.Text), 0)
                            .Rows(iCount).Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtAccAmortised.Text))
                        Else
                            .Rows(iCount).Cells("Forex_Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtAccAmortised.Text) * -1, 0)
                            .Rows(iCount).Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtAccAmortised.Text) * -1)
                            .Rows(iCount).Cells("Forex_Credit").Value = 0
                            .Rows(iCount).Cells("Credit").Value = 0
                        End If

                        .Rows(iCount).Cells("AccType").Value = 3

                        iCount = .Rows.Count - 1
                    End With

                End If

            End If

            ' Both tax lines are posted under either method from txtTaxRealisationUnRealProf.
            ' Deferred tax takes the credit when the amount is positive and tax expense takes the
            ' debit; for example, 300 gives DTA Credit 300 and TaxExp Debit 300.
            If clsExtended.IsDBStrNull(cboDeferTax.Text("Fin_COA_Code")) <> "" And _
               clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text) <> 0 Then

                With dgvJournalEntry
                    .Rows.Add()

                    .Rows(iCount).Cells("Code").Value = cboDeferTax.Text("COA_Code")
                    .Rows(iCount).Cells("Code").Tag = cboDeferTax.Text("Fin_COA_Code")

                    .Rows(iCount).Cells("Description").Value = cboDeferTax.Text
                    .Rows(iCount).Cells("Description").Tag = .Rows(iCount).Cells("Code").Tag

                    If clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text) >= 0 Then
                        .Rows(iCount).Cells("Forex_Debit").Value = 0
                        .Rows(iCount).Cells("Debit").Value = 0
                        .Rows(iCount).Cells("Forex_Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text), 0)
                        .Rows(iCount).Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text))
                    Else
                        .Rows(iCount).Cells("Forex_Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text) * -1, 0)
                        .Rows(iCount).Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text) * -1)
                        .Rows(iCount).Cells("Forex_Credit").Value = 0
                        .Rows(iCount).Cells("Credit").Value = 0
                    End If

                    ' AccType 4 feeds the schedule's DTA column.
                    .Rows(iCount).Cells("AccType").Value = 4

                    iCount = .Rows.Count - 1
                End With
            End If

            If clsExtended.IsDBStrNull(cboTaxExpRealisation.Text("Fin_COA_Code")) <> "" And _
               clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text) <> 0 Then

                With dgvJournalEntry
                    .Rows.Add()

                    .Rows(iCount).Cells("Code").Value = cboTaxExpRealisation.Text("COA_Code")
                    .Rows(iCount).Cells("Code").Tag = cboTaxExpRealisation.Text("Fin_COA_Code")

                    .Rows(iCount).Cells("Description").Value = cboTaxExpRealisation.Text
                    .Rows(iCount).Cells("Description").Tag = .Rows(iCount).Cells("Code").Tag

                    If clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text) >= 0 Then
                        .Rows(iCount).Cells("Forex_Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text), 0)
                        .Rows(iCount).Cells("Debit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text))
                        .Rows(iCount).Cells("Forex_Credit").Value = 0
                        .Rows(iCount).Cells("Credit").Value = 0
                    Else
                        .Rows(iCount).Cells("Forex_Debit").Value = 0
                        .Rows(iCount).Cells("Debit").Value = 0
                        .Rows(iCount).Cells("Forex_Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text) * -1, 0)
                        .Rows(iCount).Cells("Credit").Value = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text) * -1)
                    End If

                    ' AccType 5 feeds the schedule's TaxExp column.
                    .Rows(iCount).Cells("AccType").Value = 5

                    iCount = .Rows.Count - 1
                End With

            End If

            ' Runs only after every line is added so the total and variance boxes reflect the
            ' regenerated grid; gf_Validate later fails if txtVariance is non-zero.
            Call pclsMInvTranSetupMain.gf_VarTotalComputation(dgvJournalEntry, _
                                                              txtTotalDebit, _
                                                              txtTotalCredit, _
                                                              txtVariance)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the grid layout from scratch: all rows and columns are removed, then seven columns
    ''' are inserted at fixed positions. The column Names are the keys used by the grid-building
    ''' overload and by gf_SaveRecord, and gf_SaveRecord also tests Cells(0), so Code must stay
    ''' first. Widths scale with header length; for example, Description is 11 characters × 40 = 440
    ''' and Code is 4 × 20 = 80. Errors are swallowed.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            With dgvJournalEntry
                ' Clearing both rows and columns means the inserts below always start from index
                ' 0, so the fixed positions hold on every rebuild.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Code"
                .Columns(0).Name = "Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20
                .Columns(0).ReadOnly = True

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Name = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 40
                .Columns(1).ReadOnly = True


                ' The Forex columns are hidden but are still filled by the grid-building overload
                ' and saved into Forex_Debit and Forex_Credit of the detail table.
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Forex Debit"
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 10
                .Columns(2).ReadOnly = True
                .Columns(2).Visible = False

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Forex Credit"
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 10
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Debit"
                .Columns(4).Name = "Debit"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 40
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Credit"
                .Columns(5).Name = "Credit"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 25
                .Columns(5).ReadOnly = True

                ' AccType is a plain hidden text column holding the 1–5 code that gf_SaveRecord
                ' uses to route each line's net amount to a schedule column.
                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "AccType"
                .Columns(6).Name = "AccType"
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 25
                .Columns(6).Visible = False

                .RowHeadersVisible = False
            End With

        Catch ex As Exception
            ' Do Nothing
        End Try
    End Function


#End Region

#Region "Retrieve Data"
    ''' <summary>
    ''' Finds the main row for sEditFinPeriodCode and copies its account codes, Yes/No flags and
    ''' amounts into the ByRef strings, using only the first match. Numeric columns pass through
    ''' IsDBNumberNull before being stored as strings. With an empty table or no match, the ByRef
    ''' arguments are left unchanged and the result is False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dtDispAdjMain As DataTable, _
                                      ByRef sEditFinPeriodCode As String, _
                                      ByRef sPPECostCode As String, _
                                      ByRef sAccDepnCode As String, _
                                      ByRef sGainLossDispCode As String, _
                                      ByRef sDeferTaxCode As String, _
                                      ByRef sTaxExpCode As String, _
                                      ByRef sFullyDisp As String, _
                                      ByRef sOriCostSalesAmt As String, _
                                      ByRef sDisposalProceedPurchaseAmt As String, _
                                      ByRef sOriDepnAmt As String, _
                                      ByRef sRealisedURPAmt As String, _
                                      ByRef sEditManualTax As String, _
                                      ByRef sTaxRealisedURPAmt As String) As Boolean
        Dim dsInterco As DataSet
        Dim drInterco As DataRow()

        Try
            ' Starts False so that only a found row turns the result True.
            gf_RetrieveRecord = False
            dsInterco = New DataSet

            If dtDispAdjMain.Rows.Count > 0 Then

                ' The period code is embedded in quotes inside a DataTable.Select filter, the same
                ' form gf_DeleteRecord and gf_SaveRecord use to match rows.
                drInterco = dtDispAdjMain.Select("Fin_Period_Code = '" & sEditFinPeriodCode & "'")

                If drInterco.Length > 0 Then

                    sPPECostCode = clsExtended.IsDBStrNull(drInterco(0)("Fin_PPECostCode"))
                    sAccDepnCode = clsExtended.IsDBStrNull(drInterco(0)("Fin_AccDepnCode"))
                    sGainLossDispCode = clsExtended.IsDBStrNull(drInterco(0)("Fin_GainLossDispCode"))
                    sDeferTaxCode = clsExtended.IsDBStrNull(drInterco(0)("Fin_DeferTaxCode"))
                    sTaxExpCode = clsExtended.IsDBStrNull(drInterco(0)("Fin_TaxExpensesCode"))
                    ' FullyDisp and ManualTax come back as the "Yes"/"No" text gf_SaveRecord
                    ' writes.
                    sFullyDisp = clsExtended.IsDBStrNull(drInterco(0)("FullyDisp"))
                    sOriCostSalesAmt = clsExtended.IsDBNumberNull(drInterco(0)("OriCostSalesAmt"))
                    sDisposalProceedPurchaseAmt = clsExtended.IsDBNumberNull(drInterco(0)("DisposalProceedPurchaseAmt"))
                    sOriDepnAmt = clsExtended.IsDBNumberNull(drInterco(0)("OriDepnAmt"))
                    sRealisedURPAmt = clsExtended.IsDBNumberNull(drInterco(0)("RealisedURPAmt"))
                    sEditManualTax = clsExtended.IsDBStrNull(drInterco(0)("ManualTax"))
                    sTaxRealisedURPAmt = clsExtended.IsDBNumberNull(drInterco(0)("TaxRealisedURPAmt"))

                    gf_RetrieveRecord = True

                End If

            End If
        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Removes one period's disposal adjustment from the in-memory tables. Every matching detail
    ''' and main row is marked through DataRow.Delete. The first matching schedule row stays but has
    ''' its five amount columns zeroed. Returns True unless an exception occurs, including when
    ''' nothing matched.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sEditFinPeriodCode As String, _
                                    ByRef dtDispAdjMain As DataTable, _
                                    ByRef dtDispAdjDetail As DataTable, _
                                    ByRef dtDispSchedule As DataTable) As Boolean

        Dim iCount As Integer
        Dim drDispAdjDetail As DataRow()
        Dim drDispAdjMain As DataRow()
        Dim drDispSchedule As DataRow()

        Try
            gf_DeleteRecord = True


            With dtDispAdjDetail
                If .Rows.Count > 0 Then

                    drDispAdjDetail = .Select("Fin_Period_Code = '" & sEditFinPeriodCode & "'")

                    If drDispAdjDetail.Length > 0 Then
                        ' Walks the selected array from last to first. DataRow.Delete removes rows
                        ' still in the Added state outright and marks others Deleted until
                        ' AcceptChanges. Select returned a separate array, so each element is
                        ' visited once.
                        iCount = drDispAdjDetail.Length - 1

                        Do Until iCount < 0

                            drDispAdjDetail(iCount).Delete()

                            iCount = iCount - 1
                        Loop
                    End If

                End If
            End With

            With dtDispAdjMain
                If .Rows.Count > 0 Then

                    drDispAdjMain = .Select("Fin_Period_Code = '" & sEditFinPeriodCode & "'")

                    If drDispAdjMain.Length > 0 Then
                        iCount = drDispAdjMain.Length - 1

                        Do Until iCount < 0

                            drDispAdjMain(iCount).Delete()

                            iCount = iCount - 1
                        Loop
                    End If

                End If
            End With

            With dtDispSchedule
                If .Rows.Count > 0 Then

                    drDispSchedule = .Select("Fin_Period_Code = '" & sEditFinPeriodCode & "'")

                    If drDispSchedule.Length > 0 Then

                        ' Zeroes exactly the columns gf_SaveRecord fills, so the schedule shows no
                        ' adjustment for this period; only the first matching row is touched.
                        drDispSchedule(0)("GainOnDisp") = 0
                        drDispSchedule(0)("PPECost") = 0
                        drDispSchedule(0)("AccDepn") = 0
                        drDispSchedule(0)("DTA") = 0
                        drDispSchedule(0)("TaxExp") = 0
                    End If

                End If
            End With

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#Region "Validation"
    ''' <summary>
    ''' Runs checks in a fixed order and stops at the first failure, switching tabAdvanceInterco to
    ''' the tab that holds the offending control. Each lookup goes through
    ''' pclsMInvTranSetupMain.gf_Validate with False as the third argument, and the last check
    ''' requires the journal to balance. Returns True when every check passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboPPECost As DrateTix.FMerge_LookUp, _
                                ByRef rbtnInvToPPE As RadioButton, _
                                ByRef cboOriAccDepn As DrateTix.FMerge_LookUp, _
                                ByRef cboGainLossDisp As DrateTix.FMerge_LookUp, _
                                ByRef cboDeferTax As DrateTix.FMerge_LookUp, _
                                ByRef cboTaxExpRealisation As DrateTix.FMerge_LookUp, _
                                ByRef txtTotalDebit As DrateTix.FMerge_NumberBox, _
                                ByRef txtTotalCredit As DrateTix.FMerge_NumberBox, _
                                ByRef txtVariance As DrateTix.FMerge_NumberBox, _
                                ByRef tabAdvanceInterco As TabControl) As Boolean

        Try
            With ErrorProvider

                ' Clearing first removes markers from an earlier run, so only this run's failure
                ' is shown.
                .Clear()

                ' Return True if without validation error.
                gf_Validate = True

                ' Each failure returns straight away, so at most one problem is reported per call.
                If pclsMInvTranSetupMain.gf_Validate(ErrorProvider, cboPPECost, False) = False Then
                    tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                    gf_Validate = False
                    Exit Function
                End If

                ' Accumulated depreciation is required only for the non-PPE method, the only path
                ' where the grid-building overload posts depreciation lines. gf_SaveRecord matches
                ' this by wrapping cboOriAccDepn's code in IsDBStrNull.
                If rbtnInvToPPE.Checked = False Then
                    If pclsMInvTranSetupMain.gf_Validate(ErrorProvider, cboOriAccDepn, False) = False Then
                        tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                If pclsMInvTranSetupMain.gf_Validate(ErrorProvider, cboGainLossDisp, False) = False Then
                    tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                    gf_Validate = False
                    Exit Function
                End If

                If pclsMInvTranSetupMain.gf_Validate(ErrorProvider, cboDeferTax, False) = False Then
                    tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                    gf_Validate = False
                    Exit Function
                End If

                If pclsMInvTranSetupMain.gf_Validate(ErrorProvider, cboTaxExpRealisation, False) = False Then
                    tabAdvanceInterco.SelectTab("TabAccAmtSetup")
                    gf_Validate = False
                    Exit Function
                End If

                ' Any non-zero variance fails validation, for instance when only one side of a
                ' pair was posted because the other account was left blank. The message comes from
                ' the TrxJournalBalance resource.
                If clsExtended.IsDBNumberNull(txtVariance.Text) <> 0 Then
                    .SetError(txtVariance, clsError.resourcesError.GetString("TrxJournalBalance"))
                    tabAdvanceInterco.SelectTab("TabJournalEntry")
                    gf_Validate = False
                    Exit Function
                End If
            End With

        Catch ex As Exception
            ' No Action
        Finally

        End Try
    End Function
#End Region

#Region "Save Data"
    ''' <summary>
    ''' Writes one period's setup into the three tables. It appends a main row built from the
    ''' controls and one detail row per filled grid line. It then updates the first schedule row for
    ''' the period with the net amount of each AccType. It only appends, so an existing main or
    ''' detail row for the same period stays unless it is removed first, for example by
    ''' gf_DeleteRecord on the same tables. An exception partway through leaves any rows already
    ''' added in place and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sEditFinPeriodCode As String, _
                                  ByRef dtDispAdjMain As DataTable, _
                                  ByRef cboPPECost As DrateTix.FMerge_LookUp, _
                                  ByRef cboOriAccDepn As DrateTix.FMerge_LookUp, _
                                  ByRef cboGainLossDisp As DrateTix.FMerge_LookUp, _
                                  ByRef cboDeferTax As DrateTix.FMerge_LookUp, _
                                  ByRef cboTaxExpRealisation As DrateTix.FMerge_LookUp, _
                                  ByRef chkFullyDisp As CheckBox, _
                                  ByRef txtSalesOriCost As DrateTix.FMerge_NumberBox, _
                                  ByRef txtPurchaseDispProceed As DrateTix.FMerge_NumberBox, _
                                  ByRef txtOriAccDepn As DrateTix.FMerge_NumberBox, _
                                  ByRef txtRealisationUnRealProf As DrateTix.FMerge_NumberBox, _
                                  ByRef chkManualTax As CheckBox, _
                                  ByRef txtTaxRealisationUnRealProf As DrateTix.FMerge_NumberBox, _
                                  ByRef dtDispAdjDetail As DataTable, _
                                  ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dtDispSchedule As DataTable) As Boolean

        Dim iCount As Integer
        Dim drDispAdjMain As DataRow
        Dim drDispAdjDetail As DataRow
        Dim iLoopStart As Integer
        Dim iLoopEnd As Integer
        Dim drDispSchedule As DataRow()
        Dim sAccDepnAmt As String
        Dim dGainLossAmt As Double
        Dim dPPECostAmt As Double
        Dim dTaxDTAAmt As Double
        Dim dTaxExpAmt As Double

        Try
            gf_SaveRecord = True
            iCount = 0

            'Save Tab: Advance Interco - Main File.
            With dtDispAdjMain
                drDispAdjMain = .NewRow

                drDispAdjMain("Fin_Period_Code") = sEditFinPeriodCode
                drDispAdjMain("Fin_PPECostCode") = cboPPECost.Text("Fin_COA_Code")
                ' Only this code passes through IsDBStrNull, because accumulated depreciation may
                ' be left blank under the PPE method, which gf_Validate allows.
                drDispAdjMain("Fin_AccDepnCode") = clsExtended.IsDBStrNull(cboOriAccDepn.Text("Fin_COA_Code"))
                drDispAdjMain("Fin_GainLossDispCode") = cboGainLossDisp.Text("Fin_COA_Code")
                drDispAdjMain("Fin_DeferTaxCode") = cboDeferTax.Text("Fin_COA_Code")
                drDispAdjMain("Fin_TaxExpensesCode") = cboTaxExpRealisation.Text("Fin_COA_Code")

                ' Flags are stored as the text "Yes"/"No", which gf_RetrieveRecord hands back
                ' unchanged.
                If chkFullyDisp.Checked Then
                    drDispAdjMain("FullyDisp") = "Yes"
                Else
                    drDispAdjMain("FullyDisp") = "No"
                End If

                drDispAdjMain("OriCostSalesAmt") = clsExtended.IsDBNumberNull(txtSalesOriCost.Text)
                drDispAdjMain("DisposalProceedPurchaseAmt") = clsExtended.IsDBNumberNull(txtPurchaseDispProceed.Text)
                drDispAdjMain("OriDepnAmt") = clsExtended.IsDBNumberNull(txtOriAccDepn.Text)
                drDispAdjMain("RealisedURPAmt") = clsExtended.IsDBNumberNull(txtRealisationUnRealProf.Text)
                If chkManualTax.Checked Then
                    drDispAdjMain("ManualTax") = "Yes"
                Else
                    drDispAdjMain("ManualTax") = "No"


                End If
                drDispAdjMain("TaxRealisedURPAmt") = clsExtended.IsDBNumberNull(txtTaxRealisationUnRealProf.Text)

                ' The row is appended even if one for this period already exists in the table.
                .Rows.Add(drDispAdjMain)
            End With
            'end of save 

            dPPECostAmt = 0
            dGainLossAmt = 0
            ' sAccDepnAmt is a String, but VB's + between a String and a Double adds numerically,
            ' so it accumulates like the Double totals and is formatted the same way below.
            sAccDepnAmt = 0
            dTaxDTAAmt = 0
            dTaxExpAmt = 0

            With dgvJournalEntry 'Save Tab: Advance Interco - Detail File.
                If .Rows.Count > 0 Then
                    For iCount = 0 To .RowCount - 1
                        ' Skips rows with no Code value, such as an empty trailing row, so only
                        ' generated journal lines become detail rows.
                        If .Rows(iCount).Cells(0).Value IsNot Nothing Then
                            drDispAdjDetail = dtDispAdjDetail.NewRow

                            drDispAdjDetail("Fin_Period_Code") = sEditFinPeriodCode
                            ' Fin_COA_Code is taken from the Code cell's Tag set by the
                            ' grid-building overload, not from the displayed COA_Code.
                            drDispAdjDetail("Fin_COA_Code") = clsExtended.IsDBNumberNothing(.Rows(iCount).Cells("Code").Tag)
                            drDispAdjDetail("Debit") = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Debit").Value)
                            drDispAdjDetail("Credit") = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Credit").Value)
                            ' Every detail line is stored with a fixed rate of 1.
                            drDispAdjDetail("Forex_Rate") = "1"
                            drDispAdjDetail("Forex_Debit") = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Forex_Debit").Value)
                            drDispAdjDetail("Forex_Credit") = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Forex_Credit").Value)
                            drDispAdjDetail("AccType") = clsExtended.IsDBNumberNull(.Rows(iCount).Cells("AccType").Value)

                            ' Nets Debit - Credit for each AccType. For example, under the PPE
                            ' method with realisation 1200, the AccType 1 line adds +1200 to
                            ' PPECost and the AccType 2 line adds -1200 to GainOnDisp.
                            If drDispAdjDetail("AccType") = "1" Then
                                dPPECostAmt += clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Credit").Value)
                            End If

                            If drDispAdjDetail("AccType") = "2" Then
                                dGainLossAmt += clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Credit").Value)
                            End If

                            If drDispAdjDetail("AccType") = "3" Then
                                sAccDepnAmt += clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Credit").Value)
                            End If

                            If drDispAdjDetail("AccType") = "4" Then
                                dTaxDTAAmt += clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Credit").Value)
                            End If

                            If drDispAdjDetail("AccType") = "5" Then
                                dTaxExpAmt += clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Debit").Value) - clsExtended.IsDBNumberNull(.Rows(iCount).Cells("Credit").Value)
                            End If

                            dtDispAdjDetail.Rows.Add(drDispAdjDetail)
                        End If
                    Next
                End If
            End With 'end of Save Tab: Advance Interco - Detail File.

            'Save Tab: Advance Interco - Disposal Schedule.
            With dtDispSchedule
                If .Rows.Count > 0 Then
                    ' Only an existing schedule row for the period is updated; if there is none,
                    ' the sums are dropped without error.
                    drDispSchedule = .Select("Fin_Period_Code = '" & sEditFinPeriodCode & "'")

                    If drDispSchedule.Length > 0 Then
                        ' The sums pass through FormatNumber before being stored, the same helper
                        ' the grid uses for its Debit and Credit text.
                        drDispSchedule(0)("GainOnDisp") = clsExtended.FormatNumber(dGainLossAmt)
                        drDispSchedule(0)("PPECost") = clsExtended.FormatNumber(dPPECostAmt)
                        drDispSchedule(0)("AccDepn") = clsExtended.FormatNumber(sAccDepnAmt)
                        drDispSchedule(0)("DTA") = clsExtended.FormatNumber(dTaxDTAAmt)
                        drDispSchedule(0)("TaxExp") = clsExtended.FormatNumber(dTaxExpAmt)
                    End If

                End If
            End With
            'end of Save Tab: Advance Interco - Disposal Schedule.

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Maps the caller's intent to a permission check on the AdvInterCoSetup form for the current
    ''' user group: True asks whether saving is allowed, False whether deleting is. On an exception
    ''' it calls the error handler with False as the second argument and returns False, so a failed
    ''' check counts as not permitted.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("AdvInterCoSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("AdvInterCoSetup", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        Finally

        End Try
    End Function


End Class
