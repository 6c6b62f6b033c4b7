' Saves the advanced inter-company stock setup by inserting or updating each setup row through
' stored procedures, then writing its per-entity and JV links. gf_SaveInvStockCodeMainRecord
' drives the flow. For an existing stock code it first clears the detail records through
' gf_DeleteInvStockCodeDetailRecord, then logs an audit entry and runs the insert or update
' procedure. For a new row it copies the returned code into the matching entity and JV rows. It
' then calls pf_SaveEntity and pf_SaveJV, which write one link per entity from
' ps_RetrieveEntityEntityRef and pass non-default links to pf_SaveEntityDetail or pf_SaveJVDetail
' for their account codes.
Imports System.Data.SqlClient
Imports FMergeBusiness

Partial Public Class clsAutomationAdvInterCoStock
    Inherits clsData

#Region "Save"
    '---------------------------save inventory & stock mapping main tab
    Private Function gf_SaveInvStockCodeMainRecord(ByRef dtblInvStockSetup As DataTable, ByRef dtblInvStockEntity As DataTable, _
                                ByRef dtblInvStockJV As DataTable) As Boolean
        ' Starts True and is set False on the first failed step, which also ends processing of any
        ' remaining setup rows.
        Dim blnAns As Boolean = True
        Dim sSql As String = ""
        Dim sProcName As String = ""
        Dim sAuditAction As String = ""
        ' Carries GroupId into each main insert or update call; like the other parameters below,
        ' it is created once and refilled for every setup row.
        Dim cmdInsert As New SqlParameter("@GroupCode", SqlDbType.Int)

        Dim cmdInvStockCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
        Dim cmdInvStockDescp As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
        Dim cmdSalesFinCode As New SqlParameter("@Fin_Sales_Code", SqlDbType.Int)
        Dim cmdPurchFinCode As New SqlParameter("@Fin_Purchase_Code", SqlDbType.Int)
        Dim cmdInvFinCode As New SqlParameter("@Fin_Inventory_Code", SqlDbType.Int)
        Dim cmdProfFinCode As New SqlParameter("@Fin_UnrealProfCode", SqlDbType.Int)
        Dim cmdDeferFinCode As New SqlParameter("@Fin_DeferTaxCode", SqlDbType.Int)
        Dim cmdTaxFinCode As New SqlParameter("@Fin_TaxExpensesCode", SqlDbType.Int)
        Dim cmdLoginID As New SqlParameter("@LoginId", SqlDbType.Int) 'for audit trial and tracking
        Dim cmdNCIBSCode As New SqlParameter("@Fin_NCIBS_Code", SqlDbType.Int)
        Dim cmdNCIISCode As New SqlParameter("@Fin_NCIIS_Code", SqlDbType.Int)
        Dim cmdStockCodeReturn As New SqlParameter("@Fin_StockCodeReturn", SqlDbType.Int)
        Dim sFinStockCode As String

        Try
            ' Each row of the setup table is one stock mapping; its Fin_Adv_StockCode column
            ' decides whether the row is new or being modified.
            Dim dtblTable As DataTable = dtblInvStockSetup
            With dtblTable
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' An empty code means the row has never been saved, so the insert path is
                        ' taken; any other value is the existing key to update.
                        sFinStockCode = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_Adv_StockCode"))
                        If sFinStockCode = "" Then
                            sProcName = "Finproc_M_AdvInterCo_Stock_MainInsert"
                            ' For an insert, the procedure returns the new stock code through this
                            ' output parameter, and the code is read back after execution.
                            cmdStockCodeReturn = New SqlParameter("@Fin_StockCodeReturn", SqlDbType.Int)
                            cmdStockCodeReturn.Direction = ParameterDirection.Output
                            cmdStockCodeReturn.Value = ""
                            sAuditAction = "Insert"
                        Else   '--------------if modifying record
                            ' Existing entity and JV detail links are removed before the update,
                            ' because pf_SaveEntity and pf_SaveJV later write them again from the
                            ' caller's tables.
                            If gf_DeleteInvStockCodeDetailRecord(sFinStockCode) = False Then
                                blnAns = False
                                GoTo MoveNext
                            End If
                            sProcName = "Finproc_M_AdvInterCo_Stock_MainUpdate"
                            ' On update the same variable holds the existing key as an input under
                            ' the name @Fin_Adv_StockCode, so later steps can read the stock code
                            ' from cmdStockCodeReturn.Value on either path.
                            cmdStockCodeReturn = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
                            cmdStockCodeReturn.Value = sFinStockCode
                            sAuditAction = "Update"
                        End If

                        cmdInsert.Value = GroupId
                        ' Every text column is passed through IsDBStrNull and Trim before use, so
                        ' a null cell and surrounding spaces are handled the same way for each
                        ' account code.
                        cmdInvStockCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Code")))
                        cmdInvStockDescp.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Description")))
                        cmdSalesFinCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_Sales_Code")))
                        cmdPurchFinCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_Purchase_Code")))
                        cmdInvFinCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_Inventory_Code")))
                        cmdProfFinCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_UnrealProfCode")))
                        cmdDeferFinCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_DeferTaxCode")))
                        cmdTaxFinCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_TaxExpensesCode")))
                        ' LoginId is sent with each row for the audit and tracking columns the
                        ' procedure records.
                        cmdLoginID.Value = LoginId
                        cmdNCIBSCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_NCIBS_Code")))
                        cmdNCIISCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Item("Fin_NCIIS_Code")))

                        '-------audit trail log
                        If clsExtended.gf_AuditTrialInsert("M_AdvInterCo_Stock_Setup", "", "", "", cmdInvStockCode.Value, "", "", "", "", "", "", "", "", gCompanyName, sAuditAction, True) = False Then
                            ' The audit entry is written before the save procedure runs; if
                            ' logging fails, this row and every later row are skipped.
                            blnAns = False
                            GoTo MoveNext
                        End If

                        ' The same call serves both insert and update, and only sProcName and the
                        ' last parameter differ between the two paths.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdInsert, cmdInvStockCode, cmdInvStockDescp, _
                                                  cmdSalesFinCode, cmdPurchFinCode, cmdInvFinCode, cmdProfFinCode, cmdDeferFinCode, _
                                                  cmdTaxFinCode, cmdLoginID, cmdNCIBSCode, cmdNCIISCode, cmdStockCodeReturn)

                        '----------------if it is new record
                        If sFinStockCode = "" Then
                            ' The new code is stamped only if the insert actually returned one;
                            ' otherwise the entity and JV rows keep their blank codes.
                            If clsExtended.IsDBStrNull(cmdStockCodeReturn.Value) <> "" Then   '----to test return value
                                '-------update entity and JV table - updates finStockCode that match the ItemCode without finStockCode
                                Dim sInvCode As String = cmdInvStockCode.Value
                                ' Single quotes are doubled for the DataTable.Select filter, so a
                                ' code such as AB'C becomes the filter Code = 'AB''C'.
                                sInvCode = sInvCode.Replace("'", "''")
                                If Not dtblInvStockEntity Is Nothing Then
                                    If dtblInvStockEntity.Rows.Count > 0 Then
                                        ' Matches only rows that are still unsaved (blank
                                        ' Fin_Adv_StockCode) for this item code, so rows already
                                        ' tied to another stock code are left alone.
                                        Dim dr As DataRow() = dtblInvStockEntity.Select("Fin_Adv_StockCode = '' AND Code = '" & sInvCode & "'")
                                        If dr.Length > 0 Then
                                            For k As Integer = 0 To dr.Length - 1
                                                ' Writing the new code here is what lets
                                                ' pf_SaveEntity find these rows, because it filters
                                                ' the same table by Fin_Adv_StockCode.
                                                dr(k)("Fin_Adv_StockCode") = cmdStockCodeReturn.Value
                                            Next
                                        End If
                                    End If
                                End If

                                If Not dtblInvStockJV Is Nothing Then
                                    If dtblInvStockJV.Rows.Count > 0 Then
                                        ' This applies the same stamping to the JV table so that
                                        ' pf_SaveJV and pf_SaveJVDetail can match rows by the new
                                        ' stock code.
                                        Dim dr As DataRow() = dtblInvStockJV.Select("Fin_Adv_StockCode = '' AND Code = '" & sInvCode & "'")
                                        If dr.Length > 0 Then
                                            For k As Integer = 0 To dr.Length - 1
                                                dr(k)("Fin_Adv_StockCode") = cmdStockCodeReturn.Value
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If


                        '------------------save entity code
                        If pf_SaveEntity(cmdStockCodeReturn.Value, cmdInvStockCode.Value, dtblInvStockEntity) = False Then
                            ' Entity links are saved after the main record because they need its
                            ' stock code, whether that code is new or existing.
                            blnAns = False
                            GoTo MoveNext
                        End If

                        '------------------save JV entity
                        If pf_SaveJV(cmdStockCodeReturn.Value, cmdInvStockCode.Value, dtblInvStockJV) = False Then
                            ' JV links follow the entity links. A failure at either step skips the
                            ' remaining setup rows.
                            blnAns = False
                            GoTo MoveNext
                        End If
                    Next
                End If
            End With

