' Loads, checks and saves two lookup selections, MI and Forex, for the current group's
' other-profile record. The initialize overload binds both lookups to the group's sub-category
' rows, fills the group name and current year, then preselects any codes stored through
' Finproc_M_OtherProfileSelect. The save overload picks the update or insert procedure by whether
' M_OtherProfile already holds a row for the group, and writes an audit entry before running it.
' Exceptions go to the shared clsError handler.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports DrateTix
Public Class clsOtherProfile
    Inherits clsData

    ''' <summary>
    ''' Error handler created in the constructor and shared by every Try block in the class.
    ''' </summary>
    Dim gclsError As clsError

    Public Sub New()
        gclsError = New clsError
    End Sub

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so they return False or Nothing; the
    ''' overloads below do the work.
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
    ''' Only cboForex is checked; the other arguments are accepted but unused. Clearing first
    ''' removes markers left by an earlier check, and an exception also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCurrentYear As FMerge_TextBox, ByRef txtGroupName As FMerge_TextBox, ByRef cboMI As FMerge_LookUp, ByRef cboForex As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()

            gf_Validate = True
            If cboForex.Text.Trim = "" Then
                ErrorProvider.SetError(cboForex, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Try
            End If
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Both lookups get the same query, group filter and Description return column, so they offer
    ''' identical choices.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtCurrentYear As FMerge_TextBox, ByRef txtGroupName As FMerge_TextBox, ByRef cboMI As FMerge_LookUp, ByRef cboForex As FMerge_LookUp) As Boolean
        Try
            With cboMI
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode, Description FROM Trx_OtherSubCategory WITH (NOLOCK)  "
                .WhereClause = "WHERE GroupCode = '" & intGroupId & "'"
                .ReturnValue = "Description"
            End With
            With cboForex
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode, Description FROM Trx_OtherSubCategory WITH (NOLOCK)  "
                .WhereClause = "WHERE GroupCode = '" & intGroupId & "'"
                .ReturnValue = "Description"
            End With
            Dim sSQL As String
            Dim dsGroup As DataSet
            sSQL = "SELECT CurrentYear,GroupName FROM M_GroupProfile WITH (NOLOCK)" & _
                       "WHERE GroupCode = '" & intGroupId & "'"
            ' Rows(0) is read without a count check, so a group with no M_GroupProfile row throws
            ' and lands in the Catch.
            dsGroup = clsConnection.gf_ExecuteDataset(sSQL)
            txtGroupName.Text = dsGroup.Tables(0).Rows(0).Item("GroupName")
            txtCurrentYear.Text = dsGroup.Tables(0).Rows(0).Item("CurrentYear")
            Dim dsOthernew As DataSet
            Dim parGroupCode As SqlParameter
            Dim sStoredProName As String
            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sStoredProName = "Finproc_M_OtherProfileSelect"
            parGroupCode.Value = intGroupId
            dsOthernew = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProName, parGroupCode)
            With dsOthernew
                ' With no stored profile, as for a group never saved, both lookups are left as
                ' they are.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' The stored code is passed to ReturnID with the
                                ' Fin_OtherSubCategoryCode column, the same column the save reads
                                ' back.
                                cboMI.Text = cboMI.ReturnID(clsExtended.IsDBNumberNull(.Item("OCI_MI")), "Fin_OtherSubCategoryCode")
                                cboForex.Text = cboForex.ReturnID(clsExtended.IsDBNumberNull(.Item("OCI_Forex")), "Fin_OtherSubCategoryCode")
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_SaveRecord(ByRef txtCurrentYear As FMerge_TextBox, ByRef txtGroupName As FMerge_TextBox, ByRef cboMI As FMerge_LookUp, ByRef cboForex As FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            Dim sStoredProName As String
            Dim parGroupCode As SqlParameter
            Dim parMI As SqlParameter
            Dim parForex As SqlParameter



            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parMI = New SqlParameter("@MI", SqlDbType.Int)
            parForex = New SqlParameter("@Forex", SqlDbType.Int)

            Dim sSQL As String
            Dim dsProfile As DataSet

            ' Existence check only: one or more rows selects the update procedure, zero rows the
            ' insert.
            sSQL = "SELECT * FROM M_OtherProfile WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "'"
            dsProfile = clsConnection.gf_ExecuteDataset(sSQL)

            If dsProfile.Tables(0).Rows.Count > 0 Then
                sStoredProName = "Finproc_M_OtherProfileUpdate"
            Else
                sStoredProName = "Finproc_M_OtherProfileInsert"
            End If
            parGroupCode.Value = intGroupId
            ' Each value is read from the Fin_OtherSubCategoryCode column of the selected lookup
            ' item, matching how the initialize step loads it.
            parMI.Value = cboMI.Text("Fin_OtherSubCategoryCode")
            parForex.Value = cboForex.Text("Fin_OtherSubCategoryCode")

            ' The audit entry is written first and always labelled "Update", even for an insert;
            ' if it returns False the procedure is skipped and the save returns False.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", "", "", "", "Update", False, "") = False Then
                gf_SaveRecord = False : Exit Try
            End If
            ' The chosen procedure receives the group code, MI and Forex as three integer
            ' parameters.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProName, parGroupCode, parMI, parForex)
        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
