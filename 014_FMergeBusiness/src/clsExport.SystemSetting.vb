' Handles the database side of a backup export. ExecuteDataset fills a named table in a DataSet
' the caller passes in, using a parameterized query on its own connection.
' gs_UpdateM_SystemSetting records in M_SystemSetting which company group is backing up, or resets
' it to '0'. gf_ValidateBatchProcessUserSecurities checks whether the current user group may run
' the "BackUp" form.
Imports System.Data.SqlClient

Partial Public Class clsExport
    Inherits clsData

    ''' <summary>
    ''' ds must already exist, because Fill adds the sTblName table to it. There is no Catch, so the
    ''' caller receives any error after the connection is closed.
    ''' </summary>
    Public Sub ExecuteDataset(ByVal strSql As String, ByVal sTblName As String, ByRef ds As DataSet, ByVal ParamArray prmValues() As SqlParameter)
        Dim cmd As New SqlCommand
        Dim cn As New SqlConnection(clsConnection.strConnection)
        Dim da As New SqlDataAdapter

        Try
            cn.Open()
            cmd.Connection = cn

            cmd.CommandText = strSql
            cmd.CommandType = CommandType.Text
            cmd.Parameters.AddRange(prmValues)


            da = New SqlDataAdapter(cmd)
            ' AddWithKey loads primary keys, so filling the same table again updates rows with
            ' matching keys instead of appending them.
            da.MissingSchemaAction = MissingSchemaAction.AddWithKey

            da.Fill(ds, sTblName)
        Finally
            If da IsNot Nothing Then da.Dispose()
            cn.Close()
        End Try
    End Sub

    Public Sub gs_UpdateM_SystemSetting(ByRef blnBackUpStart As Boolean)

        Try
            Dim sSql As String = ""

            ' A true flag stores the company code with its quotes doubled, so AB'1 is written as
            ' 'AB''1'. False writes '0'.
            If blnBackUpStart Then
                sSql = "UPDATE M_SystemSetting SET Fin_BackUp_GroupCode = '" & Replace(CStr(gCompanyCode), "'", "''") & "'"
            Else
                sSql = "UPDATE M_SystemSetting SET Fin_BackUp_GroupCode = '0'"
            End If

            clsConnection.gf_ExecuteDataset(sSql)

        Catch ex As Exception
            ' Errors are reported without being rethrown, so the caller gets no sign of failure.
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Sub


    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try


            gf_ValidateBatchProcessUserSecurities = True

            ' Any exception below overrides this result with False.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("BackUp", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function


End Class
