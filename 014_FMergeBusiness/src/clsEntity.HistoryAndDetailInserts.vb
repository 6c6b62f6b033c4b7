' Writes an entity's secondary records after gf_SaveRecord has saved its main row, and holds the
' lookups and checks used around that save. Each insert helper receives the original code, where
' empty means a new entity, and the code actually saved. The share, history and investing steps
' write new records only on insert, except that history edits go through
' pclsTrxEntityImmediateHoliding. The three detail-grid methods clear the entity's rows, then add
' one row for each ticked grid line and remove COA map detail rows for each unticked one. The
' remaining functions read the existing name, validate dates and check entity usage and details
' rows.
Imports System.Data
Imports System.Data.SqlClient
Imports DrateTix
Imports System.Math
Imports System.Windows.Forms


Partial Public Class clsEntity
    Inherits clsData

#Region "Private Variable"
#End Region

#Region "Data Manimulation"


#Region "Private InsertTrx_Entity_TotalShareIssued"
    ''' <summary>
    ''' Writes the total shares issued only for a new entity, with the start date as transaction
    ''' date. When an existing entity is edited, the code is non-empty and nothing is written here.
    ''' </summary>
    Private Sub InsertTrx_Entity_TotalShareIssued(ByRef sFinEntityMainCode As String, ByRef paramFinEntityMainCodeReturn As String, ByRef txtTotalShare As String, ByRef dtpStart As DateTime, ByRef PrevDate As DateTime)
        Dim paramFinEntityMainCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramTotalShareIssued As New SqlParameter("@TotalShareIssued", SqlDbType.Decimal)
        Dim paramTrxDate As New SqlParameter("@TrxDate", SqlDbType.DateTime)
        Dim paramLoginId As New SqlParameter("@LoginId", SqlDbType.Int)

        If sFinEntityMainCode = "" Then
            Dim sSQLCmd As String = "Finproc_Trx_Entity_TotalShareIssuedInsert"
            paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn
            paramTotalShareIssued.Value = IsDBNumberNull(txtTotalShare)
            paramTrxDate.Value = dtpStart
            paramLoginId.Value = gLoginId

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, paramFinEntityMainCode, paramTotalShareIssued, paramTrxDate, paramLoginId)
        End If

    End Sub
#End Region

