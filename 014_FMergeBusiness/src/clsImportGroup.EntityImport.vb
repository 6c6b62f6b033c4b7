' Imports one entity and its dependent records from a DataSet into the database through stored
' procedures. pf_ImportEntityMain finds the M_Entity_Main rows that match the imported code and
' inserts each one. It then reads back, through an output parameter, the code the database
' assigned. That new code is handed, with the imported code, to each helper in a fixed order:
' details (only for group rows), total shares issued, holding history, asset countries, location
' countries, industries and investment companies. Each helper filters its own DataSet table by the
' imported code and writes the matching rows under the new code. A False from any step stops the
' chain and is passed up, and caught exceptions go to gclsError and become False.
Imports System.Data.SqlClient
Imports DrateTix
Partial Public Class clsImportGroup
    Inherits clsData

#Region "Private Function"
    ''' <summary>
    ''' Imports the M_Entity_Main rows whose Fin_Entity_Main_Code equals sImportedEntityMainCode,
    ''' then their child records. Returns True when the loop finishes, including when no row
    ''' matches. Returns False as soon as a helper reports False or an exception is caught. sLevel
    ''' and cboGroup are only passed through to the holding-history step.
    ''' </summary>
    Private Function pf_ImportEntityMain(ByRef lDataset As DataSet,
                                         ByRef sImportedEntityMainCode As String,
                                         ByRef sLevel As String,
                                         ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim oRow As DataRow
            Dim dsTable As New DataTable
            Dim sSQL As String

            Dim prmFinEntityMainCode As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmShortDescription As SqlParameter
            Dim prmIsGroup As SqlParameter
            Dim prmCurrencyCode As SqlParameter
            Dim prmParValue As SqlParameter
            Dim prmLocation As SqlParameter
            Dim prmAssets As SqlParameter
            Dim prmBusinessSegment As SqlParameter
            Dim prmLoginId As SqlParameter
            Dim prmFinEntityMainCodeReturn As SqlParameter

            prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", Data.SqlDbType.Int)
            prmGroupCode = New SqlParameter("@Group_Code", Data.SqlDbType.Int)
            prmDescription = New SqlParameter("@Description", Data.SqlDbType.NVarChar, 100)
            prmShortDescription = New SqlParameter("@Short_Description", Data.SqlDbType.NVarChar, 100)
            prmIsGroup = New SqlParameter("@IsGroup", Data.SqlDbType.Bit)
            prmCurrencyCode = New SqlParameter("@Fin_CurrencyCode", Data.SqlDbType.Int)
            prmParValue = New SqlParameter("@ParValue", Data.SqlDbType.Int)
            prmLocation = New SqlParameter("@CustomerLocation", Data.SqlDbType.Int)
            prmAssets = New SqlParameter("@CustomerAssets", Data.SqlDbType.Int)
            prmBusinessSegment = New SqlParameter("@BusinessSegment", Data.SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", Data.SqlDbType.Int)
            prmFinEntityMainCodeReturn = New SqlParameter("@Fin_Entity_Main_CodeReturn", Data.SqlDbType.Int)

            Dim iCount As Integer
            ' With no tables, dsTable stays the empty table created above, so the loop runs zero
            ' times and the function returns True.
            If lDataset.Tables.Count > 0 Then
                dsTable = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Main"))
            End If

            For iCount = 0 To dsTable.Rows.Count - 1
                ' Rows are matched by comparing the imported code string with the row's value.
                ' Every matching row is inserted, not just the first.
                If sImportedEntityMainCode = dsTable.Rows(iCount)("Fin_Entity_Main_Code") Then
                    sSQL = "Finproc_M_Entity_MainInsert"
                    ' The insert procedure reports the code it assigned through this output
                    ' parameter. That value, not the imported code, becomes the parent key for
                    ' every child insert below.
                    prmFinEntityMainCodeReturn.Direction = Data.ParameterDirection.Output
                    prmFinEntityMainCodeReturn.Value = ""
                    ' Zero is sent as the input code. The row's own Fin_Entity_Main_Code is never
                    ' written; the import file's codes serve only to find related rows in the
                    ' other tables.
                    prmFinEntityMainCode.Value = 0
                    ' The entity is placed under the current company through gCompanyCode rather
                    ' than any group value carried in the file.
                    prmGroupCode.Value = gCompanyCode
                    prmDescription.Value = dsTable.Rows(iCount)("Description")
                    prmShortDescription.Value = dsTable.Rows(iCount)("Short_Description")
                    prmIsGroup.Value = dsTable.Rows(iCount)("IsGroup")
                    ' The file's currency code goes through IsDBNumberNull and then pf_Currency,
                    ' together with the DataSet, before being sent. The procedure therefore
                    ' receives the resolved code rather than the raw one.
                    prmCurrencyCode.Value = pf_Currency(lDataset, IsDBNumberNull(dsTable.Rows(iCount)("Fin_CurrencyCode")))
                    prmParValue.Value = IsDBNumberNull(dsTable.Rows(iCount)("ParValue"))
                    prmLocation.Value = dsTable.Rows(iCount)("CustomerLocation")
                    prmAssets.Value = dsTable.Rows(iCount)("CustomerAssets")
                    prmBusinessSegment.Value = dsTable.Rows(iCount)("BusinessSegment")
                    prmLoginId.Value = gLoginId
                    ' The output parameter is read only after this call returns, so this call must
                    ' stay ahead of every child step below.
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmFinEntityMainCode, prmGroupCode, prmDescription, prmShortDescription, prmIsGroup, prmCurrencyCode, prmParValue, prmLocation, prmAssets, prmBusinessSegment, prmLoginId, prmFinEntityMainCodeReturn)
                    ' Only group entities have their M_Entity_Details row copied. For other
                    ' entities this step is skipped and the chain continues with share data.
                    If dsTable.Rows(iCount)("IsGroup") = True Then
                        ' Each helper receives the old code, used to filter its table, and the new
                        ' code, passed through IsDBStrNull of the output value, used to key its
                        ' inserts. If the new code comes back as an empty string, each helper
                        ' skips its work and returns False, so the chain stops.
                        If pf_ImportEntityDetails(lDataset, dsTable.Rows(iCount)("Fin_Entity_Main_Code"), IsDBStrNull(prmFinEntityMainCodeReturn.Value)) = False Then
                            Return False
                        End If
                    End If
                    ' A False from this or any later step returns at once. The remaining steps for
                    ' this row, and any later matching rows, are then not attempted.
                    If pf_InsertTrx_Entity_TotalShareIssued(lDataset, dsTable.Rows(iCount)("Fin_Entity_Main_Code"), IsDBStrNull(prmFinEntityMainCodeReturn.Value)) = False Then
                        Return False
                    End If
                    If pf_InsertTrx_Entity_History(lDataset, dsTable.Rows(iCount)("Fin_Entity_Main_Code"), IsDBStrNull(prmFinEntityMainCodeReturn.Value), sLevel, cboGroup) = False Then
                        Return False
                    End If
                    If pf_InsertM_Entity_Details_Country_Assets(lDataset, dsTable.Rows(iCount)("Fin_Entity_Main_Code"), IsDBStrNull(prmFinEntityMainCodeReturn.Value)) = False Then
                        Return False
                    End If
                    If pf_InsertM_Entity_Details_Country_Location(lDataset, dsTable.Rows(iCount)("Fin_Entity_Main_Code"), IsDBStrNull(prmFinEntityMainCodeReturn.Value)) = False Then
                        Return False
                    End If
                    If pf_InsertM_Entity_Details_Industries(lDataset, dsTable.Rows(iCount)("Fin_Entity_Main_Code"), IsDBStrNull(prmFinEntityMainCodeReturn.Value)) = False Then
                        Return False
                    End If
                    If pf_InsertTrx_Investment_Company(lDataset, dsTable.Rows(iCount)("Fin_Entity_Main_Code"), IsDBStrNull(prmFinEntityMainCodeReturn.Value)) = False Then
                        Return False
                    End If

                End If

            Next
            ' Reached after every matching row passed every step, or when no row matched.
            Return True

        Catch ex As Exception

            ' Assigning to the function name sets the return value, so the caller sees False once
            ' the error handler has run.
            pf_ImportEntityMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' Copies one details row for the entity. Unlike the other helpers it stops at the first match
    ''' (Exit For), so only one row per entity is inserted even if the file holds several. Returns
    ''' True when the new code is non-empty, even with no match. With an empty code the If is
    ''' skipped and the function ends with its default False.
    ''' </summary>
    Private Function pf_ImportEntityDetails(ByRef lDataset As DataSet, ByVal sImportedEntityMainCode As String, ByRef sFinEntityMainCode As String) As Boolean
        Try
            Dim oRow As DataRow
            Dim dsTable As New DataTable
            Dim sSQL As String
            Dim prmFinEntityMainCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmShortDescription As SqlParameter

            prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", Data.SqlDbType.Int)
            prmDescription = New SqlParameter("@Description", Data.SqlDbType.NVarChar, 100)
            prmShortDescription = New SqlParameter("@Short_Description", Data.SqlDbType.NVarChar, 100)
            ' Unlike pf_ImportEntityMain, this helper makes no Tables.Count check before looking
            ' the table up by name.
            dsTable = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Details"))
            If sFinEntityMainCode <> "" Then
                For iCount = 0 To dsTable.Rows.Count - 1
                    If sImportedEntityMainCode = dsTable.Rows(iCount)("Fin_Entity_Main_Code") Then
                        ' The new code arrives as a string and is assigned to an Int parameter.
                        prmFinEntityMainCode.Value = sFinEntityMainCode
                        prmDescription.Value = dsTable.Rows(iCount)("Description")
                        prmShortDescription.Value = dsTable.Rows(iCount)("Short_Description")
                        sSQL = "Finproc_M_Entity_DetailsInsert"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmFinEntityMainCode, prmDescription, prmShortDescription)

                        Exit For
                    End If
                Next
                Return True
            End If

        Catch ex As Exception
            pf_ImportEntityDetails = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' Inserts every share-issued row for the entity, each with its own TrxDate, so several dated
    ''' rows in the file become several inserts. Uses the same return rule as the details helper:
    ''' True for a non-empty new code, otherwise the default False.
    ''' </summary>
    Private Function pf_InsertTrx_Entity_TotalShareIssued(ByRef lDataset As DataSet, ByVal sImportedEntityMainCode As String, ByRef sFinEntityMainCode As String) As Boolean
        Try
            Dim oRow As DataRow
            Dim dsTable As New DataTable
            Dim sSQL As String
            Dim prmFinEntityMainCode As SqlParameter
            Dim prmTotalShareIssued As SqlParameter
            Dim prmTrxDate As SqlParameter
            Dim prmLoginId As SqlParameter

            prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", Data.SqlDbType.Int)
            prmTotalShareIssued = New SqlParameter("@TotalShareIssued", Data.SqlDbType.Decimal)
            prmTrxDate = New SqlParameter("@TrxDate", Data.SqlDbType.DateTime)
            prmLoginId = New SqlParameter("@LoginId", Data.SqlDbType.Int)
            dsTable = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_TotalShareIssued"))
            If sFinEntityMainCode <> "" Then
                For iCount = 0 To dsTable.Rows.Count - 1
                    If sImportedEntityMainCode = dsTable.Rows(iCount)("Fin_Entity_Main_Code") Then
                        prmFinEntityMainCode.Value = sFinEntityMainCode
                        prmTotalShareIssued.Value = dsTable.Rows(iCount)("TotalShareIssued")
                        prmTrxDate.Value = dsTable.Rows(iCount)("TrxDate")
                        ' gLoginId stamps each insert with the current login, as in the main
                        ' insert.
                        prmLoginId.Value = gLoginId
                        sSQL = "Finproc_Trx_Entity_TotalShareIssuedInsert"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmFinEntityMainCode, prmTotalShareIssued, prmTrxDate, prmLoginId)

                    End If
                Next
                Return True
            End If

        Catch ex As Exception
            pf_InsertTrx_Entity_TotalShareIssued = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Writes the entity's holding-history rows, one insert per matching Trx_Entity_History row.
    ''' Each insert sets the entity type, the immediate holding company, the number of shares and
    ''' the period dates. sLevel decides where the holding company code comes from.
    ''' </summary>
    Private Function pf_InsertTrx_Entity_History(ByRef lDataset As DataSet, ByVal sImportedEntityMainCode As String, ByRef sFinEntityMainCode As String, ByRef sLevel As String, ByRef cboGroup As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim oRow As DataRow
            Dim dsTable As New DataTable
            Dim sSQL As String
            Dim prmFinEntityMainCode As SqlParameter
            Dim prmEntityTypeCode As SqlParameter
            Dim prmImediateHoldingCompanyCode As SqlParameter
            Dim prmNoOfSharePurchased As SqlParameter
            Dim prmTrxDate As SqlParameter
            Dim prmEndDate As SqlParameter
            Dim prmLoginId As SqlParameter

            prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", Data.SqlDbType.Int)
            prmEntityTypeCode = New SqlParameter("@EntityTypeCode", Data.SqlDbType.Int)
            prmImediateHoldingCompanyCode = New SqlParameter("@Imediate_Holding_Company_Code", Data.SqlDbType.Int)
            prmNoOfSharePurchased = New SqlParameter("@NoOfSharePurchased", Data.SqlDbType.Decimal)
            prmTrxDate = New SqlParameter("@TrxDate", Data.SqlDbType.DateTime)
            prmEndDate = New SqlParameter("@EndDate", Data.SqlDbType.DateTime)
            prmLoginId = New SqlParameter("@LoginId", Data.SqlDbType.Int)
            dsTable = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Entity_History"))
            If sFinEntityMainCode <> "" Then
                For iCount = 0 To dsTable.Rows.Count - 1
                    If sImportedEntityMainCode = dsTable.Rows(iCount)("Fin_Entity_Main_Code") Then
                        prmFinEntityMainCode.Value = sFinEntityMainCode
                        ' A source EntityTypeCode of 5 is sent as 2, and every other value passes
                        ' through unchanged. For example, a row with 5 is stored as 2 and a row
                        ' with 3 stays 3. CInt raises an exception on a value it cannot convert,
                        ' which the Catch turns into False.
                        If CInt(dsTable.Rows(iCount)("EntityTypeCode")) = 5 Then
                            prmEntityTypeCode.Value = 2
                        Else
                            prmEntityTypeCode.Value = dsTable.Rows(iCount)("EntityTypeCode")
                        End If
                        ' sLevel is a string compared with the number 1, so VB converts it and "1"
                        ' takes this branch. At that level the holding company is the entity
                        ' selected in cboGroup. At any other level it is resolved by
                        ' pf_RetrieveEntity from the row's Description.
                        If sLevel = 1 Then
                            prmImediateHoldingCompanyCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                        Else
                            prmImediateHoldingCompanyCode.Value = pf_RetrieveEntity(dsTable.Rows(iCount)("Description"))
                        End If
                        ' The share count is converted with CDbl before going into a Decimal
                        ' parameter.
                        prmNoOfSharePurchased.Value = CDbl(dsTable.Rows(iCount)("NoOfSharePurchased"))
                        prmTrxDate.Value = dsTable.Rows(iCount)("TrxDate")
                        prmEndDate.Value = dsTable.Rows(iCount)("EndDate")
                        prmLoginId.Value = gLoginId

                        sSQL = "Finproc_M_Entity_ImmediateHoldingInsert"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmFinEntityMainCode, prmEntityTypeCode, prmImediateHoldingCompanyCode, prmNoOfSharePurchased, prmTrxDate, prmEndDate, prmLoginId)

                    End If
                Next
                Return True
            End If

        Catch ex As Exception
            pf_InsertTrx_Entity_History = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Links the entity to each country in its asset table. The key parameter is set once before
    ''' the loop because it is the same for every row, and only the country code changes per insert.
    ''' Returns True for a non-empty new code, otherwise the default False.
    ''' </summary>
    Private Function pf_InsertM_Entity_Details_Country_Assets(ByRef lDataset As DataSet, ByVal sImportedEntityMainCode As String, ByRef sFinEntityMainCode As String) As Boolean
        Try
            Dim oRow As DataRow
            Dim dsTable As New DataTable
            Dim sSQL As String
            Dim prmFinEntityMainCode As SqlParameter
            Dim prmCountryCode As SqlParameter

            prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", Data.SqlDbType.Int)
            prmCountryCode = New SqlParameter("@Fin_CountryCode", Data.SqlDbType.Int)
            dsTable = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Details_Country_Assets"))
            If sFinEntityMainCode <> "" Then
                prmFinEntityMainCode.Value = sFinEntityMainCode
                For iCount = 0 To dsTable.Rows.Count - 1
                    If sImportedEntityMainCode = dsTable.Rows(iCount)("Fin_Entity_Main_Code") Then
                        ' pf_RetrieveCountry receives both the file's country code and its
                        ' description and supplies the code that is sent to the procedure.
                        prmCountryCode.Value = pf_RetrieveCountry(dsTable.Rows(iCount)("CountryCode"), dsTable.Rows(iCount)("Description"))
                        sSQL = "Finproc_M_Entity_Details_Country_AssetsInsert"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmFinEntityMainCode, prmCountryCode)

                    End If
                Next
                Return True
            End If

        Catch ex As Exception
            pf_InsertM_Entity_Details_Country_Assets = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Follows the same steps as the asset-country helper, but reads the location table and calls
    ''' the location procedure. A change to one of these two helpers likely belongs in both.
    ''' </summary>
    Private Function pf_InsertM_Entity_Details_Country_Location(ByRef lDataset As DataSet, ByVal sImportedEntityMainCode As String, ByRef sFinEntityMainCode As String) As Boolean
        Try
            Dim oRow As DataRow
            Dim dsTable As New DataTable
            Dim sSQL As String
            Dim prmFinEntityMainCode As SqlParameter
            Dim prmCountryCode As SqlParameter

            prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", Data.SqlDbType.Int)
            prmCountryCode = New SqlParameter("@Fin_CountryCode", Data.SqlDbType.Int)
            dsTable = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Details_Country_Location"))
            If sFinEntityMainCode <> "" Then
                prmFinEntityMainCode.Value = sFinEntityMainCode
                For iCount = 0 To dsTable.Rows.Count - 1
                    If sImportedEntityMainCode = dsTable.Rows(iCount)("Fin_Entity_Main_Code") Then
                        ' Uses the same country resolution as the asset helper, from the code and
                        ' description on each row.
                        prmCountryCode.Value = pf_RetrieveCountry(dsTable.Rows(iCount)("CountryCode"), dsTable.Rows(iCount)("Description"))
                        sSQL = "Finproc_M_Entity_Details_Country_LocationInsert"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmFinEntityMainCode, prmCountryCode)

                    End If
                Next
                Return True
            End If

        Catch ex As Exception
            pf_InsertM_Entity_Details_Country_Location = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Links the entity to each industry row, following the country helpers' pattern. Industry
    ''' codes are resolved through pf_RetrieveIndustries from the file's code and description.
    ''' </summary>
    Private Function pf_InsertM_Entity_Details_Industries(ByRef lDataset As DataSet, ByVal sImportedEntityMainCode As String, ByRef sFinEntityMainCode As String) As Boolean
        Try
            Dim oRow As DataRow
            Dim dsTable As New DataTable
            Dim sSQL As String
            Dim prmFinEntityMainCode As SqlParameter
            Dim prmIndustriesCode As SqlParameter

            prmFinEntityMainCode = New SqlParameter("@Fin_Entity_Main_Code", Data.SqlDbType.Int)
            prmIndustriesCode = New SqlParameter("@Fin_IndustriesCode", Data.SqlDbType.Int)
            dsTable = lDataset.Tables(lDataset.Tables.IndexOf("M_Entity_Details_Industries"))
            If sFinEntityMainCode <> "" Then
                prmFinEntityMainCode.Value = sFinEntityMainCode
                For iCount = 0 To dsTable.Rows.Count - 1
                    If sImportedEntityMainCode = dsTable.Rows(iCount)("Fin_Entity_Main_Code") Then
                        prmIndustriesCode.Value = pf_RetrieveIndustries(dsTable.Rows(iCount)("IndustriesCode"), dsTable.Rows(iCount)("Description"))
                        sSQL = "Finproc_M_Entity_Details_IndustriesInsert"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmFinEntityMainCode, prmIndustriesCode)

                    End If
                Next
                ' Returns True once the loop completes with a non-empty new code, whether or not
                ' any row matched.
                Return True
            End If

        Catch ex As Exception
            pf_InsertM_Entity_Details_Industries = False

            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region
End Class
