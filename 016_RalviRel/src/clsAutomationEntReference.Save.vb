' Saves an entity reference record together with its detail links and rebuilds the schemas of the
' export tables. An empty key selects the insert procedure, and any other key selects the update
' procedure. An audit entry is written first and the main procedure runs next. The old detail
' links are then deleted, and the rows from the passed DataTables whose EntityCode matches the
' code are inserted again. On insert, the new key comes back through an output parameter and is
' used for the detail rows and one further setup call.
Imports FMergeBusiness
Imports System.io
Partial Public Class clsAutomationEntReference
    Inherits clsData


    ''' <summary>
    ''' Returns True unless the audit insert fails, the detail delete fails, or an exception is
    ''' raised anywhere in the body, including inside the three detail insert subs. An empty
    ''' sFinCode means add mode, and any other value is taken as the existing key. Empty location,
    ''' assets or segment values are sent as 0. The weighted PL flag is False only for the exact
    ''' text "No". "no", "" or "Yes" all give True.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                              ByRef sCode As String, _
                              ByRef sDesc As String, _
                              ByRef sShortSec As String, _
                              ByRef sCustomerLocation As String, _
                              ByRef sCustomerAssets As String, _
                              ByRef sBusinessSegment As String, _
                              ByRef dtblBizSeg As DataTable, _
                              ByRef dtblCL As DataTable, _
                              ByRef dtblCA As DataTable, ByRef sFinCurrencyCode As String, ByRef sWeightedPLCompute As String) As Boolean
        Try

            ' Set to True first, and each failure path below overwrites it with False before
            ' leaving.
            gf_SaveRecord = True

            Dim sSQLExec As String = ""
            Dim sUpdateId As String = ""
            Dim sFinCodeReturn As String = ""


            Dim parGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
            Dim parCode As New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim parDescription As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim parShortSec As New SqlClient.SqlParameter("@Short_Description", SqlDbType.NVarChar, 100)
            Dim parLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim parCustomerLocation As New SqlClient.SqlParameter("@CustomerLocation", SqlDbType.Int)
            Dim parCustomerAssets As New SqlClient.SqlParameter("@CustomerAssets", SqlDbType.Int)
            Dim parBusinessSegment As New SqlClient.SqlParameter("@BusinessSegment", SqlDbType.Int)
            Dim parFinCurrencyCode As New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            Dim parWeightedPLCompute As New SqlClient.SqlParameter("@WeightedPLCompute", SqlDbType.Bit)
            Dim parFinReturnCode As New SqlClient.SqlParameter("@Fin_EntityReference_CodeReturn", SqlDbType.Int)

            ' Filled only in update mode, with the code currently stored for the key.
            Dim gv_lctEntityCode As String = ""

            'ADD RECORD - Mode
            If sFinCode = "" Then
                'Add Mode
                sSQLExec = "Finproc_M_EntityReferenceInsert"
                ' Output direction lets the insert procedure hand back the new key. It is read
                ' after the call to key the detail rows and the add-mode setup call.
                parFinReturnCode.Direction = ParameterDirection.Output
                parFinReturnCode.Value = ""
                ' Add mode has no key yet, so the key parameter is sent as 0.
                parFinCode.Value = 0
                sUpdateId = "Insert"
            Else
                'Update Mode
                ' The stored code is compared with the new one so the audit entry can record a
                ' change of code. The message goes to the audit call through sFinCodeReturn.
                gv_lctEntityCode = pclsMEntityReference.gf_RetrieveExistingCode(sFinCode)
                If gv_lctEntityCode <> sCode Then
                    ' For example, stored "E01" and new "E02" give: Code has been change from
                    ' "E01" to "E02". When the codes match, sFinCodeReturn stays empty.
                    sFinCodeReturn = "Code has been change from """ & gv_lctEntityCode & """ to """ & sCode & """"
                End If

                sSQLExec = "Finproc_M_EntityReferenceUpdate"
                parFinCode.Value = sFinCode
                sUpdateId = "Update"
            End If

            ' GroupId and LoginId are class-level values, so they must be set before this method
            ' is called.
            parGroupCode.Value = GroupId
            parCode.Value = sCode
            parDescription.Value = sDesc
            parShortSec.Value = sShortSec
            parLoginId.Value = LoginId

            ' An empty selection is sent as 0, so the Int parameter always receives a number. The
            ' two blocks below follow the same rule.
            If sCustomerLocation <> "" Then
                parCustomerLocation.Value = sCustomerLocation
            Else
                parCustomerLocation.Value = 0
            End If

            If sCustomerAssets <> "" Then
                parCustomerAssets.Value = sCustomerAssets
            Else
                parCustomerAssets.Value = 0
            End If

            If sBusinessSegment <> "" Then
                parBusinessSegment.Value = sBusinessSegment
            Else
                parBusinessSegment.Value = 0
            End If

            ' The currency code is passed unchanged, and no default is substituted here.
            parFinCurrencyCode.Value = sFinCurrencyCode 

            ' Only the exact string "No" clears the bit. Any other text, including empty, sets it.
            If sWeightedPLCompute = "No" Then
                parWeightedPLCompute.Value = False
            Else
                parWeightedPLCompute.Value = True
            End If


            '-------------------------------------------------------------------------------------
            ' Insert info into audit trail table
            Dim AT_ModuleName As String = "M_EntityReference"
            ' The name, value and key lists stay empty. Only the primary field, the change message
            ' and the Insert/Update marker carry data into the audit call.
            Dim AT_FieldNameList As String = ""
            Dim AT_FieldValueList As String = ""
            Dim AT_KeyList As String = ""
            Dim AT_ActualKey As Object = Nothing

            ' FieldName
            Dim AT_PrimaryFieldName As String = ""
            Dim AT_PrimaryFieldValue As String = ""

            Dim AT_FieldName1 As String = ""
            Dim AT_FieldName2 As String = ""

            Dim AT_FieldValue1 As String = ""
            Dim AT_FieldValue2 As String = ""


            Dim AT_Key1 As String = ""
            Dim AT_Key2 As String = ""
            Dim AT_Key3 As String = ""
            Dim AT_Key4 As String = ""

            Dim AT_IsFieldModule As Boolean = False
            Dim AT_UserId As String = ""

            ' PARAMETERS - PRIMARY

            AT_PrimaryFieldName = parCode.ParameterName
            ' The primary field is recorded as the parameter name "@Code" with the new code as its
            ' value. In update mode it is not the old code.
            AT_PrimaryFieldValue = parCode.Value
            '-------------------------------------------------------------------------------------
            If clsExtended.gf_AuditTrialInsert(AT_ModuleName, _
                                       AT_FieldNameList, _
                                       AT_FieldValueList, _
                                       AT_KeyList, _
                                       AT_PrimaryFieldName, _
                                       AT_PrimaryFieldValue, _
                                       AT_FieldName1, _
                                       AT_FieldName2, _
                                       AT_FieldValue1, _
                                       AT_FieldValue2, _
                                       AT_Key1, _
                                       AT_Key2, _
                                       AT_Key3, _
                                       sFinCodeReturn, _
                                       sUpdateId, _
                                       AT_IsFieldModule, _
                                       AT_UserId) = False Then
                ' A failed audit insert stops the save before the entity table is touched. Exit
                ' Try leaves with the result already set to False.
                gf_SaveRecord = False
                Exit Try
            End If

            ' The last array element is the output key parameter in add mode and Nothing in update
            ' mode. The update procedure therefore receives only the first eleven parameters with
            ' values.
            ConnectionString.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                     sSQLExec, _
                                     New SqlClient.SqlParameter() {parGroupCode, _
                                                                   parFinCode, _
                                                                   parCode, _
                                                                   parDescription, _
                                                                   parShortSec, _
                                                                   parLoginId, _
                                                                   parCustomerLocation, _
                                                                   parCustomerAssets, _
                                                                   parBusinessSegment, parFinCurrencyCode, parWeightedPLCompute, IIf(sFinCode = "", parFinReturnCode, Nothing)})

            ' The old links are removed only once the audit entry and the update have gone
            ' through, so a failure in either leaves them in place. An empty key deletes nothing.
            If gf_DeleteDetailsRecord(sFinCode) = False Then
                ' Stopping here skips the detail inserts. The main insert or update has already
                ' run, though, so the entity row itself stays changed.
                gf_SaveRecord = False
                Exit Try
            End If

            ' The detail rows are keyed by the new key from the output parameter in add mode, or
            ' by the existing key in update mode. They run after the delete, so the passed tables
            ' become the full set of links.
            Call pf_Insert_EntityCountryAssets(dtblCA, sCode, IIf(sFinCode = "", parFinReturnCode.Value, sFinCode))
            Call pf_Insert_EntityCountryLocation(dtblCL, sCode, IIf(sFinCode = "", parFinReturnCode.Value, sFinCode))
            Call pf_Insert_Entity_Industries(dtblBizSeg, sCode, IIf(sFinCode = "", parFinReturnCode.Value, sFinCode))


            ' Runs only for a new entity. Inside this branch sFinCode is always empty, so the IIf
            ' always yields the returned key.
            If sFinCode = "" Then
                'Add Mode
                pclsWSetupEntity.gf_Insert_AdvInterCo_Stock_EntityJV(IIf(sFinCode = "", parFinReturnCode.Value, sFinCode), True)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Removes every detail link for one key through a single procedure call. It returns True for
    ''' an empty key without touching the database, and returns False only when an exception is
    ''' raised.
    ''' </summary>
    Private Function gf_DeleteDetailsRecord(ByRef sFinCode As String) As Boolean

        Try
            gf_DeleteDetailsRecord = True

            Dim sSQLExec As String
            Dim parFinCode As SqlClient.SqlParameter

            ' An empty key means a new record, which has no old links to remove.
            If sFinCode = "" Then Exit Try

            sSQLExec = "Finproc_M_EntityReference_DetailsDelete"
            parFinCode = New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
            parFinCode.Value = sFinCode

            ConnectionString.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                     sSQLExec, _
                                     New SqlClient.SqlParameter() {parFinCode})

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteDetailsRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one country assets link per row of dtblCA whose EntityCode equals the entity code.
    ''' The rows are filtered by code, not by key, so one table can hold rows for several entities.
    ''' With no matching rows, no procedure is called. Exceptions are not caught here and go to the
    ''' caller.
    ''' </summary>
    Private Sub pf_Insert_EntityCountryAssets(ByRef dtblCA As DataTable, ByRef sEntityCode As String, ByRef sFinCode As String)
        Dim sSQLExec As String = "Finproc_M_EntityReference_Details_Country_AssetsInsert"
        Dim parFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
        Dim parFin_CountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        Dim drRows() As DataRow

        Dim sFilterCode As String = sEntityCode
        ' Single quotes are doubled for the Select filter. For example, A'B becomes EntityCode =
        ' 'A''B', which matches the literal A'B rather than ending the string early.
        sFilterCode = sFilterCode.Replace("'", "''")
        drRows = dtblCA.Select("EntityCode = '" & sFilterCode & "'")
        If drRows.Length > 0 Then
            For intCtr As Integer = 0 To drRows.Length - 1
                ' The same two parameter objects are reused on every pass, with only their values
                ' replaced before each call.
                parFinCode.Value = sFinCode
                parFin_CountryCode.Value = drRows(intCtr)("Fin_CountryCode")
                ConnectionString.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                          sSQLExec, _
                                          New SqlClient.SqlParameter() {parFinCode, parFin_CountryCode})
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the assets insert, applied to dtblCL and the country location procedure. The
    ''' country code is read from the Fin_CountryCode column of each matching row.
    ''' </summary>
    Private Sub pf_Insert_EntityCountryLocation(ByRef dtblCL As DataTable, ByRef sEntityCode As String, ByRef sFinCode As String)
        Dim sSQLExec As String = "Finproc_M_EntityReference_Details_Country_LocationInsert"
        Dim parFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
        Dim parFin_CountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        Dim drRows() As DataRow

        Dim sFilterCode As String = sEntityCode
        ' Quotes are doubled so the code stays inside the filter's string literal.
        sFilterCode = sFilterCode.Replace("'", "''")
        drRows = dtblCL.Select("EntityCode = '" & sFilterCode & "'")
        If drRows.Length > 0 Then
            For intCtr As Integer = 0 To drRows.Length - 1
                parFinCode.Value = sFinCode
                parFin_CountryCode.Value = drRows(intCtr)("Fin_CountryCode")
                ConnectionString.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                          sSQLExec, _
                                          New SqlClient.SqlParameter() {parFinCode, parFin_CountryCode})
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for business segments. Each matching row of dtblBizSeg supplies its
    ''' Fin_IndustriesCode to the industries insert procedure.
    ''' </summary>
    Private Sub pf_Insert_Entity_Industries(ByRef dtblBizSeg As DataTable, ByRef sEntityCode As String, ByRef sFinCode As String)
        Dim sSQLExec As String = "Finproc_M_EntityReference_Details_IndustriesInsert"
        Dim parFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
        Dim parFin_IndustriesCode As New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
        Dim drRows() As DataRow

        Dim sFilterCode As String = sEntityCode
        ' Quotes are doubled so the code stays inside the filter's string literal.
        sFilterCode = sFilterCode.Replace("'", "''")
        drRows = dtblBizSeg.Select("EntityCode = '" & sFilterCode & "'")
        If drRows.Length > 0 Then
            For intCtr As Integer = 0 To drRows.Length - 1
                ' The key stays fixed across the loop, and only the industries code changes per
                ' row.
                parFinCode.Value = sFinCode
                parFin_IndustriesCode.Value = drRows(intCtr)("Fin_IndustriesCode")
                ConnectionString.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                         sSQLExec, _
                                         New SqlClient.SqlParameter() {parFinCode, parFin_IndustriesCode})
            Next
        End If
    End Sub

    ''' <summary>
    ''' Resets all nine export tables to empty with fresh string-only schemas. Because columns are
    ''' cleared before they are added again, repeated calls give the same layout. Without that
    ''' clear, Add would reject the duplicate column names. Any exception is caught and not passed
    ''' on.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            ' Rows are cleared before columns on each table, so no table is left holding rows
            ' without the matching columns.
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportBisSeg.Rows.Clear()
            dtExportBisSeg.Columns.Clear()
            dtExportCL.Rows.Clear()
            dtExportCL.Columns.Clear()
            dtExportCA.Rows.Clear()
            dtExportCA.Columns.Clear()
            dtExportCurrency.Rows.Clear()
            dtExportCurrency.Columns.Clear()
            dtExportConvMethod.Rows.Clear()
            dtExportConvMethod.Columns.Clear()
            dtExportBisSegList.Rows.Clear()
            dtExportBisSegList.Columns.Clear()
            dtExportCLList.Rows.Clear()
            dtExportCLList.Columns.Clear()
            dtExportCAList.Rows.Clear()
            dtExportCAList.Columns.Clear()

            ' The main sheet gets six text columns: code, descriptions, currency code and name,
            ' and conversion method.
            With dtExportMain
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("ShortDesc", Type.GetType("System.String"))
                .Columns.Add("CurrencyCode", Type.GetType("System.String"))
                .Columns.Add("Currency", Type.GetType("System.String"))
                .Columns.Add("ConvMethod", Type.GetType("System.String"))
            End With


            ' The three detail tables share one layout: the owning entity code and description,
            ' then the linked item's code, description and default flag.
            With dtExportBisSeg
                .Columns.Add("EntityCode", Type.GetType("System.String"))
                .Columns.Add("CompDesc", Type.GetType("System.String"))
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("IsDefault", Type.GetType("System.String"))
            End With

            With dtExportCL
                .Columns.Add("EntityCode", Type.GetType("System.String"))
                .Columns.Add("CompDesc", Type.GetType("System.String"))
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("IsDefault", Type.GetType("System.String"))
            End With

            With dtExportCA
                .Columns.Add("EntityCode", Type.GetType("System.String"))
                .Columns.Add("CompDesc", Type.GetType("System.String"))
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
                .Columns.Add("IsDefault", Type.GetType("System.String"))
            End With

            ' Currency is the only lookup list keyed by CurrencyCode instead of Code.
            With dtExportCurrency
                .Columns.Add("CurrencyCode", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            ' The conversion method and the three item lists below use the plain Code and
            ' Description pair.
            With dtExportConvMethod
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportBisSegList
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportCLList
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With

            With dtExportCAList
                .Columns.Add("Code", Type.GetType("System.String"))
                .Columns.Add("Description", Type.GetType("System.String"))
            End With
            
        Catch ex As Exception

        End Try
    End Sub
End Class
