' Saves intercompany offset headers and their detail lines, with one database transaction for each
' header row. The public gf_SaveRecord walks the header table and hands each row to the private
' overload. The overload picks the insert or update stored procedure, writes an audit entry and
' runs the header procedure. It then calls pf_SaveDetail with the header code, and that call
' inserts the matching detail rows. On update, the entry object pclsTrxIntercoOffsetEntry reads
' the old values for the audit text and deletes the old detail first. gf_ClearDatatable separately
' resets the export tables to fixed all-string layouts.
Imports FMergeBusiness
Imports FMergeBusiness.clsTools
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Partial Public Class clsAutomationIntercoOffset
    Inherits clsData

    ''' <summary>
    ''' Used only on the update path, to read a record's previous entity, reference flag and period
    ''' and to delete its existing detail entries. It must be assigned before a row with a non-blank
    ''' offset code is saved.
    ''' </summary>
    Dim pclsTrxIntercoOffsetEntry As clsTrxIntercoOffsetEntry
  
    ''' <summary>
    ''' The export tables below are only reshaped by gf_ClearDatatable, so each must already hold a
    ''' DataTable instance before that call.
    ''' </summary>
    Dim dtExportMain As DataTable
    Dim dtExportEntityList As DataTable
    Dim dtExportCOAList As DataTable
    Dim dtExportCOAAccSel As DataTable
    Dim dtExportCOAControlAcc As DataTable
    Dim dtExportCOAMap As DataTable


    ''' <summary>
    ''' Each header row is committed or rolled back on its own, and the loop stops at the first
    ''' failure. With three rows where the second fails, the first stays committed, the third is
    ''' never tried, and False is returned.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dtblIntercoOffSetMain As DataTable, ByRef dtblIntercoOffSet As DataTable, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Dim iIndex As Integer
        Dim lFinCode, lEntityCode, lEntity, sIsReference As String
        Dim sContraEntityCode As String
        Try

            ' Starting at True means an empty header table returns True without touching the
            ' database.
            gf_SaveRecord = True
            With dtblIntercoOffSetMain
                For iIndex = 0 To .Rows.Count - 1
                    lFinCode = Trim(clsExtended.IsDBStrNull(.Rows(iIndex).Item("Fin_Interco_Offset_Code")))
                    lEntityCode = Trim(clsExtended.IsDBStrNull(.Rows(iIndex).Item("EntityCode")))
                    lEntity = Trim(clsExtended.IsDBStrNull(.Rows(iIndex).Item("Entity")))
                    sIsReference = Trim(clsExtended.IsDBStrNull(.Rows(iIndex).Item("IsReference")))
                    sContraEntityCode = Trim(clsExtended.IsDBStrNull(.Rows(iIndex).Item("SubGroupCode")))

                    ' The per-row overload has already rolled back its own transaction when it
                    ' returns False, so this loop only needs to stop.
                    If gf_SaveRecord(lFinCode, lEntityCode, lEntity, sIsReference, cboPeriod, dtblIntercoOffSet, sContraEntityCode) = False Then
                        gf_SaveRecord = False
                        Exit Function
                    End If
                Next
            End With

        Catch ex As Exception
            ' Reached for errors in this loop itself, such as a missing column; rows already
            ' committed are not undone.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Every exit after gf_BeginTrans either commits or rolls back. An exit that never assigns the
    ''' result returns False, the default for a Boolean function.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sEntityCode As String, ByRef sEntity As String, _
                        ByRef sIsReference As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                        ByRef dtblIntercoOffSet As DataTable, ByRef sContraEntityCode As String) As Boolean

        Dim spr_GroupCode As SqlParameter
        Dim spr_EntityCode As SqlParameter
        Dim spr_LoginId As SqlParameter
        Dim spr_Fin_YMP As SqlParameter
        Dim spr_Fin_Interco_Offset_ReturnCode As SqlParameter
        Dim spr_IsReference As SqlParameter
        Dim spr_ContraEntityCode As SqlParameter

        Try

            Dim sActionID As String = ""
            Dim sErrDesc As String = ""
            Dim sOldEntityCode As String = ""
            Dim sOldEntity As String = ""
            Dim sOldIsReference As String = ""
            Dim sOldFin_Period_Code As String = ""
            Dim sOldFin_Year_Period As String = ""

            spr_GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            spr_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            spr_IsReference = New SqlParameter("@IsReference", SqlDbType.Bit)
            spr_ContraEntityCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            spr_Fin_YMP = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            spr_LoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            spr_Fin_Interco_Offset_ReturnCode = New SqlParameter("@Fin_Interco_Offset_ReturnCode", SqlDbType.Int)

            ' The audit entry, the header procedure, the removal of old detail and the detail
            ' inserts all share this transaction.
            clsConnection.gf_BeginTrans()

            Dim sStoreProcedure As String

            ' A blank offset code marks a new header. The return parameter then becomes an output
            ' that the insert procedure fills with the new code.
            If sFinCode = "" Then

                sStoreProcedure = "Finproc_Trx_Interco_OffSet_MainInsert"
                spr_Fin_Interco_Offset_ReturnCode.Direction = ParameterDirection.Output
                spr_Fin_Interco_Offset_ReturnCode.Value = ""
                ' This second assignment replaces the empty string, so the output starts at 0.
                spr_Fin_Interco_Offset_ReturnCode.Value = 0
                sActionID = "Insert"
            Else
                ' The old values are read only to build the audit description. The old period code
                ' is compared with the newly selected one just below.
                pclsTrxIntercoOffsetEntry.gf_RetrieveRecord(sFinCode, sOldEntityCode, sOldEntity, sOldIsReference, sOldFin_Period_Code, sOldFin_Year_Period)

                ' Entity code and reference flag are compared as one joined key. Old "12|True"
                ' against new "12|False" records a change even though the entity code is the same.
                If sOldEntityCode & "|" & sOldIsReference <> sEntityCode & "|" & sIsReference Then
                    sErrDesc = "Entity / Reference entity has been change from " & Chr(34) & sOldEntity & Chr(34) & " to " & Chr(34) & sEntity & Chr(34)
                End If

                If sOldFin_Period_Code <> cboPeriod.Text("Fin_Period_Code") Then
                    ' A period change is appended on a new line after any entity change, so one
                    ' audit text can hold both.
                    If sErrDesc <> "" Then sErrDesc = sErrDesc & vbNewLine
                    sErrDesc = sErrDesc & "Transaction period has been change from " & Chr(34) & sOldFin_Year_Period & Chr(34) & " to " & Chr(34) & cboPeriod.Text & Chr(34)
                End If

                sStoreProcedure = "Finproc_Trx_Interco_OffSet_MainUpdate"

                ' On update the parameter is swapped for an input named @Fin_Interco_Offset_Code
                ' that carries the existing code. pf_SaveDetail therefore receives the same code
                ' it was given.
                spr_Fin_Interco_Offset_ReturnCode = New SqlParameter("@Fin_Interco_Offset_Code", SqlDbType.Int)
                spr_Fin_Interco_Offset_ReturnCode.Value = sFinCode

                ' Old detail rows are deleted inside the transaction, and the new ones are
                ' inserted later. An update therefore replaces the whole detail set instead of
                ' merging with it.
                If pclsTrxIntercoOffsetEntry.gf_DeleteRecord(sFinCode, False, "Trx_Interco_Offset_Entry") = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
                sActionID = "Update"
            End If

            spr_GroupCode.Value = FMergeBusiness.clsData.GroupId
            spr_EntityCode.Value = sEntityCode

            ' Add in for supporting subgroup

            If sContraEntityCode = "" Then
                spr_IsReference.Value = False
                spr_ContraEntityCode.Value = 0
            Else
                spr_IsReference.Value = True
                spr_ContraEntityCode.Value = sContraEntityCode
            End If

            spr_Fin_YMP.Value = cboPeriod.Text("Fin_Period_Code")
            spr_LoginId.Value = FMergeBusiness.clsData.LoginId
            Dim sFin_Year_Period As String = ""
            Dim sFin_Period_Code As String = ""
            ' The selected period is split into a year-period text and a period code, for the
            ' audit record only.
            clsExtended.gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFin_Year_Period, sFin_Period_Code)
            ' The audit row is written before the header procedure runs. If it fails, nothing for
            ' this header is kept.
            If clsExtended.gf_AuditTrialInsert("Trx_Interco_Offset_Entry", "", "", "", "", "", "", "", sEntity, "", "", sFin_Year_Period, sFin_Period_Code, sErrDesc, sActionID, True, "") = False Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' On insert, this call fills the output parameter with the new header code that the
            ' detail rows need.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, spr_GroupCode, spr_EntityCode, spr_IsReference, spr_ContraEntityCode, _
                                                        spr_Fin_YMP, spr_LoginId, spr_Fin_Interco_Offset_ReturnCode)

            ' A detail failure rolls back the header and the audit row too, so no header is left
            ' half-saved.
            If pf_SaveDetail(spr_Fin_Interco_Offset_ReturnCode.Value, dtblIntercoOffSet, sEntityCode, sIsReference, sContraEntityCode) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            ' Any unexpected error in this row's save undoes everything in its transaction.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' The detail table holds lines for all headers. Only rows whose entity code, reference flag
    ''' and subgroup code all match this header's values are inserted. No match inserts nothing and
    ''' returns True. On an error this method does not roll back; the caller does that.
    ''' </summary>
    Private Function pf_SaveDetail(ByRef sFinCode As String, ByRef dtblIntercoOffSet As DataTable, _
                              ByRef sEntityCode As String, ByRef sIsReference As String, ByRef sContraEntityCode As String) As Boolean

        Dim sCmd As String
        Dim spr_Fin_Interco_Offset_Code As SqlParameter
        Dim spr_Fin_COA_Code As SqlParameter
        Dim spr_Fin_Dealing_Entity_Code As SqlParameter
        Dim spr_DealIsReference As SqlParameter
        Dim spr_OffSetAmt As SqlParameter
        Dim spr_Rate As SqlParameter
        Dim spr_IsManualRate As SqlParameter
        Dim spr_LocalValue As SqlParameter
        Dim spr_CurrencyMethod As SqlParameter
        Dim bIsManualRate As Boolean
        Dim iIndex As Integer
        Dim drow() As DataRow

        Try

            pf_SaveDetail = True

            sCmd = "Finproc_Trx_Interco_OffSet_DetailInsert"

            spr_Fin_Interco_Offset_Code = New SqlParameter("@Fin_Interco_Offset_Code", SqlDbType.Int)
            spr_Fin_COA_Code = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            spr_Fin_Dealing_Entity_Code = New SqlParameter("@Fin_Dealing_Entity_Code", SqlDbType.Int)
            spr_DealIsReference = New SqlParameter("@DealIsReference", SqlDbType.Bit)
            spr_OffSetAmt = New SqlParameter("@OffSetAmt", SqlDbType.Float)
            spr_Rate = New SqlParameter("@Rate", SqlDbType.Float)
            spr_IsManualRate = New SqlParameter("@ManualRate", SqlDbType.Bit)
            spr_LocalValue = New SqlParameter("@LocalValue", SqlDbType.Float)
            spr_CurrencyMethod = New SqlParameter("@CurrencyMethod", SqlDbType.Int)

            With dtblIntercoOffSet

                ' All three values are quoted and compared as text in the filter expression. A
                ' blank subgroup therefore matches only rows whose SubGroupCode is an empty
                ' string.
                drow = .Select("EntityCode = '" & sEntityCode & "' AND IsReference = '" & sIsReference & "' AND SubGroupCode = '" & sContraEntityCode & "'")

                If drow.Length > 0 Then
                    For iIndex = 0 To drow.Length - 1
                        ' The same parameter objects are reused for every row, so each value is
                        ' overwritten before each call.
                        spr_Fin_Interco_Offset_Code.Value = sFinCode
                        spr_Fin_COA_Code.Value = drow(iIndex).Item("Fin_COA_Code")
                        spr_Fin_Dealing_Entity_Code.Value = drow(iIndex).Item("Fin_Dealing_Entity_Code")
                        ' The grid stores this flag as display text. Only "No" maps to False, and
                        ' any other text maps to True.
                        If drow(iIndex).Item("DealIsReference") = "No" Then
                            spr_DealIsReference.Value = False
                        Else
                            spr_DealIsReference.Value = True
                        End If
                        spr_OffSetAmt.Value = clsExtended.IsDBNumberNull(drow(iIndex).Item("OffSetAmt"))
                        spr_Rate.Value = clsExtended.IsDBNumberNull(drow(iIndex).Item("Rate"))
                        ' This reset is overwritten on the next lines, and the "No" rule from
                        ' DealIsReference applies to ManualRate as well.
                        bIsManualRate = False
                        If drow(iIndex).Item("ManualRate") = "No" Then
                            bIsManualRate = False
                        Else
                            bIsManualRate = True
                        End If
                        spr_IsManualRate.Value = bIsManualRate
                        spr_LocalValue.Value = clsExtended.IsDBNumberNull(drow(iIndex).Item("LocalValue"))
                        spr_CurrencyMethod.Value = clsExtended.IsDBStrNull(drow(iIndex).Item("CurrencyMethod"))

                        ' Each call inserts one detail line under the header code. An exception
                        ' part-way through ends the loop, and earlier inserts are undone only by
                        ' the caller's rollback.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCmd, spr_Fin_Interco_Offset_Code, _
                                                                spr_Fin_COA_Code, spr_Fin_Dealing_Entity_Code, spr_DealIsReference, spr_OffSetAmt, _
                                                                spr_Rate, spr_IsManualRate, spr_LocalValue, spr_CurrencyMethod)
                    Next
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_SaveDetail = False
        End Try
    End Function

    ''' <summary>
    ''' After a full run, each export table is empty and has only its fixed string columns. If any
    ''' table is Nothing, the exception ends the reset at that table and is discarded, so the tables
    ''' after it keep their previous shape.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            ' Rows are cleared before columns for each table, so the columns are removed from an
            ' already empty table.
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportEntityList.Rows.Clear()
            dtExportEntityList.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()
            dtExportCOAAccSel.Rows.Clear()
            dtExportCOAAccSel.Columns.Clear()
            dtExportCOAControlAcc.Rows.Clear()
            dtExportCOAControlAcc.Columns.Clear()
            dtExportCOAMap.Rows.Clear()
            dtExportCOAMap.Columns.Clear()

            ' Every export column is typed as String, so numbers such as Amount and Rate are held
            ' as text here.
            With dtExportMain
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("Amount", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))
                .Columns.Add("Rate", GetType(String))
            End With

            With dtExportEntityList
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))
            End With

            With dtExportCOAList
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
            End With

            With dtExportCOAAccSel
                .Columns.Add("IntercoDesc", GetType(String))
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
            End With

            With dtExportCOAControlAcc
                .Columns.Add("IntercoDesc", GetType(String))
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
            End With

            With dtExportCOAMap
                .Columns.Add("COAMap_Code", GetType(String))
                .Columns.Add("AccSource", GetType(String))
                .Columns.Add("AccSouceDesc", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("COA_Code", GetType(String))
                .Columns.Add("Description", GetType(String))
            End With

        Catch ex As Exception

        End Try
    End Sub


End Class
