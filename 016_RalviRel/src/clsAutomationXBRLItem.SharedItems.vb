' Copies the ElementID of every shared-item row for the current GroupId and the XBRL set chosen in
' the lookup into a new one-column table returned by reference, and returns True when the load
' completes.
Imports FMergeBusiness
Imports DrateTix

Partial Public Class clsAutomationXBRLItem
    Inherits clsData

#Region "Private Methods"

    Private Function gf_IntializXBRLItemShared(ByRef dtblXBRLItemShared As DataTable, ByRef cboXBRLSet As FMerge_LookUp) As Boolean

        Dim strSQL As String
        Dim dsResults As DataSet
        Dim dtblResults As DataTable
        Dim i As Integer
        Dim drowRead As DataRow
        Dim drowNew As DataRow

        Try

            ' A new table replaces whatever the caller passed in, so rows from an earlier load are
            ' never kept.
            dtblXBRLItemShared = New DataTable
            With dtblXBRLItemShared
                .Columns.Add("ElementID", GetType(String))
            End With

            ' Single quotes in both filter values are doubled, so a set code of AB'C reaches SQL
            ' as 'AB''C'.
            strSQL = "SELECT ElementID FROM M_XBRL_ShareItem WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' " & _
                            "AND Fin_XBRL_Set_Code = '" & Replace(cboXBRLSet.Text("Fin_XBRL_Set_Code"), "'", "''") & "'"

            dsResults = clsConnection.gf_ExecuteDataset(strSQL)

            With dsResults
                ' If no table or no rows come back, the table stays empty but the function still
                ' returns True.
                If .Tables.Count > 0 Then
                    dtblResults = .Tables(0)
                    If dtblResults.Rows.Count > 0 Then
                        For i = 0 To dtblResults.Rows.Count - 1
                            drowRead = dtblResults.Rows(i)
                            drowNew = dtblXBRLItemShared.NewRow
                            drowNew("ElementID") = drowRead("ElementID")
                            dtblXBRLItemShared.Rows.Add(drowNew)
                        Next
                    End If
                End If
            End With

            gf_IntializXBRLItemShared = True

        Catch ex As Exception
            ' On any exception the function falls through to its default False, and the table may
            ' be partly filled.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
