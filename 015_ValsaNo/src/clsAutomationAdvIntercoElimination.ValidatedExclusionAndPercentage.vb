' Checks rows read from the first sheet of imported Excel workbooks for advanced inter-company
' elimination and copies the rows that pass into caller-supplied tables. It also looks up master
' codes in the database and resets the schemas of the export tables. Each row validator walks its
' sheet row by row and runs a chain of checks, guarded by a per-row flag, so a failed check skips
' the later ones for that row. Every failure is logged through
' ps_ImportAdvIntercoEliminationExcelValidation_Error with a column letter and the row index plus
' one. The entity-inventory exclusion validator calls gf_ValidatedInventory to turn a code and
' description into a stock code.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Imports Microsoft.Office.Interop

Partial Public Class clsAutomationAdvIntercoElimination
    Inherits FMergeBusiness.clsData

#Region "Import Advanced Inter-Co Elimination for Entity I and Entity II Excel"

#Region "Validated Import Entity Inventory Exclusion Type Report Excel"

    ''' <summary>
    ''' Validates entity I / entity II exclusion rows against the entity resolver, the caller's
    ''' entity selection table, the inventory master and the caller's inventory table. Valid rows
    ''' are appended to tblTable, which must already have every column assigned below. Rows that
    ''' fail are only logged to tblErrorLog, so one call can both fill tblTable and return False.
    ''' </summary>
    Public Function gf_ValidatedImportEntityInventoryExclusionExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String,
                                                      ByRef tblTable As DataTable, ByRef dtblEntitySelection As DataTable, ByRef dtblInventory As DataTable) As Boolean
        Try
            ' The result starts True and is set False by any failing row, but processing
            ' continues. The caller therefore sees False when at least one row failed, while the
            ' good rows are still added.
            gf_ValidatedImportEntityInventoryExclusionExcel = True

            With lExcelDataset
                ' With no tables or no rows, nothing is validated or added, and the function
                ' returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i, j As Integer

                            Dim bValidated As Boolean
                            Dim sEntityIEntityRef, sEntityIEntityRefCode, sEntityIReference As String
                            Dim sEntityIIEntityRef, sEntityIIEntityRefCode, sEntityIIReference As String
                            Dim sEntityIExclude As String
                            Dim sInventoryCode, sInventoryDesc As String
                            Dim sFin_Adv_StockCode As String

                            Dim trw As DataRow
                            For i = 0 To .Rows.Count - 1
                                ' Each working value is reset per row so that codes resolved for
                                ' an earlier row never leak into a later row's output. This
                                ' matters most for the inventory fields, which stay empty on
                                ' exclude-all rows.
                                bValidated = True
                                sEntityIEntityRefCode = ""
                                sEntityIEntityRef = ""
                                sEntityIReference = ""
                                sEntityIIEntityRefCode = ""
                                sEntityIIEntityRef = ""
                                sEntityIIReference = ""
                                sEntityIExclude = ""
                                sFin_Adv_StockCode = ""
                                sInventoryCode = ""
                                sInventoryDesc = ""

                                'Validate Entity I   
                                sEntityIEntityRef = Trim(.Rows(i)("EntityI"))
                                ' gf_ValidatedEntityRefEntity takes the trimmed cell text and
                                ' fills the entity code and reference through its ByRef arguments.
                                ' Both later checks and the output row depend on those two values.
                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(sEntityIEntityRef, sEntityIEntityRefCode, sEntityIReference) = False Then
                                    ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 12, "entity I", sOrWorksheetName, "")
                                    gf_ValidatedImportEntityInventoryExclusionExcel = False
                                    bValidated = False
                                End If
                                'Validate Entity I if it existing in Entity Selection
                                If bValidated = True Then
                                    ' The entity must also appear in the selection table with the
                                    ' same code and the same reference. A row with a matching code
                                    ' but a different reference fails with message code 14 in
                                    ' column A.
                                    Dim FoundRows As DataRow() = dtblEntitySelection.Select("EntityCode = '" & sEntityIEntityRefCode & "' AND ReferenceEntity = '" & sEntityIReference & "'")
                                    If FoundRows.Length = 0 Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 14, "", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityInventoryExclusionExcel = False
                                        bValidated = False
                                    End If
                                End If

                                'Validate Entity II                        
                                If bValidated = True Then
                                    sEntityIIEntityRef = Trim(.Rows(i)("EntityII"))
                                    If pclsCommonUseCode.gf_ValidatedEntityRefEntity(sEntityIIEntityRef, sEntityIIEntityRefCode, sEntityIIReference) = False Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 12, "entity II", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityInventoryExclusionExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'Validate Entity II if it existing in Entity Selection
                                If bValidated = True Then
                                    Dim FoundRows As DataRow() = dtblEntitySelection.Select("EntityCode = '" & sEntityIIEntityRefCode & "' AND ReferenceEntity = '" & sEntityIIReference & "'")
                                    If FoundRows.Length = 0 Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 14, "", sOrWorksheetName, "")
                                        gf_ValidatedImportEntityInventoryExclusionExcel = False
                                        bValidated = False
                                    End If
                                End If

                                'Exclude I & II from All Inventories?
                                If bValidated = True Then
                                    ' Any non-blank ExcludeAll cell is read as "Yes", whatever its
                                    ' text. In that case the Code and Description cells are never
                                    ' read, so the row is stored with empty inventory fields and
                                    ' an empty stock code.
                                    If clsExtended.IsDBStrNull(.Rows(i)("ExcludeAll")) <> "" Then
                                        sEntityIExclude = "Yes"
                                    Else
                                        sEntityIExclude = "No"

                                        sInventoryCode = Trim(.Rows(i)("Code"))
                                        sInventoryDesc = Trim(.Rows(i)("Description"))

                                        ' The inventory must match a master record on both code
                                        ' and description for the current GroupId. Because both
                                        ' cells share the failure, the same error is logged
                                        ' against column D and column E.
                                        If gf_ValidatedInventory(sInventoryCode, sInventoryDesc, sFin_Adv_StockCode) = False Then
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 15, "inventory", sOrWorksheetName, "")
                                            ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "E", i + 1, 15, "inventory", sOrWorksheetName, "")

                                            gf_ValidatedImportEntityInventoryExclusionExcel = False
                                            gf_ValidatedImportEntityInventoryExclusionExcel = False
                                            bValidated = False
                                        End If
                                        If bValidated = True Then
                                            ' A stock code that exists in the master must also be
                                            ' present in the caller's dtblInventory. Otherwise
                                            ' code 17 is logged against both D and E.
                                            Dim Rows As DataRow() = dtblInventory.Select("Fin_Adv_StockCode = '" & sFin_Adv_StockCode & "'")
                                            If Rows.Length = 0 Then
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "D", i + 1, 17, "", sOrWorksheetName, "")
                                                ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "E", i + 1, 17, "", sOrWorksheetName, "")

                                                gf_ValidatedImportEntityInventoryExclusionExcel = False
                                                bValidated = False
                                            End If
                                        End If

                                    End If
                                End If


                                ' The duplicate check only runs for exclude-all rows, and it
                                ' compares against every earlier row in the sheet, whether or not
                                ' that row passed or was itself exclude-all. A pair matches in
                                ' either order. For example, if row index 0 holds A/B and row
                                ' index 2 holds B/A with ExcludeAll set, row 3 gets a column C
                                ' error.
                                If bValidated = True Then
                                    If sEntityIExclude = "Yes" Then
                                        If (i <> 0) Then
                                            For j = 0 To i - 1
                                                ' The comparison uses trimmed cell text, not
                                                ' resolved codes, so two spellings that resolve to
                                                ' the same entity are not treated as duplicates. The
                                                ' loop does not stop at the first match, so each
                                                ' matching earlier row logs another error.
                                                If sEntityIEntityRef = Trim(.Rows(j)("EntityI")) Then
                                                    If sEntityIIEntityRef = Trim(.Rows(j)("EntityII")) Then
                                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 16, "", sOrWorksheetName, "")
                                                        gf_ValidatedImportEntityInventoryExclusionExcel = False
                                                        bValidated = False
                                                    End If
                                                End If
                                                If sEntityIEntityRef = Trim(.Rows(j)("EntityII")) Then
                                                    If sEntityIIEntityRef = Trim(.Rows(j)("EntityI")) Then
                                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "C", i + 1, 16, "", sOrWorksheetName, "")
                                                        gf_ValidatedImportEntityInventoryExclusionExcel = False
                                                        bValidated = False
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If

                                ' The row is written only when every check passed. ExcludeAll is
                                ' stored as the text "Yes" or "No", and the original cell text is
                                ' kept next to each resolved code and reference.
                                If bValidated = True Then
                                    trw = tblTable.NewRow

                                    trw("EntityICode") = sEntityIEntityRefCode
                                    trw("EntityI") = sEntityIEntityRef
                                    trw("EntityIReference") = sEntityIReference
                                    trw("EntityIICode") = sEntityIIEntityRefCode
                                    trw("EntityII") = sEntityIIEntityRef
                                    trw("EntityIIReference") = sEntityIIReference
                                    trw("ExcludeAll") = sEntityIExclude
                                    trw("Fin_Adv_StockCode") = sFin_Adv_StockCode

                                    trw("Code") = sInventoryCode
                                    trw("Description") = sInventoryDesc

                                    tblTable.Rows.Add(trw)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception ends the whole walk and returns False. Rows already added to tblTable
            ' stay there, and later rows are not examined.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportEntityInventoryExclusionExcel = False
        End Try
    End Function

