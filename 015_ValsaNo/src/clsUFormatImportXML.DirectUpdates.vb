' Patches a loaded DataSet in place by renaming fixed descriptions, filling empty columns,
' remapping codes and inserting missing journal and worksheet rows. Each private function reaches
' its table through Tables.IndexOf and edits rows in memory. Every one of them sets the shared
' blnCompressXML flag to True after any change, and none of them clears it, so the flag ends up
' showing whether any function in a run altered the data. Each function returns True unless an
' exception is raised; an exception goes to gclsError.gf_ErrorHandler and the function returns
' False, leaving any edits made before the failure in place.
Imports System.IO
Imports RalviRel.clsTools
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports System.Math
Imports RalviRel


Imports System.Security.Cryptography
Imports CustomExtension

Partial Public Class clsUFormatImportXML

#Region "Function to Update Account Type Primary Segment Col"
    ''' <summary>
    ''' Fills an empty Primary_Segment with the row's own Description for account types 62.3 and
    ''' 70.3. A row that already has a Primary_Segment keeps it, so running this again changes
    ''' nothing.
    ''' </summary>
    Private Function gf_UpdAccountTypePrimarySegmentCol(ByRef lDataset As DataSet) As Boolean
        Try
            gf_UpdAccountTypePrimarySegmentCol = True
            Dim dt As New DataTable
            ' Tables.IndexOf returns -1 for a missing table, and indexing with -1 throws. In that
            ' case the Catch block reports the error and the function returns False.
            dt = lDataset.Tables(lDataset.Tables.IndexOf("M_AccountType"))
            If dt.Rows.Count > 0 Then
                Dim row() As DataRow
                ' Only the first row that matches each code is examined; any further rows with the
                ' same AccountTypeCode are left as they are.
                row = dt.Select("AccountTypeCode='62.3'")
                If row.Length > 0 Then
                    If IsDBStrNull(row(0).Item("Primary_Segment")) = "" Then
                        blnCompressXML = True
                        row(0).Item("Primary_Segment") = row(0).Item("Description")
                    End If
                End If
                row = dt.Select("AccountTypeCode='70.3'")
                If row.Length > 0 Then
                    If IsDBStrNull(row(0).Item("Primary_Segment")) = "" Then
                        blnCompressXML = True
                        row(0).Item("Primary_Segment") = row(0).Item("Description")
                    End If
                End If
            End If
        Catch ex As Exception
            gf_UpdAccountTypePrimarySegmentCol = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Function to Direct Update Custom Report"
    ''' <summary>
    ''' Has two steps. First it finds the IS002 report's Fin_CustomReport key and sets RangeHeader
    ''' to "Taxation" on that report's first detail row with RangeRow 9. Then it renames several
    ''' reports in the main table.
    ''' </summary>
    Private Function gf_DirectUpdateCustomReport(ByRef lDataset As DataSet, ByRef sMainTableName As String, ByRef sDetailTableName As String) As Boolean
        Try
            gf_DirectUpdateCustomReport = True

            Dim row() As DataRow
            Dim dt As New DataTable
            Dim i As Integer
            Dim sCustomReportCode As String = "0"
            Dim delRow() As DataRow

            dt = lDataset.Tables(lDataset.Tables.IndexOf(sMainTableName))
            row = dt.Select("Custom_Rpt_Code = 'IS002'")
            ' If no IS002 row exists, row(0) throws. The handler then runs, the function returns
            ' False, and none of the detail or rename updates below are applied.
            sCustomReportCode = row(0).Item("Fin_CustomReport")
            With lDataset.Tables(lDataset.Tables.IndexOf(sDetailTableName))
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Detail rows are matched to the report through the Fin_CustomReport key
                        ' taken from IS002. Rows that belong to other reports are never touched.
                        If .Rows(i).Item("Fin_CustomReport") = sCustomReportCode Then
                            If .Rows(i).Item("RangeRow") = "9" Then
                                If IsDBStrNull(.Rows(i).Item("RangeHeader")) <> "Taxation" Then
                                    .Rows(i).Item("RangeHeader") = "Taxation"
                                    blnCompressXML = True
                                End If
                                ' Leaves the loop at the first RangeRow 9 row of that report,
                                ' whether or not it was changed, so later rows with RangeRow 9 are
                                ' not examined.
                                Exit For
                            End If
                        End If
                    Next
                End If
            End With

            With lDataset.Tables(lDataset.Tables.IndexOf(sMainTableName))
                If .Rows.Count > 0 Then

                    delRow = .Select("Custom_Rpt_Code = 'Group Financial Performance'")
                    If delRow.Length > 0 Then
                        ' Name and description are checked and changed separately. A row where
                        ' only one of them still holds the old text gets only that field renamed.
                        If delRow(0).Item("Custom_Rpt_Name") = "Group Financial Performance" Then
                            delRow(0).Item("Custom_Rpt_Name") = "Financial Performance Variance Analysis"
                            blnCompressXML = True
                        End If

                        If delRow(0).Item("Custom_Rpt_Description") = "Group Financial Performance" Then
                            delRow(0).Item("Custom_Rpt_Description") = "Financial Performance Variance Analysis"
                            blnCompressXML = True
                        End If
                    End If

                    ' The BS003 and BS002 renames happen only when the field holds the exact old
                    ' wording. Any other text, including a user's own name, is left alone.
                    delRow = .Select("Custom_Rpt_Code = 'BS003'")
                    If delRow.Length > 0 Then
                        'Nomenclature to change from Balance Sheet to Financial Position
                        'Update Custom Report Name
                        If delRow(0).Item("Custom_Rpt_Name") = "Balance Sheet System" Then
                            delRow(0).Item("Custom_Rpt_Name") = "Financial Position System"
                            blnCompressXML = True
                        End If

                        'Update Custom Report Description
                        If delRow(0).Item("Custom_Rpt_Description") = "Balance Sheet System" Then
                            delRow(0).Item("Custom_Rpt_Description") = "Financial Position System"
                            blnCompressXML = True
                        End If
                    End If

                    delRow = .Select("Custom_Rpt_Code = 'BS002'")
                    If delRow.Length > 0 Then
                        'Nomenclature to change from Balance Sheet to Financial Position
                        'Update Custom Report Name
                        If delRow(0).Item("Custom_Rpt_Name") = "Balance Sheet Default" Then
                            delRow(0).Item("Custom_Rpt_Name") = "Financial Position Default"
                            blnCompressXML = True
                        End If

                        'Update Custom Report Description
                        If delRow(0).Item("Custom_Rpt_Description") = "Balance Sheet Default" Then
                            delRow(0).Item("Custom_Rpt_Description") = "Financial Position Default"
                            blnCompressXML = True
                        End If
                    End If

                    delRow = .Select("Custom_Rpt_Code = 'IS002'")
                    If delRow.Length > 0 Then
                        'Update Custom Report Name
                        If delRow(0).Item("Custom_Rpt_Name") <> "Statement of Profit or Loss Default" Then
                            delRow(0).Item("Custom_Rpt_Name") = "Statement of Profit or Loss Default"
                            blnCompressXML = True
                        End If

                        'Update Custom Report Description
                        If delRow(0).Item("Custom_Rpt_Description") <> "Statement of Profit or Loss Default" Then
                            delRow(0).Item("Custom_Rpt_Description") = "Statement of Profit or Loss Default"
                            blnCompressXML = True
                        End If
                    End If

                    delRow = .Select("Custom_Rpt_Code = 'IS003'")
                    If delRow.Length > 0 Then
                        'Update Custom Report Name
                        If delRow(0).Item("Custom_Rpt_Name") <> "Statement of Profit or Loss System" Then
                            delRow(0).Item("Custom_Rpt_Name") = "Statement of Profit or Loss System"
                            blnCompressXML = True
                        End If

                        'Update Custom Report Description
                        If delRow(0).Item("Custom_Rpt_Description") <> "Statement of Profit or Loss System" Then
                            delRow(0).Item("Custom_Rpt_Description") = "Statement of Profit or Loss System"
                            blnCompressXML = True
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gf_DirectUpdateCustomReport = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Function to Direct Update Custom Budget Report"
    ''' <summary>
    ''' Does the Taxation header step of gf_DirectUpdateCustomReport, but for the budget-report row
    ''' whose type is BR and code is 'Group Financial Performance'. It renames nothing in the main
    ''' table.
    ''' </summary>
    Private Function gf_DirectUpdateCustomBudgetReport(ByRef lDataset As DataSet, ByRef sMainTableName As String, ByRef sDetailTableName As String) As Boolean
        Try
            gf_DirectUpdateCustomBudgetReport = True

            Dim row() As DataRow
            Dim dt As New DataTable
            Dim i As Integer
            Dim sCustomReportCode As String = "0"

            dt = lDataset.Tables(lDataset.Tables.IndexOf(sMainTableName))
            row = dt.Select("Custom_Rpt_Type = 'BR' AND Custom_Rpt_Code = 'Group Financial Performance'")
            ' When no row has both that type and that code, row(0) throws and the function returns
            ' False without touching the detail table.
            sCustomReportCode = row(0).Item("Fin_CustomReport")
            With lDataset.Tables(lDataset.Tables.IndexOf(sDetailTableName))
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Item("Fin_CustomReport") = sCustomReportCode Then
                            If .Rows(i).Item("RangeRow") = "9" Then
                                If IsDBStrNull(.Rows(i).Item("RangeHeader")) <> "Taxation" Then
                                    .Rows(i).Item("RangeHeader") = "Taxation"
                                    blnCompressXML = True
                                End If
                                ' As in the report version, only the first RangeRow 9 detail row
                                ' of the selected report is considered.
                                Exit For
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_DirectUpdateCustomBudgetReport = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Function to Direct Update M_COA_LevelOne Item59 and Item97"
    ''' <summary>
    ''' Renames the "Minority" wording to "Noncontrolling" on level-one chart-of-accounts rows 59
    ''' and 97. A row changes only when its Description still holds the exact old text.
    ''' </summary>
    Private Function gf_DirectUpdateM_COA_LevelOne_Item59_97(ByRef lDataset As DataSet, ByRef sMainTableName As String) As Boolean
        Try
            gf_DirectUpdateM_COA_LevelOne_Item59_97 = True

            With lDataset.Tables(lDataset.Tables.IndexOf(sMainTableName))
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Each row is tested against both codes in turn, so a single pass over the
                        ' table covers both renames.
                        If .Rows(i).Item("COA_LevelOne_Code") = 59 Then
                            If .Rows(i).Item("Description") = "Minority Interest" Then
                                .Rows(i).Item("Description") = "Noncontrolling Interest"
                                blnCompressXML = True
                            End If
                        End If
                        If .Rows(i).Item("COA_LevelOne_Code") = 97 Then
                            If .Rows(i).Item("Description") = "Minority interests (Income Statement)" Then
                                .Rows(i).Item("Description") = "Noncontrolling Interest (Income Statement)"
                                blnCompressXML = True
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gf_DirectUpdateM_COA_LevelOne_Item59_97 = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Function to Direct Update M_Industries_ItemDS"
    ''' <summary>
    ''' Every row with IndustriesCode DS whose Description is exactly "Discontinue Segmentation"
    ''' gets the new wording; other descriptions stay as they are.
    ''' </summary>
    Private Function gf_DirectUpdateM_Industries_ItemDS(ByRef lDataset As DataSet, ByRef sMainTableName As String) As Boolean
        Try
            gf_DirectUpdateM_Industries_ItemDS = True

            With lDataset.Tables(lDataset.Tables.IndexOf(sMainTableName))
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Item("IndustriesCode") = "DS" Then
                            If .Rows(i).Item("Description") = "Discontinue Segmentation" Then
                                .Rows(i).Item("Description") = "Discontinued Segment"
                                blnCompressXML = True
                            End If
                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            gf_DirectUpdateM_Industries_ItemDS = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Function to Insert M_JournalMaster for OCI"
    ''' <summary>
    ''' Adds the JournalCOI and JournalOCIMi journal-master rows when they are missing. Each type is
    ''' checked on its own, so a later run adds only the one that is still absent.
    ''' </summary>
    Private Function gf_DirectInsertMJournalMasterforOCI(ByRef lDataset As DataSet, ByRef sMainTableName As String) As Boolean
        Try
            gf_DirectInsertMJournalMasterforOCI = True

            With lDataset.Tables(lDataset.Tables.IndexOf(sMainTableName))
                Dim row() As DataRow
                row = .Select("TypeJournal = 'JournalCOI'")
                If row.Length = 0 Then
                    Dim newRow As DataRow

                    newRow = .NewRow
                    ' The new code is one above the highest existing code. For example, with codes
                    ' 0 to 4 the code is 5. The 'JournalOCIMi' insert below reads the highest code
                    ' after this Add, so the two new rows get different codes, 5 and 6.
                    newRow.Item("Fin_JournalMaster_Code") = CInt(IsDBNumberNull(.Compute("MAX(Fin_JournalMaster_Code)", ""))) + 1
                    ' GroupCode comes from the first row of M_GroupProfile, which must therefore
                    ' exist and contain a row.
                    newRow.Item("GroupCode") = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
                    newRow.Item("Prefix") = "OCI"
                    newRow.Item("RunningNo") = 1
                    newRow.Item("TypeJournal") = "JournalCOI"
                    ' LoginId and Fin_UpdateTimeStamp are copied from the table's first existing
                    ' row. If the journal-master table is empty, this access throws and the
                    ' function returns False before anything is added.
                    newRow.Item("LoginId") = .Rows(0).Item("LoginId")
                    newRow.Item("Fin_UpdateTimeStamp") = .Rows(0).Item("Fin_UpdateTimeStamp")

                    .Rows.Add(newRow)

                    blnCompressXML = True
                End If

                ' This select runs after the JournalCOI row has been added, so the new row is
                ' already counted by the MAX below.
                row = .Select("TypeJournal = 'JournalOCIMi'")
                If row.Length = 0 Then
                    Dim newRow As DataRow

                    newRow = .NewRow
                    newRow.Item("Fin_JournalMaster_Code") = CInt(IsDBNumberNull(.Compute("MAX(Fin_JournalMaster_Code)", ""))) + 1
                    newRow.Item("GroupCode") = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
                    newRow.Item("Prefix") = "OCIMI"
                    newRow.Item("RunningNo") = 1
                    newRow.Item("TypeJournal") = "JournalOCIMi"
                    newRow.Item("LoginId") = .Rows(0).Item("LoginId")
                    newRow.Item("Fin_UpdateTimeStamp") = .Rows(0).Item("Fin_UpdateTimeStamp")

                    .Rows.Add(newRow)

                    blnCompressXML = True
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectInsertMJournalMasterforOCI = False
        End Try
    End Function
#End Region

    'Update SS records for different GTypeGrpType (AddDisposal / NewDisposal)
#Region "Function to Direct Update SS Records"
    ''' <summary>
    ''' Converts whole-disposal goodwill records that have AddDisposal details. First it collects
    ''' the Fin_GoodwillCode of each main row of type W_DisposalGainLoss that has at least one
    ''' AddDisposal detail row. Then, for each collected code, it sets every main row with that code
    ''' to W_DisposalGainLoss_SubsiToAss and every AddDisposal detail row to NewDisposal. Example:
    ''' main G1 (W_DisposalGainLoss) with two AddDisposal details gives the list {G1}. G1 then
    ''' becomes W_DisposalGainLoss_SubsiToAss and both details become NewDisposal. A second run
    ''' finds no W_DisposalGainLoss row for G1 and changes nothing.
    ''' </summary>
    Private Function gf_DirectInsertUpdateSSRecords(ByRef lDataset As DataSet) As Boolean
        Try
            gf_DirectInsertUpdateSSRecords = True
            Dim dtrTempMainSS As DataTable 'Main Table in the SS File
            Dim dtrTempDetailSS As DataTable 'Detail Table in SS File
            Dim dtrTempDSSummary As DataTable 'Temporary list of Fin_GoodwillCode to update
            Dim rowIndexMainSS As Integer
            Dim rowIndexDetailSS As Integer
            Dim rowIndexTempDSSummary As Integer
            Dim rowsMainSS As DataRow()
            Dim rowsDetailSS As DataRow()
            Dim intAddingIndex As Integer

            dtrTempDSSummary = New DataTable
            dtrTempMainSS = New DataTable
            dtrTempDetailSS = New DataTable

            ' A one-column working table that exists only inside this call. It holds the codes to
            ' convert, so the first pass can finish its selects before any row is edited.
            dtrTempDSSummary.Columns.Add("Fin_GoodwillCode", GetType(String))

            dtrTempMainSS = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Goodwill_Main"))
            dtrTempDetailSS = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Goodwill_Detail"))

            'First Select All Wholly Dispose Code that is W_DisposalGainLoss for W_DisposalGainLoss_SubsiToAss
            With dtrTempMainSS
                If .Rows.Count > 0 Then
                    rowsMainSS = .Select("Fin_GoodwillType = 'W_DisposalGainLoss'")
                    If rowsMainSS.Length > 0 Then
                        'to check from Detail file with GTypeGrpType = 'AddDisposal'
                        'If has insert into Temp Table with Fin_GoodwillCode if not then leave it.
                        For rowIndexMainSS = 0 To rowsMainSS.Length - 1
                            ' A main row is listed only when at least one detail row with the same
                            ' code has group type AddDisposal. A main row with no such detail
                            ' keeps its type.
                            rowsDetailSS = dtrTempDetailSS.Select("Fin_GoodwillCode = '" & rowsMainSS(rowIndexMainSS).Item("Fin_GoodwillCode") & "' AND " & _
                                                                  "Fin_GoodwillGroupType = 'AddDisposal'")
                            If rowsDetailSS.Length > 0 Then
                                ' If two main rows share a code, that code is listed twice. The
                                ' second pass then writes the same values again, and the result is
                                ' the same.
                                dtrTempDSSummary.Rows.Add()
                                intAddingIndex = dtrTempDSSummary.Rows.Count - 1
                                dtrTempDSSummary.Rows(intAddingIndex).Item("Fin_GoodwillCode") = rowsMainSS(rowIndexMainSS).Item("Fin_GoodwillCode")
                            End If
                        Next
                    End If
                End If
            End With
            'End of Preparation of Initial List of Fin_GoodwillCode from MAIN table

            'If record with GTypeGrpType = 'AddDisposal' is inside, then update Fin_GoodwillType = 'W_DisposalGainLoss_SubsiToAss'
            With dtrTempDSSummary
                If .Rows.Count > 0 Then
                    'For all records inside set the Fin_GoodwillType = 'W_DisposalGainLoss_SubsiToAss'
                    For rowIndexTempDSSummary = 0 To .Rows.Count - 1
                        ' Rows whose code reads as empty are skipped, so no select with an empty
                        ' code is run.
                        If IsDBStrNull(.Rows(rowIndexTempDSSummary).Item("Fin_GoodwillCode")).Length > 0 Then
                            ' This select is by code alone, not by type, so every main row with
                            ' that code is converted, not only the W_DisposalGainLoss row that
                            ' caused it to be listed.
                            rowsMainSS = dtrTempMainSS.Select("Fin_GoodwillCode = '" & .Rows(rowIndexTempDSSummary).Item("Fin_GoodwillCode") & "'")
                            If rowsMainSS.Length > 0 Then
                                For rowIndexMainSS = 0 To rowsMainSS.Length - 1
                                    rowsMainSS(rowIndexMainSS).Item("Fin_GoodwillType") = "W_DisposalGainLoss_SubsiToAss"
                                    blnCompressXML = True
                                Next
                            End If


                            'Change the GTypeGrpType = 'AddDisposal' => GTypeGrpType = 'NewDisposal'
                            rowsDetailSS = dtrTempDetailSS.Select("Fin_GoodwillCode = '" & .Rows(rowIndexTempDSSummary).Item("Fin_GoodwillCode") & "' AND " & _
                                                                  "Fin_GoodwillGroupType = 'AddDisposal'")
                            If rowsDetailSS.Length > 0 Then
                                For rowIndexDetailSS = 0 To rowsDetailSS.Length - 1
                                    rowsDetailSS(rowIndexDetailSS).Item("Fin_GoodwillGroupType") = "NewDisposal"
                                    blnCompressXML = True
                                Next
                            End If


                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectInsertUpdateSSRecords = False
        End Try
    End Function