#Region "Private InsertTrx_Entity_History"
    ''' <summary>
    ''' On insert, adds an open immediate-holding row for the new entity. On edit, it uses temporary
    ''' controls so the form-based methods of pclsTrxEntityImmediateHoliding can retrieve the
    ''' current holding record and save it again with the entered values.
    ''' </summary>
    Private Sub InsertTrx_Entity_History(ByRef sFinEntityMainCode As String, ByRef paramFinEntityMainCodeReturn As String, ByRef cmbEntityType As FMerge_LookUp, ByRef cboInvestingCompanyName As FMerge_LookUp, ByRef txtTotalShare As String, ByRef txtNoofShare As String, ByRef dtpStart As DateTime, ByRef PrevDate As DateTime)
        Dim paramFinEntityMainCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramEntityTypeCode As New SqlParameter("@EntityTypeCode", SqlDbType.Int)
        Dim paramImmediateHoldingCompanyCode As New SqlParameter("@Imediate_Holding_Company_Code", SqlDbType.Int)
        Dim paramNoOfSharePurchased As New SqlParameter("@NoOfSharePurchased", SqlDbType.Decimal)
        Dim paramTrxDate As New SqlParameter("@TrxDate", SqlDbType.DateTime)
        Dim paramEndDate As New SqlParameter("@EndDate", SqlDbType.DateTime)
        Dim paramLoginId As New SqlParameter("@LoginId", SqlDbType.Int)

        If sFinEntityMainCode = "" Then
            Dim sSQLCmd As String = "Finproc_M_Entity_ImmediateHoldingInsert"
            paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn
            paramEntityTypeCode.Value = cmbEntityType.Text("EntityTypeCode")
            ' The immediate holding company is the entity chosen in the investing-company lookup,
            ' which gf_SaveRecord fills from its group lookup.
            paramImmediateHoldingCompanyCode.Value = cboInvestingCompanyName.Text("Fin_Entity_Main_Code")
            ' A newly created holding row starts with zero shares purchased.
            paramNoOfSharePurchased.Value = 0
            ' Formatting to a date-only string drops the time of day, so the row is dated at
            ' midnight of the chosen day.
            paramTrxDate.Value = Format(dtpStart, "dd/MMM/yyyy")
            ' A null end date leaves the new holding row open.
            paramEndDate.Value = DBNull.Value
            paramLoginId.Value = gLoginId
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, paramFinEntityMainCode, paramEntityTypeCode, paramImmediateHoldingCompanyCode, paramNoOfSharePurchased, paramTrxDate, paramEndDate, paramLoginId)
        Else 'UPDATE The TRX table 
            'For updating The Trx table
            Dim cmbEntityTypeTrx As New FMerge_LookUp
            ' These controls only carry values between the calls below and are never shown.
            Dim sFinEntityCodeTrx As String = ""
            Dim sNoofShareTrx As New FMerge_NumberBox
            Dim dtpStartDateTrx As New DateTimePicker
            ' Setting the picker to dtpStart makes the saved record carry the newly entered start
            ' date.
            dtpStartDateTrx.Value = dtpStart
            'For updating The Trx table END

            With pclsTrxEntityImmediateHoliding
                ' The same temporary lookup, code and number box pass through all three calls in
                ' this order. Whatever the first two leave in them is what gf_SaveRecord receives,
                ' together with the form's investing company and entity type.
                Call .gf_IntializeForm(cmbEntityTypeTrx, sFinEntityMainCode)

                Call .gf_RetrieveRecord(sFinEntityMainCode, sFinEntityCodeTrx, sNoofShareTrx)

                Call .gf_SaveRecord(sFinEntityCodeTrx, cmbEntityTypeTrx, cboInvestingCompanyName, cmbEntityType, sNoofShareTrx, dtpStartDateTrx, True, "Trx_Entity_ImmediateHolding")
            End With
            ' The temporary lookup and number box are disposed once the update has been saved.
            cmbEntityTypeTrx.Dispose()
            sNoofShareTrx.Dispose()
        End If


    End Sub
#End Region

#Region "Private InsertTrx_Investing_Company"
    ''' <summary>
    ''' Delegates the investing-company record to pclsWSetupEntity, for new entities only.
    ''' Exceptions are caught and reported here, so a failure does not stop the later steps of
    ''' gf_SaveRecord. That caller passes Nothing for cmbEntityType.
    ''' </summary>
    Private Sub InsertTrx_Investing_Company(ByRef sFinEntityMainCode As String, ByRef paramFinEntityMainCodeReturn As String, ByRef cmbEntityType As RadioButton, ByRef cboInvestingCompanyName As FMerge_LookUp, ByRef txtTotalShare As String, ByRef txtNoofShare As String, ByRef dtpStart As DateTime, ByRef txtAssociateCost As FMerge_NumberBox, ByRef PrevDate As DateTime, ByRef txtexchangeRate As FMerge_NumberBox, ByRef txtTotalInvestmentCost As FMerge_NumberBox, ByRef dtpActualAcqDate As DateTimePicker)
        Try

            If sFinEntityMainCode = "" Then
                Call pclsWSetupEntity.InsertTrx_Investing_Company(sFinEntityMainCode, paramFinEntityMainCodeReturn, cmbEntityType, cboInvestingCompanyName, txtTotalShare, txtNoofShare, dtpStart, txtAssociateCost, txtexchangeRate, txtTotalInvestmentCost, dtpActualAcqDate)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

#Region "M Entity Details Tab "

