' Builds a two-sheet Excel workbook of sub-group NTFS figures and comments for one period, one
' group entity, a template choice and a conversion rule. The form first wires its lookups through
' the gf_IntializeForm overloads and gf_IntializeConversionRule, then calls the long gf_Validate
' overload, which also checks accumulated comment lengths in the database. gf_ExportTemplate then
' rebuilds the two tables in lDSExport with gf_ClearDatatable and fills them from a stored
' procedure in gf_InitializeExcel. It renders that dataset to an .xls file through a report,
' reopens the file in Excel to reformat and rename the sheets, and writes an audit entry.
' lDSExport and its two tables are the state shared across these steps, so gf_ClearDatatable must
' run before gf_InitializeExcel on every export.
Imports DralaNorBusiness
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop

Public Class clsTrxNTFSV2SubGroupExport
    Inherits clsData
    ''' <summary>
    ''' Helper that renders lDSExport to the .xls file that gf_ExportTemplate later reopens.
    ''' </summary>
    Dim pclsWNTATemplateSetup As New clsWNTATemplateSetup
    ''' <summary>
    ''' Used only to produce the fiscal-period part of the default export file name.
    ''' </summary>
    Dim pclsCommonUseCode As New clsCommonUseCode
    ''' <summary>
    ''' The first report sheet ("Sheet1") is renamed to this after export.
    ''' </summary>
    Public strNTFSDataWsName As String = "NTFS_SubGtoup_Data"
    ''' <summary>
    ''' The second report sheet ("Sheet2") is renamed to this after export.
    ''' </summary>
    Public strNTFSCommentWsName As String = "NTFS_SubGtoup_Comment"
    ''' <summary>
    ''' Holds the two export tables by name and is handed as a whole to the report renderer, so
    ''' table names must stay in step with gf_InitializeExcel's IndexOf lookups.
    ''' </summary>
    Dim lDSExport As New DataSet("DsExport")

    ''' <summary>
    ''' Field initializers run in declaration order, so lDSExport already exists here and both
    ''' tables exist from construction onward, with no columns until gf_ClearDatatable runs.
    ''' </summary>
    Private dtExportNTFSData As DataTable = lDSExport.Tables.Add("dtExportNTFSData")
    Private dtExportNTFSComment As DataTable = lDSExport.Tables.Add("dtExportNTFSComment")

    ''' <summary>
    ''' Copy of TransactionYearType taken when the form is initialised and shown on the period
    ''' label.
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
    ''' Sets up the group lookup, the period label, the period list and the template lookup in one
    ''' call, delegating the template part to the two-argument overload so it matches the current
    ''' checkbox state.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef chkTemplatePlan As CheckBox) As Boolean
        Try
            pgTransactionYearType = TransactionYearType

            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Only entities flagged IsGroup under the current GroupId are offered; the chosen
                ' row's Fin_Entity_Main_Code later becomes @SubGroupCode and the EntityCode filter
                ' in validation.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' Description is what the lookup displays; the code reads other columns such as
                ' Fin_Entity_Main_Code through Text("column").
                .ReturnValue = "Description"
            End With

            lblPeriod.Text = pgTransactionYearType
            gf_retrieveLookUpPeriod(cboPeriod, "")
            gf_IntializeForm(cboTemplate, chkTemplatePlan)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Chooses between template plans and note setups according to chkTemplatePlan, aliasing both
    ''' to Code and Description so the display column is the same either way. The key column differs
    ''' (Fin_Notes_TemplatePlan_Code against Fin_Notes_Code), and gf_InitializeExcel reads the key
    ''' that matches the same checkbox, so the lookup and the checkbox must agree when exporting.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef chkTemplatePlan As CheckBox) As Boolean
        Try
            With cboTemplate
                .ConnectionString = strConnection
                If chkTemplatePlan.Checked = True Then
                    .SetQuerry = "SELECT Fin_Notes_TemplatePlan_Code, Code, Description FROM M_NotesV2_TemplatePlan_Main WITH (NOLOCK) "
                    ' The ordering is placed inside WhereClause here, whereas the group and
                    ' conversion lookups use the OrderBy property.
                    .WhereClause = "WHERE GroupCode='" & GroupId & "' ORDER BY Code"
                Else
                    .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code AS Code, Notes_Main_Description AS Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                    .WhereClause = "WHERE GroupCode='" & GroupId & "' ORDER BY Notes_Main_Code"
                End If
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Configures the conversion rule lookup and preselects the rule whose Code sorts first within
    ''' the group, so the form opens with a rule already chosen.
    ''' </summary>
    Function gf_IntializeConversionRule(ByRef cboConversionRule As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboConversionRule
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_Conversion_Code, Code, Description FROM M_Notes_Conversion WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode='" & GroupId & "'"
                .OrderBy = "ORDER BY Code "
                .ReturnValue = "Description"
            End With

            Dim dsComboBox As New DataSet()

            ' The subquery picks the lowest Code for the group; if several rules share that Code,
            ' all are returned and only the first row is used below.
            Dim sqlState As String = "SELECT Fin_Notes_Conversion_Code, Code, Description FROM M_Notes_Conversion WITH (NOLOCK) " & _
                                     "WHERE GroupCode = '" & GroupId & "' AND Code = (SELECT TOP 1 Code FROM M_Notes_Conversion WITH (NOLOCK) " & _
                                                                                      "WHERE GroupCode = '" & GroupId & "' ORDER BY Code) "

            dsComboBox = gf_ExecuteDataset(sqlState)

            With dsComboBox
                ' When the group has no conversion rules nothing is preselected, and the long
                ' gf_Validate overload then rejects the empty lookup.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            cboConversionRule.ReturnID(.Rows(0).Item("Fin_Notes_Conversion_Code"), "Fin_Notes_Conversion_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the required inputs in a fixed order, stopping at the first failure with the error
    ''' shown on that control, then checks that merged comments stay within 2500 characters. Unlike
    ''' the field checks, all length problems are collected and reported together in one warning.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                ByRef chkDefaultName As CheckBox, ByRef txtFileName As DrateTix.FMerge_TextBox, _
                                ByRef chkAllTemplate As CheckBox, ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                                ByRef cboConversionRule As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            Dim dsNTFSValidate As New DataSet
            Dim dsNTFSCommentValidate As New DataSet
            Dim dsComment As New DataSet

            Dim dtNTFSValidate As DataTable

            Dim sSQLState1 As String
            Dim strError As String

            Dim iRowCode As Integer
            Dim iIcount As Integer
            Dim iRow As Integer
            Dim iComment As Integer

            Dim sTemplateConversionCode As String
            Dim sConversionNotesCode As String
            Dim sTemplateConversionDesc As String
            Dim sStateNTFSComment As String
            Dim strNotesMainCode As String
            Dim strNotesMainDesc As String

            Dim iRowCommentOne As Integer
            Dim iRowCommentTwo As Integer
            Dim strTemplateCommentOne As String
            Dim strTemplateCommentTwo As String

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            If cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            End If

            ' The folder overload clears the ErrorProvider again; no error has been set yet at
            ' this point, so nothing shown is lost.
            If gf_Validate(ErrorProvider, txtDefaultLoc) = False Then
                gf_Validate = False
                Exit Function
            End If

            If chkDefaultName.Checked = False And txtFileName.Text.Trim = "" Then
                ErrorProvider.SetError(txtFileName, resourcesError.GetString("InvalidFileName"))
                gf_Validate = False
                Exit Function
            End If

            If chkAllTemplate.Checked = False And cboTemplate.Text = "" Then
                ErrorProvider.SetError(cboTemplate, resourcesError.GetString("InvalidJournalTemplateCode"))
                gf_Validate = False
                Exit Function
            End If

            If cboConversionRule.Text.Trim = "" Then
                ErrorProvider.SetError(cboConversionRule, resourcesError.GetString("InvalidNTFSConversionRuleDesc"))
                gf_Validate = False
                Exit Function
            End If

            ' Key of the selected conversion rule; it scopes both the duplicate search and the
            ' comment-length query.
            sTemplateConversionCode = cboConversionRule.Text("Fin_Notes_Conversion_Code")

            strError = ""
            ' Finds Code and Description pairs that occur on more than one row of the selected
            ' rule. RowNo counts rows that share the group, Code, Description and rule, and only
            ' pairs with RowNo above 1 are returned, so a rule whose pairs are all unique skips
            ' the length check entirely.
            sSQLState1 = ";WITH tblTemp(Code, Description, RowNo) AS " & _
                    "    ( " & _
                    "        SELECT DISTINCT Code, Description, " & _
                    "                        (SELECT COUNT(*) FROM M_Notes_ConvesionNotes X WITH (NOLOCK) " & _
                    "                         WHERE A.GroupCode = X.GroupCode AND A.Code = X.Code AND A.Description = X.Description AND " & _
                    "                               A.Fin_Notes_Conversion_Code = X.Fin_Notes_Conversion_Code) AS RowNo " & _
                    "        FROM M_Notes_ConvesionNotes A WITH (NOLOCK) " & _
                    "        WHERE GroupCode = '" & GroupId & "' AND Fin_Notes_Conversion_Code = '" & sTemplateConversionCode & "' " & _
                    "    ) SELECT * FROM tblTemp WHERE RowNo > 1"

            dsNTFSValidate = gf_NewExecuteDataset(sSQLState1)

            With dsNTFSValidate
                If .Tables.Count > 0 Then
                    dtNTFSValidate = .Tables(0)
                    If dtNTFSValidate.Rows.Count > 0 Then
                        For iRow = 0 To dtNTFSValidate.Rows.Count - 1
                            sConversionNotesCode = dtNTFSValidate.Rows(iRow).Item("Code")
                            sTemplateConversionDesc = dtNTFSValidate.Rows(iRow).Item("Description")
                            iIcount = dtNTFSValidate.Rows(iRow).Item("RowNo")

                            ' One less than the number of mappings, added to the summed lengths
                            ' below as one extra character per additional mapping; for example
                            ' RowNo 3 adds 2.
                            iRowCode = iIcount - 1

                            strNotesMainCode = sConversionNotesCode
                            ' Apostrophes are doubled so a code or description containing one does
                            ' not end the SQL string literal early.
                            strNotesMainCode = strNotesMainCode.Replace("'", "''")

                            strNotesMainDesc = sTemplateConversionDesc
                            strNotesMainDesc = strNotesMainDesc.Replace("'", "''")


                            ' Shared FROM and WHERE fragment, reused both for the length sum and
                            ' for listing the affected templates, so both queries see the same
                            ' comment rows for this period, sub-group, pair and rule.
                            sStateNTFSComment = "FROM Trx_NotesV2_SubGrComment A WITH (NOLOCK) INNER JOIN " & _
                                                "     M_NotesV2_Setup_Main B WITH (NOLOCK) ON " & _
                                                "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                                                "     INNER JOIN M_Notes_ConvesionNotes C WITH (NOLOCK) ON B.Fin_Notes_Code = C.Fin_Notes_Code " & _
                                                " WHERE A.GroupCode = '" & GroupId & "' AND " & _
                                                "       Fin_Period_Code = '" & cboPeriod.Text("Fin_Period_Code") & "' AND " & _
                                                "       EntityCode = '" & cboGroup.Text("Fin_Entity_Main_Code") & "' AND " & _
                                                "       C.Code = '" & strNotesMainCode & "' AND C.Description = '" & strNotesMainDesc & "' AND " & _
                                                "       Fin_Notes_Conversion_Code = '" & sTemplateConversionCode & "'"

                            ' Worked example: three matching comments of lengths 1000, 900 and 700
                            ' with RowNo 3 give 2600 + 2 = 2602, which fails the check below. SUM
                            ' skips NULL comments, and when no rows match it returns NULL.
                            sSQLState1 = ";WITH tblTemp(CommentOne, CommentTwo) AS " & _
                                         "    ( " & _
                                         "        SELECT LEN(A.CommentOne), LEN(A.CommentTwo) " & _
                                         "        " & sStateNTFSComment & _
                                         "    ) SELECT SUM(CommentOne) + " & iRowCode & " AS CommentOne, " & _
                                         "       SUM(CommentTwo) + " & iRowCode & " AS CommentTwo FROM tblTemp"

                            dsNTFSCommentValidate = gf_ExecuteDataset(sSQLState1)

                            If dsNTFSCommentValidate.Tables.Count > 0 Then
                                If dsNTFSCommentValidate.Tables(0).Rows.Count > 0 Then
                                    ' A NULL total, for example when no comment rows match, is
                                    ' treated as 0 and therefore passes.
                                    iRowCommentOne = IIf(IsDBNull(dsNTFSCommentValidate.Tables(0).Rows(0).Item("CommentOne")), 0, dsNTFSCommentValidate.Tables(0).Rows(0).Item("CommentOne"))
                                    iRowCommentTwo = IIf(IsDBNull(dsNTFSCommentValidate.Tables(0).Rows(0).Item("CommentTwo")), 0, dsNTFSCommentValidate.Tables(0).Rows(0).Item("CommentTwo"))

                                    ' The limit is strict, so a total of exactly 2500 is accepted.
                                    If iRowCommentOne > 2500 Then

                                        sSQLState1 = "SELECT Notes_Main_Code, Notes_Main_Description " & sStateNTFSComment
                                        dsComment = gf_ExecuteDataset(sSQLState1)

                                        strTemplateCommentOne = ""
                                        If dsComment.Tables.Count > 0 Then
                                            If dsComment.Tables(0).Rows.Count > 0 Then
                                                For iComment = 0 To dsComment.Tables(0).Rows.Count - 1
                                                    ' Builds a list such as "A","B" from each matching
                                                    ' template description, wrapping each in quotes and
                                                    ' adding a trailing comma that is removed
                                                    ' afterwards.
                                                    strTemplateCommentOne = strTemplateCommentOne & """" & dsComment.Tables(0).Rows(iComment).Item("Notes_Main_Description") & Chr(34) & ","
                                                Next
                                            End If
                                        End If

                                        If strTemplateCommentOne <> "" Then strTemplateCommentOne = strTemplateCommentOne.Remove(strTemplateCommentOne.Length - 1, 1)

                                        ' Each problem goes on its own line so that all offending
                                        ' pairs appear in the single warning shown at the end.
                                        If strError <> "" Then strError += vbNewLine

                                        strError += "The accumulate Comment One for template conversion code """ & sConversionNotesCode & """ and " & _
                                                        "template conversion description """ & sTemplateConversionDesc & """ for template " & strTemplateCommentOne & " is more than 2500 characters"
                                    End If

                                    ' Mirrors the Comment One check for CommentTwo, rerunning the
                                    ' same template listing query to name the templates involved.
                                    If iRowCommentTwo > 2500 Then

                                        sSQLState1 = "SELECT Notes_Main_Code, Notes_Main_Description " & sStateNTFSComment
                                        dsComment = gf_ExecuteDataset(sSQLState1)

                                        strTemplateCommentTwo = ""
                                        If dsComment.Tables.Count > 0 Then
                                            If dsComment.Tables(0).Rows.Count > 0 Then
                                                For iComment = 0 To dsComment.Tables(0).Rows.Count - 1
                                                    strTemplateCommentTwo = strTemplateCommentTwo & """" & dsComment.Tables(0).Rows(iComment).Item("Notes_Main_Description") & Chr(34) & ","
                                                Next
                                            End If
                                        End If

                                        If strTemplateCommentTwo <> "" Then strTemplateCommentTwo = strTemplateCommentTwo.Remove(strTemplateCommentTwo.Length - 1, 1)

                                        If strError <> "" Then strError += vbNewLine

                                        strError += "The accumulate Comment Two for template conversion code """ & sConversionNotesCode & """ and " & _
                                                        "template conversion description """ & sTemplateConversionDesc & """ for template " & strTemplateCommentTwo & " is more than 2500 characters"
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End With

            ' Any collected length problem fails validation after every duplicated pair has been
            ' examined.
            If strError <> "" Then
                gclsError.gf_ErrorHandler(strError, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception, including a failed query, makes validation fail rather than let the
            ' export proceed.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Rejects a blank path first, moving focus to the box, and then a folder that does not exist;
    ''' only the blank case moves focus.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Clears both rows and columns and then re-adds the schema, so every export starts from the
    ''' same column layout whatever an earlier run left behind. gf_InitializeExcel copies into these
    ''' columns by name and never fills Column_Code, so that column stays empty in every exported
    ''' row.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportNTFSData.Rows.Clear()
            dtExportNTFSData.Columns.Clear()
            dtExportNTFSComment.Rows.Clear()
            dtExportNTFSComment.Columns.Clear()

            With dtExportNTFSData
                .Columns.Add("Notes_Main_Code", GetType(String))
                .Columns.Add("Notes_Main_Description", GetType(String))
                .Columns.Add("NTFSColummCode", GetType(String))
                .Columns.Add("NTFSColumn", GetType(String))
                .Columns.Add("NTFSRowCode", GetType(String))
                .Columns.Add("NTFSRow", GetType(String))
                .Columns.Add("Column_Code", GetType(String))
                ' Row_Code and Forex_ImportValue are typed, so values from the stored procedure
                ' must convert to Integer and Double when copied or the copy throws.
                .Columns.Add("Row_Code", GetType(Integer))
                .Columns.Add("Forex_ImportValue", GetType(Double))
                .Columns.Add("ValuesSetting", GetType(String))
                .Columns.Add("Nature", GetType(String))
            End With

            With dtExportNTFSComment
                .Columns.Add("Notes_Main_Code", GetType(String))
                .Columns.Add("Notes_Main_Description", GetType(String))
                .Columns.Add("CommentOne", GetType(String))
                .Columns.Add("CommentTwo", GetType(String))
            End With

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the export: rebuild and fill the tables, work out the file name, confirm any overwrite,
    ''' render the .xls, reformat it in Excel, save, close Excel and write the audit entry. Returns
    ''' False if filling, the overwrite prompt, rendering or auditing fails; every exit path passes
    ''' the Excel instance to gf_KillExcelProcess.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef txtDefaultLoc As DrateTix.FMerge_TextBox, _
                                      ByRef txtFileName As DrateTix.FMerge_TextBox, ByRef chkDefaultName As CheckBox, ByRef chkAllTemplate As CheckBox, _
                                      ByRef chkTemplatePlan As CheckBox, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboConversionRule As DrateTix.FMerge_LookUp, _
                                      ByRef sFormName As String) As Boolean

        ' Excel starts as soon as the method is entered, which is why even the early exits, where
        ' wb is still Nothing, call gf_KillExcelProcess.
        Dim ExcelApp As New Excel.Application
        Dim mWorkSheet As Excel.Worksheet
        Dim mWorkSheetGridLine As Excel.Worksheet
        Dim wb As Excel.Workbook

        Dim freezeRange As String
        Dim strLocation As String
        Dim strFileName As String
        Dim ws As Excel.Worksheet
        Dim X As Excel.Range

        Dim RepViewerExcel As ReportViewer
        Dim strCsvReportLocation As String
        Dim strAuditLogPeriodCode As String
        Dim strAuditLogGroupCode As String
        Dim strAuditLogSelectedEntityOrGroup As String
        Dim strAuditLogSelectedYear As String
        Dim strAuditLogDescription As String
        Dim strAuditLogTemplate As String
        Dim strAuditLogPrincipal As String
        Dim strAuditLogPrincipalDescription As String
        Dim strAuditLogPrincipalAccountType As String
        Dim strAuditLogAdjustmentNo As String
        Dim strAuditLogCutpoint As String
        Dim strAuditLogReference As String
        Dim strAuditLogRemark As String
        Dim blAutomated As Boolean
        Dim strReportDataSourceName As String
        Dim strReportFileName As String
        Dim strLocationAutomated As String
        Dim strFileNameAutomated As String
        Dim strTransactionType As String

        Dim sError As String

        Try
            gf_ExportTemplate = True

            strLocation = txtDefaultLoc.Text.Trim
            strLocationAutomated = ""
            RepViewerExcel = New ReportViewer
            strReportFileName = "NTFS_SubGroup_Export.rdlc"
            strReportDataSourceName = "DS_Temp_Rpt_QuanliyingSummary"
            strCsvReportLocation = "TemplateReport"
            ' The literal "ABC" is passed through as the transaction type argument to
            ' gf_ExecuteExcel.
            strTransactionType = "ABC"
            ' Must come before gf_InitializeExcel, which looks up these tables by name and fills
            ' the columns defined here.
            gf_ClearDatatable()

            ' If the data cannot be loaded, or the procedure does not return exactly two tables,
            ' no file is written.
            If gf_InitializeExcel(chkAllTemplate, chkTemplatePlan, cboTemplate, cboPeriod, cboGroup, cboConversionRule) = False Then
                ExcelApp.DisplayAlerts = False
                gf_KillExcelProcess(ExcelApp, wb)
                gf_ExportTemplate = False
                Exit Function
            End If

            strFileName = txtFileName.Text.Trim
            If strFileName = "" Then
                ' Default name, for example NTFS_SubGroup_Data_North_ followed by CurrentYear and
                ' the period text for a group displayed as "North"; it uses the displayed
                ' description rather than the entity code.
                strFileName = "NTFS_SubGroup_Data_" & cboGroup.Text.Trim & "_" & CurrentYear & "_" & pclsCommonUseCode.gf_RetriveExportSelectedFiscalPeriod(cboPeriod)
            Else
                ' sError is used here only as scratch space for the file name.
                sError = strFileName
                ' Removes an .xlsx or .xls ending regardless of case; for "a.xls.xlsx" the first
                ' pass gives "a.xls" and the second gives "a", because the ".xls" is added back
                ' when the file is built.
                sError = System.Text.RegularExpressions.Regex.Replace(sError, "\.xlsx$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                sError = System.Text.RegularExpressions.Regex.Replace(sError, "\.xls$", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                strFileName = sError
            End If

            gs_ReplaceFileNameNotAllowSpecialChar(strFileName)

            ''START CHECK Overwrite or not
            If (File.Exists(strLocation + "\" + strFileName + ".xls") = True) Then
                ' Asked only when the target .xls already exists; any answer other than Yes stops
                ' the export without touching the file.
                Dim dlgReturn As DialogResult = gclsError.gf_DialogResult("OverWriteExcel")
                If Not dlgReturn = DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    ExcelApp.DisplayAlerts = False
                    gf_KillExcelProcess(ExcelApp, wb)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' The next step opens strLocation\strFileName.xls, so this call is expected to write
            ' the rendered report to exactly that path.
            pclsWNTATemplateSetup.gf_ExecuteExcel(True, RepViewerExcel, lDSExport, strCsvReportLocation, strReportDataSourceName, _
                                                  strReportFileName, strFileName, strTransactionType, strLocationAutomated, strLocation)

            ' The rendered file is reopened in Excel only to adjust layout and formats that the
            ' report output does not set.
            wb = ExcelApp.Workbooks.Open(strLocation + "\" + strFileName + ".xls")

            mWorkSheet = wb.Sheets("Sheet1")
            With mWorkSheet
                ' Column J is removed first, so the column numbers and the H used below refer to
                ' the layout after the deletion.
                X = .Columns("J")
                X.Select()
                X.Delete()
                .Range("A1", "A1").Select()
                ' Columns 1 to 6 and 8 get the text format "@", column 7 keeps its format, and
                ' column 9 gets a six-decimal number format.
                .Columns(1).NumberFormat = "@" 'Charater
                .Columns(2).NumberFormat = "@" 'Charater
                .Columns(3).NumberFormat = "@" 'Charater
                .Columns(4).NumberFormat = "@" 'Charater
                .Columns(5).NumberFormat = "@" 'Charater
                .Columns(6).NumberFormat = "@" 'Charater
                .Columns(8).NumberFormat = "@" 'Charater
                .Columns(9).NumberFormat = "###,###,###,###,###,##0.000000"
                .Columns("H").HorizontalAlignment = Excel.Constants.xlCenter
                .Name = strNTFSDataWsName
            End With

            mWorkSheetGridLine = wb.Sheets("Sheet2")
            With mWorkSheetGridLine
                ' The comment sheet loses its first row, while the data sheet keeps its header
                ' row.
                .Range("A1", "A1").EntireRow.Delete()
                .Columns(1).NumberFormat = "@" 'Charater
                .Columns(2).NumberFormat = "@" 'Charater
                .Columns(3).NumberFormat = "@" 'Charater
                .Columns(4).NumberFormat = "@" 'Charater
                .Name = strNTFSCommentWsName
            End With

            ' DisplayGridlines belongs to the window, so each sheet has to be activated for the
            ' setting to apply to it.
            For Each ws In wb.Worksheets
                ws.Activate()
                ExcelApp.ActiveWindow.DisplayGridlines = True
            Next

            ' Freezing at C2 keeps the first row and the first two columns in view on both sheets.
            freezeRange = "C2"
            gf_FreezePanel(freezeRange, mWorkSheet, ExcelApp, wb)
            freezeRange = "C2"
            gf_FreezePanel(freezeRange, mWorkSheetGridLine, ExcelApp, wb)

            ' Selecting the data sheet before saving makes the workbook open on it.
            mWorkSheet.Select()
            wb.Save()

            ' Excel is closed before the audit insert, so a failed audit entry does not leave
            ' Excel running.
            gf_KillExcelProcess(ExcelApp, wb)

            'Insert Audit trail
            strAuditLogPeriodCode = ""
            strAuditLogGroupCode = ""
            strAuditLogSelectedEntityOrGroup = ""
            strAuditLogSelectedYear = ""
            strAuditLogDescription = ""
            strAuditLogTemplate = ""
            strAuditLogPrincipal = ""
            strAuditLogPrincipalDescription = ""
            strAuditLogPrincipalAccountType = ""
            strAuditLogAdjustmentNo = ""
            strAuditLogCutpoint = ""
            strAuditLogReference = ""
            ' Apart from the form and file names, only this remark carries information into the
            ' audit entry; the other fields stay blank.
            strAuditLogRemark = "Export"
            blAutomated = False
            strFileNameAutomated = ""

            ' A failed audit insert returns False even though the workbook has already been saved.
            If gf_AuditTrialInsert(sFormName, strFileName, strAuditLogPeriodCode, strAuditLogGroupCode, strAuditLogSelectedEntityOrGroup, strAuditLogSelectedYear, strAuditLogDescription, strAuditLogTemplate, strAuditLogPrincipal, strAuditLogPrincipalDescription, strAuditLogPrincipalAccountType, strAuditLogAdjustmentNo, strAuditLogCutpoint, strAuditLogReference, strAuditLogRemark, blAutomated, strFileNameAutomated) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            sError = ex.Message()
            ' Rewrites the file-in-use error into a shorter message; any other error text is shown
            ' unchanged.
            If sError.Contains("The process cannot access the file") And sError.Contains("because it is being used by another process") Then
                sError = "The process cannot access to the Excel file because it is already open"
            End If

            gclsError.gf_ErrorHandler(sError, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
            gf_ExportTemplate = False
            ' Alerts are turned off so closing Excel after an error does not stop on a save
            ' prompt.
            ExcelApp.DisplayAlerts = False
            gf_KillExcelProcess(ExcelApp, wb)
        End Try
    End Function

    ''' <summary>
    ''' Clears the two export tables, calls the export stored procedure with the period, sub-group,
    ''' template choice and conversion rule, and copies its two result tables into them by column
    ''' name. Returns False when the procedure does not return exactly two tables or when anything
    ''' throws.
    ''' </summary>
    Private Function gf_InitializeExcel(ByRef chkAllTemplate As CheckBox, ByRef chkTemplatePlan As CheckBox, ByRef cboTemplate As DrateTix.FMerge_LookUp, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboConversionRule As DrateTix.FMerge_LookUp) As Boolean
        Dim dtExcelNTFSData As DataTable = New DataTable()
        Dim dtExcelNTFSComment As DataTable = New DataTable()
        Dim iCol As Integer
        Dim dsResult As DataSet = New DataSet
        Dim ParamGroupCode As SqlClient.SqlParameter
        Dim ParamEntityCode As SqlClient.SqlParameter
        Dim ParamFinPeriodCode As SqlClient.SqlParameter
        Dim ParamAllTemplate As SqlClient.SqlParameter
        Dim ParamTemplatePlan As SqlClient.SqlParameter
        Dim ParamNotesMainCode As SqlClient.SqlParameter
        Dim ParamConversionCode As SqlClient.SqlParameter
        Dim sStoreProcedureName As String
        Dim drNTFSData As DataRow
        Dim drNTFSComment As DataRow

        Try
            gf_InitializeExcel = True
            dsResult = New DataSet
            dtExcelNTFSData = New DataTable
            dtExcelNTFSComment = New DataTable
            With lDSExport
                If .Tables.Count > 0 Then
                    ' The tables are found by name; both were added when the class was
                    ' constructed, so the lookups succeed.
                    dtExcelNTFSData = .Tables(.Tables.IndexOf("dtExportNTFSData"))
                    dtExcelNTFSComment = .Tables(.Tables.IndexOf("dtExportNTFSComment"))
                End If
            End With

            dtExcelNTFSData.Rows.Clear()
            dtExcelNTFSComment.Rows.Clear()

            ''start StoreProcedureName
            sStoreProcedureName = "Movement_NTFSV2_SubGroup_Export"

            ' Every key is sent as an Int, so each lookup value read below must be numeric or the
            ' call throws and is caught.
            ParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParamEntityCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            ParamFinPeriodCode = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            ParamAllTemplate = New SqlClient.SqlParameter("@AllTemplate", SqlDbType.Bit)
            ParamTemplatePlan = New SqlClient.SqlParameter("@TemplatePlan", SqlDbType.Bit)
            ParamNotesMainCode = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ParamConversionCode = New SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)

            ''start Passing Parameter Code
            ParamGroupCode.Value = GroupId
            ParamEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            ParamFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            ' All templates sends AllTemplate 1, TemplatePlan 0 and code 0, ignoring the plan
            ' checkbox; otherwise TemplatePlan follows chkTemplatePlan and the code is read from
            ' the matching key column of the template lookup.
            If chkAllTemplate.Checked = True Then
                ParamAllTemplate.Value = 1
                ParamTemplatePlan.Value = 0
                ParamNotesMainCode.Value = 0
            Else
                ParamAllTemplate.Value = 0
                If chkTemplatePlan.Checked = True Then
                    ParamTemplatePlan.Value = 1
                    ParamNotesMainCode.Value = cboTemplate.Text("Fin_Notes_TemplatePlan_Code")
                Else
                    ParamTemplatePlan.Value = 0
                    ParamNotesMainCode.Value = cboTemplate.Text("Fin_Notes_Code")
                End If
            End If

            ParamConversionCode.Value = cboConversionRule.Text("Fin_Notes_Conversion_Code")

            dsResult = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoreProcedureName, ParamGroupCode, ParamEntityCode, ParamFinPeriodCode, ParamAllTemplate, ParamTemplatePlan, ParamNotesMainCode, ParamConversionCode)

            With dsResult
                If .Tables.Count > 0 Then
                    ' Exactly two tables are accepted, and they are taken in order: the first
                    ' holds the data and the second the comments. Naming them lets the copy steps
                    ' below find them with IndexOf.
                    If .Tables.Count = 2 Then
                        For iCol = 0 To .Tables.Count - 1
                            If iCol = 0 Then .Tables(iCol).TableName = "dtblNTFSData"
                            If iCol = 1 Then .Tables(iCol).TableName = "dtblNTFSComment"
                        Next
                    Else
                        gf_InitializeExcel = False
                        Exit Function
                    End If
                Else
                    gf_InitializeExcel = False
                    Exit Function
                End If
            End With

            With dsResult
                If .Tables.Count > 0 Then
                    ' Copies column by column into the export schema; Column_Code is not copied,
                    ' and an empty result leaves the table with no rows rather than failing.
                    With .Tables(.Tables.IndexOf("dtblNTFSData"))
                        If .Rows.Count > 0 Then
                            For iCol = 0 To .Rows.Count - 1
                                drNTFSData = dtExcelNTFSData.NewRow()
                                drNTFSData("Notes_Main_Code") = .Rows(iCol).Item("Notes_Main_Code")
                                drNTFSData("Notes_Main_Description") = .Rows(iCol).Item("Notes_Main_Description")
                                drNTFSData("NTFSColummCode") = .Rows(iCol).Item("NTFSColummCode")
                                drNTFSData("NTFSColumn") = .Rows(iCol).Item("NTFSColumn")
                                drNTFSData("NTFSRowCode") = .Rows(iCol).Item("NTFSRowCode")
                                drNTFSData("NTFSRow") = .Rows(iCol).Item("NTFSRow")
                                drNTFSData("Row_Code") = .Rows(iCol).Item("Row_Code")
                                drNTFSData("Forex_ImportValue") = .Rows(iCol).Item("Forex_ImportValue")
                                drNTFSData("ValuesSetting") = .Rows(iCol).Item("ValuesSetting")
                                drNTFSData("Nature") = .Rows(iCol).Item("Nature")
                                dtExcelNTFSData.Rows.Add(drNTFSData)
                            Next
                        End If
                    End With
                End If
            End With

            With dsResult
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("dtblNTFSComment"))
                        If .Rows.Count > 0 Then
                            For iCol = 0 To .Rows.Count - 1
                                drNTFSComment = dtExcelNTFSComment.NewRow()
                                ' Comment rows carry only the note code, the description and the
                                ' two comment texts.
                                drNTFSComment("Notes_Main_Code") = .Rows(iCol).Item("Notes_Main_Code")
                                drNTFSComment("Notes_Main_Description") = .Rows(iCol).Item("Notes_Main_Description")
                                drNTFSComment("CommentOne") = .Rows(iCol).Item("CommentOne")
                                drNTFSComment("CommentTwo") = .Rows(iCol).Item("CommentTwo")
                                dtExcelNTFSComment.Rows.Add(drNTFSComment)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_InitializeExcel = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns whether the current user group may run the "NTFSTrans" process form; any exception
    ''' counts as not allowed.
    ''' </summary>
    Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("NTFSTrans", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
