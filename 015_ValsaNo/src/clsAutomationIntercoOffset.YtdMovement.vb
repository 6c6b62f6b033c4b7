' Rebuilds a table of intercompany offset lines into the values stored for one period, and links
' header rows to offset records that already exist. gf_InitializeYTDMov rewrites the caller's line
' table in place. Balance sheet lines and manual-rate profit and loss lines pass through as they
' are. Non-manual profit and loss lines are merged by key and reduced to their movement since
' earlier periods of the same financial year, which gf_RetrievePreviousYTD reads from the
' database. gf_RetrieveDistinctData builds one header row per entity, reference flag and subgroup,
' and gf_AssignFinIntercoOffsetCode fills each header's code through gf_ValidatedIntercoOffset.
Imports FMergeBusiness
Imports DrateTix
Imports FMergeBusiness.clsExtended
Partial Public Class clsAutomationIntercoOffset
    Inherits clsData

#Region "Initialize For YTD Movmeent funciton"
    ''' <summary>
    ''' The YTD table must have the same columns as the line table and should start empty. Every row
    ''' it holds at the end is copied back into dtblIntercoOffSet, and rows already in it can absorb
    ''' merged amounts. Returns False after reporting any exception to gclsError.
    ''' </summary>
    Public Function gf_InitializeYTDMov(ByRef dtblIntercoOffSet As DataTable, ByVal dtblIntercoOffSetYTD As DataTable, ByRef sFin_Period_Code As String) As Boolean
        Try
            With dtblIntercoOffSet
                If .Rows.Count > 0 Then
                    ' Balance sheet lines are copied unchanged. Their numeric columns go through
                    ' IsDBNumberNull, whose result is also used in arithmetic further down.
                    Dim sSelectedRow() As DataRow = .Select("Type = 'BS'")
                    If sSelectedRow.Length > 0 Then
                        Dim drDST As DataRow
                        For i As Integer = 0 To sSelectedRow.Length - 1
                            drDST = dtblIntercoOffSetYTD.NewRow
                            drDST("EntityCode") = sSelectedRow(i)("EntityCode")
                            drDST("Entity") = sSelectedRow(i)("Entity")
                            drDST("IsReference") = sSelectedRow(i)("IsReference")
                            drDST("SubGroupCode") = sSelectedRow(i)("SubGroupCode")
                            drDST("Fin_COA_Code") = sSelectedRow(i)("Fin_COA_Code")
                            drDST("Type") = sSelectedRow(i)("Type")
                            drDST("Fin_Dealing_Entity_Code") = sSelectedRow(i)("Fin_Dealing_Entity_Code")
                            drDST("DealIsReference") = sSelectedRow(i)("DealIsReference")
                            drDST("OffSetAmt") = IsDBNumberNull(sSelectedRow(i)("OffSetAmt"))
                            drDST("CurrencyMethod") = sSelectedRow(i)("CurrencyMethod")
                            drDST("Rate") = IsDBNumberNull(sSelectedRow(i)("Rate"))
                            drDST("ManualRate") = sSelectedRow(i)("ManualRate")
                            drDST("LocalValue") = IsDBNumberNull(sSelectedRow(i)("LocalValue"))
                            dtblIntercoOffSetYTD.Rows.Add(drDST)
                        Next
                    End If
                    ' Manual-rate profit and loss lines are copied unchanged as well. The movement
                    ' pass below selects only ManualRate 'No', so their OffSetAmt and LocalValue
                    ' are never recalculated.
                    sSelectedRow = .Select("Type = 'PL' AND ManualRate = 'Yes'")
                    If sSelectedRow.Length > 0 Then
                        Dim drDST As DataRow
                        For i As Integer = 0 To sSelectedRow.Length - 1
                            drDST = dtblIntercoOffSetYTD.NewRow
                            drDST("EntityCode") = sSelectedRow(i)("EntityCode")
                            drDST("Entity") = sSelectedRow(i)("Entity")
                            drDST("IsReference") = sSelectedRow(i)("IsReference")
                            drDST("SubGroupCode") = sSelectedRow(i)("SubGroupCode")
                            drDST("Fin_COA_Code") = sSelectedRow(i)("Fin_COA_Code")
                            drDST("Type") = sSelectedRow(i)("Type")
                            drDST("Fin_Dealing_Entity_Code") = sSelectedRow(i)("Fin_Dealing_Entity_Code")
                            drDST("DealIsReference") = sSelectedRow(i)("DealIsReference")
                            drDST("OffSetAmt") = IsDBNumberNull(sSelectedRow(i)("OffSetAmt"))
                            drDST("CurrencyMethod") = sSelectedRow(i)("CurrencyMethod")
                            drDST("Rate") = IsDBNumberNull(sSelectedRow(i)("Rate"))
                            drDST("ManualRate") = sSelectedRow(i)("ManualRate")
                            drDST("LocalValue") = IsDBNumberNull(sSelectedRow(i)("LocalValue"))
                            dtblIntercoOffSetYTD.Rows.Add(drDST)
                        Next
                    End If

                    ' Non-manual profit and loss lines are merged, so each key ends up with
                    ' exactly one row holding the summed amount.
                    sSelectedRow = .Select("Type = 'PL' AND ManualRate = 'No'")
                    If sSelectedRow.Length > 0 Then
                        Dim drDST As DataRow
                        For i As Integer = 0 To sSelectedRow.Length - 1

                            ' The match uses these eight columns. Entity, Type and Rate are not
                            ' part of the key, so a merged row keeps the Entity and Rate of the
                            ' first line that created it.
                            Dim dr() As DataRow = dtblIntercoOffSetYTD.Select("EntityCode = '" & sSelectedRow(i)("EntityCode") _
                                                & "' AND " & "IsReference = '" & sSelectedRow(i)("IsReference") & "' AND " _
                                                & "SubGroupCode = '" & sSelectedRow(i)("SubGroupCode") & "' AND " _
                                                & "Fin_COA_Code = '" & sSelectedRow(i)("Fin_COA_Code") & "' AND " _
                                                & "Fin_Dealing_Entity_Code = '" & sSelectedRow(i)("Fin_Dealing_Entity_Code") & "' AND " _
                                                & "DealIsReference = '" & sSelectedRow(i)("DealIsReference") & "' AND " _
                                                & "CurrencyMethod = '" & sSelectedRow(i)("CurrencyMethod") & "' AND " _
                                                & "ManualRate = '" & sSelectedRow(i)("ManualRate") & "'")
                            ' The first line for a key creates the row without LocalValue, which
                            ' the movement pass fills in later. For example, lines of 300 and 200
                            ' with the same key become one row of 500.
                            If dr.Length = 0 Then
                                drDST = dtblIntercoOffSetYTD.NewRow
                                drDST("EntityCode") = sSelectedRow(i)("EntityCode")
                                drDST("Entity") = sSelectedRow(i)("Entity")
                                drDST("IsReference") = sSelectedRow(i)("IsReference")
                                drDST("SubGroupCode") = sSelectedRow(i)("SubGroupCode")
                                drDST("Fin_COA_Code") = sSelectedRow(i)("Fin_COA_Code")
                                drDST("Type") = sSelectedRow(i)("Type")
                                drDST("Fin_Dealing_Entity_Code") = sSelectedRow(i)("Fin_Dealing_Entity_Code")
                                drDST("DealIsReference") = sSelectedRow(i)("DealIsReference")
                                drDST("OffSetAmt") = IsDBNumberNull(sSelectedRow(i)("OffSetAmt"))
                                drDST("CurrencyMethod") = sSelectedRow(i)("CurrencyMethod")
                                drDST("Rate") = IsDBNumberNull(sSelectedRow(i)("Rate"))
                                drDST("ManualRate") = sSelectedRow(i)("ManualRate")
                                dtblIntercoOffSetYTD.Rows.Add(drDST)
                            Else
                                ' Later lines with the same key only add their OffSetAmt to the
                                ' existing row.
                                dr(0)("OffSetAmt") = IsDBNumberNull(dr(0)("OffSetAmt")) + IsDBNumberNull(sSelectedRow(i)("OffSetAmt"))
                            End If
                        Next
                    End If
                End If
            End With

            If dtblIntercoOffSetYTD.Rows.Count > 0 Then
                ' This second pass turns each merged non-manual amount from a year-to-date figure
                ' into the movement for this period.
                Dim sSelectedRow() As DataRow = dtblIntercoOffSetYTD.Select("Type = 'PL' AND ManualRate = 'No'")
                If sSelectedRow.Length > 0 Then
                    Dim [DOUBLE] As Double
                    Dim sAmt As Double

                    For i As Integer = 0 To sSelectedRow.Length - 1
                        ' Total already recorded for the same key in earlier periods of the
                        ' financial year.
                        [DOUBLE] = Convert.ToDouble(gf_RetrievePreviousYTD(sSelectedRow(i)("EntityCode"), sSelectedRow(i)("IsReference"), sFin_Period_Code _
                                                      , sSelectedRow(i)("Fin_COA_Code"), sSelectedRow(i)("Fin_Dealing_Entity_Code") _
                                                      , sSelectedRow(i)("DealIsReference"), sSelectedRow(i)("SubGroupCode")))

                        ' For example, a merged 1500 with 1000 recorded earlier gives a movement
                        ' of 500.
                        sAmt = IsDBNumberNull(sSelectedRow(i)("OffSetAmt")) - ([DOUBLE])
                        ' FormatNumber rounds to the default number of decimal places, taken from
                        ' regional settings, and the resulting string is converted back to Double.
                        sAmt = FormatNumber(sAmt)
                        sSelectedRow(i)("OffSetAmt") = sAmt
                        ' LocalValue is computed from the rounded movement. With 500 and a Rate of
                        ' 1.2 it becomes 600, which is rounded again.
                        sAmt = IsDBNumberNull(sSelectedRow(i)("OffSetAmt")) * IsDBNumberNull(sSelectedRow(i)("Rate"))
                        sAmt = FormatNumber(sAmt)
                        sSelectedRow(i)("LocalValue") = sAmt
                    Next
                End If

            End If

            ' The caller's table is emptied and refilled from the YTD table. An exception after
            ' this point leaves it partly rebuilt.
            With dtblIntercoOffSet
                If .Rows.Count > 0 Then
                    .Rows.Clear()
                End If
            End With

            ' Rows come back in the order they were added: balance sheet lines, then manual profit
            ' and loss lines, then merged lines.
            With dtblIntercoOffSetYTD
                If .Rows.Count > 0 Then
                    Dim drDST As DataRow
                    For i As Integer = 0 To .Rows.Count - 1
                        drDST = dtblIntercoOffSet.NewRow
                        drDST("EntityCode") = .Rows(i)("EntityCode")
                        drDST("Entity") = .Rows(i)("Entity")
                        drDST("IsReference") = .Rows(i)("IsReference")
                        drDST("SubGroupCode") = .Rows(i)("SubGroupCode")
                        drDST("Fin_COA_Code") = .Rows(i)("Fin_COA_Code")
                        drDST("Type") = .Rows(i)("Type")
                        drDST("Fin_Dealing_Entity_Code") = .Rows(i)("Fin_Dealing_Entity_Code")
                        drDST("DealIsReference") = .Rows(i)("DealIsReference")
                        drDST("OffSetAmt") = IsDBNumberNull(.Rows(i)("OffSetAmt"))
                        drDST("CurrencyMethod") = .Rows(i)("CurrencyMethod")
                        drDST("Rate") = IsDBNumberNull(.Rows(i)("Rate"))
                        drDST("ManualRate") = .Rows(i)("ManualRate")
                        drDST("LocalValue") = IsDBNumberNull(.Rows(i)("LocalValue"))
                        dtblIntercoOffSet.Rows.Add(drDST)
                    Next
                End If
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Sums stored detail OffSetAmt for one key over earlier periods of the financial year that
    ''' contains sFin_Period_Code, counting only rows whose ManualRate is null or 0. There is no Try
    ''' block here, so database errors reach the caller's Catch.
    ''' </summary>
    Private Function gf_RetrievePreviousYTD(ByRef sEntityCode As String, ByRef sIsReference As String, ByRef sFin_Period_Code As String _
                                         , ByRef sFinCOACode As String, ByRef sDealingEntityCode As String, ByRef sDealIsReference As String _
                                         , ByRef sSubGroupCode As String) As Decimal
        ' Stays 0 when the query returns no table or no row.
        gf_RetrievePreviousYTD = 0
        Dim sSQL As String = ""

        Dim dsDataSet As DataSet = New DataSet
        ' "No" becomes '0' and any other flag becomes '1'. Only periods whose code sorts before
        ' the given one are counted, and the nested ISNULL makes the result 0 rather than NULL
        ' when nothing matches.
        sSQL = "" _
              & "SELECT ISNULL(SUM(ISNULL(B.OffSetAmt,0)),0) AS OffSetAmt FROM Trx_Interco_OffSet_Main A WITH (NOLOCK) " _
              & "INNER JOIN Trx_Interco_OffSet_Detail B WITH (NOLOCK) " _
              & "ON      A.Fin_Interco_Offset_Code = B.Fin_Interco_Offset_Code " _
              & "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " _
              & "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " _
              & "      IsReference = '" & IIf(sIsReference = "No", "0", "1") & "' AND A.Fin_Period_Code < '" & Replace(sFin_Period_Code, "'", "''") & "' AND " _
              & "      Fin_Year_Code = ISNULL((SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
              & "                              WHERE Fin_Period_Code = '" & Replace(sFin_Period_Code, "'", "''") & "'),0) AND ISNULL(ManualRate,0) = 0 AND " _
              & "      Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND Fin_Dealing_Entity_Code = '" & Replace(sDealingEntityCode, "'", "''") & "' AND " _
              & "      DealIsReference = '" & IIf(sDealIsReference = "No", "0", "1") & "'"

        ' An empty subgroup adds no condition, so amounts from every subgroup are summed.
        If sSubGroupCode <> "" Then
            sSQL = sSQL & " AND SubGroupCode = '" & Replace(sSubGroupCode, "'", "''") & "'"
        End If

        dsDataSet = clsConnection.gf_ExecuteDataset(sSQL)
        With dsDataSet
            If .Tables.Count > 0 Then
                Dim pdtblData As DataTable = .Tables(0)
                If pdtblData.Rows.Count > 0 Then
                    ' The caller converts this Decimal to Double before subtracting.
                    gf_RetrievePreviousYTD = CDec(pdtblData.Rows(0)(0))
                End If
                pdtblData = Nothing
            End If
        End With
        dsDataSet = Nothing

    End Function

