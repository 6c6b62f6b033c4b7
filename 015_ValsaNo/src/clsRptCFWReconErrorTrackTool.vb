' Produces the cash-flow wizard sub-category reconciliation error-tracking report as an Excel
' file. The public gf_Validate checks the form's lookups and location in a fixed order. It then
' calls the private gf_Validate, which queries Trx_CashFlow_Working_Main to confirm that working
' data exists for the chosen period, group or entity and sub-category. gf_LoadErrorTrackReport
' builds a sanitized file name and runs the error-track stored procedure. It exports the result
' through clsReportView, then reshapes every worksheet with Excel interop and saves it through
' clsProfitLoss. gf_LoadErrorTrackReport does not call the validators itself.
Imports System.Windows.Forms
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports DrateTix
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports MelbeTor

''' <summary>
''' Report helper on top of clsData; the inherited CRUD overrides are empty, and the real work sits
''' in the overloaded gf_Validate and gf_LoadErrorTrackReport, which share the helper objects
''' declared below.
''' </summary>
Public Class clsRptCFWReconErrorTrackTool
    Inherits FMergeBusiness.clsData

#Region "Constructors"

    ''' <summary>
    ''' Nothing to set up here; every helper field is created by its own declaration when the
    ''' instance is constructed.
    ''' </summary>
    Sub New()

    End Sub

#End Region

#Region "Local Class"

    Private gclsError As New FMergeBusiness.clsError
    Private pclsRptCFEntryReconciliationSupporting As New FMergeBusiness.clsRptCFEntryReconciliationSupporting
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Replaced with a new clsReportView at the start of every gf_LoadErrorTrackReport call, so
    ''' each export starts from a fresh viewer helper.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    Private pclsProfitLoss As New FMergeBusiness.clsProfitLoss

#End Region

