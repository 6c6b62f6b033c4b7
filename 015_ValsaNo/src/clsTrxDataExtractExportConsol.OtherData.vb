' Collects the reporting-group entity codes, the template pack, the selected period and the
' per-format settings held in a setup grid, and sends them as parameters to the stored procedure
' Movement_Export_DataExtractExport_Other. The procedure's DataSet is handed back through the
' ByRef lDataSet argument. It is accepted only if it holds exactly sixteen tables, which are then
' named by position and padded so none is empty. Failure is reported three ways: the Boolean
' result, the ByRef sErrorMsg text and, for a wrong table count, blnContinue set to False.
Option Explicit On
Imports FMergeBusiness.clsData
Imports Microsoft.VisualBasic.PowerPacks
Imports DrateTix
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Net.Mail

Partial Public Class clsTrxDataExtractExportConsol
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True when the procedure returns its sixteen tables and False otherwise. A
    ''' table-count failure sets blnContinue to False and fills sErrorMsg. An exception leaves
    ''' blnContinue as the caller passed it and puts only the exception message in sErrorMsg. The
    ''' caller must therefore check both the result and blnContinue.
    ''' </summary>
    Private Function gf_ProcessDataOther(ByRef sRptGrpEntity1Code As String, ByRef blnRptGrpEntity1IsGroup As Boolean, ByRef sRptGrpEntity2Code As String, ByRef blnRptGrpEntity2IsGroup As Boolean, _
                                         ByRef sRptBudgetGrpEntity1Code As String, ByRef blnBudgetRptGrpEntity1IsGroup As Boolean, ByRef sRptBudgetGrpEntity2Code As String, ByRef blnBudgetRptGrpEntity2IsGroup As Boolean, _
                                           ByRef sTemplatePackCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, ByRef lDataSet As DataSet, ByRef blnContinue As Boolean, ByRef sErrorMsg As String, ByRef lDSSetup As DataSet) As Boolean

        ' One parameter per input of the stored procedure. The first eleven carry general filters.
        ' The rest are settings for a single numbered data format: a corresponding period, a
        ' number of year/quarter periods, or both.
        Dim pSqlPrm_GroupID As SqlClient.SqlParameter
        Dim pSqlPrm_RptGrpEntity1Code As SqlClient.SqlParameter
        Dim pSqlPrm_RptGrpEntity1IsGroup As SqlClient.SqlParameter
        Dim pSqlPrm_RptGrpEntity2Code As SqlClient.SqlParameter
        Dim pSqlPrm_RptGrpEntity2IsGroup As SqlClient.SqlParameter
        Dim pSqlPrm_BudgetRptGrpEntity1Code As SqlClient.SqlParameter
        Dim pSqlPrm_BudgetRptGrpEntity1IsGroup As SqlClient.SqlParameter
        Dim pSqlPrm_BudgetRptGrpEntity2Code As SqlClient.SqlParameter
        Dim pSqlPrm_BudgetRptGrpEntity2IsGroup As SqlClient.SqlParameter
        Dim pSqlPrm_TemplatePackCode As SqlClient.SqlParameter
        Dim pSqlPrm_PeriodCode As SqlClient.SqlParameter
        Dim pSqlPrm_2120CorrespondingPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2130CorrespondingPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2160CorrespondingPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2170CorrespondingPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2250NoOfYrQtrPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2255NoOfYrQtrPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2259NoOfYrQtrPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2270CorrespondingPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2270NoOfYrQtrPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2276CorrespondingPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2276NoOfYrQtrPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2278CorrespondingPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2278NoOfYrQtrPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2330NoOfYrQtrPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2360CorrespondingPeriod As SqlClient.SqlParameter
        Dim pSqlPrm_2360NoOfYrQtrPeriod As SqlClient.SqlParameter

        Try
            ' The result is set to True first so that reaching the end normally reports success.
            ' Every failure path below either returns False directly or resets the result in the
            ' Catch block.
            gf_ProcessDataOther = True

            ' With CommandType.StoredProcedure, SqlClient binds parameters by name, so each name
            ' here must match the procedure's declared parameter exactly. A renamed or misspelled
            ' name fails at execution and lands in the Catch block.
            pSqlPrm_GroupID = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pSqlPrm_RptGrpEntity1Code = New SqlClient.SqlParameter("@RptGrpEntity1Code", SqlDbType.Int)
            pSqlPrm_RptGrpEntity1IsGroup = New SqlClient.SqlParameter("@RptGrpEntity1IsGroup", SqlDbType.Bit)
            pSqlPrm_RptGrpEntity2Code = New SqlClient.SqlParameter("@RptGrpEntity2Code", SqlDbType.Int)
            pSqlPrm_RptGrpEntity2IsGroup = New SqlClient.SqlParameter("@RptGrpEntity2IsGroup", SqlDbType.Bit)
            pSqlPrm_BudgetRptGrpEntity1Code = New SqlClient.SqlParameter("@BudgetRptGrpEntity1Code", SqlDbType.Int)
            pSqlPrm_BudgetRptGrpEntity1IsGroup = New SqlClient.SqlParameter("@BudgetRptGrpEntity1IsGroup", SqlDbType.Bit)
            pSqlPrm_BudgetRptGrpEntity2Code = New SqlClient.SqlParameter("@BudgetRptGrpEntity2Code", SqlDbType.Int)
            pSqlPrm_BudgetRptGrpEntity2IsGroup = New SqlClient.SqlParameter("@BudgetRptGrpEntity2IsGroup", SqlDbType.Bit)
            pSqlPrm_TemplatePackCode = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
            pSqlPrm_PeriodCode = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            pSqlPrm_2120CorrespondingPeriod = New SqlClient.SqlParameter("@2120CorrespondingPeriod", SqlDbType.Int)
            pSqlPrm_2130CorrespondingPeriod = New SqlClient.SqlParameter("@2130CorrespondingPeriod", SqlDbType.Int)
            pSqlPrm_2160CorrespondingPeriod = New SqlClient.SqlParameter("@2160CorrespondingPeriod", SqlDbType.Int)
            pSqlPrm_2170CorrespondingPeriod = New SqlClient.SqlParameter("@2170CorrespondingPeriod", SqlDbType.Int)
            pSqlPrm_2250NoOfYrQtrPeriod = New SqlClient.SqlParameter("@2250NoOfYrQtrPeriod", SqlDbType.Int)
            pSqlPrm_2255NoOfYrQtrPeriod = New SqlClient.SqlParameter("@2255NoOfYrQtrPeriod", SqlDbType.Int)
            pSqlPrm_2259NoOfYrQtrPeriod = New SqlClient.SqlParameter("@2259NoOfYrQtrPeriod", SqlDbType.Int)
            pSqlPrm_2270CorrespondingPeriod = New SqlClient.SqlParameter("@2270CorrespondingPeriod", SqlDbType.Int)
            pSqlPrm_2270NoOfYrQtrPeriod = New SqlClient.SqlParameter("@2270NoOfYrQtrPeriod", SqlDbType.Int)
            pSqlPrm_2276CorrespondingPeriod = New SqlClient.SqlParameter("@2276CorrespondingPeriod", SqlDbType.Int)
            pSqlPrm_2276NoOfYrQtrPeriod = New SqlClient.SqlParameter("@2276NoOfYrQtrPeriod", SqlDbType.Int)
            pSqlPrm_2278CorrespondingPeriod = New SqlClient.SqlParameter("@2278CorrespondingPeriod", SqlDbType.Int)
            pSqlPrm_2278NoOfYrQtrPeriod = New SqlClient.SqlParameter("@2278NoOfYrQtrPeriod", SqlDbType.Int)
            pSqlPrm_2330NoOfYrQtrPeriod = New SqlClient.SqlParameter("@2330NoOfYrQtrPeriod", SqlDbType.Int)
            pSqlPrm_2360CorrespondingPeriod = New SqlClient.SqlParameter("@2360CorrespondingPeriod", SqlDbType.Int)
            pSqlPrm_2360NoOfYrQtrPeriod = New SqlClient.SqlParameter("@2360NoOfYrQtrPeriod", SqlDbType.Int)

            ' The group id comes from a shared member of the base data class rather than from an
            ' argument, so it reflects whatever group is current when the call runs.
            pSqlPrm_GroupID.Value = FMergeBusiness.clsData.GroupId
            ' The string codes are stored unconverted in Int-typed parameters. SqlClient converts
            ' them when the command executes, so a non-numeric code raises an exception there,
            ' which the Catch block turns into a False result.
            pSqlPrm_RptGrpEntity1Code.Value = sRptGrpEntity1Code
            pSqlPrm_RptGrpEntity1IsGroup.Value = blnRptGrpEntity1IsGroup
            pSqlPrm_RptGrpEntity2Code.Value = sRptGrpEntity2Code
            pSqlPrm_RptGrpEntity2IsGroup.Value = blnRptGrpEntity2IsGroup
            pSqlPrm_BudgetRptGrpEntity1Code.Value = sRptBudgetGrpEntity1Code
            pSqlPrm_BudgetRptGrpEntity1IsGroup.Value = blnBudgetRptGrpEntity1IsGroup
            pSqlPrm_BudgetRptGrpEntity2Code.Value = sRptBudgetGrpEntity2Code
            pSqlPrm_BudgetRptGrpEntity2IsGroup.Value = blnBudgetRptGrpEntity2IsGroup
            pSqlPrm_TemplatePackCode.Value = sTemplatePackCode
            ' The period parameter takes the value read from the period lookup under
            ' Fin_Period_Code.
            pSqlPrm_PeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            ' Every format setting starts at 0, so a format with no row in the setup grid still
            ' sends a value. For example, if the grid has no 2120 row, @2120CorrespondingPeriod is
            ' passed as 0.
            pSqlPrm_2120CorrespondingPeriod.Value = 0
            pSqlPrm_2130CorrespondingPeriod.Value = 0
            pSqlPrm_2160CorrespondingPeriod.Value = 0
            pSqlPrm_2170CorrespondingPeriod.Value = 0
            pSqlPrm_2250NoOfYrQtrPeriod.Value = 0
            pSqlPrm_2255NoOfYrQtrPeriod.Value = 0
            pSqlPrm_2259NoOfYrQtrPeriod.Value = 0
            pSqlPrm_2270CorrespondingPeriod.Value = 0
            pSqlPrm_2270NoOfYrQtrPeriod.Value = 0
            pSqlPrm_2276CorrespondingPeriod.Value = 0
            pSqlPrm_2276NoOfYrQtrPeriod.Value = 0
            pSqlPrm_2278CorrespondingPeriod.Value = 0
            pSqlPrm_2278NoOfYrQtrPeriod.Value = 0
            pSqlPrm_2330NoOfYrQtrPeriod.Value = 0
            pSqlPrm_2360CorrespondingPeriod.Value = 0
            pSqlPrm_2360NoOfYrQtrPeriod.Value = 0

            With dgvSetup
                If .Rows.Count > 0 Then
                    ' Each grid row is tested against all twelve configurable format codes by
                    ' comparing its DataFormat cell with the literal text. If two rows carry the
                    ' same code, the later row overwrites the earlier one's values. Formats 2220,
                    ' 2225, 2228 and 2320 have no grid settings and are not matched here.
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("DataFormat").Value = "2120" Then
                            ' Corresponding periods are read from the cell's Tag, not its Value,
                            ' so the text shown in the grid is not what gets sent. The Tag passes
                            ' through IsDBNumberNull before being assigned.
                            pSqlPrm_2120CorrespondingPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2130" Then
                            pSqlPrm_2130CorrespondingPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2160" Then
                            pSqlPrm_2160CorrespondingPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2170" Then
                            pSqlPrm_2170CorrespondingPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2250" Then
                            ' Counts of year/quarter periods come from the cell's Value, unlike
                            ' corresponding periods, which come from the Tag.
                            pSqlPrm_2250NoOfYrQtrPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2255" Then
                            pSqlPrm_2255NoOfYrQtrPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2259" Then
                            pSqlPrm_2259NoOfYrQtrPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2270" Then
                            ' Format 2270, like 2276, 2278 and 2360 below, takes both a
                            ' corresponding period and a period count from the same row.
                            pSqlPrm_2270CorrespondingPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                            pSqlPrm_2270NoOfYrQtrPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2276" Then
                            pSqlPrm_2276CorrespondingPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                            pSqlPrm_2276NoOfYrQtrPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2278" Then
                            pSqlPrm_2278CorrespondingPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                            pSqlPrm_2278NoOfYrQtrPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2330" Then
                            ' Format 2330 takes only a period count; 2250, 2255 and 2259 behave
                            ' the same way.
                            pSqlPrm_2330NoOfYrQtrPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "2360" Then
                            pSqlPrm_2360CorrespondingPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                            pSqlPrm_2360NoOfYrQtrPeriod.Value = FMergeBusiness.clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                    Next
                End If
            End With

            ' All twenty-seven parameters go to the procedure in one call. Its DataSet is assigned
            ' to the ByRef argument straight away, so the caller holds it even when the
            ' table-count checks below reject it.
            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_DataExtractExport_Other", pSqlPrm_GroupID, pSqlPrm_RptGrpEntity1Code, pSqlPrm_RptGrpEntity1IsGroup, pSqlPrm_RptGrpEntity2Code, pSqlPrm_RptGrpEntity2IsGroup, pSqlPrm_BudgetRptGrpEntity1Code, pSqlPrm_BudgetRptGrpEntity1IsGroup, pSqlPrm_BudgetRptGrpEntity2Code, pSqlPrm_BudgetRptGrpEntity2IsGroup, pSqlPrm_TemplatePackCode, pSqlPrm_PeriodCode, pSqlPrm_2120CorrespondingPeriod _
                                                                                                    , pSqlPrm_2130CorrespondingPeriod, pSqlPrm_2160CorrespondingPeriod, pSqlPrm_2170CorrespondingPeriod, pSqlPrm_2250NoOfYrQtrPeriod, pSqlPrm_2255NoOfYrQtrPeriod, pSqlPrm_2259NoOfYrQtrPeriod, pSqlPrm_2270CorrespondingPeriod, pSqlPrm_2270NoOfYrQtrPeriod _
                                                                                                    , pSqlPrm_2276CorrespondingPeriod, pSqlPrm_2276NoOfYrQtrPeriod, pSqlPrm_2278CorrespondingPeriod, pSqlPrm_2278NoOfYrQtrPeriod, pSqlPrm_2330NoOfYrQtrPeriod, pSqlPrm_2360CorrespondingPeriod, pSqlPrm_2360NoOfYrQtrPeriod)

            With lDataSet
                ' A DataSet with no tables at all is reported separately from a partial one, in
                ' the Else branch at the end.
                If .Tables.Count > 0 Then

                    ' Table names are assigned purely by position, so the procedure must return
                    ' its result sets in this fixed order: 2120, 2130, 2160, 2170, 2220, 2225,
                    ' 2228, 2250, 2255, 2259, 2270, 2276, 2278, 2320, 2330, 2360. For example,
                    ' index 4 becomes dtExport2220 and index 15 becomes dtExport2360. If the
                    ' procedure reorders its result sets, the names silently attach to the wrong
                    ' data.
                    If .Tables.Count = 16 Then
                        For iTBCnt As Integer = 0 To .Tables.Count - 1
                            If iTBCnt = 0 Then
                                .Tables(iTBCnt).TableName = "dtExport2120"
                            End If
                            If iTBCnt = 1 Then
                                .Tables(iTBCnt).TableName = "dtExport2130"
                            End If
                            If iTBCnt = 2 Then
                                .Tables(iTBCnt).TableName = "dtExport2160"
                            End If
                            If iTBCnt = 3 Then
                                .Tables(iTBCnt).TableName = "dtExport2170"
                            End If
                            If iTBCnt = 4 Then
                                .Tables(iTBCnt).TableName = "dtExport2220"
                            End If
                            If iTBCnt = 5 Then
                                .Tables(iTBCnt).TableName = "dtExport2225"
                            End If
                            If iTBCnt = 6 Then
                                .Tables(iTBCnt).TableName = "dtExport2228"
                            End If
                            If iTBCnt = 7 Then
                                .Tables(iTBCnt).TableName = "dtExport2250"
                            End If
                            If iTBCnt = 8 Then
                                .Tables(iTBCnt).TableName = "dtExport2255"
                            End If
                            If iTBCnt = 9 Then
                                .Tables(iTBCnt).TableName = "dtExport2259"
                            End If
                            If iTBCnt = 10 Then
                                .Tables(iTBCnt).TableName = "dtExport2270"
                            End If
                            If iTBCnt = 11 Then
                                .Tables(iTBCnt).TableName = "dtExport2276"
                            End If
                            If iTBCnt = 12 Then
                                .Tables(iTBCnt).TableName = "dtExport2278"
                            End If
                            If iTBCnt = 13 Then
                                .Tables(iTBCnt).TableName = "dtExport2320"
                            End If
                            If iTBCnt = 14 Then
                                .Tables(iTBCnt).TableName = "dtExport2330"
                            End If
                            If iTBCnt = 15 Then
                                .Tables(iTBCnt).TableName = "dtExport2360"
                            End If
                            ' An empty table gets one new row whose columns hold their defaults,
                            ' which is DBNull where no default is set. A table of 0 rows therefore
                            ' leaves with 1 row, so every returned table has at least one row.
                            If .Tables(iTBCnt).Rows.Count = 0 Then
                                .Tables(iTBCnt).Rows.Add()

                            End If
                        Next
                    Else
                        ' A table count other than sixteen stops the process. The message includes
                        ' the actual count; for example, fifteen tables gives "Export 15 table out
                        ' of 16 table".
                        blnContinue = False
                        sErrorMsg = "Error occur while process update worksheet data from system" & vbCrLf & "Export " & .Tables.Count & " table out of " & 16 & " table"
                        Return False
                    End If
                Else
                    ' The message for zero tables is fixed text and is otherwise the same as the
                    ' wrong-count message above.
                    blnContinue = False
                    sErrorMsg = "Error occur while process update worksheet data from system" & vbCrLf & "Export 0 table out of " & 16 & " table"
                    Return False
                End If
            End With

        Catch ex As Exception
            ' Any exception from building the parameters, executing the procedure or naming the
            ' tables ends here. The result is False and sErrorMsg holds only the exception
            ' message. lDataSet keeps the procedure's DataSet if execution finished, or the
            ' caller's original value if it did not.
            gf_ProcessDataOther = False
            sErrorMsg = ex.Message

        End Try

    End Function

End Class
