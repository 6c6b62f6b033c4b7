' Checks chart-of-accounts level entries, account-type segments and cash-flow categories against
' master tables, scoped to one group code. Each method doubles single quotes in the values it
' embeds, builds a SELECT with WITH (NOLOCK), runs it through gf_ExecuteDataset and reads only the
' first returned table. A matching row gives True and hands a Fin_ code back through a ByRef
' parameter, or the method builds a message listing the allowed values. The group is GroupId
' unless the caller passes another group's file code. Every method catches its exceptions and
' turns them into a return value.
Imports FMergeBusiness
Imports FMergeBusiness.clsConnection

Partial Public Class clsAutomationCOA
    Inherits clsData


    ''' <summary>
    ''' Returns True when the level table picked by iType (1 to 4) has a row whose group, code and
    ''' description all match exactly. It then copies that row's Fin code into sFinCOACode. Only the
    ''' first matching row is read. Any other iType leaves strSQL as an empty string.
    ''' </summary>
    Public Function gf_ValidatedCOALevel(ByRef sCode As String, _
                                         ByRef sDesc As String, _
                                         ByRef iType As Integer, _
                                         ByRef sFinCOACode As String, _
                                         ByRef sOtherGroupFileCode As String) As Boolean
        Try
            ' Set to False first, so every path that does not reach a matching row, including an
            ' empty result, returns False.
            gf_ValidatedCOALevel = False
            Dim strSQL As String = ""
            Dim strGroupCode As String = ""
            Dim ds As New DataSet
            Dim sData As String
            Dim sDescription As String

            sData = sCode
            ' Doubling each single quote keeps the value inside its SQL literal. For example,
            ' Men's becomes Men''s and still compares equal to the stored text.
            sData = sData.Replace("'", "''")
            sDescription = sDesc
            sDescription = sDescription.Replace("'", "''")
            ' An empty file code means the current group, GroupId. Any other value selects that
            ' group's rows instead. The other methods below choose the group the same way.
            If sOtherGroupFileCode = "" Then
                strGroupCode = CStr(GroupId)

            Else
                strGroupCode = sOtherGroupFileCode.Replace("'", "''")
            End If

            ' Each level has its own table and its own code column name. Level 4 uses COA_Code
            ' rather than a level-numbered column.
            If iType = 1 Then
                strSQL = "SELECT * FROM M_COA_LevelOne WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_Level_Code = '" & sData _
                    & "' AND       Description = '" & sDescription & "'"
            ElseIf iType = 2 Then
                strSQL = "SELECT * FROM M_COA_LevelTwo WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_LevelTwo_Code = '" & sData _
                    & "' AND       Description = '" & sDescription & "'"
            ElseIf iType = 3 Then
                strSQL = "SELECT * FROM M_COA_LevelThree WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_LevelThree_Code = '" & sData _
                    & "' AND       Description = '" & sDescription & "'"
            ElseIf iType = 4 Then
                strSQL = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_Code = '" & sData _
                    & "' AND       Description = '" & sDescription & "'"
            End If

            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 1 Then
                                ' The column value is converted implicitly to String. A null value
                                ' would raise an exception, and the Catch below turns that into
                                ' False.
                                sFinCOACode = .Rows(0)("Fin_COA_LevelOne_Code")
                            End If
                            If iType = 2 Then
                                sFinCOACode = .Rows(0)("Fin_COA_LevelTwo_Code")
                            End If
                            If iType = 3 Then
                                sFinCOACode = .Rows(0)("Fin_COA_LevelThree_Code")
                            End If
                            If iType = 4 Then
                                sFinCOACode = .Rows(0)("Fin_COA_Code")
                            End If
                            ' True is set only after the Fin code has been copied, so callers can
                            ' rely on sFinCOACode whenever the result is True.
                            gf_ValidatedCOALevel = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A failed query is reported the same way as no match.
            gf_ValidatedCOALevel = False
        End Try
    End Function

    ''' <summary>
    ''' Reports whether the code already exists in the group under a different description. Example:
    ''' a stored row 110 / Cash gives True for 110 / Cash in bank and False for 110 / Cash.
    ''' </summary>
    Public Function gf_ValidatedCOALevelDuplicate(ByRef sCode As String, _
                                ByRef sDesc As String, _
                                ByRef iType As Integer, _
                                ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_ValidatedCOALevelDuplicate = False
            Dim strSQL As String = ""
            Dim strGroupCode As String = ""
            Dim ds As New DataSet
            Dim sData As String
            Dim sDescription As String

            sData = sCode
            sData = sData.Replace("'", "''")
            sDescription = sDesc
            sDescription = sDescription.Replace("'", "''")
            If sOtherGroupFileCode = "" Then
                strGroupCode = CStr(GroupId)

            Else
                strGroupCode = sOtherGroupFileCode.Replace("'", "''")
            End If

            ' Level 1 has no branch here, so for iType 1 strSQL stays empty.
            If iType = 2 Then
                strSQL = "SELECT * FROM M_COA_LevelTwo WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_LevelTwo_Code = '" & sData _
                    & "' AND       Description <> '" & sDescription & "'"
            ElseIf iType = 3 Then
                strSQL = "SELECT * FROM M_COA_LevelThree WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_LevelThree_Code = '" & sData _
                    & "' AND       Description <> '" & sDescription & "'"
            ElseIf iType = 4 Then
                strSQL = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_Code = '" & sData _
                    & "' AND       Description <> '" & sDescription & "'"
            End If

            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Any row at all means a conflict. The rows themselves are not
                            ' inspected.
                            gf_ValidatedCOALevelDuplicate = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' For levels 2 to 4 a query failure counts as a duplicate, so the code is not saved.
            gf_ValidatedCOALevelDuplicate = (iType >= 2 AndAlso iType <= 4)
        End Try
    End Function

    ''' <summary>
    ''' Mirror of the code check: reports whether the description is already used by a different
    ''' code in the same group. Example: a stored row 110 / Cash gives True for 120 / Cash and False
    ''' for 110 / Cash.
    ''' </summary>
    Public Function gf_ValidatedCOALevelDescDuplicate(ByRef sCode As String, _
                                ByRef sDesc As String, _
                                ByRef iType As Integer, _
                                ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_ValidatedCOALevelDescDuplicate = False
            Dim strSQL As String = ""
            Dim strGroupCode As String = ""
            Dim ds As New DataSet
            Dim sData As String
            Dim sDescription As String

            sData = sCode
            sData = sData.Replace("'", "''")
            sDescription = sDesc
            sDescription = sDescription.Replace("'", "''")
            If sOtherGroupFileCode = "" Then
                strGroupCode = CStr(GroupId)

            Else
                strGroupCode = sOtherGroupFileCode.Replace("'", "''")
            End If


            ' As in the code check, only levels 2 to 4 build a query.
            If iType = 2 Then
                strSQL = "SELECT * FROM M_COA_LevelTwo WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_LevelTwo_Code <> '" & sData _
                    & "' AND       Description = '" & sDescription & "'"
            ElseIf iType = 3 Then
                strSQL = "SELECT * FROM M_COA_LevelThree WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_LevelThree_Code <> '" & sData _
                    & "' AND       Description = '" & sDescription & "'"
            ElseIf iType = 4 Then
                strSQL = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode _
                    & "' AND COA_Code <> '" & sData _
                    & "' AND       Description = '" & sDescription & "'"
            End If


            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Any row with the same description and another code counts as a
                            ' duplicate.
                            gf_ValidatedCOALevelDescDuplicate = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' For levels 2 to 4 a query failure counts as a duplicate, so the description is not saved.
            gf_ValidatedCOALevelDescDuplicate = (iType >= 2 AndAlso iType <= 4)
        End Try
    End Function

    ''' <summary>
    ''' With iType 0, returns True when sDesc names an account type allowed for the Level-1 code,
    ''' and puts that row's Fin_AccountTypeCode in sReturnMsg. With any other iType it never returns
    ''' True. Instead it fills sReturnMsg with the allowed descriptions so the caller can show them.
    ''' </summary>
    Public Function gf_ValidatedSegment(ByRef sLevel1Code As String, _
                                         ByRef iType As Integer, _
                                         ByRef sDesc As String, _
                                         ByRef sReturnMsg As String, _
                                         ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_ValidatedSegment = False
            Dim strSQL As String = ""
            Dim strSql2 As String = ""
            Dim strGroupCode As String = ""
            Dim ds As New DataSet
            Dim sDescription As String
            Dim index As Integer

            ' Maps the Level-1 code to the AccountTypeCode values it may use. The values are
            ' compared as strings, such as '62.3'. A Level-1 code not listed here leaves strSql2
            ' empty, so no type restriction is applied.
            Select Case sLevel1Code
                Case B2Comp.LEVEL_1_CODE_ASSETS, B2Comp.LEVEL_1_CODE_LIABILITIES
                    strSql2 = " AND AccountTypeCode IN ('60','61','62','62.3','63')"
                Case B2Comp.LEVEL_1_CODE_CAPITAL
                    strSql2 = " AND AccountTypeCode IN ('62.3')"
                Case B2Comp.LEVEL_1_CODE_INCOMEFROMSALE, B2Comp.LEVEL_1_CODE_COSTOFSALE
                    strSql2 = " AND AccountTypeCode IN ('70','70.3','71')"
                Case B2Comp.LEVEL_1_CODE_CURRENTPROFIT
                    strSql2 = " AND AccountTypeCode IN ('70.3')"
                Case B2Comp.LEVEL_1_CODE_OTHERINCOME, B2Comp.LEVEL_1_CODE_TRANSFERINCOME, _
                    B2Comp.LEVEL_1_CODE_PARENTCOM, B2Comp.LEVEL_1_CODE_PAYTHEPARENTCOM, _
                    B2Comp.LEVEL_1_CODE_TRANSFERPROFIT, B2Comp.LEVEL_1_CODE_PROFITFROM, B2Comp.LEVEL_1_CODE_PROFITFROM_PROFITAFTERTAX
                    strSql2 = " AND AccountTypeCode IN ('80')"
                Case B2Comp.LEVEL_1_CODE_PROFITBEFORETAX
                    strSql2 = " AND AccountTypeCode IN ('10', '34')"
                Case B2Comp.LEVEL_1_CODE_OTHER_PROFIT, B2Comp.LEVEL_1_CODE_OTHER_TRANSFERPROFIT
                    strSql2 = " AND AccountTypeCode IN ('20','21','22','23','27','28','29','30','31','32','34','36','39.1','39.2')"
                Case B2Comp.LEVEL_1_CODE_OTHER_PARENTCOM
                    strSql2 = " AND AccountTypeCode IN ('22','23','28','31','32','34','35','37','39.1','39.2')"
                Case B2Comp.LEVEL_1_CODE_OTHER_PAYTHEPARENTCOM
                    strSql2 = " AND AccountTypeCode IN ('22','23','27','28','31','32','34','36','39.2')"
                Case B2Comp.LEVEL_1_CODE_OTHER_PROFITAPARENTCOM
                    strSql2 = " AND AccountTypeCode IN ('38.1','38.2')"
                Case B2Comp.LEVEL_1_CODE_MINORINTEREST
                    strSql2 = " AND AccountTypeCode IN ('40')"
                Case B2Comp.LEVEL_1_CODE_TAXES
                    strSql2 = " AND AccountTypeCode IN ('10', '20', '21', '22', '23', '28', '29', '30', '31', '32', '34',                          '35', '36', '37', '38.1', '38.2', '39.1', '39.2', '40')"
                Case B2Comp.LEVEL_1_CODE_EXTRAITEMS
                    strSql2 = " AND AccountTypeCode IN ('50')"
                Case B2Comp.LEVEL_1_CODE_FINANCIALINCOMESTATE
                    strSql2 = " AND AccountTypeCode IN ('55', '80')"


            End Select

            ' The Level-1 code is used only in the Select Case and is never embedded in the SQL.
            If sOtherGroupFileCode = "" Then
                strGroupCode = CStr(GroupId)

            Else
                strGroupCode = sOtherGroupFileCode.Replace("'", "''")
            End If

            strSQL = "SELECT * FROM M_AccountType WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode & "'"
            ' iType 0 narrows the query to the given description. Otherwise the whole allowed list
            ' is fetched to build the message.
            If iType = 0 Then
                sDescription = sDesc
                sDescription = sDescription.Replace("'", "''")
                strSQL = strSQL & " AND Description = '" & sDescription & "'" & strSql2

            Else
                strSQL &= strSql2
            End If

            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ' Only this branch sets True. The listing branch leaves the result
                                ' False even when rows are found.
                                gf_ValidatedSegment = True
                                ' segment code
                                sReturnMsg = .Rows(0)("Fin_AccountTypeCode")
                            Else
                                ' Each description is wrapped in doubled single quotes and
                                ' followed by " or ". After the last row, Remove drops the
                                ' trailing "or " and the text is closed. Example: rows A and B
                                ' give: You are just allowed to define ''A'' or ''B'' on this
                                ' field.
                                sReturnMsg = "You are just allowed to define "
                                For index = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(index)("Description") & "''" & " or "
                                    If index = .Rows.Count - 1 Then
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
            ' On an exception sReturnMsg keeps whatever it held before the failure.
            gf_ValidatedSegment = False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as gf_ValidatedSegment, applied to cash-flow main categories. iType 0 checks
    ''' both code and description and returns the Fin_MainCategoryCode. iType 1 lists the allowed
    ''' codes, and any other non-zero iType lists the allowed descriptions.
    ''' </summary>
    Public Function gf_ValidatedCFMainCat(ByRef sLevel1Code As String, _
                                         ByRef iType As Integer, _
                                         ByRef sCode As String, _
                                         ByRef sDesc As String, _
                                         ByRef sReturnMsg As String, _
                                         ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_ValidatedCFMainCat = False
            Dim strSQL As String = ""
            Dim strSql2 As String = ""
            Dim strGroupCode As String = ""
            Dim ds As New DataSet
            Dim sData As String
            Dim sDescription As String
            Dim index As Integer
            ' The mapping differs from the account-type one: it includes OTHEREXPENSE and
            ' OTHER_MINORINTEREST and has no entry for TAXES. Any Level-1 code not listed gets no
            ' category filter.
            Select Case sLevel1Code
                Case B2Comp.LEVEL_1_CODE_ASSETS
                    strSql2 = " AND MainCategoryCode IN ('2','3')"
                Case B2Comp.LEVEL_1_CODE_LIABILITIES, B2Comp.LEVEL_1_CODE_CAPITAL, B2Comp.LEVEL_1_CODE_INCOMEFROMSALE, _
                    B2Comp.LEVEL_1_CODE_CURRENTPROFIT, B2Comp.LEVEL_1_CODE_COSTOFSALE
                    strSql2 = " AND MainCategoryCode IN ('1','2','3')"
                Case B2Comp.LEVEL_1_CODE_OTHERINCOME, B2Comp.LEVEL_1_CODE_PARENTCOM, B2Comp.LEVEL_1_CODE_OTHEREXPENSE, _
                    B2Comp.LEVEL_1_CODE_PAYTHEPARENTCOM, B2Comp.LEVEL_1_CODE_TRANSFERPROFIT, B2Comp.LEVEL_1_CODE_PROFITFROM
                    strSql2 = " AND MainCategoryCode IN ('4')"
                Case B2Comp.LEVEL_1_CODE_PROFITFROM_PROFITAFTERTAX
                    strSql2 = " AND MainCategoryCode IN ('5')"
                Case B2Comp.LEVEL_1_CODE_PROFITBEFORETAX, B2Comp.LEVEL_1_CODE_OTHER_PROFIT, B2Comp.LEVEL_1_CODE_OTHER_TRANSFERPROFIT, _
                    B2Comp.LEVEL_1_CODE_OTHER_PARENTCOM, B2Comp.LEVEL_1_CODE_OTHER_PAYTHEPARENTCOM
                    strSql2 = " AND MainCategoryCode IN ('6', '7', '8')"
                Case B2Comp.LEVEL_1_CODE_OTHER_PROFITAPARENTCOM
                    strSql2 = " AND MainCategoryCode IN ('6', '7')"
                Case B2Comp.LEVEL_1_CODE_MINORINTEREST
                    strSql2 = " AND MainCategoryCode IN ('9')"
                Case B2Comp.LEVEL_1_CODE_OTHER_MINORINTEREST
                    strSql2 = " AND MainCategoryCode IN ('6', '7', '8', '9')"
                Case B2Comp.LEVEL_1_CODE_EXTRAITEMS
                    strSql2 = " AND MainCategoryCode IN ('10')"
                Case B2Comp.LEVEL_1_CODE_FINANCIALINCOMESTATE
                    strSql2 = " AND MainCategoryCode IN ('11')"
            End Select

            If sOtherGroupFileCode = "" Then
                strGroupCode = CStr(GroupId)

            Else
                strGroupCode = sOtherGroupFileCode.Replace("'", "''")
            End If

            strSQL = "SELECT * FROM M_CashFlow_MainCategory WITH (NOLOCK) WHERE GroupCode = '" & strGroupCode & "'"
            ' Under iType 0 both the code and the description must match a row inside the allowed
            ' set for the Level-1 code.
            If iType = 0 Then
                sData = sCode
                sData = sData.Replace("'", "''")
                sDescription = sDesc
                sDescription = sDescription.Replace("'", "''")
                strSQL = strSQL & " AND MainCategoryCode = '" & sData & "' AND Description = '" & sDescription & "'" & strSql2
            Else
                strSQL &= strSql2
            End If

            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ' True comes only from iType 0. The listing branches leave the
                                ' result False.
                                gf_ValidatedCFMainCat = True
                                ' segment code
                                sReturnMsg = .Rows(0)("Fin_MainCategoryCode")
                            Else
                                sReturnMsg = "You are just allowed to define "
                                For index = 0 To .Rows.Count - 1
                                    ' iType 1 lists codes rather than descriptions. Example: for
                                    ' assets, with rows for categories 2 and 3, the message reads
                                    ' You are just allowed to define ''2'' or ''3'' on this field.
                                    If iType = 1 Then
                                        sReturnMsg = sReturnMsg & "''" & .Rows(index)("MainCategoryCode") & "''" & " or "
                                    Else
                                        sReturnMsg = sReturnMsg & "''" & .Rows(index)("Description") & "''" & " or "
                                    End If
                                    If index = .Rows.Count - 1 Then
                                        ' Removing the last three characters cuts "or " from the
                                        ' final separator and leaves one space before the closing
                                        ' words.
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
            ' A failed query returns False and leaves sReturnMsg unchanged from before the
            ' failure.
            gf_ValidatedCFMainCat = False
        End Try
    End Function

    ''' <summary>
    ''' Checks a cash-flow sub-category by exact code and description within the group, with no
    ''' Level-1 restriction. A match returns True and its Fin_SubCategoryCode.
    ''' </summary>
    Public Function gf_ValidatedCFSubCat(ByRef sCode As String, _
                                     ByRef sDesc As String, _
                                     ByRef sFinSubCategoryCode As String, _
                                     ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_ValidatedCFSubCat = False
            Dim strSQL As String = ""
            Dim strGroupCode As String = ""
            Dim ds As New DataSet
            Dim sData As String
            Dim sDescription As String

            sData = sCode
            sData = sData.Replace("'", "''")
            sDescription = sDesc
            sDescription = sDescription.Replace("'", "''")

            If sOtherGroupFileCode = "" Then
                strGroupCode = CStr(GroupId)

            Else
                strGroupCode = sOtherGroupFileCode.Replace("'", "''")
            End If


            strSQL = "SELECT * FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE GroupCode = '" & _
                strGroupCode & "' AND SubCategoryCode = '" & sData _
                    & "' AND       Description = '" & sDescription & "'"


            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row's Fin code is returned. A null value
                            ' would raise an exception that the Catch turns into False.
                            sFinSubCategoryCode = .Rows(0)("Fin_SubCategoryCode")
                            gf_ValidatedCFSubCat = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedCFSubCat = False
        End Try
    End Function


End Class
