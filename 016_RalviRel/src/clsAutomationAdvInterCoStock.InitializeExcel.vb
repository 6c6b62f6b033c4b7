' Loads the current group's advanced intercompany stock setup from SQL Server into the in-memory
' export DataSet lDSExport, and checks whether the user's group may run the batch process.
' gf_InitializeExcel first empties five named tables in lDSExport. The main, per-entity and
' joint-venture tables are refilled only when blnWithRecord is True, while the account list and
' entity list are refilled on every call. Every query is filtered on the shared GroupId, and each
' result row is copied column by column into a target table that must already define those
' columns. ps_RetrieveEntityEntityRef hands the entity list back through its ByRef DataSet, and
' gf_ValidateBatchProcessUserSecurities defers to gf_ValidateAllowProcessForm.
Imports Microsoft
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports FMergeBusiness

Partial Public Class clsAutomationAdvInterCoStock
	Inherits FMergeBusiness.clsData

	''' <summary>
	''' Fills the five export tables held in lDSExport with the current group's data. An error in
	''' any step is passed on to the caller.
	''' </summary>
	Private Function gf_InitializeExcel(ByRef blnWithRecord As Boolean) As Boolean
		' Each dtTemp variable ends up as a reference to one of the tables inside lDSExport, so
		' the rows added below land directly in lDSExport.
		Dim dtTempMain As DataTable
		Dim dtTempEntity As DataTable
		Dim dtTempJV As DataTable
		Dim dtTempCOAList As DataTable
        Dim dtTempEntityList As DataTable
		Dim iCount As Integer
		Dim lDS As DataSet
        Dim lStrSql As String
		Dim drNewRow As DataRow
		Dim drNewRowEntity As DataRow
		Dim drNewRowJV As DataRow
		Dim drNewRowCOAList As DataRow
		Dim drNewRowEntityList As DataRow

		Try
			' The result is True once every step has run; an error is passed on.
			gf_InitializeExcel = True

			lDS = New DataSet

			' These fresh tables are used only when lDSExport holds no tables. They have no
			' columns, so the later copy steps would fail on the first named column; lDSExport
			' must therefore be built with its five tables before this call.
			dtTempMain = New DataTable
			dtTempEntity = New DataTable
			dtTempJV = New DataTable
			dtTempCOAList = New DataTable
            dtTempEntityList = New DataTable

			' Once lDSExport has any table, all five names must exist. IndexOf returns -1 for a
			' missing name, and Tables(-1) throws.
			If lDSExport.Tables.Count > 0 Then
				dtTempMain = lDSExport.Tables(lDSExport.Tables.IndexOf("dtExportMain"))
				dtTempEntity = lDSExport.Tables(lDSExport.Tables.IndexOf("dtExportEntity"))
				dtTempJV = lDSExport.Tables(lDSExport.Tables.IndexOf("dtExportJV"))
				dtTempCOAList = lDSExport.Tables(lDSExport.Tables.IndexOf("dtExportCOAList"))
                dtTempEntityList = lDSExport.Tables(lDSExport.Tables.IndexOf("dtExportEntityList"))
			End If

			' The tables are cleared first so that a repeated call replaces the previous group's
			' rows instead of appending to them.
			With dtTempMain
				.Rows.Clear()
			End With

			With dtTempEntity
				.Rows.Clear()
			End With

			With dtTempJV
				.Rows.Clear()
			End With

			With dtTempCOAList
				.Rows.Clear()
			End With

            With dtTempEntityList
                .Rows.Clear()
            End With

			' When blnWithRecord is False, the main, entity and JV tables stay empty, and only the
			' account list and entity list below are filled.
			If blnWithRecord = True Then
                ' Each of the nine account codes on a stock row is turned into its code and
                ' description through its own alias of M_COA_LevelFour. Because these are inner
                ' joins, a stock row is left out if any one of its nine codes has no matching
                ' account.
                lStrSql = "SELECT Code, A.Description, B.COA_Code AS SalesCOACode, B.Description SalesCOADesc, " & _
                          "C.COA_Code AS PurchaseCOACode, " & _
                          "       C.Description AS PurchaseCOADesc, D.COA_Code AS InventoryCOACode, D.Description AS InventoryCOADesc, " & _
                          "       E.COA_Code AS UnrealProfCOACode, E.Description AS UnrealProfCOADesc, F.COA_Code AS DeferTaxCOACode, " & _
                          "       F.Description AS DeferTaxCOADesc, G.COA_Code AS TaxExpenCOACode, G.Description AS TaxExpenCOADesc, " & _
                          "       H.COA_Code AS NCIBSCOACode, H.Description AS NCIBSCOADesc, I.COA_Code AS NCIISCOACode, I.Description AS NCIISCOADesc " & _
                          "FROM M_AdvInterCo_Stock_Main A WITH (NOLOCK) " & _
                          "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_Sales_Code = B.Fin_COA_Code  " & _
                          "    INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON A.Fin_Purchase_Code = C.Fin_COA_Code  " & _
                          "    INNER JOIN M_COA_LevelFour D WITH (NOLOCK) ON A.Fin_Inventory_Code = D.Fin_COA_Code  " & _
                          "    INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON A.Fin_UnrealProfCode = E.Fin_COA_Code  " & _
                          "    INNER JOIN M_COA_LevelFour F WITH (NOLOCK) ON A.Fin_DeferTaxCode = F.Fin_COA_Code  " & _
                          "    INNER JOIN M_COA_LevelFour G WITH (NOLOCK) ON A.Fin_TaxExpensesCode = G.Fin_COA_Code  " & _
                          "    INNER JOIN M_COA_LevelFour H WITH (NOLOCK) ON A.Fin_NCIBS_Code = H.Fin_COA_Code  " & _
                          "    INNER JOIN M_COA_LevelFour I WITH (NOLOCK) ON A.Fin_NCIIS_Code = I.Fin_COA_Code " & _
                          "WHERE A.GroupCode = '" & GroupId & "' " & _
                          "ORDER BY Code"

				lDS = clsConnection.gf_ExecuteDataset(lStrSql)

				With lDS
					If .Tables.Count > 0 Then
						With .Tables(0)
							If .Rows.Count > 0 Then
								' The source aliases match the target column names one for one, so
								' renaming an alias in the query means renaming the column in
								' dtExportMain too.
								For iCount = 0 To .Rows.Count - 1
									drNewRow = dtTempMain.NewRow
									drNewRow("Code") = .Rows(iCount)("Code")
									drNewRow("Description") = .Rows(iCount)("Description")
									drNewRow("SalesCOACode") = .Rows(iCount)("SalesCOACode")
									drNewRow("SalesCOADesc") = .Rows(iCount)("SalesCOADesc")
									drNewRow("PurchaseCOACode") = .Rows(iCount)("PurchaseCOACode")
									drNewRow("PurchaseCOADesc") = .Rows(iCount)("PurchaseCOADesc")
									drNewRow("InventoryCOACode") = .Rows(iCount)("InventoryCOACode")
									drNewRow("InventoryCOADesc") = .Rows(iCount)("InventoryCOADesc")
									drNewRow("UnrealProfCOACode") = .Rows(iCount)("UnrealProfCOACode")
									drNewRow("UnrealProfCOADesc") = .Rows(iCount)("UnrealProfCOADesc")
									drNewRow("DeferTaxCOACode") = .Rows(iCount)("DeferTaxCOACode")
									drNewRow("DeferTaxCOADesc") = .Rows(iCount)("DeferTaxCOADesc")
									drNewRow("TaxExpenCOACode") = .Rows(iCount)("TaxExpenCOACode")
									drNewRow("TaxExpenCOADesc") = .Rows(iCount)("TaxExpenCOADesc")
									drNewRow("NCIBSCOACode") = .Rows(iCount)("NCIBSCOACode")
									drNewRow("NCIBSCOADesc") = .Rows(iCount)("NCIBSCOADesc")
									drNewRow("NCIISCOACode") = .Rows(iCount)("NCIISCOACode")
									drNewRow("NCIISCOADesc") = .Rows(iCount)("NCIISCOADesc")
									dtTempMain.Rows.Add(drNewRow)
								Next
							End If
						End With
					End If
				End With

                ' The derived table B takes EntityCode when it is neither NULL nor 0, and falls
                ' back to EntityReferenceCode otherwise, flagging that case with EntityReference
                ' True. For example, EntityCode NULL with EntityReferenceCode 12 gives EntityCode
                ' 12 and EntityReference True. That row then joins only the M_EntityReference row
                ' 12 in D, even if an entity also has code 12. Rows with IsDefault 1 are excluded,
                ' and a NULL IsDefault counts as 0, so those rows are kept.
                lStrSql = "SELECT D.Description AS Entity, Code, A.Description, E.COA_Code AS SalesCOACode, E.Description SalesCOADesc," & _
                          "        F.COA_Code AS PurchaseCOACode, F.Description AS PurchaseCOADesc, G.COA_Code AS InventoryCOACode," & _
                          "        G.Description AS InventoryCOADesc, H.COA_Code AS UnrealProfCOACode, H.Description AS UnrealProfCOADesc" & _
                          " FROM M_AdvInterCo_Stock_Main A INNER JOIN" & _
                          "      (SELECT Fin_Adv_StockCode, Fin_Adv_EntityCode," & _
                          "              CASE WHEN ISNULL(EntityCode,0) <> 0 THEN EntityCode ELSE EntityReferenceCode END EntityCode," & _
                          "              CASE WHEN ISNULL(EntityCode,0) <> 0 THEN CAST('False' AS BIT) ELSE CAST('True' AS BIT) END EntityReference," & _
                          "              IsDefault" & _
                          "       FROM M_AdvInterco_Stock_Entity WITH (NOLOCK)) B ON" & _
                          "      A.Fin_Adv_StockCode = B.Fin_Adv_StockCode" & _
                          "      INNER JOIN M_AdvInterco_Stock_Entity_Detail C WITH (NOLOCK) ON B.Fin_Adv_EntityCode = C.Fin_Adv_EntityCode" & _
                          "      INNER JOIN" & _
                          "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference" & _
                          "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                          "       UNION ALL" & _
                          "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference" & _
                          "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') D ON" & _
                          "      B.EntityCode = D.EntityCode AND B.EntityReference = D.EntityReference" & _
                          "      INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON C.Fin_Sales_Code = E.Fin_COA_Code" & _
                          "      INNER JOIN M_COA_LevelFour F WITH (NOLOCK) ON C.Fin_Purchase_Code = F.Fin_COA_Code" & _
                          "      INNER JOIN M_COA_LevelFour G WITH (NOLOCK) ON C.Fin_Inventory_Code = G.Fin_COA_Code" & _
                          "      INNER JOIN M_COA_LevelFour H WITH (NOLOCK) ON C.Fin_UnrealProfCode = H.Fin_COA_Code" & _
                          " WHERE A.GroupCode = '" & GroupId & "'" & _
                            " AND ISNULL(IsDefault,0) = 0" & _
                          " ORDER BY Code, D.Description"

				' The previous result is disposed before lDS is pointed at the next query's
				' DataSet.
				lDS.Dispose()
				lDS = clsConnection.gf_NewExecuteDataset(lStrSql)

				With lDS
					If .Tables.Count > 0 Then
						With .Tables(0)
							If .Rows.Count > 0 Then
								' Each row carries the resolved entity description plus the four
								' account pairs taken from the entity detail record. Rows arrive
								' ordered by stock code and then entity name.
								For iCount = 0 To .Rows.Count - 1
									drNewRowEntity = dtTempEntity.NewRow
									drNewRowEntity("Entity") = .Rows(iCount)("Entity")
									drNewRowEntity("Code") = .Rows(iCount)("Code")
									drNewRowEntity("Description") = .Rows(iCount)("Description")
									drNewRowEntity("SalesCOACode") = .Rows(iCount)("SalesCOACode")
									drNewRowEntity("SalesCOADesc") = .Rows(iCount)("SalesCOADesc")
									drNewRowEntity("PurchaseCOACode") = .Rows(iCount)("PurchaseCOACode")
									drNewRowEntity("PurchaseCOADesc") = .Rows(iCount)("PurchaseCOADesc")
									drNewRowEntity("InventoryCOACode") = .Rows(iCount)("InventoryCOACode")
									drNewRowEntity("InventoryCOADesc") = .Rows(iCount)("InventoryCOADesc")
									drNewRowEntity("UnrealProfCOACode") = .Rows(iCount)("UnrealProfCOACode")
									drNewRowEntity("UnrealProfCOADesc") = .Rows(iCount)("UnrealProfCOADesc")
									dtTempEntity.Rows.Add(drNewRowEntity)
								Next
							End If
						End With
					End If
				End With

                ' Entity resolution works exactly as in the entity query above, but the rows come
                ' from the JV tables, and the three equity accounts are read from
                ' M_AdvInterco_Stock_JV_Detail.
                lStrSql = "SELECT D.Description AS Entity, Code, A.Description, E.COA_Code AS InvestmentJVEquityCode," & _
                          "        E.Description AS InvestmentJVEquityDesc, F.COA_Code AS ShareOfJVEquityCode, F.Description AS ShareOfJVEquityDesc," & _
                          "        G.COA_Code AS TaxOfJVEquityCode, G.Description AS TaxOfJVEquityDesc" & _
                          " FROM M_AdvInterCo_Stock_Main A WITH (NOLOCK) INNER JOIN" & _
                          "      (SELECT Fin_Adv_StockCode, Fin_Adv_JVCode," & _
                          "              CASE WHEN ISNULL(EntityCode,0) <> 0 THEN EntityCode ELSE EntityReferenceCode END EntityCode," & _
                          "              CASE WHEN ISNULL(EntityCode,0) <> 0 THEN CAST('False' AS BIT) ELSE CAST('True' AS BIT) END EntityReference," & _
                          "              IsDefault" & _
                          "       FROM M_AdvInterco_Stock_JV WITH (NOLOCK)) B ON A.Fin_Adv_StockCode = B.Fin_Adv_StockCode" & _
                          "      INNER JOIN M_AdvInterco_Stock_JV_Detail C WITH (NOLOCK) ON B.Fin_Adv_JVCode = C.Fin_Adv_JVCode" & _
                          "      INNER JOIN" & _
                          "      (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference" & _
                          "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & GroupId & "'" & _
                          "       UNION ALL" & _
                          "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference" & _
                          "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "') D ON" & _
                          "      B.EntityCode = D.EntityCode AND B.EntityReference = D.EntityReference" & _
                          "      INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON C.InvestmentJVEquity = E.Fin_COA_Code" & _
                          "      INNER JOIN M_COA_LevelFour F WITH (NOLOCK) ON C.ShareOfJVEquity = F.Fin_COA_Code" & _
                          "      INNER JOIN M_COA_LevelFour G WITH (NOLOCK) ON C.TaxOfJVEquity = G.Fin_COA_Code" & _
                          " WHERE A.GroupCode = '" & GroupId & "'" & _
                          " AND ISNULL(IsDefault,0) = 0" & _
                          " ORDER BY Code, D.Description"

				lDS.Dispose()
				lDS = clsConnection.gf_NewExecuteDataset(lStrSql)

				With lDS
					If .Tables.Count > 0 Then
						With .Tables(0)
							If .Rows.Count > 0 Then
								For iCount = 0 To .Rows.Count - 1
									drNewRowJV = dtTempJV.NewRow
									drNewRowJV("Entity") = .Rows(iCount)("Entity")
									drNewRowJV("Code") = .Rows(iCount)("Code")
									drNewRowJV("Description") = .Rows(iCount)("Description")
									' In the target table the code columns drop the "Code" suffix
									' used by the query aliases, so InvestmentJVEquityCode is
									' stored in InvestmentJVEquity, and likewise for the other
									' two.
									drNewRowJV("InvestmentJVEquity") = .Rows(iCount)("InvestmentJVEquityCode")
									drNewRowJV("InvestmentJVEquityDesc") = .Rows(iCount)("InvestmentJVEquityDesc")
									drNewRowJV("ShareOfJVEquity") = .Rows(iCount)("ShareOfJVEquityCode")
									drNewRowJV("ShareOfJVEquityDesc") = .Rows(iCount)("ShareOfJVEquityDesc")
									drNewRowJV("TaxOfJVEquity") = .Rows(iCount)("TaxOfJVEquityCode")
									drNewRowJV("TaxOfJVEquityDesc") = .Rows(iCount)("TaxOfJVEquityDesc")
									dtTempJV.Rows.Add(drNewRowJV)
								Next
							End If
						End With
					End If
				End With
			End If

			' This runs whatever blnWithRecord is, and loads every level-four account of the group
			' sorted by code into the account list.
			lStrSql = "SELECT COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY COA_Code"
			' Depending on blnWithRecord, lDS here holds either the JV result or the DataSet
			' created at the start of the method; either way it is disposed before reuse.
			lDS.Dispose()
			lDS = clsConnection.gf_ExecuteDataset(lStrSql)

			With lDS
				If .Tables.Count > 0 Then
					With .Tables(0)
						If .Rows.Count > 0 Then
							For iCount = 0 To .Rows.Count - 1
								drNewRowCOAList = dtTempCOAList.NewRow
								drNewRowCOAList("COA_Code") = .Rows(iCount)("COA_Code")
								drNewRowCOAList("Description") = .Rows(iCount)("Description")
								dtTempCOAList.Rows.Add(drNewRowCOAList)
							Next
						End If
					End With
				End If
			End With

            ' lDS can be disposed here because ps_RetrieveEntityEntityRef assigns a new DataSet to
            ' the ByRef parameter without reading the old one.
            lDS.Dispose()
            Call ps_RetrieveEntityEntityRef(lDS)

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only Description and EntityReference are copied; the EntityCode
                            ' returned by the query is not used.
                            For iCount = 0 To .Rows.Count - 1
                                drNewRowEntityList = dtTempEntityList.NewRow
                                drNewRowEntityList("Description") = .Rows(iCount)("Description")
                                ' EntityReference arrives here as the text 'Yes' or 'No', not as a
                                ' bit.
                                drNewRowEntityList("EntityReference") = .Rows(iCount)("EntityReference")
                                dtTempEntityList.Rows.Add(drNewRowEntityList)
                            Next
                        End If
                    End With
                End If
            End With

		Catch ex As Exception
			' Any failure goes to gf_ExportTemplate, which reports it and stops the export.
			Throw
		End Try
	End Function

    ''' <summary>
    ''' Builds one list of the group's entities, with EntityReference False, and entity references,
    ''' with EntityReference True. The flag is shown as 'No' or 'Yes', and the list is sorted by
    ''' description. The result replaces whatever DataSet the caller passed in.
    ''' </summary>
    Private Sub ps_RetrieveEntityEntityRef(ByRef lDataSet As DataSet)
        Dim lStrSql As String

        ' The leading semicolon ends any statement that comes before it, since T-SQL requires the
        ' statement before a WITH common table expression to be terminated.
        lStrSql = ";" & _
                  "WITH tblTemp(EntityCode, Description, EntityReference) AS " & _
                  "    ( " & _
                  "        SELECT Fin_Entity_Main_Code, Description, CAST('False' AS BIT) FROM M_Entity_Main WITH (NOLOCK) " & _
                  "        WHERE Group_Code = '" & GroupId & "' " & _
                  "        UNION ALL " & _
                  "        SELECT Fin_EntityReference_Code, Description, CAST('True' AS BIT) FROM M_EntityReference WITH (NOLOCK) " & _
                  "        WHERE GroupCode = '" & GroupId & "' " & _
                  "    ) " & _
                  "SELECT EntityCode, Description, " & _
                  "CASE WHEN EntityReference = 0 THEN 'No' ELSE 'Yes' END AS EntityReference " & _
                  "FROM tblTemp " & _
                  "ORDER BY Description"

        lDataSet = clsConnection.gf_NewExecuteDataset(lStrSql)
    End Sub

	''' <summary>
	''' Returns whether the current UserGroupId is allowed to run the process form keyed
	''' "ImExAdvIntercoSetup". Any exception is passed to gclsError and the result is False, so a
	''' failed check denies the process rather than raising an error to the caller.
	''' </summary>
	Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
		Try
			' This initial True is always overwritten by the next line unless
			' gf_ValidateAllowProcessForm throws, in which case the Catch sets False.
			gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ImExAdvIntercoSetup", UserGroupId)

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex)
			gf_ValidateBatchProcessUserSecurities = False
		End Try
	End Function

End Class
