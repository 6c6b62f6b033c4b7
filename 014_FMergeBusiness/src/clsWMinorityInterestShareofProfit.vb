' Computes a percentage share of an entity's or sub-group's period profit and loss and lays it out
' as a two-line journal in a grid, and keeps saved batches of the settings that drive that
' calculation. On the single-entity screen, gf_IntializeForm prepares the lookups and
' gf_Generate_Journal reads Trx_COA_Summary and the adjustment journals to fill the grid. The
' wizard overload of gf_RetrieveRecord then compares the balance-sheet line with a balance taken
' from the shared clsProofOfMinorityInterest instance plus any journal already posted, and can cap
' the line. In group mode the String overload of gf_RetrieveRecord supplies the entity list. On
' the batch screen, gf_dgvInitialize builds a grid whose column positions the lookup, validation
' and save methods rely on, gf_Validate checks the ticked rows, gf_SaveRecord rewrites the stored
' batch through delete and insert procedures in one transaction, and the batch overload of
' gf_RetrieveRecord reloads it.
Imports DrateTix
Imports FMergeSecurity

''' <summary>
''' Apart from the proof helper field, the class keeps no state of its own. Each method receives the
''' form controls it reads or fills as arguments and writes its results straight into them, so the
''' calling screen owns every control passed in. Several methods share the names gf_IntializeForm
''' and gf_RetrieveRecord and differ only in their parameter lists. gf_Generate_Journal's
''' two-argument call reaches the String overload.
''' </summary>
Public Class clsWMinorityInterestShareofProfit
    Inherits clsWProcessAssociate

    ''' <summary>
    ''' Created once per instance and reused by the wizard gf_RetrieveRecord. That method calls the
    ''' helper's gf_IntializeForm and then its gf_RetrieveRecord to get the balance rows used to cap
    ''' the balance-sheet line.
    ''' </summary>
    Private pclsProofOfMinorityInterest As clsProofOfMinorityInterest = New clsProofOfMinorityInterest()

