' Builds one parameter set for a consolidated segment export and runs a single stored procedure,
' Movement_Export_DataExtractExport_ConsolSegment, that returns every export table in one DataSet.
' The two reporting-group entities, the template pack code and the selected "to" period come
' straight from the caller's arguments. Per-format period settings come from the rows of a setup
' grid, matched on their DataFormat cell. The returned tables are then renamed by position and
' checked against a fixed count of 37. Success or failure is reported through the Boolean result,
' the ByRef blnContinue flag and the ByRef sErrorMsg text, while the data itself goes back through
' the ByRef lDataSet.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports FMergeReportTemplate

Imports Microsoft.Office.Interop
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports FMerge_Grid2

Partial Public Class clsTrxDataExtractExportConsol
    Inherits FMergeBusiness.clsData


#Region " Data Filling "
    ''' <summary>
    ''' Fills lDataSet with the consolidated segment export and returns True only when the procedure
    ''' hands back exactly 37 tables. On a count mismatch it also sets blnContinue to False and
    ''' writes a message to sErrorMsg, so the caller can stop its worksheet update. On an exception
    ''' it returns False and sets sErrorMsg, but it leaves blnContinue as the caller passed it. The
    ''' entity and template codes arrive as strings but are bound to Int parameters.
    ''' </summary>
    Private Function gf_ProcessDataSegment(ByRef sRptGrpEntity1Code As String, _
                                           ByRef blnRptGrpEntity1IsGroup As Boolean, _
                                           ByRef sRptGrpEntity2Code As String, _
                                           ByRef blnRptGrpEntity2IsGroup As Boolean, _
                                           ByRef sTemplatePackCode As String, _
                                           ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                           ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef lDataSet As DataSet, _
                                           ByRef blnContinue As Boolean, _
                                           ByRef sErrorMsg As String, _
                                           ByRef lDSSetup As DataSet _
                                           ) As Boolean
        ' Every failure inside, including a Nothing DataSet or a non-numeric code that fails
        ' conversion when the command runs, ends in the Catch below rather than reaching the
        ' caller.
        Try
            ' Starts optimistic and is cleared only by the two table-count checks further down. An
            ' exception bypasses this variable entirely.
            Dim bReturnValue As Boolean = True

            ' These five parameters identify the consolidation scope: the group from the shared
            ' base class, plus two reporting entities that may each be a single entity or a group,
            ' flagged by the matching Bit parameter.
            Dim ParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim ParamRptGrpEntity1Code As New SqlParameter("@RptGrpEntity1Code", SqlDbType.Int)
            Dim ParamRptGrpEntity1IsGroup As New SqlParameter("@RptGrpEntity1IsGroup", SqlDbType.Bit)
            Dim ParamRptGrpEntity2Code As New SqlParameter("@RptGrpEntity2Code", SqlDbType.Int)
            Dim ParamRptGrpEntity2IsGroup As New SqlParameter("@RptGrpEntity2IsGroup", SqlDbType.Bit)

            ' The template pack and the ending period are the only other scalar inputs. All
            ' remaining parameters are per-format settings taken from the setup grid.
            Dim paramTemplatePackCode As New SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
            Dim paramTofinPeriodCode As New SqlParameter("@FinToPeriod", SqlDbType.Int)

            ' From here on, each numeric prefix in a parameter name matches a DataFormat value in
            ' the setup grid. Some formats send a CorrespondingPeriod, some a NoOfYrQtrPeriod and
            ' some both, and that mix must agree with the If blocks in the grid loop and with the
            ' argument list of the procedure call.
            Dim param3100CorrespondingPeriod As New SqlParameter("@3100CorrespondingPeriod", SqlDbType.Int)
            Dim param3100NoOfYrQtrPeriod As New SqlParameter("@3100NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param3160CorrespondingPeriod As New SqlParameter("@3160CorrespondingPeriod", SqlDbType.Int)
            Dim param3160NoOfYrQtrPeriod As New SqlParameter("@3160NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param3230NoOfYrQtrPeriod As New SqlParameter("@3230NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param3250NoOfYrQtrPeriod As New SqlParameter("@3250NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param3270NoOfYrQtrPeriod As New SqlParameter("@3270NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param3320NoOfYrQtrPeriod As New SqlParameter("@3320NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param3350NoOfYrQtrPeriod As New SqlParameter("@3350NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param3380NoOfYrQtrPeriod As New SqlParameter("@3380NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4100CorrespondingPeriod As New SqlParameter("@4100CorrespondingPeriod", SqlDbType.Int)

            Dim param4430NoOfYrQtrPeriod As New SqlParameter("@4430NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4460NoOfYrQtrPeriod As New SqlParameter("@4460NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4480NoOfYrQtrPeriod As New SqlParameter("@4480NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4525NoOfYrQtrPeriod As New SqlParameter("@4525NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4545NoOfYrQtrPeriod As New SqlParameter("@4545NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4575NoOfYrQtrPeriod As New SqlParameter("@4575NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4620CorrespondingPeriod As New SqlParameter("@4620CorrespondingPeriod", SqlDbType.Int)
            Dim param4620NoOfYrQtrPeriod As New SqlParameter("@4620NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4650CorrespondingPeriod As New SqlParameter("@4650CorrespondingPeriod", SqlDbType.Int)
            Dim param4650NoOfYrQtrPeriod As New SqlParameter("@4650NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4680CorrespondingPeriod As New SqlParameter("@4680CorrespondingPeriod", SqlDbType.Int)
            Dim param4680NoOfYrQtrPeriod As New SqlParameter("@4680NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4715CorrespondingPeriod As New SqlParameter("@4715CorrespondingPeriod", SqlDbType.Int)
            Dim param4715NoOfYrQtrPeriod As New SqlParameter("@4715NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4765CorrespondingPeriod As New SqlParameter("@4765CorrespondingPeriod", SqlDbType.Int)
            Dim param4765NoOfYrQtrPeriod As New SqlParameter("@4765NoOfYrQtrPeriod", SqlDbType.Int)

            Dim param4785CorrespondingPeriod As New SqlParameter("@4785CorrespondingPeriod", SqlDbType.Int)
            Dim param4785NoOfYrQtrPeriod As New SqlParameter("@4785NoOfYrQtrPeriod", SqlDbType.Int)

            ' The 5xxx and 6xxx formats follow the same pattern: 5200 and 5630 carry only a
            ' corresponding period, and the others carry only a count.
            Dim param5200CorrespondingPeriod As New SqlParameter("@5200CorrespondingPeriod", SqlDbType.Int)
            Dim param5500NoOfYrQtrPeriod As New SqlParameter("@5500NoOfYrQtrPeriod", SqlDbType.Int)
            Dim param5630CorrespondingPeriod As New SqlParameter("@5630CorrespondingPeriod", SqlDbType.Int)
            Dim param5700NoOfYrQtrPeriod As New SqlParameter("@5700NoOfYrQtrPeriod", SqlDbType.Int)
            Dim param5800NoOfYrQtrPeriod As New SqlParameter("@5800NoOfYrQtrPeriod", SqlDbType.Int)
            Dim param6120NoOfYrQtrPeriod As New SqlParameter("@6120NoOfYrQtrPeriod", SqlDbType.Int)
            Dim param6130NoOfYrQtrPeriod As New SqlParameter("@6130NoOfYrQtrPeriod", SqlDbType.Int)
            Dim param6250NoOfYrQtrPeriod As New SqlParameter("@6250NoOfYrQtrPeriod", SqlDbType.Int)
            Dim param6280NoOfYrQtrPeriod As New SqlParameter("@6280NoOfYrQtrPeriod", SqlDbType.Int)

            ' GroupId is read from the shared clsData base, so the export is always limited to the
            ' group currently set there rather than to anything passed in.
            ParamGroupCode.Value = FMergeBusiness.clsData.GroupId
            ' Strings assigned to Int parameters are converted only when the command executes, so
            ' a blank or non-numeric code fails there and lands in the Catch.
            ParamRptGrpEntity1Code.Value = sRptGrpEntity1Code
            ParamRptGrpEntity1IsGroup.Value = blnRptGrpEntity1IsGroup
            ParamRptGrpEntity2Code.Value = sRptGrpEntity2Code
            ParamRptGrpEntity2IsGroup.Value = blnRptGrpEntity2IsGroup
            paramTemplatePackCode.Value = sTemplatePackCode

            ' The ending period is taken from the period lookup's Fin_Period_Code field. Whatever
            ' that lookup holds at call time is what gets exported.
            paramTofinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            'by default the value is 0
            param3100CorrespondingPeriod.Value = 0
            ' Zeroing every format parameter first guarantees a defined value for formats that
            ' have no row in the setup grid. A format missing from the grid therefore reaches the
            ' procedure as 0, not as an unset parameter.
            param3100NoOfYrQtrPeriod.Value = 0
            param3160CorrespondingPeriod.Value = 0
            param3160NoOfYrQtrPeriod.Value = 0
            param3230NoOfYrQtrPeriod.Value = 0
            param3250NoOfYrQtrPeriod.Value = 0
            param3270NoOfYrQtrPeriod.Value = 0
            param3320NoOfYrQtrPeriod.Value = 0
            param3350NoOfYrQtrPeriod.Value = 0
            param3380NoOfYrQtrPeriod.Value = 0
            param4100CorrespondingPeriod.Value = 0
            param4430NoOfYrQtrPeriod.Value = 0
            param4460NoOfYrQtrPeriod.Value = 0
            param4480NoOfYrQtrPeriod.Value = 0
            param4525NoOfYrQtrPeriod.Value = 0
            param4545NoOfYrQtrPeriod.Value = 0
            param4575NoOfYrQtrPeriod.Value = 0
            param4620CorrespondingPeriod.Value = 0
            param4620NoOfYrQtrPeriod.Value = 0
            param4650CorrespondingPeriod.Value = 0
            param4650NoOfYrQtrPeriod.Value = 0
            param4680CorrespondingPeriod.Value = 0
            param4680NoOfYrQtrPeriod.Value = 0
            param4715CorrespondingPeriod.Value = 0
            param4715NoOfYrQtrPeriod.Value = 0
            param4765CorrespondingPeriod.Value = 0
            param4765NoOfYrQtrPeriod.Value = 0
            param4785CorrespondingPeriod.Value = 0
            param4785NoOfYrQtrPeriod.Value = 0
            param5200CorrespondingPeriod.Value = 0
            param5500NoOfYrQtrPeriod.Value = 0
            param5630CorrespondingPeriod.Value = 0
            param5700NoOfYrQtrPeriod.Value = 0
            param5800NoOfYrQtrPeriod.Value = 0
            param6120NoOfYrQtrPeriod.Value = 0
            param6130NoOfYrQtrPeriod.Value = 0
            param6250NoOfYrQtrPeriod.Value = 0
            param6280NoOfYrQtrPeriod.Value = 0

            ' Walks every grid row and tests its DataFormat cell against each known code. There is
            ' no early exit, so if two rows carry the same format, the later row's values
            ' overwrite the earlier ones. Rows whose format matches none of the codes are ignored.
            With dgvSetup
                If .Rows.Count > 0 Then
                    For X As Integer = 0 To .Rows.Count - 1
                        ' The corresponding period is read from the cell's Tag, while the
                        ' year/quarter/period count is read from the cell's Value. Both pass
                        ' through IsDBNumberNull before they are assigned, and a format that needs
                        ' both values reads them from the same row.
                        If .Rows(X).Cells("DataFormat").Value = "3100" Then
                            param3100CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                            param3100NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "3160" Then
                            param3160CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                            param3160NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "3230" Then
                            param3230NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "3250" Then
                            param3250NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "3270" Then
                            param3270NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "3320" Then
                            param3320NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "3350" Then
                            param3350NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "3380" Then
                            param3380NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        ' Format 4100 contributes only a corresponding period, so any count
                        ' entered on its row is never sent.
                        If .Rows(X).Cells("DataFormat").Value = "4100" Then
                            param4100CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4430" Then
                            param4430NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4460" Then
                            param4460NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4480" Then
                            param4480NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4525" Then
                            param4525NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4545" Then
                            param4545NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4575" Then
                            param4575NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4620" Then
                            param4620CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                            param4620NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4650" Then
                            param4650CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                            param4650NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4680" Then
                            param4680CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                            param4680NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4715" Then
                            param4715CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                            param4715NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4765" Then
                            param4765CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                            param4765NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "4785" Then
                            param4785CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                            param4785NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        ' Like 4100, format 5200 reads only the CorrespondingPeriod Tag.
                        If .Rows(X).Cells("DataFormat").Value = "5200" Then
                            param5200CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "5500" Then
                            param5500NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        ' Format 5630 is the other one in this range that sends only a
                        ' corresponding period.
                        If .Rows(X).Cells("DataFormat").Value = "5630" Then
                            param5630CorrespondingPeriod.Value = IsDBNumberNull(.Rows(X).Cells("CorrespondingPeriod").Tag)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "5700" Then
                            param5700NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "5800" Then
                            param5800NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "6120" Then
                            param6120NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "6130" Then
                            param6130NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "6250" Then
                            param6250NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(X).Cells("DataFormat").Value = "6280" Then
                            param6280NoOfYrQtrPeriod.Value = IsDBNumberNull(.Rows(X).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                    Next
                End If
            End With

            ' Sends every parameter built above in a single call, and the resulting DataSet
            ' replaces whatever the caller passed in lDataSet. Adding a format means declaring its
            ' parameter, zeroing it, filling it in the grid loop and adding it here, or the
            ' procedure will not see it.
            lDataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_DataExtractExport_ConsolSegment", _
                                                        ParamGroupCode, ParamRptGrpEntity1Code, ParamRptGrpEntity1IsGroup, ParamRptGrpEntity2Code, ParamRptGrpEntity2IsGroup, _
                                                        paramTemplatePackCode, paramTofinPeriodCode, _
                                                        param3100CorrespondingPeriod, param3100NoOfYrQtrPeriod, _
                                                        param3160CorrespondingPeriod, param3160NoOfYrQtrPeriod, _
                                                        param3230NoOfYrQtrPeriod, _
                                                        param3250NoOfYrQtrPeriod, _
                                                        param3270NoOfYrQtrPeriod, _
                                                        param3320NoOfYrQtrPeriod, _
                                                        param3350NoOfYrQtrPeriod, _
                                                        param3380NoOfYrQtrPeriod, _
                                                        param4100CorrespondingPeriod, _
                                                        param4430NoOfYrQtrPeriod, _
                                                        param4460NoOfYrQtrPeriod, _
                                                        param4480NoOfYrQtrPeriod, _
                                                        param4525NoOfYrQtrPeriod, _
                                                        param4545NoOfYrQtrPeriod, _
                                                        param4575NoOfYrQtrPeriod, _
                                                        param4620CorrespondingPeriod, _
                                                        param4620NoOfYrQtrPeriod, _
                                                        param4650CorrespondingPeriod, _
                                                        param4650NoOfYrQtrPeriod, _
                                                        param4680CorrespondingPeriod, _
                                                        param4680NoOfYrQtrPeriod, _
                                                        param4715CorrespondingPeriod, _
                                                        param4715NoOfYrQtrPeriod, _
                                                        param4765CorrespondingPeriod, _
                                                        param4765NoOfYrQtrPeriod, _
                                                        param4785CorrespondingPeriod, _
                                                        param4785NoOfYrQtrPeriod, _
                                                        param5200CorrespondingPeriod, _
                                                        param5500NoOfYrQtrPeriod, _
                                                        param5630CorrespondingPeriod, _
                                                        param5700NoOfYrQtrPeriod, _
                                                        param5800NoOfYrQtrPeriod, _
                                                        param6120NoOfYrQtrPeriod, _
                                                        param6130NoOfYrQtrPeriod, _
                                                        param6250NoOfYrQtrPeriod, _
                                                        param6280NoOfYrQtrPeriod)


            ' If the call returned Nothing, touching .Tables throws, and the function returns
            ' False through the Catch with only the exception text in sErrorMsg.
            With lDataSet
                If .Tables.Count > 0 Then
                    ' Names are assigned purely by result position, so the order of result sets in
                    ' the procedure must match this list exactly. Some names, for example
                    ' dtExport4220 and dtExport5620, belong to formats that have no grid parameter
                    ' above, so those tables depend only on the scope and period inputs. Any count
                    ' other than 37 is rejected before renaming, which prevents a shorter result
                    ' from being mislabeled.
                    If .Tables.Count = 37 Then
                        For X As Integer = 0 To .Tables.Count - 1
                            If X = 0 Then .Tables(X).TableName = "dtExport3100"
                            If X = 1 Then .Tables(X).TableName = "dtExport3160"
                            If X = 2 Then .Tables(X).TableName = "dtExport3230"
                            If X = 3 Then .Tables(X).TableName = "dtExport3250"
                            If X = 4 Then .Tables(X).TableName = "dtExport3270"
                            If X = 5 Then .Tables(X).TableName = "dtExport3320"
                            If X = 6 Then .Tables(X).TableName = "dtExport3350"
                            If X = 7 Then .Tables(X).TableName = "dtExport3380"
                            If X = 8 Then .Tables(X).TableName = "dtExport4100"
                            If X = 9 Then .Tables(X).TableName = "dtExport4220"
                            If X = 10 Then .Tables(X).TableName = "dtExport4250"
                            If X = 11 Then .Tables(X).TableName = "dtExport4260"
                            If X = 12 Then .Tables(X).TableName = "dtExport4315"
                            If X = 13 Then .Tables(X).TableName = "dtExport4335"
                            If X = 14 Then .Tables(X).TableName = "dtExport4365"
                            If X = 15 Then .Tables(X).TableName = "dtExport4430"
                            If X = 16 Then .Tables(X).TableName = "dtExport4460"
                            If X = 17 Then .Tables(X).TableName = "dtExport4480"
                            If X = 18 Then .Tables(X).TableName = "dtExport4525"
                            If X = 19 Then .Tables(X).TableName = "dtExport4545"
                            If X = 20 Then .Tables(X).TableName = "dtExport4575"
                            If X = 21 Then .Tables(X).TableName = "dtExport4620"
                            If X = 22 Then .Tables(X).TableName = "dtExport4650"
                            If X = 23 Then .Tables(X).TableName = "dtExport4680"
                            If X = 24 Then .Tables(X).TableName = "dtExport4715"
                            If X = 25 Then .Tables(X).TableName = "dtExport4765"
                            If X = 26 Then .Tables(X).TableName = "dtExport4785"
                            If X = 27 Then .Tables(X).TableName = "dtExport5200"
                            If X = 28 Then .Tables(X).TableName = "dtExport5500"
                            If X = 29 Then .Tables(X).TableName = "dtExport5620"
                            If X = 30 Then .Tables(X).TableName = "dtExport5630"
                            If X = 31 Then .Tables(X).TableName = "dtExport5700"
                            If X = 32 Then .Tables(X).TableName = "dtExport5800"
                            If X = 33 Then .Tables(X).TableName = "dtExport6120"
                            If X = 34 Then .Tables(X).TableName = "dtExport6130"
                            If X = 35 Then .Tables(X).TableName = "dtExport6250"
                            If X = 36 Then .Tables(X).TableName = "dtExport6280"

                            ' An empty result table gets one added row whose columns take their
                            ' defaults, usually DBNull. This ensures that every named table has at
                            ' least one row for whatever reads it next.
                            If .Tables(X).Rows.Count = 0 Then .Tables(X).Rows.Add()
                        Next
                    Else
                        ' The message reports the actual count. For example, a result with 35
                        ' tables produces "Export 35 table out of 37 table" on a second line, and
                        ' lDataSet still holds those unnamed tables.
                        blnContinue = False
                        sErrorMsg = "Error occur while process update worksheet data from system" & vbNewLine & "Export " & .Tables.Count & " table out of 37 table"
                        bReturnValue = False
                    End If
                Else
                    ' Zero tables is handled separately but gives the same outcome: the caller is
                    ' told to stop, and the message states 0 out of 37.
                    blnContinue = False
                    sErrorMsg = "Error occur while process update worksheet data from system" & vbNewLine & "Export 0 table out of 37 table"
                    bReturnValue = False
                End If
            End With
            ' The result is True only when the count check passed and every table was renamed. A
            ' count failure returns False with blnContinue already cleared.
            Return bReturnValue
        Catch ex As Exception
            ' Assigning to the function name sets the return value, and execution then falls
            ' through to End Function, so the caller gets False.
            gf_ProcessDataSegment = False
            ' Only the exception message is kept. blnContinue is not touched here, so the caller
            ' must check the return value as well as the flag.
            sErrorMsg = ex.Message
        End Try
    End Function
#End Region

End Class
