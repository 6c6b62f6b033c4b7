' Builds the Excel export of adjusted equity forex amounts for a group or a single entity in one
' period, and prepares the rates those amounts need. gf_ExportAdjEquityForex runs the export. It
' clears and re-declares the columns of the shared summary and detail tables, fills them through
' gf_InitializeExportAdjEquityForexTable, then writes the file through
' gf_ExportAdjEquityForexReport. gf_IntializeForm resolves the period's year and period codes and
' adds one zero-amount summary row per entity to the caller's table. It also builds a matching
' per-entity rate table, taking each rate from the first of three sources that gives a nonzero
' value.
Imports System.Data.OleDb
Imports FMergeBusiness.clsReports
Imports FMergeBusiness.clsModuleValidation
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports FMergeControl
Imports Microsoft.Office.Interop
Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

#Region "--Forms/Reports Access--"

    ''' <summary>
    ''' Intialize form
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, _
                                      ByRef sFinYearCode As String, _
                                      ByRef sFiscalYear As String, _
                                      ByRef sFinPeriodCode As String, _
                                      ByRef sFiscalPeriod As String, _
                                      ByRef dtblCurAvr As DataTable, _
                                      ByRef cboGroup As FMerge_LookUp, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef dtAdjForexSummary As DataTable) As Boolean
        Dim dS As DataSet = New DataSet
        Dim iLoop As Integer = 0
        ' Looks up the year and period codes for the chosen period within the current group, with
        ' single quotes in the period code doubled inside the literal.
        Dim sSql As String = "SELECT A.Fin_Year_Code, FiscalYear, Fin_Period_Code, FiscalPeriod FROM " & _
                             "M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = " & _
                             "B.Fin_Year_Code WHERE A.GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & _
                             Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
        Dim drSummary As DataRow
        Dim drDetail As DataRow
        Dim dForex As Double
        Dim sEntityCode As String
        Dim cPeso As FMerge_NumberBox

        dS = gf_ExecuteDataset(sSql)
        With dS
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Only the first matching row is read; if none is found, the ByRef year
                        ' and period outputs keep whatever values the caller passed in.
                        sFinYearCode = .Rows(0).Item("Fin_Year_Code")
                        sFiscalYear = .Rows(0).Item("FiscalYear")
                        sFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                        sFiscalPeriod = .Rows(0).Item("FiscalPeriod")
                    End If
                End With
            End If
        End With

        ' Replaces the caller's table with a fresh one holding one rate row per entity, each
        ' starting at 0 and filled by the loop further down.
        dtblCurAvr = New DataTable
        With dtblCurAvr
            .Columns.Add("EntityCode", GetType(System.Int32))
            .Columns.Add("CurAvgRate", GetType(System.Double))
        End With

        dS.Dispose()

        ' With a group chosen, the entity list comes from the group hierarchy for the period;
        ' otherwise only the chosen entity is read, aliased to EntityID and Entity so both
        ' branches yield the same column names.
        If cboGroup.Text.Trim <> "" Then
            dS = pclsCashFlowStatement.gf_RetrieveEntityHierachy(cboGroup, cboPeriod.Text("Fin_Period_Code"))
        Else
            dS = gf_ExecuteDataset("SELECT Fin_Entity_Main_Code AS EntityID, Description AS Entity FROM M_Entity_Main WITH (NOLOCK) WHERE Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'")
        End If

        With dS
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        For iLoop = 0 To .Rows.Count - 1
                            ' Rows with a blank EntityID are skipped. Each kept entity gets a
                            ' summary row with amount 0 and GroupType 0, plus a rate row in the
                            ' same order. dtAdjForexSummary must already carry these five columns,
                            ' as declared by gs_BuildAdjEquityForexDatatable.
                            If IsDBStrNull(.Rows(iLoop).Item("EntityID")) <> "" Then
                                drDetail = dtAdjForexSummary.NewRow
                                drDetail.Item("EntityCode") = .Rows(iLoop).Item("EntityID")
                                drDetail.Item("Entity") = .Rows(iLoop).Item("Entity")
                                drDetail.Item("Fin_Period_Code") = sFinPeriodCode
                                drDetail.Item("AdjForexAmt") = 0
                                drDetail.Item("GroupType") = 0
                                dtAdjForexSummary.Rows.Add(drDetail)

                                drSummary = dtblCurAvr.NewRow
                                drSummary.Item("EntityCode") = .Rows(iLoop).Item("EntityID")
                                drSummary.Item("CurAvgRate") = 0
                                dtblCurAvr.Rows.Add(drSummary)
                            End If
                        Next
                    End If
                End With
            End If
        End With

        With dtblCurAvr
            If .Rows.Count > 0 Then
                For iLoop = 0 To .Rows.Count - 1
                    ' Reset for each entity so one entity's rate never carries over to the next.
                    dForex = 0.0
                    sEntityCode = .Rows(iLoop).Item("EntityCode")

                    ' First rate source is the imported forex rate on COA summary rows for
                    ' accounts with level-one code 60 or higher and a nonzero rate; only the first
                    ' returned row is used.
                    sSql = "SELECT Forex_ImportRate FROM Trx_COA_Summary A WITH (NOLOCK) INNER JOIN ListCOA B WITH (NOLOCK) ON " & _
                           "     A.Fin_COA_Code = B.Fin_COA_Code WHERE A.GroupCode = '" & GroupId & "' AND COA_LevelOne_Code >= 60 AND " & _
                           "      Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "' AND " & _
                           "      EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND ISNULL(Forex_ImportRate,0) <> 0"

                    ' Releases the previous result set before it is replaced by this entity's
                    ' query.
                    dS.Dispose()
                    dS = gf_ExecuteDataset(sSql)
                    With dS

                        If .Tables.Count > 0 Then
                            If .Tables(0).Rows.Count > 0 Then
                                dForex = .Tables(0).Rows(0).Item("Forex_ImportRate")
                            End If
                        End If

                    End With

                    ' Fallback order is imported rate, then the rate that gs_RetrieveAssoPLRate
                    ' writes back through its ByRef argument, then the "PL" currency value read
                    ' from a temporary number box. For example, an entity with no imported rate
                    ' and an associate rate of 0 takes the third value.
                    If dForex = 0.0 Then
                        gs_RetrieveAssoPLRate(sEntityCode, sFinPeriodCode, dForex)
                    End If

                    If dForex = 0.0 Then
                        cPeso = New FMerge_NumberBox
                        gf_RetrieveCurrency(sEntityCode, cPeso, cboPeriod, "PL")
                        dForex = IsDBNumberNull(cPeso.Text)
                        cPeso.Dispose()
                    End If

                    ' Stored as a Double in the rate table built above.
                    .Rows(iLoop).Item("CurAvgRate") = dForex

                Next
            End If
        End With

    End Function

    ''' <summary>
    ''' Export to excel - Forex / Curr AVG Export
    ''' </summary>
    Public Function gf_ExportAdjEquityForex(ByRef sLocation As String, _
                                               ByRef cboGroup As FMerge_LookUp, _
                                               ByRef cboEntity As FMerge_LookUp, _
                                               ByRef cboSubCategory As FMerge_LookUp, _
                                               ByRef cboPeriod As FMerge_LookUp, _
                                               ByRef dgCFMv2Top As FMerge_DataGridViewEntry, _
                                               ByRef dgCFTrf2Top As FMerge_DataGridViewEntry, _
                                               ByRef dgCFTrf3Bottom As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sFileName As String
            Dim sTempPeriod As String

            ' Starts as success and is set to False only when the report writer fails or an
            ' exception is caught.
            gf_ExportAdjEquityForex = True

            sTempPeriod = cboPeriod.Text
            ' A one-character period such as "7" becomes "07", while "12" is left unchanged, so
            ' the period part of the file name is always two characters.
            If sTempPeriod.Length = 1 Then
                sTempPeriod = "0" & sTempPeriod
            End If


            sFileName = pclsRptCFEntryReconciliationSupporting.pf_RetrieveEntityGroupShortDesc(cboGroup, cboEntity)
            ' The name has the form shortdesc_year_period_CF_Adj_Equity_Forex_subcategory, and
            ' characters not allowed in file names are then replaced.
            sFileName = sFileName & "_" & CurrentYear & "_" & sTempPeriod & "_CF_Adj_Equity_Forex_" & cboSubCategory.Text
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            ' The order matters. The build step adds columns by name, so without clearing first a
            ' second export would try to add existing column names, which DataColumnCollection
            ' rejects. The filler and the report writer then rely on the freshly declared schema.
            gs_ClearAdjEquityForexDatatable()
            gs_BuildAdjEquityForexDatatable()
            gf_InitializeExportAdjEquityForexTable(cboGroup, cboEntity, cboSubCategory, cboPeriod, _
                                                   dgCFMv2Top, dgCFTrf2Top, dgCFTrf3Bottom)

            If gf_ExportAdjEquityForexReport(sLocation, sFileName, cboGroup, cboEntity, cboSubCategory, cboPeriod) = False Then
                gf_ExportAdjEquityForex = False
                Exit Function
            End If

        Catch ex As Exception
            ' Reports the error through the shared handler, with False as its second argument, and
            ' the export returns False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ExportAdjEquityForex = False
        End Try


    End Function


    ''' <summary>
    ''' Clear datatable
    ''' </summary>
    Private Sub gs_ClearAdjEquityForexDatatable()

        Try
            ' Rows are cleared before columns, so each table is emptied of both data and schema;
            ' any exception here is silently ignored.
            dtExportAdjEquityForexSummary.Rows.Clear()
            dtExportAdjEquityForexSummary.Columns.Clear()
            dtExportAdjEquityForexDetail.Rows.Clear()
            dtExportAdjEquityForexDetail.Columns.Clear()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Build columns of the export summary and detail datatables
    ''' </summary>
    Private Sub gs_BuildAdjEquityForexDatatable()

        Try
            With dtExportAdjEquityForexSummary.Columns
                ' Summary schema; its column names and types match the rows gf_IntializeForm adds
                ' for each entity.
                .Add("EntityCode", GetType(System.Int32))
                .Add("Entity", Type.GetType("System.String"))
                .Add("Fin_Period_Code", GetType(System.Int32))
                .Add("AdjForexAmt", GetType(System.Double))
                .Add("GroupType", GetType(System.Int32))
            End With

            With dtExportAdjEquityForexDetail.Columns
                ' Detail schema, one row per code pairing. CurAvgRate and EquityRate are declared
                ' as strings, while the amounts CMMVAmt and ForexAmt are Doubles.
                .Add("EntityCode", GetType(System.Int32))
                .Add("Entity", Type.GetType("System.String"))
                .Add("Fin_Year_Code", GetType(System.Int32))
                .Add("FiscalYear", Type.GetType("System.String"))
                .Add("Fin_Period_Code", GetType(System.Int32))
                .Add("FiscalPeriod", Type.GetType("System.String"))
                .Add("Fin_Code", GetType(System.Int32))
                .Add("Code", Type.GetType("System.String"))
                .Add("Description", Type.GetType("System.String"))
                .Add("Fin_Code2", GetType(System.Int32))
                .Add("Code2", Type.GetType("System.String"))
                .Add("Description2", Type.GetType("System.String"))
                .Add("CMMVAmt", GetType(System.Double))
                .Add("CurAvgRate", Type.GetType("System.String"))
                .Add("EquityRate", Type.GetType("System.String"))
                .Add("ForexAmt", GetType(System.Double))
                .Add("Position", GetType(System.Int32))
                .Add("GroupType", GetType(System.Int32))
                .Add("GroupTypEMain", GetType(System.Int32))
            End With

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
