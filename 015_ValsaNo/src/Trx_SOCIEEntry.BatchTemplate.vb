' Batch_Template loads one SOCIE template into this form for a chosen period, group and entity,
' then saves the result. It resets the form and selects the lookups. It pulls the template rows
' into the grids and recomputes each section total with its reconciliation box. If asked to
' overwrite, it calls the duplicate check, then calls gf_SaveRecord. The caller's batch grid row
' gets its Progress cell raised twice along the way.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports RalviRel
Imports RalviRel.clsExtended
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Exception
Imports DrateTix.FMerge_LookUp
Imports DrateTix.FMerge_NumberBox


Partial Public Class Trx_SOCIEEntry
    Inherits DrateTix.bsForm


    ''' <summary>
    ''' When sFinTemplateCode is empty, nothing runs and the caller's Progress cell stays as it was.
    ''' </summary>
    Public Function Batch_Template(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef sFinTemplateCode As String, ByRef sFinPeriodCode As String, ByRef sSubGroupCode As String, ByRef sEntityCode As String, ByRef blnOverwrite As Boolean) As Boolean
        Dim sErrorMsg As String = ""
        '1) retrieve details for batch
        If sFinTemplateCode <> "" Then
            'initialize form
            bIsLoadForm = True
            pclsCashFlowStatement.gf_ClearForm(Me)
            sFinCode = ""
            ClearForm()
            Call pclsTrxSOCIEEntry.gf_IntializeForm(dgvSummary, cboPeriod, cboGroup, cboEntity, cboMainCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom, lblPeriod)
            tabInfomation.SelectTab("tabpDetails")
            cboPeriod.ReturnID(sFinPeriodCode, "Fin_Period_Code")
            ' Group and entity are both matched on the "Fin_Entity_Main_Code" column.
            cboGroup.ReturnID(sSubGroupCode, "Fin_Entity_Main_Code")
            cboEntity.ReturnID(sEntityCode, "Fin_Entity_Main_Code")

            ' Each call adds 25 twice, so a cell starting at 0 ends at 50. DoEvents lets the
            ' caller's grid repaint while this work runs on the UI thread.
            dgvDetails.Rows(iRowIndex).Cells("Progress").Value += 25
            System.Windows.Forms.Application.DoEvents()
            '2) retrieve the information from the template
            Call pclsTrxSOCIEEntry.gf_RetrieveRecordBatch(sFinTemplateCode, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop)
            ' The click handler is called directly, with Nothing for both sender and e.
            llblOCITranx_Click(Nothing, Nothing)

            '3) Compute the summaries
            Call pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvSOCIETranx, "Amount", txtSOCIETranxTotal)
            Call pclsCashFlowStatement.gf_ComputeReconciliationObj(txtSOCIETranxTotal, txtTotalSOCIETranx)

            ' The P&L amount is fetched only when txtPLTotal is enabled. Otherwise whatever text
            ' it holds after the reset feeds the reconciliation.
            If txtPLTotal.Enabled = True Then
                txtPLTotal.Text = FMergeBusiness.clsExtended.FormatNumber(pclsTrxSOCIEEntry.gf_SOCIEPLAmount(cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat), False)
            End If
            Call pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPLTotal, txtTotalPL)

            Call pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "Amount", txtPYAdjTotal)
            Call pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjTotal, txtTotalPYAdj)

            ' The same grid is summed a second time, on "BFAmount" rather than "Amount".
            Call pclsTrxSOCIEEntry.gf_TotalDebitCredit(dgvPYAdj, "BFAmount", txtPYAdjBFTotal)
            Call pclsCashFlowStatement.gf_ComputeReconciliationObj(txtPYAdjBFTotal, txtTotalAdjustment)

            Call pclsTrxSOCIEEntry.gs_Compute_Net(txtTransferTotal, dgvTransferTop, cboSubCat, "Amount")
            Call pclsCashFlowStatement.gf_ComputeReconciliationObj(txtTransferTotal, txtTotalTransfer)

            'compute for reconciliation of subsci pl
            ComputeReconcilation()

            bIsLoadForm = False

            ' The duplicate check runs only for an overwrite. The save below runs either way.
            If blnOverwrite = True Then
                Call pclsTrxSOCIEEntry.gf_ValidateBatchDuplicate(cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat, Me.Name)
            End If

            dgvDetails.Rows(iRowIndex).Cells("Progress").Value += 25
            System.Windows.Forms.Application.DoEvents()
            Call pclsTrxSOCIEEntry.gf_SaveRecord("", cboGroup, cboEntity, cboPeriod, cboMainCat, cboSubCat, dgvOCITranx, dgvSOCIETranx, txtPLTotal, dgvPYAdj, dgvTransferTop, Me.Name)
        End If
    End Function

#Region " Designer"

#End Region

End Class
