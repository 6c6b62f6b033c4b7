' Validates one row of an imported cash-flow template at a time and resolves the codes it names
' into internal codes. Each check comes as a pair: a wrapper writes failures to the caller's error
' log through ps_ImportCFTempExcelValidation_Error, and a checker runs staged lookups that stop at
' the first failure. The first checker searches a DataTable supplied by the caller. The others
' query the database through clsConnection.gf_ExecuteDataset, using the class-level GroupID. The
' checker's message parameter carries either the error text or, on success, the resolved code,
' which the wrapper copies into its own output parameter.
Imports FMergeBusiness
Imports FMergeBusiness.clsFunctionNew
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Public Class clsAutomationCFTemplate
    Inherits clsData

#Region "  Validate Import CF Template Function  "

    ''' <summary>
    ''' dtbCFTrf must hold the columns COA_Code, Type, Level4 and Fin_COA_Code. Select on a missing
    ''' column throws, so the Catch returns False and nothing is logged. The zero-based iRow is
    ''' reported as iRow + 1, and each logged entry passes error type 9 with the checker's message.
    ''' </summary>
    Public Function gf_ValidateCFTrf(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCOACode As String, _
                                     ByRef tblErrorLog As DataTable, ByRef iRow As Integer, ByRef strColumnCOACodeIndex As String, _
                                     ByRef strColumnCOAIndex As String, ByRef sOrWorksheetName As String, _
                                     ByRef dtbCFTrf As DataTable) As Boolean
        Try
            ' Starts as True so that only a failed check or an exception turns the result False.
            gf_ValidateCFTrf = True
            Dim sErr As String = ""
            Dim iErrType As Integer = 0

            ' sErr has two jobs: on failure it holds the message to log, and on success it holds
            ' the Fin_COA_Code found.
            If gf_ValidatedCFTrf(sCode, sDesc, sErr, iErrType, dtbCFTrf) = False Then
                If iErrType = 1 Then
                    ' Error type 1 comes from stages 1 and 2, where only the code is at fault, so
                    ' only the code cell is flagged.
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOACodeIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                Else
                    ' Every other type, including a 0 left unchanged when the checker failed
                    ' inside its Catch, flags both the code and the description cell with the same
                    ' message.
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOACodeIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOAIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                End If
                gf_ValidateCFTrf = False

            Else
                ' sFinCOACode is written only on success and keeps its incoming value on any
                ' failure.
                sFinCOACode = sErr
            End If

        Catch ex As Exception
            ' An exception here goes to the shared handler and adds no row to tblErrorLog.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCFTrf = False
        End Try

    End Function

    ''' <summary>
    ''' Runs three checks, each narrower than the last, against the in-memory table. Each early
    ''' Return leaves the result False. Only stage 3 sets it True.
    ''' </summary>
    Private Function gf_ValidatedCFTrf(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, _
                                       ByRef iErrorType As Integer, ByRef dtbCFTrf As DataTable) As Boolean

        Try
            gf_ValidatedCFTrf = False

            Dim sCodeTemp As String = sCode
            Dim sDescTemp As String = sDesc
            ' Doubling single quotes keeps the value inside the quoted literal of the Select
            ' filter, so a code of A'1 is searched as 'A''1'.
            sCodeTemp = sCodeTemp.Replace("'", "''")
            sDescTemp = sDescTemp.Replace("'", "''")

            ''1) Check if COA Level Four Code exists
            With dtbCFTrf
                ' An empty table fails at this first stage with type 1, before any Type or
                ' description filter is tried.
                If .Rows.Count > 0 Then
                    If .Select("COA_Code = '" & sCodeTemp & "'").Length = 0 Then
                        sReturnMsg = "COA Level Four Code is incorrect"
                        iErrorType = 1
                        Return False
                    End If
                Else
                    sReturnMsg = "COA Level Four Code is incorrect"
                    iErrorType = 1
                    Return False
                End If
            End With

            ''2A) Validate COA
            ''check for BS filter data
            With dtbCFTrf
                If .Rows.Count > 0 Then
                    Dim dr1() As DataRow 'Validation master table COA (2A)
                    ' The code must also appear on a row whose Type is BS. A code found only under
                    ' other types fails here as "not allowed" with type 1.
                    dr1 = .Select("COA_Code = '" & sCodeTemp & "' AND Type = 'BS'")

                    If dr1.Length = 0 Then
                        sReturnMsg = "This COA Level Four Code is not allowed"
                        iErrorType = 1
                        Return False
                    End If
                Else
                    sReturnMsg = "This COA Level Four Code is not allowed"
                    iErrorType = 1
                    Return False
                End If
            End With


            ''3) Check if description matches the Code
            With dtbCFTrf
                If .Rows.Count > 0 Then

                    Dim dr() As DataRow
                    ' Code, Level4 description and Type must all match on one row. The string
                    ' comparison follows the table's CaseSensitive setting.
                    dr = .Select("COA_Code = '" & sCodeTemp & "' AND Level4 = '" & sDescTemp & "' AND Type = 'BS'")

                    If dr.Length > 0 Then
                        gf_ValidatedCFTrf = True
                        ' When several rows match, the first one supplies the code. The Object
                        ' value is converted to String, and a DBNull would throw into the Catch.
                        sReturnMsg = dr(0).Item("Fin_COA_Code")

                    Else
                        sReturnMsg = "COA Level Four Code and Description do not match"
                        ' Type 2 tells the wrapper to flag both the code and the description
                        ' cells.
                        iErrorType = 2
                    End If

                Else
                    sReturnMsg = "COA Level Four Code and Description do not match"
                    iErrorType = 2
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' The exception text becomes the message while iErrorType stays at the caller's value.
            ' From the wrapper that is 0, so both cells are logged with this text.
            sReturnMsg = ex.Message
            gf_ValidatedCFTrf = False
        End Try
    End Function

#End Region

#Region "  Validate Import CF Template Function (Previous - Non Cashflow)  "
    ''' <summary>
    ''' Same flow as gf_ValidateCFTrf, but the checker validates against database tables filtered by
    ''' GroupID rather than a supplied table.
    ''' </summary>
    Private Function gf_ValidateCFNonCash(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCOACode As String, _
                                     ByRef tblErrorLog As DataTable, ByRef iRow As Integer, ByRef strColumnCOACodeIndex As String, _
                                     ByRef strColumnCOAIndex As String, ByRef sOrWorksheetName As String) As Boolean
        Try
            gf_ValidateCFNonCash = True
            Dim sErr As String = ""
            Dim iErrType As Integer = 0

            ' On success sErr carries the Fin_COA_Code returned by the stage 3 query.
            If gf_ValidatedCFNonCash(sCode, sDesc, sErr, iErrType) = False Then
                If iErrType = 1 Then
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOACodeIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                Else
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOACodeIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOAIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                End If
                ' Set after logging so the caller sees failure even though several cells may have
                ' been logged.
                gf_ValidateCFNonCash = False

            Else
                sFinCOACode = sErr
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCFNonCash = False
        End Try

    End Function

    ''' <summary>
    ''' Each stage sends its own query. When a stage's DataSet comes back with no table, that
    ''' stage's row check is skipped and the next stage runs.
    ''' </summary>
    Private Function gf_ValidatedCFNonCash(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, _
                                       ByRef iErrorType As Integer) As Boolean

        Try
            gf_ValidatedCFNonCash = False
            Dim SQLTemp As String = ""
            Dim SQLMaster As String = ""
            Dim ds As New DataSet

            Dim sCodeTemp As String = sCode
            Dim sDescTemp As String = sDesc
            sCodeTemp = sCodeTemp.Replace("'", "''")
            sDescTemp = sDescTemp.Replace("'", "''")

            ''1A) Validate COA
            SQLMaster = "SELECT * FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & GroupID & "'"
            ' Stage 1 only checks that the code exists in ListCOA for the current group. Stage 2
            ' then applies the stricter filters.
            SQLTemp = SQLMaster & " AND COA_Code = '" & sCodeTemp & "'"
            ds = clsConnection.gf_ExecuteDataset(SQLTemp)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "COA Level Four Code is incorrect"
                            iErrorType = 1
                            Return False
                        End If
                    End With
                End If
            End With

            ''2) Check if COA Level Four Code is an allowed PL code
            SQLMaster = "SELECT Fin_COA_Code, COA_Code, A.Description"
            ' Joins level four up through levels three, two and one, and to the cash-flow sub and
            ' main categories. A code passes only if every join finds a row and the Type,
            ' level-one and main-category filters hold.
            SQLMaster = SQLMaster & " FROM M_COA_LevelFour A WITH (NOLOCK)"
            SQLMaster = SQLMaster & " INNER JOIN M_COA_LevelThree B WITH (NOLOCK)"
            SQLMaster = SQLMaster & " ON      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code"
            SQLMaster = SQLMaster & "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK)"
            SQLMaster = SQLMaster & " ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code"
            SQLMaster = SQLMaster & "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK)"
            SQLMaster = SQLMaster & " ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
            SQLMaster = SQLMaster & "      INNER JOIN M_CashFlow_SubCategory E WITH (NOLOCK)"
            SQLMaster = SQLMaster & " ON A.Fin_SubCategoryCode = E.Fin_SubCategoryCode"
            SQLMaster = SQLMaster & "      INNER JOIN M_CashFlow_MainCategory F WITH (NOLOCK)"
            SQLMaster = SQLMaster & " ON E.Fin_MainCategoryCode = F.Fin_MainCategoryCode"
            SQLMaster = SQLMaster & " WHERE A.GroupCode='" & GroupID & "' AND D.Type='PL'"
            SQLMaster = SQLMaster & " AND COA_LevelOne_Code <> '52' AND       MainCategoryCode IN ('6', '7', '9') "
            ' SQLMaster keeps the filters without the code clause, so stage 3 can add the code and
            ' the description to the same base.
            SQLTemp = SQLMaster & " AND COA_Code = '" & sCodeTemp & "'"
            ' The stage 1 DataSet is released before the variable is reassigned.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(SQLTemp)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "This COA Level Four Code is not allowed"
                            iErrorType = 1
                            Return False
                        End If
                    End With
                End If
            End With

            ''3) Check if description matches the Code
            SQLTemp = SQLMaster & " AND COA_Code = '" & sCodeTemp & "' AND A.Description = '" & sDescTemp & "'"
            ' The description match repeats every stage 2 filter. A description that matches only
            ' under a disallowed category therefore still fails, with type 2. Text comparison
            ' follows the database collation.
            ds = clsConnection.gf_ExecuteDataset(SQLTemp)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCFNonCash = True
                            ' The first returned row supplies Fin_COA_Code, which the wrapper
                            ' hands back as sFinCOACode.
                            sReturnMsg = .Rows(0).Item("Fin_COA_Code")

                        Else
                            sReturnMsg = "COA Level Four Code and Description do not match"
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedCFNonCash = False
        End Try
    End Function
#End Region

#Region "  Validate Import CF Template Function  "

    ''' <summary>
    ''' The caller supplies sFinMainCategoryCode as input. On success sFinCashFlowExtraCode receives
    ''' the Fin_CashFlow_Extra_Code found, and on failure it is left unchanged.
    ''' </summary>
    Private Function gf_ValidateCFNCIAcq(ByRef sCode As String, ByRef sDesc As String, _
                                     ByRef tblErrorLog As DataTable, ByRef iRow As Integer, ByRef strColumnNCIAcqCodeIndex As String, _
                                     ByRef strColumnNCIAcqIndex As String, ByRef sOrWorksheetName As String, _
                                     ByRef sFinCashFlowExtraCode As String, ByRef sFinMainCategoryCode As String) As Boolean
        Try
            gf_ValidateCFNCIAcq = True
            Dim sErr As String = ""
            Dim iErrType As Integer = 0

            ' sFinMainCategoryCode is passed through to stage 2, which limits the allowed codes to
            ' that main category.
            If gf_ValidatedCFNCIAcq(sCode, sDesc, sFinMainCategoryCode, sErr, iErrType) = False Then
                If iErrType = 1 Then
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnNCIAcqCodeIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                Else
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnNCIAcqCodeIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnNCIAcqIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                End If
                gf_ValidateCFNCIAcq = False

            Else
                sFinCashFlowExtraCode = sErr
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCFNCIAcq = False
        End Try

    End Function

    Private Function gf_ValidatedCFNCIAcq(ByRef sCode As String, ByRef sDesc As String, ByRef sFinMainCategoryCode As String, ByRef sReturnMsg As String, _
                                       ByRef iErrorType As Integer) As Boolean

        Try
            gf_ValidatedCFNCIAcq = False
            Dim SQLTemp As String = ""
            Dim SQLMaster As String = ""
            Dim ds As New DataSet

            Dim sCodeTemp As String = sCode
            Dim sDescTemp As String = sDesc
            sCodeTemp = sCodeTemp.Replace("'", "''")
            sDescTemp = sDescTemp.Replace("'", "''")

            ''1A) Validate NCI/Acq/Disp Item Code
            SQLMaster = "SELECT * FROM M_CashFlow_Extra WITH (NOLOCK)"
            ' Stage 1 has no group filter, so a code that exists under any group passes here. The
            ' group is checked in stage 2.
            SQLTemp = SQLMaster & " WHERE CashFlow_Extra_Code = '" & sCodeTemp & "'"
            ds = clsConnection.gf_ExecuteDataset(SQLTemp)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "NCI/Acq/Disp Item Code is incorrect"
                            iErrorType = 1
                            Return False
                        End If
                    End With
                End If
            End With


            ' The same table is joined to the main categories and limited to GroupID and the
            ' caller's Fin_MainCategoryCode. For example, a code that exists but belongs to
            ' another main category fails here with type 1.
            SQLMaster = "SELECT * FROM M_CashFlow_Extra A WITH (NOLOCK) INNER JOIN M_CashFlow_MainCategory B WITH (NOLOCK)"
            SQLMaster = SQLMaster & " ON      A.MainCategoryCode = B.MainCategoryCode"
            ' The main category code gets the same quote doubling as sCode and sDesc, done inline
            ' because it has no temporary copy.
            SQLMaster = SQLMaster & " WHERE GroupCode = '" & GroupID & "' AND Fin_MainCategoryCode = '" & Replace(sFinMainCategoryCode, "'", "''") & "' "
            SQLTemp = SQLMaster & " AND CashFlow_Extra_Code = '" & sCodeTemp & "'"
            ' The stage 1 DataSet is released before the second query replaces it.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteDataset(SQLTemp)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "This NCI/Acq/Disp Item Code is not allowed for the selected Cash Flow Main Category"
                            iErrorType = 1
                            Return False
                        End If
                    End With
                End If
            End With

            ''3) Check if description matches the Code
            SQLTemp = SQLMaster & " AND CashFlow_Extra_Code = '" & sCodeTemp & "' AND A.Description = '" & sDescTemp & "'"
            ' Stage 3 adds the description to the group and category filters, so a description
            ' match counts only for a code allowed in the selected category.
            ds = clsConnection.gf_ExecuteDataset(SQLTemp)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCFNCIAcq = True
                            ' The SELECT * over the join exposes the column as
                            ' Fin_CashFlow_Extra_Code. The first row's value is converted to
                            ' String for the wrapper.
                            sReturnMsg = .Rows(0).Item("Fin_CashFlow_Extra_Code")

                        Else
                            sReturnMsg = "NCI/Acq/Disp Item Code and Description do not match"
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedCFNCIAcq = False
        End Try
    End Function

#End Region

#Region "  Validate Import CF Template Function  "

    ''' <summary>
    ''' Same wrapper flow as the other checks. On success sFinHeaderCode receives Fin_HeaderCode,
    ''' and on failure it is left unchanged.
    ''' </summary>
    Private Function gf_ValidateCFHeaderWorkCap(ByRef sCode As String, ByRef sDesc As String, _
                                     ByRef tblErrorLog As DataTable, ByRef iRow As Integer, ByRef strColumnHedaerCodeIndex As String, _
                                     ByRef strColumnHeaderIndex As String, ByRef sOrWorksheetName As String, _
                                     ByRef sFinHeaderCode As String) As Boolean
        Try
            gf_ValidateCFHeaderWorkCap = True
            Dim sErr As String = ""
            Dim iErrType As Integer = 0

            ' This checker takes no group or category input; its header filter is fixed inside the
            ' query.
            If gf_ValidatedCFHeaderWorkCap(sCode, sDesc, sErr, iErrType) = False Then
                If iErrType = 1 Then
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnHedaerCodeIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                Else
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnHedaerCodeIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                    ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnHeaderIndex, iRow + 1, 9, sErr, sOrWorksheetName)
                End If
                gf_ValidateCFHeaderWorkCap = False

            Else
                sFinHeaderCode = sErr
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateCFHeaderWorkCap = False
        End Try

    End Function

    Private Function gf_ValidatedCFHeaderWorkCap(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, _
                                       ByRef iErrorType As Integer) As Boolean

        Try
            gf_ValidatedCFHeaderWorkCap = False
            Dim SQLTemp As String = ""
            Dim SQLMaster As String = ""
            Dim ds As New DataSet

            Dim sCodeTemp As String = sCode
            Dim sDescTemp As String = sDesc
            sCodeTemp = sCodeTemp.Replace("'", "''")
            sDescTemp = sDescTemp.Replace("'", "''")

            ''1A) Validate Header
            ''check for working capital only data
            SQLMaster = "SELECT Fin_HeaderCode, HeaderCode AS Code, Description"
            ' Only headers stored with Fin_HeaderCode 2 are searched. A header code present under
            ' any other value fails with "CF Header Code is incorrect", type 1.
            SQLMaster = SQLMaster & " FROM M_CashFlow_Header WITH (NOLOCK)"
            SQLMaster = SQLMaster & " WHERE Fin_HeaderCode = 2"
            ' HeaderCode is compared as a quoted string, while Fin_HeaderCode is compared with the
            ' unquoted number 2.
            SQLTemp = SQLMaster & " AND HeaderCode = '" & sCodeTemp & "'"
            ds = clsConnection.gf_ExecuteDataset(SQLTemp)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "CF Header Code is incorrect"
                            iErrorType = 1
                            Return False
                        End If
                    End With
                End If
            End With

            ''3) Check if description matches the Code
            SQLTemp = SQLMaster & " AND HeaderCode = '" & sCodeTemp & "' AND Description = '" & sDescTemp & "'"
            ' Stage 3 adds the description to the same fixed header filter. A mismatch returns
            ' type 2, so the wrapper flags both the code and the description cells.
            ds = clsConnection.gf_ExecuteDataset(SQLTemp)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedCFHeaderWorkCap = True
                            ' The WHERE clause fixes Fin_HeaderCode at 2, so a successful match
                            ' always returns that value, converted to the string "2".
                            sReturnMsg = .Rows(0).Item("Fin_HeaderCode")

                        Else
                            sReturnMsg = "CF Header Code and Description do not match"
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' As in the other checkers, the exception text is logged against both cells because
            ' iErrorType is still 0.
            sReturnMsg = ex.Message
            gf_ValidatedCFHeaderWorkCap = False
        End Try
    End Function

#End Region

End Class