#Region "New Screen UI"

    ''' <summary>
    ''' Sets up the lookups of the single-entity screen. The group list holds the current group's
    ''' IsGroup entities, and the entity list holds type '2' entities that have history rows. The
    ''' period lookup is filled by gf_retrieveLookUpPeriod, and the two account lookups list
    ''' level-four accounts under level-one codes '97' and '59'. gf_Generate_Journal later reads
    ''' Text("...") values from these controls, so this setup has to run first. Errors go to
    ''' gf_ErrorHandler.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Windows.Forms.Label _
                                     , ByRef cboMI_PL As FMerge_LookUp _
                                     , ByRef cboMI_BS As FMerge_LookUp) As Boolean
        Try
            ' Copies the global year type into pgTransactionYearType before it is shown on
            ' lblPeriod further down.
            pgTransactionYearType = gTransactionYearType
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, " & _
                             "M_Entity_Details.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) " & _
                             " INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                             "ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                ' Only entities flagged IsGroup for the current company qualify, and the control
                ' returns the Description column as its text, sorted by that description.
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                .OrderBy = "Order By M_Entity_Details.Description"

                .ReturnValue = "Description"
            End With
            'Populate cboEntity
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, " & _
                             "M_Entity_Main.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) " & _
                             "INNER JOIN Trx_Entity_History " & _
                             "ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"

                ' The inner join to Trx_Entity_History means an entity without any history row
                ' never appears. The join can repeat an entity once per history row, which
                ' DISTINCT collapses.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode = '2'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            gf_retrieveLookUpPeriod(cboPeriod, "")

            lblPeriod.Text = pgTransactionYearType
            'qry for EX_Net Profit/ Loss Attributable to Minority Interest
            With cboMI_PL
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                             "FROM M_COA_LevelFour " & _
                             "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                             "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                             "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                             "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Level-one code '97' is the same code the batch grid's P/L account column filters
                ' on, so both screens offer accounts from the same level-one group. assemblyName
                ' and AddFormName are handed to the lookup control as given.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '97'"
                .ReturnValue = "Description"

                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"

            End With

            'qry for EX_Minority interest, Balance Sheet
            With cboMI_BS
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                             "FROM M_COA_LevelFour " & _
                             "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                             "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                             "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                             "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Same four-level join as the P/L lookup, but filtered on level-one code '59', the
                ' code the batch grid's balance-sheet column also uses. Its Fin_COA_Code is what
                ' gf_Generate_Journal later returns through intMICOACode.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgResult as a journal for the chosen entity and period. It totals debit and credit
    ''' on the account held in gCurrentPL from Trx_COA_Summary and subtracts the adjustment
    ''' journals. It then multiplies the net by the shareholding fraction and posts the result on
    ''' opposite sides of the P/L and balance-sheet accounts. Through its ByRef arguments it returns
    ''' the rounded share, the balance-sheet account code, a rate of 1 and the percentage as a
    ''' fraction, and it leaves the grid totals in numDebit and numCredit. It returns True only when
    ''' every step completes.
    ''' </summary>
    Public Function gf_Generate_Journal(ByRef dgResult As FMerge_DataGridViewEntry _
                                        , ByRef cboMI_PL As FMerge_LookUp _
                                        , ByRef cboMI_BS As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef numDebit As FMerge_TextBox, ByRef numCredit As FMerge_TextBox,
                                    ByRef cboPercentageShareHolding As FMerge_LookUp, ByRef intMICOACode As Integer, ByRef numMIAmt As Double,
                                    ByRef numMIRate As Double, ByRef numMIForexAmt As Double, ByRef numPercentage As Double, ByRef chkIsGroup As Windows.Forms.CheckBox) As Boolean
        Dim dblImportCredit, dblImportDebit As Double
        Dim strSQLStmt As String
        Dim dsTemp As DataSet
        Dim dblMI As Double
        Dim i As Integer
        Dim dtgRow As DataGridViewRow

        Try
            ' Clearing first means a zero result leaves an empty grid instead of rows from an
            ' earlier run.
            dgResult.Rows.Clear()
            If cboPercentageShareHolding.Text <> "" Then
                ' The lookup shows a whole-number percentage, so "40" becomes 0.4. With an empty
                ' text, numPercentage keeps whatever value the caller passed in. A non-numeric
                ' text makes CDbl throw, which ends in the catch.
                numPercentage = CDbl(cboPercentageShareHolding.Text) / 100
            End If

            ' Single-entity mode reads one summary row for the selected entity, then nets off that
            ' entity's adjustment journals.
            If chkIsGroup.Checked = False Then
                strSQLStmt = "SELECT (ISNULL(Forex_Debit,0) + ISNULL(Forex_ImportDebit,0)) AS Forex_ImportDebit, " & _
                             "       (ISNULL(Forex_Credit,0) + ISNULL(Forex_ImportCredit,0)) AS Forex_ImportCredit " & _
                             "FROM Trx_COA_Summary WITH (NOLOCK) " & _
                             "WHERE ISNULL(EntityCode,0) = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND      " & _
                             " Fin_COA_Code='" & gCurrentPL & "' AND " & _
                             "Fin_Period_Code='" & cboPeriod.Text("Fin_Period_Code") & "'"
                ' ISNULL(EntityCode,0) lets a row with no entity code match when the selected code
                ' is 0. Only the first returned row is read, and with no row both totals stay at
                ' 0.
                dsTemp = gf_ExecuteDataset(strSQLStmt)


                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' The query has already added the import columns to the plain
                                ' forex columns, so these two figures are the full debit and
                                ' credit of the account for the period.
                                dblImportDebit = IsDBNumberNull(.Rows(0).Item("Forex_ImportDebit"))
                                dblImportCredit = IsDBNumberNull(.Rows(0).Item("Forex_ImportCredit"))
                            End If
                        End With
                    End If
                End With


                'AdjustJournal
                strSQLStmt = "SELECT SUM(ISNULL(Debit, 0)) AS Forex_ImportDebit, " & _
                             "SUM(ISNULL(Credit,0)) AS Forex_ImportCredit " & _
                             "FROM Trx_Journal_Main WITH (NOLOCK) " & _
                             "INNER JOIN M_Period WITH (NOLOCK) ON " & _
                             "     JournalDate >= M_Period.StartDate AND JournalDate <= M_Period.EndDate " & _
                             "     INNER JOIN Trx_Journal_Details WITH (NOLOCK) ON " & _
                             "     Trx_Journal_Main.Fin_JournalCode = Trx_Journal_Details.Fin_JournalCode " & _
                             "     INNER JOIN ListCOA WITH (NOLOCK) ON " & _
                             "     Trx_Journal_Details.Fin_COA_Code = ListCOA.Fin_COA_Code " & _
                             "WHERE Trx_Journal_Main.GroupCode = '" & gCompanyCode & "' AND " & _
                             "JournalType = 'D' AND " & _
                             "      ISNULL(EntityCode, 0) = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                             "      M_Period.GroupCode = '" & gCompanyCode & "' AND " & _
                             "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND Type = 'PL' AND COA_LevelOne_Code >= 60"
                ' This query sums debit and credit of type 'D' journals that fall inside the
                ' period's start and end dates, limited to P/L accounts with level-one code 60 or
                ' above for the same entity. SUM without an outer ISNULL gives NULL when nothing
                ' matches, and that value goes through IsDBNumberNull before the subtraction.
                dsTemp = gf_ExecuteDataset(strSQLStmt)


                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Subtracting keeps the adjustments out of the base. Summary debit
                                ' 1,000 and credit 600 with adjustments of debit 100 and credit 0
                                ' become 900 and 600.
                                dblImportDebit = dblImportDebit - IsDBNumberNull(.Rows(0).Item("Forex_ImportDebit"))
                                dblImportCredit = dblImportCredit - IsDBNumberNull(.Rows(0).Item("Forex_ImportCredit"))
                            End If
                        End With
                    End If
                End With

            Else
                'Parent Entity
                Dim strEntity As String
                ' In group mode the String overload of gf_RetrieveRecord returns the entity codes
                ' from the hierarchy procedure, or "0" when it gets nothing. That text is pasted
                ' into each IN (...) list below.
                strEntity = gf_RetrieveRecord(cboEntity, cboPeriod)

                ' The outer ISNULL around each SUM makes the query return one row of zeros when no
                ' summary rows match. An aggregate without GROUP BY always yields one row, so the
                ' reads below have a row to take.
                strSQLStmt = "SELECT ISNULL(SUM(ISNULL(Forex_Debit,0) + ISNULL(Forex_ImportDebit,0)),0) AS Forex_ImportDebit, " & _
                             "       ISNULL(SUM(ISNULL(Forex_Credit,0) + ISNULL(Forex_ImportCredit,0)),0) AS Forex_ImportCredit " & _
                             "FROM Trx_COA_Summary WITH (NOLOCK) " & _
                             "WHERE ISNULL(EntityCode,0) IN (" & strEntity & ") AND Fin_COA_Code='" & gCurrentPL & "' AND " & _
                             "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
                dsTemp = gf_ExecuteDataset(strSQLStmt)


                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                dblImportDebit = IsDBNumberNull(.Rows(0).Item("Forex_ImportDebit"))
                                dblImportCredit = IsDBNumberNull(.Rows(0).Item("Forex_ImportCredit"))
                            End If
                        End With
                    End If
                End With

                'Summation of SubEntity
                strSQLStmt = "SELECT ISNULL(SUM(ISNULL(Forex_Debit,0)),0) AS Forex_ImportDebit, " & _
                             "       ISNULL(SUM(ISNULL(Forex_Credit,0)),0) AS Forex_ImportCredit " & _
                             "FROM Trx_COA_Summary WITH (NOLOCK) " & _
                             "WHERE ISNULL(SubGroupCode,0) IN (" & strEntity & ") AND Fin_COA_Code = '" & gCurrentPL & "' AND " & _
                             "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
                ' Rows that carry any listed code as SubGroupCode are added too. Unlike the entity
                ' query above, this one sums only Forex_Debit and Forex_Credit, without the import
                ' columns.
                dsTemp = gf_ExecuteDataset(strSQLStmt)


                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                dblImportDebit = dblImportDebit + IsDBNumberNull(.Rows(0).Item("Forex_ImportDebit"))
                                dblImportCredit = dblImportCredit + IsDBNumberNull(.Rows(0).Item("Forex_ImportCredit"))
                            End If
                        End With
                    End If
                End With

                'AdjustJournal
                strSQLStmt = "SELECT SUM(ISNULL(Debit, 0)) AS Forex_ImportDebit, " & _
                             "SUM(ISNULL(Credit,0)) AS Forex_ImportCredit " & _
                             "FROM Trx_Journal_Main WITH (NOLOCK) " & _
                             "INNER JOIN M_Period WITH (NOLOCK) ON " & _
                             "     JournalDate >= M_Period.StartDate AND JournalDate <= M_Period.EndDate " & _
                             "     INNER JOIN Trx_Journal_Details WITH (NOLOCK) ON " & _
                             "     Trx_Journal_Main.Fin_JournalCode = Trx_Journal_Details.Fin_JournalCode " & _
                             "     INNER JOIN ListCOA WITH (NOLOCK) ON " & _
                             "     Trx_Journal_Details.Fin_COA_Code = ListCOA.Fin_COA_Code " & _
                             "WHERE Trx_Journal_Main.GroupCode = '" & gCompanyCode & "' AND " & _
                             "JournalType = 'D' AND " & _
                             "      ISNULL(EntityCode, 0) IN (" & strEntity & ") AND " & _
                             "      M_Period.GroupCode = '" & gCompanyCode & "' AND " & _
                             "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND Type = 'PL' AND COA_LevelOne_Code >= 60"
                dsTemp = gf_ExecuteDataset(strSQLStmt)

                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' The adjustment journals of every listed entity are subtracted as
                                ' in single-entity mode. The group figures are therefore entity
                                ' rows plus sub-group rows minus adjustments.
                                dblImportDebit = dblImportDebit - IsDBNumberNull(.Rows(0).Item("Forex_ImportDebit"))
                                dblImportCredit = dblImportCredit - IsDBNumberNull(.Rows(0).Item("Forex_ImportCredit"))
                            End If
                        End With
                    End If
                End With
            End If

            ' The share is the net debit balance times the fraction. A debit of 900 less a credit
            ' of 600 at 0.4 gives 120, and a net credit balance gives a negative share.
            dblMI = (dblImportDebit - dblImportCredit) * numPercentage

            ' A zero share adds no rows, so the grid stays empty and numMIAmt and numMIForexAmt
            ' keep the caller's values. intMICOACode, numMIRate and the totals are still set
            ' below.
            If dblMI <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    ' The new row is the last one, because the grid was cleared at the start and
                    ' rows are only appended.
                    dtgRow = .Rows(.RowCount - 1)

                    ' The displayed cells show the account code and description, while both tags
                    ' carry the internal Fin_COA_Code key. Cells 7 and 8 are emptied together with
                    ' their tags.
                    dtgRow.Cells(0).Value = cboMI_PL.Text("COA_Code")
                    dtgRow.Cells(1).Value = cboMI_PL.Text("Description")
                    dtgRow.Cells(0).Tag = cboMI_PL.Text("Fin_COA_Code")
                    dtgRow.Cells(1).Tag = cboMI_PL.Text("Fin_COA_Code")
                    dtgRow.Cells(7).Value = ""
                    dtgRow.Cells(7).Tag = ""
                    dtgRow.Cells(8).Value = ""
                    dtgRow.Cells(8).Tag = ""

                    ' The P/L line puts a positive share in cell 6 and a negative share, made
                    ' positive, in cell 5. A share of 120 gives 0 and 120; a share of -50 gives 50
                    ' and 0.
                    If dblMI >= 0 Then

                        dtgRow.Cells(5).Value = FormatNumber(0, True)
                        dtgRow.Cells(6).Value = FormatNumber(dblMI, True)
                    Else
                        dtgRow.Cells(5).Value = FormatNumber(dblMI * -1, True)
                        dtgRow.Cells(6).Value = FormatNumber(0, True)
                    End If

                    ' Cell 4 is set to 0, so the products written to cells 2 and 3 are always 0
                    ' for rows built here.
                    dtgRow.Cells(4).Value = FormatNumber(0, True)
                    dtgRow.Cells(2).Value = FormatNumber(dtgRow.Cells(5).Value * dtgRow.Cells(4).Value, True)
                    dtgRow.Cells(3).Value = FormatNumber(dtgRow.Cells(6).Value * dtgRow.Cells(4).Value, True)

                    ' FormatNumber's second argument is the number of decimals: True converts to
                    ' -1, the regional default, and False converts to 0. Each amount is therefore
                    ' rounded to a whole number and redisplayed without decimals, so 120.46 shows
                    ' as "120". Math.Round rounds halves to even, so 120.5 gives 120 and 121.5
                    ' gives 122.
                    dtgRow.Cells(2).Value = FormatNumber(Math.Round(CDbl(dtgRow.Cells(2).Value), 0), True)
                    dtgRow.Cells(3).Value = FormatNumber(Math.Round(CDbl(dtgRow.Cells(3).Value), 0), True)
                    dtgRow.Cells(5).Value = FormatNumber(Math.Round(CDbl(dtgRow.Cells(5).Value), 0), False)
                    dtgRow.Cells(6).Value = FormatNumber(Math.Round(CDbl(dtgRow.Cells(6).Value), 0), False)
                End With
            End If

            ' The balance-sheet line mirrors the P/L line with the sides swapped. The two rows
            ' carry equal and opposite amounts, so the debit and credit totals computed below come
            ' out equal.
            If dblMI <> 0 Then
                With dgResult
                    .Rows.Add(1)
                    dtgRow = .Rows(.RowCount - 1)

                    dtgRow.Cells(0).Value = cboMI_BS.Text("COA_Code")
                    dtgRow.Cells(1).Value = cboMI_BS.Text("Description")
                    dtgRow.Cells(0).Tag = cboMI_BS.Text("Fin_COA_Code")
                    dtgRow.Cells(1).Tag = cboMI_BS.Text("Fin_COA_Code")
                    dtgRow.Cells(7).Value = ""
                    dtgRow.Cells(7).Tag = ""
                    dtgRow.Cells(8).Value = ""
                    dtgRow.Cells(8).Tag = ""

                    If dblMI >= 0 Then
                        dtgRow.Cells(5).Value = FormatNumber(dblMI, True)
                        dtgRow.Cells(6).Value = FormatNumber(0, True)
                        ' numMIAmt and numMIForexAmt come back as the rounded share with its sign.
                        ' A share of 120 returns 120, and a share of -50 returns -50, because the
                        ' credit-side value is negated again.
                        numMIAmt = Math.Round(CDbl(dtgRow.Cells(5).Value), 0)
                        numMIForexAmt = Math.Round(CDbl(dtgRow.Cells(5).Value), 0)
                    Else

                        dtgRow.Cells(5).Value = FormatNumber(0, True)
                        dtgRow.Cells(6).Value = FormatNumber(dblMI * -1, True)
                        numMIAmt = Math.Round(CDbl(dtgRow.Cells(6).Value) * -1, 0)
                        numMIForexAmt = Math.Round(CDbl(dtgRow.Cells(6).Value) * -1, 0)
                    End If

                    dtgRow.Cells(4).Value = FormatNumber(0, True)
                    dtgRow.Cells(2).Value = FormatNumber(dtgRow.Cells(5).Value * dtgRow.Cells(4).Value, True)
                    dtgRow.Cells(3).Value = FormatNumber(dtgRow.Cells(6).Value * dtgRow.Cells(4).Value, True)

                    dtgRow.Cells(2).Value = FormatNumber(Math.Round(CDbl(dtgRow.Cells(2).Value), 0), True)
                    dtgRow.Cells(3).Value = FormatNumber(Math.Round(CDbl(dtgRow.Cells(3).Value), 0), True)
                    dtgRow.Cells(5).Value = FormatNumber(Math.Round(CDbl(dtgRow.Cells(5).Value), 0), False)
                    dtgRow.Cells(6).Value = FormatNumber(Math.Round(CDbl(dtgRow.Cells(6).Value), 0), False)
                End With
            End If
            ' Set even when the share was zero and no rows were added.
            intMICOACode = cboMI_BS.Text("Fin_COA_Code")
            ' FormatNumber returns text such as "1.00", which the assignment to the Double
            ' converts back to 1.
            numMIRate = FormatNumber(1, True)
            With dgResult
                ' Hiding the forex debit, forex credit and rate columns leaves only the plain
                ' amounts in view.
                .Columns("Forex_Debit").Visible = False
                .Columns("Forex_Credit").Visible = False
                .Columns("Rate").Visible = False
            End With
            numDebit.TextAlign = Windows.Forms.HorizontalAlignment.Right
            numCredit.TextAlign = Windows.Forms.HorizontalAlignment.Right
            numDebit.Text = 0
            numCredit.Text = 0
            ' The totals are rebuilt from the named Debit and Credit columns of every row,
            ' accumulating through the text boxes themselves. Starting both at 0 keeps an earlier
            ' total from carrying over.
            For i = 0 To dgResult.RowCount - 1

                numDebit.Text = CDbl(numDebit.Text) + CDbl(dgResult.Rows(i).Cells("Debit").Value)
                numCredit.Text = CDbl(numCredit.Text) + CDbl(dgResult.Rows(i).Cells("Credit").Value)
            Next

            numDebit.Text = FormatNumber(numDebit.Text, False)
            numCredit.Text = FormatNumber(numCredit.Text, False)
            gf_Generate_Journal = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Reports whether any imported trial-balance row exists for the entity and period at the top
    ''' level of the current group, meaning SubGroupCode is null or 0. Only a positive count returns
    ''' True. An empty result set or any error returns False without showing a message.
    ''' </summary>
    Public Function gf_CheckTBExits(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim dsTB As DataSet
        Dim strSQL As String
        Try

            gf_CheckTBExits = False
            'Checking TB in temporary table
            strSQL = "SELECT COUNT(*) FROM Trx_TBImport WITH (NOLOCK)" & _
                     " WHERE GroupCode = '" & gCompanyCode & "' AND ISNULL(SubGroupCode,0) = 0 AND " & _
                     "      EntityCOde = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND " & _
                     "      Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "'"
            dsTB = gf_ExecuteDataset(strSQL)

            With dsTB

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) always returns one row, and its single column is compared
                            ' with 0 directly.
                            If .Rows(0).Item(0) > 0 Then
                                gf_CheckTBExits = True
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_CheckTBExits = False
        End Try
    End Function

    ''' <summary>
    ''' Works out the balance available to absorb the share and, when the grid's balance-sheet line
    ''' exceeds it, can cut the journal down. The balance is the negated sum of the 'Balance b/f'
    ''' and 'Current year' rows the proof helper returns for this entity under this group, plus the
    ''' magnitude of any share already posted for the same date and aggregate code. The balance is
    ''' shown in txtMIBalance. In wizard mode the user confirms through gf_RetrictMI, and in batch
    ''' mode chkrestrict decides. After a change, the amount rows are reset and the totals
    ''' recomputed.
    ''' </summary>
    Public Function gf_RetrieveRecord( _
                                    ByRef cboPeriod As FMerge_LookUp, _
                                    ByRef cboEntity As FMerge_LookUp, _
                                    ByRef dgResult As FMerge_DataGridViewEntry, _
                                    ByRef cboMI_BS As FMerge_LookUp, _
                                    ByRef txtMIBalance As FMerge_TextBox, _
                                    ByRef numDebit As FMerge_TextBox, _
                                    ByRef numCredit As FMerge_TextBox, _
                                    ByRef cboGroup As FMerge_LookUp, _
                                    ByRef chkIsGroup As System.Windows.Forms.CheckBox, _
                                    ByRef cboPercentage As FMerge_LookUp, _
                                    ByRef sFormText As String, _
                                    ByRef dtpDate As FMergeControl.FMerge_DatePicker, _
                                    ByRef sAggregateCode As String, _
                                    Optional ByRef wType As String = "Wizard", _
                                    Optional ByRef currentRow As Integer = 0, _
                                    Optional ByRef chkrestrict As System.Windows.Forms.CheckBox = Nothing, _
                                    Optional ByRef dgvDetails As FMerge_DataGridViewEntry = Nothing _
                                    ) As Boolean
        Dim CurrenctProp As FMerge_LookUp
        Dim PrevProp As FMerge_LookUp
        Dim CurrentNatureEx As Windows.Forms.CheckBox
        Dim CarrieriedForwardEx As Windows.Forms.CheckBox
        Dim CurroptLiyEx As Windows.Forms.RadioButton
        Dim dbapnpt1Ex As Windows.Forms.RadioButton
        Dim dbapnpt2Ex As Windows.Forms.RadioButton
        Dim PercentageEx As FMerge_LookUp
        Dim strSQL As String
        Dim dsTemp As DataSet
        Dim rowTemp() As DataRow
        Dim dblMIB As Double
        Dim dblMIBS As Double
        Dim strMsg As String
        Dim strMsg1 As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim iResult As Integer
        Try

            gf_RetrieveRecord = True

            'initialize
            CurrenctProp = New FMerge_LookUp
            PrevProp = New FMerge_LookUp
            CurrentNatureEx = New Windows.Forms.CheckBox
            CarrieriedForwardEx = New Windows.Forms.CheckBox
            CurroptLiyEx = New Windows.Forms.RadioButton
            dbapnpt1Ex = New Windows.Forms.RadioButton
            dbapnpt2Ex = New Windows.Forms.RadioButton
            PercentageEx = New FMerge_LookUp
            ' These controls exist only for this call and are disposed at the end. Their states
            ' become the options passed to the proof helper: the first check box ticked and the
            ' second clear, the first radio button selected and the other two clear, and an empty
            ' percentage.
            CurrentNatureEx.Checked = True
            CarrieriedForwardEx.Checked = False
            CurroptLiyEx.Checked = True
            dbapnpt1Ex.Checked = False
            dbapnpt2Ex.Checked = False
            PercentageEx.Text = ""

            ' The helper's own gf_IntializeForm prepares the two lookups before its
            ' gf_RetrieveRecord reads the period, the group and these options. The final False is
            ' passed through as given.
            pclsProofOfMinorityInterest.gf_IntializeForm(CurrenctProp, PrevProp)
            dsTemp = pclsProofOfMinorityInterest.gf_RetrieveRecord(cboPeriod, CurrenctProp, cboGroup, CurrentNatureEx, CarrieriedForwardEx, PrevProp, CurroptLiyEx, dbapnpt1Ex, dbapnpt2Ex, PercentageEx, False)
            'Get Parent COmpany MI Balance       

            dblMIB = 0
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Rows are picked with the selected entity as OriEntityID and the
                            ' selected group as Id. They are then narrowed to marker rows whose
                            ' account fields hold the literal values 'ZZZ' and 'ZZZZZ' and whose
                            ' Level2 text matches exactly, leading spaces included.
                            strSQL = "OriEntityID = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND Id = '" & cboGroup.Text("Fin_Entity_Main_Code") & "'"
                            rowTemp = dsTemp.Tables(0).Select(strSQL & "AND Fin_COA_Code = 'ZZZ' AND COA = 'ZZZZZ' AND Level2 = '   - Balance b/f'")

                            If rowTemp.Length > 0 Then
                                ' Each marker row contributes import debit minus import credit
                                ' plus adjust debit minus adjust credit. A missing row contributes
                                ' nothing.
                                dblMIB = _
                                      IsDBNumberNull(rowTemp(0).Item("ImportDebit")) _
                                    - IsDBNumberNull(rowTemp(0).Item("ImportCredit")) _
                                    + (IsDBNumberNull(rowTemp(0).Item("AdjustDebit")) _
                                     - IsDBNumberNull(rowTemp(0).Item("AdjustCredit")))
                            End If

                            rowTemp = dsTemp.Tables(0).Select(strSQL & "AND Fin_COA_Code = 'ZZZ' AND COA = 'ZZZZZ' AND Level2 = '   - Current year'")
                            If rowTemp.Length > 0 Then
                                dblMIB = dblMIB + (IsDBNumberNull(rowTemp(0).Item("ImportDebit")) _
                                                - IsDBNumberNull(rowTemp(0).Item("ImportCredit")) _
                                                + (IsDBNumberNull(rowTemp(0).Item("AdjustDebit")) _
                                                 - IsDBNumberNull(rowTemp(0).Item("AdjustCredit"))))
                            End If

                            ' Negating turns a credit balance into a positive figure. A
                            ' brought-forward credit of 500 and a current-year credit of 200 give
                            ' -700, which becomes 700.
                            dblMIB = dblMIB * -1
                        End If
                    End With
                End If
            End With


            dblMIBS = 0
            ' Looks up any amount already posted to the same balance-sheet account by a journal on
            ' this date for this aggregate code. The result is 0 when none is found.
            dblMIBS = pf_RetreiveExistingMIAmt(cboGroup, chkIsGroup, cboEntity, dtpDate, sAggregateCode, cboMI_BS.Text("Fin_COA_Code"))
            ' Both branches add the magnitude of the posted amount, so 100 and -100 each raise a
            ' balance of 700 to 800.
            If dblMIBS >= 0 Then
                dblMIB = dblMIB + dblMIBS
            Else
                dblMIB = dblMIB - dblMIBS
            End If
            txtMIBalance.TextAlign = Windows.Forms.HorizontalAlignment.Right
            ' The balance is shown without decimals, and this displayed text is repeated at the
            ' end of the restriction message.
            txtMIBalance.Text = FormatNumber(dblMIB, False)

            If dsTemp.Tables.Count > 0 Then
                If dsTemp.Tables(0).Rows.Count > 0 Then

                    With dgResult
                        If .Rows.Count > 0 Then
                            For iResult = 0 To .Rows.Count - 1
                                ' Only the first row whose Fin_COA_Code tag equals the chosen
                                ' balance-sheet account is examined. The Exit For at the end of
                                ' this block stops the search there.
                                If .Rows(iResult).Cells("Fin_COA_Code").Tag = cboMI_BS.Text("Fin_COA_Code") Then
                                    ' cboPercentage.Text is compared with 0 after implicit
                                    ' conversion. A positive shareholding takes the debit path and
                                    ' anything else the credit path. An empty or non-numeric text
                                    ' fails the conversion and ends in the catch.
                                    If cboPercentage.Text > 0 Then 'Positive MI BS, Debit and deduct
                                        If IsDBNumberNull(.Rows(iResult).Cells("Debit").Value) > 0 Then
                                            ' Restriction applies only when the debit exceeds the
                                            ' balance. A debit of 900 against a balance of 700
                                            ' qualifies; a debit of 600 does not.
                                            If .Rows(iResult).Cells("Debit").Value > dblMIB Then 'Insert Profit entry to net profit loss

                                                ' The message is assembled from three resource
                                                ' strings, with the balance, the debit and the
                                                ' displayed balance text placed between them.
                                                strMsg = clsError.resourcesError.GetString("RestrictMIShare1") & " " & FormatNumber(dblMIB, False) & " " & clsError.resourcesError.GetString("RestrictMIShare2") & " " & _
                                                         .Rows(iResult).Cells("Debit").Value & " " & clsError.resourcesError.GetString("RestrictMIShare3") & " " & txtMIBalance.Text & "."
                                                ' Wizard mode asks the user only when the form
                                                ' caption does not contain "disp" in any letter
                                                ' case. Otherwise nothing changes.
                                                If wType = "Wizard" Then
                                                    If sFormText.ToLower.Contains("disp") = False Then
                                                        If gf_RetrictMI(strMsg) = Windows.Forms.DialogResult.Yes Then
                                                            ' If the debit still exceeds the balance's
                                                            ' magnitude, every row with a positive account tag
                                                            ' gets the balance on the side it already uses, so
                                                            ' 900 becomes 700 on both lines. Otherwise those
                                                            ' amounts are set to 0. That happens, for example,
                                                            ' with a balance of -50 against a debit of 30.
                                                            If IsDBNumberNull(.Rows(iResult).Cells("Debit").Value) - Math.Abs(dblMIB) > 0 Then
                                                                For i = 0 To .Rows.Count - 1
                                                                    If IsDBNumberNull(.Rows(i).Cells("Fin_COA_Code").Tag) > 0 Then
                                                                        If IsDBNumberNull(.Rows(i).Cells("Debit").Value) > 0 Then
                                                                            .Rows(i).Cells("Debit").Value = FormatNumber(dblMIB, False)
                                                                        Else
                                                                            .Rows(i).Cells("Credit").Value = FormatNumber(dblMIB, False)
                                                                        End If
                                                                    End If
                                                                Next
                                                            Else
                                                                For j = 0 To .Rows.Count - 1
                                                                    If IsDBNumberNull(.Rows(j).Cells("Fin_COA_Code").Tag) > 0 Then
                                                                        If IsDBNumberNull(.Rows(j).Cells("Debit").Value) > 0 Then
                                                                            .Rows(j).Cells("Debit").Value = FormatNumber(0, False)
                                                                        Else
                                                                            .Rows(j).Cells("Credit").Value = FormatNumber(0, False)
                                                                        End If
                                                                    End If
                                                                Next
                                                            End If

                                                            ' After the amounts change, the totals are rebuilt
                                                            ' the same way gf_Generate_Journal builds them, so
                                                            ' the footer matches the rows.
                                                            numDebit.Text = 0
                                                            numCredit.Text = 0
                                                            For m = 0 To .RowCount - 1
                                                                numDebit.Text = CDbl(numDebit.Text) + CDbl(.Rows(m).Cells("Debit").Value)
                                                                numCredit.Text = CDbl(numCredit.Text) + CDbl(.Rows(m).Cells("Credit").Value)
                                                            Next
                                                            numDebit.Text = FormatNumber(numDebit.Text, False)
                                                            numCredit.Text = FormatNumber(numCredit.Text, False)
                                                        End If
                                                    End If

                                                ElseIf wType = "Batch" Then
                                                    ' Batch mode skips the prompt: a ticked chkrestrict
                                                    ' applies the same capping, and an unticked box
                                                    ' leaves the journal as generated. Callers in batch
                                                    ' mode must pass chkrestrict, because its default is
                                                    ' Nothing.
                                                    If chkrestrict.Checked = True Then
                                                        If IsDBNumberNull(.Rows(iResult).Cells("Debit").Value) - Math.Abs(dblMIB) > 0 Then
                                                            For k = 0 To .Rows.Count - 1
                                                                If IsDBNumberNull(.Rows(k).Cells("Fin_COA_Code").Tag) > 0 Then
                                                                    If IsDBNumberNull(.Rows(k).Cells("Debit").Value) > 0 Then
                                                                        .Rows(k).Cells("Debit").Value = FormatNumber(dblMIB, False)
                                                                    Else
                                                                        .Rows(k).Cells("Credit").Value = FormatNumber(dblMIB, False)
                                                                    End If
                                                                End If
                                                            Next
                                                        Else
                                                            For l = 0 To .Rows.Count - 1
                                                                If IsDBNumberNull(.Rows(l).Cells("Fin_COA_Code").Tag) > 0 Then
                                                                    If IsDBNumberNull(.Rows(l).Cells("Debit").Value) > 0 Then
                                                                        .Rows(l).Cells("Debit").Value = FormatNumber(0, False)
                                                                    Else
                                                                        .Rows(l).Cells("Credit").Value = FormatNumber(0, False)
                                                                    End If
                                                                End If
                                                            Next
                                                        End If

                                                        numDebit.Text = 0
                                                        numCredit.Text = 0
                                                        For n = 0 To .RowCount - 1
                                                            numDebit.Text = CDbl(numDebit.Text) + CDbl(.Rows(n).Cells("Debit").Value)
                                                            numCredit.Text = CDbl(numCredit.Text) + CDbl(.Rows(n).Cells("Credit").Value)
                                                        Next
                                                        numDebit.Text = FormatNumber(numDebit.Text, False)
                                                        numCredit.Text = FormatNumber(numCredit.Text, False)

                                                    Else
                                                        'To Show All
                                                    End If
                                                End If

                                            End If
                                        End If

                                    Else 'Negative MI BS, Credit and add
                                        ' The credit path acts only when the line has a credit and
                                        ' that credit plus the balance is above zero. A balance of
                                        ' -300 with a credit of 400 gives 100, so it qualifies.
                                        If IsDBNumberNull(.Rows(iResult).Cells("Credit").Value) > 0 Then
                                            If dblMIB + .Rows(iResult).Cells("Credit").Value > 0 Then 'Insert Profit entry to net profit loss

                                                strMsg1 = clsError.resourcesError.GetString("RestrictMIShare1") & " " & FormatNumber(dblMIB, False) & " " & clsError.resourcesError.GetString("RestrictMIShare2") & " " & _
                                                         .Rows(iResult).Cells("Credit").Value & " " & clsError.resourcesError.GetString("RestrictMIShare3") & " " & txtMIBalance.Text & "."
                                                If wType = "Wizard" Then
                                                    If sFormText.ToLower.Contains("disp") = False Then
                                                        If gf_RetrictMI(strMsg1) = Windows.Forms.DialogResult.Yes Then
                                                            ' Both lines are set to the balance's magnitude on
                                                            ' the side each already uses, so the -300 example
                                                            ' leaves 300 on each line.
                                                            For o = 0 To .Rows.Count - 1
                                                                If IsDBNumberNull(.Rows(o).Cells("Fin_COA_Code").Tag) > 0 Then
                                                                    If IsDBNumberNull(.Rows(o).Cells("Debit").Value) > 0 Then
                                                                        .Rows(o).Cells("Debit").Value = FormatNumber(Math.Abs(dblMIB), False)
                                                                    Else
                                                                        .Rows(o).Cells("Credit").Value = FormatNumber(Math.Abs(dblMIB), False)
                                                                    End If
                                                                End If
                                                            Next

                                                            numDebit.Text = 0
                                                            numCredit.Text = 0
                                                            For m = 0 To .RowCount - 1
                                                                numDebit.Text = CDbl(numDebit.Text) + CDbl(.Rows(m).Cells("Debit").Value)
                                                                numCredit.Text = CDbl(numCredit.Text) + CDbl(.Rows(m).Cells("Credit").Value)
                                                            Next
                                                            numDebit.Text = FormatNumber(numDebit.Text, False)
                                                            numCredit.Text = FormatNumber(numCredit.Text, False)
                                                        End If
                                                    End If

                                                ElseIf wType = "Batch" Then
                                                    ' Same capping as the wizard credit path, applied
                                                    ' without a prompt when chkrestrict is ticked.
                                                    If chkrestrict.Checked = True Then
                                                        For k = 0 To .Rows.Count - 1
                                                            If IsDBNumberNull(.Rows(k).Cells("Fin_COA_Code").Tag) > 0 Then
                                                                If IsDBNumberNull(.Rows(k).Cells("Debit").Value) > 0 Then
                                                                    .Rows(k).Cells("Debit").Value = FormatNumber(Math.Abs(dblMIB), False)
                                                                Else
                                                                    .Rows(k).Cells("Credit").Value = FormatNumber(Math.Abs(dblMIB), False)
                                                                End If
                                                            End If
                                                        Next

                                                        numDebit.Text = 0
                                                        numCredit.Text = 0
                                                        For n = 0 To .RowCount - 1
                                                            numDebit.Text = CDbl(numDebit.Text) + CDbl(.Rows(n).Cells("Debit").Value)
                                                            numCredit.Text = CDbl(numCredit.Text) + CDbl(.Rows(n).Cells("Credit").Value)
                                                        Next
                                                        numDebit.Text = FormatNumber(numDebit.Text, False)
                                                        numCredit.Text = FormatNumber(numCredit.Text, False)

                                                    Else
                                                        'To Show All
                                                    End If
                                                End If

                                            End If
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next

                        End If
                    End With

                End If
            End If

            ' Disposing releases the controls created for the helper call. This only runs when no
            ' exception was raised earlier in the method.
            CurrenctProp.Dispose()
            PrevProp.Dispose()
            CurrentNatureEx.Dispose()
            CarrieriedForwardEx.Dispose()
            CurroptLiyEx.Dispose()
            dbapnpt1Ex.Dispose()
            dbapnpt2Ex.Dispose()
            PercentageEx.Dispose()
        Catch ex As Exception
            gf_RetrieveRecord = True
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the entity lookup for the chosen mode. With chkIsGroup ticked, only IsGroup
    ''' entities of type '2' with history rows are listed; otherwise every type '2' entity with
    ''' history is listed. Description stays the returned column in both cases, and any error is
    ''' swallowed without a message.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef chkIsGroup As System.Windows.Forms.CheckBox, ByRef cboEntity As FMerge_LookUp) As Boolean
        Try

            'Populate cboEntity
            With cboEntity
                .ConnectionString = clsConnection.strConnection

                If chkIsGroup.Checked = True Then
                    .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, " & _
                                "M_Entity_Main.Description " & _
                                "FROM M_Entity_Main WITH (NOLOCK) " & _
                                "INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                                "     M_Entity_Details.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                "     INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                                "     Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code "

                    .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND " & _
                                    "IsGroup = 'True' AND " & _
                                    "EntityTypeCode = '2' "

                    .OrderBy = "ORDER BY M_Entity_Main.Description"

                Else

                    .SetQuerry = _
                            "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, " & _
                            "M_Entity_Main.Description " & _
                            "FROM M_Entity_Main WITH (NOLOCK) " & _
                            "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                            "     Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code "


                    .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' " & _
                                   "AND EntityTypeCode = '2' "

                    .OrderBy = "ORDER BY M_Entity_Main.Description"

                End If
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''This function return all parent in a current period
    Public Function gf_RetrieveRecord(ByRef cboEntity As FMerge_LookUp, _
                                      ByRef cboPeriod As FMerge_LookUp) As String

        Dim cmdParent As SqlClient.SqlParameter
        Dim cmdEntity As SqlClient.SqlParameter
        Dim cmdGroupCode As SqlClient.SqlParameter
        Dim cmdToPeriod As SqlClient.SqlParameter
        Dim cmdNested As SqlClient.SqlParameter
        Dim cmdRtnValue As SqlClient.SqlParameter


        Dim strStoredProcedure As String

        Try

            ' Returns the list the procedure writes to @RtnValue when it is not empty, and "0"
            ' otherwise, including after an error. Callers pasting the result into an IN (...)
            ' clause therefore always get a non-empty list.
            gf_RetrieveRecord = "0"

            ' Finproc_Trx_Entity_Hierachy_Extended is called with the group, the selected entity,
            ' the period as the upper limit and @Nested set to 1, while @FinParent is given no
            ' value.
            strStoredProcedure = "Finproc_Trx_Entity_Hierachy_Extended"

            cmdGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            cmdParent = New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            cmdEntity = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            cmdToPeriod = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            cmdNested = New SqlClient.SqlParameter("@Nested", SqlDbType.Bit)
            ' The output parameter is sized to 200 characters, which bounds how much of the
            ' returned entity list comes back.
            cmdRtnValue = New SqlClient.SqlParameter("@RtnValue", SqlDbType.NVarChar, 200)

            cmdGroupCode.Value = gCompanyCode
            cmdParent.Value = Nothing
            cmdEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")

            cmdToPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            cmdNested.Value = 1
            cmdRtnValue.Direction = ParameterDirection.Output
            cmdRtnValue.Value = ""

            'Storing Parentchid in strEntity
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, cmdGroupCode, cmdParent, cmdEntity, cmdToPeriod, cmdNested, cmdRtnValue)

            If IsDBStrNull(cmdRtnValue.Value) <> "" Then
                gf_RetrieveRecord = cmdRtnValue.Value
            End If

        Catch ex As Exception
            gf_RetrieveRecord = "0"
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the current group has any row in M_Entity_Formula. A zero count returns
    ''' False, as does any error. A positive count, or a result set without a row, leaves True.
    ''' </summary>
    Public Function gf_validateWizard() As Boolean
        Dim dsTemp As DataSet
        Dim strSQLStmt As String
        Try
            gf_validateWizard = True
            strSQLStmt = "SELECT COUNT(*) FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
            dsTemp = gf_ExecuteDataset(strSQLStmt)


            With dsTemp

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0).Item(0) = 0 Then
                                gf_validateWizard = False
                                Exit Function
                            End If
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gf_validateWizard = False
        End Try
    End Function

    ''' <summary>
    ''' Finds the first journal of the current group that has the selected group as SubGroupCode, a
    ''' date matching dtpDate to the day and a matching aggregate code. It then sums forex debit
    ''' minus forex credit of that journal on the given balance-sheet account. The entity is matched
    ''' through AggregateEntityCode when chkIsGroup is clear and through AggregateGroupCode when it
    ''' is ticked. Returns 0 when no journal matches, and also on any error.
    ''' </summary>
    Private Function pf_RetreiveExistingMIAmt(ByRef cboGroup As FMerge_LookUp, ByRef chkIsGroup As System.Windows.Forms.CheckBox, ByRef cboEntity As FMerge_LookUp, ByRef dtpDate As FMergeControl.FMerge_DatePicker, ByRef sAggregateCode As String, ByRef sFinCOACodeMI_BS As String) As Double
        Dim dsP As DataSet
        Dim strSQLStmt As String
        Dim strFin_JournalCOde As String
        Dim sAggregateCode1 As String
        Try
            strSQLStmt = ""
            strFin_JournalCOde = ""

            'Reteriving Exisitning MI share Forex Amount
            dsP = New Data.DataSet
            pf_RetreiveExistingMIAmt = 0
            sAggregateCode1 = sAggregateCode
            ' Single quotes in the aggregate code are doubled so the code sits inside its SQL
            ' string literal as typed; A'1 becomes A''1.
            sAggregateCode1 = sAggregateCode1.Replace("'", "''")
            ' Both branches compare dates through CONVERT style 106 on both sides, which drops the
            ' time of day. The picker value is written with invariant-culture month names, so the
            ' text does not depend on the client's regional settings.
            Select Case chkIsGroup.Checked
                Case False
                    strSQLStmt = "SELECT Fin_JournalCode " & _
                                  "FROM Trx_Journal_Main WITH (NOLOCK) " & _
                                  "WHERE GroupCode='" & gCompanyCode & "' AND " & _
                                  "SubGroupCode = '" & cboGroup.Text("Fin_Entity_Main_Code") & "' AND " & _
                                  "           CONVERT(CHAR(25), JournalDate, 106)=  " & _
                                  "        CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtpDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                                  "           AggregateEntityCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND AggregateCode = '" & sAggregateCode1 & "'"
                Case Else
                    strSQLStmt = "SELECT Fin_JournalCode " & _
                      "FROM Trx_Journal_Main WITH (NOLOCK) " & _
                      "WHERE GroupCode='" & gCompanyCode & "' AND " & _
                      "SubGroupCode = '" & cboGroup.Text("Fin_Entity_Main_Code") & "' AND " & _
                      "           CONVERT(CHAR(25), JournalDate, 106)=  " & _
                      "        CONVERT(CHAR(25), CONVERT(DATETIME, '" & dtpDate.Value.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'), 106) AND " & _
                      "           AggregateGroupCode = '" & cboEntity.Text("Fin_Entity_Main_Code") & "' AND AggregateCode = '" & sAggregateCode1 & "'"
            End Select
            dsP = gf_ExecuteDataset(strSQLStmt)
            With dsP
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first returned journal code is used, and no ORDER BY
                            ' decides which one that is.
                            strFin_JournalCOde = .Rows(0).Item("Fin_JournalCode")
                        End If
                    End With
                End If
            End With

            If Not strFin_JournalCOde = "" Then
                ' A journal with a forex credit of 150 and no debit on the account yields -150.
                ' The outer ISNULL returns 0 when the journal has no line on that account.
                strSQLStmt = "SELECT ISNULL(SUM(ISNULL(Forex_Debit,0) - ISNULL(Forex_Credit,0)),0) AS Amt FROM Trx_Journal_Details WITH (NOLOCK) WHERE Fin_JournalCode = '" & strFin_JournalCOde & "' AND Fin_COA_Code = '" & sFinCOACodeMI_BS & "'"
                dsP = gf_ExecuteDataset(strSQLStmt)

                With dsP
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                pf_RetreiveExistingMIAmt = .Rows(0).Item("Amt")
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            pf_RetreiveExistingMIAmt = 0
        End Try
    End Function