#End Region

#Region "Direct Table insert/update to M_ConvertingRule_WorksheetName with T/B worksheet"
    ''' <summary>
    ''' Seeds M_ConvertingRule_WorksheetName with a default TB worksheet row, but only when the
    ''' table has no rows at all. Any existing row, even one for another worksheet, stops the
    ''' insert.
    ''' </summary>
    Private Function gf_DirectInsertTBWorksheetName(ByRef lDataset As DataSet) As Boolean
        Try
            gf_DirectInsertTBWorksheetName = True

            Dim dtrTempCRWsName As DataTable
            Dim newRow As DataRow

            dtrTempCRWsName = New DataTable

            dtrTempCRWsName = lDataset.Tables(lDataset.Tables.IndexOf("M_ConvertingRule_WorksheetName"))
            With dtrTempCRWsName
                If .Rows.Count = 0 Then
                    'create dataset for newly added dataset
                    newRow = .NewRow
                    newRow.Item("GroupCode") = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
                    newRow.Item("WorksheetNameCode") = "TB0001"
                    newRow.Item("WorksheetDescription") = "TB"
                    newRow.Item("ShowOnSummary") = False
                    ' GroupCode and the timestamp both come from the first M_GroupProfile row,
                    ' because this table has no existing row to copy them from.
                    newRow.Item("Fin_UpdateTimeStamp") = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("Fin_UpdateTimeStamp")
                    .Rows.Add(newRow)
                    blnCompressXML = True

                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectInsertTBWorksheetName = False
        End Try
    End Function
#End Region


#Region "Function to Insert M_Journal for BO"
''' <summary>
''' Adds one journal-master row with the given prefix and journal type when no row of that type
''' exists. Its code is one above the current highest code. Example: codes 0 to 4 give a highest
''' code of 4, so the new code is 5.
''' </summary>
Private Function gf_DirectInsertMJournalMasterNewRecord(ByRef lDataset As DataSet, ByRef sMainTableName As String, ByRef sPrefix As String, ByRef sJournalType As String) As Boolean '5.0.1.7 ENH-015
        Try
            Dim intGrpJNLCode As Integer = 0
            Dim intMaxJNLCode As Integer = 0
            Dim row() As DataRow
            Dim newRow As DataRow
            Dim dt As DataTable
            gf_DirectInsertMJournalMasterNewRecord = True 'ENH011c

            dt = New DataTable

            dt = lDataset.Tables(lDataset.Tables.IndexOf(sMainTableName))
            intMaxJNLCode = CInt(IsDBNumberNull(dt.Compute("MAX(Fin_JournalMaster_Code)", "")))

            ' A highest code of 0 is not incremented here. The branch below then uses the row
            ' count instead. Example: a table holding only code 0 gets the new code 1.
            If intMaxJNLCode <> 0 Then
                intMaxJNLCode = intMaxJNLCode + 1
            End If

            With lDataset.Tables(lDataset.Tables.IndexOf(sMainTableName))
                ' The journal type is inserted directly into the filter text. An existing row of
                ' that type means nothing is added and blnCompressXML is left unchanged.
                row = .Select("TypeJournal = '" & sJournalType & "'")
                If row.Length = 0 Then

                    newRow = .NewRow

                    If intMaxJNLCode = 0 Then
                        intGrpJNLCode = .Rows.Count
                    Else
                        intGrpJNLCode = intMaxJNLCode
                    End If

                    newRow.Item("Fin_JournalMaster_Code") = intGrpJNLCode
                    newRow.Item("GroupCode") = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
                    newRow.Item("Prefix") = sPrefix '5.0.1.7 ENH-015
                    newRow.Item("RunningNo") = 1
                    newRow.Item("TypeJournal") = sJournalType
                    ' LoginId and timestamp are copied from the first row, so the table must
                    ' already hold at least one row. Otherwise the access throws and the function
                    ' returns False.
                    newRow.Item("LoginId") = .Rows(0).Item("LoginId")
                    newRow.Item("Fin_UpdateTimeStamp") = .Rows(0).Item("Fin_UpdateTimeStamp") 'ENH011c 

                    .Rows.Add(newRow)

                    blnCompressXML = True
                End If


            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectInsertMJournalMasterNewRecord = False 'ENH011c
        End Try
    End Function
