' Drops database tables named in a DataSet and records a status flag in the Fin_NumFormat column
' of M_SystemSetting. Every SQL statement, including the drops, goes through
' clsConnection.gf_ExecuteDataset. gf_ChangeStatus reads the settings table first so that it can
' choose between updating and inserting.
Imports DrateTix

Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Returns True when no drop fails, including when the DataSet has no tables or no rows, in
    ''' which case nothing is sent.
    ''' </summary>
    Public Function gf_DropData(ByRef lDataSet As DataSet) As Boolean
        Try
            gf_DropData = True
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim vSql As String
                            For i As Integer = 0 To .Rows.Count - 1
                                ' One DROP is sent per row, using that row's Name column. A
                                ' failing drop makes the result False, and the tables named in
                                ' later rows are still dropped.
                                vSql = "DROP TABLE " & .Rows(i).Item("Name")
                                Try
                                    Call clsConnection.gf_ExecuteDataset(vSql)
                                Catch ex As Exception
                                    ' The error is not passed to gclsError, so a failing drop only
                                    ' shows up as a False result.
                                    gf_DropData = False
                                End Try
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An error outside the inner Try, such as a missing Name column, ends the loop early
            ' and skips the remaining rows.
            gf_DropData = False

        End Try
    End Function

    ''' <summary>
    ''' An iStatus of 0 writes an empty string. Any other value writes 'Restore'.
    ''' </summary>
    Public Function gf_ChangeStatus(ByRef iStatus As Integer) As Boolean
        Try
            Dim lDataset As New DataSet
            Dim vSql As String = "SELECT * FROM M_SystemSetting WITH (NOLOCK)"
            lDataset = clsConnection.gf_ExecuteDataset(vSql)
            With lDataset
                ' If the query returns no table, nothing is written, yet the method still returns
                ' True.
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        If iStatus = 0 Then
                            ' With no WHERE clause, this sets the flag on every existing row.
                            vSql = "UPDATE M_SystemSetting SET Fin_NumFormat = ''"
                        Else
                            vSql = "UPDATE M_SystemSetting SET Fin_NumFormat = 'Restore'"
                        End If
                        Call clsConnection.gf_ExecuteDataset(vSql)
                    Else
                        If iStatus = 0 Then
                            vSql = "INSERT INTO M_SystemSetting(Fin_NumFormat)VALUES('')"
                        Else
                            vSql = "INSERT INTO M_SystemSetting(Fin_NumFormat)VALUES('Restore')"
                        End If
                        Call clsConnection.gf_ExecuteDataset(vSql)
                    End If
                End If
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
