Imports System.IO
Imports DrateTix
Imports Microsoft.Office.Interop
Imports Microsoft.Reporting.WinForms

' The trial-balance format converter behind Trx_FormatTB; clsTrxAdvanceTBConveter and
' clsTrxTBFormatPL2RE use its sheet reading, checks and export too. The sheet reading, row
' checks and rounding come from clsTrxTBRawDataConveter; this class adds what the screen needs.
Public Class clsTrxFormatTB
    Inherits clsTrxTBRawDataConveter

    ''' <summary>
    ''' Checks the fields of Trx_FormatTB. A name is needed only for Save; both folders, the
    ''' start row, the four column letters and the prefix for every action; the thresholds must
    ''' lie within -10 and 10 with the minimum not above the maximum.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox, _
                                          ByRef cboDescription As FMerge_LookUp, ByRef txtExportLocation As FMerge_TextBox, _
                                          ByRef txtStartRow As FMerge_NumberBox, ByRef txtAccCode As FMerge_TextBox, _
                                          ByRef txtDesc As FMerge_TextBox, ByRef txtDr As FMerge_TextBox, _
                                          ByRef txtCr As FMerge_TextBox, ByRef txtPrefix As FMerge_TextBox, _
                                          ByRef sType As String, ByRef txtMinThres As FMerge_NumberBox, _
                                          ByRef txtMaxThres As FMerge_NumberBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If sType = "Save" Then
                If cboDescription.Text = "" Then
                    ErrorProvider.SetError(cboDescription, resourcesError.GetString("InvalidDescription"))
                    Return False
                ElseIf cboDescription.Text.Length > 250 Then
                    ErrorProvider.SetError(cboDescription, resourcesError.GetString("Max250Char"))
                    Return False
                End If
            End If

            If gf_Validate(ErrorProvider, txtImportLocation) = False Then
                Return False
            End If

            If gf_Validate(ErrorProvider, txtExportLocation) = False Then
                Return False
            End If

            If clsExtended.IsDBNumberNull(txtStartRow.Text) = 0 Then
                ErrorProvider.SetError(txtStartRow, resourcesError.GetString("StartRowZero"))
                Return False
            ElseIf txtAccCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtAccCode, resourcesError.GetString("InvalidAccCode"))
                Return False
            ElseIf txtDesc.Text.Trim = "" Then
                ErrorProvider.SetError(txtDesc, resourcesError.GetString("InvalidDescription"))
                Return False
            ElseIf txtDr.Text.Trim = "" Then
                ErrorProvider.SetError(txtDr, resourcesError.GetString("InvalidDr"))
                Return False
            ElseIf txtCr.Text.Trim = "" Then
                ErrorProvider.SetError(txtCr, resourcesError.GetString("InvalidCr"))
                Return False
            ElseIf txtPrefix.Text = "" Then
                ErrorProvider.SetError(txtPrefix, resourcesError.GetString("InvalidPrefix"))
                Return False
            End If

            Dim dblMin As Double = clsExtended.IsDBNumberNull(txtMinThres.Text)
            Dim dblMax As Double = clsExtended.IsDBNumberNull(txtMaxThres.Text)

            If dblMin < -10 Then
                ErrorProvider.SetError(txtMinThres, resourcesError.GetString("MinThresError"))
                Return False
            ElseIf dblMax > 10 Then
                ErrorProvider.SetError(txtMaxThres, resourcesError.GetString("MaxThresError"))
                Return False
            ElseIf dblMin > dblMax Then
                ErrorProvider.SetError(txtMinThres, resourcesError.GetString("MaxLessThanMinTresError"))
                ErrorProvider.SetError(txtMaxThres, resourcesError.GetString("MaxLessThanMinTresError"))
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the file list before a run: at least one file must be ticked, and with zero
    ''' balances excluded each ticked file needs an entity, whose retained earnings codes are kept.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgExcel As FMerge_DataGridViewEntry, ByRef chkExcludeZeroAmtNotRE As CheckBox) As Boolean
        Try
            Dim i As Integer
            Dim blnSelected As Boolean = False

            gf_Validate = True

            With dgExcel
                For i = 0 To .Rows.Count - 1
                    .Rows(i).Cells("Select").ErrorText = ""
                    .Rows(i).Cells("Entity").ErrorText = ""
                    If .Rows(i).Cells("Select").Value = True Then
                        blnSelected = True
                        If chkExcludeZeroAmtNotRE.Checked AndAlso clsExtended.IsDBStrNull(.Rows(i).Cells("Entity").Tag) = "" Then
                            .Rows(i).Cells("Entity").ErrorText = resourcesError.GetString("InvalidcboEntity")
                            gf_Validate = False
                        End If
                    End If
                Next

                If blnSelected = False Then
                    If .Rows.Count > 0 Then
                        .Rows(0).Cells("Select").ErrorText = resourcesError.GetString("InvalidcboEntity")
                    End If
                    gf_Validate = False
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks a folder box, as clsTrxAdvanceTBConveter does for its own screen.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As FMerge_TextBox) As Boolean
        Return New clsTrxAdvanceTBConveter().gf_Validate(ErrorProvider, txtImportLocation)
    End Function

    ''' <summary>
    ''' Prepares the lookup of the Entity column and, for the row's entity, of its
    ''' Rounding Diff Code column from the entity's imported trial balance codes.
    ''' </summary>
    Public Sub gf_TBConverterDatagridLookupColumn(ByRef dgExcel As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Try
            Dim strSQLstmt As String
            Dim strWhereCondition As String

            With dgExcel
                If .Columns(iClickColumn).Name = "Entity" Then
                    strSQLstmt = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK) "
                    strWhereCondition = "WHERE Group_Code = '" & clsData.GroupId & "' ORDER BY Description"

                    .AddLookupData(.Columns(iClickColumn).Tag, clsConnection.strConnection, strSQLstmt, strWhereCondition, "Description", "", "ObreRix", "M_Entity", True)

                ElseIf .Columns(iClickColumn).Name = "RoundDiffCode" Then
                    strSQLstmt = "SELECT AccSource, AccSource AS [Code], Description FROM Trx_COAImport_TB WITH (NOLOCK) "
                    strWhereCondition = "WHERE GroupCode = '" & clsData.GroupId & "' AND " _
                                  & "      EntityCode = '" & clsExtended.IsDBStrNull(.Rows(.SelectedCells(0).RowIndex).Cells("Entity").Tag).Replace("'", "''") & "' AND " _
                                  & "      AccSource NOT IN ('0001','Fin999') " _
                                  & "ORDER BY AccSource"

                    .AddLookupData(.Columns(iClickColumn).Tag, clsConnection.strConnection, strSQLstmt, strWhereCondition, "Description", "", "ObreRix", "Trx_COAMap_Additional", True)
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Sets iLastCol to the right-most of the four columns and tells whether it lies within the
    ''' columns a sheet of the file's type holds (256 for .xls, 16384 for .xlsx).
    ''' </summary>
    Public Function gf_ChkColumnNo(ByRef iAccCodeCol As Integer, ByRef iDescCol As Integer, ByRef iDrCol As Integer, _
                                   ByRef iCrCol As Integer, ByRef iLastCol As Integer, ByRef sFileExt As String) As Boolean
        iLastCol = gf_RetrieveLastColumn(iAccCodeCol, iDescCol, iDrCol, iCrCol)
        If LCase(sFileExt) = ".xls" Then
            Return iLastCol <= 256
        End If
        Return iLastCol <= 16384
    End Function

    ''' <summary>
    ''' Writes the trial balance of one file (or one sheet of it) to the export folder as
    ''' Prefix_File.xls or Prefix_File(Sheet).xls, the names Trx_FormatTB opens from its grid.
    ''' strPath gives back the file written.
    ''' </summary>
    Public Shadows Function gf_ExecuteExcel(ByVal inDataset As DataSet, ByRef strLocation As String, _
                                    ByRef FileName As String, ByRef WorkSheet As String, ByVal Prefix As String, Optional ByRef strPath As String = "") As Boolean
        Dim bytes As Byte()
        Dim mimeType As String = ""
        Dim encoding As String = ""
        Dim filenameExtension As String = ""
        Dim streams As String() = Nothing
        Dim warnings As Warning() = Nothing
        Dim RptViewer As New ReportViewer
        Dim FileStream As IO.FileStream

        ' Without a sheet the caller's name comes back as the .xls name written, as callers that
        ' reopen the file expect.
        If WorkSheet = "" Then
            FileName = gf_ExcelFileName(FileName, "")
        End If
        strPath = strLocation & "\" & Prefix & "_" & gf_ExcelFileName(FileName, WorkSheet)

        gf_ExecuteReport(inDataset, "Trial Balance", "DS_Temp_Rpt_QuanliyingSummary", "TB.rdlc", RptViewer)

        bytes = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, encoding, filenameExtension, streams, warnings)
        ' A file held open elsewhere makes this throw to the caller.
        FileStream = New IO.FileStream(strPath, IO.FileMode.Create)
        Try
            FileStream.Write(bytes, 0, bytes.Length)
        Catch ex As Exception
            Return False
        Finally
            FileStream.Flush()
            FileStream.Dispose()
            RptViewer.Dispose()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' "May.xlsx" gives "May.xls"; with a sheet, "May" and "Q1" give "May(Q1).xls".
    ''' </summary>
    Private Function gf_ExcelFileName(ByVal FileName As String, ByVal WorkSheet As String) As String
        Dim iIndex As Integer = FileName.IndexOf(".xls")
        If iIndex <> -1 Then
            FileName = FileName.Substring(0, iIndex)
        End If
        If WorkSheet <> "" Then
            FileName = FileName & "(" & WorkSheet & ")"
        End If
        Return FileName & ".xls"
    End Function

    ''' <summary>
    ''' Writes the codes and descriptions read with the trial balance (COATable) beside it, as
    ''' Prefix_File_COA.xls or Prefix_File(Sheet)_COA.xls, with a Code and a Description column.
    ''' </summary>
    Public Function gf_ExecuteExcelCOA(ByVal inDataset As DataSet, ByRef strLocation As String, _
                                       ByRef FileName As String, ByRef WorkSheet As String, ByVal Prefix As String) As Boolean
        Dim xlApp As Excel.Application = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlSheet As Excel.Worksheet
        Dim sPath As String
        Dim iRow As Integer
        Try
            sPath = strLocation & "\" & Prefix & "_" & gf_ExcelFileName(FileName, WorkSheet).Replace(".xls", "_COA.xls")

            xlApp = CreateObject("Excel.Application")
            xlApp.DisplayAlerts = False
            xlBook = xlApp.Workbooks.Add(System.Reflection.Missing.Value)
            xlSheet = xlBook.Sheets("Sheet1")

            xlSheet.Columns(1).NumberFormat = "@"
            xlSheet.Cells(1, 1) = "Code"
            xlSheet.Cells(1, 2) = "Description"
            With inDataset.Tables("COATable")
                For iRow = 0 To .Rows.Count - 1
                    xlSheet.Cells(iRow + 2, 1) = clsExtended.IsDBStrNull(.Rows(iRow).Item("COA")).Replace(" ", "")
                    xlSheet.Cells(iRow + 2, 2) = clsExtended.IsDBStrNull(.Rows(iRow).Item("Level4"))
                Next
            End With
            xlSheet.Columns(2).autofit()

            xlBook.SaveAs(sPath, True)
            gf_KillExcelProcess(xlApp, xlBook)
            Return True
        Catch ex As Exception
            gf_KillExcelProcess(xlApp, xlBook)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Formats the file gf_ExecuteExcel wrote: codes as text, the amounts in the program's
    ''' number format, and the rounding difference row (the 1-based data row from
    ''' gf_RoundingDiffComputation, below the header) highlighted.
    ''' </summary>
    Public Function gf_ChangeExcelFormat(ByRef sFilePath As String, ByRef sDrHead As String, ByRef sCrHead As String, _
                                         ByRef intRoundingDiffRow As Integer) As Boolean
        Dim xlApp As Excel.Application = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlSheet As Excel.Worksheet
        If clsExtended.IsDBStrNull(sFilePath) = "" OrElse File.Exists(sFilePath) = False Then
            Return False
        End If
        Try
            xlApp = CreateObject("Excel.Application")
            xlApp.DisplayAlerts = False
            xlBook = xlApp.Workbooks.Open(sFilePath)
            xlSheet = xlBook.Sheets("TB")

            If intRoundingDiffRow > 0 Then
                xlSheet.Range("A" & intRoundingDiffRow + 1 & ":" & "D" & intRoundingDiffRow + 1).Interior.ColorIndex = 8
            End If
            xlSheet.Columns(1).NumberFormat = "@"
            xlSheet.Columns(2).ColumnWidth = 50
            xlSheet.Columns(2).autofit()
            xlSheet.Range("C1", "C10000").NumberFormat = FinmergeDecimalFormat
            xlSheet.Range("D1", "D10000").NumberFormat = FinmergeDecimalFormat

            xlBook.SaveAs(sFilePath, True)
            gf_KillExcelProcess(xlApp, xlBook)
            Return True
        Catch ex As Exception
            gf_KillExcelProcess(xlApp, xlBook)
            Return False
        End Try
    End Function

End Class