#Region "Private InsertM_Entity_Details_Country_Assets"
    ''' <summary>
    ''' Rebuilds the entity's country-assets links from the grid. It deletes every existing row,
    ''' then inserts one row for each ticked line. An empty grid therefore leaves the entity with no
    ''' links.
    ''' </summary>
    Private Sub InsertM_Entity_Details_Country_Assets(ByRef dgvCountry As FMerge_DataGridView, ByRef paramFinEntityMainCodeReturn As String)
        Dim paramFinEntityMainCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramFinCountryCode As New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        Dim SQL As String

        'DELETE
        SQL = "DELETE FROM M_Entity_Details_Country_Assets WHERE Fin_Entity_Main_Code='" & paramFinEntityMainCodeReturn & "'"
        gf_ExecuteDataset(SQL)


        ' In Visual Basic an empty string compares equal to Nothing, so an empty code leaves the
        ' parameter without a value.
        If paramFinEntityMainCodeReturn <> Nothing Then paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn


        Dim sSQLCmd As String = "Finproc_M_Entity_Details_Country_AssetsInsert"
        ' The same two parameter objects are reused for every row; only the country code changes
        ' between calls.
        For RowCount As Integer = 0 To dgvCountry.Rows.Count - 1
            If dgvCountry.Rows(RowCount).Cells("Select").Value = True Then

                paramFinCountryCode.Value = dgvCountry.Rows(RowCount).Cells("Fin_CountryCode").Value
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, paramFinEntityMainCode, paramFinCountryCode)
            Else
                ' An unticked country also loses its COA map detail rows for this entity within
                ' the current group. This keeps COA map details only for countries that are still
                ' ticked.
                SQL = "DELETE Trx_COAMap_Details_Country_Assets " & _
                   "FROM Trx_COAMap_Details_Country_Assets " & _
                   "INNER JOIN Trx_COAMap " & _
                   "ON Trx_COAMap.COAMap_Code = Trx_COAMap_Details_Country_Assets.COAMap_Code " & _
                   "WHERE Trx_COAMap.EntityCode ='" & paramFinEntityMainCodeReturn & "' " & _
                    "And Trx_COAMap.GroupCode = '" & gCompanyCode & "' " & _
                    "And Fin_CountryCode = '" & dgvCountry.Rows(RowCount).Cells("Fin_CountryCode").Value & "' "
                gf_ExecuteDataset(SQL)
            End If
        Next


    End Sub
#End Region

#Region "Private InsertM_Entity_Details_Country_Location"
    ''' <summary>
    ''' Same rebuild pattern as the country-assets method, but the region grid feeds the
    ''' country-location table and its COA map details.
    ''' </summary>
    Private Sub InsertM_Entity_Details_Country_Location(ByRef dgvRegion As FMerge_DataGridView, ByRef paramFinEntityMainCodeReturn As String)
        Dim paramFinEntityMainCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramFinCountryCode As New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        Dim SQL As String

        'DELETE
        SQL = "DELETE FROM M_Entity_Details_Country_Location WHERE Fin_Entity_Main_Code='" & paramFinEntityMainCodeReturn & "'"
        gf_ExecuteDataset(SQL)

        If paramFinEntityMainCodeReturn <> Nothing Then paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn


        Dim sSQLCmd As String = "Finproc_M_Entity_Details_Country_LocationInsert"
        For RowCount As Integer = 0 To dgvRegion.Rows.Count - 1
            If dgvRegion.Rows(RowCount).Cells("Select").Value = True Then
                paramFinCountryCode.Value = dgvRegion.Rows(RowCount).Cells("Fin_CountryCode").Value
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, paramFinEntityMainCode, paramFinCountryCode)
            Else
                SQL = "DELETE Trx_COAMap_Details_Country_Location " & _
                "FROM Trx_COAMap_Details_Country_Location " & _
                "INNER JOIN Trx_COAMap " & _
                "ON Trx_COAMap.COAMap_Code = Trx_COAMap_Details_Country_Location.COAMap_Code " & _
                "WHERE Trx_COAMap.EntityCode ='" & paramFinEntityMainCodeReturn & "' " & _
                "And Trx_COAMap.GroupCode = '" & gCompanyCode & "' " & _
                "And Fin_CountryCode = '" & dgvRegion.Rows(RowCount).Cells("Fin_CountryCode").Value & "' "
                gf_ExecuteDataset(SQL)

            End If
        Next

    End Sub
#End Region

#Region "Private InsertM_Entity_Details_Industries"
    ''' <summary>
    ''' Same rebuild pattern, applied to industries from the business-type grid and their COA map
    ''' details.
    ''' </summary>
    Private Sub InsertM_Entity_Details_Industries(ByRef dgvBusinessType As FMerge_DataGridView, ByRef paramFinEntityMainCodeReturn As String)
        Dim paramFinEntityMainCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
        Dim paramFinIndustriesCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
        Dim SQL As String


        'DELETE
        SQL = "DELETE FROM M_Entity_Details_Industries WHERE Fin_Entity_Main_Code='" & paramFinEntityMainCodeReturn & "'"
        gf_ExecuteDataset(SQL)
        'Delete END

        If paramFinEntityMainCodeReturn <> Nothing Then paramFinEntityMainCode.Value = paramFinEntityMainCodeReturn

        Dim sSQLCmd As String = "Finproc_M_Entity_Details_IndustriesInsert"
        For RowCount As Integer = 0 To dgvBusinessType.Rows.Count - 1
            If dgvBusinessType.Rows(RowCount).Cells("Select").Value = True Then

                paramFinIndustriesCode.Value = dgvBusinessType.Rows(RowCount).Cells("Fin_IndustriesCode").Value
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, paramFinEntityMainCode, paramFinIndustriesCode)
            Else
                SQL = "DELETE Trx_COAMap_Details_Industries " & _
                "FROM Trx_COAMap_Details_Industries " & _
                "INNER JOIN Trx_COAMap " & _
                "ON Trx_COAMap.COAMap_Code = Trx_COAMap_Details_Industries.COAMap_Code " & _
                "WHERE Trx_COAMap.EntityCode ='" & paramFinEntityMainCodeReturn & "' " & _
                "And Trx_COAMap.GroupCode = '" & gCompanyCode & "' " & _
                "And Fin_IndustriesCode = '" & dgvBusinessType.Rows(RowCount).Cells("Fin_IndustriesCode").Value & "' "
                gf_ExecuteDataset(SQL)


            End If
        Next
    End Sub
#End Region


#End Region

#Region "General"

    ''' <summary>
    ''' Returns True only when a row is found. In every other case the function keeps its default
    ''' False and leaves both ByRef outputs unchanged. gf_SaveRecord starts them empty, so a missing
    ''' row makes the ID and name both look changed in the audit message.
    ''' </summary>
    Private Function gf_RetrieveExistingDesc(ByRef sFinCode As String, ByRef sExistingCode As String, ByRef sExistingDesc As String) As Boolean
        'purpose : To get entity description 

        Dim dsTemp As DataSet
        Dim sSQLCmd As String

        Try
            dsTemp = New DataSet
            sSQLCmd = "SELECT EntityFrontCode, Description " & _
                      "FROM M_Entity_Main WITH (NOLOCK) " & _
                      "WHERE Group_Code = '" & gCompanyCode & _
                      "' AND Fin_Entity_Main_Code = '" & sFinCode & _
                      "'"
            dsTemp = gf_ExecuteDataset(sSQLCmd)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sExistingCode = clsExtended.IsDBStrNull(.Rows(0).Item("EntityFrontCode"))
                            sExistingDesc = clsExtended.IsDBStrNull(.Rows(0).Item("Description"))
                            gf_RetrieveExistingDesc = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            'Problem could not retrieve record
            gf_RetrieveExistingDesc = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' For an existing entity, the date check is delegated to the immediate-holding class. For a
    ''' new entity, the start date must not be earlier than two limits: the latest open history date
    ''' of the chosen group entity, and the last period end of the group's earliest financial year.
    ''' Each error is set on the date picker.
    ''' </summary>
    Private Function Validation(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinEntityMainCode As String, ByRef cbogroup As FMerge_LookUp, ByRef dtpstart As DateTimePicker, ByRef TabDetails As TabControl, ByVal EntityHistoryCode As Integer) As Boolean

        Dim dsTemp As DataSet
        Dim sSQLCmd As String
        Dim LastEndortrxdate As String
        Try
            Validation = True
            dsTemp = New DataSet

            If sFinEntityMainCode <> "" Then
                Dim cmbImmediateHolding As New FMerge_LookUp
                With pclsTrxEntityImmediateHoliding
                    .gf_IntializeForm(cmbImmediateHolding, sFinEntityMainCode)
                    If Not .gf_ValidateDate(ErrorProvider, cmbImmediateHolding, sFinEntityMainCode, dtpstart) Then
                        ' The temporary lookup is disposed on both the failing exit and the normal
                        ' path.
                        cmbImmediateHolding.Dispose()
                        Validation = False
                        Exit Function
                    End If
                End With
                cmbImmediateHolding.Dispose()
            Else
                'Check transaction date shall be later than last
                LastEndortrxdate = ""
                ' Uses the group lookup's entity code, because a new entity has no history of its
                ' own yet. Only open rows, with a null EndDate, count.
                sSQLCmd = "SELECT MAX(TrxDate) AS TrxDate" & _
                          " FROM Trx_Entity_History WITH (NOLOCK)" & _
                          " WHERE Fin_Entity_Main_Code = " & cbogroup.Text("Fin_Entity_Main_Code") & _
                          " AND EndDate Is NULL"
                dsTemp = gf_ExecuteDataset(sSQLCmd)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            ' When no open row exists, MAX returns null, the date stays empty and
                            ' the first check is skipped.
                            If .Rows.Count > 0 AndAlso Not IsDBNull(.Rows(0).Item("TrxDate")) Then LastEndortrxdate = Format(.Rows(0).Item("TrxDate"), "dd MMM yyyy")
                        End With
                    End If
                End With
                ' Both sides are formatted as day-only strings, so the time of day is ignored. A
                ' latest open date one day after the chosen date fails, and an equal day passes.
                If LastEndortrxdate <> "" AndAlso CDate(LastEndortrxdate) > CDate(Format(dtpstart.Value, "dd MMM yyyy")) Then
                    ErrorProvider.SetError(dtpstart, "The date entered shall not be earlier than '" & LastEndortrxdate & "'")
                    Validation = False
                    Exit Function
                End If

                'Get the Period End date
                sSQLCmd = "SELECT MAX(EndDate) FROM M_Period WITH (NOLOCK)" & _
                            " WHERE GroupCode = '" & gCompanyCode & "'" & _
                            " AND       Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK)" & _
                                                        "                        WHERE GroupCode = '" & gCompanyCode & "'" & _
                                                        " AND                              StartDate IN (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK)" & _
                                                                                                          "                                            WHERE GroupCode = '" & gCompanyCode & "'))"
                ' The query picks the group's year with the smallest StartDate and takes the
                ' latest EndDate among that year's periods. This is the end of the first financial
                ' year.
                dsTemp = gf_ExecuteDataset(sSQLCmd)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then LastEndortrxdate = Format(.Rows(0).Item(0), "dd MMM yyyy")
                        End With
                    End If
                End With

                ' The same message text is used for both limits; only the quoted date shows which
                ' one failed.
                If CDate(LastEndortrxdate) > CDate(Format(dtpstart.Value, "dd MMM yyyy")) Then
                    ErrorProvider.SetError(dtpstart, "The date entered shall not be earlier than '" & LastEndortrxdate & "'")
                    Validation = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception counts as a failed validation.
            Validation = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function


