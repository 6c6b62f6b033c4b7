Imports FMergeBusiness
Imports FMergeBusiness.clsConnection

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when no row failed and no exception was raised. tblErrorLog and tblTable
    ''' are both filled as side effects. dtblNotesCell must already hold the notes cells with their
    ''' sub category code, sub transaction code and Row_Values columns.
    ''' </summary>
    Private Function gf_ValidatedImportDynTotalExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOriWsName As String, ByRef tblTable As DataTable, ByRef dtblNotesCell As DataTable, ByRef dtblMainTranxValueSetting As DataTable) As Boolean
        Try
            ' Starts as True and is only ever set to False below, so one bad row makes the whole
            ' import fail while later rows are still checked.
            gf_ValidatedImportDynTotalExcel = True

            With lExcelDataset
                ' With no table or no rows, nothing is added and the result stays True.
                If .Tables.Count > 0 Then
                    Dim tblMainTranx As DataTable = .Tables(0)
                    Dim sFin_Notes_SubCategory_Code, sFin_Notes_SubCategory, sFin_Notes_SubTranx_Code, sFin_Notes_SubTranx As String
                    Dim sSourceFin_Notes_SubCategory_Code, sSourceFin_Notes_SubTranx_Code As String


                    Dim sFormulaNature As String
                    Dim sValidatedZero, sUserInputSetting As String

                    If tblMainTranx.Rows.Count > 0 Then
                        For iIndex As Integer = 0 To tblMainTranx.Rows.Count - 1
                            ' Per-row flag: once False, the guarded checks below are skipped for
                            ' this row and the row is not added to tblTable.
                            Dim bValidated As Boolean = True

                            ' Clears every per-row output so that values found for the previous
                            ' row cannot carry into this one.
                            sFin_Notes_SubCategory_Code = "" : sFin_Notes_SubTranx_Code = "" : sFin_Notes_SubTranx = "" : sFin_Notes_SubCategory = "" : sSourceFin_Notes_SubCategory_Code = "" : sSourceFin_Notes_SubTranx_Code = "" : sUserInputSetting = "" : sFormulaNature = "" : sValidatedZero = ""
                            ' The target sub category and sub transaction codes come out of the
                            ' shared first-four-column check, called with "Formula1" as the extra
                            ' type.
                            If gf_ValidatedImportFirst4ColExcel(lExcelDataset, tblErrorLog, sOriWsName, iIndex, bValidated, sFin_Notes_SubCategory_Code, sFin_Notes_SubTranx_Code, dtblNotesCell, "Formula1", True) = False Then gf_ValidatedImportDynTotalExcel = False
                            If gf_RetrieveFinMainTranxCode(bValidated, dtblNotesCell, sFin_Notes_SubCategory_Code, sFin_Notes_SubTranx_Code, sFin_Notes_SubTranx, sFin_Notes_SubCategory) = False Then gf_ValidatedImportDynTotalExcel = False

                            If bValidated Then
                                ' Rejects a row whose source matches its target on all four
                                ' trimmed fields, codes and names alike. Code 18 is then logged on
                                ' every column from A to H.
                                If Trim(CStr(tblMainTranx.Rows(iIndex)("SubCatCode"))) = Trim(CStr(tblMainTranx.Rows(iIndex)("SourceSubCatCode"))) And Trim(CStr(tblMainTranx.Rows(iIndex)("SubCat"))) = Trim(CStr(tblMainTranx.Rows(iIndex)("SourceSubCat"))) And Trim(CStr(tblMainTranx.Rows(iIndex)("SubTranxCode"))) = Trim(CStr(tblMainTranx.Rows(iIndex)("SourceSubTranxCode"))) And Trim(CStr(tblMainTranx.Rows(iIndex)("SubTranx"))) = Trim(CStr(tblMainTranx.Rows(iIndex)("SourceSubTranx"))) Then
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "A", CStr(iIndex + 1), sOriWsName, 18, "") '18=5/5/5/3
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "B", CStr(iIndex + 1), sOriWsName, 18, "")
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "C", CStr(iIndex + 1), sOriWsName, 18, "")
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "D", CStr(iIndex + 1), sOriWsName, 18, "")
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(iIndex + 1), sOriWsName, 18, "")
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "F", CStr(iIndex + 1), sOriWsName, 18, "")
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", CStr(iIndex + 1), sOriWsName, 18, "")
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "H", CStr(iIndex + 1), sOriWsName, 18, "")

                                    gf_ValidatedImportDynTotalExcel = False : bValidated = False
                                End If
                            End If

                            '===================Other fiels validation START===================
                            If Not gf_ValidatedNTFSSubCat(Trim(tblMainTranx.Rows(iIndex)("SourceSubCatCode")), Trim(tblMainTranx.Rows(iIndex)("SourceSubCat")), sSourceFin_Notes_SubCategory_Code) Then
                                ' The source checks run even when the row already failed, so
                                ' errors on E and G are still reported. Their outputs fill the
                                ' source codes used by the lookups below.
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(iIndex + 1), sOriWsName, 14, "NTFS sub category (source)")
                                gf_ValidatedImportDynTotalExcel = False : bValidated = False
                            End If

                            If Not gf_ValidatedNTFSSubTranx(Trim(tblMainTranx.Rows(iIndex)("SourceSubTranxCode")), Trim(tblMainTranx.Rows(iIndex)("SourceSubTranx")), sSourceFin_Notes_SubTranx_Code) Then
                                Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", CStr(iIndex + 1), sOriWsName, 14, "NTFS sub transaction (source)")
                                gf_ValidatedImportDynTotalExcel = False : bValidated = False
                            End If

                            If bValidated = True Then
                                ' The source pair must exist as a notes cell. If it does not, code
                                ' 16 is logged on both E and G.
                                Dim drRetrieveTemp() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & sSourceFin_Notes_SubCategory_Code & "' AND Fin_Notes_SubTranx_Code = '" & sSourceFin_Notes_SubTranx_Code & "'")
                                If drRetrieveTemp.Length = 0 Then
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(iIndex + 1), sOriWsName, 16, "")
                                    Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", CStr(iIndex + 1), sOriWsName, 16, "")
                                    gf_ValidatedImportDynTotalExcel = False : bValidated = False
                                Else
                                    ' An existing source cell must also carry one of the five
                                    ' listed Row_Values. Otherwise code 13 is logged with a
                                    ' message built from the parameter table.
                                    Dim drRetrieveRowName() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & sSourceFin_Notes_SubCategory_Code & "' AND Fin_Notes_SubTranx_Code = '" & sSourceFin_Notes_SubTranx_Code & "' AND Row_Values IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3')")
                                    If drRetrieveRowName.Length = 0 Then 'validate row value
                                        Dim sValues As String = "" : Dim sExtTemp As String = ""
                                        Dim dsParam As New DataSet : Dim sSQL As String
                                        ' The description of the Formula1 parameter becomes the
                                        ' closing "for ''...''" part of the message.
                                        sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND ParameterID = 'Formula1'" '222=5, 5, 5(Row Values (2))
                                        dsParam = gf_ExecuteDataset(sSQL)
                                        If dsParam.Tables.Count > 0 Then
                                            If dsParam.Tables(0).Rows.Count > 0 Then
                                                sExtTemp = dsParam.Tables(0).Rows(0)("Description")
                                            End If
                                        End If
                                        ' The descriptions of the five allowed row values are
                                        ' listed in the order the query returns them.
                                        sSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'Notes_Row_Values2' AND " & _
                                          "      ParameterID IN ('Account', 'Forex1', 'Forex2', 'Values1', 'Values3')" '222=5, 5, 5(Row Values (2))
                                        dsParam = gf_ExecuteDataset(sSQL)
                                        If dsParam.Tables.Count > 0 Then
                                            If dsParam.Tables(0).Rows.Count > 0 Then
                                                sValues = "You are only allowed to select "
                                                For i As Integer = 0 To dsParam.Tables(0).Rows.Count - 1
                                                    ' With two descriptions P and Q, the text grows to
                                                    ' "You are only allowed to select ''P'' or ''Q'' or
                                                    ' ", and the last pass then turns it into "...''P''
                                                    ' or ''Q''  for ''F''", where F is the Formula1
                                                    ' description.
                                                    sValues = sValues & "''" & dsParam.Tables(0).Rows(i)("Description") & "''" & " or "
                                                    If i = dsParam.Tables(0).Rows.Count - 1 Then
                                                        ' Drops the trailing "or "; the space before it
                                                        ' stays.
                                                        sValues = sValues.Remove(sValues.Length - 3, 3)
                                                        sValues = sValues & " for ''" & sExtTemp & "''"
                                                    End If
                                                Next
                                            End If
                                        End If
                                        ' If neither query returns rows, sValues stays empty and
                                        ' the entries are logged with an empty message.
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "E", CStr(iIndex + 1), sOriWsName, 13, sValues)
                                        Call ps_ImportNTFSExcelValidation(tblErrorLog, "G", CStr(iIndex + 1), sOriWsName, 13, sValues)
                                        gf_ValidatedImportDynTotalExcel = False : bValidated = False
                                    End If
                                End If

                            End If
                            '===================Other fiels validation END===================

                            If gf_ValidatedImportNatureExcel(lExcelDataset, tblErrorLog, sOriWsName, iIndex, "I", bValidated, sFormulaNature, tblTable, sFin_Notes_SubCategory_Code, sFin_Notes_SubTranx_Code, True) = False Then gf_ValidatedImportDynTotalExcel = False 'for certain subcat only
                            If gf_ValidatedImportDecimalPlaceExcel(lExcelDataset, tblErrorLog, sOriWsName, iIndex, "J", bValidated, sUserInputSetting, tblTable, sFin_Notes_SubCategory_Code, sFin_Notes_SubTranx_Code, dtblMainTranxValueSetting, sFin_Notes_SubTranx, sFin_Notes_SubCategory) = False Then gf_ValidatedImportDynTotalExcel = False 'for certain subcat only

                            ' Any text in ValidatedZero that is not blank after trimming counts as
                            ' "Yes"; a blank cell gives "No".
                            If Trim(clsExtended.IsDBStrNull(tblMainTranx.Rows(iIndex)("ValidatedZero"))) <> "" Then
                                sValidatedZero = "Yes"
                            Else
                                sValidatedZero = "No"
                            End If

                            If bValidated Then
                                If tblTable.Rows.Count > 0 Then
                                    ' Rows for the same target pair must agree on ValidatedZero,
                                    ' and only the first match is compared. For example, if an
                                    ' earlier row for pair X/Y was added with "No" and this row
                                    ' gives "Yes", code 15 is logged on column K and this row is
                                    ' not added.
                                    Dim drDetTemp() As DataRow = tblTable.Select("Fin_Notes_SubCategory_Code='" & sFin_Notes_SubCategory_Code & "' AND Fin_Notes_SubTranx_Code='" & sFin_Notes_SubTranx_Code & "'")
                                    If drDetTemp.Length > 0 Then
                                        If drDetTemp(0)("ValidatedZero") <> sValidatedZero Then
                                            Call ps_ImportNTFSExcelValidation(tblErrorLog, "K", CStr(iIndex + 1), sOriWsName, 15, "validation rule for value = 0")
                                            gf_ValidatedImportDynTotalExcel = False : bValidated = False
                                        End If
                                    End If
                                End If
                            End If

                            If bValidated Then
                                Dim dr As DataRow = tblTable.NewRow
                                dr("Fin_Notes_SubCategory_Code") = sFin_Notes_SubCategory_Code
                                dr("Fin_Notes_SubTranx_Code") = sFin_Notes_SubTranx_Code
                                dr("ExtraType") = "Formula1"
                                dr("Nature") = ""
                                dr("UserInputSetting") = sUserInputSetting
                                dr("ValidatedZero") = sValidatedZero
                                ' The source side is kept in the Fin_Other_* columns: codes from
                                ' the source validators and names trimmed from the sheet.
                                dr("Fin_Other_ColumnCode") = sSourceFin_Notes_SubCategory_Code
                                dr("Fin_Other_Column") = Trim(tblMainTranx.Rows(iIndex)("SourceSubCat"))
                                dr("Fin_Other_RowCode") = sSourceFin_Notes_SubTranx_Code
                                dr("Fin_Other_Row") = Trim(tblMainTranx.Rows(iIndex)("SourceSubTranx"))
                                dr("FormulaNature") = sFormulaNature
                                tblTable.Rows.Add(dr)
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            ' An exception stops the remaining rows from being processed. Rows already added to
            ' tblTable and entries already logged remain, and the result becomes False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportDynTotalExcel = False
        End Try
    End Function

End Class
