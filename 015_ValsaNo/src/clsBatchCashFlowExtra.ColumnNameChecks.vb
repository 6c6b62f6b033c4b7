' Builds empty DataTable layouts for cash flow movement, transfer and manual adjustment rows at
' group and entity level, and checks the header captions of imported Excel worksheets against
' fixed texts, renaming matching columns to short internal names. gf_IntializeForm creates eight
' tables and hands the movement (period and YTD) and manual layouts to two helpers, defining the
' transfer columns itself. Each validation function reads only the first table of the dataset and
' compares lowercased captions position by position. It keeps going after a mismatch, so every
' matching column is still renamed while the result turns False. Entity worksheets carry two extra
' rate columns that group worksheets lack.
Imports System.Data.SqlClient
Imports RalviRel.clsTools
Imports Merger_ImportFileStructure.clsImportFilesStructure
Imports FMerge.My
Partial Public Class clsBatchCashFlowExtra
    Inherits FMergeBusiness.clsData

#Region "For Excel Preview Data Table"
    ''' <summary>
    ''' All eight ByRef arguments are replaced with new tables, so whatever the caller passed in is
    ''' dropped and the caller gets fresh tables with columns but no rows. Group tables hold codes
    ''' and an amount, and entity tables add rate and local amount columns.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef dtblMvGroup As DataTable, ByRef dtblMvEntity As DataTable, _
                                        ByRef dtblTrfGroup As DataTable, ByRef dtblTrfEntity As DataTable, _
                                        ByRef dtblMvGroupYTD As DataTable, ByRef dtblMvEntityYTD As DataTable, _
                                        ByRef dtblManualGroup As DataTable, ByRef dtblManualEntity As DataTable) As Boolean

        Try
            ' Each table must exist before the helpers run, because they only call Columns.Add on
            ' the table they receive.
            dtblMvGroup = New DataTable
            dtblMvEntity = New DataTable
            dtblTrfGroup = New DataTable
            dtblTrfEntity = New DataTable
            dtblMvGroupYTD = New DataTable
            dtblMvEntityYTD = New DataTable
            dtblManualGroup = New DataTable
            dtblManualEntity = New DataTable

            'Cashflow Movement
            '------------------------------------------------------
            gf_IntializeMovDtbl(dtblMvGroup, dtblMvEntity)

            'Cashflow Transfer
            '---------------------------------------------
            With dtblTrfGroup
                ' Transfer rows pair a debit and a credit account code with one amount instead of
                ' the four-level category codes used for movements.
                .Columns.Add("DrFin_COA_Code", GetType(System.String))
                .Columns.Add("CrFin_COA_Code", GetType(System.String))
                .Columns.Add("Amount", GetType(System.Double))
            End With

            With dtblTrfEntity
                .Columns.Add("DrFin_COA_Code", GetType(System.String))
                .Columns.Add("CrFin_COA_Code", GetType(System.String))
                .Columns.Add("Amount", GetType(System.Double))
                ' Rate and EquityRate are numeric here, while ManualRate, LocalAmt and
                ' ManualEquityRate are typed as strings.
                .Columns.Add("Rate", GetType(System.Double))
                .Columns.Add("ManualRate", GetType(System.String))
                .Columns.Add("LocalAmt", GetType(System.String))
                .Columns.Add("EquityRate", GetType(System.Double))
                .Columns.Add("ManualEquityRate", GetType(System.String))

            End With

            'YTD
            gf_IntializeMovDtbl(dtblMvGroupYTD, dtblMvEntityYTD)

            'Cashflow Manual
            '---------------------------------
            gf_IntializeManualDtbl(dtblManualGroup)

            ' The group and entity manual tables get the same layout, unlike movement and
            ' transfer, where the entity side has rate columns.
            gf_IntializeManualDtbl(dtblManualEntity)


        Catch ex As Exception
            ' An exception during column setup goes to the shared error handler, and tables
            ' already assigned above stay with the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Adds the four code levels plus Amount to both tables, and five more rate and local amount
    ''' columns to the entity table. Column names must be unique within a DataTable, so running this
    ''' twice on the same table throws, and the Catch passes that to the error handler.
    ''' </summary>
    Private Function gf_IntializeMovDtbl(ByRef dtblMvGrp As DataTable, ByRef dtblMvEn As DataTable) As Boolean
        Try
            With dtblMvGrp
                .Columns.Add("Fin_MainCategoryCode", GetType(System.String))
                .Columns.Add("Fin_SubCategoryCode", GetType(System.String))
                .Columns.Add("Fin_HeaderCode", GetType(System.String))
                .Columns.Add("Fin_TransactionHeaderCode", GetType(System.String))
                .Columns.Add("Amount", GetType(System.Double))
            End With

            With dtblMvEn
                .Columns.Add("Fin_MainCategoryCode", GetType(System.String))
                .Columns.Add("Fin_SubCategoryCode", GetType(System.String))
                .Columns.Add("Fin_HeaderCode", GetType(System.String))
                .Columns.Add("Fin_TransactionHeaderCode", GetType(System.String))
                .Columns.Add("Amount", GetType(System.Double))
                .Columns.Add("Rate", GetType(System.Double))
                .Columns.Add("ManualRate", GetType(System.String))
                .Columns.Add("LocalAmt", GetType(System.String))
                .Columns.Add("EquityRate", GetType(System.Double))
                .Columns.Add("ManualEquityRate", GetType(System.String))
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' The manual layout keeps only the main and sub category codes, with no header levels,
    ''' followed by a numeric Amount and two posting flags around a string local amount.
    ''' </summary>
    Private Function gf_IntializeManualDtbl(ByRef dtblManual As DataTable) As Boolean
        Try
            With dtblManual
                .Columns.Add("Fin_MainCategoryCode", GetType(System.String))
                .Columns.Add("Fin_SubCategoryCode", GetType(System.String))
                .Columns.Add("Amount", GetType(System.Double))
                .Columns.Add("EffectPostingOne", GetType(System.String))
                .Columns.Add("LocalAmt", GetType(System.String))
                .Columns.Add("EffectPostingTwo", GetType(System.String))
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Columns 0 to 8 must carry fixed captions, and entity sheets must also match at columns 9 and
    ''' 10; any columns after those are not looked at.
    ''' </summary>
    Private Function gf_ValidateExcelCFMvColumnName(ByRef lExcelDataset As System.Data.DataSet, ByRef blnIsEntityWs As Boolean) As Boolean
        Try
            ' The result starts as True and is only ever lowered, so one wrong caption fails the
            ' whole sheet while the remaining checks still run.
            gf_ValidateExcelCFMvColumnName = True
            With lExcelDataset
                ' A dataset with no tables has nothing to check, so the result stays True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Caption returns the column name when no separate caption was set. After
                        ' ToLower the match is exact, so an extra space or changed punctuation
                        ' fails it.
                        If (.Columns(0).Caption.ToString.ToLower <> "cf main category code") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            ' A column is renamed only on a match, and a mismatched column keeps
                            ' its old name, so code using the new names depends on the result
                            ' being True.
                            .Columns(0).ColumnName = "MainCategoryCode"
                        End If

                        If (.Columns(1).Caption.ToString.ToLower <> "cf main category description") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            .Columns(1).ColumnName = "MainCategory"
                        End If

                        If (.Columns(2).Caption.ToString.ToLower <> "cf sub category code") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            .Columns(2).ColumnName = "SubCategoryCode"
                        End If

                        If (.Columns(3).Caption.ToString.ToLower <> "cf sub category description") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            .Columns(3).ColumnName = "SubCategory"
                        End If

                        If (.Columns(4).Caption.ToString.ToLower <> "cf header code") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            .Columns(4).ColumnName = "CFHeaderCode"
                        End If

                        If (.Columns(5).Caption.ToString.ToLower <> "cf header description") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            .Columns(5).ColumnName = "CFHeader"
                        End If

                        If (.Columns(6).Caption.ToString.ToLower <> "cf transaction description code") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            .Columns(6).ColumnName = "TransactionHeaderCode"
                        End If

                        If (.Columns(7).Caption.ToString.ToLower <> "cf transaction description") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            .Columns(7).ColumnName = "TransactionHeader"
                        End If

                        If (.Columns(8).Caption.ToString.ToLower <> "cash inflow/(outflow) (no decimal)") Then
                            gf_ValidateExcelCFMvColumnName = False
                        Else
                            ' Example: the header "Cash Inflow/(Outflow) (No Decimal)" lowercases
                            ' to the expected text and is renamed Amount, but "Cash inflow (no
                            ' decimal)" does not match and the function returns False.
                            .Columns(8).ColumnName = "Amount"
                        End If

                        ' Group sheets stop at column 8, and entity sheets need two more rate
                        ' columns.
                        If blnIsEntityWs = True Then
                            ' On a sheet with too few columns, indexing a missing position throws,
                            ' and the Catch below turns that into a False result.
                            If (.Columns(9).Caption.ToString.ToLower <> "exchange rate (default exchange rate if blank, max 13 decimal)") Then
                                gf_ValidateExcelCFMvColumnName = False
                            Else
                                .Columns(9).ColumnName = "Rate"
                            End If

                            If (.Columns(10).Caption.ToString.ToLower <> "equity rate (default equity rate if blank, max 13 decimal)") Then
                                gf_ValidateExcelCFMvColumnName = False
                            Else
                                .Columns(10).ColumnName = "EquityRate"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, including a missing column index, only sets False and is not passed
            ' to the shared error handler, unlike in the initialization functions.
            gf_ValidateExcelCFMvColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Transfer sheets need five fixed captions (debit code and description, credit code and
    ''' description, amount), and entity sheets also need Rate and EquityRate at positions 5 and 6.
    ''' The same check-all, rename-on-match pattern is used.
    ''' </summary>
    Private Function gf_ValidateExcelTrfColumnName(ByRef lExcelDataset As System.Data.DataSet, ByRef blnIsEntityWs As Boolean) As Boolean
        Try
            gf_ValidateExcelTrfColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If (.Columns(0).Caption.ToString.ToLower <> "debit account code") Then
                            gf_ValidateExcelTrfColumnName = False
                        Else
                            ' The names set here, such as DrAcctCode, differ from the
                            ' DrFin_COA_Code style names in the transfer tables built in
                            ' gf_IntializeForm, so the two layouts do not share column names.
                            .Columns(0).ColumnName = "DrAcctCode"
                        End If

                        If (.Columns(1).Caption.ToString.ToLower <> "debit account description") Then
                            gf_ValidateExcelTrfColumnName = False
                        Else
                            .Columns(1).ColumnName = "DrAcctDesc"
                        End If

                        If (.Columns(2).Caption.ToString.ToLower <> "credit account code") Then
                            gf_ValidateExcelTrfColumnName = False
                        Else
                            .Columns(2).ColumnName = "CrAcctCode"
                        End If

                        If (.Columns(3).Caption.ToString.ToLower <> "credit account description") Then
                            gf_ValidateExcelTrfColumnName = False
                        Else
                            .Columns(3).ColumnName = "CrAcctDesc"
                        End If

                        If (.Columns(4).Caption.ToString.ToLower <> "amount (positive figure, no decimal)") Then
                            gf_ValidateExcelTrfColumnName = False
                        Else
                            .Columns(4).ColumnName = "Amount"
                        End If

                        ' Entity transfer sheets use the same rate caption texts as movement
                        ' sheets, only at positions 5 and 6 instead of 9 and 10.
                        If blnIsEntityWs = True Then
                            If (.Columns(5).Caption.ToString.ToLower <> "exchange rate (default exchange rate if blank, max 13 decimal)") Then
                                gf_ValidateExcelTrfColumnName = False
                            Else
                                .Columns(5).ColumnName = "Rate"
                            End If

                            If (.Columns(6).Caption.ToString.ToLower <> "equity rate (default equity rate if blank, max 13 decimal)") Then
                                gf_ValidateExcelTrfColumnName = False
                            Else
                                .Columns(6).ColumnName = "EquityRate"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' As with the movement check, an exception such as a missing column yields False with
            ' no error report.
            gf_ValidateExcelTrfColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Manual adjustment sheets must have eight fixed captions at positions 0 to 7, and each
    ''' matching column gets the internal name used below.
    ''' </summary>
    Private Function gf_ValidateExcelManualColumnName(ByRef lExcelDataset As System.Data.DataSet, ByRef blnIsEntityWs As Boolean) As Boolean
        Try
            gf_ValidateExcelManualColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If (.Columns(0).Caption.ToString.ToLower <> "cf main category code") Then
                            gf_ValidateExcelManualColumnName = False
                        Else
                            .Columns(0).ColumnName = "MainCategoryCode"
                        End If

                        If (.Columns(1).Caption.ToString.ToLower <> "cf main category description") Then
                            gf_ValidateExcelManualColumnName = False
                        Else
                            .Columns(1).ColumnName = "MainCategory"
                        End If

                        If (.Columns(2).Caption.ToString.ToLower <> "cf sub category code") Then
                            gf_ValidateExcelManualColumnName = False
                        Else
                            .Columns(2).ColumnName = "SubCategoryCode"
                        End If

                        If (.Columns(3).Caption.ToString.ToLower <> "cf sub category description") Then
                            gf_ValidateExcelManualColumnName = False
                        Else
                            .Columns(3).ColumnName = "SubCategory"
                        End If

                        ' The amount caption here is "adj amount", not the movement or transfer
                        ' wording, so a movement sheet passed to this check fails at this column.
                        If (.Columns(4).Caption.ToString.ToLower <> "adj amount") Then
                            gf_ValidateExcelManualColumnName = False
                        Else
                            .Columns(4).ColumnName = "Amount"
                        End If

                        ' The caption includes single quotes and parentheses, and these must
                        ' appear exactly, because the test is plain string equality after
                        ' lowercasing.
                        If (.Columns(5).Caption.ToString.ToLower <> "forex effect posting one (y is 'yes', blank is 'no')") Then
                            gf_ValidateExcelManualColumnName = False
                        Else
                            .Columns(5).ColumnName = "EffectPostingOne"
                        End If

                        If (.Columns(6).Caption.ToString.ToLower <> "local adj amount") Then
                            gf_ValidateExcelManualColumnName = False
                        Else
                            ' The column is renamed LocalAmount here, while the manual DataTable
                            ' built above names its column LocalAmt.
                            .Columns(6).ColumnName = "LocalAmount"
                        End If

                        If (.Columns(7).Caption.ToString.ToLower <> "forex effect posting two (y is 'yes', blank is 'no')") Then
                            gf_ValidateExcelManualColumnName = False
                        Else
                            .Columns(7).ColumnName = "EffectPostingTwo"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, including fewer than eight columns, makes the manual check return
            ' False.
            gf_ValidateExcelManualColumnName = False
        End Try
    End Function
#End Region

End Class
