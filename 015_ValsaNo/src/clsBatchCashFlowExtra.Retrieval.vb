' Loads a saved cash-flow batch setup for the current group and the batch named in the combo box
' through a stored procedure. In validation mode it only reports whether the first result table
' has rows. Otherwise it copies the first row's directory and export/import options into the form,
' ticks the grid rows whose entity code appears in the result, and hides the unticked rows.
' bBatchValidate is set by reference to show whether the batch was found. Exceptions go to the
' shared error handler.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class clsBatchCashFlowExtra
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Controls are passed ByRef so their values can be filled in. chkShowAll is optional and may
    ''' be Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef chkAll As CheckBox, ByRef cboExportOption As DrateTix.FMerge_LookUp, ByRef cboImportOption As DrateTix.FMerge_LookUp, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dsCashFlowExtra As DataSet
            Dim dtCashFlowExtra As DataTable
            Dim prmGroupID, prmBatchName As SqlParameter
            Dim stSQL As String
            Dim iExportoption, iImportOption As Integer
            Dim drArray As DataRow()
            Dim iCount As Integer
            Dim iRow As Integer

            prmGroupID = New SqlParameter("@Group_Code", SqlDbType.Int)
            prmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            stSQL = "Finproc_Trx_CashFlow_Extra_Default_Select"
            prmGroupID.Value = GroupId
            prmBatchName.Value = cboBatch.Text
            ' The group code comes from the inherited GroupId. The batch name is whatever text the
            ' combo box currently holds.
            dsCashFlowExtra = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, stSQL, prmGroupID, prmBatchName)

            ' Validation mode returns before any control or grid is touched, so callers can test
            ' for existing data without changing the form.
            If bIsValidatedData = True Then
                With dsCashFlowExtra
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End With

            Else
                With dsCashFlowExtra
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then

                            dtCashFlowExtra = dsCashFlowExtra.Tables(0)
                            ' chkShowAll is checked against Nothing because it is optional. Both
                            ' check boxes are cleared so a loaded batch starts from its saved
                            ' selection.
                            If Not chkShowAll Is Nothing Then
                                chkShowAll.Checked = False
                            End If
                            chkAll.Checked = False
                            bBatchValidate = True
                        Else
                            ' A batch with no saved rows clears the flag, but only if the caller
                            ' passed it in as True.
                            If bBatchValidate Then bBatchValidate = False
                        End If
                    Else
                        If bBatchValidate Then bBatchValidate = False
                    End If
                End With

                With dgvDetail
                    If .Rows.Count > 0 Then
                        If dsCashFlowExtra.Tables(0).Rows.Count > 0 Then
                            ' Only the first result row supplies the batch-level values. Later
                            ' rows contribute only per-entity file names.
                            cboBatch.Text = CType(dsCashFlowExtra.Tables(0).Rows(0).Item("BatchName"), String)
                            txtLocation.Text = Trim(IsDBStrNull(dsCashFlowExtra.Tables(0).Rows(0).Item("DefaultDirectory")))
                            ' Null becomes a string first, then is trimmed and converted to a
                            ' number, which ReturnID then matches against the lookup's
                            ' ParameterID.
                            iExportoption = IsDBNumberNothing(Trim(IsDBStrNull(dsCashFlowExtra.Tables(0).Rows(0).Item("ExportOption"))))
                            iImportOption = IsDBNumberNothing(Trim(IsDBStrNull(dsCashFlowExtra.Tables(0).Rows(0).Item("ImportOption"))))

                            cboExportOption.ReturnID(iExportoption, "ParameterID")
                            cboImportOption.ReturnID(iImportOption, "ParameterID")

                            For iCount = 0 To .Rows.Count - 1
                                ' The filter is built by concatenation, so a grid code of 105
                                ' gives "EntityCode=105". Only the first matching row's FileName
                                ' is used.
                                drArray = dsCashFlowExtra.Tables(0).Select("EntityCode=" & .Rows(iCount).Cells("Fin_Entity_Main_Code").Value & "")
                                If drArray.Length > 0 Then
                                    .Rows(iCount).Cells("FileName").Value = Trim(IsDBStrNull(drArray(0).Item("FileName")))
                                    .Rows(iCount).Cells("Select").Value = True

                                Else
                                    ' Entities missing from the saved batch get a blank file name
                                    ' and are unticked, so stale values from an earlier load do
                                    ' not remain.
                                    .Rows(iCount).Cells("FileName").Value = ""
                                    .Rows(iCount).Cells("Select").Value = False
                                End If
                            Next
                        End If
                    End If
                End With

                With dsCashFlowExtra
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ' This runs after the ticking loop, so the rows left visible are
                            ' exactly the selected ones. When the result is empty, grid visibility
                            ' is left unchanged.
                            For iRow = 0 To dgvDetail.RowCount - 1
                                If dgvDetail.Rows(iRow).Cells("Select").Value = False Then
                                    dgvDetail.Rows(iRow).Visible = False
                                Else
                                    dgvDetail.Rows(iRow).Visible = True
                                End If
                            Next
                        End If
                    End If
                End With
            End If


        Catch ex As Exception
            ' After the handler runs, the function ends without an explicit return and yields
            ' False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
