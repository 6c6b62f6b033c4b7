' Manages SQL Server full-text objects for the chart-of-accounts tables. gf_IntializeForm reports
' whether any full-text catalog or full-text internal table exists. gf_ValidateSystemNetwork
' refuses to continue while any other login key in M_SystemNetwork holds a group code.
' gf_SaveRecord drops two full-text indexes and their catalogs. The retrieve, delete and validate
' overrides have no code.
Imports System.Data.SqlClient


Public Class clsFullText
    Inherits clsData

#Region "Functions"

    ''' <summary>
    ''' Returns True only when the query returns at least one row. A query error yields False and
    ''' shows no message.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

        Dim sSQL As String

        Try
            gf_IntializeForm = False

            Dim ds As New DataSet
            ' The CTE merges catalog names with internal tables whose names contain "full". Either
            ' source alone is enough to make the form report True.
            sSQL = ";WITH tblTemp(Name) AS " & _
                                "    ( " & _
                                "        SELECT Name FROM sys.fulltext_catalogs WITH (NOLOCK) " & _
                                "        UNION ALL " & _
                                "        SELECT Name FROM sys.objects WITH (NOLOCK) WHERE NAME LIKE '%full%' AND type_desc = 'INTERNAL_TABLE' " & _
                                "    ) SELECT * FROM tblTemp"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_IntializeForm = True
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gf_IntializeForm = False
        End Try

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    ''' <summary>
    ''' Each drop has its own Try, so a missing index or catalog does not stop the later drops. Each
    ''' index is dropped before its catalog because SQL Server refuses to drop a catalog that still
    ''' holds indexes.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean
        Try
            Dim sSQL As String
            sSQL = "DROP FULLTEXT INDEX ON M_COADictionary"
            Try
                clsConnection.gf_ExecuteDataset(sSQL)
            Catch ex As Exception

            End Try

            sSQL = "DROP FULLTEXT CATALOG Fincat_COADictionary"
            Try
                clsConnection.gf_ExecuteDataset(sSQL)
            Catch ex As Exception

            End Try


            sSQL = "DROP FULLTEXT INDEX ON M_COA_LevelFour"
            Try
                clsConnection.gf_ExecuteDataset(sSQL)
            Catch ex As Exception

            End Try

            sSQL = "DROP FULLTEXT CATALOG Fincat_COAMapping"
            Try
                clsConnection.gf_ExecuteDataset(sSQL)
            Catch ex As Exception

            End Try
            ' True is returned even when every individual drop failed.
            gf_SaveRecord = True
        Catch ex As Exception

        End Try
    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Other sessions block the operation. For example, two rows with other login keys and
    ''' GroupCode 5 give a count of 2, which shows the "NoForceFullText" message and returns False.
    ''' </summary>
    Public Function gf_ValidateSystemNetwork() As Boolean

        Try
            gf_ValidateSystemNetwork = True

            Dim sUserId As String
            Dim sSQL As String
            Dim ds As New DataSet
            Dim iTempRow As Integer
            Dim iTempCount As Integer

            sUserId = ""
            iTempCount = 0
            iTempRow = 0

            Dim sLogInKey As String = gActivationKey

            sLogInKey = sLogInKey.Replace("'", "''")

            ' ISNULL makes rows with a null GroupCode count as 0, so they are excluded.
            sSQL = "SELECT COUNT(*) FROM M_SystemNetwork WITH (NOLOCK) WHERE LogInKey <> '" & sLogInKey & "' AND ISNULL(GroupCode,0) <> 0"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' COUNT(*) always returns exactly one row, so Rows(0) exists.
                        iTempCount = CInt(.Rows(0).Item(0))
                    End With
                End If
            End With

            If iTempCount <> 0 Then
                gclsError.gf_ErrorHandler("NoForceFullText", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_ValidateSystemNetwork = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any error, such as a failed query, also blocks the operation, but without a message.
            gf_ValidateSystemNetwork = False
        End Try

    End Function

#End Region

End Class
