' Saves the per-tab settings of a financial statement report batch package and checks whether a
' batch name is already in use for the current group. Each private save function reads the form
' controls it is given (radio buttons, check boxes and lookup combos) and turns them into typed
' SqlParameters. It then passes them, with a fixed stored procedure name, to
' clsConnection.gf_ExecuteStoredProcedure. Radio button groups become integer codes in steps of
' 1000, lookups supply a named column value through Text, and check boxes become Bit flags. Every
' save returns True unless an exception reaches its Catch, in which case it returns False and the
' exception is discarded.
Imports System.Data.SqlClient
Imports FMergeBusiness

Partial Public Class clsRptPackageFSBatch
    Inherits clsData

#Region "Function Control FPPLOCIDisc"

    ''' <summary>
    ''' Saves one tab's settings to the FPPLOCIDisc insert procedure, keyed by package code and tab
    ''' code. All eight report-type radio buttons and cboLevel, cboFormatType and
    ''' chkCustomDetailTotalOnly may be Nothing, so one signature can serve tabs that show only some
    ''' of these controls. cboDetails, chkRemoveZero and chkShowDetail are read without a Nothing
    ''' check, so callers must always pass them.
    ''' </summary>
    Private Function gf_SaveFPPLOCIDisc(ByRef sFinCode As String, ByRef sTabCode As String, ByRef rdMonthly As RadioButton, ByRef rdQuarterly As RadioButton, ByRef rdYTD As RadioButton, _
                                        ByRef rdYearly As RadioButton, ByRef rdYearlyQtr As RadioButton, ByRef rdMultiMonthly As RadioButton, ByRef rdMultiQtr As RadioButton, ByRef rdMultiYTD As RadioButton, _
                      ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboDetails As DrateTix.FMerge_LookUp, ByRef cboFormatType As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkCustomDetailTotalOnly As CheckBox) As Boolean
        Try

            Dim ps_FPPLOCIDisc_Fin_Rpt_Package_Code As SqlParameter
            Dim ps_FPPLOCIDisc_TabCode As SqlParameter
            Dim ps_FPPLOCIDisc_ReportType As SqlParameter
            Dim ps_FPPLOCIDisc_RptLevel As SqlParameter
            Dim ps_FPPLOCIDisc_RptView As SqlParameter
            Dim ps_FPPLOCIDisc_FormatType As SqlParameter
            Dim ps_FPPLOCIDisc_RemoveZero As SqlParameter
            Dim ps_FPPLOCIDisc_IncludeCode As SqlParameter
            Dim ps_FPPLOCIDisc_CustomDetailTotalOnly As SqlParameter

            ' The result starts as True, and only the Catch below can turn it to False. A caller
            ' therefore sees success whenever no exception is raised, whatever the procedure did.
            gf_SaveFPPLOCIDisc = True

            Dim sSPName As String
            ' The procedure name is passed as text with CommandType.StoredProcedure, so it must
            ' exactly match the name of the procedure in the database.
            sSPName = "Finproc_Rpt_Package_FS_Batch_FPPLOCIDiscInsert"

            'FS-FPPL
            ps_FPPLOCIDisc_Fin_Rpt_Package_Code = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
            ' sFinCode is a String placed in an Int parameter, so a non-numeric code fails when
            ' the value is converted. If that exception reaches this Try, the function returns
            ' False.
            ps_FPPLOCIDisc_Fin_Rpt_Package_Code.Value = sFinCode
            ps_FPPLOCIDisc_TabCode = New SqlParameter("@TabCode", SqlDbType.NVarChar, 20)
            ps_FPPLOCIDisc_TabCode.Value = sTabCode
            ps_FPPLOCIDisc_ReportType = New SqlParameter("@ReportType", SqlDbType.Int)
            ' The radio buttons are tested in a fixed order, and each checked one overwrites
            ' ReportType. If several were checked, the last one tested wins. For example, Monthly
            ' and YTD both checked gives 3000. If none is checked, the parameter's Value is never
            ' assigned.
            If Not rdMonthly Is Nothing Then
                If rdMonthly.Checked = True Then : ps_FPPLOCIDisc_ReportType.Value = 1000 : End If
            End If
            If Not rdQuarterly Is Nothing Then
                If rdQuarterly.Checked = True Then : ps_FPPLOCIDisc_ReportType.Value = 2000 : End If
            End If
            If Not rdYTD Is Nothing Then
                If rdYTD.Checked = True Then : ps_FPPLOCIDisc_ReportType.Value = 3000 : End If
            End If
            If Not rdYearly Is Nothing Then
                If rdYearly.Checked = True Then : ps_FPPLOCIDisc_ReportType.Value = 4000 : End If
            End If
            If Not rdYearlyQtr Is Nothing Then
                If rdYearlyQtr.Checked = True Then : ps_FPPLOCIDisc_ReportType.Value = 5000 : End If
            End If
            If Not rdMultiMonthly Is Nothing Then
                If rdMultiMonthly.Checked = True Then : ps_FPPLOCIDisc_ReportType.Value = 6000 : End If
            End If
            If Not rdMultiQtr Is Nothing Then
                If rdMultiQtr.Checked = True Then : ps_FPPLOCIDisc_ReportType.Value = 7000 : End If
            End If
            If Not rdMultiYTD Is Nothing Then
                If rdMultiYTD.Checked = True Then : ps_FPPLOCIDisc_ReportType.Value = 8000 : End If
            End If
            ' When no level lookup is supplied, RptLevel is sent as 0 instead of being left
            ' unassigned.
            ps_FPPLOCIDisc_RptLevel = New SqlParameter("@RptLevel", SqlDbType.Int)
            If Not cboLevel Is Nothing Then
                ps_FPPLOCIDisc_RptLevel.Value = cboLevel.Text("ParameterID")
            Else
                ps_FPPLOCIDisc_RptLevel.Value = 0
            End If
            ps_FPPLOCIDisc_RptView = New SqlParameter("@RptView", SqlDbType.Int)
            ' This lookup has no Nothing check, unlike cboLevel and cboFormatType, so passing
            ' Nothing raises an exception and the save returns False.
            ps_FPPLOCIDisc_RptView.Value = cboDetails.Text("ParameterID")
            ps_FPPLOCIDisc_FormatType = New SqlParameter("@FormatType", SqlDbType.Int)
            ' The format type reads the lookup's Fin_CustomReport column rather than ParameterID.
            ' When the lookup is absent, 0 is sent.
            If Not cboFormatType Is Nothing Then
                ps_FPPLOCIDisc_FormatType.Value = cboFormatType.Text("Fin_CustomReport")
            Else
                ps_FPPLOCIDisc_FormatType.Value = 0
            End If
            ps_FPPLOCIDisc_RemoveZero = New SqlParameter("@RemoveZero", SqlDbType.Bit)
            ps_FPPLOCIDisc_RemoveZero.Value = chkRemoveZero.Checked
            ps_FPPLOCIDisc_IncludeCode = New SqlParameter("@IncludeAccCode", SqlDbType.Bit)
            ps_FPPLOCIDisc_IncludeCode.Value = chkShowDetail.Checked
            ps_FPPLOCIDisc_CustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)
            ' A missing check box is sent as False, so the procedure always receives a Bit value
            ' for this flag.
            If Not chkCustomDetailTotalOnly Is Nothing Then
                ps_FPPLOCIDisc_CustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked
            Else
                ps_FPPLOCIDisc_CustomDetailTotalOnly.Value = False
            End If

            ' The parameter order here follows the declarations. With CommandType.StoredProcedure
            ' the values are matched by the names given above, so each name must exist on the
            ' procedure.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    ps_FPPLOCIDisc_Fin_Rpt_Package_Code, ps_FPPLOCIDisc_TabCode, ps_FPPLOCIDisc_ReportType, ps_FPPLOCIDisc_RptLevel, ps_FPPLOCIDisc_RptView, _
                                                    ps_FPPLOCIDisc_FormatType, ps_FPPLOCIDisc_RemoveZero, ps_FPPLOCIDisc_IncludeCode, ps_FPPLOCIDisc_CustomDetailTotalOnly)

        Catch ex As Exception
            ' Any exception in building the parameters or in the call, if the call lets it
            ' propagate, ends up here. The message is discarded, and only False reaches the
            ' caller.
            gf_SaveFPPLOCIDisc = False
        End Try
    End Function

#End Region

#Region "Function Control SOCIE"

    ''' <summary>
    ''' Saves the SOCIE tab settings. Unlike the FPPLOCIDisc save, no control here is checked for
    ''' Nothing, so every argument must be a live control or the function returns False.
    ''' </summary>
    Private Function gf_SaveSOCIE(ByRef sFinCode As String, ByRef rdMonthly As RadioButton, ByRef rdQuarterly As RadioButton, ByRef rdYTD As RadioButton, _
                      ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboDetails As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef chkOCIAbovePL As CheckBox, ByRef chkHideOCI As CheckBox, ByRef chkHideOwnerTranx As CheckBox, ByRef chkVariance As CheckBox, ByRef chkHideAdjBalBf As CheckBox, ByRef chkHidePYA As CheckBox) As Boolean
        Try

            Dim ps_SOCIE_Fin_Rpt_Package_Code As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_ReportType As SqlParameter
            Dim ps_SOCIE_RptLevel As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_RptView As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_RemoveZero As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_IncludeCode As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_OCIAbovePL As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_HideOCI As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_HideOwnerTranx As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_HideVariance As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_HideAdjBalBf As SqlParameter
            Dim ps_SOCIE_FS_SOCIE_HidePYA As SqlParameter

            gf_SaveSOCIE = True

            Dim sSPName As String
            sSPName = "Finproc_Rpt_Package_FS_Batch_SOCIEInsert"

            'FS-SOCIE 
            ps_SOCIE_Fin_Rpt_Package_Code = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
            ps_SOCIE_Fin_Rpt_Package_Code.Value = sFinCode
            ps_SOCIE_FS_SOCIE_ReportType = New SqlParameter("@ReportType", SqlDbType.Int)
            ' Only three report types are offered here, with the same codes as the first three in
            ' the FPPLOCIDisc save: Monthly 1000, Quarterly 2000 and YTD 3000. The last checked
            ' radio button wins, and none checked leaves the Value unassigned.
            If rdMonthly.Checked = True Then : ps_SOCIE_FS_SOCIE_ReportType.Value = 1000 : End If
            If rdQuarterly.Checked = True Then : ps_SOCIE_FS_SOCIE_ReportType.Value = 2000 : End If
            If rdYTD.Checked = True Then : ps_SOCIE_FS_SOCIE_ReportType.Value = 3000 : End If
            ps_SOCIE_RptLevel = New SqlParameter("@RptLevel", SqlDbType.Int)
            ' Both lookups supply their ParameterID column as integers. Text must yield a value
            ' convertible to Int, or execution fails and the result is False.
            ps_SOCIE_RptLevel.Value = cboLevel.Text("ParameterID")
            ps_SOCIE_FS_SOCIE_RptView = New SqlParameter("@RptView", SqlDbType.Int)
            ps_SOCIE_FS_SOCIE_RptView.Value = cboDetails.Text("ParameterID")
            ps_SOCIE_FS_SOCIE_RemoveZero = New SqlParameter("@RemoveZero", SqlDbType.Bit)
            ps_SOCIE_FS_SOCIE_RemoveZero.Value = chkRemoveZero.Checked
            ' This procedure takes the flag as @IncludeCode, while the other saves in this class
            ' use @IncludeAccCode. The name must match this procedure's own parameter.
            ps_SOCIE_FS_SOCIE_IncludeCode = New SqlParameter("@IncludeCode", SqlDbType.Bit)
            ps_SOCIE_FS_SOCIE_IncludeCode.Value = chkShowDetail.Checked
            ps_SOCIE_FS_SOCIE_OCIAbovePL = New SqlParameter("@OCIAbovePL", SqlDbType.Bit)
            ps_SOCIE_FS_SOCIE_OCIAbovePL.Value = chkOCIAbovePL.Checked
            ps_SOCIE_FS_SOCIE_HideOCI = New SqlParameter("@HideOCI", SqlDbType.Bit)
            ps_SOCIE_FS_SOCIE_HideOCI.Value = chkHideOCI.Checked
            ps_SOCIE_FS_SOCIE_HideOwnerTranx = New SqlParameter("@HideOwnerTranx", SqlDbType.Bit)
            ps_SOCIE_FS_SOCIE_HideOwnerTranx.Value = chkHideOwnerTranx.Checked
            ps_SOCIE_FS_SOCIE_HideVariance = New SqlParameter("@HideVariance", SqlDbType.Bit)
            ' The @HideVariance flag is taken straight from chkVariance. A checked box sends True
            ' to the hide flag.
            ps_SOCIE_FS_SOCIE_HideVariance.Value = chkVariance.Checked
            ps_SOCIE_FS_SOCIE_HideAdjBalBf = New SqlParameter("@HideAdjBalBf", SqlDbType.Bit)
            ps_SOCIE_FS_SOCIE_HideAdjBalBf.Value = chkHideAdjBalBf.Checked
            ps_SOCIE_FS_SOCIE_HidePYA = New SqlParameter("@HidePYA", SqlDbType.Bit)
            ps_SOCIE_FS_SOCIE_HidePYA.Value = chkHidePYA.Checked

            ' Twelve parameters are sent in one call. Adding a SOCIE option means declaring its
            ' parameter, filling it and adding it to this argument list.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    ps_SOCIE_Fin_Rpt_Package_Code, ps_SOCIE_FS_SOCIE_ReportType, ps_SOCIE_RptLevel, ps_SOCIE_FS_SOCIE_RptView, ps_SOCIE_FS_SOCIE_RemoveZero, _
                                                    ps_SOCIE_FS_SOCIE_IncludeCode, ps_SOCIE_FS_SOCIE_OCIAbovePL, ps_SOCIE_FS_SOCIE_HideOCI, ps_SOCIE_FS_SOCIE_HideOwnerTranx, ps_SOCIE_FS_SOCIE_HideVariance, _
                                                    ps_SOCIE_FS_SOCIE_HideAdjBalBf, ps_SOCIE_FS_SOCIE_HidePYA)

        Catch ex As Exception
            gf_SaveSOCIE = False
        End Try
    End Function

#End Region

#Region "Function Control SOCF"

    ''' <summary>
    ''' Saves the SOCF tab, which has only an option type and a view. Both come from the ParameterID
    ''' column of their lookups.
    ''' </summary>
    Private Function gf_SaveSOCF(ByRef sFinCode As String, ByRef cboOptionType As DrateTix.FMerge_LookUp, ByRef cboDetails As DrateTix.FMerge_LookUp) As Boolean
        Try

            Dim ps_SOCF_Fin_Rpt_Package_Code As SqlParameter
            Dim ps_SOCF_FS_SOCF_OptionType As SqlParameter
            Dim ps_SOCF_FS_SOCF_RptView As SqlParameter

            gf_SaveSOCF = True

            Dim sSPName As String
            sSPName = "Finproc_Rpt_Package_FS_Batch_SOCFInsert"

            'FS_SOCF 
            ps_SOCF_Fin_Rpt_Package_Code = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
            ps_SOCF_Fin_Rpt_Package_Code.Value = sFinCode
            ps_SOCF_FS_SOCF_OptionType = New SqlParameter("@OptionType", SqlDbType.Int)
            ' Neither lookup is checked for Nothing or blank text, so an empty selection is passed
            ' on as whatever Text returns for ParameterID.
            ps_SOCF_FS_SOCF_OptionType.Value = cboOptionType.Text("ParameterID")
            ps_SOCF_FS_SOCF_RptView = New SqlParameter("@RptView", SqlDbType.Int)
            ps_SOCF_FS_SOCF_RptView.Value = cboDetails.Text("ParameterID")

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    ps_SOCF_Fin_Rpt_Package_Code, ps_SOCF_FS_SOCF_OptionType, ps_SOCF_FS_SOCF_RptView)

        Catch ex As Exception
            gf_SaveSOCF = False
        End Try

    End Function

#End Region

#Region "Function Control Segment"

    ''' <summary>
    ''' Saves a segment tab, keyed by package code and tab code. It uses two independent radio
    ''' groups, one for the filter type and one for the segment grouping.
    ''' </summary>
    Private Function gf_SaveSegment(ByRef sFinCode As String, ByRef sTabCode As String, ByRef rdIndustries As RadioButton, ByRef rdLocation As RadioButton, ByRef rdAssets As RadioButton, ByRef rdSubGroup As RadioButton, ByRef rdMainGroup As RadioButton, _
                      ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboFormatType As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox) As Boolean
        Try

            Dim ps_Segment_Fin_Rpt_Package_Code As SqlParameter
            Dim ps_Segment_TabCode As SqlParameter
            Dim ps_Segment_FilterType As SqlParameter
            Dim ps_Segment_SegmentGroup As SqlParameter
            Dim ps_Segment_RptView As SqlParameter
            Dim ps_Segment_FormatType As SqlParameter
            Dim ps_Segment_RemoveZero As SqlParameter
            Dim ps_Segment_IncludeCode As SqlParameter

            gf_SaveSegment = True

            Dim sSPName As String
            sSPName = "Finproc_Rpt_Package_FS_Batch_SegmentInsert"

            'FS-Segment
            ps_Segment_Fin_Rpt_Package_Code = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
            ps_Segment_Fin_Rpt_Package_Code.Value = sFinCode
            ps_Segment_TabCode = New SqlParameter("@TabCode", SqlDbType.NVarChar, 20)
            ps_Segment_TabCode.Value = sTabCode
            ps_Segment_FilterType = New SqlParameter("@FilterType", SqlDbType.Int)
            ' Industries gives 1000, Location 2000 and Assets 3000. As elsewhere, the last checked
            ' button tested wins, and none checked leaves FilterType unassigned.
            If rdIndustries.Checked = True Then : ps_Segment_FilterType.Value = 1000 : End If
            If rdLocation.Checked = True Then : ps_Segment_FilterType.Value = 2000 : End If
            If rdAssets.Checked = True Then : ps_Segment_FilterType.Value = 3000 : End If
            ps_Segment_SegmentGroup = New SqlParameter("@SegmentGroup", SqlDbType.Int)
            ' The grouping is a separate two-way choice: SubGroup gives 1000 and MainGroup gives
            ' 2000. Each combination is stored independently, for example Location plus MainGroup
            ' sends 2000 and 2000.
            If rdSubGroup.Checked = True Then : ps_Segment_SegmentGroup.Value = 1000 : End If
            If rdMainGroup.Checked = True Then : ps_Segment_SegmentGroup.Value = 2000 : End If
            ps_Segment_RptView = New SqlParameter("@RptView", SqlDbType.Int)
            ' @RptView is filled from the lookup passed as cboLevel. Callers must pass the control
            ' whose ParameterID is the view value this procedure expects.
            ps_Segment_RptView.Value = cboLevel.Text("ParameterID")
            ps_Segment_FormatType = New SqlParameter("@FormatType", SqlDbType.Int)
            ' As in the FPPLOCIDisc save, the format type reads the Fin_CustomReport column. Here
            ' there is no Nothing fallback to 0.
            ps_Segment_FormatType.Value = cboFormatType.Text("Fin_CustomReport")
            ps_Segment_RemoveZero = New SqlParameter("@RemoveZero", SqlDbType.Bit)
            ps_Segment_RemoveZero.Value = chkRemoveZero.Checked
            ps_Segment_IncludeCode = New SqlParameter("@IncludeAccCode", SqlDbType.Bit)
            ps_Segment_IncludeCode.Value = chkShowDetail.Checked

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    ps_Segment_Fin_Rpt_Package_Code, ps_Segment_TabCode, ps_Segment_FilterType, ps_Segment_SegmentGroup, ps_Segment_RptView, _
                                                    ps_Segment_FormatType, ps_Segment_RemoveZero, ps_Segment_IncludeCode)

        Catch ex As Exception
            gf_SaveSegment = False
        End Try
    End Function

#End Region

#Region "Function Control JrListing"

    ''' <summary>
    ''' Saves the journal listing tab. It sends a main subgroup and entity pair plus a separate
    ''' aggregation pair, all as Fin_Entity_Main_Code values from their lookups.
    ''' </summary>
    Private Function gf_SaveJrList(ByRef sFinCode As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkManualSelect As CheckBox, ByRef cboAggGroup As DrateTix.FMerge_LookUp, ByRef cboAggEntity As DrateTix.FMerge_LookUp) As Boolean
        Try

            Dim ps_LI_Fin_Rpt_Package_Code As SqlParameter
            Dim ps_LI_SubGroupCode As SqlParameter
            Dim ps_LI_EntityCode As SqlParameter
            Dim ps_LI_ManualSelect As SqlParameter
            Dim ps_LI_AggGroupCode As SqlParameter
            Dim ps_LI_AggEntityCode As SqlParameter

            gf_SaveJrList = True

            Dim sSPName As String
            sSPName = "Finproc_Rpt_Package_FS_Batch_JrListInsert"

            'FS-Journal listing 
            ps_LI_Fin_Rpt_Package_Code = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
            ps_LI_Fin_Rpt_Package_Code.Value = sFinCode
            ps_LI_SubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            ' Both codes default to 0, so the procedure always receives an integer even when
            ' nothing is selected.
            ps_LI_SubGroupCode.Value = 0
            ps_LI_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            ps_LI_EntityCode.Value = 0
            ' The group and entity lookups count only when manual selection is on, and each is
            ' read only if its text is not blank after trimming. For example, manual select on,
            ' group chosen and entity blank sends SubGroupCode from the lookup and EntityCode 0.
            If chkManualSelect.Checked = True Then
                If cboGroup.Text.Trim <> "" Then
                    ps_LI_SubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                End If
                If cboEntity.Text.Trim <> "" Then
                    ps_LI_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                End If
            End If

            ps_LI_ManualSelect = New SqlParameter("@ManualSelect", SqlDbType.Bit)
            ps_LI_ManualSelect.Value = chkManualSelect.Checked
            ps_LI_AggGroupCode = New SqlParameter("@AggGroupCode", SqlDbType.Int)
            ps_LI_AggGroupCode.Value = 0
            ps_LI_AggEntityCode = New SqlParameter("@AggEntityCode", SqlDbType.Int)
            ps_LI_AggEntityCode.Value = 0

            ' The aggregation lookups are read whatever the manual-select state is. A blank lookup
            ' keeps its code at 0.
            If cboAggGroup.Text.Trim <> "" Then
                ps_LI_AggGroupCode.Value = cboAggGroup.Text("Fin_Entity_Main_Code")
            End If
            If cboAggEntity.Text.Trim <> "" Then
                ps_LI_AggEntityCode.Value = cboAggEntity.Text("Fin_Entity_Main_Code")
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    ps_LI_Fin_Rpt_Package_Code, ps_LI_SubGroupCode, ps_LI_EntityCode, ps_LI_ManualSelect, ps_LI_AggGroupCode, ps_LI_AggEntityCode)

        Catch ex As Exception
            gf_SaveJrList = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the journal chart-of-accounts tab. It is like the journal listing save, but adds an
    ''' all-groups flag, view and sort choices, and two filter flags.
    ''' </summary>
    Private Function gf_SaveJrCOA(ByRef sFinCode As String, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef chkAllGroup As CheckBox, ByRef chkManualSelect As CheckBox, ByRef cboAggGroup As DrateTix.FMerge_LookUp, _
                                  ByRef cboAggEntity As DrateTix.FMerge_LookUp, ByRef cboView As DrateTix.FMerge_LookUp, ByRef cboSortBy As DrateTix.FMerge_LookUp, _
                                  ByRef chkExcludeAutoReversal As CheckBox, ByRef chkChangePLDivtoRE As CheckBox) As Boolean
        Try

            Dim ps_COA_Fin_Rpt_Package_Code As SqlParameter
            Dim ps_COA_SubGroupCode As SqlParameter
            Dim ps_COA_EntityCode As SqlParameter
            Dim ps_COA_AllGroup As SqlParameter
            Dim ps_COA_ManualSelect As SqlParameter
            Dim ps_COA_AggGroupCode As SqlParameter
            Dim ps_COA_AggEntityCode As SqlParameter
            Dim ps_JrCOA_RptView As SqlParameter
            Dim ps_JrCOA_RptSortBy As SqlParameter
            Dim ps_JrCOA_ExcludeAutoReversal As SqlParameter
            Dim ps_JrCOA_ConvertPLtoRE As SqlParameter

            gf_SaveJrCOA = True

            Dim sSPName As String
            sSPName = "Finproc_Rpt_Package_FS_Batch_JrCOAInsert"

            'FS-Journal listing 
            ps_COA_Fin_Rpt_Package_Code = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
            ps_COA_Fin_Rpt_Package_Code.Value = sFinCode
            ps_COA_SubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            ps_COA_EntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            ps_COA_AllGroup = New SqlParameter("@AllGroup", SqlDbType.Bit)
            ' Manual selection off resets the group, entity and all-groups values to 0, and any
            ' lookup contents are ignored.
            If chkManualSelect.Checked = False Then
                ps_COA_SubGroupCode.Value = 0
                ps_COA_EntityCode.Value = 0
                ps_COA_AllGroup.Value = 0
            Else
                ' With manual selection on, All Group takes priority over the lookups. Both codes
                ' are sent as 0 and AllGroup as True.
                If chkAllGroup.Checked = True Then
                    ps_COA_SubGroupCode.Value = 0
                    ps_COA_EntityCode.Value = 0
                    ps_COA_AllGroup.Value = True
                Else
                    ' Only this branch reads the lookups. Unlike the journal listing save, a blank
                    ' lookup here leaves its code parameter unassigned instead of 0.
                    If cboGroup.Text.Trim <> "" Then
                        ps_COA_SubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                    End If
                    If cboEntity.Text.Trim <> "" Then
                        ps_COA_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                    End If
                    ps_COA_AllGroup.Value = 0
                End If
            End If
            ps_COA_ManualSelect = New SqlParameter("@ManualSelect", SqlDbType.Bit)
            ps_COA_ManualSelect.Value = chkManualSelect.Checked
            ps_COA_AggGroupCode = New SqlParameter("@AggGroupCode", SqlDbType.Int)
            ps_COA_AggGroupCode.Value = 0
            ps_COA_AggEntityCode = New SqlParameter("@AggEntityCode", SqlDbType.Int)
            ps_COA_AggEntityCode.Value = 0

            If cboAggGroup.Text.Trim <> "" Then
                ps_COA_AggGroupCode.Value = cboAggGroup.Text("Fin_Entity_Main_Code")
            End If
            If cboAggEntity.Text.Trim <> "" Then
                ps_COA_AggEntityCode.Value = cboAggEntity.Text("Fin_Entity_Main_Code")
            End If
            ' View and sort are sent as NVarChar(20) text, not as the Int used for RptView in the
            ' other saves.
            ps_JrCOA_RptView = New SqlParameter("@RptView", SqlDbType.NVarChar, 20)
            ps_JrCOA_RptView.Value = cboView.Text("ParameterID")
            ps_JrCOA_RptSortBy = New SqlParameter("@RptSortBy", SqlDbType.NVarChar, 20)
            ps_JrCOA_RptSortBy.Value = cboSortBy.Text("ParameterID")
            ps_JrCOA_ExcludeAutoReversal = New SqlParameter("@ExcludeAutoReversal", SqlDbType.Bit)
            ps_JrCOA_ExcludeAutoReversal.Value = chkExcludeAutoReversal.Checked
            ps_JrCOA_ConvertPLtoRE = New SqlParameter("@ChangePLDivtoRE", SqlDbType.Bit)
            ps_JrCOA_ConvertPLtoRE.Value = chkChangePLDivtoRE.Checked

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    ps_COA_Fin_Rpt_Package_Code, ps_COA_SubGroupCode, ps_COA_EntityCode, ps_COA_AllGroup, ps_COA_ManualSelect, _
                                                    ps_COA_AggGroupCode, ps_COA_AggEntityCode, ps_JrCOA_RptView, ps_JrCOA_RptSortBy, ps_JrCOA_ExcludeAutoReversal, ps_JrCOA_ConvertPLtoRE)

        Catch ex As Exception
            gf_SaveJrCOA = False
        End Try
    End Function

#End Region

#Region "Function Control Step Up Non Controlling Interest (SUCI)"

    ''' <summary>
    ''' Saves the NCI tab. It has a two-way report type, an optional shareholding choice, a level,
    ''' and the usual zero and detail flags.
    ''' </summary>
    Private Function gf_SaveNCI(ByRef sFinCode As String, ByRef rbtnDirect As RadioButton, ByRef rbtnFixed As RadioButton, ByRef cboPercentageShareholding As DrateTix.FMerge_LookUp, _
                      ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox) As Boolean
        Try

            Dim ps_NCI_Fin_Rpt_Package_Code As SqlParameter
            Dim ps_NCI_ReportType As SqlParameter
            Dim ps_NCI_PercentageShareholding As SqlParameter
            Dim ps_NCI_RptLevel As SqlParameter
            Dim ps_NCI_RemoveZero As SqlParameter
            Dim ps_NCI_IncludeCode As SqlParameter

            gf_SaveNCI = True

            Dim sSPName As String
            sSPName = "Finproc_Rpt_Package_FS_Batch_NCIInsert"

            'FS-NCI 
            ps_NCI_Fin_Rpt_Package_Code = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
            ps_NCI_Fin_Rpt_Package_Code.Value = sFinCode
            ps_NCI_ReportType = New SqlParameter("@ReportType", SqlDbType.Int)
            ps_NCI_PercentageShareholding = New SqlParameter("@PercentageShareholding", SqlDbType.NVarChar, 20)
            ' Direct sends ReportType 1000 and does not read the shareholding lookup, whatever it
            ' holds.
            If rbtnDirect.Checked = True Then : ps_NCI_ReportType.Value = 1000 : ps_NCI_PercentageShareholding.Value = "" : End If
            ' Fixed sends 2000 with the lookup's Type column as text of up to 20 characters. If
            ' neither button is checked, both parameters stay unassigned.
            If rbtnFixed.Checked = True Then : ps_NCI_ReportType.Value = 2000 : ps_NCI_PercentageShareholding.Value = cboPercentageShareholding.Text("Type") : End If
            ps_NCI_RptLevel = New SqlParameter("@RptLevel", SqlDbType.Int)
            ps_NCI_RptLevel.Value = cboLevel.Text("ParameterID")

            ps_NCI_RemoveZero = New SqlParameter("@RemoveZero", SqlDbType.Bit)
            ps_NCI_RemoveZero.Value = chkRemoveZero.Checked
            ps_NCI_IncludeCode = New SqlParameter("@IncludeAccCode", SqlDbType.Bit)
            ps_NCI_IncludeCode.Value = chkShowDetail.Checked

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    ps_NCI_Fin_Rpt_Package_Code, ps_NCI_ReportType, ps_NCI_PercentageShareholding, ps_NCI_RptLevel, ps_NCI_RemoveZero, _
                                                    ps_NCI_IncludeCode)

        Catch ex As Exception
            gf_SaveNCI = False
        End Try
    End Function

#End Region

#Region "Function Control Associate & JV"

    ''' <summary>
    ''' Saves the Associate and JV tab. It holds only the package code and two check box flags.
    ''' </summary>
    Private Function gf_SaveAsso(ByRef sFinCode As String, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox) As Boolean
        Try

            Dim ps_Asso_Fin_Rpt_Package_Code As SqlParameter
            Dim ps_Asso_RemoveZero As SqlParameter
            Dim ps_Asso_IncludeCode As SqlParameter

            gf_SaveAsso = True

            Dim sSPName As String
            sSPName = "Finproc_Rpt_Package_FS_Batch_AssoInsert"

            'FS-Associate & JV
            ps_Asso_Fin_Rpt_Package_Code = New SqlParameter("@Fin_Rpt_Package_Code", SqlDbType.Int)
            ps_Asso_Fin_Rpt_Package_Code.Value = sFinCode

            ps_Asso_RemoveZero = New SqlParameter("@RemoveZero", SqlDbType.Bit)
            ps_Asso_RemoveZero.Value = chkRemoveZero.Checked
            ps_Asso_IncludeCode = New SqlParameter("@IncludeAccCode", SqlDbType.Bit)
            ps_Asso_IncludeCode.Value = chkShowDetail.Checked

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    ps_Asso_Fin_Rpt_Package_Code, ps_Asso_RemoveZero, ps_Asso_IncludeCode)

        Catch ex As Exception
            gf_SaveAsso = False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Reports whether a batch with this name already exists for the current group. It returns 1
    ''' when at least one row in Rpt_Package_FS_Batch_Main matches GroupId and the name, and 0
    ''' otherwise.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer

        Dim ds As New DataSet
        Dim sSQL As String
        Dim sBatchName1 As String
        Dim iReturnValue As Integer
        Dim iRecordCount As Integer

        Try
            ds = New DataSet

            iReturnValue = 0

            ' Single quotes are doubled because the name is placed inside a quoted SQL literal.
            ' For example, Main'Batch becomes Main''Batch. A Nothing name makes Replace throw,
            ' which the Catch turns into 0.
            sBatchName1 = sBatchName.Replace("'", "''")
            ' WITH (NOLOCK) reads without taking shared locks, so the count can include rows from
            ' transactions that have not committed yet.
            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Rpt_Package_FS_Batch_Main WITH (NOLOCK)" & _
                             " WHERE GroupCode = '" & GroupId & "'" & _
                             " AND BatchName = '" & sBatchName1 & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            ' An empty result leaves iReturnValue at its initial 0. Only a first row with a count
            ' above zero yields 1, so for example a count of 3 returns 1, not 3.
            If ds.Tables.Count > 0 Then
                With ds.Tables(0)
                    If .Rows.Count > 0 Then
                        iRecordCount = .Rows(0)("NoOfBatch")
                        If iRecordCount > 0 Then
                            iReturnValue = 1
                        Else
                            iReturnValue = 0

                        End If
                    End If
                End With

            End If

        Catch ex As Exception
            ' A failed query returns 0, the same value as no match. Callers cannot tell an error
            ' from a free batch name.
            iReturnValue = 0
        End Try

        Return iReturnValue

    End Function

End Class
