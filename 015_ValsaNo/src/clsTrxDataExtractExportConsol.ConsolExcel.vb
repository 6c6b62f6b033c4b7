' Checks and refreshes a consolidation Excel workbook from a data extract & export template pack.
' The first gf_Validate overload only checks that a file path was entered and that the file
' exists. The second applies only to packs with templates whose data source is 200 or 220: it
' checks that two budget report grouping entities are chosen, that they differ, and that their
' group type agrees with the report grouping entities. gf_UpdateExcelWs reads the pack's templates
' and makes sure each one has a matching worksheet, adding missing ones when validation is
' ignored. It then passes the same template DataSet through gf_ProcessData, gf_ProcessReport and
' gf_UpdateWorkSheet in that order, stopping at the first step that reports failure. The steps
' share a temporary .xls beside the target workbook and a progress bar that climbs from 0 to 100%,
' and a successful run ends with an audit trail record.
Imports System.IO
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports Microsoft.Office.Interop
Imports DrateTix

Partial Public Class clsTrxDataExtractExportConsol
    Inherits FMergeBusiness.clsData

#Region "Data Extract & Export Consol"

#Region "Function Validate"
    ''' <summary>
    ''' Returns True unless the path box is blank or names no existing file. On either failure the
    ''' error icon is set on the box and focus moves there so the user can correct it.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtLocation As FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            ' Whitespace-only text counts as empty because of Trim.
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("InvalidFile"))
                txtLocation.Focus()
                Return False
            End If
            ' The trimmed text is what gets tested, so leading or trailing spaces in the box do
            ' not cause a false "does not exist".
            If Not File.Exists(txtLocation.Text.Trim) Then
                ErrorProvider.SetError(txtLocation, "Error - Excel File does not exist in this directory, please make sure the directory or the excel file name is correct")
                txtLocation.Focus()
                Return False
            End If
        Catch ex As Exception
            ' Any unexpected exception is reported through the shared handler and treated as a
            ' failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the pack needs no budget entity checks or when all checks pass. The first
    ''' failing check sets the error on its combo and returns False at once, so only one error shows
    ''' at a time.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboTemplatePack As FMerge_LookUp, _
                                ByRef cboBudgetRptGrpEntity1 As FMerge_LookUp, _
                                ByRef cboBudgetRptGrpEntity2 As FMerge_LookUp, _
                                ByRef cboRptGrpEntity1 As FMerge_LookUp, _
                                ByRef cboRptGrpEntity2 As FMerge_LookUp) As Boolean
        Dim ix As Integer
        Dim sSqlStmt As String
        Dim ds As DataSet
        'Entity 1 Budget and report grouping code
        Dim strB1EType As String
        'Entity 2 Budget and report grouping code
        Dim strB2EType As String
        'Entity 1 report grouping code
        Dim strR1EType As String
        'Entity 2 report grouping code
        Dim strR2EType As String
        Dim sExtractExportPack_Code As String
        'If budget entities or report grouping selected as YES, then entity 1 or 2 must be a group
        Try
            gf_Validate = True
            ' Clearing first removes icons left by an earlier run before any new error is set.
            ErrorProvider.Clear()
            ix = 0
            sSqlStmt = ""
            ds = New DataSet
            strB1EType = ""
            strB2EType = ""
            strR1EType = ""
            strR2EType = ""

            'check template is not consist of pair & financial data
            sExtractExportPack_Code = cboTemplatePack.Text("Fin_DataExtractExport_TemptPack_Code")
            ' Counts distinct data formats among the pack's templates whose DataSource is 200 or
            ' 220. Single quotes in the group and pack codes are doubled, so O'Neil is sent as
            ' O''Neil inside the literal. NOLOCK reads do not wait on writers.
            sSqlStmt = "SELECT DISTINCT DataFormat " & _
                       "FROM M_DataExtractExport_TemptPack_Consol_Main A WITH (NOLOCK) INNER JOIN " & _
                       "     M_DataExtractExport_TemptPack_Consol_Detail B WITH (NOLOCK) ON " & _
                       "     A.Fin_DataExtractExport_TemptPack_Code = B.Fin_DataExtractExport_TemptPack_Code " & _
                       "     INNER JOIN M_DataExtractExport_TemptSetup_Consol C WITH (NOLOCK) ON " & _
                       "     B.Fin_DataExtractExport_Tempt_Code = C.Fin_DataExtractExport_Tempt_Code" & _
                       " WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "'" & _
                       " AND       A.Fin_DataExtractExport_TemptPack_Code = '" & Replace(sExtractExportPack_Code, "'", "''") & "'" & _
                       " AND DataSource IN (200, 220)"
            ds = gf_ExecuteDataset(sSqlStmt)
            With ds
                ' An empty result or a missing table leaves ix at 0, which skips every entity
                ' check below and returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ix = .Rows.Count
                    End With
                End If
            End With
            If ix <> 0 Then
                ' Both budget report grouping entities must be picked before they can be compared.
                If cboBudgetRptGrpEntity1.Text.Trim = "" Then
                    ErrorProvider.SetError(CType(cboBudgetRptGrpEntity1, Control), resourcesError.GetString("SelectBudgetRptGrpEntity1"))
                    Return False
                End If
                If cboBudgetRptGrpEntity2.Text.Trim = "" Then
                    ErrorProvider.SetError(CType(cboBudgetRptGrpEntity2, Control), resourcesError.GetString("SelectBudgetRptGrpEntity2"))
                    Return False
                End If
                'Make sure budget report grouping entity 1 & 2 not same
                Dim strSplit() As String
                Dim strEntityCode As String
                Dim strB1EntityCode As String
                Dim strB2EntityCode As String
                Dim bEntity1IsGroup As Boolean = False
                Dim bEntity2IsGroup As Boolean = False
                strEntityCode = ""
                ' The lookup value may carry extra parts after a "|" and only the first part is
                ' the entity code. So "E01|Main" gives "E01", and a value with no "|" is used
                ' whole.
                strEntityCode = cboBudgetRptGrpEntity1.Text("Fin_Entity_Main_Code")
                strSplit = strEntityCode.Split("|")
                strB1EntityCode = strSplit(0)
                ' Etype "1" is treated as a group entity.
                If cboBudgetRptGrpEntity1.Text("Etype") = "1" Then bEntity1IsGroup = True Else bEntity1IsGroup = False

                strEntityCode = ""
                strEntityCode = cboBudgetRptGrpEntity2.Text("Fin_Entity_Main_Code")
                strSplit = strEntityCode.Split("|")
                strB2EntityCode = strSplit(0)
                If cboBudgetRptGrpEntity2.Text("Etype") = "1" Then bEntity2IsGroup = True Else bEntity2IsGroup = False

                ' Entities count as the same only when both the code and the group flag match. E01
                ' as a group and E01 as a non-group entity pass, while two E01 groups fail.
                If strB1EntityCode = strB2EntityCode And bEntity1IsGroup = bEntity2IsGroup Then
                    ErrorProvider.SetError(CType(cboBudgetRptGrpEntity2, Control), resourcesError.GetString("BudgetRptGrpEntity1n2Same"))
                    Return False
                End If

                strB1EType = cboBudgetRptGrpEntity1.Text("Etype")
                strB2EType = cboBudgetRptGrpEntity2.Text("Etype")
                strR1EType = cboRptGrpEntity1.Text("Etype")
                strR2EType = cboRptGrpEntity2.Text("Etype")
                ' A budget entity of type "1" requires the matching report grouping entity not to
                ' be type "2". Other combinations, including a blank Etype, pass.
                If strB1EType = "1" And strR1EType = "2" Then
                    ErrorProvider.SetError(CType(cboRptGrpEntity1, Control), resourcesError.GetString("RptGrpEntity1MustGroup"))
                    Return False
                End If

                If strB2EType = "1" And strR2EType = "2" Then
                    ErrorProvider.SetError(CType(cboRptGrpEntity2, Control), resourcesError.GetString("RptGrpEntity2MustGroup"))
                    Return False
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region

#Region "Function Update Excel Worksheets"
    ''' <summary>
    ''' Refreshes the workbook named in txtDefaultLoc from system data for the chosen report
    ''' entities, template pack and period, updating the progress bar and label as it goes. It
    ''' returns False after showing a message at the first failing step.
    ''' </summary>
    Public Function gf_UpdateExcelWs(ByRef cboRptGrpEntity1 As FMerge_LookUp, _
                                     ByRef cboRptGrpEntity2 As FMerge_LookUp, _
                                     ByRef cboTemplatePack As FMerge_LookUp, _
                                     ByRef cboPeriod As FMerge_LookUp, _
                                     ByRef txtDefaultLoc As FMerge_TextBox, _
                                     ByRef chkIgnoreValidate As CheckBox, _
                                     ByRef dgvSetup As FMerge_DataGridViewEntry, _
                                     ByRef ErrorProvider As ErrorProvider, _
                                     ByRef ProgressBar As ProgressBar, _
                                     ByRef lblPercentage As Label, _
                                     ByRef sFormName As String) As Boolean
        ' Fixed base name of the temporary .xls written into the workbook's folder. It is removed
        ' at the end of a successful run or in the Catch.
        Dim strExportFileName As String = "FinmergeZZZZZ998215"
        Dim strExportFilePath As String = ""
        Dim bMasterFileErr, bDetailFileErr As Boolean
        Dim ix As Integer
        Dim sSqlStmt As String
        Dim ds, dsData As DataSet
        Dim sRptEntity_Code1, sRptEntity_Code2 As String
        Dim sExtractPack_Code As String
        Dim strNavPath As String
        Dim bRptEntity1Group, bRptEntity2Group As Boolean
        Dim aFileDt As FileStream
        Dim myExcel As Excel.Application = Nothing
        Dim MyBook As Excel.Workbook = Nothing
        Dim MySheet As Excel.Worksheet
        Dim MySheets As Excel.Sheets
        Dim sDesc As String
        Dim sValidateName As String
        Dim ExcelSheet As Object
        Dim ex As Exception
        Dim strSplit() As String
        'Audit Trail
        Dim sTransType As String
        Dim sPeriod As String
        Dim sYear As String
        Dim sMonth As String
        Dim sWeek As String
        Dim sEntity As String
        Dim sRptEntity1 As String
        Dim sRptEntity2 As String
        Dim sProfitCenter As String
        Dim sBudget As String
        Dim sDescription As String
        Dim sRemark As String
        Dim sAction As String
        Dim bIsAdhoc As Boolean
        Dim sRefNo As String

        Try
            gf_UpdateExcelWs = True
            ds = New DataSet
            sRptEntity2 = ""
            ' sRptEntity2 is reused here as scratch space for the raw lookup value. Only the part
            ' before the first "|" becomes the entity code, and Etype "1" marks a group.
            sRptEntity2 = cboRptGrpEntity1.Text("Fin_Entity_Main_Code")
            strSplit = sRptEntity2.Split("|")
            sRptEntity_Code1 = strSplit(0)
            If cboRptGrpEntity1.Text("Etype") = "1" Then bRptEntity1Group = True Else bRptEntity1Group = False

            sRptEntity2 = ""
            sRptEntity2 = cboRptGrpEntity2.Text("Fin_Entity_Main_Code")
            strSplit = sRptEntity2.Split("|")
            sRptEntity_Code2 = strSplit(0)
            If cboRptGrpEntity2.Text("Etype") = "1" Then bRptEntity2Group = True Else bRptEntity2Group = False

            sExtractPack_Code = cboTemplatePack.Text("Fin_DataExtractExport_TemptPack_Code")

            bMasterFileErr = False
            bDetailFileErr = False
            strNavPath = txtDefaultLoc.Text.Trim
            ' Keeps everything before the last backslash, so C:\Rpt\Consol.xlsx gives C:\Rpt. A
            ' path with no backslash makes Substring throw, which the outer Catch reports.
            strExportFilePath = strNavPath.ToString.Substring(0, strNavPath.ToString.LastIndexOf("\"))

            ProgressBar.Maximum = 100
            ProgressBar.Value = 0
            lblPercentage.Text = "0%"

            ' Lists the pack's templates with readable source and format names taken from
            ' M_SystemParameter. ValidateName is the lower-cased description used to match
            ' worksheet names, and ordering by C.Code fixes the template order. This DataSet is
            ' handed on to all three processing steps.
            sSqlStmt = "SELECT C.Fin_DataExtractExport_Tempt_Code, C.Code, C.Description, " & _
                       "C.DataSource, D.Description AS DataSourceDesc, " & _
                       "       C.DataFormat, E.Description AS DataFormatDesc, LOWER(C.Description) AS ValidateName " & _
                       "FROM M_DataExtractExport_TemptPack_Consol_Main A WITH (NOLOCK) INNER JOIN " & _
                       "     M_DataExtractExport_TemptPack_Consol_Detail B WITH (NOLOCK) ON " & _
                       "     A.Fin_DataExtractExport_TemptPack_Code = B.Fin_DataExtractExport_TemptPack_Code " & _
                       "     INNER JOIN M_DataExtractExport_TemptSetup_Consol C WITH (NOLOCK) ON " & _
                       "     B.Fin_DataExtractExport_Tempt_Code = C.Fin_DataExtractExport_Tempt_Code " & _
                       "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON C.DataSource = D.ParameterID " & _
                       "     INNER JOIN M_SystemParameter E WITH (NOLOCK) ON C.DataFormat = E.ParameterID" & _
                       " WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "'" & _
                       " AND       A.Fin_DataExtractExport_TemptPack_Code = '" & Replace(sExtractPack_Code, "'", "''") & "'" & _
                       " AND       D.ParameterType = 'DataExtractExportSource' AND E.ParameterType = 'DataExtractExportDataFormat'" & _
                       "       ORDER BY C.Code"
            ds = gf_ExecuteDataset(sSqlStmt)
            Try
                ' FileMode.Open fails if the workbook is missing or cannot be opened for
                ' read/write, for example when another process holds it. The stream is closed
                ' straight away because it serves only as this check.
                aFileDt = New FileStream(strNavPath, FileMode.Open)
                aFileDt.Close()
            Catch ex
                gclsError.gf_ErrorHandler("ExcelOpenMissing", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Return False
            End Try
            ' Progress steps add 2, 8, 35, 15 and 40, giving 2%, 10%, 45%, 60% and 100%. DoEvents
            ' lets the form repaint during the long work on the UI thread.
            ProgressBar.Increment(2)
            Application.DoEvents()
            lblPercentage.Text = "2%"
            Application.DoEvents()

            'Validate excel file structure
            'Open the File and set its properties
            myExcel = New Microsoft.Office.Interop.Excel.ApplicationClass()
            ' Keeps this hidden Excel instance from answering other applications' DDE requests,
            ' such as a workbook opened by double-click while the check runs.
            myExcel.IgnoreRemoteRequests = True
            MyBook = myExcel.Workbooks.Open(strNavPath)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For ix = 0 To .Rows.Count - 1
                                sDesc = .Rows(ix)("Description")
                                sValidateName = .Rows(ix)("ValidateName")
                                'checking sheet is exist or not
                                Dim iSheetCnt As Integer = 0
                                ' Matching is case-insensitive because both sides are lower-cased,
                                ' so a sheet named "Sales" matches a template described as
                                ' "SALES".
                                For Each MySheet In MyBook.Worksheets
                                    If MySheet.Name.ToLower = sValidateName Then
                                        iSheetCnt = iSheetCnt + 1
                                    End If
                                Next
                                ' Every template is checked before the result is acted on, so one
                                ' run either adds all missing sheets or flags the file as wrong.
                                If iSheetCnt = 0 Then
                                    If chkIgnoreValidate.Checked = True Then
                                        MySheets = MyBook.Worksheets
                                        ' With the Before argument omitted, the new sheet goes
                                        ' after the last one and takes the template's
                                        ' original-case description as its name.
                                        ExcelSheet = MySheets.Add(, MySheets.Item(MySheets.Count))
                                        ExcelSheet.Name = sDesc
                                        bMasterFileErr = True
                                    Else
                                        bDetailFileErr = True
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With
            ' A missing sheet with validation enforced rejects the file. Alerts are switched off
            ' first so closing the workbook raises no prompt.
            If bDetailFileErr = True Then
                gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                myExcel.DisplayAlerts = False
                gf_KillExcelProcess(myExcel, MyBook)
                Return False
            End If
            ' Saving is needed only when sheets were added; otherwise the workbook is closed
            ' unchanged.
            If bMasterFileErr = True Then MyBook.Save()

            gf_KillExcelProcess(myExcel, MyBook)
            ' Clearing the reference keeps the Catch below from trying to close this instance a
            ' second time.
            myExcel = Nothing

            ProgressBar.Increment(8)
            Application.DoEvents()
            lblPercentage.Text = "10%"
            Application.DoEvents()

            'Get Header data
            'Update template & start & end cell - generate data
            dsData = New DataSet
            Dim bDataExtractSuccess As Boolean = True
            Dim ErrDesc As String = ""
            ' gf_ProcessData receives the report entities with their group flags, the pack, the
            ' period, the setup grid and the template DataSet. Afterwards bDataExtractSuccess and
            ' ErrDesc are read to decide whether to stop, and a default message is used when
            ' ErrDesc comes back empty.
            gf_ProcessData(sRptEntity_Code1, bRptEntity1Group, _
                                             sRptEntity_Code2, bRptEntity2Group, _
                                             sExtractPack_Code, _
                                             cboPeriod, dgvSetup, dsData, _
                                             bDataExtractSuccess, ErrDesc, ds)
            If bDataExtractSuccess = False Then
                If ErrDesc = "" Then
                    ErrDesc = "Error occur while process update worksheet data from system"
                End If
                gclsError.gf_ErrorHandler(ErrDesc, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ' Resetting the bar shows that the run did not complete.
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(35)
            Application.DoEvents()
            lblPercentage.Text = "45%"
            Application.DoEvents()

            'Delete data on worksheet where exist in header table
            'Generate excel file with update data info
            gf_ProcessReport(dsData, strExportFilePath, strExportFileName, _
                             bDataExtractSuccess, ErrDesc, ds)
            ' The same flag and message are checked after gf_ProcessReport, which takes the data
            ' from the previous step and the temporary file location.
            If bDataExtractSuccess = False Then
                If ErrDesc = "" Then
                    ErrDesc = "Error occur while export update worksheet data from system"
                End If
                gclsError.gf_ErrorHandler(ErrDesc, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                ProgressBar.Value = 0
                Return False
            End If

            ProgressBar.Increment(15)
            Application.DoEvents()
            lblPercentage.Text = "60%"
            Application.DoEvents()

            'Update the exist excel file with new data file
            gf_UpdateWorkSheet(strNavPath, strExportFilePath, strExportFileName, bDataExtractSuccess, ds)
            ' No message is shown here when the workbook update fails; only the progress bar is
            ' reset.
            If bDataExtractSuccess = False Then
                ProgressBar.Value = 0
                Return False
            End If

            'Audit Trail
            With sFormName
                ' The template pack text is recorded as the transaction type. Report grouping
                ' entity 1 goes in the sEntity slot and entity 2 in the sRptEntity1 slot, and the
                ' other fields are sent blank.
                sTransType = cboTemplatePack.Text.Trim
                sPeriod = ""
                sYear = ""
                sMonth = ""
                sWeek = ""
                sEntity = cboRptGrpEntity1.Text.Trim
                sRptEntity1 = cboRptGrpEntity2.Text.Trim
                sRptEntity2 = ""
                sProfitCenter = ""
                sBudget = ""
                sDescription = ""
                sRemark = ""
                sAction = "Update Excel"
                bIsAdhoc = False
                sRefNo = ""
                ' A failed audit insert fails the whole call even though the workbook update has
                ' already finished.
                If gf_AuditTrialInsert(sFormName, strNavPath, sTransType, sPeriod, sYear, sMonth, sWeek, sEntity, sRptEntity1, sRptEntity2, sProfitCenter, sBudget, sDescription, sRemark, sAction, bIsAdhoc, sRefNo) = False Then
                    gclsError.gf_ErrorHandler("Import failed.", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                    ProgressBar.Value = 0
                    Return False
                End If
            End With

            ' The temporary file is removed here only after all steps and the audit insert
            ' succeed.
            If File.Exists(strExportFilePath & "\" & strExportFileName & ".xls") Then
                File.Delete(strExportFilePath & "\" & strExportFileName & ".xls")
            End If

            ProgressBar.Increment(40)
            Application.DoEvents()
            lblPercentage.Text = "100%"
            Application.DoEvents()
        Catch ex
            ' Any exception closes the Excel instance if one is still open and removes the
            ' temporary file before returning False.
            gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
            If myExcel IsNot Nothing Then
                myExcel.DisplayAlerts = False
                gf_KillExcelProcess(myExcel, MyBook)
            End If
            If File.Exists(strExportFilePath & "\" & strExportFileName & ".xls") Then
                File.Delete(strExportFilePath & "\" & strExportFileName & ".xls")
            End If
            Return False
        End Try
    End Function
#End Region

#End Region

End Class
