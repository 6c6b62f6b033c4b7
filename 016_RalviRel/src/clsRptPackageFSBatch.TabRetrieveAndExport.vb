' Restores saved report-format settings from DataTables onto form controls for several report
' tabs, and exports one report to Excel while recording the outcome on a grid row. Each retrieve
' function reads only the first row of its table, or the first row whose TabCode matches. It maps
' coded strings such as "1000" or "2000" to radio buttons, passes stored IDs to lookup controls
' through ReturnID, and assigns flag columns straight to checkbox Checked values. Every retrieve
' function returns True unless an exception is raised, and then it returns False; controls set
' before the failure keep their new values. gf_ExportRpt hands the work to gf_InitializeExcel and
' then either marks the grid row as failed or raises the caller's completion counter.
Imports System.Data
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConstant
Imports FMergeReport.ConDataSet
Imports Microsoft.Office.Interop

Partial Public Class clsRptPackageFSBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Loads the financial-position / profit-and-loss settings for one tab from a table that can
    ''' hold rows for several tabs. It then sets the report-type radio button, the level, detail and
    ''' format lookups, and the checkboxes. cboLevel, cboFormatType and chkCustomDetailTotalOnly may
    ''' be passed as Nothing and are then skipped. The other controls are used without a check, so
    ''' passing Nothing for any of them raises an exception that makes the function return False.
    ''' </summary>
    Private Function gf_RetrieveFPPLOCIDisc(ByRef dtFPPLOCIDisc As DataTable, _
                                            ByRef sTabCode As String, _
                                            ByRef rdMonthly As RadioButton, _
                                            ByRef rdQuarterly As RadioButton, _
                                            ByRef rdYTD As RadioButton, _
                                            ByRef rdYearly As RadioButton, _
                                            ByRef rdYearlyQtr As RadioButton, _
                                            ByRef rdMultiMonthly As RadioButton, _
                                            ByRef rdMultiQtr As RadioButton, _
                                            ByRef rdMultiYTD As RadioButton, _
                                            ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                            ByRef cboDetails As DrateTix.FMerge_LookUp, _
                                            ByRef cboFormatType As DrateTix.FMerge_LookUp, _
                                            ByRef chkRemoveZero As CheckBox, _
                                            ByRef chkShowDetail As CheckBox, _
                                            ByRef chkCustomDetailTotalOnly As CheckBox) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To retrieve FPPLOCIDisc
        '       Parameters:
        '       - dtFPPLOCIDisc                  : to get the Data retrieved from database
        '       - sTabCode                       : Code of Tab of Report Format
        '       - rdMonthly                      : Report Type of FPPL : Monthly
        '       - rdQuarterly                    : Report Type of FPPL : Quarterly
        '       - rdYearly                       : Report Type of FPPL : Yearly
        '       - rdYTD                          : Report Type of FPPL : YTD
        '       - rdMultiMonthly                 : Report Type of FPPL : Multiple Period Monthly
        '       - rdMultiQtr                     : Report Type of FPPL : Multiple Period Quarterly
        '       - rdMultiYTD                     : Report Type of FPPL : Multiple Period YTD
        '       - cboLevel                       : Level
        '       - cboDetails                     : Details
        '       - cboFormatType                  : FormatType
        '       - chkRemoveZero                  : "Remove 0 value"
        '       - chkShowDetail                  : "Show Detail of Account Code"
        '       - Return value
        '           *false                       : Failed
        '           *true                        : Successful
        Try
            ' The result is set to True first, so an empty table or a tab code with no matching
            ' row still counts as success, with every control left unchanged.
            gf_RetrieveFPPLOCIDisc = True
            Dim sReportType As String = ""
            Dim rowsRpt() As DataRow
            If dtFPPLOCIDisc.Rows.Count > 0 Then
                ' The tab code is placed inside single quotes in the filter expression. A code
                ' that itself contains a quote makes the expression invalid, Select throws, and
                ' the catch returns False.
                rowsRpt = dtFPPLOCIDisc.Select("TabCode = '" & sTabCode & "'")

                ' With duplicate rows for the same tab, only the first match returned by Select is
                ' applied.
                If rowsRpt.Length() > 0 Then

                    ' The column value is converted implicitly to String. A DBNull here cannot be
                    ' converted, so it throws and the function returns False before any control is
                    ' touched.
                    sReportType = rowsRpt(0)("ReportType")
                    ' Codes run from "1000" to "8000" across eight report types; for example
                    ' "5000" selects rdYearlyQtr. Any other value matches no case and leaves the
                    ' radio buttons as they were.
                    Select Case sReportType
                        Case "1000"
                            rdMonthly.Checked = True

                        Case "2000"
                            rdQuarterly.Checked = True

                        Case "3000"
                            rdYTD.Checked = True

                        Case "4000"
                            rdYearly.Checked = True

                        Case "5000"
                            rdYearlyQtr.Checked = True

                        Case "6000"
                            rdMultiMonthly.Checked = True

                        Case "7000"
                            rdMultiQtr.Checked = True

                        Case "8000"
                            rdMultiYTD.Checked = True
                    End Select
                    ' The level lookup is optional for callers whose tab has no level selector.
                    ' When it is present it is positioned by the RptLevel value, using
                    ' "ParameterID" as the key name.
                    If Not cboLevel Is Nothing Then
                        cboLevel.ReturnID(rowsRpt(0)("RptLevel"), "ParameterID")
                    End If
                    ' Unlike cboLevel and cboFormatType, cboDetails is not checked for Nothing. It
                    ' is always filled from the RptView column.
                    cboDetails.ReturnID(rowsRpt(0)("RptView"), "ParameterID")

                    If Not cboFormatType Is Nothing Then
                        ' The format type is looked up with the "Fin_CustomReport" key rather than
                        ' "ParameterID", so it resolves against a different list from the level
                        ' and details lookups.
                        cboFormatType.ReturnID(rowsRpt(0)("FormatType"), "Fin_CustomReport")
                    End If
                    ' RemoveZero and IncludeAccCode are converted implicitly to Boolean. A DBNull
                    ' in either column throws, and the lookups assigned just before keep their new
                    ' values.
                    chkRemoveZero.Checked = rowsRpt(0)("RemoveZero")
                    chkShowDetail.Checked = rowsRpt(0)("IncludeAccCode")

                    If Not chkCustomDetailTotalOnly Is Nothing Then
                        ' This checkbox is only present for some tabs. When it is passed, the
                        ' CustomDetailTotalOnly column must exist in the table, or the column
                        ' lookup throws.
                        chkCustomDetailTotalOnly.Checked = rowsRpt(0)("CustomDetailTotalOnly")
                    End If
                End If
            End If
        Catch ex As Exception
            gf_RetrieveFPPLOCIDisc = False
        End Try
    End Function

    ''' <summary>
    ''' Restores the settings of the equity-changes tab from the first row of dtSOCIE. Unlike the
    ''' financial-position variant, it does not filter by tab code and does not check any control
    ''' for Nothing. It only knows three report types.
    ''' </summary>
    Private Function gf_RetrieveSOCIE(ByRef dtSOCIE As DataTable, _
                                            ByRef rdMonthly As RadioButton, _
                                            ByRef rdQuarterly As RadioButton, _
                                            ByRef rdYTD As RadioButton, _
                                            ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                            ByRef cboDetails As DrateTix.FMerge_LookUp, _
                                            ByRef chkRemoveZero As CheckBox, _
                                            ByRef chkShowDetail As CheckBox, _
                                            ByRef chkOCIAbovePL As CheckBox, _
                                            ByRef chkHideOCI As CheckBox, _
                                            ByRef chkHideOwnerTranx As CheckBox, _
                                            ByRef chkVariance As CheckBox, _
                                            ByRef chkHideAdjBalBf As CheckBox, ByRef chkHidePYA As CheckBox) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To retrieve SOCIE
        '       Parameters:
        '       - dtSOCIE                        : to get the Data retrieved from database
        '       - rdMonthly                      : Report Type of SOCIE : Monthly
        '       - rdQuarterly                    : Report Type of SOCIE : Quarterly
        '       - rdYTD                          : Report Type of SOCIE : YTD
        '       - cboLevel                       : Level
        '       - cboDetails                     : Details
        '       - chkRemoveZero                  : "Remove 0 value"
        '       - chkShowDetail                  : "Show Detail of Account Code"
        '       - Return value
        '           *false                       : Failed
        '           *true                        : Successful
        Try
            ' Set before any work, so an empty table returns True with nothing changed.
            gf_RetrieveSOCIE = True
            Dim sReportType As String = ""
            With dtSOCIE
                If .Rows.Count > 0 Then
                    sReportType = .Rows(0)("ReportType")
                    ' Only "1000", "2000" and "3000" are recognised here. Any other stored code
                    ' leaves all three radio buttons untouched.
                    Select Case sReportType
                        Case "1000"
                            rdMonthly.Checked = True
                        Case "2000"
                            rdQuarterly.Checked = True
                        Case "3000"
                            rdYTD.Checked = True
                    End Select
                    cboLevel.ReturnID(.Rows(0)("RptLevel"), "ParameterID")
                    cboDetails.ReturnID(.Rows(0)("RptView"), "ParameterID")
                    chkRemoveZero.Checked = .Rows(0)("RemoveZero")
                    ' This tab reads its detail flag from the IncludeCode column, while the other
                    ' tabs in this class read IncludeAccCode.
                    chkShowDetail.Checked = .Rows(0)("IncludeCode")
                    chkOCIAbovePL.Checked = .Rows(0)("OCIAbovePL")
                    chkHideOCI.Checked = .Rows(0)("HideOCI")
                    chkHideOwnerTranx.Checked = .Rows(0)("HideOwnerTranx")
                    ' chkVariance is driven by the HideVariance column, so a checked box reflects
                    ' the stored hide flag.
                    chkVariance.Checked = .Rows(0)("HideVariance")
                    chkHideAdjBalBf.Checked = .Rows(0)("HideAdjBalBf")
                    ' The assignments run in order, so a missing or DBNull column part-way down
                    ' leaves the earlier checkboxes updated and the later ones unchanged. The
                    ' function then returns False.
                    chkHidePYA.Checked = .Rows(0)("HidePYA")
                End If
            End With
        Catch ex As Exception
            gf_RetrieveSOCIE = False
        End Try

    End Function

    ''' <summary>
    ''' Restores the cash-flow tab by positioning two lookups from the first row of dtSOCF. Both use
    ''' the "ParameterID" key.
    ''' </summary>
    Private Function gf_RetrieveSOCF(ByRef dtSOCF As DataTable, _
                                           ByRef cboOptionType As DrateTix.FMerge_LookUp, _
                                           ByRef cboDetails As DrateTix.FMerge_LookUp) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To retrieve SOCF
        '       Parameters:
        '       - dtSOCF                       : to get the Data retrieved from database
        '           - Return value
        '           *false                       : Failed
        '           *true                        : Successful
        Try
            ' An empty table is not an error: the result stays True and both lookups keep their
            ' current selection.
            gf_RetrieveSOCF = True

            With dtSOCF
                If .Rows.Count > 0 Then
                    cboOptionType.ReturnID(.Rows(0)("OptionType"), "ParameterID")
                    cboDetails.ReturnID(.Rows(0)("RptView"), "ParameterID")
                End If
            End With
        Catch ex As Exception
            gf_RetrieveSOCF = False
        End Try
    End Function

    ''' <summary>
    ''' Restores the segment tab for one tab code. It sets two independent radio groups, one for the
    ''' filter type and one for the segment group, then the level and format lookups and two
    ''' checkboxes. None of the control arguments is checked for Nothing.
    ''' </summary>
    Private Function gf_RetrieveSegment(ByRef dtSegment As DataTable, _
                                            ByRef sTabCode As String, _
                                            ByRef rdIndustries As RadioButton, _
                                            ByRef rdLocation As RadioButton, _
                                            ByRef rdAssets As RadioButton, _
                                            ByRef rdSubGroup As RadioButton, _
                                            ByRef rdMainGroup As RadioButton, _
                                            ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                            ByRef cboFormatType As DrateTix.FMerge_LookUp, _
                                            ByRef chkRemoveZero As CheckBox, _
                                            ByRef chkShowDetail As CheckBox) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To retrieve Segment
        '       Parameters:
        '       - dtSegment                       : to get the Data retrieved from database
        '       - sTabCode                        : Code of Tab of Report Format
        '       - rdIndustries                    : Filter Type : Industries
        '       - rdLocation                      : Filter Type : Location
        '       - rdAssets                        : Filter Type : Assets
        '       - rdSubGroup                      : Segment Group : Sub Group
        '       - rdMainGroup                     : Segment Group : Main Group
        '       - cboLevel                        : Level
        '       - cboFormatType                   : FormatType
        '       - chkRemoveZero                   : "Remove 0 value"
        '       - chkShowDetail                   : "Show Detail of Account Code"
        '       - Return value
        '           *false                        : Failed
        '           *true                         : Successful
        Try
            gf_RetrieveSegment = True
            Dim sFilterType As String = ""
            Dim sSegmentGroup As String = ""
            Dim rowsRpt() As DataRow
            If dtSegment.Rows.Count > 0 Then
                ' Uses the same quoted filter as the financial-position retrieve. A tab code with
                ' no rows leaves every control as it is and still returns True.
                rowsRpt = dtSegment.Select("TabCode = '" & sTabCode & "'")
                If rowsRpt.Length > 0 Then

                    ' FilterType "1000", "2000" and "3000" select industries, location and assets
                    ' in that order. Other codes leave that group unchanged.
                    sFilterType = rowsRpt(0)("FilterType")
                    Select Case sFilterType
                        Case "1000"
                            rdIndustries.Checked = True
                        Case "2000"
                            rdLocation.Checked = True
                        Case "3000"
                            rdAssets.Checked = True
                    End Select


                    ' SegmentGroup is read and converted separately from FilterType. Only "1000"
                    ' (sub group) and "2000" (main group) are mapped.
                    sSegmentGroup = rowsRpt(0)("SegmentGroup")
                    Select Case sSegmentGroup
                        Case "1000"
                            rdSubGroup.Checked = True
                        Case "2000"
                            rdMainGroup.Checked = True
                    End Select

                    ' The level lookup on this tab is filled from the RptView column, not from
                    ' RptLevel as on the other tabs.
                    cboLevel.ReturnID(rowsRpt(0)("RptView"), "ParameterID")
                    cboFormatType.ReturnID(rowsRpt(0)("FormatType"), "Fin_CustomReport")
                    chkRemoveZero.Checked = rowsRpt(0)("RemoveZero")
                    chkShowDetail.Checked = rowsRpt(0)("IncludeAccCode")
                End If
            End If
        Catch ex As Exception
            gf_RetrieveSegment = False
        End Try

    End Function

    ''' <summary>
    ''' Restores the journal-list tab. When manual selection is off, the sub-group and entity
    ''' lookups simply mirror the main group and entity selections already on the form. When it is
    ''' on, the stored codes decide which of the two is filled and editable. The aggregate group and
    ''' entity pair follow a similar either/or rule, driven only by the stored codes.
    ''' </summary>
    Private Function gf_RetrieveJrList(ByRef dtJrList As DataTable, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboGroup13 As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity13 As DrateTix.FMerge_LookUp, _
                                        ByRef chkManualSelect As CheckBox, _
                                        ByRef cboAggGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboAggEntity As DrateTix.FMerge_LookUp) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To retrieve journal list
        '       Parameters:
        '       - dtJrList                 : to get the Data retrieved from database
        '       - cboGroup                 : Group
        '       - cboEntity                : Entity
        '       - cboGroup13               : SubGroup
        '       - cboEntity13              : Entity13
        '       - chkManualSelect          : "Select Subgroup/Entity 13"
        '       - cboAggGroup              : Aggregate Group
        '       - cboAggEntity             : Aggregate Entity
        '       - Return value
        '           *false                 : Failed
        '           *true                  : Successful
        Try
            gf_RetrieveJrList = True

            Dim sSubGroup As String
            Dim sEntity As String
            Dim sAggGroup As String
            Dim sAggEntity As String
            With dtJrList
                If .Rows.Count > 0 Then
                    ' Both codes go through IsDBStrNull before being compared, and "0" is then
                    ' treated as "nothing selected" in the tests below.
                    sSubGroup = IsDBStrNull(.Rows(0)("SubGroupCode"))
                    sEntity = IsDBStrNull(.Rows(0)("EntityCode"))
                    chkManualSelect.Checked = .Rows(0)("ManualSelect")
                    ' The checkbox is set from the row first and then read back, so its new value
                    ' drives the branch. When manual selection is off, the sub-group and entity
                    ' lookups take the main lookups' "Fin_Entity_Main_Code" text and are disabled
                    ' so they cannot drift from them.
                    If chkManualSelect.Checked = False Then
                        cboGroup13.Enabled = False
                        cboGroup13.ReturnID(cboGroup.Text("Fin_Entity_Main_Code"), clsConstant.Fin_Entity_Main_Code)
                        cboEntity13.Enabled = False
                        cboEntity13.ReturnID(cboEntity.Text("Fin_Entity_Main_Code"), clsConstant.Fin_Entity_Main_Code)
                    Else
                        ' Both codes "0" means nothing was saved, so both lookups are cleared and
                        ' left enabled for the user to choose.
                        If sSubGroup = "0" And sEntity = "0" Then
                            cboGroup13.Text = ""
                            cboEntity13.Text = ""
                            cboGroup13.Enabled = True
                            cboEntity13.Enabled = True
                        ElseIf sSubGroup <> "0" Then
                            cboGroup13.ReturnID(sSubGroup, clsConstant.Fin_Entity_Main_Code)
                            cboEntity13.Text = ""
                            cboGroup13.Enabled = True
                            cboEntity13.Enabled = False
                        Else
                            cboEntity13.ReturnID(sEntity, clsConstant.Fin_Entity_Main_Code)
                            cboGroup13.Text = ""
                            cboGroup13.Enabled = False
                            cboEntity13.Enabled = True
                        End If
                    End If

                    sAggGroup = IsDBStrNull(.Rows(0)("AggGroupCode"))
                    sAggEntity = IsDBStrNull(.Rows(0)("AggEntityCode"))

                    ' A non-"0" aggregate group takes priority and disables the aggregate entity.
                    ' Otherwise the entity branch runs even when the entity code is also "0", and
                    ' that "0" is passed to ReturnID.
                    If Not sAggGroup = "0" Then
                        cboAggGroup.ReturnID(sAggGroup, clsConstant.Fin_Entity_Main_Code)
                        cboAggEntity.Text = ""
                        cboAggGroup.Enabled = True
                        cboAggEntity.Enabled = False
                    Else
                        cboAggEntity.ReturnID(sAggEntity, clsConstant.Fin_Entity_Main_Code)
                        cboAggGroup.Text = ""
                        cboAggGroup.Enabled = False
                        cboAggEntity.Enabled = True
                    End If
                End If
            End With
        Catch ex As Exception
            gf_RetrieveJrList = False
        End Try
    End Function

    ''' <summary>
    ''' Restores the journal-by-account tab. It follows the same sub-group/entity and aggregate
    ''' rules as the journal list, with two additions. An all-groups flag overrides the stored
    ''' codes, and the view, sort, auto-reversal and retained-earnings options are restored from the
    ''' same first row.
    ''' </summary>
    Private Function gf_RetrieveJrCOA(ByRef dtJrCOA As DataTable, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboGroup14 As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity14 As DrateTix.FMerge_LookUp, _
                                        ByRef chkAllGroup As CheckBox, _
                                        ByRef chkManualSelect As CheckBox, _
                                        ByRef cboAggGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboAggEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboView As DrateTix.FMerge_LookUp, _
                                        ByRef cboSortBy As DrateTix.FMerge_LookUp, _
                                        ByRef chkExcludeAutoReversal As CheckBox, _
                                        ByRef chkChangePLDivtoRE As CheckBox) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To retrieve Journal List By COA
        '       Parameters:
        '       - dtJrCOA                 : to get the Data retrieved from database
        '       - cboGroup                 : Group
        '       - cboEntity                : Entity
        '       - cboGroup14               : SubGroup
        '       - cboEntity14              : Entity14
        '       - chkAllGroup              : "Select All Subgroup"
        '       - chkManualSelect          : "Select Subgroup/Entity 14"
        '       - cboAggGroup              : Aggregate Group
        '       - cboAggEntity             : Aggregate Entity
        '       - cboView                  : View
        '       - cboSortBy                : Sort By
        '       - chkExcludeAutoReversal   : Exlude Auto Reversal
        '       - chkChangePLDivtoRE       : Change PL-Div 1&2 to RE
        '       - Return value
        '           *false                 : Failed
        '           *true                  : Successful
        Try
            ' An empty table returns True with no control changed.
            gf_RetrieveJrCOA = True
            Dim sAggGroup As String
            Dim sAggEntity As String

            Dim sSubGroup As String
            Dim sEntity As String
            With dtJrCOA
                If .Rows.Count > 0 Then
                    sSubGroup = IsDBStrNull(.Rows(0)("SubGroupCode"))
                    sEntity = IsDBStrNull(.Rows(0)("EntityCode"))
                    ' Both flags are loaded before any decision. ManualSelect governs first, and
                    ' AllGroup matters only when manual selection is on.
                    chkManualSelect.Checked = .Rows(0)("ManualSelect")
                    chkAllGroup.Checked = .Rows(0)("AllGroup")
                    ' With manual selection off, the stored AllGroup value is discarded. The box
                    ' is forced unchecked and disabled, and the lookups mirror the main group and
                    ' entity as read-only copies.
                    If chkManualSelect.Checked = False Then
                        cboGroup14.Enabled = False
                        cboGroup14.ReturnID(cboGroup.Text("Fin_Entity_Main_Code"), clsConstant.Fin_Entity_Main_Code)
                        cboEntity14.Enabled = False
                        cboEntity14.ReturnID(cboEntity.Text("Fin_Entity_Main_Code"), clsConstant.Fin_Entity_Main_Code)
                        chkAllGroup.Checked = False
                        chkAllGroup.Enabled = False
                    Else
                        ' All-groups overrides any stored sub-group or entity code. Both lookups
                        ' are cleared and disabled, so a saved SubGroupCode of "5" has no effect
                        ' here.
                        If chkAllGroup.Checked = True Then
                            cboGroup14.Text = ""
                            cboEntity14.Text = ""
                            cboGroup14.Enabled = False
                            cboEntity14.Enabled = False
                        Else
                            ' The same three-way rule as the journal list: both "0" leaves both
                            ' lookups open, a set sub-group wins over a set entity, and otherwise
                            ' only the entity is filled.
                            If sSubGroup = "0" And sEntity = "0" Then
                                cboGroup14.Text = ""
                                cboEntity14.Text = ""
                                cboGroup14.Enabled = True
                                cboEntity14.Enabled = True
                            ElseIf sSubGroup <> "0" Then
                                cboGroup14.ReturnID(sSubGroup, clsConstant.Fin_Entity_Main_Code)
                                cboEntity14.Text = ""
                                cboGroup14.Enabled = True
                                cboEntity14.Enabled = False
                            Else
                                cboEntity14.ReturnID(sEntity, clsConstant.Fin_Entity_Main_Code)
                                cboGroup14.Text = ""
                                cboGroup14.Enabled = False
                                cboEntity14.Enabled = True
                            End If
                        End If
                    End If


                    sAggGroup = IsDBStrNull(.Rows(0)("AggGroupCode"))
                    sAggEntity = IsDBStrNull(.Rows(0)("AggEntityCode"))

                    ' Aggregate selection follows the journal-list rule. A non-"0" group is used
                    ' and the entity is locked; otherwise the entity code is applied, even "0".
                    If Not sAggGroup = "0" Then
                        cboAggGroup.ReturnID(sAggGroup, clsConstant.Fin_Entity_Main_Code)
                        cboAggEntity.Text = ""
                        cboAggGroup.Enabled = True
                        cboAggEntity.Enabled = False
                    Else
                        cboAggEntity.ReturnID(sAggEntity, clsConstant.Fin_Entity_Main_Code)
                        cboAggGroup.Text = ""
                        cboAggGroup.Enabled = False
                        cboAggEntity.Enabled = True
                    End If

                    ' View and sort-by go through IsDBStrNull before ReturnID and use the
                    ' clsConstant.ParameterID key instead of a literal string.
                    cboView.ReturnID(IsDBStrNull(.Rows(0)("RptView")), clsConstant.ParameterID)
                    cboSortBy.ReturnID(IsDBStrNull(.Rows(0)("RptSortBy")), clsConstant.ParameterID)
                    ' The two trailing flags are converted implicitly. If either column is DBNull,
                    ' the function returns False after the lookups above have already been set.
                    chkExcludeAutoReversal.Checked = .Rows(0)("ExcludeAutoReversal")
                    chkChangePLDivtoRE.Checked = .Rows(0)("ChangePLDivtoRE")
                End If
            End With
        Catch ex As Exception
            gf_RetrieveJrCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Restores the non-controlling-interest tab. The method type selects Direct or Fixed, and the
    ''' percentage lookup is meaningful only for Fixed, so it is cleared or filled to match. The
    ''' level lookup and the two checkboxes are set afterwards.
    ''' </summary>
    Private Function gf_RetrieveNCI(ByRef dtNCI As DataTable, _
                                            ByRef rbtnDirect As RadioButton, _
                                            ByRef rbtnFixed As RadioButton, _
                                            ByRef cboPercentageShareholding As DrateTix.FMerge_LookUp, _
                                            ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                            ByRef chkRemoveZero As CheckBox, _
                                            ByRef chkShowDetail As CheckBox) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To retrieve Non-Controlling Interests
        '       Parameters:
        '       - dtNCI                       : to get the Data retrieved from database
        '       - rbtnDirect                  : Method type: Direct
        '       - rbtnFixed                   : Method type: Fixed
        '       - cboPercentageShareholding   : Percentage of Shareholding for Method type : Fixed
        '       - cboLevel                    : Level
        '       - chkRemoveZero               : "Remove 0 value"
        '       - chkShowDetail               : "Show Detail of Account Code"
        '       - Return value
        '           *false                    : Failed
        '           *true                     : Successful
        Try
            ' An empty table gives True with nothing changed.
            gf_RetrieveNCI = True
            Dim sReportType As String = ""
            With dtNCI
                If .Rows.Count > 0 Then
                    ' "1000" means Direct and "2000" means Fixed. Any other code changes neither
                    ' radio button nor the percentage lookup, and the level and checkboxes are
                    ' still restored.
                    sReportType = .Rows(0)("ReportType")
                    Select Case sReportType
                        Case "1000"
                            rbtnDirect.Checked = True
                            ' Direct carries no shareholding percentage, so the lookup is blanked
                            ' rather than left showing an earlier value.
                            cboPercentageShareholding.Text = ""

                        Case "2000"
                            rbtnFixed.Checked = True
                            ' Only the Fixed branch reads the PercentageShareHolding column, and
                            ' it uses the "Type" key. A Direct row therefore need not hold a valid
                            ' percentage.
                            cboPercentageShareholding.ReturnID(.Rows(0)("PercentageShareHolding"), "Type")
                    End Select
                    cboLevel.ReturnID(.Rows(0)("RptLevel"), "ParameterID")
                    chkRemoveZero.Checked = .Rows(0)("RemoveZero")
                    chkShowDetail.Checked = .Rows(0)("IncludeAccCode")
                End If
            End With
        Catch ex As Exception
            gf_RetrieveNCI = False
        End Try
    End Function

    ''' <summary>
    ''' Restores the two checkboxes of the associate and joint-venture tab from the first row of
    ''' dtAsso.
    ''' </summary>
    Private Function gf_RetrieveAsso(ByRef dtAsso As DataTable, _
                                               ByRef chkRemoveZero As CheckBox, _
                                               ByRef chkShowDetail As CheckBox) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To retrieve Associate and Joint Venture
        '       Parameters:
        '       - dtAsso                     : to get the Data retrieved from database
        '       - chkRemoveZero              : "Remove 0 value"
        '       - chkShowDetail              : "Show Detail of Account Code"
        '       - Return value
        '           *false                   : Failed
        '           *true                    : Successful
        Try
            ' An empty table leaves both checkboxes as they were and still returns True.
            gf_RetrieveAsso = True
            With dtAsso
                If .Rows.Count > 0 Then
                    chkRemoveZero.Checked = .Rows(0)("RemoveZero")
                    chkShowDetail.Checked = .Rows(0)("IncludeAccCode")
                End If
            End With
        Catch ex As Exception
            gf_RetrieveAsso = False
        End Try
    End Function

    ''' <summary>
    ''' Exports one report row to Excel through gf_InitializeExcel and reports the outcome back
    ''' through the ByRef arguments and the form's grid. Success raises iCountCopyComplete by one,
    ''' which lets a caller looping over grid rows count completed copies. Failure returns False and
    ''' leaves the counter unchanged.
    ''' </summary>
    Public Function gf_ExportRpt(ByRef RptForm As Rpt_Package_FS_Batch, _
                              ByRef sTabCode As String, _
                              ByRef sRptDesc As String, _
                              ByRef sWsDesc As String, _
                              ByRef intRow As Integer, _
                              ByRef sErrorMsg As String, _
                              ByRef iCountCopyComplete As Integer) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '       To Export Report to Excel
        '       Parameters:
        '   - RptForm      : Form RalviRel.Rpt_Package_FS_Batch
        '   - sTabCode     : Code of Tab of Report Format
        '   - sRptDesc     : Name of Report Format
        '   - sWsDesc      : Name of Worksheet
        '   - intRow       : Index of Row in Datagridview dgvDetails in Form RalviRel.Rpt_Package_FS_Batch
        '   - sErrorMsg    : Message Error
        '   - Return value
        '       *false    : Failed
        '       *true     : Successful
        Try
            ' Set to True first, so only the two failure paths below change the result.
            gf_ExportRpt = True
            'Export Report from database to Excel
            If gf_InitializeExcel(RptForm, sTabCode, sRptDesc, sWsDesc, intRow, sErrorMsg) = False Then

                ' On a reported failure, whatever sErrorMsg holds after the call is written to the
                ' Status cell of grid row intRow, so intRow must be a valid row index.
                RptForm.dgvDetails.Rows(intRow).Cells("Status").Value = sErrorMsg
                ' The Status cell is tinted so failed rows stand out in the grid.
                RptForm.dgvDetails.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                ' Progress is reset to 0, so a failed row does not show partial progress.
                RptForm.dgvDetails.Rows(intRow).Cells("Progress").Value = 0
                ' Returns at once, so the completion counter is not raised for this row.
                Return False
            Else
                ' The counter is ByRef and is only increased when gf_InitializeExcel reports
                ' success. For example, three rows with one failure leave it two higher than
                ' before.
                iCountCopyComplete = iCountCopyComplete + 1
            End If

        Catch ex As Exception
            ' On an exception, the message goes only into sErrorMsg. The grid row is not updated
            ' here, so showing it is up to the caller.
            sErrorMsg = ex.Message
            ' The message is replaced only when both phrases appear, which is the wording of the
            ' .NET file-in-use IOException. The user then sees that the Excel file is already open
            ' instead of the raw system text.
            If sErrorMsg.Contains("The process cannot access the file") And sErrorMsg.Contains("because it is being used by another process") Then
                sErrorMsg = "The process cannot access to the Excel file because it is already open"
            End If
            ' The counter is not raised on this path either, so it only counts exports that
            ' finished without error.
            gf_ExportRpt = False
        End Try


    End Function

End Class