#End Region

#Region "Public"

    ''' <summary>
    ''' Counts the entities of the current group. It returns 0 when the result has no row or when an
    ''' error occurs.
    ''' </summary>
    Public Function gf_RetrieveEntityCount() As Double
        Dim sSQLCmd As String
        Dim dsTemp As DataSet

        Try
            sSQLCmd = "SELECT COUNT(Fin_Entity_Main_Code) FROM M_Entity_Main " & _
                      "WHERE Group_Code='" & gCompanyCode & "'"

            dsTemp = gf_ExecuteDataset(sSQLCmd)

            If dsTemp.Tables(0).Rows.Count > 0 Then
                gf_RetrieveEntityCount = CInt(dsTemp.Tables(0).Rows(0).Item(0))
            Else
                gf_RetrieveEntityCount = 0
            End If

        Catch ex As Exception

            gf_RetrieveEntityCount = 0
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the entity has no details row and False when it has one. gf_SaveRecord
    ''' reads False as "update the existing row". There is no Try block, so query errors reach the
    ''' caller.
    ''' </summary>
    Public Function gf_CheckingM_Entity_Details(ByRef Int As Integer) As Boolean
        Dim sSQLCmd As String
        Dim dsTemp As DataSet
        gf_CheckingM_Entity_Details = True
        sSQLCmd = "SELECT * FROM M_Entity_Details WITH (NOLOCK) Where Fin_Entity_Main_Code='" & CStr(Int) & "'"
        dsTemp = gf_ExecuteDataset(sSQLCmd)
        If dsTemp.Tables(0).Rows.Count > 0 Then
            gf_CheckingM_Entity_Details = False
        End If
        Return gf_CheckingM_Entity_Details

    End Function

    ''' <summary>
    ''' Asks the stored procedure whether the entity is in use. It returns True when the output
    ''' Result is 0, and False when Result is any other value or the call fails.
    ''' </summary>
    Public Function gf_CheckEntityUsed(ByRef sFinEntityMainCode As Integer) As Boolean

        gf_CheckEntityUsed = True
        Try
            ' The transaction opened here is closed on every path: committed after the check, or
            ' rolled back in the Catch block.
            gf_BeginTrans()
            Dim sSQLCmd As String = "Finproc_CheckingExistingEntity"
            Dim paramFinEntityMainCode As New SqlParameter("@FinEntityMainCode", SqlDbType.Int)
            Dim paramResult As New SqlParameter("@Result", SqlDbType.NVarChar, 20)

            paramFinEntityMainCode.Value = sFinEntityMainCode
            paramResult.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, paramFinEntityMainCode, paramResult)

            ' CInt converts the NVarChar output; text that is not numeric throws, and the method
            ' then returns False.
            If CInt(paramResult.Value) <> 0 Then
                gf_CheckEntityUsed = False
            End If

            gf_CommitTrans()

            Return gf_CheckEntityUsed
        Catch ex As Exception
            gf_CheckEntityUsed = False
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

#End Region

#End Region

End Class
