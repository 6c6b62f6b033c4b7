' Prepares and checks the Excel sheets imported for a SOCIE template and its four kinds of
' transaction data. One routine adds typed columns to five empty DataTables. Five header
' validators each look at the first table of an Excel DataSet, compare column captions by position
' without regard to case, and rename each matching column to a fixed internal name. The row
' validator then reads the template sheet by those new names, so
' gf_ValidateExcelSOCIETempColumnName must rename that sheet's columns before
' pf_ImportSOCIETempExcelValidation runs. Every routine changes the DataSet or tables passed in
' rather than returning new ones.
Imports FMergeBusiness.clsExtended
Imports RalviRel.clsTools
Imports Microsoft.Office.Interop
Imports FMergeBusiness

Partial Public Class clsAutomationSOCIETemplate
    Inherits clsData

#Region "Global Variable"
#End Region

#Region "Custom code: functions"
    ''' <summary>
    ''' Gives the five target tables their schema in place, and every table gets a
    ''' Fin_SOCIE_SubCategoryCode column. Columns.Add throws DuplicateNameException if a name
    ''' already exists, so each table must not already hold these columns, and a second call on the
    ''' same tables throws. Nothing here catches that exception, so it reaches the caller.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblSOCIETemplateMain As DataTable, ByRef dtblOCI As DataTable, ByRef dtblSOCIE As DataTable, ByRef dtblPYAdj As DataTable, ByRef dtblTransfer As DataTable)
        With dtblSOCIETemplateMain
            ' The template table is the only one of the five without an Amount column, and it
            ' holds text only.
            .Columns.Add("Fin_SOCIE_Template_Code", GetType(System.String))
            .Columns.Add("Code", GetType(System.String))
            .Columns.Add("Description", GetType(System.String))
            .Columns.Add("Fin_SOCIE_SubCategoryCode", GetType(System.String))
        End With

        With dtblOCI
            .Columns.Add("Fin_SOCIE_SubCategoryCode", GetType(System.String))
            .Columns.Add("Fin_OtherSubCategoryCode", GetType(System.String))
            ' Amount is typed Double, so any value put into this column must convert to a number,
            ' or adding the row fails.
            .Columns.Add("Amount", GetType(System.Double))
        End With

        With dtblSOCIE
            .Columns.Add("Fin_SOCIE_SubCategoryCode", GetType(System.String))
            .Columns.Add("Fin_SOCIE_Tranx_Sub_Code", GetType(System.String))
            .Columns.Add("Amount", GetType(System.Double))
        End With

        With dtblPYAdj
            .Columns.Add("Fin_SOCIE_SubCategoryCode", GetType(System.String))
            .Columns.Add("Fin_SOCIE_Tranx_Sub_Code", GetType(System.String))
            .Columns.Add("Amount", GetType(System.Double))
            ' IncludeInBF is kept as text, not a Boolean, so whatever flag value the sheet
            ' supplies is stored as it stands.
            .Columns.Add("IncludeInBF", GetType(System.String))
        End With

        With dtblTransfer
            .Columns.Add("Fin_SOCIE_SubCategoryCode", GetType(System.String))
            .Columns.Add("Fin_SOCIE_Tranx_Sub_Code", GetType(System.String))
            ' A transfer row is the only kind with both a debit and a credit account code
            ' alongside its amount.
            .Columns.Add("Fin_DR_COA_Code", GetType(System.String))
            .Columns.Add("Fin_CR_COA_Code", GetType(System.String))
            .Columns.Add("Amount", GetType(System.Double))
        End With
        
    End Sub

    ''' <summary>
    ''' Checks the six headers of the template sheet and renames them to SOCIE_Template_Code,
    ''' Description, MainCategoryCode, MainCategory, SubCategoryCode and SubCategory. The result
    ''' starts True and any mismatch sets it False, but checking goes on, so matching columns are
    ''' still renamed when the result is False. A DataSet with no tables, or a first table with no
    ''' rows, returns True with nothing checked or renamed.
    ''' </summary>
    Private Function gf_ValidateExcelSOCIETempColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' Assigning to the function name sets the return value without leaving the function,
            ' which lets every column below be tested.
            gf_ValidateExcelSOCIETempColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Headers are only checked when the sheet has data rows, so a sheet with
                        ' headers but no rows passes.
                        If .Rows.Count > 0 Then
                            ' Caption is lowered before the compare, so "CODE" or "Code" both
                            ' match "code". Spaces are not trimmed, so "Code " fails. If the sheet
                            ' has fewer than six columns, Columns(n) throws for the missing index,
                            ' and the Catch turns that into False.
                            If Not .Columns(0).Caption.ToString.ToLower = "code" Then
                                gf_ValidateExcelSOCIETempColumnName = False
                            Else
                                ' The rename is what lets pf_ImportSOCIETempExcelValidation find
                                ' the column as "SOCIE_Template_Code". If this line is skipped
                                ' because the header failed, that later lookup throws.
                                .Columns(0).ColumnName = "SOCIE_Template_Code"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "description" Then
                                gf_ValidateExcelSOCIETempColumnName = False
                            Else
                                .Columns(1).ColumnName = "Description"
                            End If

                            ' Example: headers Code, Description, SOCIE Main Category Code, SOCIE
                            ' Main Category, SOCIE Sub Category Code, Sub Cat. The first five are
                            ' renamed, the sixth fails at its check, and the function returns
                            ' False.
                            If Not .Columns(2).Caption.ToString.ToLower = "socie main category code" Then
                                gf_ValidateExcelSOCIETempColumnName = False
                            Else
                                .Columns(2).ColumnName = "MainCategoryCode"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "socie main category" Then
                                gf_ValidateExcelSOCIETempColumnName = False
                            Else
                                .Columns(3).ColumnName = "MainCategory"
                            End If

                            If Not .Columns(4).Caption.ToString.ToLower = "socie sub category code" Then
                                gf_ValidateExcelSOCIETempColumnName = False
                            Else
                                .Columns(4).ColumnName = "SubCategoryCode"
                            End If

                            If Not .Columns(5).Caption.ToString.ToLower = "socie sub category" Then
                                gf_ValidateExcelSOCIETempColumnName = False
                            Else
                                .Columns(5).ColumnName = "SubCategory"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, such as a missing column index or a rename that clashes with an
            ' existing column name, gives False. Columns renamed before the exception keep their
            ' new names.
            gf_ValidateExcelSOCIETempColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Checks nine OCI headers by position, columns 0 to 8, and renames them. Columns 0 to 3 share
    ''' the category names used by the other validators, while columns 4 to 7 get OCI-prefixed
    ''' names. The same rules hold as for the template check: no tables or no rows gives True, every
    ''' column is still tested after a mismatch, and fewer than nine columns gives False through the
    ''' Catch. Columns past index 8 are neither checked nor renamed.
    ''' </summary>
    Private Function gf_ValidateExcelOCIColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelOCIColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Not .Columns(0).Caption.ToString.ToLower = "socie main category code" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(0).ColumnName = "MainCategoryCode"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "socie main category" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(1).ColumnName = "MainCategory"
                            End If

                            If Not .Columns(2).Caption.ToString.ToLower = "socie sub category code" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubCategoryCode"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "socie sub category" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubCategory"
                            End If

                            If Not .Columns(4).Caption.ToString.ToLower = "oci transaction main code" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(4).ColumnName = "OCITranxMainCode"
                            End If

                            If Not .Columns(5).Caption.ToString.ToLower = "oci transaction main" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(5).ColumnName = "OCITranxMain"
                            End If

                            If Not .Columns(6).Caption.ToString.ToLower = "oci transaction sub code" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(6).ColumnName = "OCITranxSubCode"
                            End If

                            If Not .Columns(7).Caption.ToString.ToLower = "oci transaction sub" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(7).ColumnName = "OCITranxSub"
                            End If

                            ' The gain/(loss) header, with its slash and brackets, must match
                            ' exactly apart from case. It is renamed Amount, the same name the
                            ' other sheets use for their money column.
                            If Not .Columns(8).Caption.ToString.ToLower = "gain/(loss)" Then
                                gf_ValidateExcelOCIColumnName = False
                            Else
                                .Columns(8).ColumnName = "Amount"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelOCIColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Checks nine SOCIE transaction headers and renames them. The first eight names match those
    ''' that the prior-year and transfer validators give, so later code can read all three sheets by
    ''' the same names. Column 8's header must read "(debit)/credit", apart from case, and becomes
    ''' Amount.
    ''' </summary>
    Private Function gf_ValidateExcelSOCIEColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelSOCIEColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Not .Columns(0).Caption.ToString.ToLower = "socie main category code" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(0).ColumnName = "MainCategoryCode"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "socie main category" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(1).ColumnName = "MainCategory"
                            End If

                            If Not .Columns(2).Caption.ToString.ToLower = "socie sub category code" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubCategoryCode"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "socie sub category" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubCategory"
                            End If

                            If Not .Columns(4).Caption.ToString.ToLower = "socie transaction main code" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(4).ColumnName = "TranxMainCode"
                            End If

                            If Not .Columns(5).Caption.ToString.ToLower = "socie transaction main" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(5).ColumnName = "TranxMain"
                            End If

                            If Not .Columns(6).Caption.ToString.ToLower = "socie transaction sub code" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(6).ColumnName = "TranxSubCode"
                            End If

                            If Not .Columns(7).Caption.ToString.ToLower = "socie transaction sub" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(7).ColumnName = "TranxSub"
                            End If

                            ' Only the caption text is compared here. The cells are not checked to
                            ' be numbers, so values that don't convert surface later, if at all.
                            If Not .Columns(8).Caption.ToString.ToLower = "(debit)/credit" Then
                                gf_ValidateExcelSOCIEColumnName = False
                            Else
                                .Columns(8).ColumnName = "Amount"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelSOCIEColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Same layout as the SOCIE transaction check, plus a tenth column at index 9. A sheet needs at
    ''' least ten columns, or Columns(9) throws and the result is False.
    ''' </summary>
    Private Function gf_ValidateExcelPYAdjColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelPYAdjColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Not .Columns(0).Caption.ToString.ToLower = "socie main category code" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(0).ColumnName = "MainCategoryCode"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "socie main category" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(1).ColumnName = "MainCategory"
                            End If

                            If Not .Columns(2).Caption.ToString.ToLower = "socie sub category code" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubCategoryCode"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "socie sub category" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubCategory"
                            End If

                            If Not .Columns(4).Caption.ToString.ToLower = "socie transaction main code" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(4).ColumnName = "TranxMainCode"
                            End If

                            If Not .Columns(5).Caption.ToString.ToLower = "socie transaction main" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(5).ColumnName = "TranxMain"
                            End If

                            If Not .Columns(6).Caption.ToString.ToLower = "socie transaction sub code" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(6).ColumnName = "TranxSubCode"
                            End If

                            If Not .Columns(7).Caption.ToString.ToLower = "socie transaction sub" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(7).ColumnName = "TranxSub"
                            End If

                            If Not .Columns(8).Caption.ToString.ToLower = "(debit)/credit" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(8).ColumnName = "Amount"
                            End If

                            ' The whole long header, quotes, brackets and commas included, must
                            ' match after lowering. Any change to its wording on the sheet, even
                            ' one space, makes the check fail. A matching column is renamed
                            ' IncludeInBF to line up with the import table's column.
                            If Not .Columns(9).Caption.ToString.ToLower = "include in bal b/f (y is 'yes', blank is 'no')" Then
                                gf_ValidateExcelPYAdjColumnName = False
                            Else
                                .Columns(9).ColumnName = "IncludeInBF"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelPYAdjColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Checks thirteen transfer headers, indices 0 to 12. The first eight are renamed as in the
    ''' SOCIE check, followed by debit and credit account code and description pairs and then
    ''' Amount. A sheet with fewer than thirteen columns throws on the first missing index, so it
    ''' returns False while the earlier columns have already been renamed.
    ''' </summary>
    Private Function gf_ValidateExcelTransferColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelTransferColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If Not .Columns(0).Caption.ToString.ToLower = "socie main category code" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(0).ColumnName = "MainCategoryCode"
                            End If

                            If Not .Columns(1).Caption.ToString.ToLower = "socie main category" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(1).ColumnName = "MainCategory"
                            End If

                            If Not .Columns(2).Caption.ToString.ToLower = "socie sub category code" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(2).ColumnName = "SubCategoryCode"
                            End If

                            If Not .Columns(3).Caption.ToString.ToLower = "socie sub category" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(3).ColumnName = "SubCategory"
                            End If

                            If Not .Columns(4).Caption.ToString.ToLower = "socie transaction main code" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(4).ColumnName = "TranxMainCode"
                            End If

                            If Not .Columns(5).Caption.ToString.ToLower = "socie transaction main" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(5).ColumnName = "TranxMain"
                            End If

                            If Not .Columns(6).Caption.ToString.ToLower = "socie transaction sub code" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(6).ColumnName = "TranxSubCode"
                            End If

                            If Not .Columns(7).Caption.ToString.ToLower = "socie transaction sub" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(7).ColumnName = "TranxSub"
                            End If

                            ' The debit pair comes before the credit pair. Swapping them on the
                            ' sheet fails both checks, since each caption is tied to its position.
                            If Not .Columns(8).Caption.ToString.ToLower = "dr account code" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(8).ColumnName = "DRAccCode"
                            End If

                            If Not .Columns(9).Caption.ToString.ToLower = "dr account description" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(9).ColumnName = "DRAccDesc"
                            End If

                            If Not .Columns(10).Caption.ToString.ToLower = "cr account code" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(10).ColumnName = "CRAccCode"
                            End If

                            If Not .Columns(11).Caption.ToString.ToLower = "cr account description" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(11).ColumnName = "CRAccDesc"
                            End If

                            ' Here the money header is plain "amount", unlike the "(debit)/credit"
                            ' and "gain/(loss)" headers of the other sheets.
                            If Not .Columns(12).Caption.ToString.ToLower = "amount" Then
                                gf_ValidateExcelTransferColumnName = False
                            Else
                                .Columns(12).ColumnName = "Amount"
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelTransferColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Checks every data row of the template sheet and reports each problem through
    ''' ps_ImportCFTempExcelValidation_Error with tblErrorLog. Each report gives a sheet column
    ''' letter, the row number and the sheet name. The result is False if any row fails, but the
    ''' loop still runs to the end, so all rows are reported in one pass. The columns are read by
    ''' the names that gf_ValidateExcelSOCIETempColumnName assigns. If that rename has not run, the
    ''' first lookup throws and the result is False.
    ''' </summary>
    Private Function pf_ImportSOCIETempExcelValidation(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String) As Boolean
        Try
            ' Starts True, and each failed check below sets it False. An empty first table, or a
            ' DataSet with no tables, returns True.
            pf_ImportSOCIETempExcelValidation = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        Dim lblnWithoutErr As Boolean
                        Dim i As Integer

                        For i = 0 To .Rows.Count - 1
                            ' The flag is reset for each row, so one row's code or description
                            ' errors don't stop the category checks on the next row.
                            lblnWithoutErr = True

                            If IsDBStrNull(.Rows(i).Item("SOCIE_Template_Code")).Length = 0 Then
                                ' The row is reported as i + 1, so the zero-based first data row
                                ' shows as 1.
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", (i + 1), 0, "Code", sOrWorksheetName)
                                pf_ImportSOCIETempExcelValidation = False
                                lblnWithoutErr = False
                            End If

                            ' Length and space checks run only on a non-empty code, so a blank
                            ' code gets just the missing-value report above.
                            If IsDBStrNull(.Rows(i).Item("SOCIE_Template_Code")) <> "" Then
                                ' Codes longer than 20 characters are reported, and the limit is
                                ' passed as the text "20". Example: a 21-character code is
                                ' reported, while a 20-character one passes.
                                If IsDBStrNull(.Rows(i).Item("SOCIE_Template_Code")).Length > 20 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", (i + 1), 1, "20", sOrWorksheetName)
                                    pf_ImportSOCIETempExcelValidation = False
                                    lblnWithoutErr = False
                                End If

                                ' This is always true inside the non-empty branch. It guards
                                ' Substring(0, 1), which would throw on an empty string.
                                If IsDBStrNull(.Rows(i).Item("SOCIE_Template_Code")).Length > 0 Then
                                    Dim sBuffer As String
                                    sBuffer = .Rows(i).Item("SOCIE_Template_Code").ToString.Substring(0, 1)
                                    ' A leading space and an embedded space are reported in turn.
                                    ' Example: " AB" gets only the leading-space report, while "A
                                    ' B" and "AB " get the CodeWithSpace report. A code never gets
                                    ' both.
                                    If sBuffer = " " Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", (i + 1), 4, "Code", sOrWorksheetName)
                                        pf_ImportSOCIETempExcelValidation = False
                                        lblnWithoutErr = False
                                    Else
                                        sBuffer = .Rows(i).Item("SOCIE_Template_Code").ToString
                                        If sBuffer.Contains(" ") Then
                                            ' The message text comes from the error resources
                                            ' under the key CodeWithSpace. The other reports pass
                                            ' a field name or a limit instead.
                                            pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "A", (i + 1), 9, clsError.resourcesError.GetString("CodeWithSpace"), sOrWorksheetName)
                                            pf_ImportSOCIETempExcelValidation = False
                                            lblnWithoutErr = False
                                        End If
                                    End If
                                End If
                            End If

                            If IsDBStrNull(.Rows(i).Item("Description")).Length = 0 Then
                                pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", (i + 1), 0, "Description", sOrWorksheetName)
                                pf_ImportSOCIETempExcelValidation = False
                                lblnWithoutErr = False
                            End If

                            ' Description gets the same shape of checks as the code, with a limit
                            ' of 100 characters. Spaces inside the text are allowed, and only the
                            ' first and last characters are tested.
                            If IsDBStrNull(.Rows(i).Item("Description")) <> "" Then
                                If IsDBStrNull(.Rows(i).Item("Description")).Length > 100 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", (i + 1), 1, "100", sOrWorksheetName)
                                    pf_ImportSOCIETempExcelValidation = False
                                    lblnWithoutErr = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("Description")).Length > 0 Then
                                    Dim sBuffer As String
                                    ' The leading and trailing checks are independent, so " Sales
                                    ' " is reported twice, once for each end.
                                    sBuffer = .Rows(i).Item("Description").ToString.Substring(0, 1)
                                    If sBuffer = " " Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", (i + 1), 4, "Description", sOrWorksheetName)
                                        pf_ImportSOCIETempExcelValidation = False
                                        lblnWithoutErr = False
                                    End If

                                    ' Substring(Length - 1, 1) takes the last character. That is
                                    ' safe only because the Length > 0 test above has ruled out an
                                    ' empty string.
                                    sBuffer = .Rows(i).Item("Description").ToString.Substring(.Rows(i).Item("Description").ToString.Length - 1, 1)
                                    If sBuffer = " " Then
                                        pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "B", (i + 1), 16, "Description", sOrWorksheetName)
                                        pf_ImportSOCIETempExcelValidation = False
                                        lblnWithoutErr = False
                                    End If
                                End If
                            End If

                            ' Columns C to F are checked only when the code and description
                            ' passed. A row with a bad code or description is not also reported
                            ' for missing categories. These checks test only for blank values, not
                            ' for length or spaces.
                            If lblnWithoutErr = True Then
                                If IsDBStrNull(.Rows(i).Item("MainCategoryCode")).Length = 0 Then
                                    ' Each category report names the field by its sheet header
                                    ' text, for example "SOCIE Main Category Code", rather than by
                                    ' the renamed column.
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "C", (i + 1), 0, "SOCIE Main Category Code", sOrWorksheetName)
                                    pf_ImportSOCIETempExcelValidation = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("MainCategory")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "D", (i + 1), 0, "SOCIE Main Category", sOrWorksheetName)
                                    pf_ImportSOCIETempExcelValidation = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("SubCategoryCode")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "E", (i + 1), 0, "SOCIE Sub Category Code", sOrWorksheetName)
                                    pf_ImportSOCIETempExcelValidation = False
                                End If

                                If IsDBStrNull(.Rows(i).Item("SubCategory")).Length = 0 Then
                                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, "F", (i + 1), 0, "SOCIE Sub Category", sOrWorksheetName)
                                    pf_ImportSOCIETempExcelValidation = False
                                End If
                            End If
                        Next

                    End With
                End If
            End With

        Catch ex As Exception
            ' The exception goes to the shared error handler, and the result becomes False.
            ' Reports already added to tblErrorLog for earlier rows stay there.
            gclsError.gf_ErrorHandler(ex, False)
            pf_ImportSOCIETempExcelValidation = False
        End Try
    End Function

#End Region

End Class
