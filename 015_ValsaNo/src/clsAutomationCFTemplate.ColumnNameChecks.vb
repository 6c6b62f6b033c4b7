' Checks an Excel sheet that has been imported into a DataSet against fixed cash-flow template
' layouts, then validates its rows and collects problems in an error log. The gf_ header checks
' lower-case the caption of each expected column in the first table and compare it with fixed
' header text, renaming each matching column to an internal name. The pf_ row checks read cells by
' name, so pf_ImportTransDescExcelValidation depends on gf_ValidateExcelTransHeaderColumnName
' having renamed the columns first. Every check returns a Boolean that starts True, is set False
' on any failure, and is also set False by the Catch when an exception occurs. Row failures are
' reported through ps_ImportCFTempExcelValidation_Error with a column letter and the 1-based row
' position i + 1.
Imports FMergeBusiness

Imports System.Text
Imports Microsoft.Office.Interop
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class clsAutomationCFTemplate
    Inherits clsData

#Region "Excel Generation"

#Region "Import Template Excel Validation"

#Region "Cash Flow Template Column"

    ''' <summary>
    ''' Checks the header positions of the transaction-description layout: eight fixed category,
    ''' header and description columns, plus a ninth amount column only when blnWithAmt is True. No
    ''' check stops early, so every matching column is renamed even when another one fails, and the
    ''' result is False if any caption differs.
    ''' </summary>
    Private Function gf_ValidateExcelTransHeaderColumnName(ByRef lExcelDataset As DataSet, ByRef blnWithAmt As Boolean) As Boolean

        Try
            ' Starts as True, so a dataset with no tables, or a first table with no rows, passes
            ' without any header being checked or renamed.
            gf_ValidateExcelTransHeaderColumnName = True
            With lExcelDataset


                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' Headers are only checked when the table has at least one data row; an
                        ' empty table is accepted as it is.
                        If .Rows.Count > 0 Then

                            ' ToLower makes the match case-insensitive, so "CF Main Category Code"
                            ' passes, but extra spaces or different wording fail. If the table has
                            ' fewer columns than an index used here, the indexer throws and the
                            ' Catch returns False, keeping any renames already made.
                            If .Columns(0).Caption.ToString.ToLower <> "cf main category code" Then
                                'Validate Main Category Code
                                gf_ValidateExcelTransHeaderColumnName = False
                            Else
                                ' Where a caption was never set separately, DataColumn.Caption
                                ' follows ColumnName, so after this rename the column no longer
                                ' reads as the template header and a second run of this check on
                                ' the same table reports a mismatch.
                                .Columns(0).ColumnName = "MainCategoryCode"
                            End If


                            If .Columns(1).Caption.ToString.ToLower <> "cf main category" Then
                                'Validate Main Category
                                gf_ValidateExcelTransHeaderColumnName = False
                            Else
                                .Columns(1).ColumnName = "MainCategory"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "cf sub category code" Then
                                'Validate Sub Category Code
                                gf_ValidateExcelTransHeaderColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubCategoryCode"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "cf sub category" Then
                                'Validate Sub Category
                                gf_ValidateExcelTransHeaderColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubCategory"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "cf header code" Then
                                'Validate header code
                                gf_ValidateExcelTransHeaderColumnName = False
                            Else
                                .Columns(4).ColumnName = "HeaderCode"
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> "cf header" Then
                                'Validate Header
                                gf_ValidateExcelTransHeaderColumnName = False
                            Else
                                .Columns(5).ColumnName = "Header"
                            End If

                            If .Columns(6).Caption.ToString.ToLower <> "cf transaction description code" Then
                                'Validate transaction header code
                                gf_ValidateExcelTransHeaderColumnName = False
                            Else
                                .Columns(6).ColumnName = "TransactionHeaderCode"
                            End If

                            If .Columns(7).Caption.ToString.ToLower <> "cf transaction description" Then
                                'Validate transaction description
                                gf_ValidateExcelTransHeaderColumnName = False
                            Else
                                .Columns(7).ColumnName = "TransactionHeader"
                            End If

                            ' With blnWithAmt False the ninth column is neither checked nor
                            ' renamed; pf_ImportTransDescExcelValidation reads "Amount" only when
                            ' its blnValidatedAmt is True, so the two flags need to agree.
                            If blnWithAmt = True Then
                                If .Columns(8).Caption.ToString.ToLower <> "cash inflow/(outflow)" Then
                                    'Validate Amount Column
                                    gf_ValidateExcelTransHeaderColumnName = False
                                Else
                                    .Columns(8).ColumnName = "Amount"
                                End If
                            End If

                        End If

                    End With
                End If

            End With

        Catch ex As Exception
            ' Reached when a column index is out of range or any other error occurs; renames made
            ' before the failure stay on the table.
            gf_ValidateExcelTransHeaderColumnName = False
        End Try

    End Function

