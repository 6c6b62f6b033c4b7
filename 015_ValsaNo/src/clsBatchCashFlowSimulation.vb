Imports System.Data.SqlClient
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness

''' <summary>
''' Batch logic of the cash flow simulation that the foreign subsidiary simulation and the forex
''' movement batch share: whether an entity or group has a cash flow template, whether a simulation
''' returned any data, and a group's short name for file and sheet names.
''' </summary>
Public Class clsBatchCashFlowSimulation
    Inherits clsData

#Region " IClass override method"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "My Function"

    ''' <summary>
    ''' Searches Trx_CashFlow_TemplateMain from the most specific match to the least: a group as a
    ''' sub-group; an entity as an entity, then as a sub-group; last the group-level template of
    ''' the lowest entity main code of the group. Any failure counts as "no template".
    ''' </summary>
    Public Function gf_IsGotCashFlowTemplate(ByRef sEntityCode As String, ByRef blnIsGroup As Boolean) As Boolean
        Dim sGroupCode As String = "0"
        Dim lDataSet As DataSet

        Try
            lDataSet = gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                        "SELECT MIN(A.Fin_Entity_Main_Code) FROM M_Entity_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "WHERE Group_Code = @GroupCode", _
                        New SqlParameter("@GroupCode", GroupId))
            If lDataSet.Tables.Count > 0 AndAlso lDataSet.Tables(0).Rows.Count > 0 Then
                sGroupCode = IsDBStrNull(lDataSet.Tables(0).Rows(0)(0))
            End If

            If blnIsGroup Then
                If pf_GotTemplate(sEntityCode, "0") Then Return True
            Else
                If pf_GotTemplate("0", sEntityCode) Then Return True
                If pf_GotTemplate(sEntityCode, "0") Then Return True
            End If

            Return pf_GotTemplate(sGroupCode, "0")

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A missing sub-group or entity code compares as 0, so a template is for one or the other.
    ''' </summary>
    Private Function pf_GotTemplate(ByVal sSubGroupCode As String, ByVal sEntityCode As String) As Boolean
        Dim lDataSet As DataSet = gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                    "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) " & _
                    "WHERE GroupCode = @GroupCode AND ISNULL(SubGroup_Code,0) = @SubGroupCode AND ISNULL(Entity_Code,0) = @EntityCode", _
                    New SqlParameter("@GroupCode", GroupId), _
                    New SqlParameter("@SubGroupCode", IsDBNumberNull(sSubGroupCode)), _
                    New SqlParameter("@EntityCode", IsDBNumberNull(sEntityCode)))
        Return lDataSet.Tables.Count > 0 AndAlso lDataSet.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' Passes when at least one table of the simulation result has rows. When all are empty, or
    ''' there is no table at all, it clears blnContinue with the "no data" message and the row's
    ''' report is not made.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef lDataSet As DataSet, ByRef blnContinue As Boolean, ByRef sErrorMsg As String) As Boolean
        Try
            For Each dtTable As DataTable In lDataSet.Tables
                If dtTable.Rows.Count > 0 Then Return True
            Next

            blnContinue = False
            sErrorMsg = clsError.resourcesError.GetString("NoDataProcess")
            Return True

        Catch ex As Exception
            blnContinue = False
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The group's short name from M_Entity_Details, or "" when it has none or the query fails.
    ''' </summary>
    Public Function gf_RetrieveGroupShortName(ByRef sGroupCode As String) As String
        Try
            Dim lDataSet As DataSet = gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, _
                        "SELECT Short_Description FROM M_Entity_Details WITH (NOLOCK) WHERE Fin_Entity_Main_Code = @EntityCode", _
                        New SqlParameter("@EntityCode", IsDBNumberNull(sGroupCode)))
            If lDataSet.Tables.Count > 0 AndAlso lDataSet.Tables(0).Rows.Count > 0 Then
                Return IsDBStrNull(lDataSet.Tables(0).Rows(0).Item("Short_Description"))
            End If
        Catch ex As Exception
        End Try
        Return ""
    End Function

#End Region

End Class
