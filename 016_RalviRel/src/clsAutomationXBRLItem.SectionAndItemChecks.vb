' Checks XBRL section, item and system-parameter values against the database, and saves new
' sections with their detail rows. Each check builds an ad hoc SQL query, mostly scoped by the
' group id and an XBRL set or section code. It runs the query through
' FMergeBusiness.clsConnection.gf_ExecuteDataset and turns the row count of the first returned
' table into a Boolean, and some checks also hand back a found key or a message through a ByRef
' argument. The three parameter lookups accept a description when iType is 0; for any other value
' they build a list of the allowed descriptions. gf_SaveXBRLSection inserts each section row, then
' its detail rows, and then writes the new section key onto the matching item rows in the caller's
' table.
Partial Public Class clsAutomationXBRLItem
    Inherits FMergeBusiness.clsData

#Region "Private members"
    ''' <summary>
    ''' Returns True when M_XBRL_SectionMain has a row for this group and set whose Code and
    ''' Description both match, and writes that row's Fin_XBRL_Section_Code back through the ByRef
    ''' argument. Otherwise it returns False and leaves that argument unchanged. An exception also
    ''' yields False and is not reported.
    ''' </summary>
    Private Function gf_ValidatedXBRLSection(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String, ByRef sFin_XBRL_Section_Code As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sCodeTmp As String
        Dim sDescTmp As String

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            ' The escaping goes into local copies because the arguments are ByRef. Assigning the
            ' doubled-quote text back to sCode or sDesc would change the caller's variables.
            sCodeTmp = sCode
            sCodeTmp = sCodeTmp.Replace("'", "''")
            sDescTmp = sDesc
            sDescTmp = sDescTmp.Replace("'", "''")

            ' NOLOCK reads without waiting on locks, so a row that another session has not yet
            ' committed can still count as a match.
            strSQL = "SELECT Fin_XBRL_Section_Code FROM M_XBRL_SectionMain WITH (NOLOCK) WHERE GroupCode = '" & Me.GroupId & "' AND Code = '" & sCodeTmp & "' AND" _
                        & " Description = '" & sDescTmp & "' AND       Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read when several rows match.
                            sFin_XBRL_Section_Code = .Rows(0)("Fin_XBRL_Section_Code")
                            fValidated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            fValidated = False
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' Returns True when this code is already used in the set by a row with a different
    ''' description, so one code would name two sections. A query failure is logged through
    ''' gf_ErrorHandler and also returns True, which makes an error count as a duplicate rather than
    ''' let the value through.
    ''' </summary>
    Private Function gf_ValidatedXBRLSectionDuplicated(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sCodeTmp As String
        Dim sDescTmp As String

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            sCodeTmp = sCode
            sCodeTmp = sCodeTmp.Replace("'", "''")
            sDescTmp = sDesc
            sDescTmp = sDescTmp.Replace("'", "''")

            strSQL = "SELECT * FROM M_XBRL_SectionMain WITH (NOLOCK) WHERE GroupCode = '" & Me.GroupId & "' AND Code = '" & sCodeTmp & "' AND" _
                        & " Description <> '" & sDescTmp & "' AND       Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            fValidated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            fValidated = True
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' This is the mirror of gf_ValidatedXBRLSectionDuplicated. It returns True when the same
    ''' description already exists in the set under a different code. Errors are logged and also
    ''' return True.
    ''' </summary>
    Private Function gf_ValidatedXBRLSectionDescDuplicated(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sCodeTmp As String
        Dim sDescTmp As String

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            sCodeTmp = sCode
            sCodeTmp = sCodeTmp.Replace("'", "''")
            sDescTmp = sDesc
            sDescTmp = sDescTmp.Replace("'", "''")

            strSQL = "SELECT * FROM M_XBRL_SectionMain WITH (NOLOCK) WHERE GroupCode = '" & Me.GroupId & "' AND Code <> '" & sCodeTmp & "' AND" _
                        & " Description = '" & sDescTmp & "' AND       Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            fValidated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            fValidated = True
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' sParameterID is placed inside the IN list exactly as passed, so it must already be SQL list
    ''' text. With iType 0 the function looks up sDesc among the listed XBRLType parameters and
    ''' returns True with the matching ParameterID in sReturnMsg. With any other iType it returns
    ''' False and fills sReturnMsg with a message listing every allowed description. If nothing
    ''' matches, sReturnMsg is left unchanged.
    ''' </summary>
    Private Function gf_ValidatedObreRixSource(ByRef sDesc As String, ByRef sParameterID As String, ByRef iType As Integer, ByRef sReturnMsg As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sDescTmp As String
        Dim i As Integer

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            strSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLType' AND ParameterID IN (" & sParameterID & ") "
            If iType = 0 Then
                sDescTmp = sDesc
                sDescTmp = sDescTmp.Replace("'", "''")
                strSQL &= " AND Description = '" & sDescTmp & "'"
            Else
                ' No leading space is added here because the base query already ends with ") ".
                ' That space keeps ORDER BY separate from the IN list.
                strSQL &= "ORDER BY ParameterID"
            End If
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                fValidated = True
                                sReturnMsg = .Rows(0)("ParameterID")
                            Else
                                ' Two rows with descriptions A and B produce "You are just allowed
                                ' to define ''A'' or ''B'' on this field". In a VB literal, "''"
                                ' is two quote characters, so each name appears wrapped in doubled
                                ' quotes.
                                sReturnMsg = "You are just allowed to define "
                                For i = 0 To .Rows.Count - 1
                                    sReturnMsg &= "''" & .Rows(i)("Description") & "''" & " or "
                                    If i = (.Rows.Count - 1) Then
                                        ' The last pass removes only the final three characters of
                                        ' " or ", which are "or ". The leading space stays and
                                        ' separates the last name from "on this field".
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg &= "on this field"
                                    End If
                                Next
                            End If

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            fValidated = False
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' Returns True when the section named by sFin_XBRL_Section_Code already has a detail row with
    ''' this ObreRixSource. A row counts only if that source is one of the listed XBRLType
    ''' parameters. An exception returns False, the same result as finding no duplicate.
    ''' </summary>
    Private Function gf_ValidatedObreRixSourceDuplicated(ByRef sDesc As String, ByVal sParameterID As String, ByRef sFin_XBRL_Section_Code As String, ByRef sObreRixSource As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            strSQL = "SELECT * FROM M_XBRL_SectionDetail A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON      A.ObreRixSource = B.ParameterID" _
                        & " WHERE Fin_XBRL_Section_Code = '" & Replace(sFin_XBRL_Section_Code, "'", "''") & "' AND ParameterType = 'XBRLType' AND" _
                        & "       ParameterID IN (" & sParameterID & ") AND ObreRixSource = '" & Replace(sObreRixSource, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            fValidated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            fValidated = False
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' Unlike gf_ValidatedXBRLSection, True here means that no match was found. The function starts
    ''' at True and turns False when an item with this Code and Description exists under a section
    ''' of the given set, and it returns the found Fin_XBRL_Item_Code through the ByRef argument. An
    ''' exception also returns False and leaves sFin_XBRL_Item_Code unchanged.
    ''' </summary>
    Private Function gf_ValidatedXBRLItem(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String, ByRef sFin_XBRL_Item_Code As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sCodeTmp As String
        Dim sDescTmp As String

        Try
            fValidated = True

            strSQL = ""
            dsTmp = New DataSet

            sCodeTmp = sCode
            sCodeTmp = sCodeTmp.Replace("'", "''")
            sDescTmp = sDesc
            sDescTmp = sDescTmp.Replace("'", "''")

            ' An item row carries only a section key, so the set is reached through
            ' M_XBRL_SectionMain. The A. prefixes are required because the section table also has
            ' Code and Description columns, and SQL Server rejects an unqualified name that is
            ' ambiguous across joined tables.
            strSQL = "SELECT Fin_XBRL_Item_Code FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON" _
                        & "      A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code" _
                        & "      INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code" _
                        & " WHERE A.GroupCode = '" & Me.GroupId & "' AND A.Code = '" & sCodeTmp & "' AND A.Description = '" & sDescTmp & "' AND" _
                        & "       C.Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_XBRL_Item_Code = .Rows(0)("Fin_XBRL_Item_Code")
                            fValidated = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            fValidated = False
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' Returns True when an item in this set already uses the code with a different description. A
    ''' failure is logged and also returns True, so the save is blocked on error.
    ''' </summary>
    Private Function gf_ValidatedXBRLItemDuplicated(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sCodeTmp As String
        Dim sDescTmp As String

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            sCodeTmp = sCode
            sCodeTmp = sCodeTmp.Replace("'", "''")
            sDescTmp = sDesc
            sDescTmp = sDescTmp.Replace("'", "''")

            strSQL = "SELECT * FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON" _
                        & "      A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code" _
                        & "      INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code" _
                        & " WHERE A.GroupCode = '" & Me.GroupId & "' AND A.Code = '" & sCodeTmp & "' AND A.Description <> '" & sDescTmp & "' AND" _
                        & "       C.Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            fValidated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            fValidated = True
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' Returns True when an item in this set already uses the description under a different code.
    ''' As with the other duplicate checks, a logged failure also returns True.
    ''' </summary>
    Private Function gf_ValidatedXBRLItemDescDuplicated(ByRef sCode As String, ByRef sDesc As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sCodeTmp As String
        Dim sDescTmp As String

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            sCodeTmp = sCode
            sCodeTmp = sCodeTmp.Replace("'", "''")
            sDescTmp = sDesc
            sDescTmp = sDescTmp.Replace("'", "''")

            strSQL = "SELECT * FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON" _
                        & "      A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code" _
                        & "      INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code" _
                        & " WHERE A.GroupCode = '" & Me.GroupId & "' AND A.Code <> '" & sCodeTmp & "' AND A.Description = '" & sDescTmp & "' AND" _
                        & "       C.Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            fValidated = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            fValidated = True
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' Uses the same iType contract and message format as gf_ValidatedObreRixSource, but over every
    ''' AmountType parameter with no ID filter. With iType 0 a matching description returns True and
    ''' its ParameterID comes back in sReturnMsg.
    ''' </summary>
    Private Function gf_ValidatedAmountType(ByRef sDesc As String, ByRef iType As Integer, ByRef sReturnMsg As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sDescTmp As String
        Dim i As Integer

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            strSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'AmountType' "
            If iType = 0 Then
                sDescTmp = sDesc
                sDescTmp = sDescTmp.Replace("'", "''")
                strSQL &= " AND Description = '" & sDescTmp & "'"
            Else
                ' The base query's trailing space after 'AmountType' is what separates this ORDER
                ' BY from the WHERE clause.
                strSQL &= "ORDER BY ParameterID"
            End If
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                fValidated = True
                                sReturnMsg = .Rows(0)("ParameterID")
                            Else
                                sReturnMsg = "You are just allowed to define "
                                For i = 0 To .Rows.Count - 1
                                    sReturnMsg &= "''" & .Rows(i)("Description") & "''" & " or "
                                    If i = (.Rows.Count - 1) Then
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg &= "on this field"
                                    End If
                                Next
                            End If

                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            fValidated = False
        End Try
        Return (fValidated)
    End Function

    ''' <summary>
    ''' sDesc carries the element id to look for. The function returns True only when no item in
    ''' this group and set already has that ElementID with the same AmountType. A found row, or a
    ''' logged exception, returns False.
    ''' </summary>
    Private Function gf_ValidatedXBRLItemElementId(ByRef sDesc As String, ByRef sAmountType As String, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sDescTmp As String

        Try
            fValidated = True

            strSQL = ""
            dsTmp = New DataSet

            sDescTmp = sDesc
            sDescTmp = sDescTmp.Replace("'", "''")

            strSQL = "SELECT ElementID FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON" _
                        & "      A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code" _
                        & "      INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code" _
                        & " WHERE A.GroupCode = '" & Me.GroupId & "' AND C.Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "' AND" _
                        & "       ElementID = '" & sDescTmp & "' AND AmountType = '" & Replace(sAmountType, "'", "''") & "'"
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            fValidated = False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            fValidated = False
        End Try
        Return (fValidated)
    End Function
    ''' <summary>
    ''' Saves every row of dtblXBRLSection under sFin_XBRL_Set_Code. It returns True when all rows
    ''' succeed and also when the table is empty. A failed audit call, a failed insert or an
    ''' exception returns False, and any rows already inserted in earlier iterations stay in the
    ''' database.
    ''' </summary>
    Private Function gf_SaveXBRLSection(ByRef dtblXBRLSection As DataTable, ByRef sFin_XBRL_Set_Code As String, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef dtblXBRLSectionDetail As DataTable, ByRef dtblXBRLItem As DataTable) As Boolean
        Dim fValidatedOK As Boolean

        Dim spprmPrimaryColumn As SqlClient.SqlParameter
        Dim spprmGroupCode As SqlClient.SqlParameter
        Dim spprmCode As SqlClient.SqlParameter
        Dim spprmDescription As SqlClient.SqlParameter
        Dim spprmFin_XBRL_Set_Code As SqlClient.SqlParameter
        Dim spprmFin_XBRL_Section_CodeReturn As SqlClient.SqlParameter
        Dim sProcedureName As String

        Dim j As Integer
        Dim MyParam As SqlClient.SqlParameter
        Dim sCodeWithQuote As String
        Dim drArr1() As DataRow
        Dim drArr2() As DataRow
        Dim ipCount As Integer
        Try
            fValidatedOK = True
            ' The parameter objects are created once and re-valued for every section row. The
            ' sizes 20 and 255 cap the Code and Description values sent to the procedure.
            spprmPrimaryColumn = New System.Data.SqlClient.SqlParameter("@Fin_XBRL_Section_Code", SqlDbType.Int)
            spprmGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            spprmCode = New System.Data.SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            spprmDescription = New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
            spprmFin_XBRL_Set_Code = New System.Data.SqlClient.SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            spprmFin_XBRL_Section_CodeReturn = New System.Data.SqlClient.SqlParameter("@Fin_XBRL_Section_CodeReturn", SqlDbType.Int)

            sProcedureName = ""

            With dtblXBRLSection
                If .Rows.Count > 0 Then
                    For ipCount = 0 To .Rows.Count - 1
                        sProcedureName = "Finproc_M_XBRL_SectionMainInsert"
                        ' Clearing the output parameter on each pass means a blank value
                        ' afterwards shows that this row's insert returned no key, rather than
                        ' leaving the previous row's key in place.
                        spprmFin_XBRL_Section_CodeReturn.Direction = ParameterDirection.Output
                        spprmFin_XBRL_Section_CodeReturn.Value = ""
                        ' The primary column has to go back to 0 here because the block below
                        ' overwrites it with the previous section's new key.
                        spprmPrimaryColumn.Value = 0
                        spprmGroupCode.Value = FMergeBusiness.clsData.GroupId
                        spprmCode.Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(ipCount).Item("Code"))
                        spprmDescription.Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(ipCount).Item("Description"))
                        spprmFin_XBRL_Set_Code.Value = sFin_XBRL_Set_Code


                        'Call audit trail function here with insert mode
                        'M_XBRL_Section
                        Dim s As String
                        Dim opsTmp1 As String
                        Dim opsTmp2 As String
                        Dim opsTmp3 As String

                        s = "M_XBRL_Section"
                        opsTmp1 = ""
                        opsTmp2 = ""
                        opsTmp3 = ""
                        ' The audit record is written before the insert. If gf_AuditTrialInsert
                        ' returns False, the function stops here and returns False through its own
                        ' name, and this row is not inserted.
                        If FMergeBusiness.clsExtended.gf_AuditTrialInsert(s, opsTmp1, opsTmp2, opsTmp3, spprmCode.Value, "", "", "", "", cboXBRLSet.Text("Code"), "", "", "", "", "Insert", True, "") = False Then
                            gf_SaveXBRLSection = False
                            Exit Function
                        End If
                        'end of audit trail
                        If FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New System.Data.SqlClient.SqlParameter() {spprmPrimaryColumn, spprmGroupCode, spprmCode, spprmDescription, spprmFin_XBRL_Set_Code, spprmFin_XBRL_Section_CodeReturn}) = 0 Then
                            Return False
                        End If

                        ' Detail rows and item rows are handled only when the procedure returned a
                        ' key. An empty output skips both for this section and moves on to the
                        ' next row.
                        If FMergeBusiness.clsExtended.IsDBStrNull(spprmFin_XBRL_Section_CodeReturn.Value) <> "" Then
                            ' DataTable.Select filter expressions also escape a quote by doubling
                            ' it. For example, a section code O'Neil becomes the filter text
                            ' SectionCode = 'O''Neil'.
                            sCodeWithQuote = CStr(spprmCode.Value)
                            sCodeWithQuote = sCodeWithQuote.Replace("'", "''")
                            ' The detail insert reuses this parameter, now holding the new section
                            ' key, as its first argument.
                            spprmPrimaryColumn.Value = spprmFin_XBRL_Section_CodeReturn.Value
                            'save table M_XBRL_SectionDetail 
                            sProcedureName = "Finproc_M_XBRL_SectionDetailInsert"
                            MyParam = New SqlClient.SqlParameter("@ObreRixSource", SqlDbType.Int)
                            If dtblXBRLSectionDetail.Rows.Count > 0 Then
                                ' The filter picks the detail rows whose Fin_XBRL_Section_Code is
                                ' still empty, meaning they are not yet tied to a saved section,
                                ' and matches them to this section by SectionCode.
                                drArr1 = dtblXBRLSectionDetail.Select("Fin_XBRL_Section_Code = '" & "" & "' AND " & "SectionCode = '" & sCodeWithQuote & "'")

                                If drArr1.Length > 0 Then
                                    For j = 0 To drArr1.Length - 1
                                        MyParam.Value = drArr1(j)("ObreRixSource")
                                        If FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New System.Data.SqlClient.SqlParameter() {spprmPrimaryColumn, MyParam}) = 0 Then
                                            Return False
                                        End If
                                    Next
                                End If
                            End If

                            If dtblXBRLItem.Rows.Count > 0 Then
                                drArr2 = dtblXBRLItem.Select("Fin_XBRL_Section_Code = '" & "" & "' AND " & "SectionCode = '" & sCodeWithQuote & "'")
                                If drArr2.Length > 0 Then
                                    For j = 0 To drArr2.Length - 1
                                        ' These rows belong to the caller's dtblXBRLItem, so the
                                        ' new section key stays on them after the function
                                        ' returns. Once stamped, the rows no longer match the
                                        ' empty-code filter.
                                        drArr2(j)("Fin_XBRL_Section_Code") = spprmFin_XBRL_Section_CodeReturn.Value
                                    Next
                                End If
                            End If

                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' The error is logged without rethrowing. Inserts done before the failure are not
            ' undone here.
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            fValidatedOK = False
        End Try
        Return (fValidatedOK)
    End Function

#End Region

    ''' <summary>
    ''' This check is public and takes iType as its first argument, unlike the private lookups.
    ''' Otherwise it follows the same contract over the XBRLValueType parameters: with iType 0 a
    ''' matching description returns True and its ParameterID in sReturnMsg, and any other iType
    ''' returns False with the allowed-values message.
    ''' </summary>
    Public Function gf_ValidatedValueType(ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Dim fValidated As Boolean
        Dim dsTmp As DataSet
        Dim strSQL As String
        Dim sDescTmp As String
        Dim i As Integer

        Try
            fValidated = False

            strSQL = ""
            dsTmp = New DataSet

            strSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLValueType' "
            If iType = 0 Then
                sDescTmp = sDesc
                sDescTmp = sDescTmp.Replace("'", "''")
                strSQL &= " AND Description = '" & sDescTmp & "'"
            Else
                ' This ORDER BY relies on the trailing space after 'XBRLValueType' in the base
                ' query.
                strSQL &= "ORDER BY ParameterID"
            End If
            dsTmp = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)

            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                fValidated = True
                                sReturnMsg = .Rows(0)("ParameterID")
                            Else
                                sReturnMsg = "You are just allowed to define "
                                For i = 0 To .Rows.Count - 1
                                    sReturnMsg &= "''" & .Rows(i)("Description") & "''" & " or "
                                    If i = (.Rows.Count - 1) Then
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg &= "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            fValidated = False
        End Try
        Return (fValidated)
    End Function

End Class