#End Region

#Region "Chart Of Account Template Column"

    ''' <summary>
    ''' Follows the same pattern as the transaction header check, for the chart-of-account layout:
    ''' seven columns, the first four being the shared category columns, then account code, account
    ''' description and an amount column whose expected header is supplied by the caller.
    ''' </summary>
    Private Function gf_ValidateExcelCOAColumnName(ByRef lExcelDataset As DataSet, ByRef sAmountColumnName As String) As Boolean

        Try

            gf_ValidateExcelCOAColumnName = True

            With lExcelDataset

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            If .Columns(0).Caption.ToString.ToLower <> "cf main category code" Then
                                'Validate Main Category Code
                                gf_ValidateExcelCOAColumnName = False
                            Else
                                .Columns(0).ColumnName = "MainCategoryCode"
                            End If


                            If .Columns(1).Caption.ToString.ToLower <> "cf main category" Then
                                'Validate Main Category
                                gf_ValidateExcelCOAColumnName = False
                            Else
                                .Columns(1).ColumnName = "MainCategory"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "cf sub category code" Then
                                'Validate Sub Category Code
                                gf_ValidateExcelCOAColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubCategoryCode"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "cf sub category" Then
                                'Validate Sub Category
                                gf_ValidateExcelCOAColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubCategory"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "coa level four account code" Then
                                'Validate Account Code
                                gf_ValidateExcelCOAColumnName = False
                            Else
                                .Columns(4).ColumnName = "COA_Code"
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> "coa level four account description" Then
                                'Validate Account Description
                                gf_ValidateExcelCOAColumnName = False
                            Else
                                .Columns(5).ColumnName = "Level4"
                            End If

                            ' The caption is lower-cased but sAmountColumnName is compared as
                            ' given, so the caller has to pass it in lower case; for example
                            ' "Amount" can never match, while "amount" matches a header reading
                            ' "AMOUNT".
                            If .Columns(6).Caption.ToString.ToLower <> sAmountColumnName Then
                                'Validate Amount Column
                                gf_ValidateExcelCOAColumnName = False
                            Else
                                .Columns(6).ColumnName = "Amount"
                            End If

                        End If
                    End With

                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelCOAColumnName = False
        End Try

    End Function

#End Region

#Region "NCI/ Acquisition/ Disposal Template Column"

    ''' <summary>
    ''' Checks the seven-column layout made of the four shared category columns, an item code, an
    ''' item description and a fixed "amount" header, renaming each match as the other header checks
    ''' do.
    ''' </summary>
    Private Function gf_ValidateExcelNCIAcqColumnName(ByRef lExcelDataset As DataSet) As Boolean

        Try

            gf_ValidateExcelNCIAcqColumnName = True

            With lExcelDataset

                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            If .Columns(0).Caption.ToString.ToLower <> "cf main category code" Then
                                'Validate Main Category Code
                                gf_ValidateExcelNCIAcqColumnName = False
                            Else
                                .Columns(0).ColumnName = "MainCategoryCode"
                            End If


                            If .Columns(1).Caption.ToString.ToLower <> "cf main category" Then
                                'Validate Main Category
                                gf_ValidateExcelNCIAcqColumnName = False
                            Else
                                .Columns(1).ColumnName = "MainCategory"
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> "cf sub category code" Then
                                'Validate Sub Category Code
                                gf_ValidateExcelNCIAcqColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubCategoryCode"
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> "cf sub category" Then
                                'Validate Sub Category
                                gf_ValidateExcelNCIAcqColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubCategory"
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> "nci/acq/disp item code" Then
                                'Validate NCI/Acq/Disp Item Code
                                gf_ValidateExcelNCIAcqColumnName = False
                            Else
                                ' Renamed to "CashFlow_Extra_Code" while the description column
                                ' becomes "CashFlowExtra" without underscores; code that reads
                                ' these columns has to use the names exactly as set here.
                                .Columns(4).ColumnName = "CashFlow_Extra_Code"
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> "nci/acq/disp item description" Then
                                'Validate NCI/Acq/Disp Item Description
                                gf_ValidateExcelNCIAcqColumnName = False
                            Else
                                .Columns(5).ColumnName = "CashFlowExtra"
                            End If

                            If .Columns(6).Caption.ToString.ToLower <> "amount" Then
                                'Validate Amount Column
                                gf_ValidateExcelNCIAcqColumnName = False
                            Else
                                .Columns(6).ColumnName = "Amount"
                            End If

                        End If
                    End With

                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelNCIAcqColumnName = False
        End Try

    End Function

#End Region

