' Checks the rows of the first table in a DataSet of imported worksheet data and returns True only
' when no check fails. Each problem is recorded through
' pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error, together with the caller's error
' table, a column letter, a row position, an error code and the worksheet name. Each row goes
' through its checks in a fixed order: the two main-category fields first, then the remaining text
' fields and Amount, then Rate and EquityRate for entity worksheets only. Failures are collected
' rather than stopping the loop, so one call reports every problem in the sheet.
Imports System.Data.SqlClient
Imports RalviRel.clsGeneralTools
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports FMergeBusiness.clsExtended

Partial Public Class clsBatchCashFlowExtra
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' blnIsEntityWs decides whether the Rate and EquityRate columns are checked at all.
    ''' tblErrorLog and sOriWorksheetName are only passed on to the error helper, so every logged
    ''' entry names the worksheet the caller supplied. No argument is reassigned here even though
    ''' all are ByRef. A DataSet with no tables, or a first table with no rows, skips the loop and
    ''' returns True with nothing logged.
    ''' </summary>
    Private Function pf_ImportMvGrpExcelValidation(ByRef lExcelDataset As DataSet, ByRef blnIsEntityWs As Boolean, ByRef tblErrorLog As DataTable, _
       ByRef sOriWorksheetName As String) As Boolean
        ' Any exception inside this block lands in the Catch below, which turns it into a logged
        ' entry and a False result instead of passing it up to the caller.
        Try
            Dim intRow As Integer

            ' blnValid is the overall result. It only ever changes from True to False, so a single
            ' failing check on any row makes the whole call return False while the loop goes on
            ' checking later rows.
            Dim blnValid As Boolean
            ' blnValidRow tracks only the two main-category checks of the current row. It decides
            ' whether the rest of that row is examined.
            Dim blnValidRow As Boolean

            blnValid = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' intRow is zero-based. Every error call passes intRow + 1, so the
                            ' first data row of the table is reported as row 1.
                            For intRow = 0 To .Rows.Count - 1
                                blnValidRow = True
                                ' The result of IsDBStrNull is used as a string here. A zero
                                ' length means the cell gave no text, and it is treated as
                                ' missing.
                                If IsDBStrNull(.Rows(intRow).Item("MainCategoryCode")).Length = 0 Then
                                    '34	R,-
                                    '34	"Incomplete row (CF Main Category Code  is empty). 
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", intRow + 1, 0, "CF Main Category Code", sOriWorksheetName)
                                    '34	R,-
                                    blnValid = False
                                    blnValidRow = False
                                End If
                                ' This check runs even when the code check above has already
                                ' failed. A row missing both main fields therefore logs two
                                ' entries, one for column A and one for column B.
                                If IsDBStrNull(.Rows(intRow).Item("MainCategory")).Length = 0 Then
                                    '35	R,-
                                    '35	"Incomplete row (CF Main Category is empty). 
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", intRow + 1, 0, "CF Main Category", sOriWorksheetName)
                                    '35	R,-
                                    blnValid = False
                                    blnValidRow = False
                                End If

                                ' If either main-category field is missing, all later checks for
                                ' this row are skipped. Such a row only ever shows up in the log
                                ' under columns A and/or B, even if its other cells are also
                                ' wrong.
                                If blnValidRow = True Then
                                    ' The six sub-category, header and transaction checks below,
                                    ' columns C to H, are independent. Each empty field adds its
                                    ' own entry, and none of them stops the checks that follow.
                                    If IsDBStrNull(.Rows(intRow).Item("SubCategoryCode")).Length = 0 Then
                                        '38	R,-
                                        '38	"Incomplete row (CF Sub Category Code  is empty). 
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", intRow + 1, 0, "CF Sub Category Code", sOriWorksheetName)
                                        '38	R,-
                                        blnValid = False
                                    End If
                                    If IsDBStrNull(.Rows(intRow).Item("SubCategory")).Length = 0 Then
                                        '39	R,-
                                        '39	"Incomplete row (CF Sub Category is empty). 
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", intRow + 1, 0, "CF Sub Category", sOriWorksheetName)
                                        '39	R,-
                                        blnValid = False
                                    End If
                                    If IsDBStrNull(.Rows(intRow).Item("CFHeaderCode")).Length = 0 Then
                                        '36	R,-
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", intRow + 1, 0, "CF Header Code", sOriWorksheetName)
                                        '36	R,-
                                        blnValid = False
                                    End If
                                    If IsDBStrNull(.Rows(intRow).Item("CFHeader")).Length = 0 Then
                                        '37	R,-
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", intRow + 1, 0, "CF Header", sOriWorksheetName)
                                        '37	R,-
                                        blnValid = False
                                    End If
                                    If IsDBStrNull(.Rows(intRow).Item("TransactionHeaderCode")).Length = 0 Then
                                        '40	R,-
                                        '40	"Incomplete row (CF Transaction Description Code is empty). 
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", intRow + 1, 0, "CF Transaction Description Code", sOriWorksheetName)
                                        '40	R,-
                                        blnValid = False
                                    End If
                                    If IsDBStrNull(.Rows(intRow).Item("TransactionHeader")).Length = 0 Then
                                        '41	R,-
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "H", intRow + 1, 0, "CF Transaction Description", sOriWorksheetName)
                                        '41	R,-
                                        blnValid = False
                                    End If

                                    ' An empty Amount is accepted without any entry. Only a
                                    ' non-empty Amount is tested.
                                    If IsDBStrNull(.Rows(intRow).Item("Amount")) <> "" Then
                                        ' A non-numeric Amount is logged with code 2. In that case
                                        ' the decimal-point test in the Else branch is not
                                        ' reached, so one Amount never produces both codes.
                                        If Not (IsNumeric(.Rows(intRow).Item("Amount"))) Then

                                            '42	Value should be a number.
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", intRow + 1, 2, "", sOriWorksheetName)
                                            '42	
                                            blnValid = False
                                        Else
                                            Dim strArray() As String
                                            ' Splitting the trimmed text on "." gives more than
                                            ' one piece whenever a decimal point is present. So
                                            ' "1250" passes, while "12.50" splits into "12" and
                                            ' "50" and is logged with code 3. Amounts must
                                            ' therefore be whole numbers.
                                            strArray = Trim(IsDBStrNull(.Rows(intRow).Item("Amount"))).Split("."c)
                                            If strArray.Length > 1 Then
                                                'error
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", intRow + 1, 3, "", sOriWorksheetName)
                                                blnValid = False
                                            End If
                                        End If

                                    End If

                                    ' Rate and EquityRate are validated only for entity
                                    ' worksheets. For any other worksheet these columns are
                                    ' ignored, whatever they contain.
                                    If blnIsEntityWs = True Then
                                        If IsDBStrNull(.Rows(intRow).Item("Rate")) <> "" Then
                                            ' As with Amount, an empty Rate is allowed, and a
                                            ' non-numeric one is logged with code 2. In that case
                                            ' none of the sign or digit-count checks run.
                                            If Not (IsNumeric(.Rows(intRow).Item("Rate"))) Then

                                                '43	"Value should be a number.
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", intRow + 1, 2, "", sOriWorksheetName)
                                                '43	
                                                blnValid = False
                                            Else
                                                ' The below-zero check (code 10) and the
                                                ' equal-to-zero check (code 12) are separate If
                                                ' blocks. A value cannot be both, so at most one of
                                                ' them is logged, and a positive rate passes both.
                                                If IsDBNumberNull(.Rows(intRow).Item("Rate")) < 0 Then
                                                    'Rate is less then zero (error)
                                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", intRow + 1, 10, "", sOriWorksheetName)
                                                    '43	
                                                    blnValid = False
                                                End If
                                                If IsDBNumberNull(.Rows(intRow).Item("Rate")) = 0 Then
                                                    'Rate is equal zero
                                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", intRow + 1, 12, "", sOriWorksheetName)
                                                    '43	
                                                    blnValid = False
                                                End If
                                                ' The digit checks below count characters, not
                                                ' numeric precision. Anything left of the first "."
                                                ' counts toward the integer part, including a
                                                ' leading minus sign.
                                                Dim strExcelRate As String
                                                strExcelRate = .Rows(intRow).Item("Rate")
                                                Dim arr_Rate() As String
                                                ' Split here is the Visual Basic string function,
                                                ' not String.Split. Its pieces are the text before
                                                ' and after each "."; a value with no point gives a
                                                ' single piece holding the whole text.
                                                arr_Rate = Split(Trim(.Rows(intRow).Item("Rate")), ".")

                                                Dim RateFlag As Boolean = False
                                                If arr_Rate.Length > 0 Then
                                                    ' Worked example: "12345678901234.5" has a
                                                    ' 14-character integer part, so it is logged with
                                                    ' code 14 and the extra argument "13". The fraction
                                                    ' check below is then skipped because RateFlag is
                                                    ' already True.
                                                    If arr_Rate(0).Length > 13 Then
                                                        RateFlag = True
                                                    End If
                                                    If RateFlag = True Then
                                                        'Error if more than 13 digits
                                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", intRow + 1, 14, "13", sOriWorksheetName)
                                                        blnValid = False
                                                    End If
                                                    ' The fraction part is checked only when the integer
                                                    ' part passed and there is exactly one point. For
                                                    ' example, "1.12345678901234" has a 14-character
                                                    ' fraction and is logged with code 15. A value with
                                                    ' 13 or fewer characters on each side passes both
                                                    ' checks.
                                                    If RateFlag = False Then
                                                        If arr_Rate.Length = 2 Then
                                                            If arr_Rate(1).Length > 13 Then
                                                                RateFlag = True
                                                            End If
                                                            If RateFlag = True Then
                                                                'Error if more than 13 digits
                                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "J", intRow + 1, 15, "13", sOriWorksheetName)
                                                                blnValid = False
                                                            End If

                                                        End If
                                                    End If
                                                End If
                                                '43	
                                            End If

                                        End If

                                        ' EquityRate goes through the same sequence as Rate and is
                                        ' logged under column K: non-numeric gives code 2, below
                                        ' zero code 10, zero code 12, a long integer part code 14,
                                        ' and a long fraction part code 15.
                                        If IsDBStrNull(.Rows(intRow).Item("EquityRate")) <> "" Then
                                            If Not (IsNumeric(.Rows(intRow).Item("EquityRate"))) Then
                                                '44	Numbers only. Otherwise error message appears 
                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", intRow + 1, 2, "", sOriWorksheetName)
                                                '44	
                                                blnValid = False
                                            Else
                                                If IsDBNumberNull(.Rows(intRow).Item("EquityRate")) < 0 Then
                                                    'Rate is less then zero (error)
                                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", intRow + 1, 10, "", sOriWorksheetName)
                                                    '43	
                                                    blnValid = False
                                                End If
                                                ' A zero EquityRate is logged and clears blnValid,
                                                ' just like a negative one. So zero is rejected here
                                                ' even though the message table quoted below labels
                                                ' code 12 as a warning.
                                                If IsDBNumberNull(.Rows(intRow).Item("EquityRate")) = 0 Then
                                                    'Rate is equal zero
                                                    'ErrType	ErrMsgID	ErrorMessage1	Error Message 3	Error Message 4	RowNo	ColumnNo	 	ErrorNo	 	Comments 2
                                                    'C	12	WARNING	in worksheet %% row %% column %% , Zero value not allowed. Please click <<View Log>> button to see the details. 	%% %% Zero value not allowed				Column H
                                                    'C	13	WARNING	%% %% cannot be in percentage format
                                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", intRow + 1, 12, "", sOriWorksheetName)
                                                    '43	
                                                    blnValid = False
                                                End If
                                                Dim strExcelEquityRate As String
                                                strExcelEquityRate = .Rows(intRow).Item("EquityRate")

                                                Dim arr_EquityRate() As String
                                                ' The digit-count rules are the same as for Rate.
                                                ' Each side of the point may have at most 13
                                                ' characters, and the integer side is checked first,
                                                ' so a value that is too long on both sides is
                                                ' logged only with code 14.
                                                arr_EquityRate = Split(Trim(.Rows(intRow).Item("EquityRate")), ".")
                                                Dim EquityRateFlag As Boolean = False
                                                If arr_EquityRate.Length > 0 Then
                                                    If arr_EquityRate(0).Length > 13 Then
                                                        EquityRateFlag = True
                                                    End If
                                                    If EquityRateFlag = True Then
                                                        'Error if more than 13 digits
                                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", intRow + 1, 14, "13", sOriWorksheetName)
                                                        blnValid = False
                                                    End If
                                                    If EquityRateFlag = False Then
                                                        If arr_EquityRate.Length = 2 Then
                                                            If arr_EquityRate(1).Length > 13 Then
                                                                EquityRateFlag = True
                                                            End If
                                                            If EquityRateFlag = True Then
                                                                'Error if more than 13 digits
                                                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "K", intRow + 1, 15, "13", sOriWorksheetName)
                                                                blnValid = False
                                                            End If

                                                        End If
                                                    End If

                                                End If
                                                '43	
                                            End If

                                        End If
                                    End If

                                End If

                            Next
                        End If
                    End With
                End If
            End With

            ' This point is reached only when no exception occurred. The result reflects whether
            ' any check in any row cleared blnValid.
            Return blnValid
        Catch ex As Exception
            ' A failure such as a missing expected column, for which DataRow.Item throws, is
            ' logged once. The entry uses column "A", row 0, code 9 and the exception message, so
            ' it cannot be confused with a data row, whose positions start at 1. Rows not yet
            ' checked at that point are not reported.
            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", 0, 9, ex.Message, sOriWorksheetName)
            ' Assigning to the function name sets the return value, so the caller sees False after
            ' any exception, even if all rows checked so far were valid.
            pf_ImportMvGrpExcelValidation = False
        End Try
    End Function


End Class
