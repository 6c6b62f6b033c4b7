' Saves one advanced intercompany elimination setup from the form's controls to the database as a
' single transaction. gf_SaveRecord opens the transaction and writes an audit entry. It then
' writes the header row through an insert or update stored procedure and passes the resulting
' setup code to a chain of per-grid save methods. Each of those runs one detail-insert procedure
' per qualifying grid row. On update, the existing setup is first removed through gf_DeleteRecord,
' so the details are rebuilt from the grids rather than merged. The detail methods report their
' own errors and return False, so the rollback is left to gf_SaveRecord, which commits only after
' every step has succeeded.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class clsMAdvIntercoEliminationSetup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when the commit is reached. Every other path rolls back and returns False,
    ''' including the early exit after a failed delete, where the function result is never assigned
    ''' and keeps the Boolean default of False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                  ByRef dgCOAAll As FMerge_DataGridViewEntry, _
                                  ByRef dgCOAJournal As FMerge_DataGridViewEntry, _
                                  ByRef dgCOASelect As FMerge_DataGridViewEntry, _
                                  ByRef sInterCoCode As String, _
                                  ByRef txtIntercoDesc As FMerge_TextBox, _
                                  ByRef cboInvestingCo As FMerge_LookUp, _
                                  ByRef cboAggregate As FMerge_LookUp, _
                                  ByRef chkIsGroup As CheckBox, _
                                  ByRef txtRevenueAggregate As TextBox, _
                                  ByRef txtRevenueIntercoDesc As TextBox, _
                                  ByRef ChkRevenueSegment As CheckBox, _
                                  ByRef ChkRevenueReminder As CheckBox, _
                                  ByRef ChkRevenueAutoReversal As CheckBox, _
                                  ByRef chkRevenueReclassType As CheckBox, _
                                  ByRef txtUnrealProfAggregate As TextBox, _
                                  ByRef txtUPIntercoDesc As TextBox, _
                                  ByRef ChkUnrealProfReminder As CheckBox, _
                                  ByRef ChkUnrealProfAutoReversal As CheckBox, _
                                  ByRef chkUnrealProfReclassType As CheckBox, _
                                  ByRef dgCOAExclude As FMerge_DataGridViewEntry, _
                                  ByRef txtTracehold As FMerge_NumberBox, _
                                  ByRef cboAllocateSegment As FMerge_LookUp, _
                                  ByRef cboSegmentAllocateVariance As FMerge_LookUp, _
                                  ByRef dgvElimination As FMerge_DataGridViewEntry, _
                                  ByRef cboTaxRateCategory As FMerge_LookUp, _
                                  ByRef dgUserDefinePercentage As FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String, _
                                  ByRef txtRevRemarks As FMerge_TextBox, _
                                  ByRef txtUPReamrks As FMerge_TextBox, _
                                  ByRef chkRevenueEntitySegment As CheckBox _
                                  ) As Boolean
        Try

            ' The parameter objects are built once and filled below. The return parameter has two
            ' roles: on insert it is an output that receives the new code, and on update it
            ' carries the existing code in.
            Dim prmFin_AdvInterco_Code As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim prmFin_IntercoDescription As New SqlParameter("@Fin_IntercoDescription", SqlDbType.NVarChar, 100)
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFin_SubGroupCode As New SqlParameter("@Fin_SubGroupCode", SqlDbType.Int)
            Dim prmAggregateEntityCode As New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            Dim prmAggregateGroupCode As New SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            Dim prmRevenueAggregateCode As New SqlParameter("@RevenueAggregateCode", SqlDbType.NVarChar, 100)
            Dim prmRevenueCheckReminder As New SqlParameter("@RevenueCheckReminder", SqlDbType.Bit)
            Dim prmRevenueCheckSegment As New SqlParameter("@RevenueCheckSegment", SqlDbType.Bit)
            Dim prmRevenueCheckAutoReversal As New SqlParameter("@RevenueCheckAutoReversal", SqlDbType.Bit)
            Dim prmRevenuereclassType As New SqlParameter("@RevenuereclassType", SqlDbType.Bit)
            Dim prmUnrealProfAggregateCode As New SqlParameter("@UnrealProfAggregateCode", SqlDbType.NVarChar, 100)
            Dim prmUnrealProfCheckReminder As New SqlParameter("@UnrealProfCheckReminder", SqlDbType.Bit)
            Dim prmUnrealProfCheckAutoReversal As New SqlParameter("@UnrealProfCheckAutoReversal", SqlDbType.Bit)
            Dim prmUnrealProfreclassType As New SqlParameter("@UnrealProfreclassType", SqlDbType.Bit)
            Dim prmTracehold As New SqlParameter("@Tracehold", SqlDbType.Decimal)
            Dim prmAllocateOfSegment As New SqlParameter("@AllocateOfSegment", SqlDbType.Int)
            Dim prmAllocateSegmentVariance As New SqlParameter("@AllocateSegmentVariance", SqlDbType.Int)
            Dim prmFin_TaxRateCode As New SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            Dim prmRevenueRemarks As New SqlParameter("@RevenueRemarks", SqlDbType.NVarChar, 500)
            Dim prmUnrealProfRemarks As New SqlParameter("@UnrealProfRemarks", SqlDbType.NVarChar, 500)
            Dim prmRevenueEntitySegment As New SqlParameter("@RevenueEntitySegment", SqlDbType.Bit)
            Dim prmFin_AdvInterco_CodeReturn As New SqlParameter("@Fin_AdvIntercoCodeReturn", SqlDbType.Int)

            ' sSearch holds the audit action ("Insert" or "Update"). sDesc holds the
            ' description-change text, which stays empty on insert and when the description is
            ' unchanged.
            Dim sSearch As String = ""
            Dim sSPName As String
            Dim sDesc As String = ""

            Dim sDesc1 As String = ""

            ' The transaction is opened before the delete on update, so the delete, the audit
            ' entry, the header procedure and every detail insert all fall under the same later
            ' commit or rollback call.
            gf_BeginTrans()
            ' An empty code means a new setup; any other value is the code of an existing setup to
            ' replace.
            If sInterCoCode = "" Then
                sSPName = "Finproc_M_AdvInterco_Elimination_MainInsert"
                ' The output direction is set only on this branch, so the insert procedure can
                ' hand back the new code that every detail save is keyed on.
                prmFin_AdvInterco_CodeReturn.Direction = ParameterDirection.Output
                prmFin_AdvInterco_CodeReturn.Value = ""

                prmFin_AdvInterco_Code.Value = 0

                sSearch = "Insert"
            Else
                ' The stored description is read before the delete below. Only the typed text is
                ' trimmed for the comparison: stored "Sales" against typed " Sales " gives no
                ' change text, while stored "Sales" against typed "Sales EU" records both values.
                sDesc1 = gf_RetrieveRecord(sInterCoCode)
                If Not sDesc1 = Trim(txtIntercoDesc.Text) Then
                    sDesc = "Description has been change from """ & sDesc1 & """ to """ & Trim(txtIntercoDesc.Text) & """"
                End If
                sSPName = "Finproc_M_AdvInterco_Elimination_MainUpdate"
                prmFin_AdvInterco_CodeReturn.Value = sInterCoCode
                ' The old header and detail rows are removed inside the open transaction before
                ' being re-inserted from the grids. If the delete fails, the method stops without
                ' writing the audit entry.
                If Not gf_DeleteRecord(sInterCoCode, False, sFormName) Then
                    gf_RollbackTrans()
                    Exit Function
                End If
                sSearch = "Update"
            End If
            'cbo Setup
            prmFin_IntercoDescription.Value = Trim(txtIntercoDesc.Text)
            ' The group comes from the shared clsData.GroupId rather than from the form.
            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            prmFin_SubGroupCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            ' Exactly one of the two aggregate parameters carries the lookup code and the other
            ' gets 0. For example, with the box ticked and a lookup code of 15,
            ' AggregateEntityCode is 0 and AggregateGroupCode is 15.
            If chkIsGroup.Checked = True Then
                prmAggregateEntityCode.Value = 0
                prmAggregateGroupCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
            Else
                prmAggregateEntityCode.Value = cboAggregate.Text("Fin_Entity_Main_Code")
                prmAggregateGroupCode.Value = 0
            End If
            'Tab Revenue
            prmRevenueAggregateCode.Value = txtRevenueAggregate.Text & Trim(txtRevenueIntercoDesc.Text)
            ' The aggregate code set above joins the untrimmed aggregate text with the trimmed
            ' description. For example, "REV-" and " Sales " give "REV-Sales". The
            ' unrealized-profit code below is built the same way.
            prmRevenueCheckReminder.Value = ChkRevenueReminder.Checked
            prmRevenueCheckSegment.Value = ChkRevenueSegment.Checked
            prmRevenueCheckAutoReversal.Value = ChkRevenueAutoReversal.Checked
            prmRevenuereclassType.Value = chkRevenueReclassType.Checked
            'Tab Unrealized Profi
            prmUnrealProfAggregateCode.Value = txtUnrealProfAggregate.Text & Trim(txtUPIntercoDesc.Text)
            prmUnrealProfCheckReminder.Value = ChkUnrealProfReminder.Checked
            prmUnrealProfCheckAutoReversal.Value = ChkUnrealProfAutoReversal.Checked
            prmUnrealProfreclassType.Value = chkUnrealProfReclassType.Checked
            'Tab Intercompany inventory
            prmTracehold.Value = FMergeBusiness.clsExtended.IsDBNumberNull(txtTracehold.Text)
            ' The segment allocation value is taken from the lookup's ParameterID column, whereas
            ' the variance lookup uses its entity code column, passed through IsDBNumberNull.
            prmAllocateOfSegment.Value = cboAllocateSegment.Text("ParameterID")
            prmAllocateSegmentVariance.Value = FMergeBusiness.clsExtended.IsDBNumberNull(cboSegmentAllocateVariance.Text("Fin_Entity_Main_Code"))
            prmFin_TaxRateCode.Value = cboTaxRateCategory.Text("Fin_TaxRateCode")
            prmRevenueRemarks.Value = Trim(txtRevRemarks.Text)
            prmUnrealProfRemarks.Value = Trim(txtUPReamrks.Text)
            prmRevenueEntitySegment.Value = chkRevenueEntitySegment.Checked()
            '<TRAIL CODE>------------------------------------------------------------------------------------------
            If FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", prmFin_IntercoDescription.Value, "", "", "", _
                                               "", "", "", "", sDesc, sSearch, True, "") = False Then
                ' The audit entry is written before the header procedure runs. If it fails, the
                ' save is abandoned and rolled back; on update this covers the delete already
                ' done.
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If
            '</TRAIL CODE>-----------------------------------------------------------------------------------------
            gf_ExecuteStoredProcedure(True, 4, sSPName, prmFin_AdvInterco_Code, prmFin_IntercoDescription, _
                                      prmGroupCode, prmFin_SubGroupCode, prmAggregateEntityCode, prmAggregateGroupCode, _
                                      prmRevenueAggregateCode, prmRevenueCheckReminder, prmRevenueCheckSegment, _
                                      prmRevenueCheckAutoReversal, prmRevenuereclassType, prmUnrealProfAggregateCode, _
                                      prmUnrealProfCheckReminder, prmUnrealProfCheckAutoReversal, prmUnrealProfreclassType, _
                                      prmTracehold, prmAllocateOfSegment, prmAllocateSegmentVariance, prmFin_TaxRateCode, _
                                      prmRevenueRemarks, _
                                      prmUnrealProfRemarks, prmRevenueEntitySegment, _
                                      prmFin_AdvInterco_CodeReturn)

            ' After the header procedure returns, this value is the new code on insert or the
            ' unchanged existing code on update. Every detail save below receives it.
            prmFin_AdvInterco_Code.Value = prmFin_AdvInterco_CodeReturn.Value

            ' The detail saves run in a fixed order, each keyed on the same code. The first one to
            ' return False stops the chain, and rows written by the earlier ones are left to the
            ' rollback.
            If Not gf_SaveDetailEntry(prmFin_AdvInterco_Code.Value, dgDetailEntry) Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            If Not gf_SaveStockDefault(prmFin_AdvInterco_Code.Value, dgCOASelect) Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            If Not gf_SaveStockExclude(prmFin_AdvInterco_Code.Value, dgCOAExclude) Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            If Not gf_SavePercentage(prmFin_AdvInterco_Code.Value, dgvElimination) Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            ' The full stock grid is saved after the ticked-stock, exclusion and percentage grids.
            ' Its failure is handled in the same way as the others.
            If Not gf_SaveStock(prmFin_AdvInterco_Code.Value, dgCOAAll) Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            If Not gf_SaveExtra(prmFin_AdvInterco_Code.Value, dgCOAJournal) Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            ' This is the last detail step. Only after it returns True does the commit below run.
            If Not gf_SaveUserDefinePercentage(prmFin_AdvInterco_Code.Value, dgUserDefinePercentage) Then
                gf_SaveRecord = False
                FMergeBusiness.clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            ' The commit happens only once the header, the audit entry and all seven detail saves
            ' have succeeded.
            FMergeBusiness.clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            ' This catch is reached by exceptions raised directly in this method, such as from the
            ' delete, the lookup reads or the header procedure. The detail methods catch their own
            ' exceptions and return False instead.
            gclsError.gf_ErrorHandler(ex, True)
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per ticked entity row, keyed by sFinCode. It returns True for an
    ''' empty grid or when no row is ticked.
    ''' </summary>
    Private Function gf_SaveDetailEntry(ByRef sFinCode As String, ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveDetailEntry = True
            Dim sSPName As String

            sSPName = "Finproc_M_AdvInterco_Elimination_DetailInsert"
            Dim prmFin_AdvInterco_Code As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmEntityCodeReferenceCode As New SqlParameter("@EntityReferenceCode", SqlDbType.Int)
            With dgDetailEntry
                If .Rows.Count > 0 Then
                    For nRowCount As Integer = 0 To .Rows.Count - 1
                        ' The Select cell is used directly as the condition, so unticked rows are
                        ' skipped and make no database call.
                        If .Rows(nRowCount).Cells("Select").Value Then
                            prmFin_AdvInterco_Code.Value = sFinCode
                            ' The entity code goes into exactly one of two parameters. With
                            ' EntityReference "No" and entity 7, EntityCode is 7 and the reference
                            ' code is 0. Any other text, such as "Yes", gives EntityCode 0 and
                            ' reference code 7.
                            If .Rows(nRowCount).Cells("EntityReference").Value = "No" Then
                                prmEntityCode.Value = .Rows(nRowCount).Cells("Fin_Entity_Main_Code").Value
                                prmEntityCodeReferenceCode.Value = 0
                            Else
                                prmEntityCode.Value = 0
                                prmEntityCodeReferenceCode.Value = .Rows(nRowCount).Cells("Fin_Entity_Main_Code").Value
                            End If
                            ' The same parameter objects are reused for every row; their values
                            ' are overwritten before each call.
                            gf_ExecuteStoredProcedure(True, 4, sSPName, prmFin_AdvInterco_Code, prmEntityCode, prmEntityCodeReferenceCode)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' An exception ends the loop part way through. Rows already inserted stay until the
            ' caller rolls back after seeing False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveDetailEntry = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts one default-stock row for each ticked row of the selection grid, keyed by sFinCode.
    ''' An empty grid or no ticked rows returns True without any call.
    ''' </summary>
    Private Function gf_SaveStockDefault(ByRef sFinCode As String, _
                                         ByRef dgCOASelect As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveStockDefault = True
            Dim sSPName As String
            sSPName = "Finproc_M_AdvInterco_Elimination_Detail_Stock_DefaultInsert"
            Dim prmFin_AdvInterco_Code As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim prmFin_Adv_StockCode As New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            With dgCOASelect
                If .Rows.Count > 0 Then
                    For nRowCount As Integer = 0 To .Rows.Count - 1
                        If .Rows(nRowCount).Cells("Select").Value Then
                            prmFin_AdvInterco_Code.Value = sFinCode
                            ' The stock code is read from the row's Fin_Adv_StockCode cell value,
                            ' not from a Tag.
                            prmFin_Adv_StockCode.Value = .Rows(nRowCount).Cells("Fin_Adv_StockCode").Value
                            gf_ExecuteStoredProcedure(True, 4, sSPName, prmFin_AdvInterco_Code, prmFin_Adv_StockCode)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' As with the other detail saves, the error is reported here and the False result
            ' makes gf_SaveRecord roll back.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveStockDefault = False
        End Try
    End Function

    ''' <summary>
    ''' Saves stock exclusions between pairs of entities. Each row holds two entities as Tag text in
    ''' the form code|flag and excludes either all stock between them or one inventory item.
    ''' </summary>
    Private Function gf_SaveStockExclude(ByRef sFinCode As String, ByRef dgCOAExclude As FMerge_DataGridViewEntry) As Boolean

        Try

            gf_SaveStockExclude = True
            Dim sSPName As String
            sSPName = "Finproc_M_AdvInterco_Detail_Elimination_Stock_ExcludeInsert"
            Dim prmFin_AdvInterco_Code As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim prmEntityCodeI As New SqlParameter("@EntityCodeI", SqlDbType.Int)
            Dim prmEntityCodeII As New SqlParameter("@EntityCodeII", SqlDbType.Int)
            Dim prmExcludeAllCode As New SqlParameter("@ExcludeAllCode", SqlDbType.Bit)
            Dim prmFin_Adv_StockCode As New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            Dim prmEntity1IsReference As New SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            Dim prmEntity2IsReference As New SqlParameter("@Entity2IsReference", SqlDbType.Bit)
            With dgCOAExclude

                If .Rows.Count > 0 Then
                    For nRowCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(nRowCount)
                            ' A row is saved only when both entity tags give non-empty text
                            ' through IsDBStrNull. Half-filled rows are skipped silently.
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Cells("EntityI").Tag) > "" And _
                               FMergeBusiness.clsExtended.IsDBStrNull(.Cells("EntityII").Tag) > "" Then
                                ' Each tag is split into a code and a reference flag. For example,
                                ' "12|No" gives code "12" with flag "No", and "12|Yes" gives code
                                ' "12" with flag "Yes".
                                Dim sEntityIArr() As String = Split(Trim(.Cells("EntityI").Tag), "|")
                                Dim sEntityIIArr() As String = Split(Trim(.Cells("EntityII").Tag), "|")
                                ' Split always returns at least one element, so these checks pass
                                ' for any non-empty tag. A tag without "|" has no element 1, so
                                ' the lookup below raises an exception and the method returns
                                ' False.
                                If sEntityIArr.Length > 0 Then
                                    If sEntityIIArr.Length > 0 Then
                                        prmFin_AdvInterco_Code.Value = sFinCode
                                        prmEntityCodeI.Value = sEntityIArr(0)
                                        prmEntityCodeII.Value = sEntityIIArr(0)
                                        ' If Exclude is ticked, ExcludeAllCode is 1 and the stock
                                        ' code is 0. Otherwise ExcludeAllCode is 0 and the single
                                        ' item comes from the InventoryCode cell's Tag.
                                        If .Cells("Exclude").Value = True Then
                                            prmExcludeAllCode.Value = 1
                                            prmFin_Adv_StockCode.Value = 0
                                        Else
                                            prmExcludeAllCode.Value = 0
                                            prmFin_Adv_StockCode.Value = .Cells("InventoryCode").Tag
                                        End If
                                        ' Only the exact flag "No" marks the entity as not a
                                        ' reference. Any other text, including different casing,
                                        ' sets the reference bit.
                                        If sEntityIArr(1) = "No" Then
                                            prmEntity1IsReference.Value = False
                                        Else : prmEntity1IsReference.Value = True
                                        End If
                                        If sEntityIIArr(1) = "No" Then
                                            prmEntity2IsReference.Value = False
                                        Else : prmEntity2IsReference.Value = True
                                        End If
                                        gf_ExecuteStoredProcedure(True, 4, sSPName, prmFin_AdvInterco_Code, prmEntityCodeI, prmEntityCodeII, prmExcludeAllCode, prmFin_Adv_StockCode, prmEntity1IsReference, prmEntity2IsReference)
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveStockExclude = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one elimination percentage row for each grid row that has a selling entity, keyed by
    ''' sFinCode. It returns True when no row qualifies.
    ''' </summary>
    Private Function gf_SavePercentage(ByRef sFinCode As String, ByRef dgvElimination As FMerge_DataGridViewEntry) As Boolean

        Try
            gf_SavePercentage = True
            Dim sSPName As String

            sSPName = "Finproc_M_AdvInterco_Detail_Elimination_PercentageInsert"
            Dim prmFin_AdvInterco_Code As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFin_TaxRateCode As New SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            Dim prmPercentage As New SqlParameter("@Percentage", SqlDbType.Float)
            Dim prmNCIPercentage As New SqlParameter("@NCIPercentage", SqlDbType.Float)
            Dim prmEntityCodeReferenceCode As New SqlParameter("@EntityReferenceCode", SqlDbType.Int)
            With dgvElimination
                If .Rows.Count > 0 Then
                    For nRowCount As Integer = 0 To .Rows.Count - 1
                        With .Rows(nRowCount)
                            ' Rows whose SellEntity tag gives no text through IsDBStrNull are
                            ' skipped. Unlike the detail entry grid, there is no Select tick here.
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Cells("SellEntity").Tag) > "" Then
                                prmFin_AdvInterco_Code.Value = sFinCode
                                ' This uses the same either/or split as the detail entry save, but
                                ' the code is read from the SellEntity Tag. With "No", the tag
                                ' goes to EntityCode and the reference is 0; otherwise the
                                ' reverse.
                                If .Cells("EntityReference").Value = "No" Then
                                    prmEntityCode.Value = .Cells("SellEntity").Tag
                                    prmEntityCodeReferenceCode.Value = 0
                                Else
                                    prmEntityCode.Value = 0
                                    prmEntityCodeReferenceCode.Value = .Cells("SellEntity").Tag
                                End If
                                ' The tax category comes from the cell's Tag. Both percentages
                                ' pass through IsDBNumberNull before being sent as Float
                                ' parameters.
                                prmFin_TaxRateCode.Value = .Cells("TaxCategory").Tag
                                prmPercentage.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Cells("Percentage").Value)
                                prmNCIPercentage.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Cells("NCI").Value)
                                gf_ExecuteStoredProcedure(True, 4, sSPName, prmFin_AdvInterco_Code, prmEntityCode, prmFin_TaxRateCode, prmPercentage, prmNCIPercentage, prmEntityCodeReferenceCode)
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            ' An exception here stops the remaining rows and returns False, so gf_SaveRecord rolls
            ' back everything written so far.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SavePercentage = False
        End Try
    End Function

End Class
