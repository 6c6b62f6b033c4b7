Imports System.Data.SqlClient

''' <summary>
''' Lookups and bulk loads shared by the processing and report classes.
''' </summary>
Public Class clsCommon

    ''' <summary>
    ''' The short description of an entity of the current group, or "" when it has none.
    ''' </summary>
    Public Function gf_RetrieveEntityShortDesc(ByVal sEntityCode As String) As String
        Try
            Dim paraGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar)
            Dim paraEntityCode As New SqlParameter("@EntityCode", SqlDbType.NVarChar)
            paraGroupCode.Value = CStr(clsData.GroupId)
            paraEntityCode.Value = sEntityCode
            Dim ds As DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                    "SELECT Short_Description FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = @GroupCode AND Fin_Entity_Main_Code = @EntityCode", _
                                    paraGroupCode, paraEntityCode)
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return clsExtended.IsDBStrNull(ds.Tables(0).Rows(0)("Short_Description"))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Copies every row of dtbl into the database table sTableName; False if the copy fails.
    ''' </summary>
    Public Function gf_BulkCopy(ByRef sTableName As String, ByRef dtbl As DataTable) As Boolean
        Try
            Using cn As New SqlConnection(clsConnection.strConnection)
                cn.Open()
                Using bulkCopy As New SqlBulkCopy(cn)
                    bulkCopy.DestinationTableName = sTableName
                    bulkCopy.WriteToServer(dtbl)
                End Using
            End Using
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
