' Moves ticked industries from one industry group to another, then deletes the source group if it
' has none left. gf_IntializeForm points both lookups at the company's industry groups.
' gf_RetrieveRecord lists the source group's industries with an unbound "Select" checkbox column.
' gf_Validate checks the lookups and the ticks, and gf_SaveRecord performs the move. Retrieve,
' validate and save share the grid column names "Fin_IndustriesCode" and "Select", so these must
' stay in step.
Imports System.Windows.Forms
Imports DrateTix
Public Class clsIndustry_Transfer
    Inherits clsData
#Region "Inherited Functions&Procedures"

    ''' <summary>
    ''' The parameterless overrides demanded by clsData have empty bodies and return False or
    ''' Nothing; the form calls the overloads below.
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
    ''' Both lookups share one query and company filter, so either side offers the industry groups
    ''' of gCompanyCode; ReturnValue makes Description the text that gf_Validate compares.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromIndustry As FMerge_LookUp, ByRef cboToIndustry As FMerge_LookUp) As Boolean

        Try

            With cboFromIndustry
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_IndustryGroupCode,IndustryGroupCode,Description FROM M_IndustryGroup_Main WITH (NOLOCK)"
                .WhereClause = "Where GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With
            With cboToIndustry
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_IndustryGroupCode,IndustryGroupCode,Description FROM M_IndustryGroup_Main WITH (NOLOCK)"
                .WhereClause = "Where GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

#End Region

#Region "SaveRecord"

    ''' <summary>
    ''' Each ticked industry is inserted under the cboToIndustry group, and then its detail row
    ''' under the cboFromIndustry group is deleted. These are separate calls, so an exception after
    ''' an insert leaves that industry in both groups.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvIndustry As FMerge_DataGridView, ByRef cboFromIndustry As FMerge_LookUp, ByRef cboToIndustry As FMerge_LookUp, ByRef ProgressBar As System.Windows.Forms.ProgressBar) As Boolean
        Dim dsSaveCountry As DataSet
        Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmResultRtn As New SqlClient.SqlParameter("@ResultRtn", SqlDbType.Int)
        Dim prmFromIndustryCode As New SqlClient.SqlParameter("@Fin_IndustryGroupCode", SqlDbType.Int)
        Dim prmToIndustryCode As New SqlClient.SqlParameter("@IndustriesCode", SqlDbType.Int)
        Dim strProcName As String
        Dim strQuerry As String
        Dim introwcount As Integer

        Try

            gf_SaveRecord = True
            strProcName = "Finproc_M_IndustryGroup_DetailsInsert"
            ' The destination code is bound once before the loop; only the industry parameter
            ' changes per row.
            prmFromIndustryCode.Value = cboToIndustry.Text("Fin_IndustryGroupCode")
            With dgvIndustry
                ' Maximum is one below the row count while every row increments, so with 4 rows
                ' Maximum is 3, the bar is full after the third row and the fourth Increment is
                ' clamped.
                ProgressBar.Maximum = .Rows.Count - 1
                For introwcount = 0 To .Rows.Count - 1
                    ' An untouched checkbox cell holds Nothing, which does not compare as True, so
                    ' unticked rows are skipped.
                    If .Rows(introwcount).Cells("Select").Value = True Then
                        prmToIndustryCode.Value = .Rows(introwcount).Cells("Fin_IndustriesCode").Value
                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcName, prmFromIndustryCode, prmToIndustryCode)
                        strQuerry = "DELETE FROM M_IndustryGroup_Details " _
                               & "WHERE  Fin_IndustryGroupCode=@p0" _
                               & " AND Fin_IndustriesCode=@p1"
                        ' Values bind by position: @p0 is the source group code and @p1 the row's
                        ' industry code; the empty result is discarded.
                        lf_ExecuteDataset(strQuerry, cboFromIndustry.Text("Fin_IndustryGroupCode"), .Rows(introwcount).Cells("Fin_IndustriesCode").Value)
                    End If
                    ProgressBar.Increment(1)
                Next
                strQuerry = "SELECT COUNT(*) " _
                          & "FROM M_IndustryGroup_Details WITH (NOLOCK) " _
                          & "WHERE Fin_IndustryGroupCode=@p0"
                dsSaveCountry = lf_ExecuteDataset(strQuerry, cboFromIndustry.Text("Fin_IndustryGroupCode"))
                ' COUNT(*) always yields one row. Only when the source group has no industries
                ' left is it deleted, and prmFromIndustryCode is rebound to the source code for
                ' that call.
                If dsSaveCountry.Tables(0).Rows(0).Item(0) = 0 Then
                    strProcName = "Finproc_M_IndustryGroupDelete"
                    prmGroupCode.Value = gCompanyCode
                    prmFromIndustryCode.Value = cboFromIndustry.Text("Fin_IndustryGroupCode")
                    prmResultRtn.Direction = ParameterDirection.Output
                    gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strProcName, prmGroupCode, prmFromIndustryCode, prmResultRtn)
                    ' A zero in the output @ResultRtn is shown as an information message, yet the
                    ' method still returns True.
                    If prmResultRtn.Value = 0 Then
                        gclsError.gf_ErrorHandler(cboFromIndustry.Text & " " & resourcesError.GetString("InvalidIndustrySubGrpDelete"), MessageBoxButtons.OK, MessageBoxIcon.Information, True)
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

    Public Overloads Function gf_RetrieveRecord(ByRef dgvIndustry As FMerge_DataGridView, ByRef cboFromIndustry As FMerge_LookUp) As Boolean
        Dim dsSearch As DataSet
        Dim strQuerry As String
        Dim chkColumn As DataGridViewCheckBoxColumn
        Try

            strQuerry = "SELECT M_IndustryGroup_Details.Fin_IndustriesCode,M_Industries.Description FROM M_IndustryGroup_Details WITH (NOLOCK)" _
                     & " INNER JOIN M_Industries WITH (NOLOCK) ON M_IndustryGroup_Details.Fin_IndustriesCode=M_Industries.Fin_IndustriesCode " _
                     & "WHERE M_IndustryGroup_Details.Fin_IndustryGroupCode = @p0"
            dsSearch = lf_ExecuteDataset(strQuerry, cboFromIndustry.Text("Fin_IndustryGroupCode"))

            With dgvIndustry
                ' Clearing drops the "Select" column left by an earlier call, which would
                ' otherwise be added again under the same name.
                .Columns.Clear()
                .DataSource = dsSearch.Tables(0)
                .Refresh()

                ' The column is hidden rather than removed because gf_SaveRecord reads each row's
                ' industry code from it by name.
                .Columns("Fin_IndustriesCode").Visible = False
                .Columns("Description").HeaderText = "Industries"
                With dgvIndustry
                    chkColumn = New DataGridViewCheckBoxColumn
                    chkColumn.HeaderText = "Select"
                    chkColumn.Name = "Select"
                    chkColumn.ThreeState = False
                    chkColumn.ReadOnly = False
                    .Columns.Add(chkColumn)
                End With
                ' With Description locked, the checkbox is the only column the user can edit.
                .ReadOnly = False
                .Columns("Description").ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

#End Region

#Region "Validation"

    ''' <summary>
    ''' The lookup checks form an If/ElseIf chain, so only the first lookup failure is flagged. The
    ''' tick count always runs, though, and can add a second mark on the grid. The same-group check
    ''' compares trimmed descriptions.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvIndustry As FMerge_DataGridView, ByRef cboFromIndustry As FMerge_LookUp, ByRef cboToIndustry As FMerge_LookUp) As Boolean
        Dim introw As Integer
        Dim intcount As Integer
        Try
            ' Removes marks left by a previous failed validation.
            ErrorProvider.Clear()

            gf_Validate = True

            If cboFromIndustry.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromIndustry, resourcesError.GetString("FromToIndustryBlank"))
                gf_Validate = False
            ElseIf cboToIndustry.Text.Trim = "" Then
                ErrorProvider.SetError(cboToIndustry, resourcesError.GetString("FromToIndustryBlank"))
                gf_Validate = False
            ElseIf cboFromIndustry.Text.Trim = cboToIndustry.Text.Trim Then
                ErrorProvider.SetError(cboToIndustry, resourcesError.GetString("InvalidIndustryTransfer"))
                gf_Validate = False
            End If

            With dgvIndustry
                For introw = 0 To .RowCount - 1
                    If .Rows(introw).Cells("Select").Value = True Then
                        intcount = intcount + 1
                    End If
                Next

                If intcount <= 0 Then
                    ErrorProvider.SetError(dgvIndustry, resourcesError.GetString("NoIndustrySelect"))
                    gf_Validate = False
                End If

            End With

            Exit Function
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
#End Region

End Class