#End Region

#Region "Function to assign distinct data into FinCode dtbl"
    ''' <summary>
    ''' Adds one header row to dtblIntercoOffSetMain for each distinct EntityCode, Entity,
    ''' IsReference and SubGroupCode combination in the lines. Returns False after reporting any
    ''' exception.
    ''' </summary>
    Public Function gf_RetrieveDistinctData(ByRef dtblIntercoOffSet As DataTable, ByRef dtblIntercoOffSetMain As DataTable) As Boolean
        Try
            Dim drNew As DataRow
            With dtblIntercoOffSet.DefaultView
                ' The rows are read through DefaultView, so any filter set on it limits them.
                ' Distinctness is judged before trimming, so values that differ only in
                ' surrounding spaces give separate rows.
                Dim pdtblDistinctRecord As DataTable = .ToTable(True, "EntityCode", "Entity", "IsReference", "SubGroupCode")
                With pdtblDistinctRecord
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            drNew = dtblIntercoOffSetMain.NewRow
                            ' Left empty here for gf_AssignFinIntercoOffsetCode to fill.
                            drNew("Fin_Interco_Offset_Code") = ""
                            drNew("EntityCode") = Trim(.Rows(i)("EntityCode"))
                            drNew("Entity") = Trim(.Rows(i)("Entity"))
                            drNew("IsReference") = Trim(.Rows(i)("IsReference"))
                            drNew("SubGroupCode") = Trim(.Rows(i)("SubGroupCode"))
                            dtblIntercoOffSetMain.Rows.Add(drNew)
                        Next
                    End If
                End With
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
#End Region

#Region "f_AssignFinIntercoCode"
    ''' <summary>
    ''' Sets each header row's Fin_Interco_Offset_Code to the code of an existing record for the
    ''' same entity, reference flag, subgroup and the period chosen in cboPeriod.
    ''' </summary>
    Public Function gf_AssignFinIntercoOffsetCode(ByRef dtblIntercoOffSetMain As DataTable, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            With dtblIntercoOffSetMain
                If .Rows.Count > 0 Then
                    Dim sFinCode As String
                    Dim scEntity As String
                    Dim sIsReference As String
                    Dim sContraEntity As String

                    For i As Integer = 0 To .Rows.Count - 1
                        ' Reset for each row, so a row with no existing record gets an empty code
                        ' instead of the previous row's code.
                        sFinCode = ""
                        scEntity = Trim(.Rows(i)("EntityCode"))
                        sIsReference = Trim(.Rows(i)("IsReference"))
                        sContraEntity = Trim(.Rows(i)("SubGroupCode"))
                        If gf_ValidatedIntercoOffset(scEntity, sIsReference, cboPeriod, sFinCode, sContraEntity) Then
                            .Rows(i)("Fin_Interco_Offset_Code") = sFinCode
                        Else
                            ' Stops at the first failed lookup. Rows before it keep their new
                            ' codes and rows after it are left untouched.
                            Return False
                        End If
                    Next
                End If
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True even when nothing matches; only an exception makes it False. sFinCode is
    ''' changed only when a record is found.
    ''' </summary>
    Private Function gf_ValidatedIntercoOffset(ByRef sEntityCode As String, ByRef sIsReference As String, ByRef cboPeriod As FMerge_LookUp _
                                        , ByRef sFinCode As String, ByRef sContraEntityCode As String) As Boolean
        Try
            gf_ValidatedIntercoOffset = True
            Dim dsDataSet As DataSet = New DataSet
            Dim sSQL As String
            Dim bData As Boolean
            ' bData is concatenated into the SQL as the text True or False, which SQL Server
            ' converts when comparing with IsReference.
            If sIsReference = "No" Then
                bData = False
            Else
                bData = True
            End If
            ' The tab separates the table hint from WHERE, and the period code is read from the
            ' lookup control.
            sSQL = "SELECT * FROM Trx_Interco_OffSet_Main WITH (NOLOCK)" _
                    & vbTab & "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND IsReference = '" & bData & "' AND " _
                    & "      EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' "

            ' With no subgroup, a record for any subgroup of the entity can match.
            If sContraEntityCode <> "" Then
                sSQL = sSQL & " AND SubGroupCode = '" & Replace(sContraEntityCode, "'", "''") & "'"
            End If

            dsDataSet = clsConnection.gf_ExecuteDataset(sSQL)
            With dsDataSet
                If .Tables.Count > 0 Then
                    Dim pdtblData As DataTable = .Tables(0)
                    If pdtblData.Rows.Count > 0 Then
                        ' Only the first returned row is used when several records match.
                        sFinCode = pdtblData.Rows(0)("Fin_Interco_Offset_Code")
                    End If
                    pdtblData = Nothing
                End If
            End With
            dsDataSet = Nothing

        Catch ex As Exception
            ' The error is reported here, so the caller only sees False and stops its loop.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function
#End Region

End Class
