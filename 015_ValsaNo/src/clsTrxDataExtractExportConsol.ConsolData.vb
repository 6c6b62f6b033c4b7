' Builds and runs the consolidated extract for a template pack and period, and returns its result
' sets by name. gf_ProcessData sends the two reporting-group entities, their group flags and the
' template pack code as parameters, along with the group id from clsData and the chosen period. It
' then reads the per-format settings from the setup grid, with every setting starting at 0 and
' overwritten by the grid rows. It runs the stored procedure
' Movement_Export_DataExtractExport_Consol and requires exactly 29 result sets back. It names each
' set by its position, so the caller can look tables up by name, and reports any failure through
' blnContinue and sErrorMsg.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix

Partial Public Class clsTrxDataExtractExportConsol
    Inherits clsData

#Region "FUNCTION / SUB"

    ''' <summary>
    ''' Returns True only when the procedure runs and gives back exactly 29 tables, which are then
    ''' named dtExport1120 through dtExport1430 in lDataSet. On a wrong table count it sets
    ''' blnContinue to False, puts a message in sErrorMsg and returns False. On an exception it
    ''' returns False with the exception text and leaves blnContinue as the caller passed it, so
    ''' callers should check the return value and not blnContinue alone. The entity codes and
    ''' template pack code arrive as strings but are sent as Int parameters, so they must convert to
    ''' whole numbers when the command runs.
    ''' </summary>
    Private Function gf_ProcessData(ByRef sRptGrpEntity1Code As String, _
            ByRef blnRptGrpEntity1IsGroup As Boolean, _
            ByRef sRptGrpEntity2Code As String, _
            ByRef blnRptGrpEntity2IsGroup As Boolean, _
            ByRef sTemplatePackCode As String, _
            ByRef cboPeriod As FMerge_LookUp, _
            ByRef dgvSetup As FMerge_DataGridViewEntry, _
            ByRef lDataSet As DataSet, _
            ByRef blnContinue As Boolean, _
            ByRef sErrorMsg As String, _
            ByRef lDSSetup As DataSet) As Boolean

        ' The first seven parameters are shared by the whole extract, and the rest each carry one
        ' setting for one data-format code.
        Dim prmGroupCode As SqlParameter
        Dim prmRptGrpEntity1Code As SqlParameter
        Dim prmRptGrpEntity1IsGroup As SqlParameter
        Dim prmRptGrpEntity2Code As SqlParameter
        Dim prmRptGrpEntity2IsGroup As SqlParameter

        Dim prmTemptPack As SqlParameter
        Dim prmFromPeriod As SqlParameter


        'Book 1....
        Dim prm1120CorrespondingAmountPeriod As SqlParameter
        ' Parameters named CorrespondingAmountPeriod are filled from the Tag of the grid's
        ' CorrespondingPeriod cell.
        Dim prm1130CorrespondingAmountPeriod As SqlParameter
        Dim prm1160CorrespondingAmountPeriod As SqlParameter
        Dim prm1170CorrespondingAmountPeriod As SqlParameter

        ' Parameters named NoOfYrQtrPeriod or NoOfYrPeriod are filled from the Value of the grid's
        ' NumberOfYrQtrPeriod cell.
        Dim prm1250NoOfYrQtrPeriod As SqlParameter
        Dim prm1255NoOfYrQtrPeriod As SqlParameter
        Dim prm1259NoOfYrQtrPeriod As SqlParameter

        Dim prm1270CorrespondingAmountPeriod As SqlParameter
        ' The SQL name given below, @1270NoOfYrQtrPeriod, is what the procedure sees, not this
        ' variable name. The same holds for the 1276, 1278 and 1360 pairs.
        Dim prm1270NoOfYrPeriod As SqlParameter

        Dim prm1276CorrespondingAmountPeriod As SqlParameter
        Dim prm1276NoOfYrPeriod As SqlParameter

        Dim prm1278CorrespondingAmountPeriod As SqlParameter
        Dim prm1278NoOfYrPeriod As SqlParameter

        '==========================
        Dim prm1330NoOfYrQtrPeriod As SqlParameter
        '===========================
        Dim prm1360CorrespondingAmountPeriod As SqlParameter
        Dim prm1360NoOfYrPeriod As SqlParameter
        '===========================

        'Book 2....
        Dim prm1550NoOfYrQtrPeriod As SqlParameter
        Dim prm1555NoOfYrQtrPeriod As SqlParameter
        Dim prm1559NoOfYrQtrPeriod As SqlParameter

        Dim prm1760CorrespondingAmountPeriod As SqlParameter
        Dim prm1770CorrespondingAmountPeriod As SqlParameter
        Dim prm1780CorrespondingAmountPeriod As SqlParameter
        Dim prm1420NoOfYrQtrPeriod As SqlParameter

        Dim prm1140CorrespondingAmountPeriod As SqlParameter
        Dim prm1180CorrespondingAmountPeriod As SqlParameter

        Dim i As Integer

        Try
            ' Set first, so that any path reaching the end without an early Return or an exception
            ' reports success.
            gf_ProcessData = True

            'update worksheet
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmRptGrpEntity1Code = New SqlParameter("@RptGrpEntity1Code", SqlDbType.Int)
            prmRptGrpEntity1IsGroup = New SqlParameter("@RptGrpEntity1IsGroup", SqlDbType.Bit)
            prmRptGrpEntity2Code = New SqlParameter("@RptGrpEntity2Code", SqlDbType.Int)
            prmRptGrpEntity2IsGroup = New SqlParameter("@RptGrpEntity2IsGroup", SqlDbType.Bit)

            prmTemptPack = New SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
            ' Although the variable is prmFromPeriod, the procedure receives it as @FinToPeriod.
            prmFromPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)


            'Book 1....
            prm1120CorrespondingAmountPeriod = New SqlParameter("@1120CorrespondingPeriod", SqlDbType.Int)
            prm1130CorrespondingAmountPeriod = New SqlParameter("@1130CorrespondingPeriod", SqlDbType.Int)

            prm1160CorrespondingAmountPeriod = New SqlParameter("@1160CorrespondingPeriod", SqlDbType.Int)
            prm1170CorrespondingAmountPeriod = New SqlParameter("@1170CorrespondingPeriod", SqlDbType.Int)

            prm1250NoOfYrQtrPeriod = New SqlParameter("@1250NoOfYrQtrPeriod", SqlDbType.Int)
            prm1255NoOfYrQtrPeriod = New SqlParameter("@1255NoOfYrQtrPeriod", SqlDbType.Int)
            prm1259NoOfYrQtrPeriod = New SqlParameter("@1259NoOfYrQtrPeriod", SqlDbType.Int)

            prm1270CorrespondingAmountPeriod = New SqlParameter("@1270CorrespondingPeriod", SqlDbType.Int)
            prm1270NoOfYrPeriod = New SqlParameter("@1270NoOfYrQtrPeriod", SqlDbType.Int)

            prm1276CorrespondingAmountPeriod = New SqlParameter("@1276CorrespondingPeriod", SqlDbType.Int)
            prm1276NoOfYrPeriod = New SqlParameter("@1276NoOfYrQtrPeriod", SqlDbType.Int)

            prm1278CorrespondingAmountPeriod = New SqlParameter("@1278CorrespondingPeriod", SqlDbType.Int)
            prm1278NoOfYrPeriod = New SqlParameter("@1278NoOfYrQtrPeriod", SqlDbType.Int)

            prm1330NoOfYrQtrPeriod = New SqlParameter("@1330NoOfYrQtrPeriod", SqlDbType.Int)
            prm1360CorrespondingAmountPeriod = New SqlParameter("@1360CorrespondingPeriod", SqlDbType.Int)
            prm1360NoOfYrPeriod = New SqlParameter("@1360NoOfYrQtrPeriod", SqlDbType.Int)

            prm1140CorrespondingAmountPeriod = New SqlParameter("@1140CorrespondingPeriod", SqlDbType.Int)
            prm1180CorrespondingAmountPeriod = New SqlParameter("@1180CorrespondingPeriod", SqlDbType.Int)


            'Book 2....
            prm1550NoOfYrQtrPeriod = New SqlParameter("@1550NoOfYrQtrPeriod", SqlDbType.Int)
            prm1555NoOfYrQtrPeriod = New SqlParameter("@1555NoOfYrQtrPeriod", SqlDbType.Int)
            prm1559NoOfYrQtrPeriod = New SqlParameter("@1559NoOfYrQtrPeriod", SqlDbType.Int)

            prm1760CorrespondingAmountPeriod = New SqlParameter("@1760CorrespondingPeriod", SqlDbType.Int)
            prm1770CorrespondingAmountPeriod = New SqlParameter("@1770CorrespondingPeriod", SqlDbType.Int)
            prm1780CorrespondingAmountPeriod = New SqlParameter("@1780CorrespondingPeriod", SqlDbType.Int)
            prm1420NoOfYrQtrPeriod = New SqlParameter("@1420NoOfYrQtrPeriod", SqlDbType.Int)

            'Book 1....
            prmGroupCode.Value = FMergeBusiness.clsData.GroupId
            ' The group id is read from the shared clsData.GroupId and not from the arguments, so
            ' it must be set before this runs.
            prmRptGrpEntity1Code.Value = sRptGrpEntity1Code
            prmRptGrpEntity1IsGroup.Value = blnRptGrpEntity1IsGroup
            prmRptGrpEntity2Code.Value = sRptGrpEntity2Code
            prmRptGrpEntity2IsGroup.Value = blnRptGrpEntity2IsGroup

            prmTemptPack.Value = sTemplatePackCode
            ' The period code is the Fin_Period_Code column of the item chosen in the period
            ' lookup.
            prmFromPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            ' Every per-format setting defaults to 0, so a format with no row in the setup grid
            ' still sends a defined value and not an unset parameter.
            prm1120CorrespondingAmountPeriod.Value = 0
            prm1130CorrespondingAmountPeriod.Value = 0
            prm1160CorrespondingAmountPeriod.Value = 0
            prm1170CorrespondingAmountPeriod.Value = 0

            prm1250NoOfYrQtrPeriod.Value = 0
            prm1255NoOfYrQtrPeriod.Value = 0
            prm1259NoOfYrQtrPeriod.Value = 0

            prm1270CorrespondingAmountPeriod.Value = 0
            prm1270NoOfYrPeriod.Value = 0

            prm1276CorrespondingAmountPeriod.Value = 0
            prm1276NoOfYrPeriod.Value = 0

            prm1278CorrespondingAmountPeriod.Value = 0
            prm1278NoOfYrPeriod.Value = 0

            prm1330NoOfYrQtrPeriod.Value = 0
            prm1360CorrespondingAmountPeriod.Value = 0
            prm1360NoOfYrPeriod.Value = 0

            prm1140CorrespondingAmountPeriod.Value = 0
            prm1180CorrespondingAmountPeriod.Value = 0


            'Book 2....
            prm1550NoOfYrQtrPeriod.Value = 0
            prm1555NoOfYrQtrPeriod.Value = 0
            prm1559NoOfYrQtrPeriod.Value = 0


            prm1760CorrespondingAmountPeriod.Value = 0
            prm1770CorrespondingAmountPeriod.Value = 0
            prm1780CorrespondingAmountPeriod.Value = 0
            prm1420NoOfYrQtrPeriod.Value = 0

            'update detail....
            With dgvSetup
                ' An empty grid skips the loop, and all per-format settings stay 0.
                If .Rows.Count > 0 Then
                    ' Each row's DataFormat is compared with every known code, and a row matches
                    ' at most one because the codes differ. Rows with other codes change nothing.
                    ' If two rows share a code, the later row overwrites the earlier one's value.
                    For i = 0 To .Rows.Count - 1
                        ' The corresponding period comes from the cell's Tag, not its displayed
                        ' Value. Each value is passed through clsExtended.IsDBNumberNull before it
                        ' is set on the parameter.
                        If .Rows(i).Cells("DataFormat").Value = "1120" Then prm1120CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        If .Rows(i).Cells("DataFormat").Value = "1130" Then prm1130CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        If .Rows(i).Cells("DataFormat").Value = "1160" Then prm1160CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        If .Rows(i).Cells("DataFormat").Value = "1170" Then prm1170CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)

                        If .Rows(i).Cells("DataFormat").Value = "1250" Then prm1250NoOfYrQtrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        If .Rows(i).Cells("DataFormat").Value = "1255" Then prm1255NoOfYrQtrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        If .Rows(i).Cells("DataFormat").Value = "1259" Then prm1259NoOfYrQtrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)

                        ' Formats 1270, 1276, 1278 and 1360 take two settings from the same row:
                        ' the corresponding period from the Tag and the count from the
                        ' NumberOfYrQtrPeriod Value.
                        If .Rows(i).Cells("DataFormat").Value = "1270" Then
                            prm1270CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                            prm1270NoOfYrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "1276" Then
                            prm1276CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                            prm1276NoOfYrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If
                        If .Rows(i).Cells("DataFormat").Value = "1278" Then
                            prm1278CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                            prm1278NoOfYrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If

                        If .Rows(i).Cells("DataFormat").Value = "1330" Then prm1330NoOfYrQtrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        If .Rows(i).Cells("DataFormat").Value = "1360" Then
                            prm1360CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                            prm1360NoOfYrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        End If

                        If .Rows(i).Cells("DataFormat").Value = "1140" Then prm1140CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        If .Rows(i).Cells("DataFormat").Value = "1180" Then prm1180CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)

                        'Book 2...
                        If .Rows(i).Cells("DataFormat").Value = "1550" Then prm1550NoOfYrQtrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        If .Rows(i).Cells("DataFormat").Value = "1555" Then prm1555NoOfYrQtrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)
                        If .Rows(i).Cells("DataFormat").Value = "1559" Then prm1559NoOfYrQtrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)

                        If .Rows(i).Cells("DataFormat").Value = "1760" Then prm1760CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        If .Rows(i).Cells("DataFormat").Value = "1770" Then prm1770CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)
                        If .Rows(i).Cells("DataFormat").Value = "1780" Then prm1780CorrespondingAmountPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("CorrespondingPeriod").Tag)

                        If .Rows(i).Cells("DataFormat").Value = "1420" Then prm1420NoOfYrQtrPeriod.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("NumberOfYrQtrPeriod").Value)

                    Next
                End If
            End With

            ' Every parameter built above goes in a single call. The DataSet that comes back
            ' replaces whatever the caller passed in lDataSet.
            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet( _
                            Data.CommandType.StoredProcedure, "Movement_Export_DataExtractExport_Consol", _
                            prmGroupCode, prmRptGrpEntity1Code, prmRptGrpEntity1IsGroup, prmRptGrpEntity2Code, prmRptGrpEntity2IsGroup, prmTemptPack, _
                            prmFromPeriod, prm1120CorrespondingAmountPeriod, prm1130CorrespondingAmountPeriod, _
                            prm1160CorrespondingAmountPeriod, _
                            prm1170CorrespondingAmountPeriod, _
                            prm1250NoOfYrQtrPeriod, prm1255NoOfYrQtrPeriod, prm1259NoOfYrQtrPeriod, _
                            prm1270CorrespondingAmountPeriod, prm1270NoOfYrPeriod, prm1276CorrespondingAmountPeriod, prm1276NoOfYrPeriod, prm1278CorrespondingAmountPeriod, prm1278NoOfYrPeriod, _
                            prm1330NoOfYrQtrPeriod, _
                            prm1360CorrespondingAmountPeriod, prm1360NoOfYrPeriod, _
                            prm1140CorrespondingAmountPeriod, prm1180CorrespondingAmountPeriod, _
                            prm1550NoOfYrQtrPeriod, prm1555NoOfYrQtrPeriod, prm1559NoOfYrQtrPeriod, _
                            prm1760CorrespondingAmountPeriod, prm1770CorrespondingAmountPeriod, prm1780CorrespondingAmountPeriod, _
                            prm1420NoOfYrQtrPeriod)

            ' If the call gives back Nothing, reading .Tables throws, and the Catch then returns
            ' False with that message.
            With lDataSet
                If .Tables.Count > 0 Then
                    ' The count must be exactly 29, because tables are named by their position in
                    ' the result. For example, 28 tables end in the error branch with the message
                    ' "Export 28 table out of 29 table".
                    If .Tables.Count = 29 Then
                        ' Only the position of each result set decides its name, so the order of
                        ' SELECTs in the procedure must match this list. Inserting or removing a
                        ' result set would shift every later name.
                        For i = 0 To .Tables.Count - 1

                            ' Some names have no setting of their own in the setup grid: 1220,
                            ' 1225, 1228, 1320, 1520, 1525, 1528 and 1430. Those tables depend
                            ' only on the shared parameters.
                            If i = 0 Then .Tables(i).TableName = "dtExport1120"
                            If i = 1 Then .Tables(i).TableName = "dtExport1130"
                            If i = 2 Then .Tables(i).TableName = "dtExport1160"
                            If i = 3 Then .Tables(i).TableName = "dtExport1170"
                            If i = 4 Then .Tables(i).TableName = "dtExport1220"

                            If i = 5 Then .Tables(i).TableName = "dtExport1225"
                            If i = 6 Then .Tables(i).TableName = "dtExport1228"
                            If i = 7 Then .Tables(i).TableName = "dtExport1250"
                            If i = 8 Then .Tables(i).TableName = "dtExport1255"
                            If i = 9 Then .Tables(i).TableName = "dtExport1259"
                            If i = 10 Then .Tables(i).TableName = "dtExport1270"
                            If i = 11 Then .Tables(i).TableName = "dtExport1276"
                            If i = 12 Then .Tables(i).TableName = "dtExport1278"
                            If i = 13 Then .Tables(i).TableName = "dtExport1320"

                            If i = 14 Then .Tables(i).TableName = "dtExport1330"
                            If i = 15 Then .Tables(i).TableName = "dtExport1360"


                            ' Indexes 16 and 17 are 1140 and 1180. They come after 1360 here, even
                            ' though their parameters sit apart in the call list.
                            If i = 16 Then .Tables(i).TableName = "dtExport1140"
                            If i = 17 Then .Tables(i).TableName = "dtExport1180"

                            If i = 18 Then .Tables(i).TableName = "dtExport1520"
                            If i = 19 Then .Tables(i).TableName = "dtExport1525"
                            If i = 20 Then .Tables(i).TableName = "dtExport1528"

                            If i = 21 Then .Tables(i).TableName = "dtExport1550"
                            If i = 22 Then .Tables(i).TableName = "dtExport1555"
                            If i = 23 Then .Tables(i).TableName = "dtExport1559"
                            If i = 24 Then .Tables(i).TableName = "dtExport1760"
                            If i = 25 Then .Tables(i).TableName = "dtExport1770"
                            If i = 26 Then .Tables(i).TableName = "dtExport1780"

                            If i = 27 Then .Tables(i).TableName = "dtExport1420"
                            If i = 28 Then .Tables(i).TableName = "dtExport1430"

                            ' An empty table gets one blank row, so code that reads row 0 of any
                            ' named table always finds a row. For example, a dtExport1250 with 0
                            ' rows leaves with Rows.Count = 1 and every column empty.
                            If .Tables(i).Rows.Count = 0 Then .Tables(i).Rows.Add()

                        Next
                    Else
                        ' blnContinue is set to False along with the message, so the caller can
                        ' tell this failure from a normal stop.
                        blnContinue = False
                        sErrorMsg = "Error occur while process update worksheet data from system" & vbCrLf & _
                                            "Export " & .Tables.Count & " table out of 29 table"
                        Return False
                    End If
                Else
                    ' A result with no tables is reported the same way, with a count of 0 in the
                    ' message.
                    blnContinue = False
                    sErrorMsg = "Error occur while process update worksheet data from system" & vbCrLf & _
                                        "Export 0 table out of 29 table"
                    Return False
                End If
            End With

        Catch ex As Exception
            ' Any exception, including a code that will not convert to Int or a failed procedure
            ' call, ends here. Only the message is kept, and lDataSet may still hold a partly
            ' named result.
            gf_ProcessData = False
            sErrorMsg = ex.Message
        End Try

    End Function


#End Region

End Class
