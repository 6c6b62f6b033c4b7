' Checks code and description cells read from an imported worksheet against lookup tables of the
' current GroupId, and checks that a SOCIE template code or description is not already taken. Each
' gf_Validate... wrapper calls a matching gf_Validated... worker. The worker returns either an
' error text with an error type, or a Fin code carried back through the same message argument. On
' failure the wrapper reports the text against the code column, or against both code and
' description columns, at the worksheet row; on success it copies the Fin code into its output
' argument. The sub-level checks filter on the Fin code of their main entry, so the main check
' must run first. gf_ValidatedSOCIESection checks a transaction type code such as the one the
' SOCIE main worker returns.
Imports System
Imports System.Data
Imports System.Object
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports RalviRel.clsFileSystem
Imports RalviRel.clsString
Imports FMergeControl.ctlWait
Imports clsMsExcel = FMergeBusiness.clsMsExcel
Imports clsMsWord = FMergeBusiness.clsMsWord
Imports FmergeReport.FmergeReport
Imports GraphLibrary.GraphLib

Partial Public Class clsAutomationSOCIETemplate
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True when no template row in the group has the given code (or description), so the
    ''' value can be used; any matching row returns False.
    ''' </summary>
    Private Function gf_ValidatedSOCIETempCodeDesc(ByRef sValidated As String, ByRef iType As Integer, ByRef sFinSOCIETemplateCode As String) As Boolean
        Try
            ' Starts as True, so a query that returns no tables at all also counts as "not in
            ' use".
            gf_ValidatedSOCIETempCodeDesc = True
            Dim dsValidated As New DataSet
            Dim sSql As String
            Dim sValidatedTemp As String

            sValidatedTemp = sValidated
            ' Single quotes are doubled so the value can sit inside the SQL string literal built
            ' below.
            sValidatedTemp = sValidatedTemp.Replace("'", "''")

            sSql = "SELECT * FROM Trx_SOCIE_Template_Main WITH (NOLOCK) WHERE GroupCode = " & GroupId & " AND "

            ' Only the SOCIETempCode search type matches on the code column; any other iType value
            ' matches on Description.
            If iType = SearchCodeDesc.SOCIETempCode Then
                sSql = sSql & "SOCIE_Template_Code = '" & sValidatedTemp & "'"
            Else
                sSql = sSql & "Description = '" & sValidatedTemp & "'"
            End If

            ' A non-empty template code leaves that record out of the search, so re-checking an
            ' existing template against its own code or description is not a clash; an empty value
            ' searches every template of the group.
            If sFinSOCIETemplateCode <> "" Then
                sSql = sSql & " AND Fin_SOCIE_Template_Code <> '" & Replace(sFinSOCIETemplateCode, "'", "''") & "'"
            End If

            dsValidated = gf_ExecuteDataset(sSql)

            With dsValidated
                If .Tables.Count > 0 Then
                    ' Any row found means the code or description is already used by another
                    ' template.
                    If .Tables(0).Rows.Count > 0 Then
                        gf_ValidatedSOCIETempCodeDesc = False
                        Exit Function
                    End If
                End If
            End With

        Catch ex As Exception
            ' Any failure, such as a query error, also reads as "in use", with nothing sent to
            ' gclsError.
            gf_ValidatedSOCIETempCodeDesc = False
        End Try
    End Function

    ''' <summary>
    ''' Wrapper for the OCI main check: reports failures for worksheet row iRow and, on success,
    ''' returns Fin_OtherCategoryCode through sFinOtherCategoryCode.
    ''' </summary>
    Private Function gf_ValidateOCIMainTranx(ByRef sCode As String, ByRef sDesc As String, ByRef tblErrorLog As DataTable, ByRef iRow As Integer, _
                                             ByRef strColumnCodeIndex As String, ByRef strColumnDescIndex As String, ByRef sOrWorksheetName As String, _
                                             ByRef sFinOtherCategoryCode As String) As Boolean
        Try
            gf_ValidateOCIMainTranx = True
            Dim sValidatedReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            ' sValidatedReturnMsg comes back holding either the error text or, on success, the Fin
            ' code.
            If Not Me.gf_ValidatedOCIMainTranx(sCode, sDesc, sValidatedReturnMsg, iErrorType) Then
                ' Error type 1 (unknown code) flags only the code column; any other type flags
                ' both columns. The row passed is one higher than iRow, so iRow 4 is reported as
                ' 5.
                If iErrorType = 1 Then
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                Else
                    ' This branch also runs for error type 0, which the worker leaves when it
                    ' fails through an exception or gets no tables back, so both columns are
                    ' flagged, with an empty text in the no-tables case.
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)

                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnDescIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateOCIMainTranx = False
            Else
                ' Only reached on success, when the worker has put the Fin_OtherCategoryCode value
                ' into the message variable.
                sFinOtherCategoryCode = sValidatedReturnMsg
            End If
        Catch ex As Exception
            ' An exception raised while reporting is passed to gclsError without rethrowing, and
            ' the row counts as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateOCIMainTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Two steps: first the code must exist in Trx_OtherCategory for the group (error type 1), then
    ''' code and description must match one row (error type 2). On success sReturnMsg holds that
    ''' row's Fin_OtherCategoryCode.
    ''' </summary>
    Private Function gf_ValidatedOCIMainTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, ByRef iErrorType As Integer) As Boolean
        Try
            ' Starts as False, so any path that leaves without a match reports failure.
            gf_ValidatedOCIMainTranx = False

            Dim dsValidated As New DataSet
            Dim sSql As String
            Dim sSqlTemp As String = ""
            Dim sValidatedCode As String
            Dim sValidatedDesc As String

            sSql = ""
            sValidatedCode = sCode
            sValidatedCode = sValidatedCode.Replace("'", "''")
            sValidatedDesc = sDesc
            sValidatedDesc = sValidatedDesc.Replace("'", "''")


            ' The base query is kept in sSqlTemp so the next step can add its own filters to the
            ' same group-scoped select.
            sSql = "SELECT Fin_OtherCategoryCode, OtherCategoryCode AS Code, Description FROM Trx_OtherCategory WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            sSqlTemp = sSql
            sSql = sSql & " AND OtherCategoryCode = '" & sValidatedCode & "'"

            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' When the query returns no tables, this check is skipped and the next
                        ' query decides.
                        If .Rows.Count = 0 Then
                            sReturnMsg = "OCI Transaction Main Code is incorrect"
                            iErrorType = 1
                            gf_ValidatedOCIMainTranx = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' The code is filtered again together with the description, so a description belonging
            ' to a different code does not count as a match.
            sSql = sSqlTemp & " AND OtherCategoryCode = '" & sValidatedCode & "' AND Description = '" & sValidatedDesc & "'"
            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedOCIMainTranx = True
                            ' If several rows share the code and description, the first one
                            ' returned supplies the Fin code.
                            sReturnMsg = .Rows(0).Item("Fin_OtherCategoryCode")
                        Else
                            sReturnMsg = "OCI Transaction Main Code and Description do not match"
                            ' Type 2 tells the wrapper the code is known but the description
                            ' differs, so both columns are flagged.
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' The exception text becomes the error text while iErrorType keeps its value, so the
            ' wrapper flags both columns if the first query did not finish.
            sReturnMsg = ex.Message
            gf_ValidatedOCIMainTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Wrapper for the OCI sub check; sFinOtherCategoryCode must already hold the Fin code found by
    ''' the OCI main check for the same row, since the worker filters on it.
    ''' </summary>
    Private Function gf_ValidateOCISubTranx(ByRef sCode As String, ByRef sDesc As String, ByRef tblErrorLog As DataTable, ByRef iRow As Integer, _
                                                 ByRef strColumnCodeIndex As String, ByRef strColumnDescIndex As String, ByRef sOrWorksheetName As String, _
                                                 ByRef sFinOtherCategoryCode As String, ByRef sFinOtherSubCategoryCode As String) As Boolean
        Try
            gf_ValidateOCISubTranx = True
            Dim sValidatedReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            ' The message variable carries either the error text or, on success,
            ' Fin_OtherSubCategoryCode.
            If Not Me.gf_ValidatedOCISubTranx(sCode, sDesc, sFinOtherCategoryCode, sValidatedReturnMsg, iErrorType) Then
                ' Both "unknown code" and "not allowed under this main" come back as type 1 and
                ' flag only the code column.
                If iErrorType = 1 Then
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                Else
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)

                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnDescIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateOCISubTranx = False
            Else
                ' Success case: copy the Fin sub code returned in the message variable.
                sFinOtherSubCategoryCode = sValidatedReturnMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateOCISubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Three steps: the sub code exists in the group, the sub code belongs to the given main, and
    ''' code plus description match. The first two failures return type 1, the last returns type 2.
    ''' </summary>
    Private Function gf_ValidatedOCISubTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFinOtherCategoryCode As String, ByRef sReturnMsg As String, ByRef iErrorType As Integer) As Boolean
        Try
            gf_ValidatedOCISubTranx = False

            Dim dsValidated As New DataSet
            Dim sSql As String
            Dim sSqlTemp As String = ""
            Dim sValidatedCode As String
            Dim sValidatedDesc As String

            sSql = ""
            sValidatedCode = sCode
            sValidatedCode = sValidatedCode.Replace("'", "''")
            sValidatedDesc = sDesc
            sValidatedDesc = sValidatedDesc.Replace("'", "''")


            ' All columns are selected because the later steps filter on Fin_OtherCategoryCode and
            ' read Fin_OtherSubCategoryCode.
            sSql = "SELECT * FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            sSqlTemp = sSql
            sSql = sSql & " AND OtherSubCategoryCode = '" & sValidatedCode & "'"

            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' No row for the code in this group: the code itself is wrong.
                        If .Rows.Count = 0 Then
                            sReturnMsg = "OCI Transaction Sub Code is incorrect"
                            iErrorType = 1
                            gf_ValidatedOCISubTranx = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' Same sub code, now limited to the main's Fin code. A sub code that exists in the
            ' group but whose rows carry a different Fin_OtherCategoryCode fails here.
            sSql = sSqlTemp & " AND Fin_OtherCategoryCode = '" & Replace(sFinOtherCategoryCode, "'", "''") & "' AND OtherSubCategoryCode = '" & sValidatedCode & "'"

            ' The previous result set is released before the variable is given the next one.
            dsValidated.Dispose()
            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "This OCI Transaction Sub Code is not allowed for the selected OCI Transaction Main"
                            iErrorType = 1
                            gf_ValidatedOCISubTranx = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' This step does not filter on the main code again; step two has already tied the sub
            ' code to it.
            sSql = sSqlTemp & " AND OtherSubCategoryCode = '" & sValidatedCode & "' AND Description = '" & sValidatedDesc & "'"
            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedOCISubTranx = True
                            ' The first matching row supplies the Fin sub code returned to the
                            ' wrapper.
                            sReturnMsg = .Rows(0).Item("Fin_OtherSubCategoryCode")
                        Else
                            sReturnMsg = "SOCIE Transaction Sub Code and Description do not match"
                            ' Type 2 makes the wrapper flag both the code and the description
                            ' column.
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' The exception text is returned as the error message; the wrapper reports it.
            sReturnMsg = ex.Message
            gf_ValidatedOCISubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Wrapper for the SOCIE main check; on success returns Fin_SOCIE_Tranx_Main_Code through
    ''' sFinSOCIETranxMainCode, and the worker also fills sFinSOCIETranxTypeCode.
    ''' </summary>
    Public Function gf_ValidateSOCIEMainTranx(ByRef sCode As String, ByRef sDesc As String, ByRef tblErrorLog As DataTable, ByRef iRow As Integer, _
                                             ByRef strColumnCodeIndex As String, ByRef strColumnDescIndex As String, ByRef sOrWorksheetName As String, _
                                             ByRef sFinSOCIETranxMainCode As String, ByRef sFinSOCIETranxTypeCode As String) As Boolean
        Try
            gf_ValidateSOCIEMainTranx = True
            Dim sValidatedReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            ' sFinSOCIETranxTypeCode is passed straight through, so the caller receives the type
            ' code only when the worker succeeds.
            If Not Me.gf_ValidatedSOCIEMainTranx(sCode, sDesc, sValidatedReturnMsg, sFinSOCIETranxTypeCode, iErrorType) Then
                ' Type 1 (unknown code) flags the code column only; any other type flags both
                ' columns.
                If iErrorType = 1 Then
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                Else
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)

                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnDescIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateSOCIEMainTranx = False
            Else
                ' The worker placed the Fin main code in the message variable on success.
                sFinSOCIETranxMainCode = sValidatedReturnMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSOCIEMainTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Two steps as in the OCI main check, against M_SOCIE_Tranx_Main. A successful match also
    ''' returns the row's transaction type code.
    ''' </summary>
    Private Function gf_ValidatedSOCIEMainTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, ByRef sFinSOCIETranxTypeCode As String, ByRef iErrorType As Integer) As Boolean
        Try
            gf_ValidatedSOCIEMainTranx = False

            Dim dsValidated As New DataSet
            Dim sSql As String
            Dim sSqlTemp As String = ""
            Dim sValidatedCode As String
            Dim sValidatedDesc As String


            sSql = ""
            sValidatedCode = sCode
            sValidatedCode = sValidatedCode.Replace("'", "''")
            sValidatedDesc = sDesc
            sValidatedDesc = sValidatedDesc.Replace("'", "''")


            ' The type code column is selected so the matching row can return it along with the
            ' Fin main code.
            sSql = "SELECT Fin_SOCIE_Tranx_Main_Code, Code, Description, Fin_SOCIE_TranxType_Code FROM M_SOCIE_Tranx_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            sSqlTemp = sSql
            sSql = sSql & " AND Code = '" & sValidatedCode & "'"

            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' No row for this code in the group gives error type 1.
                        If .Rows.Count = 0 Then
                            sReturnMsg = "SOCIE Transaction Main Code is incorrect"
                            iErrorType = 1
                            gf_ValidatedSOCIEMainTranx = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' Code and description must both match one row of the group.
            sSql = sSqlTemp & " AND Code = '" & sValidatedCode & "' AND Description = '" & sValidatedDesc & "'"
            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIEMainTranx = True
                            sReturnMsg = .Rows(0).Item("Fin_SOCIE_Tranx_Main_Code")
                            ' The type code is only written on success; on failure the caller's
                            ' argument keeps its previous value.
                            sFinSOCIETranxTypeCode = .Rows(0).Item("Fin_SOCIE_TranxType_Code")
                        Else
                            sReturnMsg = "SOCIE Transaction Main Code and Description do not match"
                            ' Known code with a different description: type 2, so both columns get
                            ' flagged.
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedSOCIEMainTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Succeeds when sFinSOCIETranxTypeCode is one of the system parameter IDs allowed by the
    ''' section flags. Otherwise it builds a message listing the descriptions of the allowed types.
    ''' </summary>
    Private Function gf_ValidatedSOCIESection(ByRef blnIncludeOCI As Boolean, ByRef blnIncludeTranxWithOwner As Boolean, _
                                                ByRef blnIncludePyAdj As Boolean, ByRef sFinSOCIETranxTypeCode As String, _
                                                ByRef sReturnMsg As String) As Boolean
        Try
            Dim dsValidated As New DataSet
            Dim sSql As String
            Dim sSqlTemp As String = ""
            Dim sCodeCriteria As String
            Dim dr() As DataRow

            ' Starts as False; it stays False with sReturnMsg untouched when the lookup returns no
            ' rows.
            gf_ValidatedSOCIESection = False

            sSql = ""
            sSqlTemp = ""
            sCodeCriteria = ""

            'Pick Transaction Type based on Section OCI & Transaction with Owner & Prior Year Adjustment, return error message if don't follow the rule
            If blnIncludeOCI = True Then
                ' The separator is added only when a value is already present. For example, with
                ' OCI and prior year adjustment set and owner transactions clear, the list becomes
                ' '236', '175'.
                If sCodeCriteria <> "" Then
                    sCodeCriteria &= ", "
                End If
                sCodeCriteria &= "'" & "236" & "'" 'OCI Tranx
            End If
            If blnIncludeTranxWithOwner = True Then
                If sCodeCriteria <> "" Then
                    sCodeCriteria &= ", "
                End If
                sCodeCriteria &= "'" & "568" & "'" 'Tranx with Owners
            End If
            If blnIncludePyAdj = True Then
                If sCodeCriteria <> "" Then
                    sCodeCriteria &= ", "
                End If
                sCodeCriteria &= "'" & "175" & "'" 'Prior Year Adjustment
            End If

            ' The IN list holds only the IDs chosen by the flags, so each enabled section widens
            ' the set of accepted type codes.
            sSql = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'SOCIE_Tranx_Type' " & _
                                "AND ParameterID IN (" & sCodeCriteria & " ) "

            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' With no allowed rows returned, neither branch runs and the function
                        ' returns False with no message.
                        If .Rows.Count > 0 Then
                            ' The type code is matched in memory against the rows already fetched,
                            ' not by a new query.
                            dr = .Select("ParameterID = '" & Replace(sFinSOCIETranxTypeCode, "'", "''") & "'")
                            If dr.Length = 0 Then
                                gf_ValidatedSOCIESection = False
                                sReturnMsg = "You are just allowed to define SOCIE Transaction Main under SOCIE Section on "
                                ' Builds the list of allowed descriptions. For descriptions A and
                                ' B the text ends with "on ''A'' or ''B'' on this field".
                                For i As Integer = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(i)("Description") & "''" & " or "
                                    If i = .Rows.Count - 1 Then
                                        ' Each item ends with " or "; dropping the last three
                                        ' characters removes "or " and keeps the space before "on
                                        ' this field".
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3) 'remove extra "or "
                                        sReturnMsg = sReturnMsg & "on this field"
                                    End If
                                Next
                            Else
                                ' The type code is among the allowed IDs.
                                gf_ValidatedSOCIESection = True
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, including a failed query, gives False without setting sReturnMsg.
            gf_ValidatedSOCIESection = False
        End Try
    End Function

    ''' <summary>
    ''' Wrapper for the SOCIE sub check; sFinSOCIETranxMainCode must hold the Fin main code from the
    ''' SOCIE main check for the same row.
    ''' </summary>
    Private Function gf_ValidateSOCIESubTranx(ByRef sCode As String, ByRef sDesc As String, ByRef tblErrorLog As DataTable, ByRef iRow As Integer, _
                                             ByRef strColumnCodeIndex As String, ByRef strColumnDescIndex As String, ByRef sOrWorksheetName As String, _
                                             ByRef sFinSOCIETranxMainCode As String, ByRef sFinSOCIETranxSubCode As String) As Boolean
        Try
            gf_ValidateSOCIESubTranx = True
            Dim sValidatedReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            ' On success the message variable carries Fin_SOCIE_Tranx_Sub_Code instead of an error
            ' text.
            If Not Me.gf_ValidatedSOCIESubTranx(sCode, sDesc, sFinSOCIETranxMainCode, sValidatedReturnMsg, iErrorType) Then
                ' Unknown code and wrong parent both arrive as type 1 and mark only the code
                ' column.
                If iErrorType = 1 Then
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                Else
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)

                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnDescIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateSOCIESubTranx = False
            Else
                ' Return the Fin sub code to the caller.
                sFinSOCIETranxSubCode = sValidatedReturnMsg
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSOCIESubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Same three steps as the OCI sub check, against M_SOCIE_Tranx_Sub and tied to the main
    ''' through Fin_SOCIE_Tranx_Main_Code.
    ''' </summary>
    Private Function gf_ValidatedSOCIESubTranx(ByRef sCode As String, ByRef sDesc As String, ByRef sFinSOCIETranxMainCode As String, ByRef sReturnMsg As String, ByRef iErrorType As Integer) As Boolean
        Try
            gf_ValidatedSOCIESubTranx = False

            Dim dsValidated As New DataSet
            Dim sSql As String
            Dim sSqlTemp As String = ""
            Dim sValidatedCode As String
            Dim sValidatedDesc As String

            sSql = ""
            sValidatedCode = sCode
            sValidatedCode = sValidatedCode.Replace("'", "''")
            sValidatedDesc = sDesc
            sValidatedDesc = sValidatedDesc.Replace("'", "''")


            ' The base select is kept so each step adds its own conditions after the group filter.
            sSql = "SELECT * FROM M_SOCIE_Tranx_Sub WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            sSqlTemp = sSql
            sSql = sSql & " AND Code = '" & sValidatedCode & "'"

            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            ' The code is not found in the group at all.
                            sReturnMsg = "SOCIE Transaction Sub Code is incorrect"
                            iErrorType = 1
                            gf_ValidatedSOCIESubTranx = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' Ties the sub code to the main. A valid sub code defined under another main fails
            ' here with type 1.
            sSql = sSqlTemp & " AND Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFinSOCIETranxMainCode, "'", "''") & "' AND Code = '" & sValidatedCode & "'"

            ' The earlier result set is released before the variable takes the next one.
            dsValidated.Dispose()
            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "This SOCIE Transaction Sub Code is not allowed for the selected SOCIE Transaction Main"
                            iErrorType = 1
                            gf_ValidatedSOCIESubTranx = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            ' The parent is already checked in step two, so only code and description are matched
            ' here.
            sSql = sSqlTemp & " AND Code = '" & sValidatedCode & "' AND Description = '" & sValidatedDesc & "'"
            dsValidated = gf_ExecuteDataset(sSql)
            With dsValidated
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedSOCIESubTranx = True
                            ' The first matching row supplies the Fin sub code.
                            sReturnMsg = .Rows(0).Item("Fin_SOCIE_Tranx_Sub_Code")
                        Else
                            sReturnMsg = "SOCIE Transaction Sub Code and Description do not match"
                            ' Type 2 makes the wrapper flag both columns.
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            sReturnMsg = ex.Message
            gf_ValidatedSOCIESubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Wrapper for the transfer check: the error columns are the COA code and COA columns, and on
    ''' success sFinCOACode receives the Fin code from gf_ValidatedTransfer.
    ''' </summary>
    Private Function gf_ValidateTransfer(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCOACode As String, ByRef tblErrorLog As DataTable, ByRef iRow As Integer, _
                                             ByRef strColumnCOACodeIndex As String, ByRef strColumnCOAIndex As String, ByRef sOrWorksheetName As String) As Boolean
        Try
            gf_ValidateTransfer = True

            Dim sValidatedReturnMsg As String = ""
            Dim iErrorType As Integer = 0

            ' Same reporting contract as the other wrappers: the message argument carries the
            ' error text, or the Fin code on success.
            If Not Me.gf_ValidatedTransfer(sCode, sDesc, sValidatedReturnMsg, iErrorType) Then
                ' Type 1 flags only the COA code column; any other type flags both the COA code
                ' and COA columns.
                If iErrorType = 1 Then
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOACodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                Else
                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOACodeIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)

                    pclsAutomationCFTemplate.ps_ImportCFTempExcelValidation_Error(tblErrorLog, strColumnCOAIndex, _
                                                                                  iRow + 1, _
                                                                                  9, _
                                                                                  sValidatedReturnMsg, sOrWorksheetName)
                End If
                gf_ValidateTransfer = False
            Else
                ' Success case: the Fin COA code arrives in the message variable.
                sFinCOACode = sValidatedReturnMsg
            End If

        Catch ex As Exception
            ' Any exception is logged through gclsError and the row counts as invalid.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateTransfer = False
        End Try
    End Function

End Class
