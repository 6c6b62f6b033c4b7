' Moves ticked countries from one region to another, then deletes the source region once no
' country remains in it. gf_IntializeForm limits both lookups to regions of the current company
' and the given sRegType. gf_RetrieveRecord lists the source region's countries with an unbound
' "Select" checkbox column. gf_Validate checks the lookups and ticks, and gf_SaveRecord performs
' the move; "Fin_CountryCode" and "Select" are the grid column names these methods share.
Imports System.Windows.Forms
Imports DrateTix
Public Class clsRegion_Transfer
    Inherits clsData
#Region "Inherited Functions&Procedures"

    ''' <summary>
    ''' Empty bodies required by clsData; they return False or Nothing, and the form uses the
    ''' overloads below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean


    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean


    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Intialize"

    ''' <summary>
    ''' sRegType is appended to both filters, so the two lookups only offer regions of the same Type
    ''' and a transfer stays within that Type.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromRegion As FMerge_LookUp, ByRef cboToRegion As FMerge_LookUp, ByRef sRegType As String) As Boolean

        Try

            With cboFromRegion
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_RegionCode,RegionCode,Description FROM M_Region WITH (NOLOCK)"
                .WhereClause = "Where GroupCode='" & gCompanyCode & "' And Type='" & sRegType & "'"
                .ReturnValue = "Description"
            End With
            With cboToRegion
                .ConnectionString = strConnection
                .SetQuerry = "Select Fin_RegionCode,RegionCode,Description From M_Region WITH (NOLOCK)"
                .WhereClause = "Where GroupCode='" & gCompanyCode & "' And Type='" & sRegType & "'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

#End Region

