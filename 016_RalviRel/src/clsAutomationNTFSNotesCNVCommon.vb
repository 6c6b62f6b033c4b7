' Looks up and saves note conversion records in the M_Notes_Conversion table for the current
' clsData.GroupId. Three lookup functions build quoted SQL text from a code and description and
' run it through gf_ExecuteDataset. They report whether an exact row exists, or whether the code
' or the description is already paired with something else. gf_SaveConversionRecord walks a rule
' table and writes an audit entry for each row. It then calls the insert or update stored
' procedure and copies each newly issued key into matching unsaved rows of two companion tables.
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection

''' <summary>
''' Every method here relies on the base clsData for GroupId, LoginId and the dataset, procedure and
''' audit helpers.
''' </summary>
Public Class clsAutomationNTFSNotesCNVCommon
    Inherits FMergeBusiness.clsData

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns True when a row in the current group has exactly this code and description, and
    ''' hands back its Fin_Notes_Conversion_Code through the third argument; if several rows match,
    ''' only the first is read. On no match or any exception the result is False and the third
    ''' argument keeps whatever the caller passed in.
    ''' </summary>
    Public Function gf_ValidatedNTFSConversion(ByRef sCode As String, _
                                               ByRef sDesc As String, ByRef sFin_Notes_Conversion_Code As String) As Boolean
        Try
            gf_ValidatedNTFSConversion = False
            Dim sSQL As String = ""
            Dim DSData As New DataSet
            Dim sConvCode, sConvDesc As String

            ' Works on copies so the caller's ByRef strings stay unchanged while quotes are
            ' doubled for the SQL literal, e.g. Joe's Note becomes Joe''s Note.
            sConvCode = sCode
            sConvCode = sConvCode.Replace("'", "''")

            sConvDesc = sDesc
            sConvDesc = sConvDesc.Replace("'", "''")

            sSQL = "SELECT Fin_Notes_Conversion_Code FROM M_Notes_Conversion WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                    "Code = '" & sConvCode & "' AND " & _
                    "Description = '" & sConvDesc & "'"
            DSData = gf_ExecuteDataset(sSQL)
            With DSData
                ' The table and row checks let a missing table or zero rows fall through to False
                ' instead of throwing.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The column value is converted implicitly to a string; a DBNull here
                            ' would throw and land in the Catch, giving False.
                            sFin_Notes_Conversion_Code = .Rows(0)("Fin_Notes_Conversion_Code")
                            gf_ValidatedNTFSConversion = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedNTFSConversion = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the group already holds the same code under a different description, e.g.
    ''' saving A1/Cash while A1/Bank exists. The exact pair itself is excluded, so re-saving an
    ''' unchanged row is not reported.
    ''' </summary>
    Public Function gf_ValidatedNTFSConversionDuplicated(ByRef sCode As String, _
                                               ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedNTFSConversionDuplicated = False
            Dim sSQL As String = ""
            Dim DSData As New DataSet
            Dim sConvCode, sConvDesc As String

            sConvCode = sCode
            sConvCode = sConvCode.Replace("'", "''")

            sConvDesc = sDesc
            sConvDesc = sConvDesc.Replace("'", "''")

            ' The selected columns are never read; only whether any row comes back matters.
            sSQL = "SELECT * FROM M_Notes_Conversion WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                    "Code = '" & sConvCode & "' AND       " & _
                    "Description <> '" & sConvDesc & "'"
            DSData = gf_ExecuteDataset(sSQL)
            With DSData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSConversionDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors are swallowed here, so False means either no clash or a failed query.
            gf_ValidatedNTFSConversionDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Mirror of the check above: True when the description is already used by a different code,
    ''' e.g. saving B2/Cash while A1/Cash exists.
    ''' </summary>
    Public Function gf_ValidatedNTFSConversionDescDuplicated(ByRef sCode As String, _
                                               ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedNTFSConversionDescDuplicated = False
            Dim sSQL As String = ""
            Dim DSData As New DataSet
            Dim sConvCode, sConvDesc As String

            sConvCode = sCode
            sConvCode = sConvCode.Replace("'", "''")

            sConvDesc = sDesc
            sConvDesc = sConvDesc.Replace("'", "''")

            sSQL = "SELECT * FROM M_Notes_Conversion WITH (NOLOCK) " & _
                    "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                    "Code <> '" & sConvCode & "' AND       " & _
                    "Description = '" & sConvDesc & "'"
            DSData = gf_ExecuteDataset(sSQL)
            With DSData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedNTFSConversionDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidatedNTFSConversionDescDuplicated = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the rows of the rule table in order, returning False on the first audit failure or any
    ''' exception; rows handled before that point have already been sent to the database. The two
    ''' companion tables are only changed in memory and may be Nothing.
    ''' </summary>
    Public Function gf_SaveConversionRecord(ByRef dtblNTFSConversionRule As DataTable, _
                                      ByRef dtblNTFSNotesConversion As DataTable, _
                                        ByRef dtblSecond As DataTable) As Boolean

        Dim sSQL As String
        Dim sAction As String = ""
        Dim sCode As String

        Dim i As Integer
        Dim sMsg As String = ""

        Dim spFin_Notes_Conversion_Code, spGroupCode, spCode, spDescription, spLoginID, spFin_Notes_Conversion_ReturnCode As SqlClient.SqlParameter
        Dim sConvCode, sConvDesc As String
        Dim drConversion() As DataRow
        Dim drSecond() As DataRow

        Try
            gf_SaveConversionRecord = True

            ' The parameter objects are created once and reused for every row, so each pass
            ' overwrites their values; sizes 20 and 100 bound the code and description text sent.
            spFin_Notes_Conversion_Code = New SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            spGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            spCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            spDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            spLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            spFin_Notes_Conversion_ReturnCode = New SqlClient.SqlParameter("@Fin_Notes_Conversion_ReturnCode", SqlDbType.Int)

            With dtblNTFSConversionRule
                If .Rows.Count > 0 Then

                    For i = 0 To .Rows.Count - 1

                        ' An empty key marks a row not yet stored, which goes to the insert
                        ' procedure with an output parameter for the new key; any other value is
                        ' passed as the key of the row to update.
                        sCode = IsDBStrNull(.Rows(i)("Fin_Notes_Conversion_Code"))
                        If sCode = "" Then
                            sSQL = "Finproc_M_Notes_ConversionInsert"
                            spFin_Notes_Conversion_ReturnCode.Direction = ParameterDirection.Output

                            spFin_Notes_Conversion_ReturnCode.Value = ""
                            spFin_Notes_Conversion_Code.Value = 0

                            sAction = "Insert"
                        Else
                            sSQL = "Finproc_M_Notes_ConversionUpdate"
                            spFin_Notes_Conversion_Code.Value = sCode
                            sAction = "Update"
                        End If

                        spGroupCode.Value = clsData.GroupId

                        ' Code and description are trimmed before saving, so the later lookups in
                        ' the companion tables match on the trimmed text.
                        spCode.Value = Trim(IsDBStrNull(.Rows(i)("Code")))
                        spDescription.Value = Trim(IsDBStrNull(.Rows(i)("Description")))

                        'Start Audit trail

                        spLoginID.Value = clsData.LoginId

                        ' The audit entry is written before the procedure runs; if it fails the
                        ' function exits, so neither this row nor any later one is saved.
                        If Not gf_AuditTrialInsert( _
                                                   "M_NTFS_Conversion", _
                                                   "", _
                                                   "", _
                                                   "", _
                                                   spCode.Value, _
                                                   "", _
                                                    "", _
                                                     "", _
                                                     "", _
                                                     "", _
                                                     "", _
                                                    "", _
                                                    "", _
                                                    sMsg, _
                                                     sAction, _
                                                     False, _
                                                     "") Then
                            gf_SaveConversionRecord = False
                            Exit Function

                        End If

                        'End Audit Trail
                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                   sSQL, _
                                                    spFin_Notes_Conversion_Code, _
                                                    spGroupCode, _
                                                    spCode, _
                                                    spDescription, _
                                                    spLoginID, _
                                                   IIf(sCode = "", spFin_Notes_Conversion_ReturnCode, Nothing))

                        ' Only an insert that returned a non-empty key passes it on: companion
                        ' rows that still lack a key and carry the same code and description
                        ' receive it, e.g. a new key 57 for A1/Cash fills every unsaved A1/Cash
                        ' row.
                        If sCode = "" Then
                            If IsDBStrNull(spFin_Notes_Conversion_ReturnCode.Value) <> "" Then
                                sConvCode = spCode.Value
                                ' Quotes are doubled again because DataTable.Select filters use
                                ' the same quoted-literal syntax.
                                sConvCode = sConvCode.Replace("'", "''")

                                sConvDesc = spDescription.Value
                                sConvDesc = sConvDesc.Replace("'", "''")

                                If Not dtblNTFSNotesConversion Is Nothing Then
                                    If dtblNTFSNotesConversion.Rows.Count > 0 Then
                                        drConversion = dtblNTFSNotesConversion.Select("Fin_Notes_Conversion_Code = '' " & _
                                                                            "AND ConversionCode = '" & sConvCode & "' AND ConversionDesc = '" & sConvDesc & "'")
                                        If drConversion.Length > 0 Then
                                            For j As Integer = 0 To drConversion.Length - 1
                                                drConversion(j)("Fin_Notes_Conversion_Code") = spFin_Notes_Conversion_ReturnCode.Value
                                            Next
                                        End If
                                    End If
                                End If

                                ' The second table gets the same key under the same filter, so
                                ' both stay consistent with the saved record.
                                If Not dtblSecond Is Nothing Then
                                    If dtblSecond.Rows.Count > 0 Then
                                        drSecond = dtblSecond.Select("Fin_Notes_Conversion_Code = '' " & _
                                                               "AND ConversionCode = '" & sConvCode & "' AND ConversionDesc = '" & sConvDesc & "'")
                                        If drSecond.Length > 0 Then
                                            For m As Integer = 0 To drSecond.Length - 1
                                                drSecond(m)("Fin_Notes_Conversion_Code") = spFin_Notes_Conversion_ReturnCode.Value
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' On any exception the result is False and the exception is handed to the shared
            ' gclsError handler.
            gf_SaveConversionRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
End Class
