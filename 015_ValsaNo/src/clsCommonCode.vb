' Helps screens that map trial-balance accounts onto level-four chart-of-accounts codes, each with
' a business segment, a customer location and an asset location.
' gs_IntializeMappingDVGTBRawDataEditCOA builds the mapping grid. The lookup, description,
' default-segment and validation methods then reach its columns 2 to 6 by position or by name,
' reading the code from each cell's Tag and the display text from its Value. All queries are
' assembled as SQL text, scoped by GroupId and run through gf_ExecuteDataset.
' gf_ValidateEffectiveCOA rejects an effective year, quarter or period whose end comes before the
' end of the entity's recorded subsidiary or associate acquisition period.
Imports FMergeBusiness
Imports DrateTix
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
''' <summary>
''' Inherits clsData, which declares the overridden gf_ form members. Names used unqualified below,
''' such as GroupId, CurrentYear, CurrentPeriod, TransactionYearType, strConnection, gclsError and
''' gf_ExecuteDataset, resolve through that base class or the imported FMergeBusiness modules.
''' </summary>
Public Class clsCommonCode
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' One level-four chart-of-accounts business object, created with the instance and reused by
    ''' gf_GetChartOfAccDesc to load an account record from its Fin_COA_Code, so every call on this
    ''' clsCommonCode shares it.
    ''' </summary>
    Private pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour()

#Region "Form Function"

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

