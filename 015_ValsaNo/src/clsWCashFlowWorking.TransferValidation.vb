' Validates the rows of a transfer grid for a cash-flow working form and computes totals shown
' beside it. gf_TransferValidateRecord runs its checks as stages: required fields, a shared common
' check, rates, account sub-categories, then duplicates. Each stage marks every failing cell
' before deciding, and if any cell failed it sets one grid-level message, returns False and skips
' the later stages. The entity column is named "SubGroup" at group level and "Entity" otherwise,
' and validation and gs_Compute_Net both use that name. gf_ValidatedCOALevelDrCrWithinSubCat and
' gs_Compute_Net look up an account's sub-category through pf_RetrieveSubCategoryCode and compare
' it with the code selected in the sub-category lookup.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsProcedure
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports RalviRel.clsTools
Imports MelbeTor
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class clsWCashFlowWorking
    Inherits clsData

#Region "Data Access Section"

    ''' <summary>
    ''' Validate the details entered in the Top layer Grid
    ''' </summary>
    ''' <param name="ErrorProvider">System.Windows.Forms.ErrorProvider</param>
    ''' <param name="bIsGroupLevel">Group or Entity</param>
    ''' <param name="dgTop">DrateTix.FMerge_DataGridViewEntry</param>
    ''' <param name="cboGroup">DrateTix.FMerge_LookUp</param>
    ''' <param name="cboPeriod">DrateTix.FMerge_LookUp</param>
    ''' <returns>True if the data is valid</returns>
    ''' <remarks></remarks>
    Public Function gf_TransferValidateRecord(ByRef ErrorProvider As ErrorProvider,
                                       ByRef bIsGroupLevel As Boolean,
                                       ByRef dgTop As DrateTix.FMerge_DataGridViewEntry,
                                       ByRef cboGroup As DrateTix.FMerge_LookUp,
                                       ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                       ByRef cboSubCategory As DrateTix.FMerge_LookUp,
                                       ByRef blnCheckEquityRate As Boolean) As Boolean

        ' Becomes True once any checked row has a non-blank entity, account code or account
        ' description. It is passed to gf_ValidatedCommon and is not read anywhere else here.
        Dim bFirstLoop As Boolean
        Dim i As Integer
        Dim k As Integer
        Dim dtTBAllAccount As DataTable '' Chart of Account DataSet in order to validate Account Code 
        Dim dtTBAllAccSub As DataTable '' Sub Category DataSet in order to validate Account Code
        Dim iErrorCount As Integer
        Dim sValueCode As String
        Dim sEntityCode As String
        Dim sDrFinCOACode As String
        Dim sCrFinCOACode As String
        Dim bIsFoundDR As Boolean
        Dim bIsFoundCR As Boolean
        Dim sDrFinSubCatDesc As String
        Dim sCrFinSubCatDesc As String
        Try
            ' Starts as True, so only a failing stage or an exception can turn the result False.
            gf_TransferValidateRecord = True
            ' Removes the grid-level message left by an earlier run before any new one can be set.
            ErrorProvider.Clear()
            sEntityCode = ""
            iErrorCount = 0
            k = 0
            bFirstLoop = False

            ' Every later stage reads the entity cell through this column name, so the grid needs
            ' a "SubGroup" column at group level and an "Entity" column otherwise.
            If bIsGroupLevel Then
                sEntityCode = "SubGroup"
            Else
                sEntityCode = "Entity"
            End If

            ''Clear the error text of the Top layer Grid
            With dgTop
                ' The clearing covers every row, including the last one, which the checks below
                ' skip. Rate and EquityRate are cleared only when those columns are checked.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells(sEntityCode).ErrorText = ""  'Entity            
                        .Rows(i).Cells("DrAccCode").ErrorText = ""  'Dr Account Code
                        .Rows(i).Cells("DrAccDesc").ErrorText = ""  'Dr Account Description
                        .Rows(i).Cells("CrAccCode").ErrorText = ""  'Cr Account Code
                        .Rows(i).Cells("CrAccDesc").ErrorText = ""  'Cr Account Description
                        .Rows(i).Cells("Amount").ErrorText = ""     'Amount
                        If Not bIsGroupLevel Then
                            .Rows(i).Cells("Rate").ErrorText = ""   'Rate
                            If blnCheckEquityRate Then
                                .Rows(i).Cells("EquityRate").ErrorText = "" 'Rate
                            End If
                        End If
                    Next
                End If
            End With

            With dgTop
                If .Rows.Count > 0 Then
                    ' Needs at least two rows because the loop stops at Count - 2, so the last
                    ' grid row is never validated. With Count = 3, only rows 0 and 1 are checked.
                    If (.Rows.Count - 1) <> 0 Then
                        For i = 0 To .Rows.Count - 2
                            'Entity cannot be blank and must be valid
                            If IsDBStrNull(.Rows(i).Cells(sEntityCode).Tag) = "" Then
                                ' Both branches use the same resource key, so group and entity
                                ' grids show the same message.
                                sValueCode = ""
                                If bIsGroupLevel Then
                                    sValueCode = "InvalidcboEntity" 'Not Valid Group Code
                                Else

                                    sValueCode = "InvalidcboEntity" 'Not Valid Entity Code
                                End If
                                .Rows(i).Cells(sEntityCode).ErrorText = resourcesError.GetString(sValueCode)
                                iErrorCount += 1
                            Else
                                bFirstLoop = True
                            End If

                            'Dr Account Code cannot be blank and must be Valid
                            If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) = "" Then
                                .Rows(i).Cells("DrAccCode").ErrorText = resourcesError.GetString("TrxJournalAccCode")
                                iErrorCount += 1
                            Else
                                bFirstLoop = True
                            End If

                            'Dr Account description cannot be blank
                            If IsDBStrNull(.Rows(i).Cells("DrAccDesc").Tag) = "" Then
                                .Rows(i).Cells("DrAccDesc").ErrorText = resourcesError.GetString("NoAccDesc")
                                iErrorCount += 1
                            Else
                                bFirstLoop = True
                            End If

                            'Cr Account Code cannot be blank and must be Valid
                            If IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) = "" Then
                                .Rows(i).Cells("CrAccCode").ErrorText = resourcesError.GetString("TrxJournalAccCode")
                                iErrorCount += 1
                            Else
                                bFirstLoop = True
                            End If

                            'Cr Account description cannot be blank
                            If IsDBStrNull(.Rows(i).Cells("CrAccDesc").Tag) = "" Then
                                .Rows(i).Cells("CrAccDesc").ErrorText = resourcesError.GetString("NoAccDesc")
                                iErrorCount += 1
                            Else
                                bFirstLoop = True
                            End If

                            'Amount cannot be negative
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) < 0 Then
                                .Rows(i).Cells("Amount").ErrorText = resourcesError.GetString("PositiveAmtOnly")
                                iErrorCount += 1
                            End If
                        Next
                    End If
                End If
            End With

            ' Errors are gathered across all rows before this gate, so the user sees every failing
            ' cell at once. No later stage runs while any of them remain.
            If iErrorCount > 0 Then
                ErrorProvider.SetError(dgTop, resourcesError.GetString("SolveErr"))
                gf_TransferValidateRecord = False
                Exit Function
            End If

            ' gf_ValidatedCommon gets the entity column name and the bFirstLoop flag. When it
            ' returns False, this method ends without setting a grid message of its own.
            If Not gf_ValidatedCommon(ErrorProvider, bIsGroupLevel, cboGroup, bFirstLoop, dgTop, cboPeriod, sEntityCode) Then
                gf_TransferValidateRecord = False
                Exit Function
            End If


            ''******************************************
            ''Validate exchange rate can not be zero or null
            ''******************************************
            iErrorCount = 0
            ' Both tables are filled by one call and reused for every row, so no lookup is done
            ' per row. They are loaded even at group level, although at that level the rate block
            ' uses neither.
            dtTBAllAccount = New DataTable
            dtTBAllAccSub = New DataTable 'Dataset for Sub Category

            'To get Chart of Account's dataset
            pclsTrxCashFlowExtraEntry.gf_RetrieveRecords(dtTBAllAccount, dtTBAllAccSub)

            ' Rates are checked only at entity level. At group level the Rate and EquityRate cells
            ' are never read.
            If Not (bIsGroupLevel) Then
                With dgTop
                    If .Rows.Count > 0 Then
                        If (.Rows.Count - 1) <> 0 Then
                            For i = 0 To .Rows.Count - 2

                                ' The zero test and the negative test cannot both match. A rate of
                                ' exactly 0 gets ErrExchangeRate and a rate of -1.5 gets
                                ' PositiveAmtOnly.
                                If IsDBNumberNull(.Rows(i).Cells("Rate").Value) = 0 Then
                                    .Rows(i).Cells("Rate").ErrorText = resourcesError.GetString("ErrExchangeRate")
                                    iErrorCount += 1
                                End If

                                If IsDBNumberNull(.Rows(i).Cells("Rate").Value) < 0 Then
                                    .Rows(i).Cells("Rate").ErrorText = resourcesError.GetString("PositiveAmtOnly")
                                    iErrorCount += 1
                                End If


                                If blnCheckEquityRate Then
                                    ' The helper sets these flags by reference, so they must be
                                    ' reset for each row. Otherwise a row found earlier would
                                    ' wrongly force an equity-rate check on the rows after it.
                                    bIsFoundCR = False : bIsFoundDR = False
                                    pclsTrxCashFlowExtraEntry.gs_ValidatedCOALevelSubCatEquity(.Rows(i).Cells("DrAccCode").Tag, .Rows(i).Cells("CrAccCode").Tag, bIsFoundCR, bIsFoundDR, dtTBAllAccSub)
                                    ' EquityRate is required only when the helper finds either the
                                    ' Dr or the Cr code in the sub-category table.
                                    If bIsFoundCR Or bIsFoundDR Then
                                        If IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) = 0 Then
                                            .Rows(i).Cells("EquityRate").ErrorText = resourcesError.GetString("ErrExchangeRate")
                                            iErrorCount += 1
                                        End If

                                        If IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) < 0 Then
                                            .Rows(i).Cells("EquityRate").ErrorText = resourcesError.GetString("PositiveAmtOnly")
                                            iErrorCount += 1
                                        End If
                                    End If
                                End If
                            Next

                        End If
                    End If
                End With
            End If

            If iErrorCount > 0 Then
                ErrorProvider.SetError(dgTop, resourcesError.GetString("SolveErr"))
                gf_TransferValidateRecord = False
                Exit Function
            End If

            ''******************************************
            ''Validate Account Code must be valid.     ***
            ''******************************************
            iErrorCount = 0
            With dgTop
                If .Rows.Count > 0 Then
                    ' No two-row guard is needed here. With a single row the range 0 to -1 is
                    ' empty and the loop does not run.
                    For i = 0 To .Rows.Count - 2
                        ' Both codes must be present. A row missing either one skips both
                        ' sub-category checks.
                        If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" And IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) <> "" Then

                            sDrFinCOACode = .Rows(i).Cells("DrAccCode").Tag
                            sCrFinCOACode = .Rows(i).Cells("CrAccCode").Tag

                            ' The helper checks the Dr/Cr pair against the chart-of-accounts
                            ' table. On failure, the same message is put on both description
                            ' cells.
                            If Not pclsTrxCashFlowExtraEntry.gf_ValidatedCOALevelSubCat(sDrFinCOACode, sCrFinCOACode, dtTBAllAccount) Then
                                sDrFinSubCatDesc = resourcesError.GetString("DrCodeCrCodeSubCatSame")
                                'Same Sub category for Dr & Cr account code
                                .Rows(i).Cells("DrAccDesc").ErrorText = sDrFinSubCatDesc
                                .Rows(i).Cells("CrAccDesc").ErrorText = sDrFinSubCatDesc
                                iErrorCount += 1
                            End If

                            'Dr and Cr Account cannot be in the same subcategory selected
                            If Not gf_ValidatedCOALevelDrCrWithinSubCat(sDrFinCOACode, sCrFinCOACode, cboSubCategory) Then
                                sCrFinSubCatDesc = resourcesError.GetString("DrCrCodeSubCatEqualSubCat")
                                .Rows(i).Cells("DrAccDesc").ErrorText = sCrFinSubCatDesc
                                .Rows(i).Cells("CrAccDesc").ErrorText = sCrFinSubCatDesc
                                iErrorCount += 1
                            End If

                        End If
                    Next
                End If
            End With

            If iErrorCount > 0 Then
                ErrorProvider.SetError(dgTop, resourcesError.GetString("SolveErr"))
                gf_TransferValidateRecord = False
                Exit Function
            End If


            ''**************************************************
            ''validate duplicate records (whether it is group) ***
            ''**************************************************

            iErrorCount = 0
            With dgTop
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 2
                        ' The last validated row has no later row to compare with, so it is
                        ' skipped as the outer row.
                        If i <> (.Rows.Count - 2) Then
                            k = 0
                            ' j walks backward from the last validated row down to i + 1, so each
                            ' pair of rows is compared once. With Count = 4, i = 0 compares rows 2
                            ' and 1, and i = 1 compares row 2.
                            For j As Integer = .Rows.Count - 2 To i + 1 Step -1
                                ' A match needs the same entity Tag, Dr and Cr code Tags and
                                ' amount. VB's And evaluates all four comparisons.
                                If IsDBStrNull(.Rows(i).Cells(sEntityCode).Tag) = IsDBStrNull(.Rows(j).Cells(sEntityCode).Tag) And _
                                    IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) = IsDBStrNull(.Rows(j).Cells("DrAccCode").Tag) And _
                                    IsDBStrNull(.Rows(i).Cells("CrAccCode").Tag) = IsDBStrNull(.Rows(j).Cells("CrAccCode").Tag) And _
                                    IsDBNumberNull(.Rows(i).Cells("Amount").Value) = IsDBNumberNull(.Rows(j).Cells("Amount").Value) Then

                                    ' At group level these four fields alone make a duplicate.
                                    If bIsGroupLevel Then
                                        k = k + 1
                                        .Rows(j).Cells(sEntityCode).ErrorText = resourcesError.GetString("DuplicateRecord")
                                    End If

                                    ' At entity level the Rate must also match, and the EquityRate
                                    ' too when equity rates are checked. Rows that differ only in
                                    ' rate are therefore allowed.
                                    If Not bIsGroupLevel Then
                                        If Not blnCheckEquityRate Then
                                            If IsDBNumberNull(.Rows(i).Cells("Rate").Value) = IsDBNumberNull(.Rows(j).Cells("Rate").Value) Then
                                                k = k + 1
                                                .Rows(j).Cells(sEntityCode).ErrorText = resourcesError.GetString("DuplicateRecord")
                                            End If
                                        Else
                                            If IsDBNumberNull(.Rows(i).Cells("Rate").Value) = IsDBNumberNull(.Rows(j).Cells("Rate").Value) And _
                                                IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) = IsDBNumberNull(.Rows(j).Cells("EquityRate").Value) Then
                                                k = k + 1
                                                .Rows(j).Cells(sEntityCode).ErrorText = resourcesError.GetString("DuplicateRecord")
                                            End If
                                        End If
                                    End If

                                End If
                            Next

                            ' k counts the later copies of row i, but row i adds only 1 to the
                            ' error count however many copies there are. If rows 0, 2 and 3 are
                            ' identical, i = 0 finds k = 2 and i = 2 finds k = 1, so the count is
                            ' 2 and all three rows are marked.
                            If k > 0 Then
                                iErrorCount += 1
                                .Rows(i).Cells(sEntityCode).ErrorText = resourcesError.GetString("DuplicateRecord")
                            End If
                        End If
                    Next
                End If
            End With

            If iErrorCount > 0 Then
                ErrorProvider.SetError(dgTop, resourcesError.GetString("SolveErr"))
                gf_TransferValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception fails validation and is reported through the shared handler instead of
            ' being rethrown.
            gf_TransferValidateRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' To Validate COA Level Child accounts selected must be under the COA Level selection
    ''' </summary>
    ''' <param name="sDrFin_COA_Code">Dr Account Code</param>
    ''' <param name="sCrFin_COA_Code">Cr Account Code</param>
    ''' <param name="cboSubCategory">Selected Sub Category</param>
    ''' <returns>True if the Child Accounts is under the COA Level selection</returns>
    ''' <remarks></remarks>
    Private Function gf_ValidatedCOALevelDrCrWithinSubCat(ByRef sDrFin_COA_Code As String, _
                                                        ByRef sCrFin_COA_Code As String, _
                                                        ByRef cboSubCategory As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim selectedSub As String '' to store selected sub category
        Dim drSub As String '' sub category for Dr Account Code
        Dim crSub As String '' sub category for Cr Account Code

        Try
            ' The result stays True unless both sides miss the selected sub-category or an
            ' exception occurs.
            gf_ValidatedCOALevelDrCrWithinSubCat = True

            selectedSub = "" : drSub = "" : crSub = ""

            ds = New DataSet()

            'to get the selected sub category code
            selectedSub = cboSubCategory.Text("Fin_SubCategoryCode")

            'retrieve Dr/Cr Account code original sub category
            drSub = pf_RetrieveSubCategoryCode(sDrFin_COA_Code)
            crSub = pf_RetrieveSubCategoryCode(sCrFin_COA_Code)


            ' The pair passes when at least one side belongs to the selected sub-category. If S1
            ' is selected, Dr in S1 with Cr in S2 passes, but Dr in S2 with Cr in S3 fails.
            If drSub <> selectedSub And crSub <> selectedSub Then
                gf_ValidatedCOALevelDrCrWithinSubCat = False
            End If

        Catch ex As Exception
            ' Any failure during the lookups counts as invalid. No handler is called, so the user
            ' sees only the validation message.
            gf_ValidatedCOALevelDrCrWithinSubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Compute the Amount
    ''' </summary>
    ''' <param name="dgvDetails">DrateTix.FMerge_DataGridViewEntry passing by reference</param>
    ''' <param name="sColumnname">Name of Column </param>
    ''' <param name="txtTotal">Textbox passing by reference</param>
    ''' <remarks></remarks>
    Public Sub gs_Compute_TxtTotal(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                   ByRef sColumnName As String, _
                                   ByRef txtTotal As DrateTix.FMerge_NumberBox)

        Try
            ' The total is reset first so that recomputing does not add onto the previous total.
            txtTotal.Text = 0
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' Every row is summed, including the last row, which validation skips.
                    For i As Integer = 0 To .Rows.Count - 1
                        ' VB converts the text to a number because the other operand is numeric,
                        ' so this adds and does not join strings. For example, "100" plus 250
                        ' gives 350.
                        txtTotal.Text = txtTotal.Text + IsDBNumberNull(.Rows(i).Cells(sColumnName).Value) 'Accumulate amount of each row in Amount column 
                    Next
                End If
            End With
            ' Formatting happens once, after the loop, so formatted text is never fed back into
            ' the running sum.
            txtTotal.Text = FormatNumber(txtTotal.Text, False) 'format total amount
        Catch ex As Exception
            ' A failure part-way leaves the box holding the partial sum, and the error goes to the
            ' shared handler.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Compute Net
    ''' </summary>
    ''' <param name="txtNumberBox">DrateTix.FMerge_NumberBox</param>
    ''' <param name="bIsGroup">Boolean</param>
    ''' <param name="dgDataGrid">DrateTix.FMerge_DataGridViewEntry</param>
    ''' <param name="cboSubCategory">DrateTix.FMerge_LookUp</param>
    ''' <param name="sAmountColumnName">String</param>
    ''' <remarks></remarks>
    Public Sub gs_Compute_Net(ByRef txtNumberBox As DrateTix.FMerge_NumberBox, _
                                       ByRef bIsGroup As Boolean, _
                                       ByRef dgDataGrid As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                       ByRef sAmountColumnName As String)
        Dim i As Integer
        Dim sValueCode As String
        Dim sSubCode As String
        Dim sAmount As Double

        Try
            ' The box is reset so the net is rebuilt from the grid on every call.
            txtNumberBox.Text = "0"

            ''validate selected entity and amount
            sValueCode = "" : sSubCode = "" : sAmount = 0
            ' The entity column is chosen the same way as in gf_TransferValidateRecord.
            If bIsGroup Then
                sValueCode = "SubGroup"
            Else
                sValueCode = "Entity"
            End If

            With dgDataGrid
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        'get the entity code in each row if not null
                        If (IsDBStrNull(.Rows(i).Cells(sValueCode).Tag) <> "") Then
                            ' The selected code is re-read on every row, but it is the same value
                            ' each time.
                            sSubCode = cboSubCategory.Text("Fin_SubCategoryCode")
                            sAmount = 0.0
                            sAmount = IsDBNumberNull(.Rows(i).Cells(sAmountColumnName).Value)
                            'in case the DR account is under the sub category selected
                            'amount --> negative
                            If IsDBStrNull(.Rows(i).Cells("DrAccCode").Tag) <> "" Then
                                ' Only the Dr side decides the sign. If S1 is selected, a 500 row
                                ' with its Dr account in S1 adds -500 and a 200 row with its Dr
                                ' account elsewhere adds 200, giving a net of -300.
                                If pf_RetrieveSubCategoryCode(.Rows(i).Cells("DrAccCode").Tag) = sSubCode Then
                                    sAmount = sAmount * -1
                                End If
                            End If

                            ' The running net is kept in the box's text and parsed back through
                            ' IsDBNumberNull on each row.
                            txtNumberBox.Text = IsDBNumberNull((txtNumberBox.Text)) + sAmount
                        End If
                    Next
                End If
            End With
            ' On an exception, the box keeps whatever partial net it held at that point and the
            ' error is reported through the shared handler.
            txtNumberBox.Text = FormatNumber(IsDBNumberNull((txtNumberBox.Text)), False)
        Catch ex As Exception
            ' Errors are reported through the shared handler.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region


End Class
