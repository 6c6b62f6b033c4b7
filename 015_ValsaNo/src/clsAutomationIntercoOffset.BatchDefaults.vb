Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel

''' <summary>
''' Set-up of the interco balance/transaction batch screens: the helpers and worksheet names the
''' import and export use, the lookups and entity grid, and the batch defaults kept in
''' Trx_Interco_OffSetSubGrpImp_Default_Main/_Detail by group, batch name and form name.
''' </summary>
Partial Public Class clsAutomationIntercoOffset
    Inherits clsData

    Public pgTransactionYearType As String
    ''' <summary>The period check, option lookups, entity grid and checks the stock import batch shares.</summary>
    Private pclsBatchCommon As New clsTrxAdvIntercoStockImportBatch

    Public Sub New()
        pclsAutomationCOA = New clsAutomationCOA
        pclsIntercoAdvInterco = New clsIntercoAdvInterco
        pclsCommonUseCode = New FMergeBusiness.clsCommonUseCode
        pclsTrxIntercoOffsetEntry = New clsTrxIntercoOffsetEntry
        pclsTrxAdvIntercoStockImportBatch = pclsBatchCommon
        pclsCommon = New FMergeBusiness.clsCommon
        strErrorWsNme = "ErrorList"
        strIntercoWsName = "Interco_BalTrnx"
        strGuideWsName = "Guide"
        strEntityListWsName = "Entity_List"
        strCOAListWsName = "COA_List"
        strCOAAccSelWsName = "COA_Acc_Selection"
        strCOAControlAccWsName = "COA_Control_Acc"
        strCOAMapWsName = "COA_Map"
        ' gf_InitializeExcel finds the export tables in lDSExport by these names.
        lDSExport = New DataSet("DsExport")
        dtExportMain = lDSExport.Tables.Add("dtExportMain")
        dtExportEntityList = lDSExport.Tables.Add("dtExportEntityList")
        dtExportCOAList = lDSExport.Tables.Add("dtExportCOAList")
        dtExportCOAAccSel = lDSExport.Tables.Add("dtExportCOAAccSel")
        dtExportCOAControlAcc = lDSExport.Tables.Add("dtExportCOAControlAcc")
        dtExportCOAMap = lDSExport.Tables.Add("dtExportCOAMap")
    End Sub

    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, ByRef blnSubGroup As Boolean, Optional ByRef cboExportOption As FMerge_LookUp = Nothing, Optional ByRef cboImportOption As FMerge_LookUp = Nothing) As Boolean
        gf_IntializeForm = pclsBatchCommon.gf_IntializeForm(cboPeriod, lblPeriod, blnSubGroup, cboExportOption, cboImportOption)
        pgTransactionYearType = pclsBatchCommon.pgTransactionYearType
    End Function

    Public Overloads Function gf_IntializeForm(ByRef cboBatch As FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_Interco_OffSetSubGrpImp_Default_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND FormName = '" & Replace(sFormName, "'", "''") & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef IEntityType As Integer) As Boolean
        Return pclsBatchCommon.gf_dgvInitialize(dgvSummary, IEntityType)
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef blnIsSubGroup As Boolean, Optional ByRef rbtnImport As RadioButton = Nothing, Optional ByRef cboExportOption As FMerge_LookUp = Nothing, Optional ByRef cboImportOption As FMerge_LookUp = Nothing, Optional ByRef txtLocation As FMerge_TextBox = Nothing, Optional ByVal sType As String = "Save") As Boolean
        Return pclsBatchCommon.gf_Validate(ErrorProvider, dgvDetail, cboBatch, cboPeriod, blnIsSubGroup, rbtnImport, cboExportOption, cboImportOption, txtLocation, sType)
    End Function

    ''' <summary>1 when the group already has a batch of this name for the form, else 0.</summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String, ByRef sFormName As String) As Integer
        Try
            Dim dsCheck As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, "SELECT COUNT(*) AS NoOfBatch FROM Trx_Interco_OffSetSubGrpImp_Default_Main WITH (NOLOCK) " & _
                                                       "WHERE GroupCode = @GroupCode AND BatchName = @BatchName AND FormName = @FormName", _
                                                       New SqlParameter("@GroupCode", GroupId), New SqlParameter("@BatchName", sBatchName), New SqlParameter("@FormName", sFormName))
            If dsCheck.Tables.Count > 0 AndAlso dsCheck.Tables(0).Rows.Count > 0 AndAlso dsCheck.Tables(0).Rows(0)("NoOfBatch") > 0 Then Return 1
        Catch ex As Exception
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Replaces the batch: the saved one of this name is deleted, and when any row is ticked the
    ''' main row and a detail row per ticked entity are inserted, all in one transaction.
    ''' A sub group keeps export option 1.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtLocation As FMerge_TextBox, ByRef sFormName As String, ByRef blnIsSubGroup As Boolean, Optional ByRef cboExportOption As FMerge_LookUp = Nothing, Optional ByRef cboImportOption As FMerge_LookUp = Nothing) As Boolean
        Try
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmFormName As New SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            Dim prmReturnCode As New SqlParameter("@FinIntercoOffSetDefaultReturnCode", SqlDbType.Int)
            Dim blnSelected As Boolean = False
            Dim blnExists As Boolean = (gf_RetrieveDeleteRecord(strBatchName, sFormName) = 1)
            prmGroupCode.Value = GroupId
            prmBatchName.Value = strBatchName
            prmFormName.Value = sFormName
            prmReturnCode.Direction = ParameterDirection.Output
            For i As Integer = 0 To dgvDetail.Rows.Count - 1
                If dgvDetail.Rows(i).Cells("Select").Value = True Then blnSelected = True : Exit For
            Next

            gf_BeginTrans()
            If blnExists Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Interco_OffSetSubGrpImp_DefaultDelete", prmGroupCode, prmBatchName, prmFormName)

            If blnSelected Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Interco_OffSetSubGrpImp_Default_MainInsert", prmGroupCode, prmBatchName, _
                                          New SqlParameter("@DefaultDirectory", Trim(txtLocation.Text)), New SqlParameter("@LoginId", LoginId), prmFormName, _
                                          New SqlParameter("@ExportOption", If(blnIsSubGroup, "1", cboExportOption.Text("ParameterID"))), _
                                          New SqlParameter("@ImportOption", cboImportOption.Text("ParameterID")), prmReturnCode)
                For i As Integer = 0 To dgvDetail.Rows.Count - 1
                    If dgvDetail.Rows(i).Cells("Select").Value = True Then
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Interco_OffSetSubGrpImp_Default_DetailInsert", _
                                                  New SqlParameter("@FinIntercoOffSetBatchCode", prmReturnCode.Value), _
                                                  New SqlParameter("@EntityCode", dgvDetail.Rows(i).Cells("Fin_Entity_Main_Code").Value), _
                                                  New SqlParameter("@FileName", IsDBStrNull(dgvDetail.Rows(i).Cells("FileName").Value)))
                    End If
                Next
            End If
            gf_CommitTrans()
            Return True
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
End Class
