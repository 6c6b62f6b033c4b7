' Loads a range of an Excel workbook into a DataSet through the ACE OLE DB provider, then checks
' the header row of the loaded data. The caller runs gf_ExcelConnection first, which fills a table
' named ImportTable. It then passes the same DataSet to gf_ValidateExcelColumnName, which checks
' the first table's 14 leading headers against the strExcelCol1 to strExcelCol14 fields and
' renames each matching column to its strDSCol counterpart. Both methods return False on failure
' instead of throwing.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports FMergeBusiness

Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop
Imports System.Data.OleDb

Partial Public Class clsAutomationCOA
    Inherits clsData

    ''' <summary>
    ''' Returns True when the range was read. On any error it shows the InvalidIncorrectFile message
    ''' through gclsError and returns False, leaving lExcelDataset with whatever Fill had added
    ''' before the failure.
    ''' </summary>
    Public Function gf_ExcelConnection(ByRef strLocation As String, ByRef sWorksheetName As String, _
                                        ByRef lExcelDataset As System.Data.DataSet, ByRef iLastRow As Integer, _
                                        ByRef sColumn As String) As Boolean
        ' HDR=YES makes the provider take the range's first row as column names, which the
        ' validation step relies on. IMEX=1 has mixed-type columns read as text.
        Dim sConnStr As String = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & strLocation & "; Extended Properties=""Excel 12.0 Xml;HDR=YES;IMEX=1;"""

        Dim objConnect As New OleDbConnection(sConnStr)

        Dim objCmd As New OleDbCommand
        Dim daExcel As New OleDbDataAdapter

        Try
            gf_ExcelConnection = True

            ' The worksheet name is joined straight to A1, so it must bring its own range
            ' separator. For example, sWorksheetName "Sheet1$", sColumn "N" and iLastRow 50 give
            ' SELECT * FROM [Sheet1$A1:N50]. Row 1 is the header, so iLastRow counts it.
            objCmd.CommandText = "SELECT * FROM [" & sWorksheetName & "A1:" & sColumn & iLastRow & "] "
            daExcel.SelectCommand = objCmd
            daExcel.SelectCommand.Connection = objConnect

            objConnect.Open()
            ' Fill creates ImportTable if the DataSet lacks it. If the table already exists, the
            ' rows are added to it, so a reused DataSet can collect rows from earlier loads.
            daExcel.Fill(lExcelDataset, "ImportTable")

            objConnect.Close()
            objConnect.Dispose()
        Catch ex As Exception
            gf_ExcelConnection = False
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
            objConnect.Close()
            objConnect.Dispose()
            objConnect = Nothing
        End Try

    End Function

    ''' <summary>
    ''' The table must have at least 14 columns. With fewer, indexing Columns past the end throws,
    ''' and the Catch turns that into False. With no tables, or a table with no rows, nothing is
    ''' checked and the result stays True.
    ''' </summary>
    Private Function gf_ValidateExcelColumnName(ByRef lExcelDataset As System.Data.DataSet) As Boolean
        Try
            gf_ValidateExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Each header is compared without regard to case. A mismatch only
                            ' clears the result and does not stop the checks, so every later
                            ' column that matches is still renamed. A False result can therefore
                            ' leave the table partly renamed.
                            If .Columns(0).Caption.ToString.ToLower <> strExcelCol1.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                ' Renaming to the strDSCol names lets later code address columns
                                ' by those names whatever capitalisation the sheet used.
                                .Columns(0).ColumnName = strDSCol1
                            End If

                            If .Columns(1).Caption.ToString.ToLower <> strExcelCol2.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(1).ColumnName = strDSCol2
                            End If

                            If .Columns(2).Caption.ToString.ToLower <> strExcelCol3.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(2).ColumnName = strDSCol3
                            End If

                            If .Columns(3).Caption.ToString.ToLower <> strExcelCol4.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(3).ColumnName = strDSCol4
                            End If

                            If .Columns(4).Caption.ToString.ToLower <> strExcelCol5.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(4).ColumnName = strDSCol5
                            End If

                            If .Columns(5).Caption.ToString.ToLower <> strExcelCol6.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(5).ColumnName = strDSCol6
                            End If

                            If .Columns(6).Caption.ToString.ToLower <> strExcelCol7.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(6).ColumnName = strDSCol7
                            End If

                            If .Columns(7).Caption.ToString.ToLower <> strExcelCol8.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(7).ColumnName = strDSCol8
                            End If

                            If .Columns(8).Caption.ToString.ToLower <> strExcelCol9.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(8).ColumnName = strDSCol9
                            End If

                            If .Columns(9).Caption.ToString.ToLower <> strExcelCol10.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(9).ColumnName = strDSCol10
                            End If

                            If .Columns(10).Caption.ToString.ToLower <> strExcelCol11.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(10).ColumnName = strDSCol11
                            End If

                            If .Columns(11).Caption.ToString.ToLower <> strExcelCol12.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(11).ColumnName = strDSCol12
                            End If

                            If .Columns(12).Caption.ToString.ToLower <> strExcelCol13.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(12).ColumnName = strDSCol13
                            End If

                            If .Columns(13).Caption.ToString.ToLower <> strExcelCol14.ToLower Then
                                gf_ValidateExcelColumnName = False
                            Else
                                .Columns(13).ColumnName = strDSCol14
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, including a missing column, is reported only through the False
            ' result, with no message shown.
            gf_ValidateExcelColumnName = False
        End Try
    End Function

End Class