' Target of every GoTo above; jumping here leaves the row loop, so rows after a failed one are not
' saved and False is returned.
MoveNext:

        Catch ex As Exception
            ' Exceptions from any row are reported through the shared error handler rather than
            ' rethrown, so the caller sees only the False result.
            gclsError.gf_ErrorHandler(ex, True)
            blnAns = False
        End Try

        Return blnAns
    End Function

    ''' <summary>
    ''' Removes the detail links of one existing stock code before it is updated. It returns False
    ''' for an empty code or on any exception.
    ''' </summary>
    Private Function gf_DeleteInvStockCodeDetailRecord(ByRef sFinCode As String) As Boolean
        Dim sProcName As String = ""
        Dim cmdDeleteFinCode As New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)

        Try
            ' A blank code means the record is new and has nothing to delete. The caller treats
            ' False as a failure, but it only calls this on the update path.
            If sFinCode = "" Then Return False  '---------if new record

            '----------delete master link if it is mod
            sProcName = "Finproc_M_AdvInterco_Stock_DetailDelete"
            cmdDeleteFinCode.Value = sFinCode
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdDeleteFinCode)

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes one stock-to-entity link for each entity row returned by ps_RetrieveEntityEntityRef,
    ''' and writes account details for links that the caller's entity table covers.
    ''' </summary>
    Private Function pf_SaveEntity(ByRef sFinCode As String, ByRef sCode As String, _
                             ByRef dtblInvStockEntity As DataTable) As Boolean
        Dim sProcName As String

        Dim cmdFinCode As SqlParameter
        Dim cmdEntity As SqlParameter
        Dim cmdReturnValue As SqlParameter
        Dim cmdIsDefault As SqlParameter
        Dim cmdEntityRefCode As SqlParameter
        Dim dsEntity As DataSet

        Try
            sProcName = "Finproc_M_AdvInterco_Stock_EntityInsert"
            dsEntity = New DataSet
            ' Fills dsEntity with the entity list. Only the first table is read, and the code uses
            ' its EntityCode and EntityReference columns.
            Call ps_RetrieveEntityEntityRef(dsEntity)

            '------------cmd
            cmdFinCode = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            cmdEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            cmdIsDefault = New SqlParameter("@IsDefault", SqlDbType.Bit)
            cmdEntityRefCode = New SqlParameter("@EntityReferenceCode", SqlDbType.Int)
            ' The output parameter receives the code of the link just inserted, which
            ' pf_SaveEntityDetail uses as its key.
            cmdReturnValue = New SqlParameter("Fin_StockEntityCodeReturn", SqlDbType.Int)

            With dsEntity
                If .Tables.Count > 0 Then
                    Dim dtblTable As DataTable = .Tables(0)
                    With dtblTable
                        If dtblTable.Rows.Count > 0 Then
                            For i As Integer = 0 To dtblTable.Rows.Count - 1
                                Dim datRow As DataRow = dtblTable.Rows(i)
                                cmdFinCode.Value = sFinCode
                                ' A row whose EntityReference is "No" sends its code as
                                ' @EntityCode with reference 0; any other value sends 0 as the
                                ' entity and the code as @EntityReferenceCode. For example,
                                ' EntityCode 5 with "No" gives 5 and 0.
                                If datRow.Item("EntityReference") = "No" Then
                                    cmdEntity.Value = datRow.Item("EntityCode")
                                    cmdEntityRefCode.Value = 0
                                Else
                                    cmdEntity.Value = 0
                                    cmdEntityRefCode.Value = datRow.Item("EntityCode")
                                End If

                                ' IsDefault is False when the caller supplied a row for this stock
                                ' code, entity and reference, and True when it did not; an empty
                                ' table makes every link default.
                                If dtblInvStockEntity.Rows.Count > 0 Then
                                    Dim dr As DataRow() = dtblInvStockEntity.Select("Fin_Adv_StockCode = '" & sFinCode & "' AND EntityCode = '" & datRow.Item("EntityCode") & "' AND " & _
                                                    "EntityReference = '" & datRow.Item("EntityReference") & "'")
                                    If dr.Length > 0 Then
                                        cmdIsDefault.Value = False
                                    Else
                                        cmdIsDefault.Value = True
                                    End If
                                Else
                                    cmdIsDefault.Value = True
                                End If

                                ' The direction and value are reset on every pass because the same
                                ' parameter object is reused for each entity row.
                                cmdReturnValue.Direction = ParameterDirection.Output
                                cmdReturnValue.Value = 0

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdFinCode, cmdEntity, cmdIsDefault, cmdEntityRefCode, _
                                                              cmdReturnValue)

                                ' Only non-default links have caller-supplied account codes, so
                                ' only they need a detail insert keyed by the link code returned
                                ' above.
                                If cmdIsDefault.Value = False Then  '----not new record
                                    '-------------if it is already have entity then get the fin code
                                    If pf_SaveEntityDetail(dtblInvStockEntity, sFinCode, cmdReturnValue.Value, datRow.Item("EntityCode"), datRow.Item("EntityReference")) = False Then
                                        ' The first detail failure stops the loop, so entities
                                        ' after it get no link.
                                        Return False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' Also returned when the dataset has no tables or no rows, in which case nothing is
            ' written.
            Return True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the sales, purchase, inventory and unrealised profit codes for one entity link,
    ''' taking them from the caller's entity row that matches stock code, entity and reference.
    ''' </summary>
    Private Function pf_SaveEntityDetail(ByRef dtblInvStockEntity As DataTable, ByRef sFinMainCode As String, _
                     ByRef sFinCode As String, ByRef sEntityCode As String, ByRef sEntityReference As String) As Boolean
        Dim sProcName As String

        Dim cmdFinCode As SqlParameter
        Dim cmdSalesCode As SqlParameter
        Dim cmdPurchCode As SqlParameter
        Dim cmdInvCode As SqlParameter
        Dim cmdProfCode As SqlParameter
        Try
            sProcName = "Finproc_M_AdvInterco_Stock_Entity_DetailInsert"

            '------------cmd
            cmdFinCode = New SqlParameter("@Fin_Adv_EntityCode", SqlDbType.Int)
            cmdSalesCode = New SqlParameter("@Fin_Sales_Code", SqlDbType.Int)
            cmdPurchCode = New SqlParameter("@Fin_Purchase_Code", SqlDbType.Int)
            cmdInvCode = New SqlParameter("@Fin_Inventory_Code", SqlDbType.Int)
            cmdProfCode = New SqlParameter("@Fin_UnrealProfCode", SqlDbType.Int)

            If dtblInvStockEntity.Rows.Count > 0 Then
                ' The same three-column filter that pf_SaveEntity used to set IsDefault to False,
                ' so a match is expected when this is called from there.
                Dim dr As DataRow() = dtblInvStockEntity.Select("Fin_Adv_StockCode = '" & sFinMainCode & "' AND EntityCode = '" & sEntityCode & "' AND " & _
                                "EntityReference = '" & sEntityReference & "'")
                If dr.Length > 0 Then
                    ' The key is the link code returned by the entity insert, not the main stock
                    ' code used in the filter.
                    cmdFinCode.Value = sFinCode
                    ' Only the first matching row is used, so if there are duplicate rows for the
                    ' same entity, only the first one's codes are saved.
                    cmdSalesCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dr(0).Item("Fin_Sales_Code")))
                    cmdPurchCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dr(0).Item("Fin_Purchase_Code")))
                    cmdInvCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dr(0).Item("Fin_Inventory_Code")))
                    cmdProfCode.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dr(0).Item("Fin_UnrealProfCode")))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdFinCode, cmdSalesCode, cmdPurchCode, cmdInvCode, cmdProfCode)
                End If
            End If

            ' Returns True even when no row matched or the table was empty, in which case no
            ' detail is written.
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Mirrors pf_SaveEntity for JV links. It writes one link per entity, and the IsDefault flag
    ''' depends on whether the caller's JV table has a row for that entity.
    ''' </summary>
    Private Function pf_SaveJV(ByRef sFinCode As String, ByRef sCode As String, _
                                ByRef dtblInvStockJV As DataTable) As Boolean
        Dim sProcName As String

        Dim cmdFinCode As SqlParameter
        Dim cmdEntity As SqlParameter
        Dim cmdReturnValue As SqlParameter
        Dim cmdIsDefault As SqlParameter
        Dim cmdEntityRefCode As SqlParameter
        Dim dsEntity As DataSet

        Try
            sProcName = "Finproc_M_AdvInterco_Stock_JVInsert"
            dsEntity = New DataSet
            ' The entity list is retrieved again here rather than shared with pf_SaveEntity, so
            ' both loops work from their own dataset.
            Call ps_RetrieveEntityEntityRef(dsEntity)

            '------------cmd
            cmdFinCode = New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            cmdEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            cmdIsDefault = New SqlParameter("@IsDefault", SqlDbType.Bit)
            cmdEntityRefCode = New SqlParameter("@EntityReferenceCode", SqlDbType.Int)
            ' Receives the code of each inserted JV link so that pf_SaveJVDetail can attach the
            ' equity codes to it.
            cmdReturnValue = New SqlParameter("@Fin_StockJVCodeReturn", SqlDbType.Int)

            With dsEntity
                If .Tables.Count > 0 Then
                    Dim dtblTable As DataTable = .Tables(0)
                    With dtblTable
                        If dtblTable.Rows.Count > 0 Then
                            For i As Integer = 0 To dtblTable.Rows.Count - 1
                                Dim datRow As DataRow = dtblTable.Rows(i)
                                cmdFinCode.Value = sFinCode
                                ' The entity and reference split is the same as in pf_SaveEntity:
                                ' "No" sends the code as @EntityCode, and any other value sends it
                                ' as @EntityReferenceCode.
                                If datRow.Item("EntityReference") = "No" Then
                                    cmdEntity.Value = datRow.Item("EntityCode")
                                    cmdEntityRefCode.Value = 0
                                Else
                                    cmdEntity.Value = 0
                                    cmdEntityRefCode.Value = datRow.Item("EntityCode")
                                End If

                                ' A matching JV row makes the link non-default. No match, or an
                                ' empty table, makes it default, and no detail is saved for it.
                                If dtblInvStockJV.Rows.Count > 0 Then
                                    Dim dr As DataRow() = dtblInvStockJV.Select("Fin_Adv_StockCode = '" & sFinCode & "' AND EntityCode = '" & datRow.Item("EntityCode") & "' AND " & _
                                                    "EntityReference = '" & datRow.Item("EntityReference") & "'")
                                    If dr.Length > 0 Then
                                        cmdIsDefault.Value = False
                                    Else
                                        cmdIsDefault.Value = True
                                    End If
                                Else
                                    cmdIsDefault.Value = True
                                End If

                                ' Reset on every pass because the parameter object is reused for
                                ' each entity.
                                cmdReturnValue.Direction = ParameterDirection.Output
                                cmdReturnValue.Value = 0

                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdFinCode, cmdEntity, cmdIsDefault, cmdEntityRefCode, _
                                                              cmdReturnValue)

                                ' Only links with caller-supplied JV rows get detail records,
                                ' using the code returned by the insert just above.
                                If cmdIsDefault.Value = False Then  '----not new record
                                    '-------------if it is already have entity then get the fin code
                                    If pf_SaveJVDetail(dtblInvStockJV, sFinCode, cmdReturnValue.Value, datRow.Item("EntityCode"), datRow.Item("EntityReference")) = False Then
                                        ' A detail failure ends the loop early, and the main save
                                        ' then stops processing further setup rows.
                                        Return False
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
            End With

            ' Returned as well when there are no entities to process.
            Return True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves the investment, share and tax equity codes for one JV link, taken from the first JV
    ''' row matching stock code, entity and reference.
    ''' </summary>
    Private Function pf_SaveJVDetail(ByRef dtblInvStockJV As DataTable, ByRef sFinMainCode As String, _
                    ByRef sFinCode As String, ByRef sEntityCode As String, ByRef sEntityReference As String) As Boolean
        Dim sProcName As String

        Dim cmdFinCode As SqlParameter
        Dim cmdInvestJV As SqlParameter
        Dim cmdShareJV As SqlParameter
        Dim cmdTaxJV As SqlParameter
        Try
            sProcName = "Finproc_M_AdvInterco_Stock_JV_DetailInsert"

            '------------cmd
            cmdFinCode = New SqlParameter("@Fin_Adv_JVCode", SqlDbType.Int)
            cmdInvestJV = New SqlParameter("@InvestmentJVEquity", SqlDbType.Int)
            cmdShareJV = New SqlParameter("@ShareOfJVEquity", SqlDbType.Int)
            cmdTaxJV = New SqlParameter("@TaxOfJVEquity", SqlDbType.Int)

            If dtblInvStockJV.Rows.Count > 0 Then
                ' The filter uses the main stock code, while the insert below is keyed by the JV
                ' link code passed as sFinCode.
                Dim dr As DataRow() = dtblInvStockJV.Select("Fin_Adv_StockCode = '" & sFinMainCode & "' AND EntityCode = '" & sEntityCode & "' AND " & _
                                "EntityReference = '" & sEntityReference & "'")
                If dr.Length > 0 Then
                    cmdFinCode.Value = sFinCode
                    ' Each equity code is converted with IsDBStrNull and Trim, like the account
                    ' codes saved elsewhere in this file.
                    cmdInvestJV.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dr(0).Item("InvestmentJVEquity")))
                    cmdShareJV.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dr(0).Item("ShareOfJVEquity")))
                    cmdTaxJV.Value = Trim(FMergeBusiness.clsExtended.IsDBStrNull(dr(0).Item("TaxOfJVEquity")))

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, cmdFinCode, cmdInvestJV, cmdShareJV, cmdTaxJV)
                End If
            End If

            ' Returns True even when no row matched, in which case the link has no detail.
            Return True

        Catch ex As Exception
            ' Errors are reported through the shared handler, and False is returned so that
            ' pf_SaveJV stops its loop.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#End Region

End Class