#End Region

#Region "Direct Table Update to Trx_Entity_History - I009846"
    ''' <summary>
    ''' Changes every Trx_Entity_History row with EntityTypeCode 7 to 3, not only the first match. A
    ''' second run finds no 7s left and changes nothing.
    ''' </summary>
    Private Function gf_DirectUpdateTrxEntityHistoryType7to3(ByRef lDataset As DataSet) As Boolean
        Try
            gf_DirectUpdateTrxEntityHistoryType7to3 = True

            Dim dt As DataTable
            Dim row() As DataRow
            Dim rowIndex As Integer

            dt = New DataTable

            dt = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Entity_History"))
            With dt
                If .Rows.Count > 0 Then
                    row = .Select("EntityTypeCode = '7'")
                    If row.Length > 0 Then
                        For rowIndex = 0 To row.Length - 1
                            row(rowIndex).Item("EntityTypeCode") = "3"
                            blnCompressXML = True
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectUpdateTrxEntityHistoryType7to3 = False
        End Try
    End Function
#End Region

#Region " When patching from 5.3.0 - 5.3.5 'Minority' and 'Non-controlling' interest field update to M_CashFlow_MainCategory table "
    ''' <summary>
    ''' Sets Description to "Noncontrolling Interest" on cash-flow main category 5, behind three
    ''' version checks. All three must pass: the patch version must be at least 5.3.6, the patch
    ''' version must be at least the backup version, and the backup version must be at most 5.3.6.
    ''' </summary>
    Private Function gf_DirectUpdateMCashFlowMainCategory(ByRef lDataset As DataSet, ByRef sPatchVersion As String, ByRef sTempBackUpFileVersion As String) As Boolean
        Try
            gf_DirectUpdateMCashFlowMainCategory = True

            Dim dt As DataTable
            Dim row() As DataRow
            Dim rowIndex As Integer

            dt = New DataTable

            dt = lDataset.Tables(lDataset.Tables.IndexOf("M_CashFlow_MainCategory"))
            If dt.Rows.Count > 0 Then
                ' The version checks compare strings character by character, not as numbers.
                ' Example: patch "5.3.6" with backup "5.3.2" passes all three checks. With backup
                ' "5.3.7", the third check ("5.3.6" >= "5.3.7") fails and nothing is changed.
                If sPatchVersion >= "5.3.6" Then
                    If sPatchVersion >= sTempBackUpFileVersion Then
                        If "5.3.6" >= sTempBackUpFileVersion Then
                            row = dt.Select("MainCategoryCode = '5'")
                            If row.Length > 0 Then
                                For rowIndex = 0 To row.Length - 1
                                    ' Every matching row is forced to the new text whenever it
                                    ' differs, whatever its current wording is.
                                    If row(rowIndex).Item("Description") <> "Noncontrolling Interest" Then
                                        row(rowIndex).Item("Description") = "Noncontrolling Interest"
                                        blnCompressXML = True
                                    End If
                                Next
                            End If


                        End If
                    End If

                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectUpdateMCashFlowMainCategory = False
        End Try
    End Function

#End Region

#Region " When patching to 5.3.6 'Operating Income III' ratio description update to Trx_Ratio_Detail table "
    ''' <summary>
    ''' Uses the same three version checks as gf_DirectUpdateMCashFlowMainCategory. When they pass
    ''' and at least one main row is named Operating Ratio, it changes the detail description from
    ''' "Operating Income III" to "Operating Expenses III".
    ''' </summary>
    Private Function gf_DirectUpdateRatioTable(ByRef lDataset As DataSet, ByRef sPatchVersion As String, ByRef sTempBackUpFileVersion As String) As Boolean
        Try
            gf_DirectUpdateRatioTable = True

            Dim dt As DataTable
            Dim dtDetail As DataTable
            Dim row() As DataRow
            Dim rowDt() As DataRow
            Dim rowIndex As Integer
            Dim detailIndex As Integer

            dt = New DataTable
            dtDetail = New DataTable

            dt = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Ratio_Main"))
            ' Both tables are looked up before the row-count check, so a missing Trx_Ratio_Detail
            ' table throws even when Trx_Ratio_Main is empty.
            dtDetail = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Ratio_Detail"))
            If dt.Rows.Count > 0 Then
                If sPatchVersion >= "5.3.6" Then
                    If sPatchVersion >= sTempBackUpFileVersion Then

                        If "5.3.6" >= sTempBackUpFileVersion Then
                            row = dt.Select("Ratio_Rpt_Name = 'Operating Ratio'")
                            If row.Length > 0 Then
                                For rowIndex = 0 To row.Length - 1
                                    ' The detail select does not use the current main row, so it
                                    ' renames every matching detail row in the table. For a second
                                    ' Operating Ratio main row, the select finds nothing left to
                                    ' change.
                                    rowDt = dtDetail.Select("RatioDescription = 'Operating Income III'")
                                    If rowDt.Length > 0 Then
                                        For detailIndex = 0 To rowDt.Length - 1
                                            rowDt(detailIndex).Item("RatioDescription") = "Operating Expenses III"
                                            blnCompressXML = True
                                        Next
                                    End If
                                Next
                            End If


                        End If
                    End If

                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DirectUpdateRatioTable = False
        End Try
    End Function

#End Region

End Class
