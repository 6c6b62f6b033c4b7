' Lets a user pick the countries that an account mapping covers for an asset entity, then checks
' and saves that choice. The grid overload of gf_RetrieveRecord loads the entity's asset
' countries, adds "Select" and "Inactive" checkbox columns, and then calls
' pf_RetrieveDefaultLocationAssetsSegment to tick the countries already saved. gf_Validate and
' gf_SaveRecord read those same "Select", "Inactive" and "Fin_CountryCode" cells, so the grid has
' to be built by that retrieve first. Queries are built as text, with each value passed through
' pf_SqlText, and all database work goes through clsConnection.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix

Public Class clsTrxCOAMapDetailsCountryAssets
    Inherits clsData

    ''' <summary>
    ''' The base-class overrides have empty bodies, so each returns its type's default (False or
    ''' Nothing); the overloads below do the actual work.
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
    ''' Doubles each single quote so a value stays inside one quoted SQL literal, for example a'b
    ''' becomes a''b.
    ''' </summary>
    Private Shared Function pf_SqlText(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' The result starts as True and each failed check sets it to False, but the checks do not stop
    ''' early, so an empty code still runs the country query. Only the country check sets a message
    ''' on ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, _
                                ByRef sDesc As String, ByRef sEntityCode As String, _
                                ByRef dgvCountry As FMerge_DataGridView, _
                                ByRef ErrorProvider As ErrorProvider) As Boolean
        Try
            gf_Validate = True

            Dim iResult As Integer
            Dim i As Integer

            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If

            Dim ds As DataSet
            Dim sQuery As String

            ' The entity's CustomerAssets value decides whether at least one country must be
            ' ticked.
            sQuery = "SELECT CustomerAssets FROM M_Entity_Main WITH (NOLOCK) WHERE Fin_Entity_Main_Code='" & pf_SqlText(sEntityCode) & "'"
            ds = clsConnection.gf_ExecuteDataSet(sQuery)

            If ds.Tables(0).Rows.Count > 0 Then
                ' A nonzero value such as 1 counts the ticked rows, and with none ticked the grid
                ' gets the error. A zero value, or no matching entity row, skips the country check
                ' entirely.
                If Not ds.Tables(0).Rows(0).Item("CustomerAssets") = 0 Then
                    For i = 0 To dgvCountry.RowCount - 1
                        If dgvCountry.Rows(i).Cells("Select").Value = True Then
                            iResult = iResult + 1
                        End If
                    Next
                    If iResult <= 0 Then
                        ErrorProvider.SetError(dgvCountry, clsError.resourcesError.GetString("InvalidSegmentDefault"))
                        gf_Validate = False
                    End If

                End If
            End If

            Exit Function
        Catch ex As Exception
            ' Any exception makes the validation fail, and the handler is called with False.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns the Fin_COA_Code, COA_Code and Description of level-four accounts.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sCOAMapCode As String, ByRef sRetType As String) As DataSet
        Try
            Dim sQuery As String

            ' "Import" treats the code as an account's Fin_COA_Code and reads it directly. Any
            ' other value treats it as a mapping code and reaches the account through Trx_COAMap.
            If sRetType = "Import" Then
                sQuery = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code," & _
                   " M_COA_LevelFour.Description " & _
                   "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                   "WHERE M_COA_LevelFour.Fin_COA_Code = '" & pf_SqlText(sCOAMapCode) & "' "
            Else
                sQuery = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code," & _
                   " M_COA_LevelFour.Description " & _
                   "FROM Trx_COAMap WITH (NOLOCK) INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON" & _
                   " Trx_COAMap.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                   "WHERE Trx_COAMap.COAMap_Code = '" & pf_SqlText(sCOAMapCode) & "' "
            End If

            Return clsConnection.gf_ExecuteDataSet(sQuery)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' On error the handler runs and Nothing is returned, so callers must check for it
            ' before use.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the country grid from scratch for the given entity and then ticks the countries
    ''' saved under the mapping code.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sCOAMapCode As String, ByRef dgvCountry As FMerge_DataGridView, ByVal sFinCOACode _
                                            As String, ByRef subEntityCode As String) As Boolean
        Try

            ''*********************************** INT IT COUNTRY GRID *****************************
            dgvCountry.Columns.Clear()

            Dim dsInitialize As DataSet

            dsInitialize = clsConnection.gf_ExecuteDataSet("SELECT M_Entity_Details_Country_Assets.Fin_CountryCode, M_Country.Description FROM M_Entity_Details_Country_Assets WITH (NOLOCK) Inner Join M_Country WITH (NOLOCK) On M_Entity_Details_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode Where  Fin_Entity_Main_Code='" & pf_SqlText(subEntityCode) & "'")

            ' Binding creates the Fin_CountryCode and Description columns by field name, and the
            ' lines below refer to those names.
            dgvCountry.DataSource = dsInitialize.Tables(0)

            dgvCountry.Refresh()

            With dgvCountry
                'Create 2 checkbox
                Dim chkBoxColumn2 As New DataGridViewCheckBoxColumn
                Dim chkBoxColumn1 As New DataGridViewCheckBoxColumn


                'Set the main properties for two checkbox.
                chkBoxColumn2.HeaderText = "Select"
                chkBoxColumn2.Name = "Select"
                chkBoxColumn2.ThreeState = False
                chkBoxColumn2.ReadOnly = False

                chkBoxColumn1.HeaderText = "Inactive"
                chkBoxColumn1.Name = "Inactive"
                chkBoxColumn1.ThreeState = False
                chkBoxColumn1.ReadOnly = False
                ' Inactive is hidden but kept, because gf_SaveRecord reads it for every ticked
                ' row.
                chkBoxColumn1.Visible = False

                'Add these checkbox in Grid View control.
                .Columns.Add(chkBoxColumn2)
                .Columns.Add(chkBoxColumn1)

                dgvCountry.ReadOnly = False

                dgvCountry.Columns("Fin_CountryCode").Visible = False

                dgvCountry.Columns("Description").ReadOnly = True

                dgvCountry.Columns("Description").HeaderText = "Country"

            End With

            ' Must run after the checkbox columns are added, because it writes to the "Select" and
            ' "Inactive" cells.
            pf_RetrieveDefaultLocationAssetsSegment(sCOAMapCode, subEntityCode, dgvCountry)

            Return True
        Catch ex As Exception
            ' After the handler runs, execution falls through and the function returns its default
            ' of False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Ticks the grid rows whose country is already saved for this company (gCompanyCode), entity
    ''' and mapping code.
    ''' </summary>
    Private Sub pf_RetrieveDefaultLocationAssetsSegment(ByRef sCOAMapCode As String, ByRef FinEntityCode As String, ByRef dgDetailEntry As FMerge_DataGridView)
        Try
            Dim sQuery As String
            Dim ds As DataSet
            Dim i As Integer
            Dim j As Integer

            ' The saved rows are matched by mapping code only, so they still show when another
            ' account is chosen.

            sQuery = "SELECT Trx_COAMap_Details_Country_Assets.* " & _
            "FROM Trx_COAMap WITH (NOLOCK) INNER JOIN Trx_COAMap_Details_Country_Assets WITH (NOLOCK) ON " & _
            "     Trx_COAMap.COAMap_Code = Trx_COAMap_Details_Country_Assets.COAMap_Code WHERE GroupCode = '" & pf_SqlText(gCompanyCode) & "' AND EntityCode ='" & pf_SqlText(FinEntityCode) & "' AND " & _
            "      Trx_COAMap.COAMap_Code = '" & pf_SqlText(sCOAMapCode) & "'"

            ds = clsConnection.gf_ExecuteDataSet(sQuery)

            If ds.Tables(0).Rows.Count > 0 Then
                ' Compares every grid row against every saved row, so 3 grid rows and 2 saved rows
                ' make 6 comparisons. A row that matches more than once is just ticked again.
                For i = 0 To dgDetailEntry.RowCount - 1
                    For j = 0 To ds.Tables(0).Rows.Count - 1
                        If ds.Tables(0).Rows(j).Item("Fin_CountryCode") = _
                                 dgDetailEntry.Rows(i).Cells("Fin_CountryCode").Value Then
                            dgDetailEntry.Rows(i).Cells("Select").Value = True
                            ' A matched row is always shown as active, whatever value was stored.
                            dgDetailEntry.Rows(i).Cells("Inactive").Value = False
                            dgDetailEntry.Refresh()
                        End If
                    Next
                Next
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the mapping's saved country set with the ticked rows and writes one audit entry,
    ''' all inside one transaction.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sCOAMapCode As String, _
                                ByRef dgvCountry As FMerge_DataGridView, _
                                ByRef sEntity As String, ByRef sCOAAccSource As String, ByRef sFormName As String) As Boolean

        Try
            Dim paramCOAMap_Code As SqlParameter
            Dim paramFin_CountryCode As SqlParameter
            Dim paramInactive As SqlParameter

            Dim sDefAccSource As String = ""
            Dim sStoreProcedure As String
            Dim iCtr As Integer
            Dim sCriteria As String = ""
            Dim sEvent As String = ""

            Dim ds As New DataSet
            Dim sQuery As String

            ' Reads the previous AccSource before the transaction starts; it is used only to word
            ' the audit entry.
            sQuery = "SELECT AccSource FROM Trx_COAMap_Details_Country_Assets A WITH (NOLOCK) INNER JOIN Trx_COAMap B WITH (NOLOCK) ON" & _
                      "      A.COAMap_Code = B.COAMap_Code WHERE A.COAMap_Code = '" & pf_SqlText(sCOAMapCode) & "'"

            ds = clsConnection.gf_ExecuteDataSet(sQuery)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used, and with no saved rows sDefAccSource
                            ' stays "".
                            sDefAccSource = .Rows(0).Item("AccSource")
                        End If
                    End With
                End If
            End With

            clsConnection.gf_BeginTrans()

            paramCOAMap_Code = New SqlClient.SqlParameter("@COAMap_Code", SqlDbType.Int)
            paramFin_CountryCode = New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            paramInactive = New SqlClient.SqlParameter("@Inactive", SqlDbType.Int)
            ' Deletes every saved row for the mapping, so any country left unticked is dropped
            ' when the selected ones are reinserted.
            sQuery = "DELETE FROM Trx_COAMap_Details_Country_Assets WHERE COAMap_Code='" & pf_SqlText(sCOAMapCode) & "'"
            clsConnection.gf_ExecuteDataSet(sQuery)

            sStoreProcedure = "Finproc_Trx_COAMap_Details_Country_AssetsInsert"
            paramCOAMap_Code.Value = sCOAMapCode

            ' With saved rows present the event is "Update", and the criteria text is set only if
            ' the source changed. For example, A1 changing to B2 gives: Code has been change from
            ' "A1" to "B2". With no saved rows the event is "Insert" and the criteria stay empty.
            If sDefAccSource <> "" Then
                If sDefAccSource <> sCOAAccSource Then
                    sCriteria = "Code has been change from """ & sDefAccSource & """ to """ & _
                    sCOAAccSource & """"
                End If

                sEvent = "Update"

            Else
                sEvent = "Insert"
            End If

            If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCOAAccSource, "", "", "", sEntity, _
                     "", "", "", "", sCriteria, sEvent, True) Then
                ' A failed audit insert rolls back the delete and reports failure before any row
                ' is inserted.
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' The same three parameter objects are reused for every call, and only the country and
            ' inactive values change for each ticked row.
            For iCtr = 0 To dgvCountry.Rows.Count - 1
                If dgvCountry.Rows(iCtr).Cells("Select").Value = True Then
                    paramFin_CountryCode.Value = dgvCountry.Rows(iCtr).Cells("Fin_CountryCode").Value
                    paramInactive.Value = CBool(dgvCountry.Rows(iCtr).Cells("Inactive").Value)
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProcedure, paramCOAMap_Code, paramFin_CountryCode, paramInactive)
                End If
            Next

            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception rolls back the delete and the inserts, and the function then returns
            ' its default of False.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_ValidateUserSecurities() As Boolean
        Try
            gf_ValidateUserSecurities = True
            ' The earlier True is always overwritten here by the group's save permission for the
            ' "COAMapping" form.
            gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("COAMapping", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function
End Class