#End Region
    ''' <summary>
    ''' Rebuilds the mapping grid from nothing: rows and columns are cleared, then eight columns are
    ''' inserted at fixed positions 0 to 7. Other methods depend on this layout. Lookups and
    ''' gf_GetChartOfAccDesc use indexes 2 to 6, while gf_Validate and the hide-mapped filter use
    ''' the names Code, COA_Code, BizSegment, CLocation and ALocation, so any reorder or rename here
    ''' must be matched there. Any exception is swallowed by the outer Try, which leaves the grid as
    ''' far as it got and shows no message.
    ''' </summary>
    Public Sub gs_IntializeMappingDVGTBRawDataEditCOA(ByRef dgvMapping As DrateTix.FMerge_DataGridViewEntry)
        Try
            ' Button column for the Find action. UseColumnTextForButtonValue makes every cell show
            ' the column Text "Find" whatever the cell holds, and the empty DataPropertyName
            ' leaves the column unbound.
            Dim dgvSearchFINCode As New DataGridViewButtonColumn()
            With dgvSearchFINCode
                .HeaderText = "Find"
                .Text = "Find"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With
            With dgvMapping
                ' Rows are cleared before columns, so a second call on an already built grid
                ' starts from an empty grid instead of appending another eight columns.
                .Rows.Clear()
                Try
                    ' Errors from clearing the columns are caught by this inner Try alone, so the
                    ' column inserts below still run.
                    .Columns.Clear()
                Catch ex As Exception

                End Try

                ' No blank new row is offered. While this stays False, Rows.Count is exactly the
                ' number of data rows, so the loops in gf_Validate and
                ' gf_InitializeDGVMappingRowVisible meet no placeholder row.
                .AllowUserToAddRows = False

                ' Columns 0 and 1 show the imported TB code and description. They are read-only
                ' and shaded beige to set them apart from the editable lookup columns that follow.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "TB Code"
                .Columns(0).Name = "Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "TB Description"
                .Columns(1).Name = "Description"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                ' Lookup columns 2 to 6 carry their key field name in Tag, which
                ' gf_MappingDatagridLookupColumnDetail passes to AddLookupData. Columns 2 and 3
                ' both key on Fin_COA_Code, so picking either the code or the description lands on
                ' the same level-four account, and gf_GetChartOfAccDesc then fills the other
                ' column.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "COA Level 4 Code"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "COA_Code"
                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "COA Level 4 Description"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "Level4"

                ' Business segment keys on Fin_IndustriesCode. Customer location and asset
                ' location both key on Fin_CountryCode and draw their values from M_Country; they
                ' differ only in which entity table their lookup query reads.
                .Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(4).HeaderText = "Business Segment"
                .Columns(4).Tag = "Fin_IndustriesCode"
                .Columns(4).Name = "BizSegment"
                .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(5).HeaderText = "Customer Location"
                .Columns(5).Tag = "Fin_CountryCode"
                .Columns(5).Name = "CLocation"
                .Columns.Insert(6, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "Assets Location"
                .Columns(6).Tag = "Fin_CountryCode"
                .Columns(6).Name = "ALocation"


                ' The Find button sits at index 7, outside the 2 to 6 range that
                ' gf_MappingDatagridLookupColumn acts on, so a click on it opens no lookup there.
                .Columns.Insert(7, dgvSearchFINCode)
                .Columns(7).Name = "Find"


                ' Widths in pixels for the eight columns, in insert order; 50 is enough for the
                ' one-word button.
                .Columns(0).Width = 120
                .Columns(1).Width = 150
                .Columns(2).Width = 100
                .Columns(3).Width = 150
                .Columns(4).Width = 120
                .Columns(5).Width = 120
                .Columns(6).Width = 120
                .Columns(7).Width = 50
                ' Single selection matters here. gf_GetChartOfAccDesc and the segment default
                ' methods treat SelectedCells(0) as the cell being edited, and that holds only
                ' while one cell at a time can be selected.
                .MultiSelect = False
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the effective period chosen in cboEffectivePeriod is not earlier than the
    ''' entity's acquisition; otherwise it returns False and puts the user message in sErrorMsg.
    ''' Period end dates are fetched as text in SQL Server style 106 (day, abbreviated month,
    ''' four-digit year) and compared through CDate. The grain follows TransactionYearType:
    ''' acquisition period end for Year and Period, quarter end for Quarter. Any exception goes to
    ''' the error handler and returns False, including CDate on an empty string when a lookup found
    ''' no row.
    ''' </summary>
    Public Function gf_ValidateEffectiveCOA(ByRef cboEffectivePeriod As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef txtEffectiveYear As FMerge_TextBox, Optional ByRef sFormPeriod As String = "", Optional ByRef sErrorMsg As String = "") As Boolean
        Try
            ' Exit Function in the failing branches returns the function's own implicit result,
            ' which is never assigned and so is False. bBoolean reaches the caller only through
            ' the Return at the end, where it is still True.
            Dim bBoolean As Boolean = True

            Dim sEntityCode As String = ""
            Dim sFinPeriodCode As String = ""
            Dim sCurrentYearEndPeriodEndDate As String = ""

            Dim dsTemp As New DataSet()

            ' Cleared first, so a caller that reuses the same variable sees no leftover message
            ' after a passing check.
            sErrorMsg = ""

            ' Internal code of the effective period, taken from the lookup's Fin_Period_Code
            ' column with single quotes doubled for the SQL literal.
            sFinPeriodCode = pf_EscapeQuote(cboEffectivePeriod.Text("Fin_Period_Code"))

            Dim sSQL As String
            ' End date of the effective period; every acquisition date below is tested against it.
            ' If the period is not found, the string stays empty and a later CDate on it throws
            ' into the catch.
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & GroupId & "'" _
                & " AND Fin_Period_Code = '" & sFinPeriodCode & "'"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCurrentYearEndPeriodEndDate = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With


            ' Entity key that limits the subsidiary and associate acquisition queries to the
            ' selected entity.
            sEntityCode = pf_EscapeQuote(cboEntity.Text("Fin_Entity_Main_Code"))
            ' When the caller passes no form period, it is looked up from CurrentYear as
            ' FiscalYear and CurrentPeriod as FiscalPeriod, for example fiscal period 6 of the
            ' current fiscal year. The resulting Fin_Period_Code is written back through the ByRef
            ' parameter. A caller that supplies one skips this lookup.
            If sFormPeriod = "" Then
                Dim sFormYearParam As String = CurrentYear
                Dim sFormPeriodParam As String = CurrentPeriod
                sFormYearParam = sFormYearParam.Replace("'", "''")
                sFormPeriodParam = sFormPeriodParam.Replace("'", "''")
                sSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK)" _
                    & " WHERE GroupCode = '" & GroupId & "' AND" _
                    & "       Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " _
                    & "                       WHERE GroupCode = '" & GroupId & "' AND " _
                    & "                             FiscalYear = '" & sFormYearParam & "') AND" _
                    & "       FiscalPeriod = '" & sFormPeriodParam & "'"
                dsTemp = gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sFormPeriod = .Rows(0).Item("Fin_Period_Code")
                            End If
                        End With
                    End If
                End With
            End If

            ' Three facts about the form period follow: its own end date, the end date of its
            ' quarter, and its Fin_Year_Code. They serve the Period bound, the Quarter bound and
            ' the same-year test respectively.
            Dim sPeriodPTDOfFinPeriodCode As String = ""
            Dim sFormYearPeriodEndDate As String = ""
            Dim sCurrentYearPeriodEndDate As String = ""
            Dim sCurrentYear As String = ""
            sPeriodPTDOfFinPeriodCode = pf_EscapeQuote(sFormPeriod)
            ' End date of the form period itself. The Period branch uses it as the upper bound
            ' when looking for an acquisition inside the current year.
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & GroupId & "'" _
                & " AND Fin_Period_Code = '" & sPeriodPTDOfFinPeriodCode & "'"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFormYearPeriodEndDate = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            ' Latest EndDate among the periods that share the form period's quarter and year,
            ' which is the quarter end. With three periods per quarter and the form period being
            ' the second, this returns the third period's end date.
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) FROM M_Period WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & GroupId & "' AND" _
                & "       Fin_Quater_Code = (SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " _
                & "                          WHERE Fin_Period_Code = '" & sPeriodPTDOfFinPeriodCode & "') AND" _
                & "       Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " _
                & "                        WHERE Fin_Period_Code = '" & sPeriodPTDOfFinPeriodCode & "')"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCurrentYearPeriodEndDate = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            ' Fin_Year_Code of the form period. It is compared with each acquisition's year code
            ' to decide whether that acquisition happened in the current financial year.
            sSQL = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & GroupId & "' AND" _
                & " Fin_Period_Code = '" & sPeriodPTDOfFinPeriodCode & "'"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCurrentYear = .Rows(0).Item("Fin_Year_Code")
                        End If
                    End With
                End If
            End With

            Dim bSubsidiary As Boolean = False
            Dim sFinPeriodPostAcqStart As String = ""
            Dim sFinPeriodCodeBfrPTD As String = ""
            Dim sFinYrCodeOfPTD As String = ""
            Dim sFiscalYearPTD As String = ""
            Dim sFiscalPeriodPTD As String = ""
            Dim sEffectivePreAcqPeriodEndDate As String = ""
            Dim sEffectiveAcqPeriodEndDatebyPTD As String = ""
            ' Subsidiary acquisition: the entity counts as a subsidiary when Trx_PreAcq_TBImport
            ' holds NewAcq rows for it. Only the first returned row is read, and DISTINCT without
            ' ORDER BY leaves that order to the server when several periods are present.
            ' sFinPeriodCodeBfrPTD ends up holding the quarter code; the fiscal year and fiscal
            ' period are kept for the messages.
            sSQL = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code, FiscalYear, FiscalPeriod" _
                & " FROM Trx_PreAcq_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON" _
                & "      A.Fin_Period_Code = B.Fin_Period_Code" _
                & "      INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code" _
                & " WHERE A.GroupCode = '" & GroupId & "' AND EntityCode = '" & sEntityCode & "' AND" _
                & "       PreAcqType = 'NewAcq'"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bSubsidiary = True
                            sFinPeriodPostAcqStart = .Rows(0).Item("Fin_Period_Code")
                            sFinPeriodCodeBfrPTD = .Rows(0).Item("Fin_Quater_Code")
                            sFinYrCodeOfPTD = .Rows(0).Item("Fin_Year_Code")
                            sFiscalYearPTD = .Rows(0).Item("FiscalYear")
                            sFiscalPeriodPTD = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With

            ' Two dates for the subsidiary acquisition: the end of its period, used by the Year
            ' and Period checks, and the end of its quarter, used by the Quarter checks.
            If bSubsidiary Then
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK)" _
                    & " WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Fin_Period_Code = '" & pf_EscapeQuote(sFinPeriodPostAcqStart) & "'"
                dsTemp = gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sEffectivePreAcqPeriodEndDate = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                ' Quarter end of the subsidiary acquisition: the latest EndDate among periods that
                ' share its quarter code and year code.
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) FROM M_Period WITH (NOLOCK)" _
                    & " WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Fin_Quater_Code = '" & pf_EscapeQuote(sFinPeriodCodeBfrPTD) & "' AND" _
                    & "       Fin_Year_Code = '" & pf_EscapeQuote(sFinYrCodeOfPTD) & "' "
                dsTemp = gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sEffectiveAcqPeriodEndDatebyPTD = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            End If

            ' The associate block mirrors the subsidiary block, using Trx_Associate_TBImport with
            ' AssociateType OpenAss and filling the same set of values under the AAS prefix.
            Dim bAssociate As Boolean = False
            Dim sAASFin_Period_Code_Before_Yr As String = ""
            Dim sAASFin_Quater_Code_Before_Yr As String = ""
            Dim sAASFin_Year_Code As String = ""
            Dim sAASFiscalYear_Before_Yr As String = ""
            Dim sAASFiscalPeriod_Before_Yr As String = ""
            Dim sEffectivePreAcqAASPeriodEndDate As String = ""
            Dim sEffectiveAcqAASPeriodEndDatebyPTD As String = ""
            ' The extra condition drops rows whose year is the group's earliest year, which is the
            ' M_Year row with the smallest StartDate. An opening associate recorded only in that
            ' first year therefore never sets bAssociate.
            sSQL = "SELECT DISTINCT A.Fin_Period_Code, Fin_Quater_Code, C.Fin_Year_Code, FiscalYear, FiscalPeriod" _
                & " FROM Trx_Associate_TBImport A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON" _
                & "      A.Fin_Period_Code = B.Fin_Period_Code" _
                & "      INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code" _
                & " WHERE A.GroupCode = '" & GroupId & "' AND EntityCode = '" & sEntityCode & "' AND" _
                & "       AssociateType = 'OpenAss' AND" _
                & "       C.Fin_Year_Code <> (SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) " _
                & "                           WHERE GroupCode = '" & GroupId & "' AND" _
                & "                                 StartDate = (SELECT MIN(StartDate) FROM M_Year WITH (NOLOCK) " _
                & "                                              WHERE GroupCode = '" & GroupId & "'))"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bAssociate = True
                            sAASFin_Period_Code_Before_Yr = .Rows(0).Item("Fin_Period_Code")
                            sAASFin_Quater_Code_Before_Yr = .Rows(0).Item("Fin_Quater_Code")
                            sAASFin_Year_Code = .Rows(0).Item("Fin_Year_Code")
                            sAASFiscalYear_Before_Yr = .Rows(0).Item("FiscalYear")
                            sAASFiscalPeriod_Before_Yr = .Rows(0).Item("FiscalPeriod")
                        End If
                    End With
                End If
            End With

            If bAssociate Then
                'Period of Mother PreAcq Based On Associate PreYear Relationship
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) FROM M_Period WITH (NOLOCK)" _
                    & " WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Fin_Period_Code = '" & pf_EscapeQuote(sAASFin_Period_Code_Before_Yr) & "'"
                dsTemp = gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sEffectivePreAcqAASPeriodEndDate = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With

                ' Quarter end of the associate acquisition, found the same way as for the
                ' subsidiary; only the Quarter branch reads it.
                sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), MAX(EndDate), 106))) FROM M_Period WITH (NOLOCK)" _
                    & " WHERE GroupCode = '" & GroupId & "'" _
                    & " AND Fin_Quater_Code = '" & pf_EscapeQuote(sAASFin_Quater_Code_Before_Yr) & "' AND" _
                    & "       Fin_Year_Code = '" & pf_EscapeQuote(sAASFin_Year_Code) & "'"
                dsTemp = gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sEffectiveAcqAASPeriodEndDatebyPTD = .Rows(0).Item(0)
                            End If
                        End With
                    End If
                End With
            End If

            ' Fallback values for the first quarter or first period of the current fiscal year.
            ' The ...byYTD variable receives a Fin_Period_Code and the ...byQTD variable an end
            ' date. Both stay empty in Year mode. The Quarter and Period combined checks fall back
            ' on them when no acquisition lies inside the current year.
            Dim sEffectiveAcqPeriodEndDatebyYTD As String = ""
            Dim sEffectiveAcqPeriodEndDatebyQTD As String = ""
            Dim sCurrFin_Year_Code As String = CurrentYear
            sCurrFin_Year_Code = sCurrFin_Year_Code.Replace("'", "''")
            If TransactionYearType = "Quarter" Then
                ' The CTE named #Quarter collapses periods into one row per year and quarter,
                ' holding the last period code, the first start date and the last end date. The
                ' outer query keeps the quarter with the earliest start in the fiscal year equal
                ' to CurrentYear. With four quarters, it returns the first quarter's last period
                ' code and end date.
                sSQL = ";WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code, StartDate, EndDate) AS " _
                    & "    (" _
                    & "         SELECT A.Fin_Year_Code, B.Fin_Quater_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode, " _
                    & "               MIN(B.StartDate) AS MINStartDate, MAX(B.EndDate) AS MaxEndDate" _
                    & "         FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code" _
                    & "         WHERE B.GroupCode = '" & GroupId & "'" _
                    & "         GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code" _
                    & "     )" _
                    & " SELECT Fin_Period_Code, RTRIM(LTRIM(CONVERT(CHAR(25), A.EndDate, 106))) FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code" _
                    & " WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & sCurrFin_Year_Code & "' AND" _
                    & "       A.StartDate = (SELECT MIN(A.StartDate) " _
                    & "                     FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " _
                    & "                          A.Fin_Year_Code = B.Fin_Year_Code" _
                    & "                      WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & sCurrFin_Year_Code & "')"
                dsTemp = gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sEffectiveAcqPeriodEndDatebyYTD = .Rows(0).Item("Fin_Period_Code")
                                sEffectiveAcqPeriodEndDatebyQTD = .Rows(0).Item(1)
                            End If
                        End With
                    End If
                End With
            ElseIf TransactionYearType = "Period" Then
                ' Period mode takes the single period with the earliest StartDate in fiscal year
                ' CurrentYear, together with its end date.
                sSQL = "SELECT Fin_Period_Code, RTRIM(LTRIM(CONVERT(CHAR(25), A.EndDate, 106)))" _
                    & " FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code" _
                    & " WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & sCurrFin_Year_Code & "' AND" _
                    & "       A.StartDate = (SELECT MIN(A.StartDate) " _
                    & "                     FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " _
                    & "                          A.Fin_Year_Code = B.Fin_Year_Code" _
                    & "                      WHERE B.GroupCode = '" & GroupId & "' AND FiscalYear = '" & sCurrFin_Year_Code & "')"
                dsTemp = gf_ExecuteDataset(sSQL)
                With dsTemp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sEffectiveAcqPeriodEndDatebyYTD = .Rows(0).Item("Fin_Period_Code")
                                sEffectiveAcqPeriodEndDatebyQTD = .Rows(0).Item(1)
                            End If
                        End With
                    End If
                End With
            End If

            Dim sCalculationMethod As String = ""
            Dim sAcqPeriodEndDate As String = ""
            Dim sAcqYearEndPeriod As String = ""
            Dim sAcqFiscalYear As String = ""
            Dim sLatestAcqPeriodEndDate As String = ""
            Dim sLatestAcqPeriod As String = ""
            ' Starting values for the combined Quarter and Period checks are the first quarter or
            ' period of the current year; later branches may raise them to a later acquisition
            ' date.
            sAcqPeriodEndDate = sEffectiveAcqPeriodEndDatebyQTD
            sAcqYearEndPeriod = sEffectiveAcqPeriodEndDatebyYTD

            ' Year mode compares acquisition period end dates with the effective period's end
            ' date. Each branch handles one combination of flags: subsidiary only, associate only,
            ' or both. With neither flag set nothing is checked, and the function reaches its
            ' final Return.
            If TransactionYearType = "Year" Then
                If bSubsidiary And Not bAssociate Then
                    ' Fails when the acquisition period ends after the effective period; an
                    ' acquisition ending in the same period or earlier passes.
                    If CDate(sEffectivePreAcqPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate) Then
                        sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & ", but subsidiary acquisition was made in financial year " & sFiscalYearPTD.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sFiscalYearPTD.ToLower & "."
                        bBoolean = False
                        Exit Function
                    End If

                Else
                    If Not bSubsidiary And bAssociate Then
                        If CDate(sEffectivePreAcqAASPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate) Then
                            sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & ", but associates/jv-equity acquisition was made in financial year " & sAASFiscalYear_Before_Yr.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sAASFiscalYear_Before_Yr.ToLower & "."
                            bBoolean = False
                            Exit Function
                        End If

                    Else
                        ' With both kinds present, the error needs both acquisitions to end after
                        ' the effective period. If only one of them does, Year mode lets the
                        ' choice through.
                        If bSubsidiary And bAssociate Then
                            If (CDate(sEffectivePreAcqPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate)) And _
                                (CDate(sEffectivePreAcqAASPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate)) Then

                                ' Picks which acquisition the message names by comparing the two
                                ' end dates: the message cites the one that ended earlier,
                                ' together with that acquisition's fiscal year.
                                If CDate(sEffectivePreAcqPeriodEndDate) > CDate(sEffectivePreAcqAASPeriodEndDate) Then
                                    sCalculationMethod = "associates/jv-equity"
                                    sAcqPeriodEndDate = sEffectivePreAcqAASPeriodEndDate
                                    sAcqFiscalYear = sAASFiscalYear_Before_Yr
                                Else
                                    sCalculationMethod = "subsidairy"
                                    sAcqPeriodEndDate = sEffectivePreAcqPeriodEndDate
                                    sAcqFiscalYear = sFiscalYearPTD
                                End If

                                ' Messages lower-case TransactionYearType and quote the effective
                                ' year as typed in txtEffectiveYear.
                                sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & ", but " & sCalculationMethod & " acquisition was made in financial year " & sAcqFiscalYear.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sAcqFiscalYear.ToLower & "."
                                bBoolean = False
                                Exit Function
                            End If

                        End If
                    End If
                End If
            ElseIf TransactionYearType = "Quarter" Then
                ' Quarter mode tests the acquisitions' quarter end dates, and its messages quote
                ' quarter codes in place of fiscal periods.
                If bSubsidiary And Not bAssociate Then
                    If CDate(sEffectiveAcqPeriodEndDatebyPTD) > CDate(sCurrentYearEndPeriodEndDate) Then
                        ' The effective quarter is named by cboEffectivePeriod's text and the
                        ' acquisition quarter by its quarter code.
                        sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & " " & TransactionYearType.ToLower & " " & cboEffectivePeriod.Text.ToLower & ", but subsidiary acquisition was made in financial year " & sFiscalYearPTD.ToLower & " " & TransactionYearType.ToLower & " " & sFinPeriodCodeBfrPTD.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sFiscalYearPTD.ToLower & " " & TransactionYearType.ToLower & " " & sFinPeriodCodeBfrPTD.ToLower & "."
                        bBoolean = False
                        Exit Function
                    End If

                Else
                    If Not bSubsidiary And bAssociate Then
                        If CDate(sEffectiveAcqAASPeriodEndDatebyPTD) > CDate(sCurrentYearEndPeriodEndDate) Then
                            sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & " " & TransactionYearType.ToLower & " " & cboEffectivePeriod.Text.ToLower & ", but associates/jv-equity acquisition was made in financial year " & sAASFiscalYear_Before_Yr.ToLower & " " & TransactionYearType.ToLower & " " & sAASFin_Quater_Code_Before_Yr.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sAASFiscalYear_Before_Yr.ToLower & " " & TransactionYearType.ToLower & " " & sAASFin_Quater_Code_Before_Yr.ToLower & "."
                            bBoolean = False
                            Exit Function
                        End If
                    Else
                        ' Both kinds present in Quarter mode: first the Year-mode style test on
                        ' quarter ends, then a second test against the latest acquisition inside
                        ' the current year.
                        If bSubsidiary And bAssociate Then
                            If (CDate(sEffectiveAcqPeriodEndDatebyPTD) > CDate(sCurrentYearEndPeriodEndDate)) And _
                                (CDate(sEffectiveAcqAASPeriodEndDatebyPTD) > CDate(sCurrentYearEndPeriodEndDate)) Then

                                ' Again the message cites whichever acquisition's quarter ended
                                ' earlier.
                                If CDate(sEffectiveAcqPeriodEndDatebyPTD) > CDate(sEffectiveAcqAASPeriodEndDatebyPTD) Then
                                    sCalculationMethod = "associates/jv-equity"
                                    sAcqPeriodEndDate = sEffectiveAcqAASPeriodEndDatebyPTD
                                    sAcqYearEndPeriod = sAASFin_Quater_Code_Before_Yr
                                    sAcqFiscalYear = sAASFiscalYear_Before_Yr
                                Else
                                    sCalculationMethod = "subsidairy"
                                    sAcqPeriodEndDate = sEffectiveAcqPeriodEndDatebyPTD
                                    sAcqYearEndPeriod = sFinPeriodCodeBfrPTD
                                    sAcqFiscalYear = sFiscalYearPTD
                                End If

                                sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & " " & TransactionYearType.ToLower & " " & cboEffectivePeriod.Text.ToLower & ", but " & sCalculationMethod & " acquisition was made in financial year " & sAcqFiscalYear.ToLower & " " & TransactionYearType.ToLower & " " & sAcqYearEndPeriod.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sAcqFiscalYear.ToLower & " " & TransactionYearType.ToLower & " " & sAcqYearEndPeriod.ToLower & "."
                                bBoolean = False
                                Exit Function
                            End If

                            ' The subsidiary becomes a candidate when its quarter ends no later
                            ' than the form period's quarter end and its year code equals the form
                            ' period's year code.
                            If CDate(sEffectiveAcqPeriodEndDatebyPTD) <= CDate(sCurrentYearPeriodEndDate) Then
                                If sFinYrCodeOfPTD = sCurrentYear Then
                                    sLatestAcqPeriodEndDate = sEffectiveAcqPeriodEndDatebyPTD
                                    sLatestAcqPeriod = sFinPeriodCodeBfrPTD
                                    sCalculationMethod = "subsidairy"
                                    sAcqFiscalYear = sFiscalYearPTD
                                End If
                            End If

                            ' The associate becomes the candidate when it passes the same two
                            ' tests and either no subsidiary qualified or its quarter ends later.
                            ' The latest qualifying acquisition therefore wins; on a tie the
                            ' subsidiary stays.
                            If CDate(sEffectiveAcqAASPeriodEndDatebyPTD) <= CDate(sCurrentYearPeriodEndDate) Then
                                If sAASFin_Year_Code = sCurrentYear Then
                                    If sLatestAcqPeriodEndDate = "" Then
                                        sLatestAcqPeriodEndDate = sEffectiveAcqAASPeriodEndDatebyPTD
                                        sLatestAcqPeriod = sAASFin_Quater_Code_Before_Yr
                                        sCalculationMethod = "associates/jv-equity"
                                        sAcqFiscalYear = sAASFiscalYear_Before_Yr
                                    Else
                                        If CDate(sEffectiveAcqAASPeriodEndDatebyPTD) > CDate(sEffectiveAcqPeriodEndDatebyPTD) Then
                                            sLatestAcqPeriodEndDate = sEffectiveAcqAASPeriodEndDatebyPTD
                                            sLatestAcqPeriod = sAASFin_Quater_Code_Before_Yr
                                            sCalculationMethod = "associates/jv-equity"
                                            sAcqFiscalYear = sAASFiscalYear_Before_Yr
                                        End If
                                    End If
                                End If
                            End If

                            ' When neither acquisition lies inside the current year, the first
                            ' quarter of the current year stands in. sLatestAcqPeriod then holds
                            ' that quarter's last period code for the message.
                            If sLatestAcqPeriodEndDate = "" Then
                                sLatestAcqPeriodEndDate = sEffectiveAcqPeriodEndDatebyQTD
                                sLatestAcqPeriod = sEffectiveAcqPeriodEndDatebyYTD
                            End If

                            ' The later of the candidate and the starting value becomes the date
                            ' tested next.
                            If CDate(sLatestAcqPeriodEndDate) > CDate(sAcqPeriodEndDate) Then
                                sAcqPeriodEndDate = sLatestAcqPeriodEndDate
                                sAcqYearEndPeriod = sLatestAcqPeriodEndDate
                            End If

                            ' Final test: fails when that date is after the effective period's
                            ' end.
                            If CDate(sAcqPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate) Then
                                sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & " " & TransactionYearType.ToLower & " " & cboEffectivePeriod.Text.ToLower & ", but " & sCalculationMethod & " acquisition was made in financial year " & sAcqFiscalYear.ToLower & " " & TransactionYearType.ToLower & " " & sLatestAcqPeriod.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sAcqFiscalYear.ToLower & " " & TransactionYearType.ToLower & " " & sLatestAcqPeriod.ToLower & "."
                                bBoolean = False
                                Exit Function
                            End If
                        End If
                    End If
                End If
            ElseIf TransactionYearType = "Period" Then
                ' Period mode mirrors Quarter mode but uses period end dates and fiscal period
                ' numbers. It bounds the current-year search by the form period's own end date
                ' instead of its quarter end.
                If bSubsidiary And Not bAssociate Then
                    If CDate(sEffectivePreAcqPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate) Then
                        sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & " " & TransactionYearType.ToLower & " " & cboEffectivePeriod.Text.ToLower & ", but subsidiary acquisition was made in financial year " & sFiscalYearPTD.ToLower & " " & TransactionYearType.ToLower & " " & sFiscalPeriodPTD.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sFiscalYearPTD.ToLower & " " & TransactionYearType.ToLower & " " & sFiscalPeriodPTD.ToLower & "."
                        bBoolean = False
                        Exit Function
                    End If
                Else
                    If Not bSubsidiary And bAssociate Then
                        If CDate(sEffectivePreAcqAASPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate) Then
                            sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & " " & TransactionYearType.ToLower & " " & cboEffectivePeriod.Text.ToLower & ", but associates/jv-equity acquisition was made in financial year " & sAASFiscalYear_Before_Yr.ToLower & " " & TransactionYearType.ToLower & " " & sAASFiscalPeriod_Before_Yr.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sAASFiscalYear_Before_Yr.ToLower & " " & TransactionYearType.ToLower & " " & sAASFiscalPeriod_Before_Yr.ToLower & "."
                            bBoolean = False
                            Exit Function
                        End If
                    Else
                        If bSubsidiary And bAssociate Then
                            If CDate(sEffectivePreAcqPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate) And _
                                CDate(sEffectivePreAcqAASPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate) Then

                                ' Cites the acquisition whose period ended earlier.
                                If CDate(sEffectivePreAcqPeriodEndDate) > CDate(sEffectivePreAcqAASPeriodEndDate) Then
                                    sCalculationMethod = "associates/jv-equity"
                                    sAcqPeriodEndDate = sEffectivePreAcqAASPeriodEndDate
                                    sAcqYearEndPeriod = sAASFiscalPeriod_Before_Yr
                                    sAcqFiscalYear = sAASFiscalYear_Before_Yr
                                Else
                                    sCalculationMethod = "subsidairy"
                                    sAcqPeriodEndDate = sEffectivePreAcqPeriodEndDate
                                    sAcqYearEndPeriod = sFiscalPeriodPTD
                                    sAcqFiscalYear = sFiscalYearPTD
                                End If

                                sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & " " & TransactionYearType.ToLower & " " & cboEffectivePeriod.Text.ToLower & ", but " & sCalculationMethod & " acquisition was made in financial year " & sAcqFiscalYear.ToLower & " " & TransactionYearType.ToLower & " " & sAcqYearEndPeriod.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sAcqFiscalYear.ToLower & " " & TransactionYearType.ToLower & " " & sAcqYearEndPeriod.ToLower & "."
                                bBoolean = False
                                Exit Function
                            End If

                            ' The subsidiary qualifies when its period ends on or before the form
                            ' period's end and it has the same year code.
                            If CDate(sEffectivePreAcqPeriodEndDate) <= CDate(sFormYearPeriodEndDate) Then
                                If sFinYrCodeOfPTD = sCurrentYear Then
                                    sLatestAcqPeriodEndDate = sEffectivePreAcqPeriodEndDate
                                    sLatestAcqPeriod = sFiscalPeriodPTD
                                    sCalculationMethod = "subsidairy"
                                    sAcqFiscalYear = sFiscalYearPTD
                                End If
                            End If

                            ' The associate qualifies under the same two tests; it replaces a
                            ' qualifying subsidiary only when its period ends later.
                            If CDate(sEffectivePreAcqAASPeriodEndDate) <= CDate(sFormYearPeriodEndDate) Then
                                If sAASFin_Year_Code = sCurrentYear Then
                                    If sLatestAcqPeriodEndDate = "" Then
                                        sLatestAcqPeriodEndDate = sEffectivePreAcqAASPeriodEndDate
                                        sLatestAcqPeriod = sAASFiscalPeriod_Before_Yr
                                        sCalculationMethod = "associates/jv-equity"
                                        sAcqFiscalYear = sAASFiscalYear_Before_Yr
                                    Else
                                        If CDate(sEffectivePreAcqAASPeriodEndDate) > CDate(sEffectivePreAcqPeriodEndDate) Then
                                            sLatestAcqPeriodEndDate = sEffectivePreAcqAASPeriodEndDate
                                            sLatestAcqPeriod = sAASFiscalPeriod_Before_Yr
                                            sCalculationMethod = "associates/jv-equity"
                                            sAcqFiscalYear = sAASFiscalYear_Before_Yr
                                        End If
                                    End If
                                End If
                            End If

                            ' Falls back to the first period of the current year, as in Quarter
                            ' mode.
                            If sLatestAcqPeriodEndDate = "" Then
                                sLatestAcqPeriodEndDate = sEffectiveAcqPeriodEndDatebyQTD
                                sLatestAcqPeriod = sEffectiveAcqPeriodEndDatebyYTD
                            End If

                            If CDate(sLatestAcqPeriodEndDate) > CDate(sAcqPeriodEndDate) Then
                                sAcqPeriodEndDate = sLatestAcqPeriodEndDate
                                sAcqYearEndPeriod = sLatestAcqPeriodEndDate
                            End If

                            If CDate(sAcqPeriodEndDate) > CDate(sCurrentYearEndPeriodEndDate) Then
                                sErrorMsg = "Your effective " & TransactionYearType.ToLower & " is set on financial year " & txtEffectiveYear.Text.ToLower & " " & TransactionYearType.ToLower & " " & cboEffectivePeriod.Text.ToLower & ", but " & sCalculationMethod & " acquisition was made in financial year " & sAcqFiscalYear.ToLower & " " & TransactionYearType.ToLower & " " & sLatestAcqPeriod.ToLower & ". You cannot select " & TransactionYearType.ToLower & " earlier than financial year " & sAcqFiscalYear.ToLower & " " & TransactionYearType.ToLower & " " & sLatestAcqPeriod.ToLower & "."
                                bBoolean = False
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End If
            ' Reached only when no branch failed, including when TransactionYearType is none of
            ' Year, Quarter or Period.
            Return bBoolean
        Catch ex As Exception
            ' Errors are reported through gclsError and count as a failed validation.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads a trial-balance DataTable, ordered by AccSource, into a grid that has Code,
    ''' Description, Debit and Credit columns. Rows are copied by position after a single Rows.Add
    ''' call, so grid row i shows sorted row i.
    ''' </summary>
    Public Function gf_InitializeDGVTB(ByRef dgvTB As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef dtblTB As DataTable) As Boolean
        Try
            Dim dtblData As New DataTable()
            dtblData = dtblTB.Clone()
            ' The DataView plus ToTable produce a sorted copy, and the caller's table keeps its
            ' own order. The ordering follows AccSource's column type; for text codes, "100" sorts
            ' before "20".
            Dim dvView As New DataView(dtblTB)
            dvView.Sort = "AccSource"
            dtblData = dvView.ToTable("")

            With dtblData
                ' An empty source leaves the grid untouched, because the clear happens only inside
                ' this branch, so rows from an earlier load stay on screen.
                If .Rows.Count > 0 Then
                    dgvTB.Rows.Clear()
                    ' All rows are added in one call and then filled by index, each value passing
                    ' through clsExtended.IsDBStrNull first.
                    dgvTB.Rows.Add(.Rows.Count)
                    For i As Integer = 0 To .Rows.Count - 1
                        dgvTB.Rows(i).Cells("Code").Value = clsExtended.IsDBStrNull(.Rows(i).Item("AccSource"))
                        dgvTB.Rows(i).Cells("Description").Value = clsExtended.IsDBStrNull(.Rows(i).Item("Description"))
                        dgvTB.Rows(i).Cells("Debit").Value = clsExtended.IsDBStrNull(.Rows(i).Item("Debit"))
                        dgvTB.Rows(i).Cells("Credit").Value = clsExtended.IsDBStrNull(.Rows(i).Item("Credit"))
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Totals the Debit and Credit cells of every grid row, hidden rows included, and shows debit,
    ''' credit and debit minus credit. For example, debits of 1,500 and 200 against a credit of
    ''' 1,700 show 1,700, 1,700 and a net of 0.
    ''' </summary>
    Public Sub gs_Compute_TBTotal(ByRef dgvTB As DrateTix.FMerge_DataGridViewEntry, _
                              ByRef txtDebit As DrateTix.FMerge_NumberBox, _
                              ByRef txtCredit As DrateTix.FMerge_NumberBox, _
                              ByRef txtNet As DrateTix.FMerge_NumberBox)
        Dim dblDebit As Double
        Dim dblCredit As Double
        Dim dblNet As Double
        Try
            ' The boxes are reset to 0 before summing, so if a cell makes the loop throw, the user
            ' sees zeros rather than stale totals.
            txtDebit.Text = 0
            txtCredit.Text = 0
            txtNet.Text = 0

            With dgvTB
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        dblDebit = dblDebit + clsExtended.IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                        dblCredit = dblCredit + clsExtended.IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                    Next
                End If
            End With

            ' Net is positive when debits exceed credits and negative when credits do.
            dblNet = dblDebit - dblCredit
            txtDebit.Text = clsExtended.FormatNumber(dblDebit, False)
            txtCredit.Text = clsExtended.FormatNumber(dblCredit, False)
            txtNet.Text = clsExtended.FormatNumber(dblNet, False)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the hide-mapped filter to the mapping grid, then scrolls back to a remembered row. A
    ''' row counts as mapped when its COA_Code cell's Tag holds a code.
    ''' </summary>
    Public Function gf_InitializeDGVMappingRowVisible(ByRef dgvMapping As DrateTix.FMerge_DataGridViewEntry, _
                                                      ByRef chkMapHideMap As CheckBox, _
                                                      ByRef iMappingDGVSelectRowIndex As Integer) As Boolean
        Try
            With dgvMapping
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Every row is made visible before the test, so unchecking the box brings
                        ' back rows hidden by an earlier pass.
                        .Rows(i).Visible = True
                        If chkMapHideMap.Checked = True Then
                            ' IsDBStrNull turns the Tag into text; a non-empty result means the
                            ' row already has a level-four account, and the row is hidden.
                            If Not clsExtended.IsDBStrNull(.Rows(i).Cells("COA_Code").Tag) = "" Then
                                .Rows(i).Visible = False
                            End If
                        End If
                    Next
                End If

                ' -1 marks that no row is remembered; any other index goes to the scroll helper,
                ' which checks the upper bound.
                If Not iMappingDGVSelectRowIndex = -1 Then
                    AutoChanged_DGV_VerticalScrollRowIndex_Display(dgvMapping, iMappingDGVSelectRowIndex)
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Scrolls the grid so that the given row is the first one displayed, provided the index is in
    ''' range and the row is visible. It has no Try of its own, so exceptions reach the caller's
    ''' handler.
    ''' </summary>
    Public Sub AutoChanged_DGV_VerticalScrollRowIndex_Display(ByRef dgv As DrateTix.FMerge_DataGridViewEntry, _
                                                              ByRef iLoopRowIndex As Integer)
        Dim iVisibleRowIndex As New Integer

        ' Upper-bound check: with 10 rows, index 9 passes and index 10 is skipped.
        If dgv.Rows.Count - 1 >= iLoopRowIndex Then
            iVisibleRowIndex = dgv.Rows(iLoopRowIndex).Index
            ' DataGridView does not accept a hidden row as FirstDisplayedScrollingRowIndex, so
            ' rows hidden by the mapped filter are not scrolled to.
            If dgv.Rows(iVisibleRowIndex).Visible Then
                dgv.FirstDisplayedScrollingRowIndex = iVisibleRowIndex
            End If
        End If
    End Sub

    ''' <summary>
    ''' Entry point for a click on a mapping-grid cell. Only the lookup columns 2 to 6 lead to a
    ''' lookup; columns 0 and 1 and the Find button at 7 fall through.
    ''' </summary>
    Public Sub gf_MappingDatagridLookupColumn(ByRef dgvMapping As DrateTix.FMerge_DataGridViewEntry, ByRef intClickColumn As Integer, ByRef iRowIndex As Integer, ByRef cboEntity As FMerge_LookUp)
        Try
            Select Case intClickColumn
                Case 2, 3, 4, 5, 6
                    gf_MappingDatagridLookupColumnDetail(dgvMapping, intClickColumn, iRowIndex, cboEntity)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query behind a lookup column and registers it with the grid through
    ''' AddLookupData. It passes the column's Tag as the key field, the connection string, the
    ''' select text, an optional WHERE clause and the field to display. For the segment columns, the
    ''' list offered depends on the account already chosen in column 2 of the same row.
    ''' </summary>
    Private Sub gf_MappingDatagridLookupColumnDetail(ByRef dgvMapping As DrateTix.FMerge_DataGridViewEntry, ByRef intClickColumn As Integer, ByRef iRowIndex As Integer, ByRef cboEntity As FMerge_LookUp)
        Dim sSQLCode As String = ""
        Dim sCondition As String = ""
        Dim sField As String

        Try
            Select Case intClickColumn
                Case 2, 3
                    ' Level-four accounts are joined through levels three, two and one, so only
                    ' accounts with a complete hierarchy appear.
                    sSQLCode = "SELECT Fin_COA_Code, COA_Code AS Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                        " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON" & _
                        "      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                        "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON" & _
                        "      B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                        "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON" & _
                        " C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                    ' Excludes level-one codes 52 and 98 and sorts COA_Code as a number, so code 9
                    ' comes before 10 rather than after it as text would.
                    sCondition = "WHERE A.GroupCode='" & GroupId & "' AND " & _
                        "      COA_LevelOne_Code NOT IN (52,98) " & _
                        "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"

                    ' Column 2 displays the account code and column 3 the description; both
                    ' resolve to the same Fin_COA_Code key.
                    If intClickColumn = 2 Then
                        sField = "Code"
                    Else
                        sField = "Description"
                    End If

                    dgvMapping.AddLookupData(dgvMapping.Columns(intClickColumn).Tag, strConnection, sSQLCode, sCondition, sField, "", "ObreRix", "M_COA_LevelFour", True)
                Case 4
                    ' Column 2's Tag holds the row's Fin_COA_Code. An unclassified account is
                    ' offered only the group's unclassified industry, an unallocated account only
                    ' the unallocated industry, and any other account the industries configured
                    ' for the entity. A row with no Tag also gets the entity list, and so does a
                    ' cleared Tag, which runs the checks and matches no account.
                    If Not dgvMapping.Rows(iRowIndex).Cells(2).Tag Is Nothing Then
                        If gf_CheckUnClassifiedUnallocated(dgvMapping.Rows(iRowIndex).Cells(2).Tag, intClickColumn, True) Then
                            sSQLCode = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                       " INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                                       "      M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode"
                            ' The group filter travels in sCondition, separate from the select
                            ' text, because AddLookupData takes the two as separate arguments.
                            sCondition = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        Else
                            If gf_CheckUnClassifiedUnallocated(dgvMapping.Rows(iRowIndex).Cells(2).Tag, intClickColumn, False) Then
                                sSQLCode = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                           " INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                                           "      M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode"
                                sCondition = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                            Else
                                ' The entity query carries its own WHERE, so sCondition keeps its
                                ' empty initial value.
                                sSQLCode = gf_GetSegmentLookUpString(intClickColumn, cboEntity)
                            End If
                        End If
                    Else
                        sSQLCode = gf_GetSegmentLookUpString(intClickColumn, cboEntity)
                    End If
                    sField = "Description"

                    dgvMapping.AddLookupData(dgvMapping.Columns(intClickColumn).Tag, strConnection, sSQLCode, sCondition, sField, "", "ObreRix", "M_Entity", True)
                Case 5
                    ' Customer location makes the same three-way choice with countries: the
                    ' group's unclassified country, its unallocated country, or the customer
                    ' countries configured for the entity.
                    If Not dgvMapping.Rows(iRowIndex).Cells(2).Tag Is Nothing Then
                        If gf_CheckUnClassifiedUnallocated(dgvMapping.Rows(iRowIndex).Cells(2).Tag, intClickColumn, True) Then
                            sSQLCode = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                       " INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                       "      M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            sCondition = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        Else
                            If gf_CheckUnClassifiedUnallocated(dgvMapping.Rows(iRowIndex).Cells(2).Tag, intClickColumn, False) Then
                                sSQLCode = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                           " INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                           "      M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                                sCondition = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                            Else
                                sSQLCode = gf_GetSegmentLookUpString(intClickColumn, cboEntity)
                                sCondition = ""
                            End If
                        End If
                    Else
                        sSQLCode = gf_GetSegmentLookUpString(intClickColumn, cboEntity)
                        sCondition = ""
                    End If
                    sField = "Description"

                    dgvMapping.AddLookupData(dgvMapping.Columns(intClickColumn).Tag, strConnection, sSQLCode, sCondition, sField, "", "ObreRix", "M_Entity", True)
                Case 6
                    ' Asset location uses the same group-level unclassified and unallocated
                    ' countries as customer location; only the entity list differs.
                    If Not dgvMapping.Rows(iRowIndex).Cells(2).Tag Is Nothing Then
                        If gf_CheckUnClassifiedUnallocated(dgvMapping.Rows(iRowIndex).Cells(2).Tag, intClickColumn, True) Then
                            sSQLCode = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                       " INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                       "      M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode"
                            sCondition = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                        Else
                            If gf_CheckUnClassifiedUnallocated(dgvMapping.Rows(iRowIndex).Cells(2).Tag, intClickColumn, False) Then
                                sSQLCode = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                           " INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                           "      M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode"
                                sCondition = "WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                            Else
                                sSQLCode = gf_GetSegmentLookUpString(intClickColumn, cboEntity)
                            End If
                        End If
                    Else
                        sSQLCode = gf_GetSegmentLookUpString(intClickColumn, cboEntity)
                    End If
                    sField = "Description"

                    dgvMapping.AddLookupData(dgvMapping.Columns(intClickColumn).Tag, strConnection, sSQLCode, sCondition, sField, "", "ObreRix", "M_Entity", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the SELECT for the segments configured on the entity chosen in cboEntity: industries
    ''' for column 4, customer countries for column 5 and asset countries for column 6. Any other
    ''' column gives an empty string, and so does an exception, after the error handler has run.
    ''' </summary>
    Private Function gf_GetSegmentLookUpString(ByRef intClickColumn As Integer, ByRef cboEntity As FMerge_LookUp) As String
        Dim sSQLCode As String = ""

        Try
            Select Case intClickColumn
                Case 4 'Business Segment
                    ' Industries are limited by M_Industries.GroupCode, while the two country
                    ' queries limit by M_Entity_Main.Group_Code, the entity table's own group
                    ' column.
                    sSQLCode = "SELECT DISTINCT M_Industries.Fin_IndustriesCode, M_Industries.Description" & _
                               " FROM M_Entity_Details_Industries WITH (NOLOCK) INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                               "      M_Entity_Details_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode" & _
                               "      INNER JOIN M_Entity_Main WITH (NOLOCK) ON" & _
                               "      M_Entity_Details_Industries.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                               " WHERE M_Industries.GroupCode = '" & clsData.GroupId & "' AND" & _
                               "       M_Entity_Main.Fin_Entity_Main_Code ='" & pf_EscapeQuote(cboEntity.Text("FIn_Entity_Main_Code")) & "' "
                Case 5 'Customer Location
                    sSQLCode = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description" & _
                               " FROM M_Entity_Details_Country_Location WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON" & _
                               "      M_Entity_Details_Country_Location.Fin_CountryCode = M_Country.Fin_CountryCode" & _
                               "      INNER JOIN M_Entity_Main WITH (NOLOCK) ON" & _
                               "      M_Entity_Details_Country_Location.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                               " WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND" & _
                               "       M_Entity_Main.Fin_Entity_Main_Code ='" & pf_EscapeQuote(cboEntity.Text("FIn_Entity_Main_Code")) & "' "
                Case 6 'Assets Location
                    sSQLCode = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description" & _
                               " FROM M_Entity_Details_Country_Assets WITH (NOLOCK) INNER JOIN M_Country WITH (NOLOCK) ON" & _
                               "      M_Entity_Details_Country_Assets.Fin_CountryCode = M_Country.Fin_CountryCode" & _
                               "      INNER JOIN M_Entity_Main WITH (NOLOCK) ON" & _
                               "      M_Entity_Details_Country_Assets.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                               " WHERE M_Entity_Main.Group_Code='" & clsData.GroupId & "' AND" & _
                               "       M_Entity_Main.Fin_Entity_Main_Code ='" & pf_EscapeQuote(cboEntity.Text("FIn_Entity_Main_Code")) & "' "
            End Select

            gf_GetSegmentLookUpString = sSQLCode
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_GetSegmentLookUpString = ""
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns True when account sFinCOACode is unclassified (blnUnClassified True) or unallocated
    ''' (False) for the segment in column intClickColumn. Unclassified means the account type's
    ''' M_Segmentation flag for that segment is 'FALSE'. Unallocated means the flag is 'TRUE' and
    ''' the account type code is in the listed set. Only 4, 5 and 6 complete the WHERE clause; any
    ''' other value leaves it ending in AND, the query throws, and the catch returns False.
    ''' </summary>
    Public Function gf_CheckUnClassifiedUnallocated(ByRef sFinCOACode As String, ByRef intClickColumn As Integer, ByRef blnUnClassified As Boolean) As Boolean
        Try
            gf_CheckUnClassifiedUnallocated = False
            Dim ldsUncUna As DataSet
            Dim sSQL As String = ""
            If blnUnClassified Then
                sSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK)" & _
                       " INNER JOIN M_Segmentation WITH (NOLOCK) ON" & _
                       " M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" & _
                       " WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND" & _
                       " Fin_COA_Code = '" & pf_EscapeQuote(sFinCOACode) & "' AND" & _
                       " M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "
                Select Case intClickColumn
                    Case 4 'Business Segment
                        sSQL += "M_Segmentation.BusinessSegment = 'FALSE'"
                    Case 5 'Customer Location
                        sSQL += "M_Segmentation.CustomerLocation = 'FALSE'"
                    Case 6 'Assets Location
                        sSQL += "M_Segmentation.CustomerAssets = 'FALSE'"
                End Select
            Else
                sSQL = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK)" & _
                       " INNER JOIN M_Segmentation WITH (NOLOCK) ON" & _
                       " M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" & _
                       " INNER JOIN M_AccountType WITH (NOLOCK) ON" & _
                       " M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" & _
                       " WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND" & _
                       " Fin_COA_Code = '" & pf_EscapeQuote(sFinCOACode) & "' AND" & _
                       " M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND" & _
                       " AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intClickColumn
                    Case 4 'Business Segment
                        sSQL += "M_Segmentation.BusinessSegment = 'TRUE'"
                    Case 5 'Customer Location
                        sSQL += "M_Segmentation.CustomerLocation = 'TRUE'"
                    Case 6 'Assets Location
                        sSQL += "M_Segmentation.CustomerAssets = 'TRUE'"
                End Select
            End If

            ' Any returned row is enough; the columns themselves are not read.
            ldsUncUna = clsConnection.gf_ExecuteDataset(sSQL)
            With ldsUncUna
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_CheckUnClassifiedUnallocated = True
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckUnClassifiedUnallocated = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Makes the same unclassified or unallocated test as gf_CheckUnClassifiedUnallocated, but with
    ''' DataTable.Select against the set that gf_Validate loads once. Validating many rows therefore
    ''' issues no query per row. Column names need no table prefix because that set returns
    ''' Fin_COA_Code, the three segment flags and AccountTypeCode side by side.
    ''' </summary>
    Private Function gf_CheckDSUncUna(ByRef lDSUncUna As DataSet, ByRef sFinCOACode As String, ByRef intClickColumn As Integer, ByRef blnUnClassified As Boolean) As Boolean
        Try
            gf_CheckDSUncUna = False
            Dim sSQL As String = ""
            If blnUnClassified Then
                ' For an unclassified business segment the filter reads like Fin_COA_Code = '123'
                ' AND BusinessSegment = 'FALSE'.
                sSQL = "Fin_COA_Code = '" & pf_EscapeQuote(sFinCOACode) & "' AND "

                Select Case intClickColumn
                    Case 4 'Business Segment
                        sSQL += "BusinessSegment = 'FALSE'"
                    Case 5 'Customer Location
                        sSQL += "CustomerLocation = 'FALSE'"
                    Case 6 'Assets Location
                        sSQL += "CustomerAssets = 'FALSE'"
                End Select
            Else
                ' Unallocated adds the account type list to the filter, matching the server-side
                ' version of the test.
                sSQL = "Fin_COA_Code = '" & pf_EscapeQuote(sFinCOACode) & "' AND " & _
                        "AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intClickColumn
                    Case 4 'Business Segment
                        sSQL += "BusinessSegment = 'TRUE'"
                    Case 5 'Customer Location
                        sSQL += "CustomerLocation = 'TRUE'"
                    Case 6 'Assets Location
                        sSQL += "CustomerAssets = 'TRUE'"
                End Select
            End If

            ' An empty set returns False without running the filter.
            With lDSUncUna
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim drow() As DataRow = .Select(sSQL)
                            If drow.Length > 0 Then
                                gf_CheckDSUncUna = True
                                Exit Function
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckDSUncUna = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Reacts to an edit in the mapping-grid cell at iCol, iRow. An emptied cell is cleared, and
    ''' emptying the account in column 2 or 3 also clears all three segment cells, since they depend
    ''' on the account. Otherwise the key in the Tag is resolved into the partner column's value or
    ''' the segment description. dgvDetails is passed ByVal but refers to the caller's grid object,
    ''' so the changes show there.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByVal iCol As Integer, ByRef iRow As Integer, Optional blClearAll As Boolean = False)
        Try
            Dim dsCode As New DataSet
            With dgvDetails
                ' Only iCol 2 to 6 clear related cells; for any other column only that cell's Tag
                ' is reset.
                If IsDBStrNull(dgvDetails.Item(iCol, iRow).Value) = "" Then
                    dgvDetails.Item(iCol, iRow).Tag = ""
                    Select Case iCol
                        Case 2, 3
                            .Item(2, iRow).Tag = ""
                            .Item(2, iRow).Value = ""

                            .Item(3, iRow).Tag = ""
                            .Item(3, iRow).Value = ""

                            .Item(4, iRow).Tag = ""
                            .Item(4, iRow).Value = ""

                            .Item(5, iRow).Tag = ""
                            .Item(5, iRow).Value = ""

                            .Item(6, iRow).Tag = ""
                            .Item(6, iRow).Value = ""
                    End Select
                    Exit Sub
                End If

                ' A string comparison against the empty string, so any non-empty Tag passes. The
                ' test reads the selected cell, which under single selection is the edited one,
                ' while the record below is loaded from the Tag at iCol, iRow.
                If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    ' Loads the level-four record for the Fin_COA_Code in the edited cell's Tag.
                    ' If no row comes back, the Tables(0).Rows(0) access below throws and the
                    ' error handler reports it.
                    dsCode = pclsCOA_LevelFour.gf_RetrieveRecord(.Item(iCol, iRow).Tag, "All")
                    Select Case iCol
                        Case 2, 3
                            ' Editing the code fills the description in column 3, and editing the
                            ' description fills the code in column 2. Both Tags then hold the same
                            ' Fin_COA_Code, so later steps can read the key from either cell.
                            If iCol = 2 Then
                                .Item(3, iRow).Tag = dsCode.Tables(0).Rows(0)("Fin_COA_Code").ToString
                                .Item(3, iRow).Value = dsCode.Tables(0).Rows(0)("Description").ToString
                            Else
                                .Item(2, iRow).Tag = dsCode.Tables(0).Rows(0)("Fin_COA_Code").ToString
                                .Item(2, iRow).Value = dsCode.Tables(0).Rows(0)("COA_Code").ToString
                            End If

                            ' Unless blClearAll is True, a changed account resets all three
                            ' segments and then lets gf_GetUnClassifiedUnallocatedSegment fill in
                            ' group defaults where the account needs them. When blClearAll is
                            ' True, the segment cells are left as they were.
                            If Not blClearAll Then
                                .Item(4, iRow).Tag = ""
                                .Item(4, iRow).Value = ""

                                .Item(5, iRow).Tag = ""
                                .Item(5, iRow).Value = ""

                                .Item(6, iRow).Tag = ""
                                .Item(6, iRow).Value = ""

                                ' Each call reads SelectedCells(0).Tag, which is the account cell
                                ' just edited and holds its Fin_COA_Code.
                                gf_GetUnClassifiedUnallocatedSegment(dgvDetails, 4)
                                gf_GetUnClassifiedUnallocatedSegment(dgvDetails, 5)
                                gf_GetUnClassifiedUnallocatedSegment(dgvDetails, 6)
                            End If
                        Case 4
                            ' Industry descriptions are looked up within the current group and
                            ' written to the row of the selected cell.
                            Dim strSQL As String = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                                                   "WHERE GroupCode='" & GroupId & "'" & "AND " & _
                                                   "Fin_IndustriesCode ='" & pf_EscapeQuote(dgvDetails.SelectedCells(0).Tag) & "'"
                            dsCode = gf_ExecuteDataset(strSQL)
                            If dsCode.Tables(0).Rows.Count > 0 Then
                                .Item(4, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0)("Fin_IndustriesCode").ToString
                                .Item(4, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0)("Description").ToString
                            End If
                        Case 5
                            ' Countries are looked up by code alone; no group filter is applied to
                            ' M_Country.
                            Dim strSQL As String = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                                "WHERE Fin_CountryCode ='" & pf_EscapeQuote(dgvDetails.SelectedCells(0).Tag) & "'"
                            dsCode = gf_ExecuteDataset(strSQL)
                            If dsCode.Tables(0).Rows.Count > 0 Then
                                .Item(5, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0)("Fin_CountryCode").ToString
                                .Item(5, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0)("Description").ToString
                            End If
                        Case 6
                            Dim strSQL As String = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                                                "WHERE Fin_CountryCode ='" & pf_EscapeQuote(dgvDetails.SelectedCells(0).Tag) & "'"
                            dsCode = gf_ExecuteDataset(strSQL)
                            If dsCode.Tables(0).Rows.Count > 0 Then
                                .Item(6, .SelectedCells(0).RowIndex).Tag = dsCode.Tables(0).Rows(0)("Fin_CountryCode").ToString
                                .Item(6, .SelectedCells(0).RowIndex).Value = dsCode.Tables(0).Rows(0)("Description").ToString
                            End If
                    End Select
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Fills segment column intType (4 business segment, 5 customer location, 6 asset location) on
    ''' the selected row with the group default when the selected account is unclassified or
    ''' unallocated for that segment. Unclassified is tried first, and the method stops once it has
    ''' filled that; only otherwise is unallocated tried. Any exception ends the method silently,
    ''' including the unfinished SQL that an intType outside 4 to 6 produces.
    ''' </summary>
    Public Sub gf_GetUnClassifiedUnallocatedSegment(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef intType As Integer)
        Try
            Dim lds1 As DataSet
            Dim sSQLCode As String = ""
            ' Step 1 asks whether the account is unclassified for this segment, meaning its
            ' account type's segment flag is 'FALSE'.
            sSQLCode = "SELECT A.* FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                        " INNER JOIN M_Segmentation B WITH (NOLOCK) ON" & _
                        "      A.Fin_AccountTypeCode = B.Fin_AccountTypeCode" & _
                        " WHERE A.GroupCode = '" & GroupId & "' AND " & _
                        "      Fin_COA_Code = '" & pf_EscapeQuote(dgDetailEntry.SelectedCells(0).Tag) & "' AND " & _
                        "      A.Fin_AccountTypeCode IS NOT NULL AND "

            Select Case intType
                Case 4 'Business Segment
                    sSQLCode += "B.BusinessSegment = 'FALSE'"
                Case 5 'Customer Location
                    sSQLCode += "B.CustomerLocation = 'FALSE'"
                Case 6 'Assets Location
                    sSQLCode += "B.CustomerAssets = 'FALSE'"
            End Select

            lds1 = clsConnection.gf_ExecuteDataset(sSQLCode)
            With lds1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' On a match, sSQLCode is replaced by the query for the group's
                            ' unclassified industry or country. Without a match it still holds the
                            ' check query, so the execution below returns no rows again and the
                            ' method moves on to step 2.
                            Select Case intType
                                Case 4 'Business Segment
                                    sSQLCode = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                               " INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                                               "      M_GroupProfile_Extra.UnclassifiedIndustry = M_Industries.Fin_IndustriesCode" & _
                                               " WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                                ' Customer and asset location share one unclassified country code.
                                Case 5, 6
                                    sSQLCode = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                               " INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                               "      M_GroupProfile_Extra.UnclassifiedCountry = M_Country.Fin_CountryCode" & _
                                               " WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                            End Select
                        End If
                    End With
                End If
            End With

            ' The old DataSet is disposed before the variable is reused for the next result.
            lds1.Dispose()
            lds1 = clsConnection.gf_ExecuteDataset(sSQLCode)

            With lds1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 4 'Business Segment
                                        ' The Tag receives the code and the Value the description,
                                        ' the same pair the lookup columns use.
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_IndustriesCode")
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                    Case 5, 6 'Customer and Asset Location
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_CountryCode")
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                End Select
                            End With
                            ' An unclassified default wins, and the unallocated test is not run.
                            Exit Sub
                        End If
                    End With
                End If
            End With

            ' Step 2 asks whether the account is unallocated, meaning its account type code is in
            ' the fixed list and the segment flag is 'TRUE'.
            sSQLCode = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK)" & _
                        " INNER JOIN M_Segmentation WITH (NOLOCK) ON" & _
                        "      M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" & _
                        "      INNER JOIN M_AccountType WITH (NOLOCK) ON" & _
                        "      M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" & _
                        " WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND " & _
                        "      Fin_COA_Code = '" & pf_EscapeQuote(dgDetailEntry.SelectedCells(0).Tag) & "' AND " & _
                        "      M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND " & _
                        "      AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
            Select Case intType
                Case 4 'Business Segment
                    sSQLCode += "M_Segmentation.BusinessSegment = 'TRUE'"
                Case 5 'Customer Location
                    sSQLCode += "M_Segmentation.CustomerLocation = 'TRUE'"
                Case 6 'Assets Location
                    sSQLCode += "M_Segmentation.CustomerAssets = 'TRUE'"
            End Select

            lds1.Dispose()
            lds1 = clsConnection.gf_ExecuteDataset(sSQLCode)

            With lds1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Same swap as in step 1, this time to the group's unallocated
                            ' industry or country.
                            Select Case intType
                                Case 4 'Business Segment
                                    sSQLCode = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                               " INNER JOIN M_Industries WITH (NOLOCK) ON" & _
                                               "      M_GroupProfile_Extra.UnallocatedIndustry = M_Industries.Fin_IndustriesCode" & _
                                               " WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                                Case 5, 6
                                    sSQLCode = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK)" & _
                                               " INNER JOIN M_Country WITH (NOLOCK) ON" & _
                                               "      M_GroupProfile_Extra.UnallocatedCountry = M_Country.Fin_CountryCode" & _
                                               " WHERE M_GroupProfile_Extra.GroupCode = '" & GroupId & "'"
                            End Select
                        End If
                    End With
                End If
            End With

            lds1.Dispose()
            lds1 = clsConnection.gf_ExecuteDataset(sSQLCode)

            ' If neither test matched, nothing is written and the segment cell keeps what it had;
            ' after gf_GetChartOfAccDesc that is the cleared value.
            With lds1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case intType
                                    Case 4 'Business Segment
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_IndustriesCode")
                                        dgDetailEntry.Item(4, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                    Case 5, 6 'Customer and Asset Location
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Tag = .Item("Fin_CountryCode")
                                        dgDetailEntry.Item(intType, dgDetailEntry.SelectedCells(0).RowIndex).Value = .Item("Description")
                                End Select
                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' For each of the three segments, fills in the entity's default only when account sFinCOACode
    ''' is neither unclassified nor unallocated for it, leaving those accounts to the group
    ''' defaults. That costs up to two queries per segment. Exceptions end the method without a
    ''' message.
    ''' </summary>
    Public Sub RetrieveDefaultCustLocAssetBusiness(ByRef sEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef sFinCOACode As String)
        Try
            If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 4, False) Then
                    pf_RetrieveDefaultBusinessSegment(sEntityCode, dgDetailEntry)
                End If
            End If

            If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 5, False) Then
                    pf_RetrieveDefaultCustomerLocation(sEntityCode, dgDetailEntry)
                End If
            End If


            If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, True) Then
                If Not gf_CheckUnClassifiedUnallocated(sFinCOACode, 6, False) Then
                    pf_RetrieveDefaultCustomerAssets(sEntityCode, dgDetailEntry)
                End If
            End If

        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Puts the entity's default business segment from M_Entity_Main into column 4 of the selected
    ''' row. It writes only when the row has an account in column 2 and column 4 is still empty, so
    ''' a segment the user already chose is kept. Emptiness is judged by IsDBNumberNull returning 0,
    ''' and exceptions are swallowed.
    ''' </summary>
    Private Sub pf_RetrieveDefaultBusinessSegment(ByRef sEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry)
        Try

            Dim dsBase As DataSet
            Dim dsData As DataSet
            Dim SQl As String = "SELECT BusinessSegment FROM M_Entity_Main WITH (NOLOCK)" & _
                                " WHERE Group_Code = '" & clsData.GroupId & "' AND Fin_Entity_Main_Code='" & pf_EscapeQuote(sEntityCode) & "' "
            dsBase = clsConnection.gf_ExecuteDataset(SQl)
            ' No entity row means there is no default to apply.
            If dsBase.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If
            With dgDetailEntry
                ' An entity whose BusinessSegment gives 0 through IsDBNumberNull has no default
                ' set.
                If IsDBNumberNull(dsBase.Tables(0).Rows(0).Item("BusinessSegment")) <> 0 Then
                    SQl = "SELECT Fin_IndustriesCode, Description FROM M_Industries WITH (NOLOCK) " & _
                               "WHERE GroupCode='" & clsData.GroupId & "' AND " & _
                               "      Fin_IndustriesCode ='" & pf_EscapeQuote(dsBase.Tables(0).Rows(0).Item("BusinessSegment")) & "'"
                    dsData = clsConnection.gf_ExecuteDataset(SQl)
                    If dsData.Tables(0).Rows.Count > 0 Then
                        ' Both checks read the selected row, which under single selection is the
                        ' row being edited.
                        If IsDBNumberNull(.Item(2, .SelectedCells(0).RowIndex).Tag) <> 0 Then
                            If IsDBNumberNull(.Item(4, .SelectedCells(0).RowIndex).Tag) = 0 Then
                                .Item(4, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_IndustriesCode").ToString
                                .Item(4, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as the business segment default, applied to the entity's CustomerLocation and
    ''' written to column 5.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerLocation(ByRef sEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry)
        Try
            Dim dsBase As DataSet
            Dim dsData As DataSet
            Dim SQl As String = "SELECT CustomerLocation FROM M_Entity_Main WITH (NOLOCK)" & _
                                " WHERE Group_Code = '" & clsData.GroupId & "' AND Fin_Entity_Main_Code='" & pf_EscapeQuote(sEntityCode) & "' "
            dsBase = clsConnection.gf_ExecuteDataset(SQl)
            If dsBase.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If
            With dgDetailEntry
                If IsDBNumberNull(dsBase.Tables(0).Rows(0).Item("CustomerLocation")) <> 0 Then
                    ' The country is looked up by code only.
                    SQl = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                               "WHERE Fin_CountryCode ='" & pf_EscapeQuote(dsBase.Tables(0).Rows(0).Item("CustomerLocation")) & "'"
                    dsData = clsConnection.gf_ExecuteDataset(SQl)
                    If dsData.Tables(0).Rows.Count > 0 Then
                        If IsDBNumberNull(.Item(2, .SelectedCells(0).RowIndex).Tag) <> 0 Then
                            If IsDBNumberNull(.Item(5, .SelectedCells(0).RowIndex).Tag) = 0 Then
                                .Item(5, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                .Item(5, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same rule again, applied to the entity's CustomerAssets and written to column 6, the asset
    ''' location.
    ''' </summary>
    Private Sub pf_RetrieveDefaultCustomerAssets(ByRef sEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry)
        Try
            Dim dsBase As DataSet
            Dim dsData As DataSet
            Dim SQl As String = "SELECT CustomerAssets From M_Entity_Main WITH (NOLOCK)" & _
                                " WHERE Group_Code = '" & clsData.GroupId & "' AND Fin_Entity_Main_Code='" & pf_EscapeQuote(sEntityCode) & "' "
            dsBase = clsConnection.gf_ExecuteDataset(SQl)
            If dsBase.Tables(0).Rows.Count <= 0 Then
                Exit Sub
            End If
            With dgDetailEntry
                If IsDBNumberNull(dsBase.Tables(0).Rows(0).Item("CustomerAssets")) <> 0 Then
                    SQl = "SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) " & _
                               "WHERE Fin_CountryCode='" & pf_EscapeQuote(dsBase.Tables(0).Rows(0).Item("CustomerAssets")) & "'"
                    dsData = clsConnection.gf_ExecuteDataset(SQl)
                    If dsData.Tables(0).Rows.Count > 0 Then
                        If IsDBNumberNull(.Item(2, .SelectedCells(0).RowIndex).Tag) <> 0 Then
                            If IsDBNumberNull(.Item(6, .SelectedCells(0).RowIndex).Tag) = 0 Then
                                .Item(6, .SelectedCells(0).RowIndex).Tag = dsData.Tables(0).Rows(0).Item("Fin_CountryCode").ToString
                                .Item(6, .SelectedCells(0).RowIndex).Value = dsData.Tables(0).Rows(0).Item("Description").ToString
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Lists the level-four accounts under one level-three code in grid dgvL3L4, taking them from
    ''' the cached table dtblL4 and sorting by COA_Code. Both visible cells of a row keep
    ''' Fin_COA_Code in their Tag, so the code and the description resolve to the same account. An
    ''' empty level-three code does nothing. A code with no children leaves the grid's earlier rows
    ''' in place, because the clear runs only when there are rows.
    ''' </summary>
    Public Sub gs_InitializeDGVL3L4Data(ByRef sFin_COA_LevelThree_Code As String, _
                                        ByRef dtblL4 As DataTable, _
                                        ByRef dgvL3L4 As DrateTix.FMerge_DataGridViewEntry)
        Try
            If Not sFin_COA_LevelThree_Code = "" Then
                Dim dtblL3L4 As New DataTable()

                ' A working table with only the three columns the grid needs, so sorting it leaves
                ' dtblL4 untouched.
                With dtblL3L4
                    .Columns.Add("Fin_COA_Code", GetType(String))
                    .Columns.Add("COA_Code", GetType(String))
                    .Columns.Add("Level4", GetType(String))
                End With

                If dtblL4.Rows.Count > 0 Then
                    ' The filter is a DataTable.Select expression with quotes doubled by
                    ' pf_EscapeQuote, the escaping that expression syntax expects.
                    Dim drowL4() As DataRow = dtblL4.Select("Fin_COA_LevelThree_Code = '" & pf_EscapeQuote(sFin_COA_LevelThree_Code) & "'")
                    If drowL4.Length > 0 Then
                        For i As Integer = 0 To drowL4.Length - 1
                            Dim drowL3L4 As DataRow = dtblL3L4.NewRow()
                            drowL3L4.Item("Fin_COA_Code") = drowL4(i).Item("Fin_COA_Code")
                            drowL3L4.Item("COA_Code") = drowL4(i).Item("COA_Code")
                            drowL3L4.Item("Level4") = drowL4(i).Item("Level4")
                            dtblL3L4.Rows.Add(drowL3L4)
                        Next
                    End If
                End If

                'Sort
                Dim dtblData As New DataTable()
                dtblData = dtblL3L4.Clone()
                Dim dvView As New DataView(dtblL3L4)
                ' COA_Code is a String column here, so the sort is textual: 1100 comes before 200.
                dvView.Sort = "COA_Code"
                dtblData = dvView.ToTable("")

                With dtblData
                    If .Rows.Count > 0 Then
                        dgvL3L4.Rows.Clear()
                        dgvL3L4.Rows.Add(.Rows.Count)
                        For i As Integer = 0 To .Rows.Count - 1
                            dgvL3L4.Rows(i).Cells("COA_Code").Tag = clsExtended.IsDBStrNull(.Rows(i).Item("Fin_COA_Code"))
                            dgvL3L4.Rows(i).Cells("COA_Code").Value = clsExtended.IsDBStrNull(.Rows(i).Item("COA_Code"))
                            dgvL3L4.Rows(i).Cells("Level4").Tag = clsExtended.IsDBStrNull(.Rows(i).Item("Fin_COA_Code"))
                            dgvL3L4.Rows(i).Cells("Level4").Value = clsExtended.IsDBStrNull(.Rows(i).Item("Level4"))
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the TBAmt cell of every row, hidden rows included, passing each through
    ''' clsExtended.IsDBNumberNull, and shows the formatted sum.
    ''' </summary>
    Public Sub gs_Compute_AccountDetailTotal(ByRef dgvAccountDetail As DrateTix.FMerge_DataGridViewEntry, _
                              ByRef txtTotal As DrateTix.FMerge_NumberBox)
        Dim dblTotal As Double
        Try
            ' Reset first, so an error while summing leaves 0 on screen.
            txtTotal.Text = 0

            With dgvAccountDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        dblTotal = dblTotal + clsExtended.IsDBNumberNull(.Rows(i).Cells("TBAmt").Value)
                    Next
                End If
            End With

            txtTotal.Text = clsExtended.FormatNumber(dblTotal, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' The same pattern one level up: level-three accounts under a level-two code, sorted by
    ''' COA_LevelThree_Code as text, with Fin_COA_LevelThree_Code in both Tags.
    ''' </summary>
    Public Sub gs_InitializeDGVL2L3Data(ByRef sFin_COA_LevelTwo_Code As String, _
                                           ByRef dtblL3 As DataTable, _
                                           ByRef dgvL2L3 As DrateTix.FMerge_DataGridViewEntry)
        Try
            If Not sFin_COA_LevelTwo_Code = "" Then
                Dim dtblL2L3 As New DataTable()

                With dtblL2L3
                    .Columns.Add("Fin_COA_LevelThree_Code", GetType(String))
                    .Columns.Add("COA_LevelThree_Code", GetType(String))
                    .Columns.Add("Level3", GetType(String))
                End With

                If dtblL3.Rows.Count > 0 Then
                    Dim drowL3() As DataRow = dtblL3.Select("Fin_COA_LevelTwo_Code = '" & pf_EscapeQuote(sFin_COA_LevelTwo_Code) & "'")
                    If drowL3.Length > 0 Then
                        For i As Integer = 0 To drowL3.Length - 1
                            Dim drowL2L3 As DataRow = dtblL2L3.NewRow()
                            drowL2L3.Item("Fin_COA_LevelThree_Code") = drowL3(i).Item("Fin_COA_LevelThree_Code")
                            drowL2L3.Item("COA_LevelThree_Code") = drowL3(i).Item("COA_LevelThree_Code")
                            drowL2L3.Item("Level3") = drowL3(i).Item("Level3")
                            dtblL2L3.Rows.Add(drowL2L3)
                        Next
                    End If
                End If

                'Sort
                Dim dtblData As New DataTable()
                dtblData = dtblL2L3.Clone()
                Dim dvView As New DataView(dtblL2L3)
                dvView.Sort = "COA_LevelThree_Code"
                dtblData = dvView.ToTable("")

                With dtblData
                    If .Rows.Count > 0 Then
                        dgvL2L3.Rows.Clear()
                        dgvL2L3.Rows.Add(.Rows.Count)
                        For i As Integer = 0 To .Rows.Count - 1
                            dgvL2L3.Rows(i).Cells("COA_LevelThree_Code").Tag = clsExtended.IsDBStrNull(.Rows(i).Item("Fin_COA_LevelThree_Code"))
                            dgvL2L3.Rows(i).Cells("COA_LevelThree_Code").Value = clsExtended.IsDBStrNull(.Rows(i).Item("COA_LevelThree_Code"))
                            dgvL2L3.Rows(i).Cells("Level3").Tag = clsExtended.IsDBStrNull(.Rows(i).Item("Fin_COA_LevelThree_Code"))
                            dgvL2L3.Rows(i).Cells("Level3").Value = clsExtended.IsDBStrNull(.Rows(i).Item("Level3"))
                        Next
                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the mapping grid in up to three stages and returns False at the first stage that
    ''' finds errors. Stage 1 checks each row's account and segment cells against the account's
    ''' unclassified or unallocated status. Stage 2 runs when blnFromTBRawData is set and rejects TB
    ''' codes already imported for the entity. Stage 3 runs when blnFromEditCOAMapping is set and
    ''' requires dtblMapping to map the code held in gRetainedEarning. Errors go to the cells'
    ''' ErrorText and to ErrorProvider on the grid.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String _
                               , ByRef dgvMapping As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp _
                               , ByRef tabTBRawData As TabControl, ByRef sTabName As String, ByRef blnFromTBRawData As Boolean _
                               , ByRef blnFromEditCOAMapping As Boolean, ByRef dtblMapping As DataTable) As Boolean
        Try
            ' Starts as True; each failing stage sets False before leaving.
            gf_Validate = True
            ErrorProvider.Clear()

            Dim iError As Integer = 0
            ' Entity key for the stage 2 existence check.
            Dim sEntityCode As String = cboEntity.Text("Fin_Entity_Main_Code")

            ' "0" stays as each default code when the group has no M_GroupProfile_Extra row.
            Dim sUnallocatedIndustry As String = "0"
            Dim sUnclassifiedIndustry As String = "0"

            Dim sUnallocatedCountry As String = "0"
            Dim sUnclassifiedCountry As String = "0"

            Dim dsTemp As DataSet = New DataSet()
            Dim dsTempCOA As DataSet = New DataSet()
            Dim sSQL As String

            ' Segmentation data for every account of the group that has an account type, loaded
            ' once and filtered in memory by gf_CheckDSUncUna for each row.
            sSQL = "SELECT Fin_COA_Code, BusinessSegment, CustomerLocation, CustomerAssets, AccountTypeCode" _
                & " FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) ON" _
                & "      M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode" _
                & "      INNER JOIN M_AccountType WITH (NOLOCK) ON" _
                & "      M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" _
                & " WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND" _
                & "       M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL"
            dsTemp = gf_ExecuteDataset(sSQL)

            ' The group's four default codes; segment cell Tags are compared with them below.
            sSQL = "SELECT UnallocatedIndustry, UnclassifiedIndustry, UnallocatedCountry, UnclassifiedCountry" _
                   & " FROM M_GroupProfile_Extra WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            dsTempCOA = gf_ExecuteDataset(sSQL)
            With dsTempCOA
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sUnallocatedIndustry = .Rows(0).Item("UnallocatedIndustry")
                            sUnclassifiedIndustry = .Rows(0).Item("UnclassifiedIndustry")
                            sUnallocatedCountry = .Rows(0).Item("UnallocatedCountry")
                            sUnclassifiedCountry = .Rows(0).Item("UnclassifiedCountry")
                        End If
                    End With
                End If
            End With


            With dgvMapping
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Old errors are cleared on every pass, so cells that have been fixed
                            ' lose their marks.
                            .Cells("COA_Code").ErrorText = ""
                            .Cells("BizSegment").ErrorText = ""
                            .Cells("CLocation").ErrorText = ""
                            .Cells("ALocation").ErrorText = ""
                            ' A row without an account fails with TrxJournalAccCode. The segment
                            ' checks below run only when the COA_Code Tag gives a non-zero number.
                            If .Cells("COA_Code").Value Is Nothing Or _
                                (IsDBStrNull(.Cells("COA_Code").Value) = "") Then
                                .Cells("COA_Code").ErrorText = _
                                    resourcesError.GetString("TrxJournalAccCode")
                                iError = iError + 1
                            End If

                            ' Segment rules per account, applied to each of the three segments. An
                            ' unclassified account must carry exactly the group's unclassified
                            ' code, and an unallocated account exactly the unallocated code. Any
                            ' other account may leave the segment empty but must not use either
                            ' group code. For example, with unclassified industry 15, an
                            ' unclassified account with segment 22 fails and one with 15 passes.
                            If Not IsDBNumberNothing(.Cells("COA_Code").Tag) = 0 Then
                                'Ensure Company Action match if Unclassified or Unallocated
                                If gf_CheckDSUncUna(dsTemp, .Cells("COA_Code").Tag, 4, True) Then 'Unclassified
                                    ' Not ... > 0 catches an empty or zero segment Tag before the
                                    ' code comparison is made.
                                    If Not IsDBNumberNothing(.Cells("BizSegment").Tag) > 0 Then
                                        .Cells("BizSegment").ErrorText = _
                                        resourcesError.GetString("InvalidUnclassifiedCOA") 'Invalid Account Code
                                        iError = iError + 1
                                    Else
                                        If .Cells("BizSegment").Tag <> sUnclassifiedIndustry Then
                                            .Cells("BizSegment").ErrorText = _
                                            resourcesError.GetString("InvalidUnclassifiedCOA")
                                            iError = iError + 1
                                        End If
                                    End If
                                ElseIf gf_CheckDSUncUna(dsTemp, .Cells("COA_Code").Tag, 4, False) Then 'Unallocated
                                    If Not IsDBNumberNothing(.Cells("BizSegment").Tag) > 0 Then
                                        .Cells("BizSegment").ErrorText = _
                                        resourcesError.GetString("InvalidUnallocatedCOA")
                                        iError = iError + 1
                                    Else
                                        If .Cells("BizSegment").Tag <> sUnallocatedIndustry Then
                                            .Cells("BizSegment").ErrorText = _
                                            resourcesError.GetString("InvalidUnallocatedCOA")
                                            iError = iError + 1
                                        End If
                                    End If
                                Else
                                    ' Ordinary account: an empty segment is accepted, and a filled
                                    ' one is compared with both group codes.
                                    If Not IsDBNumberNothing(.Cells("BizSegment").Tag) = 0 Then
                                        If .Cells("BizSegment").Tag = sUnclassifiedIndustry Then
                                            .Cells("BizSegment").ErrorText = _
                                                resourcesError.GetString("InvalidUnclassified")
                                            iError = iError + 1
                                        ElseIf .Cells("BizSegment").Tag = sUnallocatedIndustry Then
                                            .Cells("BizSegment").ErrorText = _
                                                resourcesError.GetString("InvalidUnallocated")
                                            iError = iError + 1
                                        End If
                                    End If
                                End If

                                ' Customer location follows the same rules, using the group's
                                ' country codes.
                                If gf_CheckDSUncUna(dsTemp, .Cells("COA_Code").Tag, 5, True) Then 'Unclassified
                                    If Not IsDBNumberNothing(.Cells("CLocation").Tag) > 0 Then
                                        .Cells("CLocation").ErrorText = _
                                        resourcesError.GetString("InvalidUnclassifiedCOA") 'Invalid Account Code
                                        iError = iError + 1
                                    Else
                                        If .Cells("CLocation").Tag <> sUnclassifiedCountry Then
                                            .Cells("CLocation").ErrorText = _
                                            resourcesError.GetString("InvalidUnclassifiedCOA")
                                            iError = iError + 1
                                        End If
                                    End If
                                ElseIf gf_CheckDSUncUna(dsTemp, .Cells("COA_Code").Tag, 5, False) Then 'Unallocated
                                    If Not IsDBNumberNothing(.Cells("CLocation").Tag) > 0 Then
                                        .Cells("CLocation").ErrorText = _
                                        resourcesError.GetString("InvalidUnallocatedCOA")
                                        iError = iError + 1
                                    Else
                                        If .Cells("CLocation").Tag <> sUnallocatedCountry Then
                                            .Cells("CLocation").ErrorText = _
                                            resourcesError.GetString("InvalidUnallocatedCOA")
                                            iError = iError + 1
                                        End If
                                    End If
                                Else
                                    If Not IsDBNumberNothing(.Cells("CLocation").Tag) = 0 Then
                                        If .Cells("CLocation").Tag = sUnclassifiedCountry Then
                                            .Cells("CLocation").ErrorText = _
                                                resourcesError.GetString("InvalidUnclassified")
                                            iError = iError + 1
                                        ElseIf .Cells("CLocation").Tag = sUnallocatedCountry Then
                                            .Cells("CLocation").ErrorText = _
                                                resourcesError.GetString("InvalidUnallocated")
                                            iError = iError + 1
                                        End If
                                    End If
                                End If

                                ' Asset location shares its country codes with customer location.
                                If gf_CheckDSUncUna(dsTemp, .Cells("COA_Code").Tag, 6, True) Then 'Unclassified
                                    If Not IsDBNumberNothing(.Cells("ALocation").Tag) > 0 Then
                                        .Cells("ALocation").ErrorText = _
                                        resourcesError.GetString("InvalidUnclassifiedCOA") 'Invalid Account Code
                                        iError = iError + 1
                                    Else
                                        If .Cells("ALocation").Tag <> sUnclassifiedCountry Then
                                            .Cells("ALocation").ErrorText = _
                                            resourcesError.GetString("InvalidUnclassifiedCOA")
                                            iError = iError + 1
                                        End If
                                    End If
                                ElseIf gf_CheckDSUncUna(dsTemp, .Cells("COA_Code").Tag, 6, False) Then 'Unallocated
                                    If Not IsDBNumberNothing(.Cells("ALocation").Tag) > 0 Then
                                        .Cells("ALocation").ErrorText = _
                                        resourcesError.GetString("InvalidUnallocatedCOA")
                                        iError = iError + 1
                                    Else
                                        If .Cells("ALocation").Tag <> sUnallocatedCountry Then
                                            .Cells("ALocation").ErrorText = _
                                            resourcesError.GetString("InvalidUnallocatedCOA")
                                            iError = iError + 1
                                        End If
                                    End If
                                Else
                                    If Not IsDBNumberNothing(.Cells("ALocation").Tag) = 0 Then
                                        If .Cells("ALocation").Tag = sUnclassifiedCountry Then
                                            .Cells("ALocation").ErrorText = _
                                                resourcesError.GetString("InvalidUnclassified")
                                            iError = iError + 1
                                        ElseIf .Cells("ALocation").Tag = sUnallocatedCountry Then
                                            .Cells("ALocation").ErrorText = _
                                                resourcesError.GetString("InvalidUnallocated")
                                            iError = iError + 1
                                        End If
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With

            ' Stage 1 errors stop validation. The tab named sTabName is selected so the marked
            ' cells come into view.
            If iError <> 0 Then
                ErrorProvider.SetError(dgvMapping, resourcesError.GetString("ErrFixErrToCont"))
                tabTBRawData.SelectTab(sTabName)
                gf_Validate = False
                Exit Function
            End If

            'Check Mapping Data Must Exists Same Code From TB Account if from TB Raw Data
            If blnFromTBRawData Then
                ' Stage 2 starts its count again from zero.
                iError = 0
                With dgvMapping
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            With .Rows(i)
                                .Cells("Code").ErrorText = ""
                                ' gf_ValidateCOAMapCode returns False when this TB code already
                                ' exists in Trx_COAImport_TB for the entity.
                                If Not gf_ValidateCOAMapCode(sEntityCode, .Cells("Code").Value) Then
                                    .Cells("Code").ErrorText = _
                                             resourcesError.GetString("TBCodeExists")
                                    iError = iError + 1
                                End If
                            End With
                        Next
                    End If
                End With

                If iError <> 0 Then
                    ErrorProvider.SetError(dgvMapping, resourcesError.GetString("ErrFixErrToCont"))
                    tabTBRawData.SelectTab(sTabName)
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Check Retain Earning Mapping Exists Retain Earning in Trx_COA_TB
            If blnFromEditCOAMapping Then
                iError = 0
                Dim drowMap As DataRow()
                ' Stage 3 passes when at least one mapping row has gRetainedEarning as its
                ' Fin_COA_Code. Here iError counts matches, so zero is the failing case.
                drowMap = dtblMapping.Select("Fin_COA_Code = '" & pf_EscapeQuote(gRetainedEarning) & "'")
                If drowMap.Length > 0 Then
                    iError = iError + 1
                End If

                If iError = 0 Then
                    ErrorProvider.SetError(dgvMapping, resourcesError.GetString("NoREMapRE"))
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            ' Exceptions are reported through gclsError and fail validation.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns True when Trx_COAImport_TB has no row for the group, the entity and AccSource sCode.
    ''' Returns False when such a row exists or the query throws.
    ''' </summary>
    Private Function gf_ValidateCOAMapCode(ByRef sEntityCode As String, ByRef sCode As String) As Boolean
        Try
            gf_ValidateCOAMapCode = True
            Dim dsEntityTB As DataSet = New DataSet()

            Dim sSQL As String
            Dim sCodeValue As String = sCode
            ' Quotes are doubled by hand, as pf_EscapeQuote does.
            sCodeValue = sCodeValue.Replace("'", "''")
            sSQL = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK)" _
                & " WHERE GroupCode = '" & GroupId & "' AND EntityCode = '" & pf_EscapeQuote(sEntityCode) & "' AND" _
                & "       AccSource = '" & sCodeValue & "'"
            dsEntityTB = gf_ExecuteDataset(sSQL)
            With dsEntityTB
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidateCOAMapCode = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateCOAMapCode = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Convert.ToString gives an empty string for Nothing and DBNull. Doubling each single quote
    ''' lets a value such as Men's Wear sit inside a SQL or DataTable filter literal as 'Men''s
    ''' Wear'.
    ''' </summary>
    Private Function pf_EscapeQuote(ByVal oValue As Object) As String
        Return Convert.ToString(oValue).Replace("'", "''")
    End Function
    ''' <summary>
    ''' The key a grid cell carries in its Tag (the level 2 code of a comparing tool row), or "".
    ''' </summary>
    Public Function gs_GetCode(ByVal dgvCell As DataGridViewCell) As String
        ' Reads the Tag through IsDBStrNull, the same conversion the grid loaders apply when they
        ' write these codes.
        Return IsDBStrNull(dgvCell.Tag)
    End Function
End Class
