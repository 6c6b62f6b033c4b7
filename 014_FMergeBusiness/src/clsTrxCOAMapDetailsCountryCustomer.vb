' Loads an entity's country locations into a grid for a chart-of-accounts mapping, ticks the
' countries already saved for that mapping, checks the selection and saves it. The grid-building
' gf_RetrieveRecord overload adds the Select and hidden Inactive checkbox columns. Validation and
' saving then read those cells and the bound Fin_CountryCode cell by name, so that overload must
' run first. Saving deletes every detail row of the mapping and reinserts the ticked countries
' through a stored procedure inside one transaction, after writing an audit trail entry. SQL text
' is built by concatenation, with every value passed through pf_EscapeSqlText first.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Namespace Global.FMergeBusiness
Public Class clsTrxCOAMapDetailsCountryCustomer
    Inherits clsData

#Region "Function & Procedure"
    ''' <summary>
    ''' These base overrides have empty bodies, so under VB rules the Boolean ones return False and
    ''' the DataSet one returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Returns False when the code or description is empty, or when the entity has nonzero
    ''' CustomerAssets and no grid row is ticked; only the second case sets a message on
    ''' ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String, ByRef sEntityCode As String, ByRef dgvCountry As DrateTix.FMerge_DataGridView, ByRef ErrorProvider As Windows.Forms.ErrorProvider) As Boolean
        Try
            Dim sSQL As String
            Dim dsResult As DataSet
            Dim i As Integer
            Dim iNoSegment As Integer = 0

            gf_Validate = True

            ' An empty code or description does not end the method early, so the country check
            ' below still runs and may still set its error.
            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If

            ' If the entity has no row here, the country check is skipped and only the code and
            ' description tests decide the result.
            sSQL = "SELECT CustomerAssets FROM M_Entity_Main WITH (NOLOCK) WHERE Fin_Entity_Main_Code='" & pf_EscapeSqlText(sEntityCode) & "'"
            dsResult = gf_ExecuteDataset(sSQL)
            If dsResult.Tables(0).Rows.Count > 0 Then
                If Not dsResult.Tables(0).Rows(0).Item("CustomerAssets") = 0 Then
                    For i = 0 To dgvCountry.RowCount - 1
                        ' A cell that was never clicked holds Nothing, which compares unequal to
                        ' True, so it counts as unticked.
                        If dgvCountry.Rows(i).Cells("Select").Value = True Then
                            iNoSegment = iNoSegment + 1
                        End If
                    Next

                    ' For example, a grid of three countries with none ticked leaves iNoSegment at
                    ' 0, so the grid gets the InvalidSegmentDefault message and the result is
                    ' False.
                    If iNoSegment <= 0 Then
                        ErrorProvider.SetError(dgvCountry, resourcesError.GetString("InvalidSegmentDefault"))
                        gf_Validate = False
                    End If
                End If
            End If

            gf_Validate = gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' Any exception, such as a missing Select column when the grid was not built first,
            ' makes validation fail rather than pass.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' With sRetType "Import", sCOAMapCode is matched directly against
    ''' M_COA_LevelFour.Fin_COA_Code. Any other value treats it as a mapping code and goes through
    ''' Trx_COAMap. Returns Nothing on error.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sCOAMapCode As String, ByRef sRetType As String) As DataSet
        Try
            Dim sSQL As String

            If sRetType = "Import" Then
                sSQL = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour WITH (NOLOCK) " & _
                       "WHERE M_COA_LevelFour.Fin_COA_Code = '" & pf_EscapeSqlText(sCOAMapCode) & "' "
            Else
                sSQL = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " &
                     "FROM Trx_COAMap WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON Trx_COAMap.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " &
                     "WHERE Trx_COAMap.COAMap_Code = '" & pf_EscapeSqlText(sCOAMapCode) & "' "
            End If

            Return gf_ExecuteDataset(sSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgvCountry from scratch and returns True on success; on an exception the result
    ''' stays at its default of False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sCOAMapCode As String, ByRef dgvCountry As DrateTix.FMerge_DataGridView, ByRef sFinCOACode As String, ByRef subEntityCode As String) As Boolean
        Try
            Dim dsResult As DataSet
            Dim CbSelect As DataGridViewCheckBoxColumn
            Dim CbInactive As DataGridViewCheckBoxColumn

            ' Clearing first removes the Select and Inactive columns added by an earlier call, so
            ' adding them again below does not clash by name.
            dgvCountry.Columns.Clear()
            dsResult = gf_ExecuteDataset("SELECT M_Entity_Details_Country_Location.Fin_CountryCode, M_Country.Description FROM M_Entity_Details_Country_Location WITH (NOLOCK)" &
            " Inner Join M_Country WITH (NOLOCK) On M_Entity_Details_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode " &
            "Where Fin_Entity_Main_Code='" & pf_EscapeSqlText(subEntityCode) & "'")

            ' The bound columns take their names from the query, which is why Fin_CountryCode and
            ' Description can be addressed by name below.
            dgvCountry.DataSource = dsResult.Tables(0)
            dgvCountry.Refresh()

            With dgvCountry
                CbSelect = New DataGridViewCheckBoxColumn
                CbInactive = New DataGridViewCheckBoxColumn

                CbSelect.HeaderText = "Select"
                CbSelect.Name = "Select"
                CbSelect.ThreeState = False
                CbSelect.ReadOnly = False

                CbInactive.HeaderText = "Inactive"
                CbInactive.Name = "Inactive"
                CbInactive.ThreeState = False
                CbInactive.ReadOnly = False
                ' Inactive stays hidden, but gf_SaveRecord still reads it for every ticked row.
                CbInactive.Visible = False

                .Columns.Add(CbSelect)
                .Columns.Add(CbInactive)
            End With

            dgvCountry.ReadOnly = False
            dgvCountry.Columns("Fin_CountryCode").Visible = False

            dgvCountry.Columns("Description").ReadOnly = True
            dgvCountry.Columns("Description").HeaderText = "Country"

            ' This must follow the column setup because it writes into the Select and Inactive
            ' cells.
            pf_RetrieveDefaultCustomerLocationSegment(sCOAMapCode, subEntityCode, dgvCountry)
            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Ticks each grid row whose country appears among the saved detail rows of this mapping for
    ''' the current company and entity.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerLocationSegment(ByRef sCOAMapCode As String, ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridView)
        Try
            Dim DsDetailCustomerNature As DataSet
            Dim DsCountry As DataSet
            Dim SSQL As String
            Dim Row_Count As Integer
            Dim Row_Index As Integer


            ' The saved rows are matched by mapping code only, so they still show when another
            ' account is chosen.
            SSQL = "SELECT Trx_COAMap_Details_Country_Location.* " &
                    "FROM Trx_COAMap WITH (NOLOCK) INNER JOIN Trx_COAMap_Details_Country_Location WITH (NOLOCK) ON " &
                     "     Trx_COAMap.COAMap_Code = Trx_COAMap_Details_Country_Location.COAMap_Code " &
                    "WHERE GroupCode = '" & pf_EscapeSqlText(gCompanyCode) & "' AND EntityCode ='" & pf_EscapeSqlText(FinEntityCode) & "' AND " &
                    "      Trx_COAMap.COAMap_Code = '" & pf_EscapeSqlText(sCOAMapCode) & "'"
            DsCountry = gf_ExecuteDataset(SSQL)

            If DsCountry.Tables(0).Rows.Count > 0 Then
                For Row_Count = 0 To dgDetailEntry.RowCount - 1

                    For Row_Index = 0 To DsCountry.Tables(0).Rows.Count - 1

                        ' Every grid row is compared with every saved row. For example, saved
                        ' countries 5 and 9 tick exactly the grid rows whose hidden code is 5 or
                        ' 9.
                        If DsCountry.Tables(0).Rows(Row_Index).Item("Fin_CountryCode") = dgDetailEntry.Rows(Row_Count).Cells("Fin_CountryCode").Value Then
                            dgDetailEntry.Rows(Row_Count).Cells("Select").Value = True
                            ' Matched rows are always shown as active here; any saved inactive
                            ' state is not read back into the grid.
                            dgDetailEntry.Rows(Row_Count).Cells("Inactive").Value = False
                            dgDetailEntry.Refresh()
                        End If

                    Next
                Next
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces all country detail rows of sCOAMapCode with the ticked grid rows and logs the
    ''' change; returns True only after the commit.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sCOAMapCode As String, ByRef dgvCountry As DrateTix.FMerge_DataGridView, ByRef sEntity As String, ByRef sCOAAccSource As String, ByRef sFormName As String) As Boolean
        Try
            Dim sCommandText As String
            Dim paramCOAMapCode As SqlParameter
            Dim paramCountryCode As SqlParameter
            Dim paramInactive As SqlParameter

            Dim i As Integer

            Dim sOldCOAAccSource As String = ""
            Dim sDetail As String = ""
            Dim sSQL As String
            Dim mode As String = ""
            Dim DsTrxCountryCustomer As New DataSet

            ' The first existing detail row's AccSource is read before the delete below; if none
            ' exists, sOldCOAAccSource stays empty and the save counts as an insert.
            sSQL = "SELECT AccSource FROM Trx_COAMap_Details_Country_Location A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
                   "     A.COAMap_Code = B.COAMap_Code WHERE A.COAMap_Code = '" & pf_EscapeSqlText(sCOAMapCode) & "'"
            DsTrxCountryCustomer = gf_ExecuteDataset(sSQL)
            With DsTrxCountryCustomer
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sOldCOAAccSource = .Rows(0).Item("AccSource")
                        End If
                    End With
                End If
            End With

            ' The transaction starts after the read, so only the delete, audit entry and inserts
            ' fall inside it.
            gf_BeginTrans()

            paramCOAMapCode = New SqlParameter("@COAMap_Code", SqlDbType.Int)
            paramCountryCode = New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            paramInactive = New SqlParameter("@Inactive", SqlDbType.Int)

            ' Deleting before reinserting makes the stored rows match exactly the rows ticked in
            ' the grid, including removing countries that were unticked.
            sSQL = "DELETE FROM Trx_COAMap_Details_Country_Location WHERE COAMap_Code='" & pf_EscapeSqlText(sCOAMapCode) & "'"
            gf_ExecuteDataset(sSQL)

            sCommandText = "Finproc_Trx_COAMap_Details_Country_LocationInsert"

            ' The same mapping-code parameter object is reused for every insert; only the country
            ' and Inactive values change per row.
            paramCOAMapCode.Value = sCOAMapCode

            'Check for transaction mode	
            If sOldCOAAccSource <> "" Then
                'If old code not same as new code mean code had been changed by user.
                If Not sOldCOAAccSource = sCOAAccSource Then
                    ' For example, an old source "A100" and a new "A200" give the detail text Code
                    ' has been change from "A100" to "A200".
                    sDetail = "Code has been change from """ & sOldCOAAccSource & """ to """ & sCOAAccSource & """"
                Else
                    'If old code same as new code then user just edit on the data but did not change code.
                    'Therefore do nothing here
                End If

                mode = "Update"
            Else
                'It's insert mode
                mode = "Insert"
            End If

            '(1) Audit Trial
            If Not gf_AuditTrialInsert(sFormName, _
                                       "P_COAMapping", _
                                       "COA Mapping", _
                                       "Fin_COA_Code", _
                                       sCOAAccSource, _
                                       "", _
                                       "", _
                                       "P_EntityMaintenance", _
                                       sEntity, _
                                       "", _
                                       "Country", _
                                       "", _
                                       "", _
                                       sDetail, _
                                       mode, _
                                       True) Then

                ' A failed audit write undoes the delete as well, so the old detail rows remain.
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function

            End If

            '(2) Insert new Detail Entry record into database
            For i = 0 To dgvCountry.Rows.Count - 1

                If dgvCountry.Rows(i).Cells("Select").Value = True Then
                    paramCountryCode.Value = dgvCountry.Rows(i).Cells("Fin_CountryCode").Value
                    ' CBool turns a hidden Inactive cell that was never set (Nothing) into False.
                    paramInactive.Value = CBool(dgvCountry.Rows(i).Cells("Inactive").Value)

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommandText, New SqlParameter() {paramCOAMapCode, paramCountryCode, paramInactive})
                End If

            Next

            gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any failure while deleting or inserting rolls back the whole save, and the function
            ' returns its default of False.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    Public Function gf_ValidateUserSecurities() As Boolean
        Try

            gf_ValidateUserSecurities = True

            ' The True set above is always overwritten; the result comes solely from the save
            ' permission for "COAMapping" and the user's group.
            gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("COAMapping", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example,
    ''' O'Neil becomes O''Neil, and Nothing becomes an empty string.
    ''' </summary>
    Private Shared Function pf_EscapeSqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then
            Return ""
        End If
        Return sValue.Replace("'", "''")
    End Function
#End Region

End Class
End Namespace