#Region "Inherited Function"

    ''' <summary>
    ''' A Function with no Return yields the Boolean default, so this and the other empty Boolean
    ''' overrides always report False to callers of the base contract.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' No record retrieval applies to this report; callers of the base contract get Nothing.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Overloading Function"

    ''' <summary>
    ''' Stops at the first failing check, marks only that control, and returns True only when every
    ''' field check and the database check pass; the order is period, group or entity, main
    ''' category, sub-category, location, then existing data.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboMainCategory As FMerge_LookUp, _
                                ByRef cboSubCategory As FMerge_LookUp, _
                                ByRef txtLocation As FMerge_TextBox) As Boolean
        Try
            gf_Validate = True

            ' Clears marks left by an earlier run so only the current failure is shown.
            ErrorProvider.Clear()

            'Validate From Period
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
                gf_Validate = False
                Exit Try
            End If

            'Validate CF Group
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Try
            End If

            'Validate MainCategory
            If cboMainCategory.Enabled = True Then
                If cboMainCategory.Text.Trim = "" Then
                    ErrorProvider.SetError(cboMainCategory, clsError.resourcesError.GetString("InvalidCFMainCat"))
                    gf_Validate = False
                    Exit Try
                End If
            End If

            'Validate SubCategory
            If cboSubCategory.Enabled = True Then
                If cboSubCategory.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSubCategory, clsError.resourcesError.GetString("InvalidCFSubCat"))
                    gf_Validate = False
                    Exit Try
                End If
            End If

            ' Unlike the lookups, a blank location also moves focus to the text box.
            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Try
            End If

            ' The database query runs only after every field check has passed, so incomplete input
            ' never reaches the server.
            If gf_Validate(cboFromPeriod, cboGroup, cboEntity, cboSubCategory) = False Then
                gf_Validate = False
                Exit Try
            End If

        Catch ex As Exception
            ' Any exception is reported without ending the form and turns the result into False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    Private Overloads Function gf_Validate(ByRef cboFromPeriod As FMerge_LookUp, _
                                           ByRef cboGroup As FMerge_LookUp, _
                                           ByRef cboEntity As FMerge_LookUp, _
                                           ByRef cboSubCategory As FMerge_LookUp) As Boolean
        Try
            gf_Validate = True
            Dim sEntityGroupCode As String = "0"
            Dim sEntityCode As String = "0"
            Dim sSQL As String
            Dim DS As New DataSet
            Dim oDataTable As DataTable
            Dim SqlParams As New List(Of SqlParameter)

            If cboGroup.Text.Trim <> "" Then sEntityGroupCode = cboGroup.Text("Fin_Entity_Main_Code")
            If cboEntity.Text.Trim <> "" Then sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")

            ' The trailing space after @FinPeriodCode is what lets the optional sub-category
            ' clause be appended directly.
            sSQL = "SELECT * FROM Trx_CashFlow_Working_Main WITH (NOLOCK)" & _
                   " WHERE GroupCode = @GroupCode AND" & _
                   " ISNULL(SubGroupCode,0) = @SubGroupCode AND" & _
                   "       ISNULL(EntityCode,0) = @EntityCode AND" & _
                   " Fin_Period_Code = @FinPeriodCode "

            SqlParams.Add(New SqlParameter("@GroupCode", If(CStr(GroupId), "")))
            SqlParams.Add(New SqlParameter("@SubGroupCode", If(sEntityGroupCode, "")))
            SqlParams.Add(New SqlParameter("@EntityCode", If(sEntityCode, "")))
            SqlParams.Add(New SqlParameter("@FinPeriodCode", If(cboFromPeriod.Text("Fin_Period_Code"), "")))

            ' The sub-category filter is added only when one is selected; otherwise all
            ' sub-categories count.
            If cboSubCategory.Text.Trim <> "" Then
                sSQL &= "AND Fin_SubCategoryCode = @SubCategoryCode"
                SqlParams.Add(New SqlParameter("@SubCategoryCode", If(cboSubCategory.Text("Fin_SubCategoryCode"), "")))
            End If

            ' Only an empty first table fails the check; if no table comes back at all, the result
            ' stays True.
            DS = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, SqlParams.ToArray())
            With DS
                If .Tables.Count > 0 Then
                    oDataTable = .Tables(0)
                    If oDataTable.Rows.Count = 0 Then
                        gclsError.gf_ErrorHandler("NoDataProcess", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try


    End Function

#End Region

#Region "Local Function"
    ''' <summary>
    ''' Returns False when the user declines to overwrite an existing file or when an exception
    ''' occurs. It returns True after a successful export, and also when the procedure finds no
    ''' rows, after telling the user.
    ''' </summary>
    Public Function gf_LoadErrorTrackReport(ByRef cboFromPeriod As FMerge_LookUp, _
                                     ByRef cboGroup As FMerge_LookUp, _
                                     ByRef cboEntity As FMerge_LookUp, _
                                     ByRef cboSubCategory As FMerge_LookUp, _
                                     ByRef chkSubCatWithVariance As System.Windows.Forms.CheckBox, _
                                     ByRef chkEntityVariance As System.Windows.Forms.CheckBox, _
                                     ByRef sLocation As String, _
                                     ByRef rdYTD As System.Windows.Forms.RadioButton) As Boolean

        Dim sErrorMsg As String
        Try
            Dim dsReport As New DataSet
            Dim SqlParam_GroupCode, SqlParam_EntityCode, SqlParam_SubGroupCode, _
            SqlParam_FinToPeriod, SqlParam_Fin_SubCategoryCode, SqlParam_SubCatWithVariance, _
            SqlParam_EntityVariance, SqlParam_IsYTD As SqlParameter
            Dim Report As Microsoft.Reporting.WinForms.ReportViewer
            Dim sFromPeriod, sDataSet, sStoredProcedure, sReportName, sReportTitle, _
                sPeriodReportTitle, sDescription, sCompanyShortDesc, sCompanyNameTitle, sSubCategory As String
            Dim oXLS_Application As Microsoft.Office.Interop.Excel.Application
            Dim oXLS_WorkBook As Microsoft.Office.Interop.Excel.Workbook
            Dim oXLS_CurrentSheet As Microsoft.Office.Interop.Excel.Worksheet
            Dim oXLS_CurrentRange As Microsoft.Office.Interop.Excel.Range
            Dim sSheetName As String
            Dim SqlParams As SqlParameter()

            dsReport = New DataSet
            sDescription = ""
            sCompanyShortDesc = ""
            sReportName = ""
            sCompanyNameTitle = ""

            Report = New Microsoft.Reporting.WinForms.ReportViewer
            gclsReport = New clsReportView

            ' Single-character periods are zero-padded so file names sort correctly, for example
            ' "3" becomes "03".
            sFromPeriod = cboFromPeriod.Text
            sSubCategory = ""
            If sFromPeriod.Length = 1 Then sFromPeriod = "0" & sFromPeriod

            ' The trailing underscore lets the sub-category slot into the file name; when none is
            ' selected, the segment disappears entirely.
            If cboSubCategory.Text.Trim <> "" Then
                sSubCategory = cboSubCategory.Text & "_"
            End If

            'Retrieve Short Description
            sCompanyShortDesc = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)
            ' Example: short description "ABC", period "03" and sub-category "X" give
            ' ABC_<CurrentYear>_03_CF_W_Recon_X_ErrorTracking.
            sCompanyShortDesc = sCompanyShortDesc & "_" & CurrentYear & "_" & sFromPeriod & "_CF_W_Recon_" & _
                                                             sSubCategory & "ErrorTracking"

            ' Sanitized once here, so the same name is used for the exists check, the export,
            ' opening the workbook and saving.
            gs_ReplaceFileNameNotAllowSpecialChar(sCompanyShortDesc)

            'Check if the excel file is already exist
            If File.Exists(sLocation & "\" & sCompanyShortDesc & ".xls") = True Then
                If gf_ExportFilePrompt(sCompanyShortDesc & ".xls") = Windows.Forms.DialogResult.No Then
                    gf_LoadErrorTrackReport = False
                    Exit Try
                End If
            End If

            sDataSet = "DS_Temp_Rpt_QuanliyingSummary"
            sStoredProcedure = "Finproc_Rpt_CashFlow_Wizard_SubCat_Recon_ErrorTrack"
            sReportName = "Rpt_CF_W_Recon_ErrorTrack.rdlc"
            sReportTitle = "Cash Flow Wizard Sub Category Reconciliation Error Tracking"

            'Setup shared parameters to be passed to Stored Procedure / Data set

            'Group Code Parameter
            SqlParam_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)

            'SubGroup Code Parameter   
            SqlParam_SubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)

            'Entity Code Parameter     
            SqlParam_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)

            'TO PERIOD Parameter                    
            SqlParam_FinToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)

            'SubCategory     
            SqlParam_Fin_SubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            'SubCat With Variance Bit Parameters
            SqlParam_SubCatWithVariance = New SqlParameter("@SubCatWithVariance", SqlDbType.Bit)

            'Entity Variance Bit Parameters            
            SqlParam_EntityVariance = New SqlParameter("@EntityVariance", SqlDbType.Bit)

            'IsYTD
            SqlParam_IsYTD = New SqlParameter("@IsYTD", SqlDbType.Bit)

            ' GroupId is not read from the form; it is the same value the validator uses for
            ' @GroupCode.
            With SqlParam_GroupCode
                .Value = GroupId
            End With

            'If cboGroup.text = blank 
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                With SqlParam_SubGroupCode
                    .Value = 0              'SubGroup Code        
                End With
                With SqlParam_EntityCode
                    .Value = cboEntity.Text("Fin_Entity_Main_Code") 'Entity Code
                End With
                sDescription = cboEntity.Text
            Else
                'If cboGroup.text != blank
                With SqlParam_SubGroupCode
                    .Value = cboGroup.Text("Fin_Entity_Main_Code")   'SubGroup Code
                End With
                With SqlParam_EntityCode
                    .Value = 0             'Entity Code
                End With
                sDescription = cboGroup.Text
            End If

            With SqlParam_FinToPeriod
                .Value = cboFromPeriod.Text("Fin_Period_Code")
            End With

            ' 0 means no sub-category filter for the procedure.
            If cboSubCategory.Text.Trim = "" Then
                With SqlParam_Fin_SubCategoryCode
                    .Value = 0
                End With
            Else
                With SqlParam_Fin_SubCategoryCode
                    .Value = cboSubCategory.Text("Fin_SubCategoryCode")
                End With
            End If

            ' The two variance checkboxes and the YTD radio button are passed straight through as
            ' bit flags.
            With SqlParam_SubCatWithVariance
                .Value = chkSubCatWithVariance.Checked
            End With

            With SqlParam_EntityVariance
                .Value = chkEntityVariance.Checked
            End With

            With SqlParam_IsYTD
                .Value = rdYTD.Checked
            End With

            'Set Report Title
            sPeriodReportTitle = clsError.resourcesError.GetString("BSReportTitle") & _
                 " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(CInt(cboFromPeriod.Text("Fin_Period_Code")), "EndDate")), "dd MMMM yyyy")

            'Execute Stored Procedure
            SqlParams = New SqlParameter() {SqlParam_GroupCode, _
                                            SqlParam_SubGroupCode, _
                                            SqlParam_EntityCode, _
                                            SqlParam_FinToPeriod, _
                                            SqlParam_Fin_SubCategoryCode, _
                                            SqlParam_SubCatWithVariance, _
                                            SqlParam_EntityVariance, SqlParam_IsYTD}

            ' All eight parameters are passed in the order built above.
            dsReport = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                       sStoredProcedure, _
                                                       SqlParams)

            If dsReport.Tables.Count > 0 Then
                If dsReport.Tables(0).Rows.Count > 0 Then
                    ' The viewer export writes sLocation\sCompanyShortDesc.xls, which the interop
                    ' step below reopens by that exact path.
                    If CheckFolderExists(sLocation) Then
                        gclsReport.gf_ExportExcel(Report, _
                                                  dsReport, _
                                                  sReportTitle, _
                                                  sDataSet, _
                                                  sReportName, _
                                                  sDescription, _
                                                  sPeriodReportTitle, _
                                                  sLocation, _
                                                  sCompanyShortDesc)
                    End If

                    'rename the excel file & sheet name and delete the A column
                    oXLS_Application = New Microsoft.Office.Interop.Excel.Application
                    ' The inner Try exists so a failure while reshaping the workbook still closes
                    ' Excel before the error moves on.
                    Try
                        oXLS_WorkBook = oXLS_Application.Workbooks.Open(sLocation & "\" & sCompanyShortDesc & ".xls",
                                            Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
                                            Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
                                            Missing.Value, Missing.Value, Missing.Value, Missing.Value)
                        oXLS_Application.Visible = False

                        ' For each sheet, A1:C5000 is unmerged and the first four header cells are
                        ' copied from column A to B with wrapping turned off. Column A is then
                        ' deleted, so the headers end up back in column A.
                        For Each oXLS_CurrentSheet In oXLS_WorkBook.Worksheets
                            With oXLS_CurrentSheet
                                CType(oXLS_CurrentSheet, Microsoft.Office.Interop.Excel._Worksheet).Activate()
                                oXLS_Application.ActiveWindow.DisplayGridlines = True
                                .Range("A1", "C5000").UnMerge()

                                .Cells(1, 2) = .Cells(1, 1)
                                .Cells(2, 2) = .Cells(2, 1)
                                .Cells(3, 2) = .Cells(3, 1)
                                .Cells(4, 2) = .Cells(4, 1)
                                .Range("A1").EntireRow.WrapText = False
                                .Range("A2").EntireRow.WrapText = False
                                .Range("A3").EntireRow.WrapText = False
                                .Range("A4").EntireRow.WrapText = False
                                .Columns(1).delete


                                oXLS_CurrentRange = .Range("A1", "A2000")
                                ' Cells(2) of A1:A2000 is A2, so after the column delete the sheet
                                ' is named from its second header line, sanitized for Excel's
                                ' naming rules.
                                sSheetName = oXLS_CurrentRange.Cells(2).text
                                gs_ReplaceExcelWorksSheetNameNotAllowSpecialChar(sSheetName)
                                .Name = sSheetName

                                oXLS_Application.ActiveWindow.DisplayGridlines = True
                                ' The row that supplied the sheet name is removed once it has been
                                ' read.
                                .Range("A2", "A2").EntireRow.Delete()

                                ' Freezing at C6 keeps rows 1 to 5 and columns A to B visible
                                ' while scrolling.
                                .Range("C6").Select()
                                oXLS_Application.ActiveWindow.FreezePanes = True

                            End With
                        Next

                    Catch ex1 As Exception
                        ' Kills the Excel process and rethrows, so the outer handler still reports
                        ' the error and returns False.
                        gf_KillExcelProcess(oXLS_Application, oXLS_WorkBook)
                        Throw
                    End Try
                    ' The sheet passed is whichever one the loop visited last.
                    pclsProfitLoss.gf_SaveExcelFile(oXLS_Application, _
                                                    oXLS_CurrentSheet, _
                                                    oXLS_WorkBook, _
                                                    sLocation, _
                                                    sCompanyShortDesc, _
                                                    Nothing)
                Else
                    ' An empty result is not an error for the caller; the user is told no errors
                    ' were found, and the function still returns True.
                    gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            End If

            Return True

        Catch ex As Exception
            'Error: The process cannot access the file '...xls' because it is being used by another process
            If ex.GetType().ToString = "System.IO.IOException" Then
                sErrorMsg = ex.Message
                If sErrorMsg.Contains("The process cannot access the file") And _
                   sErrorMsg.Contains("because it is being used by another process") Then
                    ' Replaces the system text about a file held by another process with a shorter
                    ' message saying the workbook is already open.
                    sErrorMsg = "The process cannot access to the Excel file because it is already open"
                End If
                gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Else
                gclsError.gf_ErrorHandler(ex, True)
            End If
            Return False
        End Try
    End Function
#End Region

End Class
