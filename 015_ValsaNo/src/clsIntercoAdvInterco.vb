''' -----------------------------------------------------------------------------
''' <summary>
''' This class handles all the background process on Advanced InterCompany Form
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class clsIntercoAdvInterco
    Inherits FMergeBusiness.clsData

#Region " Base Class Procedure"


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function validate the data of the forms
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_Validate() As Boolean


    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function saves the data of the forms
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function deletes the current record from the database
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function is used to initialize the form
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_IntializeForm() As Boolean


    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' This function gets the information of the current record from the database
    ''' </summary>
    ''' <returns>
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function gf_RetrieveRecord() As DataSet


    End Function
#End Region

#Region " Custom Procedure"


    ''' <summary>
    ''' Function to validate whether the entity currency info is valid or not.
    ''' </summary>
    ''' <param name="sCode"></param>
    ''' <param name="sDesc"></param>
    ''' <returns>True if valid. False otherwise.</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidatedCurrency(ByRef sCode As String, ByRef sDesc As String) As Boolean

        ' Valid means M_Currency holds a row for the current GroupId whose CurrencyCode and
        ' Description both equal the given values exactly; any mismatch in either field gives
        ' False.
        Dim sSQLString As String
        Dim userDS As DataSet
        Dim sCodeUserText As String
        Dim sDescUserText As String

        Try
            ' The result starts False, and only a returned row turns it True.
            gf_ValidatedCurrency = False
            sSQLString = ""
            userDS = New DataSet

            ' Each single quote is doubled so the value stays inside its SQL string literal; for
            ' example, a code typed as A'B becomes A''B in the query. GroupId is inserted as it
            ' stands.
            sCodeUserText = sCode
            sCodeUserText = sCodeUserText.Replace("'", "''")
            sDescUserText = sDesc
            sDescUserText = sDescUserText.Replace("'", "''")

            sSQLString = "SELECT * FROM M_Currency WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND CurrencyCode = '" & sCodeUserText & "' AND Description = '" & sDescUserText & "'"
            userDS = clsConnection.gf_ExecuteDataset(sSQLString)

            ' Both the table count and the row count are checked, so an empty DataSet or an empty
            ' result both give False. One matching row is enough, and duplicate rows change
            ' nothing.
            With userDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCurrency = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' No error handler is called here, so a failed query returns the same False as a
            ' currency that simply does not match.
            gf_ValidatedCurrency = False
        End Try

    End Function

    ''' <summary>
    ''' Function to validate whether the currency info (for entity) is valid or not.
    ''' </summary>
    ''' <param name="sEntityCode"></param>
    ''' <param name="sIsReference"></param>
    ''' <param name="sCode"></param>
    ''' <param name="sDesc"></param>
    ''' <param name="sReturnCode">return correct currency code if imported code does not tally</param>
    ''' <param name="sReturnDesc">return correct currency description if imported description does not tally</param>
    ''' <returns>True if valid. False otherwise.</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidatedCurrency(ByRef sEntityCode As String, ByRef sIsReference As String, ByRef sCode As String, ByRef sDesc As String, ByRef sReturnCode As String, ByRef sReturnDesc As String) As Boolean

        ' Two queries run in order. The first finds the currency actually held by the entity and
        ' hands it back through sReturnCode and sReturnDesc. The second runs the same query with
        ' the caller's code and description added as filters, and decides the result.
        Dim sSQLString As String
        Dim sTempSQL As String
        Dim userDS As DataSet
        Dim sCodeUserText As String
        Dim sDescUserText As String

        Try
            ' The result stays False unless the second query returns a row.
            gf_ValidatedCurrency = False
            sTempSQL = ""
            sSQLString = ""
            userDS = New DataSet

            ' The CTE joins main entities, tagged 'No', and entity references, tagged 'Yes', each
            ' to M_Currency for the current group. The outer WHERE then picks one entity, so
            ' sIsReference must be exactly Yes or No for any row to match. The outer WHERE is kept
            ' as the last clause because the second query appends its filters to this string.
            sSQLString = ";WITH tblTemp(EntityCode, EntityReference, Fin_CurrencyCode, CurrencyCode, Currency) AS " & _
                            " ( " & _
                            "     SELECT Fin_Entity_Main_Code, 'No', A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                            "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON  " & _
                            "          A.Fin_CurrencyCode = B.Fin_CurrencyCode " & _
                            "     WHERE Group_Code = '" & clsData.GroupId & "' " & _
                            "     UNION ALL  " & _
                            "     SELECT Fin_EntityReference_Code, 'Yes', A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                            "     FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                            "          A.Fin_CurrencyCode = B.Fin_CurrencyCode" & _
                            "     WHERE A.GroupCode = '" & clsData.GroupId & "'  " & _
                            ") SELECT * FROM tblTemp WHERE EntityCode = '" & Replace(sEntityCode, "'", "''") & "'" & _
                            " AND EntityReference = '" & Replace(sIsReference, "'", "''") & "'"

            ' When no row comes back, sReturnCode and sReturnDesc are left with whatever values
            ' the caller passed in. When several rows come back, only the first is used.
            userDS = clsConnection.gf_ExecuteDataset(sSQLString)

            With userDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sReturnCode = .Rows(0)("CurrencyCode")
                            sReturnDesc = .Rows(0)("Currency")
                        End If
                    End With
                End If
            End With

            ' The user's code and description are escaped the same way as the entity values before
            ' they are placed in the query.
            sCodeUserText = sCode
            sCodeUserText = sCodeUserText.Replace("'", "''")
            sDescUserText = sDesc
            sDescUserText = sDescUserText.Replace("'", "''")

            ' The extra ANDs attach to the outer WHERE on tblTemp, so they filter on the CTE
            ' columns CurrencyCode and Currency. For example, if entity E1 holds USD and the
            ' import says USD with the matching description, a row returns and the result is True.
            ' If the import says EUR, no row returns, the result is False, and sReturnCode still
            ' reads USD.
            sTempSQL = sSQLString & " AND CurrencyCode = '" & sCodeUserText & "'" & _
                                        " AND Currency = '" & sDescUserText & "'"

            userDS = clsConnection.gf_ExecuteDataset(sTempSQL)

            With userDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCurrency = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' An exception raised after the first query can leave sReturnCode and sReturnDesc
            ' already filled even though False is returned.
            gf_ValidatedCurrency = False
        End Try

    End Function

    ''' <summary>
    ''' Function to validate whether the currency info (for entity) is valid or not.
    ''' </summary>
    ''' <param name="sEntityCode"></param>
    ''' <param name="sIsReference"></param>
    ''' <param name="sCode"></param>
    ''' <param name="sDesc"></param>
    ''' <param name="sReturnCode">return correct currency code if imported code does not tally</param>
    ''' <param name="sReturnDesc">return correct currency description if imported description does not tally</param>
    ''' <param name="sCurrencyMethod">Return currency method: 1 -> local currency; 2 -> contra entity's currency</param>
    ''' <returns>True if valid. False otherwise.</returns>
    ''' <remarks></remarks>
    Public Function gf_ValidatedCurrency(ByRef sEntityCode As String, _
                                         ByRef sIsReference As String, _
                                         ByRef sContraEntityCode As String, _
                                         ByRef sCode As String, _
                                         ByRef sDesc As String, _
                                         ByRef sReturnCode As String, _
                                         ByRef sReturnDesc As String, _
                                         ByRef sCurrencyMethod As String, _
                                         ByRef blnImportSubGroup As Boolean) As Boolean

        ' An imported currency is accepted if it matches either the entity's own currency (method
        ' 1) or the contra entity's currency (method 2). When blnImportSubGroup is True, only the
        ' contra entity's currency is accepted. The expected code and description are reported
        ' back in any case.
        Dim sSQLString As String
        Dim userDS As DataSet
        Dim sCodeUserText As String
        Dim sDescUserText As String

        Try
            ' The result is False unless the final query returns a row, and sCurrencyMethod is set
            ' only in that case.
            gf_ValidatedCurrency = False
            sSQLString = ""
            userDS = New DataSet

            ' This is the same entity and reference CTE as the six-argument overload, but the
            ' outer SELECT names only the columns that are read below.
            sSQLString = ";WITH tblTemp(EntityCode, EntityReference, Fin_CurrencyCode, CurrencyCode, Currency) AS " & _
                            " ( " & _
                            "     SELECT Fin_Entity_Main_Code, 'No', A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                            "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON  " & _
                            "          A.Fin_CurrencyCode = B.Fin_CurrencyCode " & _
                            "     WHERE Group_Code = '" & clsData.GroupId & "' " & _
                            "     UNION ALL  " & _
                            "     SELECT Fin_EntityReference_Code, 'Yes', A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                            "     FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                            "          A.Fin_CurrencyCode = B.Fin_CurrencyCode" & _
                            "     WHERE A.GroupCode = '" & clsData.GroupId & "'  " & _
                            ") SELECT EntityCode, Fin_CurrencyCode, CurrencyCode, Currency FROM tblTemp WHERE EntityCode = '" & Replace(sEntityCode, "'", "''") & "'" & _
                            " AND EntityReference = '" & Replace(sIsReference, "'", "''") & "'"

            ' The entity's own currency is placed in the return values first; the contra lookup
            ' below may then replace it or extend it.
            userDS = clsConnection.gf_ExecuteDataset(sSQLString)

            With userDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sReturnCode = .Rows(0)("CurrencyCode")
                            sReturnDesc = .Rows(0)("Currency")
                        End If
                    End With
                End If
            End With

            'Get the currency info for cotra entity
            sSQLString = "SELECT Fin_Entity_Main_Code, A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                            "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                            "          A.Fin_CurrencyCode = B.Fin_CurrencyCode" & _
                            "     WHERE Group_Code = '" & clsData.GroupId & "' and Fin_Entity_Main_Code = '" & Replace(sContraEntityCode, "'", "''") & "'"

            ' The contra entity is looked up only among main entities, never among entity
            ' references. This query does not rename its columns, so the description is read from
            ' the column Description rather than Currency.
            userDS = clsConnection.gf_ExecuteDataset(sSQLString)

            With userDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'if combine subgroup, overwrite the value with contra entity's currency code
                            If blnImportSubGroup = True Then
                                ' In subgroup mode, the contra entity's currency becomes the only
                                ' expected value, replacing the entity's own.
                                sReturnCode = .Rows(0)("CurrencyCode")
                                sReturnDesc = .Rows(0)("Description")
                            Else
                                ' When the two currencies differ, both are offered, joined by " or
                                ' ". For example, USD with a contra of EUR gives sReturnCode "USD
                                ' or EUR". When they are equal, nothing is added. If the entity
                                ' lookup found no row, the comparison and the join use the value
                                ' the caller passed in.
                                If .Rows(0)("CurrencyCode") <> sReturnCode Then
                                    sReturnCode = sReturnCode & " or " & .Rows(0)("CurrencyCode")
                                    sReturnDesc = sReturnDesc & " or " & .Rows(0)("Description")
                                End If
                            End If
                        End If
                    End With
                End If
            End With

            sCodeUserText = sCode
            sCodeUserText = sCodeUserText.Replace("'", "''")
            sDescUserText = sDesc
            sDescUserText = sDescUserText.Replace("'", "''")

            ' Without subgroup mode, a UNION ALL tests both methods at once. Branch 1 requires the
            ' entity's own currency to equal the user's code and description. Branch 2 requires
            ' the contra entity's currency to equal them.
            If blnImportSubGroup = False Then
                sSQLString = ";WITH tblTemp(CurrencyMethod, EntityCode, EntityReference, Fin_CurrencyCode, CurrencyCode, Currency) AS " & _
                                    " ( " & _
                                    "     SELECT 1 AS CurrencyMethod, Fin_Entity_Main_Code, 'No', A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                                    "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON  " & _
                                    "          A.Fin_CurrencyCode = B.Fin_CurrencyCode WHERE Group_Code = '" & clsData.GroupId & "' " & _
                                    "     UNION ALL  " & _
                                    "     SELECT 1 AS CurrencyMethod, Fin_EntityReference_Code, 'Yes', A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                                    "     FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                                    "          A.Fin_CurrencyCode = B.Fin_CurrencyCode " & _
                                    "     WHERE A.GroupCode = '" & clsData.GroupId & "'  " & _
                                    ") SELECT CurrencyMethod, EntityCode, Fin_CurrencyCode, CurrencyCode, Currency FROM tblTemp WHERE EntityCode = '" & Replace(sEntityCode, "'", "''") & "'" & _
                                    " AND EntityReference = '" & Replace(sIsReference, "'", "''") & "' AND " & _
                                    "      CurrencyCode = '" & sCodeUserText & "' AND Currency = '" & sDescUserText & "'" & _
                                    " UNION ALL                           SELECT 2 AS CurrencyMethod, Fin_Entity_Main_Code, A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                                    "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                                    "          A.Fin_CurrencyCode = B.Fin_CurrencyCode" & _
                                    "     WHERE Group_Code = '" & clsData.GroupId & "' and Fin_Entity_Main_Code = '" & Replace(sContraEntityCode, "'", "''") & "'" & _
                                    " AND " & _
                                    "      CurrencyCode = '" & sCodeUserText & "' AND B.Description  = '" & sDescUserText & "'"
            Else
                ' In subgroup mode, only branch 2 is queried, so a match on the entity's own
                ' currency alone is not accepted.
                sSQLString = "SELECT 2 AS CurrencyMethod, Fin_Entity_Main_Code, A.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                                    "     FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                                    "          A.Fin_CurrencyCode = B.Fin_CurrencyCode" & _
                                    "     WHERE Group_Code = '" & clsData.GroupId & "' and Fin_Entity_Main_Code = '" & Replace(sContraEntityCode, "'", "''") & "'" & _
                                    " AND " & _
                                    "      CurrencyCode = '" & sCodeUserText & "' AND B.Description  = '" & sDescUserText & "'"
            End If

            ' The result depends only on whether some branch matched; the earlier lookups affect
            ' only the returned codes and descriptions.
            userDS = clsConnection.gf_ExecuteDataset(sSQLString)

            With userDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' CurrencyMethod comes back as 1 or 2 and is stored in the string as
                            ' "1" or "2". Only the first returned row is read.
                            sCurrencyMethod = .Rows(0)("CurrencyMethod")
                            gf_ValidatedCurrency = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

            ' As in the other overloads, an exception is not reported, and any return values
            ' already assigned keep their new contents.
            gf_ValidatedCurrency = False
        End Try

    End Function

#End Region


End Class
