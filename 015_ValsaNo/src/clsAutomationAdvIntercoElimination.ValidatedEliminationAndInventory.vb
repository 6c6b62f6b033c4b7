' Validates the rows of an imported worksheet and copies the ones that pass into a table supplied
' by the caller. One function handles advanced intercompany elimination settings and the other
' handles inventory codes. Each function reads only the first table of the dataset and walks its
' rows in order. Each row goes through a chain of checks guarded by a flag, so the first failing
' check logs an error and skips the rest of that row. Errors go to the shared error log through
' ps_ImportAdvIntercoEliminationExcelValidation_Error with the worksheet name and a one-based row
' number, and a failed row never stops the loop, so every row is checked and valid rows are still
' added.
Imports FMergeControl
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Imports FMergeReport.frmReport_ViewerVer2

Imports RalviRel

Imports System.Data
Imports System.Data.DataRow
Imports System.Linq



Imports FMergeBusiness

Partial Public Class clsAutomationAdvIntercoElimination
    Inherits clsData

    ''' <summary>
    ''' Returns True only when every row of the first sheet passes. Rows that pass are appended to
    ''' tblTable with looked-up descriptions and Yes/No flags, and each failing row gets one entry
    ''' in tblErrorLog, for its first failed check only.
    ''' </summary>
    Private Function gf_ValidatedImportAdvIntercoEliminationExcel(ByRef lExcelDataset As System.Data.DataSet, _
                                                ByRef tblErrorLog As System.Data.DataTable, _
                                                ByRef sOrWorksheetName As String, _
                                                ByRef tblTable As System.Data.DataTable) As Boolean

        Dim iRow As Integer
        Dim bData As Boolean
        Dim sSubGroupCode As String
        Dim sGroupDescription As String
        Dim sAggregateGroupDescription As String
        Dim sEntityDescription As String
        Dim sThreshold As String
        Dim sSegmentDescription As String
        Dim tblRow As DataRow
        Dim sEntitySegment As String
        Dim sRevInterSegment As String
        Dim sRevenueReversal As String
        Dim sRevAutoReversal1 As String
        Dim sRevAutoReversal2 As String
        Dim sUnReversalExist As String
        Dim sUnAutoReversal1 As String
        Dim sUnAutoReversal2 As String
        Dim sAdjustmentVariable As String
        Dim sTaxRatCatCode As String


        '= True if Validated
        gf_ValidatedImportAdvIntercoEliminationExcel = True

        ' Any exception is caught below and turns the result into False; rows already appended to
        ' tblTable before the exception stay there.
        Try

            With lExcelDataset

                ' An empty dataset or a sheet with no rows leaves the result True and adds nothing
                ' to tblTable.
                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            For iRow = 0 To .Rows.Count - 1

                                ' Every per-row value is reset here so that a description or flag
                                ' from the previous row cannot be written into this row's output.
                                bData = True
                                sSubGroupCode = ""
                                sGroupDescription = ""
                                sAggregateGroupDescription = ""
                                sEntityDescription = ""
                                sSegmentDescription = ""
                                sEntitySegment = ""
                                sThreshold = ""
                                sTaxRatCatCode = ""
                                sRevInterSegment = ""
                                sRevenueReversal = ""
                                sRevAutoReversal1 = ""
                                sRevAutoReversal2 = ""
                                sUnReversalExist = ""
                                sUnAutoReversal1 = ""
                                sUnAutoReversal2 = ""
                                sAdjustmentVariable = ""


                                ' With Omission Group Code
                                '-------------------------------
                                If Not IsDBStrNull(.Rows(iRow)("SubGroup")) = "" Then
                                    ' The trimmed code is kept because the adjustment variable
                                    ' check further down needs it, together with the description
                                    ' that this lookup fills in.
                                    sSubGroupCode = Trim(.Rows(iRow)("SubGroup"))

                                    ' Check with exist of code at main table
                                    If Not pclsImportJournalTool.gf_ValidatedEntityData(sSubGroupCode, 1, sGroupDescription) Then
                                        ' The row number is iRow + 1, so the first data row is
                                        ' reported as row 1.
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(iRow + 1), _
                                            CStr(12), "group", _
                                            sOrWorksheetName, "")

                                        gf_ValidatedImportAdvIntercoEliminationExcel = False
                                        ' Clearing bData makes every following If bData block
                                        ' skip, so the later columns of this row are not checked
                                        ' and the row is not added.
                                        bData = False

                                    End If

                                End If

                                If bData Then

                                    ' A blank aggregate group code is allowed and leaves its
                                    ' description empty; only a non-blank code is looked up.
                                    If Not IsDBStrNull(.Rows(iRow)("AggregateGroupCode")) = "" Then

                                        If Not pclsImportJournalTool.gf_ValidatedEntityData(Trim(.Rows(iRow)("AggregateGroupCode")), 1, sAggregateGroupDescription) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", CStr(iRow + 1), _
                                               CStr(12), "Aggregate Code 1_Group", _
                                               sOrWorksheetName, "")


                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            bData = False

                                        End If

                                    End If

                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("AggregateEntityCode")) = "" Then

                                        ' This is the same lookup as the group checks, but with 2
                                        ' instead of 1 as the second argument, and the result goes
                                        ' into the entity description.
                                        If Not pclsImportJournalTool.gf_ValidatedEntityData(Trim(.Rows(iRow)("AggregateEntityCode")), 2, sEntityDescription) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "D", CStr(iRow + 1), _
                                               CStr(12), "Aggregate Code 1_Entity", _
                                               sOrWorksheetName, "")


                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            bData = False

                                        End If

                                    End If

                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("SegmentAllocation")) = "" Then

                                        ' Segment allocation is validated through
                                        ' pclsAutomationIntercoElimination rather than the journal
                                        ' tool, and its description is returned in
                                        ' sSegmentDescription.
                                        If Not pclsAutomationIntercoElimination.gf_ValidatedSegmentAllocation(Trim(.Rows(iRow)("SegmentAllocation")), sSegmentDescription) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "E", CStr(iRow + 1), _
                                               CStr(12), "segment allocation", _
                                               sOrWorksheetName, "")


                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            bData = False

                                        End If

                                    End If

                                End If
                                If bData Then

                                    ' Any cell for which IsDBStrNull gives a non-empty string
                                    ' counts as Yes, because the content itself is never compared
                                    ' to a value; only a blank cell gives No.
                                    If Not IsDBStrNull(.Rows(iRow)("RevenueEntitySegment")) = "" Then
                                        sEntitySegment = "Yes"
                                    Else
                                        sEntitySegment = "No"
                                    End If

                                End If

                                If bData Then

                                    ' A blank threshold becomes "0". Otherwise the cell is passed
                                    ' through IsDBNumberNull and then gf_NumBoxFormatNumber, and
                                    ' the resulting string is stored.
                                    If Not IsDBStrNull(.Rows(iRow)("Threshold")) = "" Then
                                        sThreshold = gf_NumBoxFormatNumber(IsDBNumberNull(.Rows(iRow)("Threshold")))
                                    Else
                                        sThreshold = "0"
                                    End If

                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("TaxRateCategory")) = "" Then

                                        ' gf_ValidatedTaxRatCategory returns the matching code in
                                        ' sTaxRatCatCode, which is written to Fin_TaxRateCode; a
                                        ' blank category leaves that column empty.
                                        If Not gf_ValidatedTaxRatCategory(Trim(.Rows(iRow)("TaxRateCategory")), sTaxRatCatCode) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "H", CStr(iRow + 1), _
                                               CStr(12), "tax rate category", _
                                               sOrWorksheetName, "")


                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            bData = False

                                        End If

                                    End If
                                End If

                                If bData Then

                                    ' This block and the six flag blocks after it use the same
                                    ' rule as RevenueEntitySegment: a blank cell gives No and
                                    ' anything else gives Yes.
                                    If Not IsDBStrNull(.Rows(iRow)("RevInterIntraSegment")) = "" Then
                                        sRevInterSegment = "Yes"
                                    Else
                                        sRevInterSegment = "No"
                                    End If
                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("RevReversalReminder")) = "" Then
                                        sRevenueReversal = "Yes"
                                    Else
                                        sRevenueReversal = "No"
                                    End If
                                End If


                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("RevAutoReversal1")) = "" Then
                                        sRevAutoReversal1 = "Yes"
                                    Else
                                        sRevAutoReversal1 = "No"
                                    End If

                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("RevAutoReversal2")) = "" Then
                                        sRevAutoReversal2 = "Yes"
                                    Else
                                        sRevAutoReversal2 = "No"
                                    End If

                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("UPReversalReminder")) = "" Then
                                        sUnReversalExist = "Yes"
                                    Else
                                        sUnReversalExist = "No"
                                    End If

                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("UPAutoReversal1")) = "" Then
                                        sUnAutoReversal1 = "Yes"
                                    Else
                                        sUnAutoReversal1 = "No"
                                    End If

                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("UPAutoReversal2")) = "" Then
                                        sUnAutoReversal2 = "Yes"
                                    Else
                                        sUnAutoReversal2 = "No"
                                    End If

                                End If

                                If bData Then

                                    If Not IsDBStrNull(.Rows(iRow)("SegmentAllocationAdjVarCode")) = "" Then

                                        ' This local is passed to the validator and then used as
                                        ' the message text of the error entry if the code is
                                        ' rejected.
                                        Dim CurrentAdjustmentVariable As String = ""

                                        ' The call uses sGroupDescription and sSubGroupCode from
                                        ' the SubGroup step, so that step must stay ahead of this
                                        ' one. When SubGroup was blank, both values are still
                                        ' empty strings here. The accepted code comes back in
                                        ' sAdjustmentVariable.
                                        If Not pclsAutomationIntercoElimination.gf_ValidatedSegmentAllocationAdjVarCode _
                                            (Trim(.Rows(iRow)("SegmentAllocationAdjVarCode")), _
                                             sGroupDescription, sSubGroupCode, "", "", sAdjustmentVariable, CurrentAdjustmentVariable) Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "R", CStr(iRow + 1), _
                                               CStr(10), CurrentAdjustmentVariable, _
                                               sOrWorksheetName, "")

                                            gf_ValidatedImportAdvIntercoEliminationExcel = False
                                            bData = False

                                        End If

                                    End If

                                End If

                                ' Reached only when no check above has cleared bData.
                                If bData Then

                                    tblRow = tblTable.NewRow

                                    ' Description is copied from the sheet after trimming, without
                                    ' any validation.
                                    tblRow("Description") = Trim(.Rows(iRow)("Description"))
                                    ' The SubGroupCode column receives the value returned by the
                                    ' entity lookup, not the code typed in the sheet. The same
                                    ' holds for the two aggregate columns and SegmentAllocation
                                    ' below.
                                    tblRow("SubGroupCode") = sGroupDescription 'Sub Group Code
                                    tblRow("AggregateSubGroupCode") = sAggregateGroupDescription 'Aggregate Sub Group Code
                                    tblRow("AggregateEntityCode") = sEntityDescription 'Aggregate Entity Code

                                    tblRow("SegmentAllocation") = sSegmentDescription 'Segment Allocation

                                    tblRow("RevenueEntitySegment") = sEntitySegment 'Revenue Entity Segment
                                    tblRow("Threshold") = sThreshold 'Threshold
                                    tblRow("Fin_TaxRateCode") = sTaxRatCatCode 'Fin_TaxRateCode
                                    tblRow("RevInterIntraSegment") = sRevInterSegment 'Revenue Inter, Entity Segment 
                                    tblRow("RevReversalReminder") = sRevenueReversal 'Revenue Reversal
                                    tblRow("RevAutoReversal1") = sRevAutoReversal1 'Revenue Auto Reversal 1
                                    tblRow("RevAutoReversal2") = sRevAutoReversal2 'Revenue Auto Reversal 2
                                    tblRow("UPReversalReminder") = sUnReversalExist 'UnRealised Reversal
                                    tblRow("UPAutoReversal1") = sUnAutoReversal1 'UnRealised Auto Reversal 1
                                    tblRow("UPAutoReversal2") = sUnAutoReversal2 'UnRealised Auto Reversal 2
                                    tblRow("SegmentAllocationAdjVarCode") = sAdjustmentVariable 'Segment Allocation Adjustment Variable Code 

                                    ' Remarks are optional free text: they are trimmed but not
                                    ' validated.
                                    tblRow("RevenueRemarks") = Trim(IsDBStrNull(.Rows(iRow)("RevenueRemarks")))
                                    tblRow("UnrealProfRemarks") = Trim(IsDBStrNull(.Rows(iRow)("UnrealProfRemarks")))

                                    ' The row is added inside the loop, so later rows of the same
                                    ' import already see it in tblTable.
                                    tblTable.Rows.Add(tblRow)

                                End If

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception

            ' The exception goes to the shared handler with False as its second argument, and then
            ' the result is forced to False.
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidatedImportAdvIntercoEliminationExcel = False

        End Try


    End Function

    ''' <summary>
    ''' Maps each row's Code and Description to a stock code through gf_ValidatedInventory and
    ''' rejects rows whose stock code is already in tblTable. All other rows are appended. Returns
    ''' False if any row was rejected or an exception occurred, and True otherwise.
    ''' </summary>
    Public Function gf_ValidatedImportInventoryExcel(ByRef lExcelDataset As System.Data.DataSet, _
                                ByRef tblErrorLog As System.Data.DataTable, _
                                ByRef sOrWorksheetName As String, _
                                ByRef tblTable As System.Data.DataTable) As Boolean

        Dim iRow As Integer
        Dim bData As Boolean
        Dim sFin_Adv_StockCode As String
        Dim sCode As String
        Dim sDescription As String
        Dim tblRow As DataRow


        'add 21012011 revise begin
        Dim results() As DataRow


        'add 21012011 revise end



        '= True if Validated
        gf_ValidatedImportInventoryExcel = True

        Try

            With lExcelDataset

                If .Tables.Count > 0 Then

                    With .Tables(0)

                        If .Rows.Count > 0 Then

                            ' For each row, the inventory lookup runs first, and the duplicate
                            ' check runs only for rows that pass it.
                            For iRow = 0 To .Rows.Count - 1

                                bData = True
                                sFin_Adv_StockCode = ""
                                sCode = ""
                                sDescription = ""

                                ' Code and Description are read without a blank check and go to
                                ' the lookup exactly as they are after trimming.
                                sCode = Trim(.Rows(iRow)("Code"))
                                sDescription = Trim(.Rows(iRow)("Description"))

                                ''= Exist Exception
                                If Not gf_ValidatedInventory(sCode, sDescription, sFin_Adv_StockCode) Then

                                    ' A failed lookup records two entries for the same row, tagged
                                    ' "A" and "B", with otherwise identical arguments.
                                    ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(iRow + 1), _
                                    CStr(15), "inventory", _
                                    sOrWorksheetName, "")

                                    ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(iRow + 1), _
                                        CStr(15), "inventory", _
                                        sOrWorksheetName, "")

                                    gf_ValidatedImportInventoryExcel = False
                                    gf_ValidatedImportInventoryExcel = False
                                    bData = False

                                End If

                                'add 21012011 begin
                                '' =exist duplicate record
                                If bData Then

                                    ' Searches tblTable for the stock code the lookup just
                                    ' returned. Single quotes are doubled because the DataTable
                                    ' filter syntax delimits strings with them, so a code such as
                                    ' X'Y is written as 'X''Y' and does not break the expression.
                                    results = tblTable.Select("Fin_Adv_StockCode='" & Replace(sFin_Adv_StockCode, "'", "''") & "'")

                                    ' tblTable holds whatever rows it had on entry plus the rows
                                    ' added earlier in this loop. When two sheet rows map to the
                                    ' same stock code, the first is kept and the second is logged
                                    ' as a duplicate.
                                    If results.Length > 0 Then

                                        ' As with a failed lookup, a duplicate produces a pair of
                                        ' entries tagged "A" and "B" for the row.
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", CStr(iRow + 1), _
                                            CStr(7), "DupInventory", _
                                            sOrWorksheetName, "")

                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", CStr(iRow + 1), _
                                            CStr(7), "DupInventory", _
                                            sOrWorksheetName, "")

                                        gf_ValidatedImportInventoryExcel = False
                                        gf_ValidatedImportInventoryExcel = False
                                        bData = False
                                    End If


                                End If
                                'add 21012011 end


                                If bData Then

                                    ' Only rows that passed both the lookup and the duplicate
                                    ' check get here. The stored stock code is the one returned by
                                    ' the lookup, and Code and Description are the trimmed sheet
                                    ' values.
                                    tblRow = tblTable.NewRow

                                    tblRow("Fin_Adv_StockCode") = sFin_Adv_StockCode
                                    tblRow("Code") = sCode
                                    tblRow("Description") = sDescription

                                    tblTable.Rows.Add(tblRow)

                                End If

                            Next

                        End If

                    End With

                End If

            End With

        Catch ex As Exception

            ' Handled the same way as in the elimination import: the exception is logged, the
            ' result becomes False, and rows already added stay in tblTable.
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidatedImportInventoryExcel = False

        End Try


    End Function


End Class
