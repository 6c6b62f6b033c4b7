' Builds, shows and stores the goodwill computation for an acquisition made in stages. Lookup
' controls are pointed at entity and chart-of-account queries filtered by gCompanyCode.
' gf_Generate_Journal turns the acquisition grid and the share counts into a proposed journal in a
' result grid, and the dgResult overload of gf_IntializeForm reads that grid back into summary
' boxes. Saving starts with the grid overload of gf_SaveGoodwill, which inserts the header when
' GoodWillCode is 0 and writes the new key back through that ByRef argument; the other save
' methods take the key as text and write further records through stored procedures. Every save
' method returns False and calls gf_RollbackTrans when it catches an exception.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports FMergeControl
Imports DrateTix

''' <summary>
''' Wizard logic for piecemeal acquisition goodwill on top of clsData. It uses members such as
''' strConnection, gf_ExecuteDataset, gf_ExecuteStoredProcedure and gf_RollbackTrans without
''' qualification, so these come from the base class or from module-level globals.
''' </summary>
Public Class clsWPiecemealAcquisitionGoodwill
    Inherits clsData

    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Used only by gf_Generate_Journal to fetch the COA_Code and Description of the
    ''' gRetainedEarning account for the equity-transfer line.
    ''' </summary>
    Private pclsChartOfAccount As New clsCOA_LevelFour
    ''' <summary>
    ''' Filled from the global gTransactionYearType by the first gf_IntializeForm overload and shown
    ''' in the period label. The queries in gf_SaveGoodwillDeemedJE read the global directly, not
    ''' this copy.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Sets up the header controls of the wizard: the group lookup, an optional entity lookup, the
    ''' period lookup and the period-type label. It builds query text only and does not itself query
    ''' the database.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                     ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label) As Boolean

        pgTransactionYearType = gTransactionYearType
        With cboGroup
            .ConnectionString = strConnection
            ' Lists investing companies with their descriptions. The inner join to
            ' Trx_Entity_History can match several history rows for one company, and DISTINCT
            ' collapses those repeats into one lookup entry.
            .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code , " & _
                         "M_Entity_Main.Description,Imediate_Holding_Company_Code FROM Trx_Investing_Company " & _
                         "INNER JOIN M_Entity_Main ON Trx_Investing_Company.Investing_Company  = M_Entity_Main.Fin_Entity_Main_Code " & _
                         "INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
            ' The filter is held apart from the query text in WhereClause. gCompanyCode is
            ' concatenated as a quoted literal, so the lookup shows only companies of the current
            ' group.
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        ' Callers that have no entity box pass Nothing, and the entity lookup is then skipped
        ' entirely. The period lookup and the label below are still set.
        If Not cboEntity Is Nothing Then
            With cboEntity
                .ConnectionString = strConnection
                ' The query must return Fin_Entity_Main_Code, because gf_SaveGoodwill and
                ' gf_SaveGoodwillDeemedJE read cboEntity.Text("Fin_Entity_Main_Code") from the
                ' selected item.
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK)" & _
                             " INNER JOIN Trx_Entity_History WITH (NOLOCK) ON      Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' Restricts the list to the current group and leaves out every entity whose
                ' EntityTypeCode is '5'.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
        End If

        ' Fills the period lookup through the shared helper; the empty second argument is passed
        ' through unchanged.
        Call gf_retrieveLookUpPeriod(cboPeriod, "")

        lblPeriod.Text = pgTransactionYearType

    End Function

    ''' <summary>
    ''' Sets up the three account lookups used by gf_Generate_Journal: the goodwill account, the
    ''' investment-in-subsidiary account and the MI account. Each query returns Fin_COA_Code,
    ''' COA_Code and Description, and gf_Generate_Journal reads all three columns by name.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGoodwill As FMerge_LookUp, ByRef cboInvSub As FMerge_LookUp, ByRef cboMI As FMerge_LookUp) As Boolean
        Try
            With cboGoodwill
                .ConnectionString = strConnection
                ' The joins climb from level four up to level one so that the WHERE clause can
                ' filter on COA_LevelOne_Code. An account whose higher levels are missing drops
                ' out of the list.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A" & _
                             " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                             "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                             "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"

                ' Leaves out level-one codes 52, 59, 97 and 98. Code 59 is the one the MI lookup
                ' below requires, so no account offered as MI can also be picked as goodwill.
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code NOT IN (52, 59, 97, 98)"
                ' Sorts by the numeric value of COA_Code rather than by its text, so a code of 20
                ' comes before 100. Sorting as text would put "100" first.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"

                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            ' The investment lookup offers only accounts under level-one code '10'. No OrderBy is
            ' set for it, unlike the goodwill lookup.
            With cboInvSub
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour" & _
                             " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                             "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                             "      INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '10'"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            ' The MI lookup offers only accounts under level-one code '59'. It uses the same
            ' column list as the investment lookup, so the same column names can be read from
            ' either.
            With cboMI
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour" & _
                             " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                             "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                             "      INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

        Catch ex As Exception
            ' Any failure while setting properties goes to the shared error handler. Lookups
            ' configured before the failure keep their new settings.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills dgResult with the proposed journal and passes the figures the header save needs back
    ''' through the ByRef arguments. The rows are added in this order: the MI line, then the
    ''' goodwill line (consolidation option) or the retained-earnings line (equity-transfer option),
    ''' then the investment line. It returns False after reporting any exception, and dgResult may
    ''' then hold only some of the rows.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgAcquisitionII As FMerge_DataGridViewEntry, ByRef numInvestmentCost As FMerge_NumberBox, _
                                        ByRef numNoofshareP As FMerge_NumberBox, ByRef numShareholding As FMerge_NumberBox, _
                                        ByRef dgResult As FMerge_DataGridViewEntry, ByRef cboGoodwill As FMerge_LookUp, _
                                        ByRef cboInvSub As FMerge_LookUp, ByRef cboMI As FMerge_LookUp, ByRef intGoodwillCOACode As Integer, _
                                        ByRef numGoodwillAmt As Double, ByRef numGoodwillRate As Double, _
                                        ByRef numGoodwillForexAmt As Double, ByRef numPercentage As Double, _
                                        ByRef numAddClosingRate As FMerge_NumberBox, ByRef rbtnGoodwillConsolidation As RadioButton, _
                                        ByRef rbtnAmountTransferEquity As RadioButton, ByRef txtGoodwillEquityMI As FMerge_NumberBox, _
                                        ByRef chkEnable As CheckBox, ByRef sEntityCode As String, ByRef numOriMIAmt As Double, _
                                        ByRef numAmountTransferEquity As Double) As Boolean
        Try
            ' The result is set to True up front, so it stays True unless the Catch block runs.
            gf_Generate_Journal = True
            Dim numMIGoodwillAmt As Double = 0
            Dim numMIPecentage As Double = 0
            ' Both ByRef outputs are reset first. When the equity-transfer option is off they stay
            ' 0 and do not carry values over from an earlier call.
            numAmountTransferEquity = 0
            numOriMIAmt = 0
            Dim numCalMI As Double = 0
            Dim rowMI As DataGridViewRow
            Dim rowTransferEquity1, rowInvestSub As DataGridViewRow
            Dim rowTransferEquity2 As DataGridViewRow
            Dim intCount As Integer
            Dim numInvestCost As Double

            ' The ratio of purchased shares to shareholding, taken from the text of the two boxes.
            ' For example, 300 shares against 1000 gives 0.3. Empty or non-numeric text makes CDbl
            ' throw, which ends in the Catch block.
            numPercentage = CDbl(numNoofshareP.Text) / CDbl(numShareholding.Text)
            numInvestCost = CDbl(numInvestmentCost.Text)

            'Retrieve from Transaction Acquisitions Tab II
            With dgAcquisitionII
                ' Walks every row of the acquisition grid. Only rows whose Type is "BS" contribute
                ' to numCalMI; rows of any other type are ignored.
                For intCount = 0 To .Rows.Count - 1
                    Select Case .Rows(intCount).Cells("Type").Value
                        Case "BS"
                            ' BS rows under level-one codes 50, 51, 52, 55 and 56 are left out of
                            ' the sum. The cell values are Object, so these comparisons are
                            ' late-bound numeric comparisons.
                            If .Rows(intCount).Cells("COA_LevelOne_Code").Value <> 50 And _
                            .Rows(intCount).Cells("COA_LevelOne_Code").Value <> 51 And _
                            .Rows(intCount).Cells("COA_LevelOne_Code").Value <> 52 And _
                            .Rows(intCount).Cells("COA_LevelOne_Code").Value <> 55 And _
                            .Rows(intCount).Cells("COA_LevelOne_Code").Value <> 56 Then
                                ' Adds the row's net foreign amount scaled by the purchased ratio.
                                ' For example, Forex_Debit 1000 and Forex_Credit 200 with a ratio
                                ' of 0.3 add 240 to numCalMI.
                                numCalMI += (.Rows(intCount).Cells("Forex_Debit").Value - .Rows(intCount).Cells("Forex_Credit").Value) * numPercentage
                            End If
                    End Select
                Next
            End With

            '**************************
            '   Common Control Cost
            '**************************
            If rbtnAmountTransferEquity.Checked = True Then
                ' With chkEnable cleared, the transfer amount is derived from the entity's earlier
                ' W_ComputationMinorityInterest records. With it checked, the user's figure in
                ' txtGoodwillEquityMI is taken as it is.
                If chkEnable.Checked = False Then
                    numMIGoodwillAmt = gf_RetrieveMIGoodwillAmount(sEntityCode)
                    numMIPecentage = gf_RetrieveMIPecentage(sEntityCode)
                    ' This reads as Not (IsDBNumberNull(...) = 0), because VB applies = before
                    ' Not. A stored percentage of 0 therefore gives a transfer of 0 instead of a
                    ' division.
                    If Not IsDBNumberNull(numMIPecentage) = 0 Then
                        ' Scales the stored MI goodwill by the purchased ratio over the stored MI
                        ' percentage. For example, 50000 * 0.3 / 0.4 = 37500. Math.Round with no
                        ' mode rounds halves to even, so 2.5 becomes 2.
                        numAmountTransferEquity = numMIGoodwillAmt * numPercentage / numMIPecentage
                        numAmountTransferEquity = Math.Round(numAmountTransferEquity, 0)
                    Else
                        numAmountTransferEquity = 0
                    End If
                Else
                    ' A manual entry is used as typed and is not rounded, unlike the derived
                    ' amount above.
                    numAmountTransferEquity = CDbl(txtGoodwillEquityMI.Text)

                End If
                ' The MI amount at the additional closing rate, rounded to whole units. For
                ' example, 240 * 3.5 = 840. This rounded figure is returned only through
                ' numOriMIAmt; the journal lines below use the unrounded product.
                numOriMIAmt = (numCalMI * (CDbl(numAddClosingRate.Text)))
                numOriMIAmt = Math.Round(numOriMIAmt, 0)
            End If


            Dim numOtherE As Double = CDbl(numInvestmentCost.Text) - (numCalMI * CDbl(numAddClosingRate.Text)) - numAmountTransferEquity

            With dgResult
                ' Clearing first means that generating the journal again replaces the previous
                ' lines instead of adding to them.
                .Rows.Clear()

                .Rows.Add(1)
                ' Rows.Add(1) appends one row, and the last row is then taken as the new one.
                ' Every journal line below follows this same pattern.
                rowMI = .Rows(.RowCount() - 1)
                With rowMI
                    ' cboMI.Text(column) reads a column of the selected lookup item. The display
                    ' code goes into Value, and Fin_COA_Code goes into the Tag of both cells,
                    ' because readers of this grid, such as gf_SaveGoodwill, match accounts on the
                    ' Tag.
                    .Cells(0).Value = cboMI.Text("COA_Code")
                    .Cells(1).Value = cboMI.Text("Description")
                    .Cells(0).Tag = cboMI.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboMI.Text("Fin_COA_Code")
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""

                    ' The sign picks the side. A sum of 0 or more goes in column 2 and leaves
                    ' column 3 at 0; a negative sum goes in column 3 with its sign flipped. For
                    ' example, 840 + 300 = 1140 fills column 2, while -500 would put 500 in column
                    ' 3.
                    If (numCalMI * CDbl(numAddClosingRate.Text) + numAmountTransferEquity) >= 0 Then
                        .Cells(2).Value = FormatNumber((numCalMI * CDbl(numAddClosingRate.Text) + numAmountTransferEquity), True)
                        .Cells(3).Value = FormatNumber(0, True)
                    Else
                        .Cells(2).Value = FormatNumber(0, True)
                        .Cells(3).Value = FormatNumber(((numCalMI * CDbl(numAddClosingRate.Text) + numAmountTransferEquity) * -1), True)
                    End If
                    ' The rate column is fixed at 1 for every line this method writes, so columns
                    ' 5 and 6 repeat columns 2 and 3 rounded to whole units.
                    .Cells(4).Value = 1
                    ' Column 2 now holds formatted text such as "1,140.00". The late-bound
                    ' multiply converts it back to a number using the current culture before
                    ' formatting it with 0 decimals.
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, False)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, False)
                End With

                'Goodwill on consolidation
                If rbtnGoodwillConsolidation.Checked = True Then
                    .Rows.Add(1)
                    rowTransferEquity1 = .Rows(.RowCount() - 1)
                    With rowTransferEquity1
                        .Cells(0).Value = cboGoodwill.Text("COA_Code")
                        .Cells(1).Value = cboGoodwill.Text("Description")
                        .Cells(0).Tag = cboGoodwill.Text("Fin_COA_Code")
                        .Cells(1).Tag = cboGoodwill.Text("Fin_COA_Code")
                        .Cells(7).Value = ""
                        .Cells(7).Tag = ""
                        .Cells(8).Value = ""
                        .Cells(8).Tag = ""
                        If numOtherE >= 0 Then
                            .Cells(2).Value = FormatNumber(numOtherE, True)
                            .Cells(3).Value = FormatNumber(0, True)
                        Else
                            .Cells(2).Value = FormatNumber(0, True)
                            .Cells(3).Value = FormatNumber((numOtherE * -1), True)
                        End If
                        .Cells(4).Value = 1
                        .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, False)
                        .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, False)
                    End With
                    ' These outputs feed the header insert of gf_SaveGoodwill. The account key is
                    ' converted to Integer, so a lookup with no valid selection makes CInt throw
                    ' and ends in the Catch block.
                    intGoodwillCOACode = CInt(cboGoodwill.Text("Fin_COA_Code"))
                    ' The goodwill amount keeps the unrounded balancing figure, while the forex
                    ' copy below is rounded. For example, 860.4 is stored as 860.4 and as 860.
                    numGoodwillAmt = numOtherE
                    numGoodwillRate = CDbl(numAddClosingRate.Text)
                    numGoodwillForexAmt = numGoodwillAmt

                    numGoodwillForexAmt = Math.Round(numGoodwillForexAmt, 0)

                End If

                ' Equity-transfer option. The balancing line goes to the gRetainedEarning account
                ' instead of a goodwill account, and its code and description come from the
                ' chart-of-accounts class rather than a lookup control.
                If rbtnAmountTransferEquity.Checked = True Then
                    ' Retrieve from M_COA_IntergratedCode
                    Dim rsTmp As New DataSet
                    ' Looks up the configured retained-earnings account with the "All" argument.
                    ' The result is read as a DataSet whose first table holds COA_Code and
                    ' Description.
                    rsTmp = pclsChartOfAccount.gf_RetrieveRecord(gRetainedEarning, "All")

                    ' If the lookup returns no table or no row, no line is added here, and the
                    ' goodwill outputs keep whatever values they had on entry.
                    If rsTmp.Tables.Count > 0 Then
                        If rsTmp.Tables(0).Rows.Count > 0 Then
                            .Rows.Add(1)
                            rowTransferEquity2 = .Rows(.RowCount() - 1)
                            With rowTransferEquity2
                                .Cells(0).Value = rsTmp.Tables(0).Rows(0).Item("COA_Code")
                                .Cells(1).Value = rsTmp.Tables(0).Rows(0).Item("Description")
                                ' The Tags take gRetainedEarning itself, because there is no
                                ' lookup control to read Fin_COA_Code from.
                                .Cells(0).Tag = gRetainedEarning
                                .Cells(1).Tag = gRetainedEarning

                                .Cells(7).Value = ""
                                .Cells(7).Tag = ""
                                .Cells(8).Value = ""
                                .Cells(8).Tag = ""
                                If numOtherE >= 0 Then
                                    .Cells(2).Value = FormatNumber(numOtherE, True)
                                    .Cells(3).Value = FormatNumber(0, True)
                                Else
                                    .Cells(2).Value = FormatNumber(0, True)
                                    .Cells(3).Value = FormatNumber((numOtherE * -1), True)
                                End If
                                .Cells(4).Value = 1
                                .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, False)
                                .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, False)
                            End With
                            ' The goodwill account and amounts are zeroed, so the header saved for
                            ' the transfer case carries no goodwill. The rate is still passed on
                            ' from the closing-rate box.
                            intGoodwillCOACode = 0
                            numGoodwillAmt = 0
                            numGoodwillRate = CDbl(numAddClosingRate.Text)
                            numGoodwillForexAmt = 0
                            numGoodwillForexAmt = 0


                        End If
                    End If

                End If

                ' The investment line is added last with either option. Its sign rule is the
                ' reverse of the other lines: a cost of 0 or more goes in column 3 and a negative
                ' cost goes in column 2. For example, a cost of 2000 puts 2000 in column 3.
                .Rows.Add(1)
                rowInvestSub = .Rows(.RowCount() - 1)
                With rowInvestSub
                    .Cells(0).Value = cboInvSub.Text("COA_Code")
                    .Cells(1).Value = cboInvSub.Text("Description")
                    .Cells(0).Tag = cboInvSub.Text("Fin_COA_Code")
                    .Cells(1).Tag = cboInvSub.Text("Fin_COA_Code")
                    .Cells(7).Value = ""
                    .Cells(7).Tag = ""
                    .Cells(8).Value = ""
                    .Cells(8).Tag = ""
                    If numInvestCost >= 0 Then
                        .Cells(2).Value = FormatNumber(0, True)
                        ' The sign is tested on numInvestCost, but the amount is read again from
                        ' the box text. Both hold the same value, because the box is not changed
                        ' in between.
                        .Cells(3).Value = FormatNumber(CDbl(numInvestmentCost.Text), True)
                    Else
                        .Cells(2).Value = FormatNumber(CDbl(numInvestmentCost.Text), True)
                        .Cells(3).Value = FormatNumber(0, True)
                    End If
                    .Cells(4).Value = 1
                    .Cells(5).Value = FormatNumber(.Cells(2).Value * .Cells(4).Value, False)
                    .Cells(6).Value = FormatNumber(.Cells(3).Value * .Cells(4).Value, False)

                End With
            End With

        Catch ex As Exception
            ' The failure is reported here, and the ByRef outputs keep whatever values had been
            ' set before the exception.
            gf_Generate_Journal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Public Function gf_InitializeGoodwillNCIAmt(ByRef numNoofshareP As FMerge_NumberBox, ByRef numShareholding As FMerge_NumberBox, _
                                                ByRef sEntityCode As String) As Double
        Try
            Dim numMIGoodwillAmt As Double = 0
            Dim numMIPecentage As Double = 0
            Dim numAmountTransferEquity As Double = 0
            Dim numPercentage As Double = 0
            ' The same share ratio as in gf_Generate_Journal. For example, 300 / 1000 = 0.3; with
            ' stored figures of 50000 and 0.4 the result is 37500.
            numPercentage = CDbl(numNoofshareP.Text) / CDbl(numShareholding.Text)
            numMIGoodwillAmt = gf_RetrieveMIGoodwillAmount(sEntityCode)
            numMIPecentage = gf_RetrieveMIPecentage(sEntityCode)
            If Not IsDBNumberNull(numMIPecentage) = 0 Then
                numAmountTransferEquity = numMIGoodwillAmt * numPercentage / numMIPecentage
                numAmountTransferEquity = Math.Round(numAmountTransferEquity, 0)
            Else
                numAmountTransferEquity = 0
            End If
            gf_InitializeGoodwillNCIAmt = numAmountTransferEquity
        Catch ex As Exception
            gf_InitializeGoodwillNCIAmt = 0
        End Try
    End Function

    ''' <summary>
    ''' Saves one goodwill computation. When GoodWillCode is 0 it inserts the header and writes the
    ''' new key back into GoodWillCode; when it is non-zero it adds detail rows under the existing
    ''' key. Every optional argument left out is stored as 0, an empty string or False.
    ''' </summary>
    Public Function gf_SaveGoodwill(ByRef dgDetail As FMerge_DataGridViewEntry, ByRef sSaveType As String, _
                                    ByRef cboPeriod As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                    ByRef FormName As String, ByRef numInvestmentCost As FMerge_NumberBox, _
                                    ByRef numPercentage As Double, ByRef numAdditionalPercentage As Double, _
                                    ByRef GoodWillCode As Integer, Optional ByRef dtpDate As FMerge_DatePicker = Nothing, _
                                    Optional ByRef intGoodwillCOACode As Integer = 0, _
                                    Optional ByRef numGoodwillAmt As Double = 0, Optional ByRef numGoodwillRate As Double = 0, _
                                    Optional ByRef numGoodwillForexAmt As Double = 0, Optional ByRef numDisposalProceed As Double = 0, _
                                    Optional ByRef numGoodwillWrittenOff As Double = 0, _
                                    Optional ByRef numGoodwillAmortised As Double = 0, Optional ByRef numReserveConsolidation As Double = 0, _
                                    Optional ByRef numGainLossDisposal As Double = 0, Optional ByRef numGoodwillAcquisition As Double = 0, Optional ByRef intInvestingCompany As Integer = 0, _
                                    Optional ByRef sAggregateCode2 As String = "", _
                                    Optional ByRef blnIsGroup As Boolean = False, Optional ByRef sRemark As String = "", _
                                    Optional ByRef numOriPercentage As Double = 0) As Boolean


        Try
            gf_SaveGoodwill = True
            ' The header and detail parameters are all created once. The detail parameters are
            ' then reused for every grid row, with their values overwritten on each pass.
            Dim prmFin_GoodwillType As New SqlParameter("@Fin_GoodwillType", SqlDbType.NVarChar, 100)
            Dim prmFin_Period_Code As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmEntity_Code As New SqlParameter("@Entity_Code", SqlDbType.Int)
            Dim prmFin_ScheduleCode As New SqlParameter("@Fin_ScheduleCode", SqlDbType.Int)
            Dim prmFin_JournalCode As New SqlParameter("@Fin_JournalCode", SqlDbType.Int)
            Dim prmShareholdingPercent As New SqlParameter("@ShareholdingPercent", SqlDbType.Float)
            Dim prmAdditionalShareholdingPercent As New SqlParameter("@AdditionalShareholdingPercent", SqlDbType.Float)
            Dim prmCost As New SqlParameter("@Cost", SqlDbType.Float)
            Dim prmDisposalProceed As New SqlParameter("@DisposalProceed", SqlDbType.Float)
            Dim prmGoodwillCOACode As New SqlParameter("@GoodwillCOACode", SqlDbType.Int)
            Dim prmGoodwillAmt As New SqlParameter("@GoodwillAmt", SqlDbType.Float)
            Dim prmGoodwillForexRate As New SqlParameter("@GoodwillForexRate", SqlDbType.Float)
            Dim prmGoodwillForexAmt As New SqlParameter("@GoodwillForexAmt", SqlDbType.Float)
            Dim prmGoodwillWrittenOff As New SqlParameter("@GoodwillWrittenOff", SqlDbType.Float)
            Dim prmGoodwillAmortised As New SqlParameter("@GoodwillAmortised", SqlDbType.Float)
            Dim prmReserveConsolidation As New SqlParameter("@ReserveConsolidation", SqlDbType.Float)
            Dim prmGainLossDisposal As New SqlParameter("@GainLossDisposal", SqlDbType.Float)
            Dim prmGoodwillAcquisition As New SqlParameter("@GoodwillOnAcquisition", SqlDbType.Float)
            Dim prmRemark As New SqlParameter("@Remark", SqlDbType.NVarChar, 500)
            Dim prmAggregateCode As New SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            Dim prmLoginId As New SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmIsgroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
            Dim prmOriShareholdingPercent As New SqlParameter("@OriShareholdingPercent", SqlDbType.Float)

            Dim prmFin_GoodwillCodeRet As New SqlParameter("@Fin_GoodwillCodeReturn", SqlDbType.Int)
            Dim prmFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmFin_GoodwillGroup As New SqlParameter("@Fin_GoodwillGroup", SqlDbType.DateTime)
            Dim prmFin_GoodwillGroupType As New SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            Dim prmFin_COA_Code As New SqlParameter("@FinCOACode", SqlDbType.Int)
            Dim prmDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim prmCredit As New SqlParameter("@Credit", SqlDbType.Float)
            Dim prmForex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim prmForex_Debit As New SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim prmForex_Credit As New SqlParameter("@Forex_Credit", SqlDbType.Float)


            Dim strSaveType As String
            Dim intIndex As Integer

            ' A non-zero code skips the header entirely, so calling again with the returned key
            ' adds detail rows without creating a second header.
            If GoodWillCode = 0 Then


                strSaveType = "Finproc_Trx_Goodwill_Main_Insert"
                prmFin_GoodwillType.Value = FormName
                ' The period and entity keys are read from the selected items of the lookups, so
                ' both lookups must have a selection before saving.
                prmFin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
                prmGroupCode.Value = gCompanyCode
                prmEntity_Code.Value = cboEntity.Text("Fin_Entity_Main_Code")
                ' The schedule code is always 0, and the journal-code parameter carries
                ' intInvestingCompany.
                prmFin_ScheduleCode.Value = 0
                prmFin_JournalCode.Value = intInvestingCompany
                prmShareholdingPercent.Value = numPercentage
                prmAdditionalShareholdingPercent.Value = numAdditionalPercentage
                ' Callers with no cost box pass Nothing and store a cost of 0.
                If Not numInvestmentCost Is Nothing Then
                    prmCost.Value = IsDBNumberNull(numInvestmentCost.Text)
                Else
                    prmCost.Value = 0
                End If
                prmDisposalProceed.Value = numDisposalProceed
                prmGoodwillCOACode.Value = intGoodwillCOACode
                prmGoodwillAmt.Value = numGoodwillAmt
                prmGoodwillForexRate.Value = numGoodwillRate
                prmGoodwillForexAmt.Value = numGoodwillForexAmt
                prmGoodwillWrittenOff.Value = numGoodwillWrittenOff
                prmGoodwillAmortised.Value = numGoodwillAmortised
                prmReserveConsolidation.Value = numReserveConsolidation
                prmGainLossDisposal.Value = numGainLossDisposal
                prmGoodwillAcquisition.Value = numGoodwillAcquisition
                prmRemark.Value = sRemark
                prmAggregateCode.Value = sAggregateCode2
                prmLoginId.Value = gLoginId
                prmIsgroup.Value = blnIsGroup
                prmOriShareholdingPercent.Value = numOriPercentage
                ' Only the return-key parameter is an output. Every other parameter is input only.
                prmFin_GoodwillCodeRet.Direction = ParameterDirection.Output
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                        strSaveType, _
                                        prmFin_GoodwillType, _
                                        prmFin_Period_Code, _
                                        prmGroupCode, _
                                        prmEntity_Code, _
                                        prmFin_ScheduleCode, _
                                        prmFin_JournalCode, _
                                        prmShareholdingPercent, _
                                        prmAdditionalShareholdingPercent, _
                                        prmCost, _
                                        prmDisposalProceed, _
                                        prmGoodwillCOACode, _
                                        prmGoodwillAmt, _
                                        prmGoodwillForexRate, _
                                        prmGoodwillForexAmt, _
                                        prmGoodwillWrittenOff, _
                                        prmGoodwillAmortised, _
                                        prmReserveConsolidation, _
                                        prmGainLossDisposal, _
                                        prmGoodwillAcquisition, _
                                        prmRemark, _
                                        prmAggregateCode, _
                                        prmLoginId, _
                                        prmIsgroup, _
                                        prmOriShareholdingPercent, _
                                        prmFin_GoodwillCodeRet, _
                                        Nothing)
                ' The key produced by Finproc_Trx_Goodwill_Main_Insert is used by every detail row
                ' below and goes back to the caller through the ByRef argument.
                GoodWillCode = prmFin_GoodwillCodeRet.Value
            End If

            With dgDetail
                ' An empty grid saves the header alone, with no detail rows.
                If .Rows.Count > 0 Then
                    For intIndex = 0 To .Rows.Count - 1
                        strSaveType = "Finproc_Trx_Goodwill_Detail_Insert"
                        prmFin_GoodwillCode.Value = GoodWillCode
                        ' Without a date the period's end date is saved, as the wizards set dtpDate from it.
                        prmFin_GoodwillGroup.Value = If(dtpDate Is Nothing, New clsPeriod().gf_RetrieveRecord(cboPeriod.Text("Fin_Period_Code"), "EndDate"), dtpDate.Value)
                        ' sSaveType is stored as the group type of every detail row, and it tags
                        ' the rows of this save.
                        prmFin_GoodwillGroupType.Value = sSaveType
                        ' The account key comes from the cell's Tag, which gf_Generate_Journal
                        ' fills with Fin_COA_Code. The display value in the cell is not used.
                        prmFin_COA_Code.Value = .Rows(intIndex).Cells("Fin_COA_Code").Tag
                        ' Grids without Forex_Debit, Forex_Credit or Rate columns send 0 for those
                        ' parameters, so one method serves several grid layouts. The Debit and
                        ' Credit columns are always required.
                        If .Columns.Contains("Forex_Debit") = True Then
                            prmDebit.Value = IsDBNumberNull(.Rows(intIndex).Cells("Forex_Debit").Value)
                        Else
                            prmDebit.Value = 0
                        End If
                        If .Columns.Contains("Forex_Credit") = True Then
                            prmCredit.Value = IsDBNumberNull(.Rows(intIndex).Cells("Forex_Credit").Value)
                        Else
                            prmCredit.Value = 0
                        End If
                        If .Columns.Contains("Rate") = True Then
                            prmForex_Rate.Value = IsDBNumberNull(.Rows(intIndex).Cells("Rate").Value)
                        Else
                            prmForex_Rate.Value = 0
                        End If
                        prmForex_Debit.Value = IsDBNumberNull(.Rows(intIndex).Cells("Debit").Value)
                        prmForex_Credit.Value = IsDBNumberNull(.Rows(intIndex).Cells("Credit").Value)

                        ' Saves from the W_ComputationMinorityInterestPL form keep every row,
                        ' including rows that are entirely zero. Saves from any other form skip a
                        ' row whose Debit and Credit both come to 0.
                        If FormName = "W_ComputationMinorityInterestPL" Then
                            gf_ExecuteStoredProcedure(True, _
                                                        CommandType.StoredProcedure, _
                                                        strSaveType, _
                                                        prmFin_GoodwillCode, _
                                                        prmFin_GoodwillGroup, _
                                                        prmFin_GoodwillGroupType, _
                                                        prmFin_COA_Code, _
                                                        prmDebit, _
                                                        prmCredit, _
                                                        prmForex_Rate, _
                                                        prmForex_Debit, _
                                                        prmForex_Credit, _
                                                        Nothing)
                        Else
                            ' The zero test looks only at the Debit and Credit columns. For
                            ' example, a row with Debit 0 and Credit 0 is skipped even when its
                            ' Forex_Debit is non-zero.
                            If Not (IsDBNumberNull(.Rows(intIndex).Cells("Debit").Value) = 0) Or Not (IsDBNumberNull(.Rows(intIndex).Cells("Credit").Value) = 0) Then
                                gf_ExecuteStoredProcedure(True, _
                                                                        CommandType.StoredProcedure, _
                                                                        strSaveType, _
                                                                        prmFin_GoodwillCode, _
                                                                        prmFin_GoodwillGroup, _
                                                                        prmFin_GoodwillGroupType, _
                                                                        prmFin_COA_Code, _
                                                                        prmDebit, _
                                                                        prmCredit, _
                                                                        prmForex_Rate, _
                                                                        prmForex_Debit, _
                                                                        prmForex_Credit, _
                                                                        Nothing)
                            End If

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' The result becomes False, gf_RollbackTrans is called, and the error is reported with
            ' the flag True, in that order.
            gf_SaveGoodwill = False
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Writes one Finproc_Trx_Goodwill_Extra_Insert row for an existing goodwill key, passing every
    ''' argument through unchanged. Account codes arrive as strings that default to "0", and they
    ''' are sent in Int parameters.
    ''' </summary>
    Public Function gf_SaveGoodwill(ByRef sGoodWillCode As String, Optional ByRef numControllingStakePremium As Double = 0, _
                                    Optional ByRef blnOptionOne As Boolean = False, Optional ByRef blnOptionTwo As Boolean = False, _
                                    Optional ByRef sGoodwillCOACode As String = "0", Optional ByRef numGoodwillAmount As Double = 0, _
                                    Optional ByRef sFinNCICOACode As String = "0", Optional ByRef numNCIAmountOne As Double = 0, _
                                    Optional ByRef numNCIAmountTwo As Double = 0, Optional ByRef blnEnableInput As Boolean = False, _
                                    Optional ByRef numGainLossRemeasurement As Double = 0, Optional ByRef numPostAcqEquityIntrest As Double = 0, _
                                    Optional ByRef sFinWriteOffCOACode As String = "0", Optional ByRef sFinReserveCOACode As String = "0", _
                                    Optional ByRef sFinOtherGoodwillCode As String = "0", Optional ByRef numOtherGoodwillAmount As Double = 0, _
                                    Optional ByRef sFinGoodwillCOACode2 As String = "0", Optional ByRef numShareHeldDisposal As Double = 0, _
                                    Optional ByRef numShareDisposal As Double = 0, Optional ByRef numShareAvailable As Double = 0) As Boolean

        Try
            gf_SaveGoodwill = True
            Dim strSaveType As String
            Dim prmFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmControllingStakePremium As New SqlParameter("@ControllingStakePremium", SqlDbType.Float)
            Dim prmGoodwillCOACode As New SqlParameter("@FinGoodwillCOACode", SqlDbType.Int)
            Dim prmGoodwillAmount As New SqlParameter("@GoodwillAmount", SqlDbType.Float)
            Dim prmFinNCICOACode As New SqlParameter("@FinNCICOACode", SqlDbType.Int)
            Dim prmNCIAmountOne As New SqlParameter("@NCIAmountOne", SqlDbType.Float)
            Dim prmNCIAmountTwo As New SqlParameter("@NCIAmountTwo", SqlDbType.Float)
            Dim prmEnableInput As New SqlParameter("@EnableInput", SqlDbType.Bit)
            Dim prmOptionOne As New SqlParameter("@OptionOne", SqlDbType.Bit)
            Dim prmOptionTwo As New SqlParameter("@OptionTwo", SqlDbType.Bit)
            Dim prmGainLossRemeasurement As New SqlParameter("@GainLossRemeasurement", SqlDbType.Float)
            Dim prmPostAcqEquityIntrest As New SqlParameter("@PostAcqEquityIntrest", SqlDbType.Float)
            Dim prmFin_WriteOff_COA_Code As New SqlParameter("@Fin_WriteOff_COA_Code", SqlDbType.Int)
            Dim prmFin_Reserve_COA_Code As New SqlParameter("@Fin_Reserve_COA_Code", SqlDbType.Int)
            Dim prmFin_OtherGoodwill_Code As New SqlParameter("@Fin_OtherGoodwill_Code", SqlDbType.Int)
            Dim prmOtherGoodwillAmount As New SqlParameter("@OtherGoodwillAmount", SqlDbType.Float)
            Dim prmFin_Goodwill_COA_Code2 As New SqlParameter("@Fin_Goodwill_COA_Code2", SqlDbType.Int)
            Dim prmShareHeldDisposal As New SqlParameter("@ShareHeldDisposal", SqlDbType.Float)
            Dim prmShareDisposal As New SqlParameter("@ShareDisposal", SqlDbType.Float)
            Dim prmShareAvailable As New SqlParameter("@ShareAvailable", SqlDbType.Float)

            strSaveType = "Finproc_Trx_Goodwill_Extra_Insert"
            ' The key is given as text to an Int parameter, and ADO.NET converts it when the
            ' command runs. Text that is not numeric fails then and ends in the Catch block.
            prmFin_GoodwillCode.Value = sGoodWillCode

            prmControllingStakePremium.Value = numControllingStakePremium

            prmGoodwillCOACode.Value = sGoodwillCOACode
            prmGoodwillAmount.Value = numGoodwillAmount

            prmFinNCICOACode.Value = sFinNCICOACode

            prmNCIAmountOne.Value = numNCIAmountOne

            prmNCIAmountTwo.Value = numNCIAmountTwo

            prmEnableInput.Value = blnEnableInput

            prmOptionOne.Value = blnOptionOne

            prmOptionTwo.Value = blnOptionTwo

            prmGainLossRemeasurement.Value = numGainLossRemeasurement

            prmPostAcqEquityIntrest.Value = numPostAcqEquityIntrest

            prmFin_WriteOff_COA_Code.Value = sFinWriteOffCOACode

            prmFin_Reserve_COA_Code.Value = sFinReserveCOACode

            prmFin_OtherGoodwill_Code.Value = sFinOtherGoodwillCode

            prmOtherGoodwillAmount.Value = numOtherGoodwillAmount

            prmFin_Goodwill_COA_Code2.Value = sFinGoodwillCOACode2

            prmShareHeldDisposal.Value = numShareHeldDisposal

            prmShareDisposal.Value = numShareDisposal

            prmShareAvailable.Value = numShareAvailable



            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                        strSaveType, _
                                        prmFin_GoodwillCode, _
                                        prmControllingStakePremium, _
                                        prmGoodwillCOACode, _
                                        prmGoodwillAmount, _
                                        prmFinNCICOACode, _
                                        prmNCIAmountOne, _
                                        prmNCIAmountTwo, _
                                        prmEnableInput, _
                                        prmOptionOne, _
                                        prmOptionTwo, _
                                        prmGainLossRemeasurement, _
                                        prmPostAcqEquityIntrest, _
                                        prmFin_WriteOff_COA_Code, _
                                        prmFin_Reserve_COA_Code, _
                                        prmFin_OtherGoodwill_Code, _
                                        prmOtherGoodwillAmount, _
                                        prmFin_Goodwill_COA_Code2, _
                                        prmShareHeldDisposal, _
                                        prmShareDisposal, _
                                        prmShareAvailable)



        Catch ex As Exception
            ' Failures roll back and return False without calling gclsError, so the caller must
            ' report the failure.
            gf_SaveGoodwill = False
            gf_RollbackTrans()
        End Try

    End Function

    ''' <summary>
    ''' Writes one Finproc_Trx_Goodwill_OCI_Insert row for an existing goodwill key. Every argument
    ''' is required and is passed through unchanged; the string codes go into Int parameters.
    ''' </summary>
    Public Function gf_SaveGoodwillOCI(ByRef sGoodWillCode As String, ByRef sOCIAggregateCode As String, _
                                       ByRef sFinWriteOffOCISubCode As String, ByRef sFinWriteOffOCIDescCode As String, _
                                       ByRef numWriteOffOCITax As Double, ByRef sFinReserveOCISubCode As String, _
                                       ByRef sFinReserveOCIDescCode As String, ByRef numReserveOCITax As Double, _
                                       ByRef sFinOtherGoodwillOCISubCode As String, ByRef sFinOtherGoodwillOCIDescCode As String, _
                                       ByRef numOtherGoodwillOCITax As Double, ByRef numOCINCIShareholdingPercent As Double, _
                                       ByRef blnOCINCIManualInput As Boolean, ByRef numWriteOffOCINCI As Double, _
                                       ByRef numReserveOCINCI As Double, ByRef numOtherGoodwillOCINCI As Double) As Boolean
        Try
            gf_SaveGoodwillOCI = True
            Dim strSaveType As String
            Dim prmFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmOCIAggregateCode As New SqlParameter("@OCIAggregateCode", SqlDbType.NVarChar, 100)
            Dim prmFinWriteOffOCISubCode As New SqlParameter("@FinWriteOffOCISubCode", SqlDbType.Int)
            Dim prmFinWriteOffOCIDescCode As New SqlParameter("@FinWriteOffOCIDescCode", SqlDbType.Int)
            Dim prmWriteOffOCITax As New SqlParameter("@WriteOffOCITax", SqlDbType.Float)
            Dim prmFinReserveOCISubCode As New SqlParameter("@FinReserveOCISubCode", SqlDbType.Int)
            Dim prmFinReserveOCIDescCode As New SqlParameter("@FinReserveOCIDescCode", SqlDbType.Int)
            Dim prmReserveOCITax As New SqlParameter("@ReserveOCITax", SqlDbType.Float)
            Dim prmFinOtherGoodwillOCISubCode As New SqlParameter("@FinOtherGoodwillOCISubCode", SqlDbType.Int)
            Dim prmFinOtherGoodwillOCIDescCode As New SqlParameter("@FinOtherGoodwillOCIDescCode", SqlDbType.Int)
            Dim prmOtherGoodwillOCITax As New SqlParameter("@OtherGoodwillOCITax", SqlDbType.Float)
            Dim prmOCINCIShareholdingPercent As New SqlParameter("@OCINCIShareholdingPercent", SqlDbType.Float)
            Dim prmOCINCIManualInput As New SqlParameter("@OCINCIManualInput", SqlDbType.Bit)
            Dim prmWriteOffOCINCI As New SqlParameter("@WriteOffOCINCI", SqlDbType.Float)
            Dim prmReserveOCINCI As New SqlParameter("@ReserveOCINCI", SqlDbType.Float)
            Dim prmOtherGoodwillOCINCI As New SqlParameter("@OtherGoodwillOCINCI", SqlDbType.Float)

            strSaveType = "Finproc_Trx_Goodwill_OCI_Insert"
            prmFin_GoodwillCode.Value = sGoodWillCode
            prmOCIAggregateCode.Value = sOCIAggregateCode
            prmFinWriteOffOCISubCode.Value = sFinWriteOffOCISubCode
            prmFinWriteOffOCIDescCode.Value = sFinWriteOffOCIDescCode
            prmWriteOffOCITax.Value = numWriteOffOCITax
            prmFinReserveOCISubCode.Value = sFinReserveOCISubCode
            prmFinReserveOCIDescCode.Value = sFinReserveOCIDescCode
            prmReserveOCITax.Value = numReserveOCITax
            prmFinOtherGoodwillOCISubCode.Value = sFinOtherGoodwillOCISubCode
            prmFinOtherGoodwillOCIDescCode.Value = sFinOtherGoodwillOCIDescCode
            prmOtherGoodwillOCITax.Value = numOtherGoodwillOCITax
            prmOCINCIShareholdingPercent.Value = numOCINCIShareholdingPercent
            prmOCINCIManualInput.Value = blnOCINCIManualInput
            prmWriteOffOCINCI.Value = numWriteOffOCINCI
            prmReserveOCINCI.Value = numReserveOCINCI
            prmOtherGoodwillOCINCI.Value = numOtherGoodwillOCINCI

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                        strSaveType, _
                                        prmFin_GoodwillCode, _
                                        prmOCIAggregateCode, _
                                        prmFinWriteOffOCISubCode, _
                                        prmFinWriteOffOCIDescCode, _
                                        prmWriteOffOCITax, _
                                        prmFinReserveOCISubCode, _
                                        prmFinReserveOCIDescCode, _
                                        prmReserveOCITax, _
                                        prmFinOtherGoodwillOCISubCode, _
                                        prmFinOtherGoodwillOCIDescCode, _
                                        prmOtherGoodwillOCITax, _
                                        prmOCINCIShareholdingPercent, _
                                        prmOCINCIManualInput, _
                                        prmWriteOffOCINCI, _
                                        prmReserveOCINCI, _
                                        prmOtherGoodwillOCINCI)


        Catch ex As Exception
            gf_SaveGoodwillOCI = False
            ' As in the other save methods, a failure calls gf_RollbackTrans and returns False
            ' without showing an error.
            gf_RollbackTrans()
        End Try
    End Function

    ''' <summary>
    ''' Writes one Finproc_Trx_Goodwill_RemainShares_Insert row for an existing goodwill key, with
    ''' the amounts sent as Float values exactly as given.
    ''' </summary>
    Public Function gf_SaveGoodwillRemainShares(ByRef sGoodWillCode As String, _
                                                ByRef sFinInvestmentCOACode As String, _
                                                ByRef numFVRemainShares As Double, _
                                                ByRef numCostOfInvestment As Double, _
                                                ByRef numPostAcqReserve As Double, _
                                                ByRef numImpairmentGoodwill As Double, _
                                                ByRef numGainLossRemeasurement As Double, _
                                                ByRef numPostAcqReserveEquity As Double, _
                                                ByRef numCarryingAmt As Double, _
                                                ByRef numGainLossRemainShares As Double, _
                                                ByRef sFinRemeasureGainLossCOACode As String, _
                                                ByRef numRemainGainRecognised As Double) As Boolean
        Try
            gf_SaveGoodwillRemainShares = True
            Dim strSaveType As String
            Dim prmFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmFinInvestmentCOACode As New SqlParameter("@FinInvestmentCOACode", SqlDbType.Int)
            Dim prmFVRemainShares As New SqlParameter("@FVRemainShares", SqlDbType.Float)
            Dim prmCostOfInvestment As New SqlParameter("@CostOfInvestment", SqlDbType.Float)
            Dim prmPostAcqReserve As New SqlParameter("@PostAcqReserve", SqlDbType.Float)
            Dim prmImpairmentGoodwill As New SqlParameter("@ImpairmentGoodwill", SqlDbType.Float)
            Dim prmGainLossRemeasurement As New SqlParameter("@GainLossRemeasurement", SqlDbType.Float)
            Dim prmPostAcqReserveEquity As New SqlParameter("@PostAcqReserveEquity", SqlDbType.Float)
            Dim prmCarryingAmt As New SqlParameter("@CarryingAmt", SqlDbType.Float)
            Dim prmGainLossRemainShares As New SqlParameter("@GainLossRemainShares", SqlDbType.Float)
            Dim prmRemeasureGainLossCOACode As New SqlParameter("@RemeasureGainLossCOACode", SqlDbType.Int)
            Dim prmRemainGainRecognised As New SqlParameter("@RemainGainRecognised", SqlDbType.Float)

            strSaveType = "Finproc_Trx_Goodwill_RemainShares_Insert"
            prmFin_GoodwillCode.Value = sGoodWillCode
            prmFinInvestmentCOACode.Value = sFinInvestmentCOACode
            prmFVRemainShares.Value = numFVRemainShares
            prmCostOfInvestment.Value = numCostOfInvestment
            prmPostAcqReserve.Value = numPostAcqReserve
            prmImpairmentGoodwill.Value = numImpairmentGoodwill
            prmGainLossRemeasurement.Value = numGainLossRemeasurement
            prmPostAcqReserveEquity.Value = numPostAcqReserveEquity
            prmCarryingAmt.Value = numCarryingAmt
            prmGainLossRemainShares.Value = numGainLossRemainShares
            prmRemeasureGainLossCOACode.Value = sFinRemeasureGainLossCOACode
            prmRemainGainRecognised.Value = numRemainGainRecognised

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                        strSaveType, _
                                        prmFin_GoodwillCode, _
                                        prmFinInvestmentCOACode, _
                                        prmFVRemainShares, _
                                        prmCostOfInvestment, _
                                        prmPostAcqReserve, _
                                        prmImpairmentGoodwill, _
                                        prmGainLossRemeasurement, _
                                        prmPostAcqReserveEquity, _
                                        prmCarryingAmt, _
                                        prmGainLossRemainShares, _
                                        prmRemeasureGainLossCOACode, _
                                        prmRemainGainRecognised)

        Catch ex As Exception
            gf_SaveGoodwillRemainShares = False
            ' A failure rolls back and returns False, and nothing is reported to the user.
            gf_RollbackTrans()
        End Try
    End Function

    ''' <summary>
    ''' Copies journal lines from W_PiecemealAssociatedDisposalDeamed reversal journals into the
    ''' goodwill journal table in three passes. The first pass is tagged "Data", the second
    ''' "ResultPrevYesr" and the third "ResultCurYesr". All three passes share the same parameters
    ''' and the same insert procedure.
    ''' </summary>
    Public Function gf_SaveGoodwillDeemedJE(ByRef cboEntity As FMerge_LookUp, ByRef sFinCOACode As String, _
                                            ByRef sFinPeriodCode As String, ByRef sFinGoodwillCode As String) As Boolean
        Try
            gf_SaveGoodwillDeemedJE = True
            Dim strSaveType As String
            Dim intCount As Integer
            Dim strJournalDate As String = ""
            Dim strYear As String = "0"
            Dim strQuerry As String
            Dim rsTmp As New DataSet

            Dim prmFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmFin_GoodwillGroupType As New SqlParameter("@Fin_GoodwillGroupType", SqlDbType.NVarChar, 100)
            Dim prmJournalNo As New SqlParameter("@JournalNo", SqlDbType.NVarChar, 20)
            Dim prmJournalDate As New SqlParameter("@JournalDate", SqlDbType.DateTime)
            Dim prmFinCOACode As New SqlParameter("@FinCOACode", SqlDbType.Int)
            Dim prmDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim prmCredit As New SqlParameter("@Credit", SqlDbType.Float)
            Dim prmForex_Rate As New SqlParameter("@Forex_Rate", SqlDbType.Float)
            Dim prmForex_Debit As New SqlParameter("@Forex_Debit", SqlDbType.Float)
            Dim prmForex_Credit As New SqlParameter("@Forex_Credit", SqlDbType.Float)

            strSaveType = "Finproc_Trx_Goodwill_JournalData_Insert"

            ' Gets the start date of the financial year that contains sFinPeriodCode, together
            ' with that year's code. SQL Server style 106 writes the date as day, abbreviated
            ' month name and year, which the later queries parse back.
            strQuerry = "SELECT LTRIM(CONVERT(CHAR(25), StartDate, 106)), Fin_Year_Code FROM M_Year WITH (NOLOCK)" & _
                        " WHERE Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" & _
                        " WHERE Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "')"

            rsTmp = gf_ExecuteDataset(strQuerry)

            If rsTmp.Tables.Count > 0 Then
                If rsTmp.Tables(0).Rows.Count > 0 Then
                    ' If the period has no year, strJournalDate and strYear keep the values they
                    ' were given when declared.
                    strJournalDate = IsDBStrNull(rsTmp.Tables(0).Rows(0)(0))
                    strYear = rsTmp.Tables(0).Rows(0).Item("Fin_Year_Code")
                End If
            End If

            ' The inner query picks the reversal journals of this group and entity in which any
            ' data line uses sFinCOACode. The outer filter keeps only data lines but does not
            ' limit the account, so this pass copies every data line of those journals.
            strQuerry = "SELECT JournalNo, JournalDate, Fin_COA_Code, Debit, Credit," & _
                        " Forex_Rate, Forex_Debit, Forex_Credit FROM Trx_JournalReversal_Detail WITH (NOLOCK)" & _
                        " WHERE Fin_ReversalJournalCode IN" & _
                        " (SELECT DISTINCT A.Fin_ReversalJournalCode" & _
                        "                                   FROM Trx_JournalReversal_Main A WITH (NOLOCK) INNER JOIN" & _
                        "                                        Trx_JournalReversal_Detail B WITH (NOLOCK) ON" & _
                        "                                        A.Fin_ReversalJournalCode = B.Fin_ReversalJournalCode" & _
                        "                                        INNER JOIN M_Period C WITH (NOLOCK) ON C.Fin_Period_Code = A.Fin_Period_Code" & _
                        "                                   WHERE A.GroupCode = '" & gCompanyCode & "' AND" & _
                        "                                         A.Fin_ReversalJournalType = 'W_PiecemealAssociatedDisposalDeamed' AND" & _
                        "                                         B.Fin_ReversalJournalType = 'Data' AND" & _
                        "                                         EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND" & _
                        "                                         B.Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND "

            ' The period scope follows the global year type. "Year" takes the whole year,
            ' "Quarter" takes gCurrentQuarter within that year, and any other value takes the
            ' single period. Each branch also closes the inner query's parenthesis.
            If gTransactionYearType = "Year" Then
                strQuerry = strQuerry & "Fin_Year_Code = '" & strYear & "') AND "
            ElseIf gTransactionYearType = "Quarter" Then
                strQuerry = strQuerry & "Fin_Quater_Code = '" & gCurrentQuarter & "' AND Fin_Year_Code = '" & strYear & "') AND "
            Else
                strQuerry = strQuerry & "C.Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "') AND "
            End If
            strQuerry = strQuerry & "Fin_ReversalJournalType = 'Data'"

            ' The previous result set is disposed of before the variable is assigned the next
            ' query's result.
            rsTmp.Dispose()
            rsTmp = gf_ExecuteDataset(strQuerry)

            If rsTmp.Tables.Count > 0 Then
                If rsTmp.Tables(0).Rows.Count > 0 Then
                    For intCount = 0 To rsTmp.Tables(0).Rows.Count - 1
                        With rsTmp.Tables(0).Rows(intCount)
                            prmFin_GoodwillCode.Value = sFinGoodwillCode
                            prmFin_GoodwillGroupType.Value = "Data"
                            prmJournalNo.Value = .Item("JournalNo")
                            prmJournalDate.Value = .Item("JournalDate")
                            prmFinCOACode.Value = .Item("Fin_COA_Code")
                            prmDebit.Value = IsDBNumberNull(.Item("Debit"))
                            prmCredit.Value = IsDBNumberNull(.Item("Credit"))
                            prmForex_Rate.Value = IsDBNumberNull(.Item("Forex_Rate"))
                            prmForex_Debit.Value = IsDBNumberNull(.Item("Forex_Debit"))
                            prmForex_Credit.Value = IsDBNumberNull(.Item("Forex_Credit"))

                            ' Lines whose debit and credit are both 0 are not copied. The forex
                            ' columns play no part in this test.
                            If Not IsDBNumberNull(.Item("Debit")) = 0 Or _
                                Not IsDBNumberNull(.Item("Credit")) = 0 Then

                                gf_ExecuteStoredProcedure(True, _
                                                            CommandType.StoredProcedure, _
                                                            strSaveType, _
                                                            prmFin_GoodwillCode, _
                                                            prmFin_GoodwillGroupType, _
                                                            prmJournalNo, _
                                                            prmJournalDate, _
                                                            prmFinCOACode, _
                                                            prmDebit, _
                                                            prmCredit, _
                                                            prmForex_Rate, _
                                                            prmForex_Debit, _
                                                            prmForex_Credit)
                            End If
                        End With
                    Next
                End If
            End If


            'SELECT DATA before current YEAR
            strQuerry = "SELECT JournalNo, JournalDate, Fin_COA_Code, Debit, Credit," & _
                        " Forex_Rate, Forex_Debit, Forex_Credit FROM Trx_JournalReversal_Detail WITH (NOLOCK)" & _
                        " WHERE Fin_ReversalJournalCode IN" & _
                        " (SELECT DISTINCT A.Fin_ReversalJournalCode" & _
                        "                                   FROM Trx_JournalReversal_Main A WITH (NOLOCK) INNER JOIN" & _
                        "                                        Trx_JournalReversal_Detail B WITH (NOLOCK) ON" & _
                        "                                        A.Fin_ReversalJournalCode = B.Fin_ReversalJournalCode" & _
                        "                                        INNER JOIN M_Period C WITH (NOLOCK) ON C.Fin_Period_Code = A.Fin_Period_Code" & _
                        "                                   WHERE A.GroupCode = '" & gCompanyCode & "' AND" & _
                        "                                         A.Fin_ReversalJournalType = 'W_PiecemealAssociatedDisposalDeamed' AND" & _
                        "                                         B.Fin_ReversalJournalType = 'Data' AND" & _
                        "                                         EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND" & _
                        "                                         B.Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND" & _
                        "                                         CONVERT(DATETIME, CONVERT(CHAR(25), JournalDate, 106)) <" & _
                        "                                         CONVERT(DATETIME, CONVERT(CHAR(25), '" & strJournalDate & "', 106)) AND "

            If gTransactionYearType = "Year" Then
                strQuerry = strQuerry & "Fin_Year_Code = '" & strYear & "') AND "
            ElseIf gTransactionYearType = "Quarter" Then
                strQuerry = strQuerry & "Fin_Quater_Code = '" & gCurrentQuarter & "' AND Fin_Year_Code = '" & strYear & "') AND "
            Else
                strQuerry = strQuerry & "C.Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "') AND "
            End If
            strQuerry = strQuerry & "Fin_ReversalJournalType = 'Data' AND Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "'" & _
                        " AND CONVERT(DATETIME, CONVERT(CHAR(25), JournalDate, 106)) <" & _
                        " CONVERT(DATETIME, CONVERT(CHAR(25), '" & strJournalDate & "', 106)) "

            rsTmp.Dispose()
            rsTmp = gf_ExecuteDataset(strQuerry)

            If rsTmp.Tables.Count > 0 Then
                If rsTmp.Tables(0).Rows.Count > 0 Then
                    For intCount = 0 To rsTmp.Tables(0).Rows.Count - 1
                        With rsTmp.Tables(0).Rows(intCount)
                            prmFin_GoodwillCode.Value = sFinGoodwillCode
                            ' The tag text is written exactly as shown, and it is what this method
                            ' stores to tell the earlier-date lines apart.
                            prmFin_GoodwillGroupType.Value = "ResultPrevYesr"
                            prmJournalNo.Value = .Item("JournalNo")
                            prmJournalDate.Value = .Item("JournalDate")
                            prmFinCOACode.Value = .Item("Fin_COA_Code")
                            prmDebit.Value = IsDBNumberNull(.Item("Debit"))
                            prmCredit.Value = IsDBNumberNull(.Item("Credit"))
                            prmForex_Rate.Value = IsDBNumberNull(.Item("Forex_Rate"))
                            prmForex_Debit.Value = IsDBNumberNull(.Item("Forex_Debit"))
                            prmForex_Credit.Value = IsDBNumberNull(.Item("Forex_Credit"))

                            If Not IsDBNumberNull(.Item("Debit")) = 0 Or _
                                Not IsDBNumberNull(.Item("Credit")) = 0 Then

                                gf_ExecuteStoredProcedure(True, _
                                                            CommandType.StoredProcedure, _
                                                            strSaveType, _
                                                            prmFin_GoodwillCode, _
                                                            prmFin_GoodwillGroupType, _
                                                            prmJournalNo, _
                                                            prmJournalDate, _
                                                            prmFinCOACode, _
                                                            prmDebit, _
                                                            prmCredit, _
                                                            prmForex_Rate, _
                                                            prmForex_Debit, _
                                                            prmForex_Credit)
                            End If
                        End With
                    Next
                End If
            End If

            'SELECT DATA for Current Year
            strQuerry = "SELECT JournalNo, JournalDate, Fin_COA_Code, Debit, Credit," & _
                        " Forex_Rate, Forex_Debit, Forex_Credit FROM Trx_JournalReversal_Detail WITH (NOLOCK)" & _
                        " WHERE Fin_ReversalJournalCode IN" & _
                        " (SELECT DISTINCT A.Fin_ReversalJournalCode" & _
                        "                                   FROM Trx_JournalReversal_Main A WITH (NOLOCK) INNER JOIN" & _
                        "                                        Trx_JournalReversal_Detail B WITH (NOLOCK) ON" & _
                        "                                        A.Fin_ReversalJournalCode = B.Fin_ReversalJournalCode" & _
                        "                                        INNER JOIN M_Period C WITH (NOLOCK) ON C.Fin_Period_Code = A.Fin_Period_Code" & _
                        "                                   WHERE A.GroupCode = '" & gCompanyCode & "' AND" & _
                        "                                         A.Fin_ReversalJournalType = 'W_PiecemealAssociatedDisposalDeamed' AND" & _
                        "                                         B.Fin_ReversalJournalType = 'Data' AND" & _
                        "                                         EntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND" & _
                        "                                         B.Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND" & _
                        "                                         CONVERT(DATETIME, CONVERT(CHAR(25), JournalDate, 106)) >=" & _
                        "                                         CONVERT(DATETIME, CONVERT(CHAR(25), '" & strJournalDate & "', 106)) AND "

            ' The third pass is the second pass with the date test reversed to on or after the
            ' year start. Between them, these two passes split the sFinCOACode lines at that date.
            If gTransactionYearType = "Year" Then
                strQuerry = strQuerry & "Fin_Year_Code = '" & strYear & "') AND "
            ElseIf gTransactionYearType = "Quarter" Then
                strQuerry = strQuerry & "Fin_Quater_Code = '" & gCurrentQuarter & "' AND Fin_Year_Code = '" & strYear & "') AND "
            Else
                strQuerry = strQuerry & "C.Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "') AND "
            End If
            strQuerry = strQuerry & "Fin_ReversalJournalType = 'Data' AND Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "'" & _
                        " AND CONVERT(DATETIME, CONVERT(CHAR(25), JournalDate, 106)) >=" & _
                        " CONVERT(DATETIME, CONVERT(CHAR(25), '" & strJournalDate & "', 106))"

            rsTmp.Dispose()
            rsTmp = gf_ExecuteDataset(strQuerry)

            If rsTmp.Tables.Count > 0 Then
                If rsTmp.Tables(0).Rows.Count > 0 Then
                    For intCount = 0 To rsTmp.Tables(0).Rows.Count - 1
                        With rsTmp.Tables(0).Rows(intCount)
                            prmFin_GoodwillCode.Value = sFinGoodwillCode
                            ' The current-year tag text is also stored exactly as written here.
                            prmFin_GoodwillGroupType.Value = "ResultCurYesr"
                            prmJournalNo.Value = .Item("JournalNo")
                            prmJournalDate.Value = .Item("JournalDate")
                            prmFinCOACode.Value = .Item("Fin_COA_Code")
                            prmDebit.Value = IsDBNumberNull(.Item("Debit"))
                            prmCredit.Value = IsDBNumberNull(.Item("Credit"))
                            prmForex_Rate.Value = IsDBNumberNull(.Item("Forex_Rate"))
                            prmForex_Debit.Value = IsDBNumberNull(.Item("Forex_Debit"))
                            prmForex_Credit.Value = IsDBNumberNull(.Item("Forex_Credit"))

                            If Not IsDBNumberNull(.Item("Debit")) = 0 Or _
                                Not IsDBNumberNull(.Item("Credit")) = 0 Then

                                gf_ExecuteStoredProcedure(True, _
                                                            CommandType.StoredProcedure, _
                                                            strSaveType, _
                                                            prmFin_GoodwillCode, _
                                                            prmFin_GoodwillGroupType, _
                                                            prmJournalNo, _
                                                            prmJournalDate, _
                                                            prmFinCOACode, _
                                                            prmDebit, _
                                                            prmCredit, _
                                                            prmForex_Rate, _
                                                            prmForex_Debit, _
                                                            prmForex_Credit)
                            End If
                        End With
                    Next
                End If
            End If


        Catch ex As Exception
            ' The rollback runs before the result is set to False, and the error is not reported.
            ' Rows inserted by the passes before the failure depend on that rollback to be undone.
            gf_RollbackTrans()
            gf_SaveGoodwillDeemedJE = False
        End Try
    End Function

    ''' <summary>
    ''' Writes one Finproc_Trx_Goodwill_RemeasureGainLossPreSubsi_Insert row for an existing
    ''' goodwill key. Every value is passed through unchanged; the string codes go into Int
    ''' parameters and the boolean goes into a Bit parameter.
    ''' </summary>
    Public Function gf_SaveGoodwillRemeasueGainLossPreSubsi(ByRef sGoodWillCode As String, _
                                                            ByVal sFinGainLossDisposalCode As String, _
                                                            ByRef sFinAccImpairmentCode As String, _
                                                            ByRef sFinInvestmentCode As String, _
                                                            ByRef sFinShareOfResultCode As String, _
                                                            ByRef sFinFairValueGainLossCode As String, _
                                                            ByRef numFairValueShareHeldPriorSubsi As Double, _
                                                            ByRef numCostOfInvestment As Double, _
                                                            ByRef numFairValueFVTPLCompLvlBF As Double, _
                                                            ByRef numFairValueFVTPLCompLvlCurYr As Double, _
                                                            ByRef numGainLossRemeasurementCompLvl As Double, _
                                                            ByRef numPostAcqReserveBF As Double, _
                                                            ByRef numPostAcqReserveCurYr As Double, _
                                                            ByRef numAccImpairment As Double, _
                                                            ByRef numFairValueFVTPL As Double, _
                                                            ByRef numGainLossRemeasurementBeforeOCI As Double, _
                                                            ByRef numOtherCIncome As Double, _
                                                            ByRef numGainLossRemeasurementShareHeldPriorSubsi As Double, _
                                                            ByRef sFinOCICode As String, _
                                                            ByRef numFairValueReserveCompLvl As Double, _
                                                            ByRef numRemeasurementRecognisedCompLvl As Double, _
                                                            ByRef blnSameAsGainLossRemeasurementCompLvl As Boolean, _
                                                            ByRef numAdjRemeasurementOCIGrpLvl As Double, _
                                                            ByRef sFin_Investment_Subsi_Code As String, _
                                                            ByRef sFin_ShareOfTax_Code As String) As Boolean
        Try
            gf_SaveGoodwillRemeasueGainLossPreSubsi = True
            Dim strSaveType As String
            Dim prmFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            Dim prmFinGainLossDispCode As New SqlParameter("@Fin_GainLossDisp_Code", SqlDbType.Int)
            Dim prmFinAccImpairmentCode As New SqlParameter("@Fin_AccImpairment_Code", SqlDbType.Int)
            Dim prmFinInvestmentCode As New SqlParameter("@Fin_Investment_Code", SqlDbType.Int)
            Dim prmFinShareOfResultCode As New SqlParameter("@Fin_ShareOfResult_Code", SqlDbType.Int)
            Dim prmFinFairValueGainLossCode As New SqlParameter("@Fin_FairValueGainLoss_Code", SqlDbType.Int)
            Dim prmFairValueShareHeldPriorSubsi As New SqlParameter("@FairValueShareHeldPriorSubsi", SqlDbType.Float)
            Dim prmCostOfInvestment As New SqlParameter("@CostOfInvestment", SqlDbType.Float)
            Dim prmFairValueFVTPLCompLvlBF As New SqlParameter("@FairValueFVTPLCompLvlBF", SqlDbType.Float)
            Dim prmFairValueFVTPLCompLvlCurYr As New SqlParameter("@FairValueFVTPLCompLvlCurYr", SqlDbType.Float)
            Dim prmGainLossRemeasurementCompLvl As New SqlParameter("@GainLossRemeasurementCompLvl", SqlDbType.Float)
            Dim prmPostAcqReserveBF As New SqlParameter("@PostAcqReserveBF", SqlDbType.Float)
            Dim prmPostAcqReserveCurYr As New SqlParameter("@PostAcqReserveCurYr", SqlDbType.Float)
            Dim prmAccImpairment As New SqlParameter("@AccImpairment", SqlDbType.Float)
            Dim prmFairValueFVTPL As New SqlParameter("@FairValueFVTPL", SqlDbType.Float)
            Dim prmGainLossRemeasurementBeforeOCI As New SqlParameter("@GainLossRemeasurementBeforeOCI", SqlDbType.Float)
            Dim prmOtherCIncome As New SqlParameter("@OtherCIncome", SqlDbType.Float)
            Dim prmGainLossRemeasurementShareHeldPriorSubsi As New SqlParameter("@GainLossRemeasurementShareHeldPriorSubsi", SqlDbType.Float)
            Dim prmFinOCICode As New SqlParameter("@Fin_OCI_Code", SqlDbType.Int)
            Dim prmFairValueReserveCompLvl As New SqlParameter("@FairValueReserveCompLvl", SqlDbType.Float)
            Dim prmRemeasurementRecognisedCompLvl As New SqlParameter("@RemeasurementRecognisedCompLvl", SqlDbType.Float)
            Dim prmSameAsGainLossRemeasurementCompLvl As New SqlParameter("@SameAsGainLossRemeasurementCompLvl", SqlDbType.Bit)
            Dim prmAdjRemeasurementOCIGrpLvl As New SqlParameter("@AdjRemeasurementOCIGrpLvl", SqlDbType.Float)
            Dim prmFin_Investment_Subsi_Code As New SqlParameter("@Fin_Investment_Subsi_Code", SqlDbType.Int)
            Dim prmFin_ShareOfTax_Code As New SqlParameter("@Fin_ShareOfTax_Code", SqlDbType.Int)


            strSaveType = "Finproc_Trx_Goodwill_RemeasureGainLossPreSubsi_Insert"
            prmFin_GoodwillCode.Value = sGoodWillCode
            ' sFinGainLossDisposalCode is the only argument taken ByVal. Assigning it here is
            ' unaffected, because none of the arguments is changed inside this method.
            prmFinGainLossDispCode.Value = sFinGainLossDisposalCode
            prmFinAccImpairmentCode.Value = sFinAccImpairmentCode
            prmFinInvestmentCode.Value = sFinInvestmentCode
            prmFinShareOfResultCode.Value = sFinShareOfResultCode
            prmFinFairValueGainLossCode.Value = sFinFairValueGainLossCode
            prmFairValueShareHeldPriorSubsi.Value = numFairValueShareHeldPriorSubsi
            prmCostOfInvestment.Value = numCostOfInvestment
            prmFairValueFVTPLCompLvlBF.Value = numFairValueFVTPLCompLvlBF
            prmFairValueFVTPLCompLvlCurYr.Value = numFairValueFVTPLCompLvlCurYr
            prmGainLossRemeasurementCompLvl.Value = numGainLossRemeasurementCompLvl
            prmPostAcqReserveBF.Value = numPostAcqReserveBF
            prmPostAcqReserveCurYr.Value = numPostAcqReserveCurYr
            prmAccImpairment.Value = numAccImpairment
            prmFairValueFVTPL.Value = numFairValueFVTPL
            prmGainLossRemeasurementBeforeOCI.Value = numGainLossRemeasurementBeforeOCI
            prmOtherCIncome.Value = numOtherCIncome
            prmGainLossRemeasurementShareHeldPriorSubsi.Value = numGainLossRemeasurementShareHeldPriorSubsi
            prmFinOCICode.Value = sFinOCICode
            prmFairValueReserveCompLvl.Value = numFairValueReserveCompLvl
            prmRemeasurementRecognisedCompLvl.Value = numRemeasurementRecognisedCompLvl
            prmSameAsGainLossRemeasurementCompLvl.Value = blnSameAsGainLossRemeasurementCompLvl
            prmAdjRemeasurementOCIGrpLvl.Value = numAdjRemeasurementOCIGrpLvl
            prmFin_Investment_Subsi_Code.Value = sFin_Investment_Subsi_Code
            prmFin_ShareOfTax_Code.Value = sFin_ShareOfTax_Code

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                        strSaveType, _
                                        prmFin_GoodwillCode, _
                                        prmFinGainLossDispCode, _
                                        prmFinAccImpairmentCode, _
                                        prmFinInvestmentCode, _
                                        prmFinShareOfResultCode, _
                                        prmFinFairValueGainLossCode, _
                                        prmFairValueShareHeldPriorSubsi, _
                                        prmCostOfInvestment, _
                                        prmFairValueFVTPLCompLvlBF, _
                                        prmFairValueFVTPLCompLvlCurYr, _
                                        prmGainLossRemeasurementCompLvl, _
                                        prmPostAcqReserveBF, _
                                        prmPostAcqReserveCurYr, _
                                        prmAccImpairment, _
                                        prmFairValueFVTPL, _
                                        prmGainLossRemeasurementBeforeOCI, _
                                        prmOtherCIncome, _
                                        prmGainLossRemeasurementShareHeldPriorSubsi, _
                                        prmFinOCICode, _
                                        prmFairValueReserveCompLvl, _
                                        prmRemeasurementRecognisedCompLvl, _
                                        prmSameAsGainLossRemeasurementCompLvl, _
                                        prmAdjRemeasurementOCIGrpLvl, _
                                        prmFin_Investment_Subsi_Code, _
                                        prmFin_ShareOfTax_Code)

        Catch ex As Exception
            gf_SaveGoodwillRemeasueGainLossPreSubsi = False
            ' A failure rolls back and returns False without showing an error.
            gf_RollbackTrans()
        End Try
    End Function

    ''' <summary>
    ''' Writes one Finproc_Trx_Goodwill_GainLossREWorking_Insert row for an existing goodwill key.
    ''' </summary>
    Public Function gf_SaveGoodwillGainLossREWorking(ByRef sGoodWillCode As String, _
                                                     ByRef numREWorkPostAcq As Double, _
                                                     ByRef numREWorkPsotAcqRemainShares As Double, _
                                                     ByRef numREWorkCurYrProfit As Double, _
                                                     ByRef numREWorkPostAcqPriorSubsi As Double, _
                                                     ByRef numREWorkPostAcqPriorSubsiRemainShares As Double, _
                                                     ByRef numREWorkRErecyclingOCIitems As Double, _
                                                     ByRef numREWorkWorkingtotal As Double) As Boolean
        Try
            gf_SaveGoodwillGainLossREWorking = True
            Dim strSaveType As String
            Dim prmFin_GoodwillCode As New SqlParameter("@Fin_GoodwillCode", SqlDbType.Int)
            ' These amounts go in as Decimal parameters, unlike the Float amounts in the other
            ' save methods, so each Double is converted to a decimal value when it is sent.
            Dim prmPostAcq As New SqlParameter("@PostAcq", SqlDbType.Decimal)
            Dim prmPsotAcqRemainShares As New SqlParameter("@PsotAcqRemainShares", SqlDbType.Decimal)
            Dim prmCurYrProfit As New SqlParameter("@CurYrProfit", SqlDbType.Decimal)
            Dim prmPostAcqPriorSubsi As New SqlParameter("@PostAcqPriorSubsi", SqlDbType.Decimal)
            Dim prmPostAcqPriorSubsiRemainShares As New SqlParameter("@PostAcqPriorSubsiRemainShares", SqlDbType.Decimal)
            Dim prmRErecyclingOCIitems As New SqlParameter("@RErecyclingOCIitems", SqlDbType.Decimal)
            Dim prmWorkingtotal As New SqlParameter("@Workingtotal", SqlDbType.Decimal)

            strSaveType = "Finproc_Trx_Goodwill_GainLossREWorking_Insert"
            prmFin_GoodwillCode.Value = sGoodWillCode
            prmPostAcq.Value = numREWorkPostAcq
            prmPsotAcqRemainShares.Value = numREWorkPsotAcqRemainShares
            prmCurYrProfit.Value = numREWorkCurYrProfit
            prmPostAcqPriorSubsi.Value = numREWorkPostAcqPriorSubsi
            prmPostAcqPriorSubsiRemainShares.Value = numREWorkPostAcqPriorSubsiRemainShares
            prmRErecyclingOCIitems.Value = numREWorkRErecyclingOCIitems
            prmWorkingtotal.Value = numREWorkWorkingtotal

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                        strSaveType, _
                                        prmFin_GoodwillCode, _
                                        prmPostAcq, _
                                        prmPsotAcqRemainShares, _
                                        prmCurYrProfit, _
                                        prmPostAcqPriorSubsi, _
                                        prmPostAcqPriorSubsiRemainShares, _
                                        prmRErecyclingOCIitems, _
                                        prmWorkingtotal)

        Catch ex As Exception
            gf_SaveGoodwillGainLossREWorking = False
            ' A failure rolls back and returns False without showing an error.
            gf_RollbackTrans()
        End Try
    End Function

    ''' <summary>
    ''' Recalculates the local amounts of the row holding the first selected cell: Debit becomes
    ''' Forex_Debit times Rate, and Credit becomes Forex_Credit times Rate, each shown with no
    ''' decimals. For example, 100.5 * 3.2 = 321.6 is shown as 322. Any exception, such as an empty
    ''' selection, is ignored.
    ''' </summary>
    Public Function gf_CalculateDataGrid(ByRef dgDetail As FMerge_DataGridViewEntry) As Boolean
        Try

            With dgDetail
                .Item(.Columns("Debit").Index, .SelectedCells(0).RowIndex).Value = FormatNumber(IsDBNumberNull(.Item(.Columns("Forex_Debit").Index, .SelectedCells(0).RowIndex).Value) * IsDBNumberNull(.Item(.Columns("Rate").Index, .SelectedCells(0).RowIndex).Value), False)
                .Item(.Columns("Credit").Index, .SelectedCells(0).RowIndex).Value = FormatNumber(IsDBNumberNull(.Item(.Columns("Forex_Credit").Index, .SelectedCells(0).RowIndex).Value) * IsDBNumberNull(.Item(.Columns("Rate").Index, .SelectedCells(0).RowIndex).Value), False)
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Adds up Goodwill_Amount over every W_ComputationMinorityInterest header of the entity in the
    ''' current group. The left join lets a header without an extra row count as 0. When no header
    ''' matches, SUM returns NULL, assigning it to a Double throws, and the Catch block returns 0.
    ''' </summary>
    Public Function gf_RetrieveMIGoodwillAmount(ByRef sEntityCode As String) As Double
        Try
            gf_RetrieveMIGoodwillAmount = 0
            Dim rsTmp As New DataSet
            Dim strQuerry As String
            strQuerry = "SELECT SUM(ISNULL(Goodwill_Amount,0)) FROM Trx_Goodwill_Main" & _
                        " WITH (NOLOCK) LEFT JOIN Trx_Goodwill_Extra WITH (NOLOCK) ON" & _
                        "      Trx_Goodwill_Main.Fin_GoodwillCode = Trx_Goodwill_Extra.Fin_GoodwillCode" & _
                        " WHERE GroupCode = '" & gCompanyCode & "' AND Fin_GoodwillType = 'W_ComputationMinorityInterest' AND" & _
                        "       Entity_Code = '" & Replace(sEntityCode, "'", "''") & "'"

            ' The result comes back as a one-row, one-column DataSet, and only Item(0) of that row
            ' is read.
            rsTmp = gf_ExecuteDataset(strQuerry)

            If rsTmp.Tables.Count > 0 Then
                If rsTmp.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveMIGoodwillAmount = rsTmp.Tables(0).Rows(0).Item(0)
                End If
            End If

        Catch ex As Exception
            gf_RetrieveMIGoodwillAmount = 0
        End Try
    End Function

    ''' <summary>
    ''' Reads ShareholdingPercent from the first matching W_ComputationMinorityInterest header of
    ''' the entity. The query has no ORDER BY. No row, or a NULL value, makes the method return 0,
    ''' and the callers then treat the transfer amount as 0.
    ''' </summary>
    Public Function gf_RetrieveMIPecentage(ByRef sEntityCode As String) As Double
        Try
            gf_RetrieveMIPecentage = 0
            Dim rsTmp As New DataSet
            Dim strQuerry As String
            strQuerry = "SELECT ShareholdingPercent FROM Trx_Goodwill_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'" & _
                        " AND Fin_GoodwillType = 'W_ComputationMinorityInterest' AND" & _
                        "       Entity_Code = '" & Replace(sEntityCode, "'", "''") & "'"

            rsTmp = gf_ExecuteDataset(strQuerry)

            If rsTmp.Tables.Count > 0 Then
                If rsTmp.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveMIPecentage = rsTmp.Tables(0).Rows(0).Item(0)
                End If
            End If

        Catch ex As Exception
            gf_RetrieveMIPecentage = 0
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgCalculation from the generated journal in dgResult and fills the investment,
    ''' goodwill and net-amount boxes. Rows are sorted by the account in the Tag of their
    ''' Fin_COA_Code cell: investment account, goodwill account (sFilterCOACode), MI account, and
    ''' everything else.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgResult As FMerge_DataGridViewEntry, ByRef sFilterCOACode As String, _
                                     ByRef cboInvestment As FMerge_LookUp, ByRef txtInvestment As FMerge_TextBox, _
                                     ByRef dgCalculation As FMerge_DataGridViewEntry, ByRef txtGoodwill As FMerge_TextBox, _
                                     ByRef rbtnGoodwillConsolidation As RadioButton, ByRef rbtnAmountTransferEquity As RadioButton, _
                                     ByRef numAmountTransferEquity As Double, ByRef txtNetAmount As FMerge_TextBox, _
                                     ByRef cboMI As FMerge_LookUp) As Boolean
        Try
            Dim dblAmountleft As Double
            Dim dblCurrent As Double
            Dim intCount As Integer
            Dim dblAmountFinal As Double
            Dim dblFinalLeft As Double
            Dim rowCurrent As DataGridViewRow
            Dim rowOtherE As DataGridViewRow

            ' The two boxes are blanked first, so they do not show old figures if the walk below
            ' throws.
            txtInvestment.Text = ""
            txtGoodwill.Text = ""

            With dgCalculation
                ' Clearing both the rows and the columns lets the three columns below be rebuilt
                ' from scratch each time.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                ' Column widths scale with the header length. "Account Code" gives 12 * 10 = 120,
                ' "Description" gives 11 * 45 = 495, and "Amount " with its trailing space gives 7
                ' * 22 = 154.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"


                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Amount "
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 22
                .Columns(2).Name = "Amount"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End With

            With dgResult
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        rowCurrent = .Rows(intCount)

                        ' Rows with no Tag, or with a Tag that IsDBNumberNothing turns into 0, are
                        ' skipped and appear in none of the results.
                        If Not rowCurrent.Cells("Fin_COA_Code").Tag Is Nothing Then
                            If Not IsDBNumberNothing(rowCurrent.Cells("Fin_COA_Code").Tag) = 0 Then
                                If rowCurrent.Cells("Fin_COA_Code").Tag = cboInvestment.Text("Fin_COA_Code") Then
                                    ' The investment net is assigned rather than added, so if
                                    ' several rows carry the investment account, only the last one
                                    ' counts.
                                    dblAmountleft = CDbl(rowCurrent.Cells("Debit").Value) - _
                                                    CDbl(rowCurrent.Cells("Credit").Value)
                                Else
                                    If rowCurrent.Cells("Fin_COA_Code").Tag = sFilterCOACode Then
                                        'Start consolidation
                                        If rbtnGoodwillConsolidation.Checked = True Then
                                            dblCurrent = CDbl(rowCurrent.Cells("Debit").Value) - _
                                                        CDbl(rowCurrent.Cells("Credit").Value)
                                        End If
                                        If rbtnAmountTransferEquity.Checked = True Then
                                            dblCurrent = dblCurrent + CDbl(rowCurrent.Cells("Debit").Value) - _
                                                         CDbl(rowCurrent.Cells("Credit").Value)
                                        End If
                                        'End Consolidation condtion
                                    Else
                                        ' An MI row is copied with its net amount. Under the
                                        ' transfer option the transfer amount is taken off again.
                                        ' For example, a line of 1140 from gf_Generate_Journal
                                        ' with a transfer of 300 shows 840.
                                        If rowCurrent.Cells("Fin_COA_Code").Tag = cboMI.Text("Fin_COA_Code") Then
                                            dgCalculation.Rows.Add(1)
                                            rowOtherE = dgCalculation.Rows(dgCalculation.RowCount - 1)
                                            rowOtherE.Cells(0).Value = rowCurrent.Cells("Fin_COA_Code").Value
                                            rowOtherE.Cells(1).Value = rowCurrent.Cells("Description").Value
                                            rowOtherE.Cells(2).Value = CDbl(rowCurrent.Cells("Debit").Value) - _
                                                                    CDbl(rowCurrent.Cells("Credit").Value)
                                            If rbtnAmountTransferEquity.Checked = True Then
                                                rowOtherE.Cells(2).Value = rowOtherE.Cells(2).Value - _
                                                                        numAmountTransferEquity
                                            End If
                                            rowOtherE.Cells(2).Value = FormatNumber(rowOtherE.Cells(2).Value, False)
                                        Else
                                            ' Any other account, such as the retained-earnings
                                            ' line, is copied with its debit minus credit and is
                                            ' not adjusted.
                                            dgCalculation.Rows.Add(1)
                                            rowOtherE = dgCalculation.Rows(dgCalculation.RowCount - 1)
                                            rowOtherE.Cells(0).Value = rowCurrent.Cells("Fin_COA_Code").Value
                                            rowOtherE.Cells(1).Value = rowCurrent.Cells("Description").Value
                                            rowOtherE.Cells(2).Value = CDbl(rowCurrent.Cells("Debit").Value) - _
                                                                    CDbl(rowCurrent.Cells("Credit").Value)
                                            rowOtherE.Cells(2).Value = FormatNumber(rowOtherE.Cells(2).Value, False)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' The investment line sits on the credit side, so debit minus credit is negative and
            ' the sign is flipped for display. For example, a credit of 2000 is shown as 2000.
            txtInvestment.Text = FormatNumber(dblAmountleft * -1, False)
            txtInvestment.TextAlign = HorizontalAlignment.Right
            dblAmountFinal = 0
            dblFinalLeft = 0

            ' The consolidation option shows the goodwill-account net as goodwill and the transfer
            ' amount as the net amount. The transfer option swaps the two.
            If rbtnGoodwillConsolidation.Checked = True Then
                dblAmountFinal = dblCurrent
                dblFinalLeft = numAmountTransferEquity
            End If

            If rbtnAmountTransferEquity.Checked = True Then
                dblAmountFinal = numAmountTransferEquity
                dblFinalLeft = dblCurrent
            End If

            txtGoodwill.Text = FormatNumber(dblAmountFinal, False)
            txtGoodwill.TextAlign = HorizontalAlignment.Right

            txtNetAmount.Text = FormatNumber(dblFinalLeft, False)
            txtNetAmount.TextAlign = HorizontalAlignment.Right

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Passes sCode and the current UserGroupId to gf_ValidateAllowProcessForm and returns its
    ''' answer. Any exception is handed to the error handler with the flag False and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(sCode, UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Has the same body as gf_ValidateBatchProcessUserSecurities, using the same permission check
    ''' and the same False result on an exception.
    ''' </summary>
    Public Function gf_ValidateReportOnlyUserSecurities(ByRef sCode As String) As Boolean
        Try
            gf_ValidateReportOnlyUserSecurities = True

            gf_ValidateReportOnlyUserSecurities = gf_ValidateAllowProcessForm(sCode, UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateReportOnlyUserSecurities = False
        End Try

    End Function
End Class