#End Region


#End Region

#Region "Import Advanced Inter-Co Elimination Customer Excel"

#Region "Validated Import User Defined Percentage of Customer Excel"
    ''' <summary>
    ''' Validates the selling entity / buying entity percentage rows in the same row-by-row,
    ''' flag-guarded way and appends each valid row to tblTable. The selling entity must resolve and
    ''' also be in dtblEntitySelection. The buying entity only has to resolve through
    ''' gf_ValidatedEntityRefEntity.
    ''' </summary>
    Private Function gf_ValidatedImportUserDefPercentageExcel(ByRef lExcelDataset As DataSet, ByRef tblErrorLog As DataTable, ByRef sOrWorksheetName As String,
                                                      ByRef tblTable As DataTable, ByRef dtblEntitySelection As DataTable) As Boolean
        Try
            gf_ValidatedImportUserDefPercentageExcel = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim i As Integer

                            Dim bValidated As Boolean
                            Dim sSellingEntityRef As String = ""
                            Dim sSellingEntityRefCode As String = ""
                            Dim sSellingEntityReference As String = ""
                            Dim sBuyingEntityRefCode As String = ""
                            Dim sBuyingEntity As String = ""
                            Dim sBuyingEntityReference As String = ""
                            Dim sPercentageOfEliminationCustomer As String = ""

                            Dim trw As DataRow
                            ' Each working value is cleared at the start of the row, so a row that
                            ' fails early cannot carry over codes from the row before it.
                            For i = 0 To .Rows.Count - 1
                                bValidated = True
                                sSellingEntityRefCode = ""
                                sSellingEntityRef = ""
                                sSellingEntityReference = ""
                                sBuyingEntityRefCode = ""
                                sBuyingEntity = ""
                                sBuyingEntityReference = ""
                                sPercentageOfEliminationCustomer = ""


                                'Selling Entity   
                                sSellingEntityRef = Trim(.Rows(i)("SellingEntity"))
                                ' A selling entity that does not resolve is logged against column
                                ' A with message code 12. The same code is used for the buying
                                ' entity in column B.
                                If pclsCommonUseCode.gf_ValidatedEntityRefEntity(sSellingEntityRef, sSellingEntityRefCode, sSellingEntityReference) = False Then
                                    ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 12, "Selling entity", sOrWorksheetName, "")
                                    gf_ValidatedImportUserDefPercentageExcel = False
                                    bValidated = False
                                End If
                                'Validate selling entity if it existing in Entity Selection
                                If bValidated = True Then
                                    ' The lookup needs the code and the reference to match a
                                    ' single selection row. A failure is logged as code 14 in
                                    ' column A.
                                    Dim FoundRows As DataRow() = dtblEntitySelection.Select("EntityCode = '" & sSellingEntityRefCode & "' AND ReferenceEntity = '" & sSellingEntityReference & "'")
                                    If FoundRows.Length = 0 Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "A", i + 1, 14, "", sOrWorksheetName, "")
                                        gf_ValidatedImportUserDefPercentageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'Buying Entity                        
                                If bValidated = True Then
                                    sBuyingEntity = Trim(.Rows(i)("BuyingEntity"))
                                    If pclsCommonUseCode.gf_ValidatedEntityRefEntity(sBuyingEntity, sBuyingEntityRefCode, sBuyingEntityReference) = False Then
                                        ps_ImportAdvIntercoEliminationExcelValidation_Error(tblErrorLog, "B", i + 1, 12, "Buying entity", sOrWorksheetName, "")
                                        gf_ValidatedImportUserDefPercentageExcel = False
                                        bValidated = False
                                    End If
                                End If
                                'Percentage of elimination from customer perspective
                                If bValidated = True Then
                                    ' A blank percentage cell defaults to the text "100". Any
                                    ' other value is read as a number by
                                    ' clsExtended.IsDBNumberNull, then formatted by
                                    ' gf_NumBoxFormatNumber, and is stored as a string.
                                    If clsExtended.IsDBStrNull(.Rows(i)("PercentageElimination")) <> "" Then
                                        sPercentageOfEliminationCustomer = gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(i)("PercentageElimination")))
                                    Else
                                        sPercentageOfEliminationCustomer = "100" 'DEFAULT
                                    End If
                                End If

                                ' Only rows that passed every check reach this point. The table
                                ' column is spelled PercentageofElimination, so tblTable must use
                                ' that exact name.
                                If bValidated = True Then
                                    trw = tblTable.NewRow

                                    trw("SellingEntityCode") = sSellingEntityRefCode
                                    trw("SellingEntity") = sSellingEntityRef
                                    trw("SellingEntityReference") = sSellingEntityReference
                                    trw("BuyingEntityCode") = sBuyingEntityRefCode
                                    trw("BuyingEntity") = sBuyingEntity
                                    trw("BuyingEntityReference") = sBuyingEntityReference
                                    trw("PercentageofElimination") = sPercentageOfEliminationCustomer

                                    tblTable.Rows.Add(trw)
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception stops the loop and returns False, leaving any rows already appended in
            ' tblTable.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedImportUserDefPercentageExcel = False
        End Try
    End Function