#Region "Import CF Template Excel Validation"

    ''' <summary>
    ''' Validates every row of the first table of a cash-flow template sheet, reading cells by the
    ''' names "CashFlow_Template_Code", "Description", "MainCategoryCode", "MainCategory",
    ''' "SubCategoryCode" and "SubCategory"; these must exist, or the first read throws and the
    ''' result is False. All rows are scanned, so one pass logs every problem instead of stopping at
    ''' the first.
    ''' </summary>
    Private Function pf_ImportCFTempExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean

        Try
            pf_ImportCFTempExcelValidation = True

            Dim blnProceed As Boolean

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' A table with no rows skips the loop, and the function returns True.
                        For i As Integer = 0 To .Rows.Count - 1

                            ' blnProceed is reset for each row; any code or description error
                            ' clears it, and the category checks below are then skipped for that
                            ' row only.
                            blnProceed = True
                            ' Errors for the code go to column "A"; an empty code is logged here,
                            ' and the length and space checks below do not run because they
                            ' require a non-empty value.
                            If IsDBStrNull(.Rows(i).Item("CashFlow_Template_Code")).Length = 0 Then
                                ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "Code", sOrWorksheetName)
                                pf_ImportCFTempExcelValidation = False
                                blnProceed = False
                            End If

                            If IsDBStrNull(.Rows(i).Item("CashFlow_Template_Code")) <> "" Then
                                ' Example: a 25-character code logs the length error with detail
                                ' "20" and still goes on to the space checks, so one cell can
                                ' produce more than one entry.
                                If IsDBStrNull(.Rows(i).Item("CashFlow_Template_Code")).Length > 20 Then
                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", i + 1, 1, "20", sOrWorksheetName)
                                    pf_ImportCFTempExcelValidation = False
                                    blnProceed = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("CashFlow_Template_Code")).Length > 0 Then
                                    ' The leading-space check comes first, so a code such as " AB"
                                    ' logs only this error because the inner-space check sits in
                                    ' the Else branch.
                                    Dim sSpace As String = .Rows(i).Item("CashFlow_Template_Code").ToString.Substring(0, 1)
                                    If sSpace = " " Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", i + 1, 4, "Code", sOrWorksheetName)
                                        pf_ImportCFTempExcelValidation = False
                                        blnProceed = False
                                    Else
                                        Dim sCode As String = .Rows(i).Item("CashFlow_Template_Code").ToString
                                        ' Any other space, as in "AB 12", is rejected with the
                                        ' "CodeWithSpace" resource text as detail, so a code must
                                        ' be a single unbroken token.
                                        If sCode.Contains(" ") Then
                                            ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", i + 1, 9, clsError.resourcesError.GetString("CodeWithSpace"), sOrWorksheetName)
                                            pf_ImportCFTempExcelValidation = False
                                            blnProceed = False
                                        End If
                                    End If
                                End If
                            End If

                            ' Description errors go to column "B", with a length limit of 100
                            ' characters instead of 20.
                            If IsDBStrNull(.Rows(i).Item("Description")).Length = 0 Then
                                ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "Description", sOrWorksheetName)
                                pf_ImportCFTempExcelValidation = False
                                blnProceed = False
                            End If

                            If IsDBStrNull(.Rows(i).Item("Description")) <> "" Then
                                If IsDBStrNull(.Rows(i).Item("Description")).Length > 100 Then
                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", i + 1, 1, "100", sOrWorksheetName)
                                    pf_ImportCFTempExcelValidation = False
                                    blnProceed = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("Description")).Length > 0 Then
                                    Dim sSpace As String = .Rows(i).Item("Description").ToString.Substring(0, 1)
                                    If sSpace = " " Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", i + 1, 4, "Description", sOrWorksheetName)
                                        pf_ImportCFTempExcelValidation = False
                                        blnProceed = False
                                    End If

                                    ' Takes the last character; unlike the code, a description may
                                    ' contain inner spaces and is rejected only for a leading or
                                    ' trailing one, and " Cash " logs both errors.
                                    sSpace = .Rows(i).Item("Description").ToString.Substring(.Rows(i).Item("Description").ToString.Length - 1, 1)
                                    If sSpace = " " Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", i + 1, 16, "Description", sOrWorksheetName)
                                        pf_ImportCFTempExcelValidation = False
                                        blnProceed = False
                                    End If
                                End If
                            End If

                            ' Example: a row with a valid code but an empty description logs one
                            ' "B" error and no category errors, while a row with a valid code and
                            ' description but a blank "MainCategory" logs one "D" error.
                            If blnProceed = True Then

                                ' These four checks leave blnProceed alone, so all missing
                                ' category fields in a row are logged together, in columns C to F.
                                If IsDBStrNull(.Rows(i).Item("MainCategoryCode")).Length = 0 Then
                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", i + 1, 0, "CF Main Category Code", sOrWorksheetName)
                                    pf_ImportCFTempExcelValidation = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("MainCategory")).Length = 0 Then
                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", i + 1, 0, "CF Main Category", sOrWorksheetName)
                                    pf_ImportCFTempExcelValidation = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("SubCategoryCode")).Length = 0 Then
                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", i + 1, 0, "CF Sub Category Code", sOrWorksheetName)
                                    pf_ImportCFTempExcelValidation = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("SubCategory")).Length = 0 Then
                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", i + 1, 0, "CF Sub Category", sOrWorksheetName)
                                    pf_ImportCFTempExcelValidation = False
                                End If

                            End If

                        Next
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception, including a missing column name, turns the result False; entries
            ' already added to tblErrorLog stay there.
            pf_ImportCFTempExcelValidation = False
        End Try
    End Function

#End Region

#Region "Import Transaction Description Excel Validation"

    ''' <summary>
    ''' Validates every row of the transaction-description sheet after
    ''' gf_ValidateExcelTransHeaderColumnName has renamed its columns, logging missing fields in
    ''' columns A to H and amount problems in column I. Unlike the template validation, only the two
    ''' main-category fields gate the remaining checks.
    ''' </summary>
    Private Function pf_ImportTransDescExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String, ByRef blnValidatedAmt As Boolean) As Boolean

        Try
            pf_ImportTransDescExcelValidation = True

            Dim blnProceed As Boolean
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i As Integer = 0 To .Rows.Count - 1
                                blnProceed = True
                                ' A row missing either main-category field logs only its "A" or
                                ' "B" errors, and every other field in that row is skipped.
                                If IsDBStrNull(.Rows(i).Item("MainCategoryCode")).Length = 0 Then
                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", i + 1, 0, "CF Main Category Code", sOrWorksheetName)
                                    pf_ImportTransDescExcelValidation = False
                                    blnProceed = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("MainCategory")).Length = 0 Then
                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", i + 1, 0, "CF Main Category", sOrWorksheetName)
                                    pf_ImportTransDescExcelValidation = False
                                    blnProceed = False
                                End If

                                If blnProceed = True Then

                                    If IsDBStrNull(.Rows(i).Item("SubCategoryCode")).Length = 0 Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", i + 1, 0, "CF Sub Category Code", sOrWorksheetName)
                                        pf_ImportTransDescExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(i).Item("SubCategory")).Length = 0 Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", i + 1, 0, "CF Sub Category", sOrWorksheetName)
                                        pf_ImportTransDescExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(i).Item("HeaderCode")).Length = 0 Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", i + 1, 0, "CF Header Code", sOrWorksheetName)
                                        pf_ImportTransDescExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(i).Item("Header")).Length = 0 Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", i + 1, 0, "CF Header", sOrWorksheetName)
                                        pf_ImportTransDescExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(i).Item("TransactionHeaderCode")).Length = 0 Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "G", i + 1, 0, "CF Transaction Description Code", sOrWorksheetName)
                                        pf_ImportTransDescExcelValidation = False
                                    End If

                                    If IsDBStrNull(.Rows(i).Item("TransactionHeader")).Length = 0 Then
                                        ps_ImportCFTempExcelValidation_Error(tblErrorLog, "H", i + 1, 0, "CF Transaction Description", sOrWorksheetName)
                                        pf_ImportTransDescExcelValidation = False
                                    End If

                                    ' The amount column is read only when blnValidatedAmt is True;
                                    ' when it is False, no "Amount" column needs to exist.
                                    If blnValidatedAmt = True Then
                                        ' A blank amount is allowed; only a non-blank value is
                                        ' checked.
                                        If IsDBStrNull(.Rows(i).Item("Amount")) <> "" Then
                                            ' Non-numeric text such as "abc" logs error kind 2 and
                                            ' skips the decimal-point test.
                                            If IsNumeric(.Rows(i).Item("Amount")) = False Then
                                                ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", i + 1, 2, "", sOrWorksheetName)
                                                pf_ImportTransDescExcelValidation = False
                                            Else
                                                ' Splitting the trimmed text on "." gives more than
                                                ' one part whenever a point is present: "1250"
                                                ' yields one part and passes, while "12.50" yields
                                                ' "12" and "50" and logs error kind 3, so amounts
                                                ' written with a decimal point are rejected.
                                                Dim sCode() = Trim(IsDBStrNull(.Rows(i).Item("Amount"))).Split(".")
                                                If sCode.Length > 1 Then
                                                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, "I", i + 1, 3, "", sOrWorksheetName)
                                                    pf_ImportTransDescExcelValidation = False
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            Next
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            ' As in the other checks, an exception makes the result False while the errors logged
            ' so far are kept.
            pf_ImportTransDescExcelValidation = False
        End Try

    End Function

#End Region

#End Region

#End Region

End Class