#End Region

#Region "Batch UI"
    ''' <summary>
    ''' Fills dgvDetails with every entity and investing-company pair that
    ''' Finproc_M_Entity_FormulaBasedInsert returns for batch type 1 and period 0. It then reshapes
    ''' the columns into the fixed layout that gf_DatagridLookupColumnMIShareResult, gf_Validate and
    ''' gf_SaveRecord address by index and by name. It also points cboBatch at the batch names saved
    ''' for this screen's W_Type. There is no Try block, so a failed procedure call raises to the
    ''' caller.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp) As Boolean
        Dim strStoredProc As String
        Dim cmdGroupCode As SqlClient.SqlParameter
        Dim cmdBatchType As SqlClient.SqlParameter
        Dim cmdFinPeriodCode As SqlClient.SqlParameter
        Dim ds As DataSet

        strStoredProc = "Finproc_M_Entity_FormulaBasedInsert"

        cmdGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        cmdBatchType = New SqlClient.SqlParameter("@BatchType", SqlDbType.Int)
        cmdFinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

        cmdGroupCode.Value = gCompanyCode
        cmdBatchType.Value = 1
        cmdFinPeriodCode.Value = 0

        ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProc, cmdGroupCode, cmdBatchType, cmdFinPeriodCode)

        With dgvDetails
            ' Clearing the columns before binding drops any layout from an earlier call, so the
            ' grid can be rebuilt repeatedly, as the batch gf_RetrieveRecord does.
            .Columns.Clear()
            .DataSource = ds.Tables(0)
            .Refresh()
            .Columns("EntityCode").Visible = False
            .Columns("InvestingCode").Visible = False
            ' The bound columns at positions 1 and 3 are replaced by lookup columns whose tags
            ' name the key field each lookup returns. The loop below copies in the names and codes
            ' the bound columns carried.
            .Columns.RemoveAt(1)
            .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(1).HeaderText = "Entity"
            .Columns(1).Tag = "Fin_Group_Entity_Code"
            ' Widths scale with header length: "Entity" is 6 characters times 30, giving 180.
            .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
            .Columns(1).Name = "Entity"
            .Columns(1).ReadOnly = True
            .Columns.RemoveAt(3)
            .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(3).HeaderText = "Investing Company"
            .Columns(3).Tag = "Fin_Entity_Main_Code"
            .Columns(3).Width = Len(.Columns(3).HeaderText) * 30
            .Columns(3).Name = "InvestingCompany"
            .Columns(3).ReadOnly = True

            ' Positions 4 to 11 are inserted in order, and later code relies on these exact
            ' indexes. They are 1 entity, 3 investing company, 4 IsGroup, 5 percentage, 6 and 7
            ' the two accounts, 8 remark, 9 progress, 10 status and 11 Select.
            .Columns.Insert(4, New DataGridViewCheckBoxColumn)
            .Columns(4).HeaderText = "Is Group?"
            .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
            .Columns(4).Name = "IsGroup"
            .Columns(4).ReadOnly = False

            .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(5).HeaderText = "% of Shareholding"
            .Columns(5).Tag = "Fin_Percentage_Code"
            .Columns(5).Width = Len(.Columns(5).HeaderText) * 16
            .Columns(5).Name = "Percentage"

            .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(6).HeaderText = "Noncontrolling Interest (SOFP)"
            .Columns(6).Tag = "Fin_COA_Code"
            .Columns(6).Width = Len(.Columns(6).HeaderText) * 10
            .Columns(6).Name = "MIBS"


            .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(7).HeaderText = "Noncontrolling Interest (P/L)"
            .Columns(7).Tag = "Fin_COA_Code"
            .Columns(7).Width = Len(.Columns(7).HeaderText) * 8
            .Columns(7).Name = "MIPL"

            .Columns.Insert(8, New DataGridViewTextBoxColumn)
            .Columns(8).HeaderText = "Remark"
            .Columns(8).Name = "Remark"
            .Columns(8).Width = Len(.Columns(8).HeaderText) * 20

            .Columns.Insert(9, New FMerge_DataGridViewEntry.ProgressColumn)
            .Columns(9).HeaderText = "Progress"
            .Columns(9).Name = "Progress"
            .Columns(9).Width = Len(.Columns(9).HeaderText) * 16
            .Columns(9).ReadOnly = True

            .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(10).HeaderText = "Status"
            .Columns(10).Name = "Status"
            .Columns(10).Width = Len(.Columns(10).HeaderText) * 16
            .Columns(10).ReadOnly = True


            .Columns.Insert(11, New DataGridViewCheckBoxColumn)
            .Columns(11).HeaderText = "Select"
            .Columns(11).Width = Len(.Columns(11).HeaderText) * 10
            .Columns(11).Name = "Select"
            .Columns(11).ReadOnly = False


            ' The procedure's first four columns are read as entity code, entity name, investing
            ' code and investing name, with the codes going into the cell tags. IsGroup starts
            ' unticked on every row.
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                .Rows(i).Cells(1).Value = ds.Tables(0).Rows(i).Item(1)
                .Rows(i).Cells(1).Tag = ds.Tables(0).Rows(i).Item(0)
                .Rows(i).Cells(3).Value = ds.Tables(0).Rows(i).Item(3)
                .Rows(i).Cells(3).Tag = ds.Tables(0).Rows(i).Item(2)
                .Rows(i).Cells(4).Value = False

            Next
            .RowHeadersVisible = False


            .ClearSelection()
        End With

        With cboBatch
            .ConnectionString = clsConnection.strConnection
            ' The batch list shows each saved batch name once. It is limited to this group and to
            ' the same W_Type string the batch gf_RetrieveRecord uses.
            .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_MIExchangeReserve_ShareofProfit_Default WITH (NOLOCK) "
            .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND W_Type='W_BatchMinorityInterestShareofProfit' "

            .ReturnValue = "Description"
        End With

    End Function

    ''' <summary>
    ''' Prepares the lookup for a clicked grid cell according to the column layout from
    ''' gf_dgvInitialize, or clears values that depend on it. Each lookup receives a query, a filter
    ''' and the field to display through AddLookupData, keyed by the column's tag. Any error is
    ''' swallowed silently.
    ''' </summary>
    Public Sub gf_DatagridLookupColumnMIShareResult(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef iClickRow As Integer)

        Dim strSQLDescription As String
        Dim strSQLCriteria As String
        Dim strAssemblyName As String
        Dim strAddFormName As String
        Dim strTempCriteria As String

        Try
            strTempCriteria = ""


            Select Case iClickColumn
                Case 1
                    'Consolidation Entity
                    If dgDetailEntry.Rows(iClickRow).Cells(4).Value = True Then
                        ' Column 1 depends on the row's IsGroup tick. Ticked lists only IsGroup
                        ' entities of type '2' with history; unticked lists every type '2' entity
                        ' with history. Both queries alias the key as Fin_Group_Entity_Code to
                        ' match the column tag.
                        strSQLCriteria = " SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code as Fin_Group_Entity_Code, " & _
                                            " M_Entity_Main.Description " & _
                                         " FROM M_Entity_Main WITH (NOLOCK)" & _
                                         " INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                                         " M_Entity_Details.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code " & _
                                         " INNER JOIN Trx_Entity_History ON " & _
                                         " Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code "
                        strTempCriteria = "WHERE Group_Code='" & gCompanyCode & "' AND IsGroup = 'True' AND EntityTypeCode = '2'"
                    Else
                        strSQLCriteria = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code as Fin_Group_Entity_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code "
                        strTempCriteria = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode = '2'"
                    End If

                    strSQLDescription = "Description"

                    Call dgDetailEntry.AddLookupData( _
                        CStr(dgDetailEntry.Columns(iClickColumn).Tag), clsConnection.strConnection, strSQLCriteria, strTempCriteria, strSQLDescription, "", "", "", True)


                ' The investing-company list holds the IsGroup entities of the current group, the
                ' same set as the group lookup on the single-entity screen.
                Case 3
                    'Investing Entity
                    strSQLCriteria = "SELECT M_Entity_Main.Fin_Entity_Main_Code, " & _
                                            "M_Entity_Details.Description " & _
                                     "FROM M_Entity_Main WITH (NOLOCK) " & _
                                     "INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                                     "ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "

                    strTempCriteria = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                    strSQLDescription = "Description"

                    Call dgDetailEntry.AddLookupData( _
                        CStr(dgDetailEntry.Columns(iClickColumn).Tag), clsConnection.strConnection, strSQLCriteria, strTempCriteria, strSQLDescription, "", "", "", True)

                ' Toggling IsGroup clears the chosen entity and its tag, because the entity list
                ' offered in column 1 depends on that tick.
                Case 4
                    'Remove Child
                    dgDetailEntry.Rows(iClickRow).Cells("Entity").Value = ""
                    dgDetailEntry.Rows(iClickRow).Cells("Entity").Tag = ""
                Case 5
                    'Percentage
                    If dgDetailEntry.Item(1, iClickRow).Tag <> 0 Then
                        ' The offered percentage is derived from ImmediateHolding. A positive
                        ' holding h gives (1 - h/100) x 100, so 60 gives 40, while zero or a
                        ' negative value is offered unchanged.
                        strSQLCriteria = "SELECT Fin_Entity_Main_Code as Fin_Percentage_Code,CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 ELSE ISNULL(ImmediateHolding, 0) END AS Percentage FROM M_Entity_Main WITH (NOLOCK) "
                        strTempCriteria = "WHERE Group_Code = '" & gCompanyCode & "' AND " & _
                            "      Fin_Entity_Main_Code = '" & dgDetailEntry.Item(1, iClickRow).Tag & "' "
                        strSQLDescription = "Percentage"
                    Else
                        ' With no entity picked, the filter asks for entity code 0 instead of the
                        ' row's entity.
                        strSQLCriteria = "SELECT Fin_Entity_Main_Code as Fin_Percentage_Code,CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100 ELSE ISNULL(ImmediateHolding, 0) END AS Percentage FROM M_Entity_Main WITH (NOLOCK) "
                        strTempCriteria = "WHERE Group_Code = '" & gCompanyCode & "' AND " & _
                            "Fin_Entity_Main_Code = 0"
                        strSQLDescription = "Percentage"
                    End If

                    Call dgDetailEntry.AddLookupData( _
                        CStr(dgDetailEntry.Columns(iClickColumn).Tag), clsConnection.strConnection, strSQLCriteria, strTempCriteria, strSQLDescription, "", "", "", False)

                ' The balance-sheet account column uses level-one code '59' with the same
                ' four-level join as the single-screen lookup. assemblyName and AddFormName are
                ' passed on unchanged.
                Case 6
                    'Minority interest, BS
                    strSQLCriteria = "SELECT Fin_COA_Code, COA_Code  AS Account , M_COA_LevelFour.Description " & _
                                        "FROM M_COA_LevelFour " & _
                                        "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                        "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                        "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                                        "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                    strTempCriteria = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '59'"
                    strSQLDescription = "Description"
                    strAssemblyName = "ObreRix"
                    strAddFormName = "M_COA_LevelFour"

                    Call dgDetailEntry.AddLookupData( _
                        CStr(dgDetailEntry.Columns(iClickColumn).Tag), clsConnection.strConnection, strSQLCriteria, strTempCriteria, strSQLDescription, "", strAssemblyName, strAddFormName, True)

                ' The P/L account column reads ListCOA rather than the level tables, filtered on
                ' level-one code '97' like the single-screen P/L lookup.
                Case 7
                    'Minority interest, PL
                    strSQLCriteria = "SELECT Fin_COA_Code, COA_Code AS Account, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                    strTempCriteria = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '97'"
                    strSQLDescription = "Description"
                    strAssemblyName = "ObreRix"
                    strAddFormName = "M_COA_LevelFour"

                    Call dgDetailEntry.AddLookupData( _
                        CStr(dgDetailEntry.Columns(iClickColumn).Tag), clsConnection.strConnection, strSQLCriteria, strTempCriteria, strSQLDescription, "", strAssemblyName, strAddFormName, True)

                ' Clicking Select clears any error text earlier validation left on that cell.
                Case 11
                    dgDetailEntry.Rows(iClickRow).Cells(iClickColumn).ErrorText = ""

            End Select

        Catch ex As Exception

        End Try

    End Sub

    Public Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef strBatchName As String, ByRef chkrestrict As Windows.Forms.CheckBox, ByRef txtAggregate As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Dim cmdGroupCode As SqlClient.SqlParameter
        Dim cmdEntityCode As SqlClient.SqlParameter
        Dim cmdInvestingCo As SqlClient.SqlParameter
        Dim cmdPercentage As SqlClient.SqlParameter
        Dim cmdFin_COA_Code_BS As SqlClient.SqlParameter
        Dim cmdFin_COA_Code_PL As SqlClient.SqlParameter
        Dim cmdBatchName As SqlClient.SqlParameter
        Dim cmdIsGroup As SqlClient.SqlParameter
        Dim cmdIsRestrict As SqlClient.SqlParameter
        Dim cmdWtype As SqlClient.SqlParameter
        Dim cmdTempCol1 As SqlClient.SqlParameter
        Dim cmdTempCol2 As SqlClient.SqlParameter
        Dim cmdTempCol3 As SqlClient.SqlParameter
        Dim cmdTempCol4 As SqlClient.SqlParameter
        Dim cmdTempCol5 As SqlClient.SqlParameter
        Dim cmdTempCol6 As SqlClient.SqlParameter
        Dim strSQLStmt As String
        Dim i As Integer
        Dim iSelectCount As Integer
        Dim objAudit As clsWMIForeignExchangeReserve
        Try

            'inserting value into the @parameter to avoid sql injection vulnerability
            cmdGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            cmdEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            cmdInvestingCo = New SqlClient.SqlParameter("@InvestingCo", SqlDbType.Int)
            cmdPercentage = New SqlClient.SqlParameter("@Percentage", SqlDbType.Decimal)
            cmdFin_COA_Code_BS = New SqlClient.SqlParameter("@Fin_COA_Code_BS", SqlDbType.Int)
            cmdFin_COA_Code_PL = New SqlClient.SqlParameter("@Fin_COA_Code_PL", SqlDbType.Int)
            cmdBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            cmdIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            cmdIsRestrict = New SqlClient.SqlParameter("@IsRestrict", SqlDbType.Bit)
            cmdWtype = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            cmdTempCol1 = New SqlClient.SqlParameter("@TempCol1", SqlDbType.NVarChar, 255)
            cmdTempCol2 = New SqlClient.SqlParameter("@TempCol2", SqlDbType.NVarChar, 255)
            cmdTempCol3 = New SqlClient.SqlParameter("@TempCol3", SqlDbType.NVarChar, 255)
            cmdTempCol4 = New SqlClient.SqlParameter("@TempCol4", SqlDbType.NVarChar, 255)
            cmdTempCol5 = New SqlClient.SqlParameter("@TempCol5", SqlDbType.NVarChar, 255)
            cmdTempCol6 = New SqlClient.SqlParameter("@TempCol6", SqlDbType.NVarChar, 255)


            'setting the Stored procedures
            strSQLStmt = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultDelete"

            ' The transaction starts before the audit check, so each early exit rolls back first,
            ' as both audit failures do.
            gf_BeginTrans()
            cmdGroupCode.Value = gCompanyCode
            cmdBatchName.Value = strBatchName
            cmdWtype.Value = sFormName
            objAudit = New clsWMIForeignExchangeReserve
            If objAudit.gf_RetrieveDeleteRecord(strBatchName, sFormName) = 1 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' The delete procedure runs even when no row ends up ticked, and in that case nothing
            ' is inserted afterwards.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLStmt, cmdGroupCode, cmdBatchName, cmdWtype)
            cmdIsRestrict.Value = chkrestrict.Checked
            cmdTempCol1.Value = txtAggregate.Text
            cmdTempCol3.Value = Nothing
            cmdTempCol4.Value = Nothing
            cmdTempCol5.Value = Nothing
            cmdTempCol6.Value = Nothing

            ' The loop stops at the first ticked row, so iSelectCount is only 0 or 1 and serves as
            ' a yes/no flag.
            iSelectCount = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            iSelectCount = iSelectCount + 1
                            Exit For
                        End If

                    Next
                End If
            End With

            If Not iSelectCount = 0 Then

                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                strSQLStmt = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultInsert"
                If dgvDetail.Rows.Count > 0 Then
                    ' The same parameter objects are reused for every row. Only the per-row values
                    ' are reassigned before each call, while the group, batch name, form type,
                    ' restriction flag and aggregate code stay as set above.
                    For intRow As Integer = 0 To dgvDetail.Rows.Count - 1
                        'all the required checking,required field were being filled up inside
                        If dgvDetail.Rows(intRow).Cells("Select").Value = True Then


                            ' The entity, investing company and both accounts are sent as the keys
                            ' held in their cell tags. The percentage is sent as the cell value
                            ' and IsGroup as its tick state.
                            cmdEntityCode.Value = dgvDetail.Rows(intRow).Cells("Entity").Tag
                            cmdInvestingCo.Value = dgvDetail.Rows(intRow).Cells("InvestingCompany").Tag
                            cmdPercentage.Value = dgvDetail.Rows(intRow).Cells("Percentage").Value
                            cmdFin_COA_Code_BS.Value = dgvDetail.Rows(intRow).Cells("MIBS").Tag
                            cmdFin_COA_Code_PL.Value = dgvDetail.Rows(intRow).Cells("MIPL").Tag
                            cmdIsGroup.Value = dgvDetail.Rows(intRow).Cells("IsGroup").Value
                            cmdTempCol2.Value = IsDBStrNull(dgvDetail.Rows(intRow).Cells("Remark").Value)
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLStmt, cmdGroupCode, cmdEntityCode, cmdInvestingCo, cmdPercentage, cmdFin_COA_Code_BS, cmdFin_COA_Code_PL, _
                                     cmdBatchName, cmdIsGroup, cmdIsRestrict, cmdWtype, cmdTempCol1, cmdTempCol2, cmdTempCol3, cmdTempCol4, cmdTempCol5, cmdTempCol6)

                        End If
                    Next
                End If
            End If
            ' The commit comes only after every delete and insert has succeeded. An exception goes
            ' to the catch, which rolls back all of them.
            gf_CommitTrans()
            gf_SaveRecord = True


        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the saved batch named in cboBatch for W_Type 'W_BatchMinorityInterestShareofProfit'.
    ''' With bIsValidatedData set, it only reports whether the batch has rows. Otherwise it rebuilds
    ''' the grid through gf_dgvInitialize, clears the select-all and show-all boxes and sets
    ''' bBatchValidate. It then copies each saved row onto the grid row with the same entity and
    ''' investing company, ticks it, and hides every row left unticked. A batch without rows returns
    ''' early and leaves the grid as it was.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                      ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef chkrestrict As Windows.Forms.CheckBox, ByRef txtAggregate As FMerge_TextBox, _
                                      ByRef ChkAll As Windows.Forms.CheckBox, _
                                      Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As Windows.Forms.CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim cmdGroupCode As SqlClient.SqlParameter
        Dim cmdBatchName As SqlClient.SqlParameter
        Dim cmdBatchType As SqlClient.SqlParameter
        Dim strStoredProcedure As String
        Dim rows() As DataRow
        Dim ds As DataSet
        Dim dTable As DataTable
        Try

            'initialize
            cmdGroupCode = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            cmdBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            cmdBatchType = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            strStoredProcedure = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultSelect"

            cmdGroupCode.Value = gCompanyCode
            cmdBatchName.Value = cboBatch.Text
            cmdBatchType.Value = "W_BatchMinorityInterestShareofProfit"
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, cmdGroupCode, cmdBatchName, cmdBatchType)

            ' In checking mode the grid is never touched; the result only says whether the
            ' procedure returned any row.
            If bIsValidatedData = True Then
                If ds.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveRecord = True
                Else
                    gf_RetrieveRecord = False
                End If
                Exit Function
            Else
                If ds.Tables(0).Rows.Count > 0 Then
                    dTable = ds.Tables(0)
                    ' Rebuilding discards any edits on the grid, so the saved values are applied
                    ' to fresh rows listing every available pair.
                    gf_dgvInitialize(dgvDetail, cboBatch)
                    If Not chkShowAll Is Nothing Then
                        chkShowAll.Checked = False
                    End If
                    ChkAll.Checked = False
                    bBatchValidate = True
                Else
                    Exit Function
                End If
            End If

            If dgvDetail.Rows.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then

                    For intRow As Integer = 0 To dgvDetail.Rows.Count - 1
                        ' Matches on both codes taken from the cell tags. A grid row with entity
                        ' tag 12 and investing tag 7 looks up EntityCode=12 AND InvestingCo=7, and
                        ' only the first saved match is used.
                        rows = dTable.Select("EntityCode=" & dgvDetail.Rows(intRow).Cells("Entity").Tag & " AND " & "InvestingCo=" & dgvDetail.Rows(intRow).Cells("InvestingCompany").Tag & "")
                        If rows.Length > 0 Then
                            dgvDetail.Rows(intRow).Cells("IsGroup").Value = rows(0).Item("IsGroup")
                            dgvDetail.Rows(intRow).Cells("Percentage").Value = rows(0).Item("Percentage").ToString
                            dgvDetail.Rows(intRow).Cells("MIBS").Value = rows(0).Item("MIBS").ToString
                            dgvDetail.Rows(intRow).Cells("MIBS").Tag = rows(0).Item("Fin_COA_Code_BS").ToString
                            dgvDetail.Rows(intRow).Cells("MIPL").Value = rows(0).Item("MIPL").ToString
                            dgvDetail.Rows(intRow).Cells("MIPL").Tag = rows(0).Item("Fin_COA_Code_PL").ToString
                            dgvDetail.Rows(intRow).Cells("Remark").Value = IsDBStrNull(rows(0).Item("TempCol2").ToString)
                            dgvDetail.Rows(intRow).Cells("Select").Value = True


                            ' A NULL IsRestrict counts as unticked. Restriction, batch name and
                            ' aggregate code apply to the whole batch, so each matched row writes
                            ' them again and the last match's values remain.
                            If rows(0).Item("IsRestrict") Is System.DBNull.Value Then
                                chkrestrict.Checked = False
                            Else
                                chkrestrict.Checked = rows(0).Item("IsRestrict")
                            End If

                            cboBatch.Text = IsDBStrNull(rows(0).Item("BatchName").ToString)
                            txtAggregate.Text = IsDBStrNull(rows(0).Item("TempCol1").ToString)

                        End If
                    Next

                End If
            End If

            If ds.Tables(0).Rows.Count > 0 Then
                'While handling the W_Batch,Aggregate doesn't hold same value and it is tricky to handle the dataset
                'of W_Batch alone.Thus,we need consolidation entity to filter the value.
                'decision was made to add consolidation entity into the query so that we can filter 
                'other data easily..


                'showing the data into the datagridview
                For height As Integer = 0 To dgvDetail.RowCount - 1
                    ' Only ticked rows stay visible, so a grid of five pairs showing a two-row
                    ' batch hides three.
                    If dgvDetail.Rows(height).Cells("Select").Value = False Then
                        dgvDetail.Rows(height).Visible = False
                    Else
                        dgvDetail.Rows(height).Visible = True
                    End If
                Next

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function
    ''' <summary>
    ''' Checks the batch grid before saving or processing. Type "Save" requires a non-blank batch
    ''' name of at most 255 characters; "Process" requires at least one M_Entity_Formula row and an
    ''' aggregate code. In both cases at least one row must be ticked, and each ticked row needs an
    ''' entity, an investing company, a valid percentage and both accounts. A ticked IsGroup needs a
    ''' sub-group entity, and no entity and investing-company pair may repeat. Header problems
    ''' return at once, while row problems mark every offending cell before False is returned.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef txtAggregateCode As FMerge_TextBox, Optional ByVal Type As String = "Save") As Boolean
        Dim intSelect As Integer
        Dim dtEntity As System.Data.DataTable
        Dim entityCodeColumn As DataColumn
        Dim investingCodeColumn As DataColumn
        Dim bResult As Boolean
        Dim x As Integer
        Dim dsSet As DataSet
        Dim strStmt As String
        Dim strEntityCode As String
        Dim intNumRow As Integer
        Dim intRowChecking As Integer
        Dim i As Integer

        Try
            'initialise
            ErrorProvider.Clear()
            gf_Validate = True

            If Type = "Save" Then

                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' The length check uses the untrimmed text, while the blank check above uses the
                ' trimmed text.
                If cboBatch.Text.Length > 255 Then
                    'batch name must not exceed 255
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Process mode repeats the check made by gf_validateWizard and reports the problem
            ' through gf_ErrorHandler instead of the error provider.
            If Type = "Process" Then
                'Checking the Entity Formula 
                strStmt = "SELECT COUNT(*) FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
                dsSet = gf_ExecuteDataset(strStmt)

                With dsSet
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                If .Rows(0).Item(0) = 0 Then
                                    gclsError.gf_ErrorHandler("InvalidEntityFormula", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                    gf_Validate = False
                                    Exit Function
                                End If
                            End If
                        End With
                    End If
                End With

                ' ** Validation for txtAggregateCode
                If (txtAggregateCode.Text = "") Then
                    ' Only an empty string fails here; an aggregate code made of spaces passes.
                    ErrorProvider.SetError(txtAggregateCode, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            intSelect = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    ' As in gf_SaveRecord, the search stops at the first ticked row, so intSelect
                    ' is 0 or 1.
                    For i = 0 To .Rows.Count - 1
                        If CBool(.Rows(i).Cells("Select").Value) = True Then
                            intSelect = intSelect + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intSelect = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False

                Exit Function
            Else

                'Initialize the datatable and column name
                dtEntity = New System.Data.DataTable
                ' dtEntity collects the integer key pair of each ticked row so that the duplicate
                ' check can count pairs with DataTable.Compute.
                entityCodeColumn = dtEntity.Columns.Add("Entity", GetType(System.Int32))
                investingCodeColumn = dtEntity.Columns.Add("InvestingCompany", GetType(System.Int32))

                'if record do exist in the grid,validate the record
                'check either it meet the correct and require format
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For x = 0 To .Rows.Count - 1
                            .Rows(x).Cells("Entity").ErrorText = ""
                            .Rows(x).Cells("Percentage").ErrorText = ""

                            If CBool(.Rows(x).Cells("Select").Value) = True Then
                                ' The code for the sub-group check comes from the hidden bound
                                ' EntityCode column, not from the lookup tag of the Entity cell.
                                strEntityCode = CStr(.Rows(x).Cells("EntityCode").Value)
                                If .Rows(x).Cells("Entity").Value = "" Then
                                    .Rows(x).Cells("Entity").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                                    gf_Validate = False
                                Else
                                    .Rows(x).Cells("Entity").ErrorText = ""
                                End If

                                If .Rows(x).Cells("InvestingCompany").Value = "" Then
                                    .Rows(x).Cells("InvestingCompany").ErrorText = clsError.resourcesError.GetString("InvalidcboInvest")
                                    gf_Validate = False
                                Else
                                    .Rows(x).Cells("InvestingCompany").ErrorText = ""
                                End If


                                ' A ticked IsGroup requires an entity that gf_EntityIsSubGroup
                                ' accepts; otherwise the error is shown on the entity cell.
                                If .Rows(x).Cells("IsGroup").Value = True Then
                                    bResult = False
                                    bResult = gf_EntityIsSubGroup(strEntityCode)
                                    If bResult = False Then
                                        .Rows(x).Cells("Entity").ErrorText = clsError.resourcesError.GetString("NotSubGrpEntityType")
                                        gf_Validate = False
                                    End If
                                End If

                                If IsDBStrNull(.Rows(x).Cells("Percentage").Value) = "" Then
                                    .Rows(x).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("GW_Percentage")
                                    gf_Validate = False
                                Else
                                    If IsNumeric(.Rows(x).Cells("Percentage").Value) = False Then
                                        .Rows(x).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("MustNumeric")
                                        gf_Validate = False
                                    Else
                                        ' Accepted percentages lie from -100 to 100, excluding 0.
                                        ' So 40 and -20 pass, while 0 and 150 fail.
                                        If .Rows(x).Cells("Percentage").Value < -100 Then
                                            .Rows(x).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                            gf_Validate = False
                                        End If
                                        If .Rows(x).Cells("Percentage").Value > 100 Then
                                            .Rows(x).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                            gf_Validate = False
                                        End If
                                        If .Rows(x).Cells("Percentage").Value = 0 Then
                                            .Rows(x).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                            gf_Validate = False
                                        End If
                                    End If
                                End If
                                If .Rows(x).Cells("MIBS").Value = "" Then
                                    .Rows(x).Cells("MIBS").ErrorText = clsError.resourcesError.GetString("GW_MI")
                                    gf_Validate = False
                                Else
                                    .Rows(x).Cells("MIBS").ErrorText = ""

                                End If
                                If .Rows(x).Cells("MIPL").Value = "" Then
                                    .Rows(x).Cells("MIPL").ErrorText = clsError.resourcesError.GetString("GW_MI")
                                    gf_Validate = False
                                Else
                                    .Rows(x).Cells("MIPL").ErrorText = ""

                                End If
                                ' The pair is added even when the row failed other checks, so
                                ' duplicates are still reported alongside those errors.
                                dtEntity.Rows.Add(New Object() {IsDBNumberNull(.Rows(x).Cells("Entity").Tag), IsDBNumberNull(.Rows(x).Cells("InvestingCompany").Tag)})
                            End If
                        Next

                    End If
                End With

                ''Check for duplication of the entity and investing CO in Datatable, dtEntity
                If dtEntity.Rows.Count > 0 Then
                    For intNumRow = 0 To dtEntity.Rows.Count - 1
                        'compute the number of records which has this same entity and investing CO

                        intRowChecking = CInt(dtEntity.Compute("COUNT(Entity)", _
                                          "Entity='" & dtEntity.Rows(intNumRow).Item(0) & "' " & _
                                          "AND InvestingCompany='" & dtEntity.Rows(intNumRow).Item(1) & "' "))

                        ' Compute counts the rows holding the same pair. Two ticked rows with
                        ' entity 12 and investing company 7 give a count of 2, which shows a
                        ' message and stops validation.
                        If intRowChecking > 1 Then
                            gclsError.gf_ErrorHandler("DuplicateEntityInvCo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            gf_Validate = False
                            Exit Function
                        End If

                    Next
                End If
                gf_Validate = gf_Validate
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try
    End Function

    ' Check for Subgroup
    Public Function gf_EntityIsSubGroup(ByRef sEntityCode As String) As Boolean
        Dim strSQL As String
        Dim dsEntity As DataSet

        Try
            gf_EntityIsSubGroup = False
            dsEntity = New DataSet

            ' Returns True when the code belongs to an IsGroup entity of type '2' with at least
            ' one history row. The filter uses clsData.GroupId rather than gCompanyCode, and no
            ' match or any error gives False.
            strSQL = "SELECT DISTINCT A.Fin_Entity_Main_Code, A.Description" & _
                        " FROM M_Entity_Main A WITH (NOLOCK)" & _
                        " INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                        "     B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code " & _
                        "     INNER JOIN Trx_Entity_History C WITH (NOLOCK)" & _
                        " ON C.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code" & _
                        " WHERE Group_Code='" & clsData.GroupId & "' AND IsGroup = 'True' AND EntityTypeCode = '2'" & _
                        " AND       A.Fin_Entity_Main_Code = '" & sEntityCode & "'"
            dsEntity = gf_ExecuteDataset(strSQL)

            With dsEntity
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_EntityIsSubGroup = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_EntityIsSubGroup = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any row holds something entered: a percentage, either account, a
    ''' remark, or a ticked IsGroup or Select. An empty grid or an error gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        Try
            gf_ValidateCopy = False
            With dgvDetails

                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If ((IsDBStrNull(.Rows(i).Cells("Percentage").Value) <> "") Or (IsDBStrNull(.Rows(i).Cells("MIBS").Value) <> "") Or (IsDBStrNull(.Rows(i).Cells("MIPL").Value) <> "") Or (IsDBStrNull(.Rows(i).Cells("Remark").Value) <> "")) _
                            Or .Rows(i).Cells("IsGroup").Value = True Or .Rows(i).Cells("Select").Value = True Then
                            gf_ValidateCopy = True
                            Exit For
                        End If

                    Next
                End If
            End With
        Catch ex As Exception
            gf_ValidateCopy = False
        End Try

    End Function
#End Region
End Class