#End Region

#End Region

#Region "Validate Data"

    ''' <summary>
    ''' Looks up the tax rate code for a description within the current GroupId. It returns True and
    ''' sets sFinCode from the first matching row. If nothing matches or the query throws, it
    ''' returns False and sFinCode keeps whatever value the caller passed. Here exceptions are not
    ''' passed to gclsError.
    ''' </summary>
    Function gf_ValidatedTaxRatCategory(ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        Try
            Dim s_SQL As String = ""
            Dim ds As New DataSet

            gf_ValidatedTaxRatCategory = False

            ' The description is copied before escaping, so the caller's ByRef sDesc is not
            ' changed. Each single quote is doubled, for example A'B becomes A''B, so the value
            ' stays inside the SQL string literal.
            Dim tempDesc As String = sDesc
            tempDesc = tempDesc.Replace("'", "''")
            s_SQL = "SELECT Fin_TaxRateCode FROM M_TaxRate_Main WITH (NOLOCK) WHERE" & _
                   " GroupCode = '" & GroupId & "' AND Description = '" & tempDesc & "'"

            ds = clsConnection.gf_ExecuteDataset(s_SQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' When several rows share the description, only the first row returned
                            ' is used.
                            sFinCode = .Rows(0)("Fin_TaxRateCode")
                            gf_ValidatedTaxRatCategory = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidatedTaxRatCategory = False
        End Try
    End Function

    ''' <summary>
    ''' Resolves an inventory item to its Fin_Adv_StockCode by exact code and description within the
    ''' current GroupId. It returns True and fills sFinCode only when a row is found. Exceptions are
    ''' reported through gclsError and give False.
    ''' </summary>
    Private Function gf_ValidatedInventory(ByRef sCode As String, ByRef sDesc As String, ByRef sFinCode As String) As Boolean
        Try
            Dim s_SQL As String = ""
            Dim ds As New DataSet

            gf_ValidatedInventory = False

            ' Code and description are escaped on local copies, so the ByRef arguments the caller
            ' later writes into the output row keep their original text.
            Dim tempCode As String = sCode
            tempCode = tempCode.Replace("'", "''")
            Dim tempDesc As String = sDesc
            tempDesc = tempDesc.Replace("'", "''")

            ' WITH (NOLOCK) is a SQL Server hint that reads without waiting for locks, so the
            ' lookup can see uncommitted rows.
            s_SQL = "SELECT Fin_Adv_StockCode FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) WHERE" & _
                   " GroupCode = '" & GroupId & "' AND Code = '" & tempCode & "' AND" & _
                   "       Description = '" & tempDesc & "'"

            ds = clsConnection.gf_ExecuteDataset(s_SQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used. sFinCode is left untouched when
                            ' there is no match.
                            sFinCode = .Rows(0)("Fin_Adv_StockCode")
                            gf_ValidatedInventory = True
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidatedInventory = False
        End Try
    End Function
#End Region

#Region "Private Function"
    ''' <summary>
    ''' Empties every class-level export table of both rows and columns, then rebuilds each schema
    ''' with string columns. Dropping the columns first lets the routine run again without
    ''' Columns.Add raising a duplicate column name error.
    ''' </summary>
    Private Sub gf_ClearDatatable()
        Try
            dtExportMain.Rows.Clear()
            dtExportMain.Columns.Clear()
            dtExportSubGroupList.Rows.Clear()
            dtExportSubGroupList.Columns.Clear()
            dtExportActualEntityList.Rows.Clear()
            dtExportActualEntityList.Columns.Clear()
            dtExportSegmentList.Rows.Clear()
            dtExportSegmentList.Columns.Clear()
            dtExportSegmentAdjVarEntityList.Rows.Clear()
            dtExportSegmentAdjVarEntityList.Columns.Clear()
            dtExportEntity.Rows.Clear()
            dtExportEntity.Columns.Clear()
            dtExportInventory.Rows.Clear()
            dtExportInventory.Columns.Clear()
            dtExportEntityInventoryExclusion.Rows.Clear()
            dtExportEntityInventoryExclusion.Columns.Clear()
            dtExportUserDefPercentage.Rows.Clear()
            dtExportUserDefPercentage.Columns.Clear()
            dtExportAdjVarAcc.Rows.Clear()
            dtExportAdjVarAcc.Columns.Clear()
            dtExportEntityList.Rows.Clear()
            dtExportEntityList.Columns.Clear()
            dtExportInventoryList.Rows.Clear()
            dtExportInventoryList.Columns.Clear()
            dtExportCOAList.Rows.Clear()
            dtExportCOAList.Columns.Clear()

            ' The main export table holds one column per setting, in the order the columns are
            ' added here. Every column is typed String, so numeric or Yes/No settings are carried
            ' as text.
            With dtExportMain
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Group", GetType(String))
                .Columns.Add("AggregateCode_Group", GetType(String))
                .Columns.Add("AggregateCode_Entity", GetType(String))
                .Columns.Add("SegmentAllocation", GetType(String))
                .Columns.Add("Threshold", GetType(String))
                .Columns.Add("TaxRateCategory", GetType(String))
                .Columns.Add("RevInterIntraSegment", GetType(String))
                .Columns.Add("RevReversalReminder", GetType(String))
                .Columns.Add("RevAutoReversal1", GetType(String))
                .Columns.Add("RevAutoReversal2", GetType(String))
                .Columns.Add("UPReversalReminder", GetType(String))
                .Columns.Add("UPAutoReversal1", GetType(String))
                .Columns.Add("UPAutoReversal2", GetType(String))
                .Columns.Add("SegmentAllocationAdjVarCode", GetType(String))
                .Columns.Add("RevenueRemarks", GetType(String))
                .Columns.Add("UnrealProfRemarks", GetType(String))
                .Columns.Add("RevenueEntitySegment", GetType(String))
            End With

            ' Each list table gets the single column it holds, for entity, segment or sub-group
            ' names.
            dtExportSubGroupList.Columns.Add("SubGroup", GetType(String))
            dtExportActualEntityList.Columns.Add("Entity", GetType(String))
            dtExportSegmentList.Columns.Add("SegmentAllocation", GetType(String))
            dtExportSegmentAdjVarEntityList.Columns.Add("Entity", GetType(String))
            dtExportEntity.Columns.Add("Entity", GetType(String))

            With dtExportInventory
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Desc", GetType(String))
            End With

            ' The exclusion export uses Desc rather than Description and holds no resolved codes
            ' or references, so its layout differs from the table filled by
            ' gf_ValidatedImportEntityInventoryExclusionExcel.
            With dtExportEntityInventoryExclusion
                .Columns.Add("EntityI", GetType(String))
                .Columns.Add("EntityII", GetType(String))
                .Columns.Add("ExcludeAll", GetType(String))
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Desc", GetType(String))
            End With

            ' The percentage export names its value column Percentage, while the import table uses
            ' PercentageofElimination.
            With dtExportUserDefPercentage

                .Columns.Add("SellingEntity", GetType(String))
                .Columns.Add("BuyingEntity", GetType(String))
                .Columns.Add("Percentage", GetType(String))

            End With

            ' Debit and Credit are created as string columns, like every other export column.
            With dtExportAdjVarAcc
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
                .Columns.Add("Debit", GetType(String))
                .Columns.Add("Credit", GetType(String))
            End With

            ' The entity list pairs each entity with its reference, the same two parts that
            ' gf_ValidatedEntityRefEntity resolves from a cell on import.
            With dtExportEntityList
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
            End With

            With dtExportInventoryList
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Desc", GetType(String))
            End With

            With dtExportCOAList
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
            End With

        Catch ex As Exception
        End Try
    End Sub
#End Region


End Class