#Region "SaveRecord"

    ''' <summary>
    ''' For each ticked row, the country is inserted under the cboToRegion region and then removed
    ''' from the cboFromRegion region in a separate call, so a failure between them leaves the
    ''' country in both. After the loop, an emptied source region is deleted through
    ''' Finproc_M_RegionDelete.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvCountry As FMerge_DataGridView, ByRef cboFromRegion As FMerge_LookUp, ByRef cboToRegion As FMerge_LookUp, ByRef ProgressBar As System.Windows.Forms.ProgressBar) As Boolean
        Dim dsSaveCountry As DataSet
        Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmResultRtn As New SqlClient.SqlParameter("@ResultRtn", SqlDbType.Int)
        Dim prmFromRegionCode As New SqlClient.SqlParameter("@Fin_RegionCode", SqlDbType.Int)
        Dim prmToCountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        Dim strProcName As String
        Dim strQuerry As String
        Dim introwcount As Integer

        Try

            gf_SaveRecord = True
            strProcName = "Finproc_M_Region_DetailsInsert"
            ' Bound once to the destination region; the loop only changes @Fin_CountryCode.
            prmFromRegionCode.Value = cboToRegion.Text("Fin_RegionCode")
            With dgvCountry
                ' The loop increments once per row but Maximum is the count minus one: with 3 rows
                ' the bar is full after the second row and the last step is clamped.
                ProgressBar.Maximum = .Rows.Count - 1
                For introwcount = 0 To .Rows.Count - 1
                    ' Unticked checkbox cells hold Nothing or False, neither of which equals True.
                    If .Rows(introwcount).Cells("Select").Value = True Then
                        prmToCountryCode.Value = .Rows(introwcount).Cells("Fin_CountryCode").Value
                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcName, prmFromRegionCode, prmToCountryCode)
                        strQuerry = "DELETE FROM M_Region_Details " _
                               & "WHERE  Fin_RegionCode=@p0" _
                               & " AND Fin_CountryCode=@p1"
                        ' @p0 receives the source region code and @p1 the row's country code,
                        ' matching lf_ExecuteDataset's positional naming.
                        lf_ExecuteDataset(strQuerry, cboFromRegion.Text("Fin_RegionCode"), .Rows(introwcount).Cells("Fin_CountryCode").Value)
                    End If
                    ProgressBar.Increment(1)
                Next
                strQuerry = "SELECT COUNT(*) " _
                          & "FROM M_Region_Details WITH (NOLOCK) " _
                          & "WHERE  Fin_RegionCode=@p0"
                dsSaveCountry = lf_ExecuteDataset(strQuerry, cboFromRegion.Text("Fin_RegionCode"))
                ' COUNT(*) returns a single row even for an empty region; zero means no country
                ' remains, so the region itself is removed.
                If dsSaveCountry.Tables(0).Rows(0).Item(0) = 0 Then
                    strProcName = "Finproc_M_RegionDelete"
                    prmGroupCode.Value = gCompanyCode
                    ' Rebinding to the source code is needed because this parameter still holds
                    ' the destination code from the loop.
                    prmFromRegionCode.Value = cboFromRegion.Text("Fin_RegionCode")
                    prmResultRtn.Direction = ParameterDirection.Output
                    gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcName, prmGroupCode, prmFromRegionCode, prmResultRtn)
                    ' @ResultRtn is an output parameter; a zero is reported as an information
                    ' message and the method still returns True.
                    If prmResultRtn.Value = 0 Then
                        gclsError.gf_ErrorHandler(cboFromRegion.Text & " " & resourcesError.GetString("InvalidRegionSubGrpDelete"), MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                    End If
                End If
            End With

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)

        Finally

        End Try
    End Function

    Private Function lf_ExecuteDataset(ByVal strQuerry As String, ByVal ParamArray prmValues() As Object) As DataSet
        Dim dsResult As New DataSet
        Using cnnQuerry As New SqlClient.SqlConnection(strConnection)
            Using cmdQuerry As New SqlClient.SqlCommand(strQuerry, cnnQuerry)
                For intIndex As Integer = 0 To prmValues.Length - 1
                    cmdQuerry.Parameters.AddWithValue("@p" & intIndex, If(prmValues(intIndex), DBNull.Value))
                Next
                Using daQuerry As New SqlClient.SqlDataAdapter(cmdQuerry)
                    daQuerry.Fill(dsResult)
                End Using
            End Using
        End Using
        Return dsResult
    End Function
#End Region

#Region "RetrieveRecord"

    Public Overloads Function gf_RetrieveRecord(ByRef dgvCountry As FMerge_DataGridView, ByRef cboFromRegion As FMerge_LookUp) As Boolean
        Dim dsSearch As DataSet
        Dim strQuerry As String
        Dim chkColumn As DataGridViewCheckBoxColumn
        Try

            strQuerry = "SELECT M_Region_Details.Fin_CountryCode,M_Country.CountryCode,M_Country.Description FROM M_Region_Details WITH (NOLOCK)" _
                     & " INNER JOIN M_Country WITH (NOLOCK) ON M_Region_Details.Fin_CountryCode=M_Country.Fin_CountryCode " _
                     & "WHERE M_Region_Details.Fin_RegionCode = @p0"
            dsSearch = lf_ExecuteDataset(strQuerry, cboFromRegion.Text("Fin_RegionCode"))

            With dgvCountry
                ' Dropping all columns first keeps the "Select" column from being added twice on a
                ' repeated retrieve.
                .Columns.Clear()
                .DataSource = dsSearch.Tables(0)
                .Refresh()

                ' The hidden code column is what gf_SaveRecord reads for each row.
                .Columns("Fin_CountryCode").Visible = False
                .Columns("CountryCode").HeaderText = "Code"
                .Columns("Description").HeaderText = "Country"

                With dgvCountry
                    chkColumn = New DataGridViewCheckBoxColumn
                    chkColumn.HeaderText = "Select"
                    chkColumn.Name = "Select"
                    chkColumn.ThreeState = False
                    chkColumn.ReadOnly = False
                    .Columns.Add(chkColumn)
                End With

                ' Code and Description are locked, so only the checkbox can be edited.
                .ReadOnly = False
                .Columns("Description").ReadOnly = True
                .Columns("CountryCode").ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

#End Region

#Region "Validation"

    ''' <summary>
    ''' Returns False and marks the control when a lookup is blank, when both show the same trimmed
    ''' text, or when no row is ticked. Only the first lookup failure is marked, but the tick check
    ''' always runs and can mark the grid too.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvCountry As FMerge_DataGridView, ByRef cboFromRegion As FMerge_LookUp, ByRef cboToRegion As FMerge_LookUp) As Boolean
        Dim introw As Integer
        Dim intcount As Integer
        Try
            ' Clears marks left from the previous attempt.
            ErrorProvider.Clear()

            gf_Validate = True

            If cboFromRegion.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromRegion, resourcesError.GetString("FromToRegionBlank"))
                gf_Validate = False
            ElseIf cboToRegion.Text.Trim = "" Then
                ErrorProvider.SetError(cboToRegion, resourcesError.GetString("FromToRegionBlank"))
                gf_Validate = False
            ElseIf cboFromRegion.Text.Trim = cboToRegion.Text.Trim Then
                ErrorProvider.SetError(cboToRegion, resourcesError.GetString("InvalidRegionTransfer"))
                gf_Validate = False
            End If

            With dgvCountry
                For introw = 0 To .RowCount - 1
                    If .Rows(introw).Cells("Select").Value = True Then
                        intcount = intcount + 1
                    End If
                Next

                If intcount <= 0 Then
                    ErrorProvider.SetError(dgvCountry, resourcesError.GetString("NoRegionSelect"))
                    gf_Validate = False
                End If

            End With

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
#End Region

End Class
