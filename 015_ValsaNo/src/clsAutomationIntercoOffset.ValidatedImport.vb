' Validates rows imported from an interco offset spreadsheet and turns each valid one into a
' detail row of tblTable. Each row of the dataset's first table goes through the entity, account,
' dealing entity and currency checks in that order. A failed check logs one or two entries through
' ps_ImportIntercoExcelValidation, keyed by Excel column letter and 1-based row number, and the
' row's later checks are skipped. A row that passes gets a rate, taken from the sheet or looked up
' for the period, and a local value of amount times rate. gf_ValidatedCOA resolves the account
' code and description against the group's chart of accounts.
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop

Imports DrateTix
Imports System.Windows.Forms
Imports System.Data.OleDb

Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports DrateTix.FMerge_Base




Partial Public Class clsAutomationIntercoOffset
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Used for the currency checks. It is called without a null check, so it must be assigned
    ''' before gf_ValidatedImportIntercoExcel runs.
    ''' </summary>
    Private pclsIntercoAdvInterco As clsIntercoAdvInterco
    ''' <summary>
    ''' Resolves both the row entity and the dealing entity into a code and a reference flag ("No"
    ''' for a plain entity).
    ''' </summary>
    Private pclsCommonUseCode As FMergeBusiness.clsCommonUseCode

    Public Function gf_ValidatedImportIntercoExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef tblTable As DataTable, ByRef sContraEntityCode As String, ByRef blnImportSubGroup As Boolean, ByRef sEntity As String) As Boolean
        Try


            With lExcelDataset
                ' The result starts as True and any failing row sets it to False. The loop still
                ' continues, so every bad row is logged, and valid rows are added to tblTable even
                ' when the function returns False.
                gf_ValidatedImportIntercoExcel = True

                If .Tables.Count > 0 Then
                    Dim tblExcel As DataTable = lExcelDataset.Tables(0)

                    If tblExcel.Rows.Count > 0 Then
                        Dim blnIsValidate As Boolean
                        Dim sIsReference, sFinEntityCode, sFinCOA, sDealEntityCode, sIsDealReference As String
                        Dim sOffSetAmt, sType, sLocalValue As String
                        Dim sRate, sManualRate, sCurrencyMethod As String
                        Dim sTmpCurrencyCode, sTmpCurrency, sExcelColumn, sErrMessage As String

                        For i As Integer = 0 To tblExcel.Rows.Count - 1
                            blnIsValidate = True
                            ' These are reset for each row so that codes from the previous row
                            ' cannot leak into this one.
                            sFinEntityCode = "" : sIsReference = "" : sFinCOA = "" : sType = "" : sDealEntityCode = "" : sIsDealReference = ""
                            sOffSetAmt = "" : sCurrencyMethod = "" : sRate = "" : sManualRate = "" : sLocalValue = ""

                            ' Error 9 is used for a subgroup import and carries no text. Error 10
                            ' is used otherwise and names sEntity.
                            If pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(tblExcel.Rows(i)("Entity")), sFinEntityCode, sIsReference) = False Then
                                If blnImportSubGroup = True Then
                                    ps_ImportIntercoExcelValidation(tblErrorLog, "A", i + 1, 9, "")
                                Else
                                    ps_ImportIntercoExcelValidation(tblErrorLog, "A", i + 1, 10, sEntity)
                                End If

                                gf_ValidatedImportIntercoExcel = False : blnIsValidate = False
                            End If

                            If blnIsValidate = True Then
                                ' A non-reference entity is accepted only when its code equals
                                ' sContraEntityCode, so a plain entity row must be the contra
                                ' entity itself.
                                If sIsReference = "No" Then

                                    If sFinEntityCode <> sContraEntityCode Then
                                        If blnImportSubGroup = True Then
                                            ps_ImportIntercoExcelValidation(tblErrorLog, "A", i + 1, 9, "")
                                        Else
                                            ps_ImportIntercoExcelValidation(tblErrorLog, "A", i + 1, 10, sEntity)
                                        End If

                                        gf_ValidatedImportIntercoExcel = False : blnIsValidate = False

                                    End If
                                End If

                            End If

                            If blnIsValidate = True Then
                                ' The code and the description must match one account together. On
                                ' failure both column B and column C are flagged.
                                If gf_ValidatedCOA(Trim(tblExcel.Rows(i)("AccCode")), Trim(tblExcel.Rows(i)("AccDesc")), sFinCOA, sType) = False Then
                                    ps_ImportIntercoExcelValidation(tblErrorLog, "B", i + 1, 6, "account")

                                    ps_ImportIntercoExcelValidation(tblErrorLog, "C", i + 1, 6, "account")

                                    gf_ValidatedImportIntercoExcel = False : blnIsValidate = False
                                End If

                            End If

                            If blnIsValidate = True Then
                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(Trim(tblExcel.Rows(i)("DealEntity")), sDealEntityCode, sIsDealReference) = False Then
                                    ps_ImportIntercoExcelValidation(tblErrorLog, "D", i + 1, 7, "dealing entity")

                                    gf_ValidatedImportIntercoExcel = False : blnIsValidate = False
                                End If
                            End If

                            If blnIsValidate = True Then
                                ' This compares the raw trimmed sheet text, not the resolved
                                ' codes, so two spellings of the same entity would pass this
                                ' check.
                                If Trim(tblExcel.Rows(i)("Entity")) = Trim(tblExcel.Rows(i)("DealEntity")) Then
                                    ps_ImportIntercoExcelValidation(tblErrorLog, "D", i + 1, 8, "")

                                    gf_ValidatedImportIntercoExcel = False : blnIsValidate = False
                                End If
                            End If


                            ' This runs even for invalid rows. Math.Round rounds midpoints to
                            ' even, so 2.5 becomes 2 and 3.5 becomes 4, and the result is then
                            ' stored as a string.
                            sOffSetAmt = Math.Round(IsDBNumberNull(tblExcel.Rows(i)("Amount")), 0)

                            '' Local currency
                            If IsDBStrNull(tblExcel.Rows(i)("CurrencyCode")).Length = 0 Or IsDBStrNull(tblExcel.Rows(i)("Currency")).Length = 0 Then
                                ' When either currency cell is blank, the method follows the
                                ' entity. A non-reference entity in a non-subgroup import gets
                                ' "1", its own currency. Every other case gets "2", the contra
                                ' entity's currency.
                                If blnIsValidate = True Then
                                    If blnImportSubGroup <> True Then
                                        If sIsReference = "No" Then
                                            sCurrencyMethod = "1" ' take from the entity currency 
                                        Else
                                            sCurrencyMethod = "2" ' take from the Reference Entity's currency
                                        End If
                                    Else
                                        sCurrencyMethod = "2"
                                    End If
                                End If

                            Else
                                If blnIsValidate = True Then
                                    ' This first check only confirms that the code and the name
                                    ' form a known currency. The entity-specific checks below run
                                    ' only if it passes.
                                    If pclsIntercoAdvInterco.gf_ValidatedCurrency(Trim(tblExcel.Rows(i)("CurrencyCode")), Trim(tblExcel.Rows(i)("Currency"))) = False Then
                                        ps_ImportIntercoExcelValidation(tblErrorLog, "F", i + 1, 6, "currency")
                                        ps_ImportIntercoExcelValidation(tblErrorLog, "G", i + 1, 6, "currency")

                                        gf_ValidatedImportIntercoExcel = False : blnIsValidate = False

                                    End If

                                End If


                                If blnIsValidate = True Then
                                    If sIsReference = "No" Then
                                        sExcelColumn = ""
                                        sErrMessage = ""
                                        With pclsIntercoAdvInterco
                                            ' For a plain entity the currency must suit that
                                            ' entity. On failure the overload supplies the texts
                                            ' logged under columns F and G, with error 11.
                                            If pclsIntercoAdvInterco.gf_ValidatedCurrency(sFinEntityCode, sIsReference, Trim(tblExcel.Rows(i)("CurrencyCode")), Trim(tblExcel.Rows(i)("Currency")), sExcelColumn, sErrMessage) = False Then
                                                ps_ImportIntercoExcelValidation(tblErrorLog, "F", i + 1, 11, sExcelColumn)
                                                ps_ImportIntercoExcelValidation(tblErrorLog, "G", i + 1, 11, sErrMessage)
                                                gf_ValidatedImportIntercoExcel = False : blnIsValidate = False
                                            Else
                                                sCurrencyMethod = "1"
                                            End If
                                        End With
                                    Else
                                        ' RefEntity
                                        sTmpCurrencyCode = ""
                                        sTmpCurrency = ""
                                        With pclsIntercoAdvInterco
                                            ' For a reference entity, sCurrencyMethod is passed to
                                            ' this call and this branch sets no method of its own.
                                            If pclsIntercoAdvInterco.gf_ValidatedCurrency(sFinEntityCode, sIsReference, sContraEntityCode, Trim(tblExcel.Rows(i)("CurrencyCode")), Trim(tblExcel.Rows(i)("Currency")), sTmpCurrencyCode, sTmpCurrency, sCurrencyMethod, blnImportSubGroup) = False Then
                                                ps_ImportIntercoExcelValidation(tblErrorLog, "F", i + 1, 11, sTmpCurrencyCode)
                                                ps_ImportIntercoExcelValidation(tblErrorLog, "G", i + 1, 11, sTmpCurrency)

                                                gf_ValidatedImportIntercoExcel = False : blnIsValidate = False
                                            End If
                                        End With
                                    End If
                                End If
                            End If

                            '' manual rate
                            If IsDBNumberNull(tblExcel.Rows(i)("Rate")) <> 0 Then
                                ' Any nonzero Rate cell counts as a manual rate. A Rate of zero,
                                ' or one that IsDBNumberNull turns into zero, makes the rate be
                                ' looked up.
                                sManualRate = "Yes"
                            Else
                                sManualRate = "No"
                            End If

                            If blnIsValidate = True Then
                                If sManualRate = "No" Then
                                    ' The number box only serves as an output holder for the
                                    ' retrieved rate. It is read through Text and then disposed.
                                    Dim txtBox As New DrateTix.FMerge_NumberBox

                                    If sCurrencyMethod = "1" Then
                                        ' entity currency
                                        If sIsReference = "No" Then
                                            ' Method "1" uses the row entity's own rate, looked up
                                            ' through the reference-entity routine when the entity
                                            ' is a reference. Any other method uses the contra
                                            ' entity's rate. Each lookup is for the selected
                                            ' period and the account Type.
                                            gf_RetrieveCurrency(sFinEntityCode, txtBox, cboPeriod, sType)
                                        Else
                                            gf_RetrieveRefEntityCurrency(sFinEntityCode, txtBox, cboPeriod, sType)
                                        End If

                                    Else
                                        'ref entity currency
                                        gf_RetrieveCurrency(sContraEntityCode, txtBox, cboPeriod, sType)
                                    End If
                                    sRate = IsDBNumberNull(txtBox.Text)

                                    txtBox.Dispose()
                                Else
                                    sRate = IsDBNumberNull(tblExcel.Rows(i)("Rate"))
                                End If
                            End If


                            If blnIsValidate = True Then
                                ' The amount was already rounded to a whole number, so a sheet
                                ' amount of 1234.6 at rate 0.8 becomes 1235 × 0.8 = 988.
                                sLocalValue = FMergeBusiness.clsExtended.FormatNumber(IsDBNumberNull(sOffSetAmt) * IsDBNumberNull(sRate), False)
                            End If

                            If blnIsValidate = True Then
                                Dim tblNewRow As DataRow

                                tblNewRow = tblTable.NewRow()
                                tblNewRow("EntityCode") = sFinEntityCode
                                tblNewRow("Entity") = Trim(tblExcel.Rows(i)("Entity"))
                                tblNewRow("IsReference") = sIsReference

                                ' SubGroupCode is filled only for reference entities, and it holds
                                ' the contra entity they belong to.
                                If sIsReference = "No" Then
                                    tblNewRow("SubGroupCode") = ""
                                Else
                                    tblNewRow("SubGroupCode") = sContraEntityCode
                                End If

                                tblNewRow("Fin_COA_Code") = sFinCOA
                                tblNewRow("Type") = sType
                                tblNewRow("Fin_Dealing_Entity_Code") = sDealEntityCode
                                tblNewRow("DealIsReference") = sIsDealReference
                                tblNewRow("OffSetAmt") = sOffSetAmt
                                tblNewRow("CurrencyMethod") = sCurrencyMethod
                                tblNewRow("Rate") = sRate
                                tblNewRow("ManualRate") = sManualRate
                                tblNewRow("LocalValue") = sLocalValue
                                tblTable.Rows.Add(tblNewRow)
                            End If

                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            ' Rows added before the exception stay in tblTable.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportIntercoExcel = False
        End Try
    End Function

    Private Function gf_ValidatedCOA(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String, ByRef sType As String) As Boolean
        Try
            gf_ValidatedCOA = False

            Dim sSQL As String = ""
            Dim adoDataset As New DataSet

            Dim sCodeText As String = sCode
            sCodeText = sCodeText.Replace("'", "''")
            Dim sDescText As String = sDesc
            sDescText = sDescText.Replace("'", "''")

            ' By SQL precedence, AND binds before OR. The accepted level-one codes are therefore
            ' those below 50, those above 59 whose COA_Level_Code is not 97 or 98, and 51 unless
            ' the account is the group's retained earnings account. Codes 50 and 52 to 59 are
            ' rejected.
            sSQL = "SELECT * FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                    "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code" & _
                    " WHERE A.GroupCode = '" & GroupId & "' AND " & _
                    "      (COA_LevelOne_Code < 50 OR (COA_LevelOne_Code > 59 AND COA_Level_Code NOT IN (97, 98)) OR " & _
                    "       (COA_LevelOne_Code = 51) AND Fin_COA_Code NOT IN (SELECT RetainEarning FROM M_GroupProfile X WITH (NOLOCK) " & _
                    "                                                         WHERE X.GroupCode = A.GroupCode)) AND " & _
                    "      COA_Code = '" & sCodeText & "' AND A.Description = '" & sDescText & "'"

            ' Both texts had their quotes doubled above, so an apostrophe in a description matches
            ' instead of ending the literal.
            adoDataset = gf_ExecuteDataset(sSQL)


            With adoDataset
                If .Tables.Count > 0 Then

                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When several accounts match, only the first returned row is used.
                            sFinCode = .Rows(0)("Fin_COA_Code")
                            sType = .Rows(0)("Type")
                            gf_ValidatedCOA = True
                        End If
                    End With


                End If
            End With

        Catch ex As Exception
            gf_ValidatedCOA = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

End Class
