Imports DrateTix

''' <summary>
''' Screen logic for the schedules of noncontrolling interest and associates.
''' </summary>
Public Class clsTrxMIAsscociatesSchedule
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Lists the group entities of the company when chkIsGroup is ticked, else all its entities.
    ''' </summary>
    Public Function gf_InitializeCboEntity(ByRef chkIsGroup As CheckBox, ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            gf_InitializeCboEntity = True
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                If chkIsGroup.Checked Then
                    .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND IsGroup='True'"
                Else
                    .WhereClause = "WHERE Group_Code='" & gCompanyCode & "'"
                End If
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gf_InitializeCboEntity = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
