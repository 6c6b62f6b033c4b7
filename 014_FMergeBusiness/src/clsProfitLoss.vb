' Turns the choices on the profit and loss, disclosure-item and segment report forms into stored
' procedure calls and report output. The gf_IntializeForm overloads point each lookup picker at a
' SQL query whose columns the other methods read back, such as Fin_Entity_Main_Code,
' Fin_Period_Code and ParameterID. They must therefore run before the matching gf_Validate and
' report methods, and the first overload also captures pgTransactionYearType for the segment
' labels. Each report method picks group or entity from the pickers, fills a SqlParameter array,
' derives a title and a period label, and runs a named procedure. It then hands the DataSet to the
' shared gclsReport, which either fills a given ReportViewer or produces the window that ShowForm
' displays. The segment error exports write their result to an .xls file instead, rework every
' sheet through Excel interop, and pass the workbook to gf_SaveExcelFile, which saves it, ends
' Excel and offers to open the file.
Imports System.Data.SqlClient
Imports DrateTix.FMerge_DataGridViewEntry
Imports DrateTix.FMerge_DataGridViewTextBoxColumn
Imports DrateTix.FMerge_DataGridViewCheckBoxColumn
Imports DrateTix.FMerge_LookUp


''' <summary>
''' This class is the business layer for the P&amp;L, disclosure-item and segment reports. It
''' configures the lookup pickers, validates their input, runs the report procedures, and exports
''' the segment error reports to Excel. It holds one clsReportView that most report methods share.
''' </summary>
Public Class clsProfitLoss
    Inherits FMergeBusiness.clsData

#Region "Form Variable"

    ''' <summary>
    ''' This instance is shared by every report method in the class. The segment error exports
    ''' replace it with a new instance, so a frmParentForm set on it before that is dropped for
    ''' later reports.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' This is copied from gTransactionYearType only by the first gf_IntializeForm overload. The
    ''' segment reports put it in front of the period text in their labels, so it must run first, or
    ''' the label starts with a bare space.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' This is used only to preselect the default group in the first gf_IntializeForm overload,
    ''' after the group picker's query is set. No other method in the class touches it.
    ''' </summary>
    Dim pclsEntity As New clsEntity
    ''' <summary>
    ''' Report labels look up a period's EndDate through this object's gf_RetrieveRecord, given
    ''' either the chosen Fin_Period_Code or the last period of gCurrentYear. The quarter branches
    ''' read EndDate from their own M_Period query instead.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' This holds the user's last answer to the open-file question in gf_SaveExcelFile.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

#End Region


#Region "Form Related Function"

    ''' <summary>
    ''' The empty clsData overrides return False, the default for Boolean, and Nothing for
    ''' gf_RetrieveRecord. This class does its work through the overloads below instead.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function


    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' This sets up the group, entity, period and level pickers for the P&amp;L style reports. Both
    ''' company pickers are limited to gCompanyCode, and the level picker defaults to 4.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                    ByRef cboEnntity As DrateTix.FMerge_LookUp, _
                                    ByRef chkJournal As CheckBox, _
                                    ByRef chkShowDetail As CheckBox, _
                                    ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                    ByRef lblFromPeriod As Label) As Boolean
        Try

            ' The year type is captured here so the period label and the segment report labels
            ' agree with the global setting at the time the form opened.
            pgTransactionYearType = gTransactionYearType
            ' The group picker joins M_Entity_Main with M_Entity_Details, so group names come from
            ' the details table. The report methods later read Fin_Entity_Main_Code from the
            ' selected row, so that column must stay in the SELECT list along with Description.
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                                " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                                "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "

                ' Only entities flagged IsGroup='True' appear as groups. The entity picker below
                ' has no such flag filter and also lists groups.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                ' Description is the display value, and it is the text that the report methods
                ' pass on as the group name for the report header. The code column is read
                ' separately by name, so changing ReturnValue does not change which code is sent.
                .ReturnValue = "Description"
            End With

            ' The entity picker reads Description straight from M_Entity_Main, not from
            ' M_Entity_Details as the group picker does. It also exposes Fin_Entity_Main_Code,
            ' which the report methods send as @FinEntity or, in the condensed reports, as
            ' @FinParent.
            With cboEnntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description" & _
                                " FROM M_Entity_Main WITH (NOLOCK) "

                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With


            ' The period picker is configured by clsExtended.gf_retrieveLookUpPeriod with an empty
            ' second argument. Every report method then reads a Fin_Period_Code column from its
            ' selection for @FinToPeriod, and the segment reports also use its display text in
            ' their labels.
            Call clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            ' The period label shows only the year type text captured just above, so it matches
            ' the prefix the segment reports put on their labels.
            lblFromPeriod.Text = pgTransactionYearType


            ' Every report method reads cboLevel.Text("ParameterID") for @intLevel and compares it
            ' with 4 to choose a Detail or Summary title. The segment error export reads it as the
            ' strings "1" and "4" to pick its procedure and sheet layout, so the IDs stored under
            ' ParameterType 'Level' must keep those values.
            With cboLevel
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description " & _
                                " FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='Level'"
                ' The level picker returns ParameterID. The report methods send that ID as
                ' @intLevel and treat 4 as the detail level.
                .ReturnValue = "ParameterID"
            End With
            ' The default group is chosen only after the group picker's query has been configured.
            pclsEntity.DefaultGroup(cboGroup)
            ' Setting the text to 4 preselects level 4. The integer is converted to the string
            ' "4".
            cboLevel.Text = 4
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' This overload fills a criteria picker from ParameterType 'Report_Criteria'. Unlike the level
    ''' picker, it returns Description.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboLevel As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' This overload configures only the picker it is given, and it needs no company filter
            ' because M_SystemParameter rows here are selected by ParameterType alone.
            With cboLevel
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description " & _
                                " FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='Report_Criteria'"
                .ReturnValue = "Description"
                .ReturnID("4", "ParameterID")
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' This fills the custom report list for GroupId and the given report type, then appends an
    ''' editable "Select" checkbox column. gf_Validate reads the "Select" and "Fin_CustomReport"
    ''' cells by name, so both column names must stay.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As DrateTix.FMerge_DataGridViewEntry, ByRef sRptType As String) As Boolean
        Try
            'Set Value
            Dim strSqlStoreProcedure As String = "Finproc_Trx_Custom_Report_MainSelect"
            ' @GroupCode receives GroupId here, while the report procedures receive gCompanyCode.
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The size is 20, so SqlClient sends at most 20 characters of sRptType, and longer
            ' report type codes are cut to that length.
            Dim paramRptType As New SqlParameter("@RptType", SqlDbType.NVarChar, 20)
            ' The checkbox column is built before the query runs but is added only after binding.
            ' ThreeState False keeps each cell to ticked or not ticked, which matches gf_Validate
            ' treating the cell Value as a Boolean.
            Dim programColumn As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn
            With programColumn
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            paramGroupCode.Value = GroupId
            paramRptType.Value = sRptType

            Dim objDs As DataSet
            ' The procedure's first table becomes the grid source. Every column named below must
            ' be present in that table, or the Columns indexer raises an error that goes to the
            ' catch and leaves the grid half set up.
            objDs = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSqlStoreProcedure, New SqlParameter() {paramGroupCode, paramRptType})
            With dgObject
                .DataSource = objDs.Tables(0)
                ' The hidden columns stay in the grid, so gf_Validate can still read
                ' Fin_CustomReport from them.
                .Columns("Fin_CustomReport").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Custom_Rpt_Code").Visible = False
                .Columns("Custom_Rpt_Group").Visible = False
                .Columns("Custom_Rpt_Type").Visible = False
                .Columns("Custom_Rpt_Publish").Visible = False
                .Columns("AssemblyName").Visible = False
                .Columns("LoginId").Visible = False
                .Columns("Fin_UpdateTimeStamp").Visible = False

                ' Custom_Rpt_Name is given a caption and then hidden as well, so the description
                ' column is the one the user reads to pick a report.
                .Columns("Custom_Rpt_Name").HeaderText = "Name"
                .Columns("Custom_Rpt_Name").Visible = False

                .Columns("Custom_Rpt_Description").HeaderText = "Description"
                .Columns("Custom_Rpt_Description").Width = 200
                .Columns("Custom_Rpt_Description").ReadOnly = True

                ' The checkbox column is added after binding, so it is not part of objDs. The
                ' ticks live only in the grid cells.
                .Columns.Add(programColumn)
                ' The width of 30 keeps the tick box column narrow next to the 200-wide
                ' description column.
                .Columns("Select").Width = 30
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' This fills the segmentation picker for the chosen report type. Industries reads M_Industries
    ''' directly, while the location and assets types build a country list. Both return
    ''' Fin_SegmentationCode, SegmentCode and Description.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboSegmentation As DrateTix.FMerge_LookUp, ByRef rdIndustries As RadioButton, ByRef rdLocation As RadioButton, ByRef rdAssets As RadioButton) As Boolean
        Try
            Dim sLocation As String
            With cboSegmentation
                .ConnectionString = clsConnection.strConnection
                ' The radio state is read only when this runs. The form must call this overload
                ' again whenever the report type radio changes, or the picker keeps listing the
                ' previous type's segments.
                If rdIndustries.Checked Then
                    .SetQuerry = "SELECT Fin_IndustriesCode AS Fin_SegmentationCode, IndustriesCode AS SegmentCode, Description " & _
                                " FROM M_Industries WITH (NOLOCK) "
                    ' Industry rows are limited to the current company's GroupCode and sorted by
                    ' IndustriesCode through the picker's own WhereClause and OrderBy, which the
                    ' location branch clears.
                    .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "'"
                    .OrderBy = "ORDER BY IndustriesCode"
                Else
                    sLocation = ""
                    ' Only rdLocation selects "CL". Assets, and the case where no radio is
                    ' checked, both fall through to "CA". rdIndustries is tested first, so it wins
                    ' if several are checked.
                    If rdLocation.Checked Then
                        sLocation = "CL"
                    Else
                        sLocation = "CA"
                    End If
                    ' The first branch lists the countries mapped to regions of this company whose
                    ' Type is sLocation. The second branch adds the disclosure, unallocated,
                    ' unclassified and adjustment countries from M_GroupProfile_Extra. NOT EXISTS
                    ' keeps a special country that is already mapped from appearing twice, because
                    ' UNION ALL does not remove duplicates. Each "= (SELECT ...)" needs at most
                    ' one M_GroupProfile_Extra row per company, or SQL Server raises an error. The
                    ' aliases match the industries branch, so callers read the same column names
                    ' in both modes.
                    .SetQuerry = ";WITH tblSegment(Fin_SegmentationCode, SegmentCode, Description)  AS " & _
                                "      ( " & _
                               "          SELECT C.Fin_CountryCode, CountryCode, C.Description " & _
                               "          FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON " & _
                               "               A.Fin_RegionCode = B.Fin_RegionCode " & _
                               "               INNER JOIN M_Country C WITH (NOLOCK) ON B.Fin_CountryCode = C.Fin_CountryCode " & _
                               "          WHERE GroupCode = '" & gCompanyCode & "' AND Type = '" & sLocation & "' " & _
                               "          UNION ALL " & _
                               "          SELECT Fin_CountryCode, CountryCode, Description " & _
                               "          FROM M_Country X WITH (NOLOCK) " & _
                               "          WHERE (Fin_CountryCode = (SELECT DisSegCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                 WHERE GroupCode = '" & gCompanyCode & "') OR " & _
                               "                 Fin_CountryCode = (SELECT UnallocatedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                 WHERE GroupCode = '" & gCompanyCode & "') OR " & _
                               "                 Fin_CountryCode = (SELECT UnclassifiedCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                 WHERE GroupCode = '" & gCompanyCode & "') OR " & _
                               "                 Fin_CountryCode = (SELECT AdjustmentCountry FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                               "                 WHERE GroupCode = '" & gCompanyCode & "')) AND " & _
                               "                NOT EXISTS " & _
                               "                      (SELECT 1 " & _
                               "                       FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON " & _
                               "                            A.Fin_RegionCode = B.Fin_RegionCode " & _
                               "                       WHERE GroupCode = '" & gCompanyCode & "' AND Type = '" & sLocation & "' AND " & _
                               "                             B.Fin_CountryCode = X.Fin_CountryCode)" & _
                                "      ) SELECT * FROM tblSegment ORDER BY SegmentCode"

                    ' The CTE query above already ends in its own ORDER BY. Clearing these keeps a
                    ' WHERE or ORDER BY left from an earlier industries setup off this picker.
                    .WhereClause = ""
                    .OrderBy = ""
                End If
                ' Description is the display value in both modes. gf_ProcessReportSegmentListing
                ' receives the numeric segment code through its own sFinSegmentationCode argument
                ' rather than from this display value.
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Both segment type and filter pairs share the private overload below, so they list the same
    ''' options.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboSegmentTypeA As DrateTix.FMerge_LookUp, _
                                     ByRef cboFilterOptionA As DrateTix.FMerge_LookUp, _
                                     ByRef cboSegmentTypeB As DrateTix.FMerge_LookUp, _
                                     ByRef cboFilterOptionB As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Each pair is configured by the private overload, A first and then B. Both calls
            ' share one Try, so an error while setting up pair A skips pair B.
            Call gf_IntializeForm(cboSegmentTypeA, cboFilterOptionA)
            Call gf_IntializeForm(cboSegmentTypeB, cboFilterOptionB)

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' The segment type and filter pickers list 'SegmentOptionType' and
    ''' 'SegmentSecondaryOptionType' parameters. gf_ProcessSegmentSecondary sends their ParameterID
    ''' values as integers.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboSegmentType As DrateTix.FMerge_LookUp, ByRef cboFilterOption As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' The type picker shows Description, and gf_ValidateSecondaryOption compares that text
            ' between A and B. Two parameter rows with the same description would therefore count
            ' as the same type even if their ParameterIDs differ.
            With cboSegmentType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description " & _
                                " FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='SegmentOptionType'"
                .ReturnValue = "Description"
            End With

            ' The filter picker uses its own ParameterType, so its rows are independent of the
            ' type chosen, and any filter can go with any type.
            With cboFilterOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description " & _
                                " FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='SegmentSecondaryOptionType'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' This checks the shared report inputs in a fixed order and stops at the first failure, so
    ''' only one error is shown at a time. Each optional control is checked only when it is passed
    ''' in.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                Optional ByVal dgReportList As DrateTix.FMerge_DataGridViewEntry = Nothing, Optional ByRef intCustomize As Integer = 0, _
                                Optional ByRef cboPlan As DrateTix.FMerge_LookUp = Nothing, Optional ByRef cboInd As DrateTix.FMerge_LookUp = Nothing, _
                                Optional ByRef cboSegmentation As DrateTix.FMerge_LookUp = Nothing, Optional ByRef blnIsWithTBAmt As Boolean = False) As Boolean
        Try
            Dim intCount As Integer
            Dim i As Integer
            ' Earlier error marks are cleared first, so a passing run leaves none behind.
            ErrorProvider.Clear()
            gf_Validate = True

            ' Only the trimmed display text is tested here, not whether the text matches a row in
            ' the period list.
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboGroup.Text.Trim = "" Then
                ' A blank group is accepted when an entity is chosen. If both are blank, the error
                ' goes on the group picker, or on the entity picker for the TB-amount reports,
                ' which use only the entity.
                If cboEntity.Text.Trim = "" Then
                    '// Blank Group Company
                    If blnIsWithTBAmt <> True Then
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    Else
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                    End If
                    Return False
                End If
            End If

            ' The level is required in every mode, including the TB-amount reports, because each
            ' report method reads its ParameterID.
            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                Return False
            End If

            If Not dgReportList Is Nothing Then
                'Validate Report Listing format
                intCount = 0
                ' Exactly one report row must be ticked. intCustomize is set ByRef to the
                ' Fin_CustomReport of a ticked row. If several rows are ticked it holds the last
                ' one, but the function still returns False.
                For i = 0 To dgReportList.RowCount - 1
                    ' A cell that was never ticked can hold Nothing, which VB converts to False in
                    ' this If, so such rows count as not selected.
                    If dgReportList.Rows(i).Cells("Select").Value Then
                        intCount = intCount + 1
                        ' For example, if rows 0 and 2 are ticked and hold Fin_CustomReport values
                        ' 7 and 9, intCount ends at 2 and intCustomize ends at 9, but the function
                        ' returns False. With exactly one tick, intCustomize carries that row's
                        ' code back to the caller.
                        intCustomize = dgReportList.Rows(i).Cells("Fin_CustomReport").Value
                    End If
                    ' Old row errors are cleared in the same pass, so a valid run removes the mark
                    ' left on row 0 by a failed one.
                    dgReportList.Rows(i).Cells("Custom_Rpt_Description").ErrorText = ""
                Next
                ' intCount > 1 Or intCount = 0 is the same as intCount <> 1, so zero ticks and
                ' several ticks give the same InvalidReportFormat message.
                If intCount > 1 Or intCount = 0 Then
                    ' The error is always shown on row 0. With an empty grid, Rows(0) raises an
                    ' error, and the catch returns False with no message.
                    dgReportList.Rows(0).Cells("Custom_Rpt_Description").ErrorText = clsError.resourcesError.GetString("InvalidReportFormat")
                    Return False
                End If

            End If

            ' The plan, industry and segmentation pickers are checked only when they are passed
            ' in, in that order, and only after the report list check has passed.
            If cboPlan IsNot Nothing Then
                If cboPlan.Text.Trim = "" Then
                    ErrorProvider.SetError(cboPlan, clsError.resourcesError.GetString("PlanBlank"))
                    Return False
                End If
            End If
            ' The industry picker reuses the PlanBlank message.
            If cboInd IsNot Nothing Then
                If cboInd.Text.Trim = "" Then
                    ErrorProvider.SetError(cboInd, clsError.resourcesError.GetString("PlanBlank"))
                    Return False
                End If
            End If

            If Not cboSegmentation Is Nothing Then
                If cboSegmentation.Text.Trim = "" Then
                    ' A blank segmentation is reported with the general InvalidData message rather
                    ' than a segment-specific one.
                    ErrorProvider.SetError(cboSegmentation, clsError.resourcesError.GetString("InvalidData"))
                    Return False
                End If
            End If

        Catch ex As Exception
            ' Any error makes validation fail without a message.
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' At least one of the three report types must be chosen. All three radios are marked, so the
    ''' error shows whichever one the user looks at.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef rdIndustries As RadioButton, ByRef rdLocation As RadioButton, ByRef rdAssets As RadioButton) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' The check passes as soon as any one radio is checked. It does not reject the case
            ' where several are checked, which the segment methods resolve by testing industries
            ' first.
            If rdIndustries.Checked = False And rdLocation.Checked = False And rdAssets.Checked = False Then
                ErrorProvider.SetError(rdIndustries, clsError.resourcesError.GetString("InvalidReportType"))
                ErrorProvider.SetError(rdLocation, clsError.resourcesError.GetString("InvalidReportType"))
                ErrorProvider.SetError(rdAssets, clsError.resourcesError.GetString("InvalidReportType"))
                Return False
            End If

        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' All four secondary pickers must be filled, and segment types A and B must differ. Filter
    ''' options A and B may be the same.
    ''' </summary>
    Public Function gf_ValidateSecondaryOption(ByRef ErrorProvider As ErrorProvider, _
                                               ByRef cboSegmentTypeA As DrateTix.FMerge_LookUp, _
                                               ByRef cboFilterOptionA As DrateTix.FMerge_LookUp, _
                                               ByRef cboSegmentTypeB As DrateTix.FMerge_LookUp, _
                                               ByRef cboFilterOptionB As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_ValidateSecondaryOption = True

            ' The pickers are checked in the order type A, filter A, type B, filter B, so the
            ' first blank one in that order is the only one marked.
            If cboSegmentTypeA.Text.Trim = "" Then
                ErrorProvider.SetError(cboSegmentTypeA, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            If cboFilterOptionA.Text.Trim = "" Then
                ErrorProvider.SetError(cboFilterOptionA, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            If cboSegmentTypeB.Text.Trim = "" Then
                ErrorProvider.SetError(cboSegmentTypeB, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            If cboFilterOptionB.Text.Trim = "" Then
                ErrorProvider.SetError(cboFilterOptionB, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If


            ' Types A and B are compared by their trimmed display text, not by ParameterID.
            If cboSegmentTypeA.Text.Trim = cboSegmentTypeB.Text.Trim Then
                ' The error mark goes on type B, so the user is asked to change the second choice
                ' and keep the first.
                ErrorProvider.SetError(cboSegmentTypeB, clsError.resourcesError.GetString("SegmentTypeABSame"))
                Return False
            End If

        Catch ex As Exception
            gf_ValidateSecondaryOption = False
        End Try
    End Function

    ''' <summary>
    ''' This runs a multi-period P&amp;L through the procedure named by the caller in StrSP. When
    ''' rptViewer is given, the report renders into it; otherwise it opens in a new Rpt_Container
    ''' window.
    ''' </summary>
    Public Sub gf_ProcessReportMutiplePeriod(ByRef MdiMain As Form, _
                                             ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                             ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                             ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                             ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                             ByRef chkRemoveZero As CheckBox, _
                                             ByRef chkShowDetail As CheckBox, _
                                             ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                             ByRef intCustomize As Integer, _
                                             ByRef chkCustomDetailTotalOnly As CheckBox, _
                                             ByRef StrSP As String, _
                                             Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String = ""


            ' @FinGroup, @FinParent and @FinEntity are Int, so the codes read from the pickers as
            ' text must convert to integers when the command runs. A code that is not numeric
            ' fails there and reaches the catch.
            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' This method uses the Rpt_ProfitLoss.rdlc layout. Every report and export method in
            ' the class passes the same data source name, DS_Temp_Rpt_QuanliyingSummary, whatever
            ' layout it uses.
            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            ' @FinGroup always carries gCompanyCode, the current company, whether the report runs
            ' for a whole group or a single entity.
            paramGroupCode.Value = gCompanyCode
            ' The value is Nothing, not DBNull.Value. SqlClient sends no value for such a
            ' parameter, so @FinParent falls back to the default declared in the procedure.
            paramProcessCode.Value = Nothing

            ' An empty group code means an entity-only report: the entity code, @bGroupOnly True
            ' and the non-consolidated title are used. When both pickers are filled, the group
            ' wins.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportTitle = "Statement of Profit or Loss"
                paramShowGroup.Value = True
                ' sGroupName is the picker's display text. gf_ExecuteReport receives it with the
                ' title, so the report names the entity or group as the user saw it.
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Statement of Profit or Loss"
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            ' @FinToPeriod takes the Fin_Period_Code of the chosen period. The same value is
            ' passed to pclsPeriod below to fetch the end date shown in the label.
            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            ' @CashFlow is always False in the P&L methods that send it, since the cash flow flag
            ' has no control on these forms.
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            ' intCustomize is usually the Fin_CustomReport that gf_Validate writes back from the
            ' single ticked report row. A caller that skipped that step sends whatever value it
            ' holds, such as 0.
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The period's EndDate is shown with a two-digit day, abbreviated month and four-digit
            ' year. CDate fails if the period has no usable EndDate.
            sYear = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
            ' Only this exact procedure name gets the Monthly suffix. Any other StrSP is titled
            ' YTD.
            If StrSP = "Finproc_Rpt_ProfitLossMultiplePeriodByMonthly" Then
                sReportTitle = sReportTitle & " (Multi-period Monthly)"
            Else
                sReportTitle = sReportTitle & " (Multi-period YTD)"
            End If

            ' Eleven parameters are sent, without @iReportType. StrSP must name a procedure that
            ' accepts exactly these names, since the caller chooses it.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, StrSP, New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, paramCustomDetailTotalOnly})

            ' A missing viewer means a new report window shown through ShowForm. Otherwise the
            ' report fills the viewer that was passed in, and no window is opened.
            If rptViewer Is Nothing Then
                ' ShowForm receives what gf_ExecuteReport returns for the container, so a window
                ' appears only in this branch.
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear)
            End If


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the multi-period quarterly P&amp;L. The procedure is fixed, both titles carry the
    ''' Quarterly suffix, and the label uses the PLReportQuarterly text.
    ''' </summary>
    Public Sub gf_ProcessReportMutiplePeriodQuarterly(ByRef MdiMain As Form, _
                                             ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                             ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                             ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                             ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                             ByRef chkRemoveZero As CheckBox, _
                                             ByRef chkShowDetail As CheckBox, _
                                             ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                             ByRef intCustomize As Integer, _
                                             ByRef chkCustomDetailTotalOnly As CheckBox, _
                                             Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String = ""


            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                ' Here the Quarterly suffix is built into both titles directly, rather than
                ' appended after the branch as in the multi-period method.
                sReportTitle = "Statement of Profit or Loss (Multi-period Quarterly)"
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Statement of Profit or Loss (Multi-period Quarterly)"
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked


            ' The label is the PLReportQuarterly text, a space, and the chosen period's end date
            ' in the dd MMM yyyy form. A period with no usable EndDate makes CDate fail, which
            ' ends in the catch.
            sYear = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")

            ' The procedure name is fixed here, and the same eleven parameters as the multi-period
            ' method are sent.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProfitLossMultipleQuarterly", New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, paramCustomDetailTotalOnly})

            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear)
            End If


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Sub gf_ProcessReport(ByRef MdiMain As Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef rdYearToPeriod As RadioButton, _
                                ByRef intCustomize As Integer, _
                                ByRef chkCustomDetailTotalOnly As CheckBox, _
                                Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim parmReportType As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String = ""
            Dim strBetweenPeriod As String
            Dim DataSet As DataSet


            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            ' @iReportType sets this call apart from the multi-period ones. Its value is set only
            ' inside the basis branch below, and every path through that branch assigns it.
            parmReportType = New SqlParameter("@iReportType", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportTitle = "Statement of Profit or Loss"
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Statement of Profit or Loss"
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The radio passed in decides the basis. If it is unchecked, the report is yearly. If
            ' it is checked and named "rdYearToQuarter", it is quarterly. Any other checked name
            ' gives monthly.
            If rdYearToPeriod.Checked = True Then
                '0 = Monthly basis; 1 = Quarterly basis; 2 = Yearly basis

                strBetweenPeriod = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                ' Quarter mode is chosen by the control's Name, not by a flag. Renaming that radio
                ' on the form would send quarter selections down the monthly branch, with type 0
                ' and the monthly label.
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    Dim str As String
                    ' NVarChar with no size lets SqlClient size the parameter from the value, so
                    ' any quarter code length is accepted.
                    Dim paramQuaterCode As New SqlParameter("@QuaterCode", SqlDbType.NVarChar)
                    paramQuaterCode.Value = cboFromPeriod.Text
                    ' In quarter mode, the picker's display text is matched against
                    ' M_Period.Fin_Quater_Code. Only periods of gCurrentYear for this company
                    ' qualify, and they are returned latest first.
                    str = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                         " WHERE M_Year.FiscalYear='" & gCurrentYear & "'  " & _
                         "AND M_Period.Fin_Quater_Code= @QuaterCode AND M_Period.GroupCode=" & gCompanyCode & " ORDER BY FiscalPeriod DESC "
                    ' CommandType.Text makes this call run the SQL string above rather than a
                    ' stored procedure, with @QuaterCode bound from the picker text.
                    DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, str, New SqlParameter() {paramQuaterCode})
                    If DataSet.Tables(0).Rows.Count > 0 Then
                        ' The rows are in descending FiscalPeriod order, so the last row is the
                        ' first period of the quarter and row 0 is the last. For example, periods
                        ' 4, 5 and 6 come back as 6, 5, 4, giving "BETWEEN '4' AND '6'".
                        strBetweenPeriod = " BETWEEN '" & DataSet.Tables(0).Rows(DataSet.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & _
                            " AND '" & DataSet.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If
                    ' The quarter label uses the EndDate of row 0, which is the last period in the
                    ' quarter. If the query returns no rows, Rows(0) raises an error that ends in
                    ' the catch.
                    sYear = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(DataSet.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                    ' The value 1 marks the quarterly basis, matching the 0, 1, 2 note above.
                    parmReportType.Value = 1
                End If

                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    ' The monthly label uses the chosen period's own end date, looked up through
                    ' pclsPeriod rather than through the quarter query.
                    sYear = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    parmReportType.Value = 0
                End If
            Else
                ' An unchecked radio means yearly, type 2. The label still uses the chosen
                ' period's end date, so it names the period reached in the year.
                sYear = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                parmReportType.Value = 2
            End If

            ' Twelve parameters are sent here: the eleven from the multi-period call plus
            ' @iReportType.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProfitLoss", New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, parmReportType, paramCustomDetailTotalOnly})

            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear)
            End If


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the condensed P&amp;L. It always opens a new report window and has no viewer
    ''' option.
    ''' </summary>
    Public Sub gf_ProcessReportCondensed(ByRef MdiMain As Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef rdYearToPeriod As RadioButton, _
                                ByRef intCustomize As Integer, _
                                ByRef chkCustomDetailTotalOnly As CheckBox)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String
            Dim spName As String

            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            ' The condensed report does not set @FinParent or @FinEntity up front; both start as
            ' Nothing and are filled below only from non-blank picker codes.
            paramGroupCode.Value = gCompanyCode

            ' The title follows the group picker alone, even though both codes may be sent below
            ' when both pickers are filled.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportTitle = "Statement of Profit or Loss"
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Statement of Profit or Loss"
                sGroupName = cboGroup.Text
            End If

            ' The condensed reports swap the usual roles: the entity code goes to @FinParent and
            ' the group code to @FinEntity. @bGroupOnly is always False here, whichever picker was
            ' filled. A blank code is left as Nothing, so the procedure's default applies.
            If cboEntity.Text("Fin_Entity_Main_Code") <> "" Then paramProcessCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            If cboGroup.Text("Fin_Entity_Main_Code") <> "" Then paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            ' @bGroupOnly is fixed at False, so with only an entity chosen the report still gets
            ' False, unlike gf_ProcessReport, which sends True in that case.
            paramShowGroup.Value = False
            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The year branch labels the report with the EndDate of the last period of
            ' gCurrentYear, not the selected period. The quarter branch uses the selected period.
            If rdYearToPeriod.Checked = True Then
                spName = "Finproc_Rpt_ProfitLossCondensedYear"
                sYear = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(clsExtended.gf_retrieveMaxPeriod(gCurrentYear), "EndDate")), "dd MMM yyyy")
            Else
                ' Any unchecked state runs the quarterly condensed procedure, not only a specific
                ' quarter radio, and no monthly variant exists here.
                spName = "Finproc_Rpt_ProfitLossCondensedQuarterly"
                sYear = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If


            ' The same eleven parameter names as the multi-period call are sent, but with the
            ' entity and group codes swapped between @FinParent and @FinEntity.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, paramCustomDetailTotalOnly})

            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Sub gf_ProcessReportIndrustries(ByRef MdiMain As Form, _
                                           ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                           ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                           ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                           ByRef chkRemoveZero As CheckBox, _
                                           ByRef chkShowDetail As CheckBox, _
                                           ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                           ByRef frmParentForm As Form, _
                                           ByRef rdMainGroup As RadioButton, _
                                           ByRef intCustomize As Integer, _
                                           Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim paramShowSecondary As SqlParameter
            Dim paramMainGroup As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String

            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            paramShowSecondary = New SqlParameter("@Secondary", SqlDbType.Bit)
            paramMainGroup = New SqlParameter("@bMainGroup", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)

            ' The value 0 is sent as a false Bit, so this primary segment report never asks for
            ' the secondary format.
            paramShowSecondary.Value = 0

            strRptFileName = "Rpt_Segmentation.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"
            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            ' @bMainGroup only reflects whether rdMainGroup is checked, so any other radio in its
            ' group sends False.
            paramMainGroup.Value = rdMainGroup.Checked
            parmTemplateCode.Value = intCustomize

            ' Level 4 is titled Detail and every other level Summary. The ParameterID text is
            ' compared as a number.
            If cboLevel.Text("ParameterID") = 4 Then
                sReportTitle = "Primary Reporting Format - Business Segment (Detail)"
            Else
                sReportTitle = "Primary Reporting Format - Business Segment (Summary)"
            End If


            ' Twelve parameters are sent: the core nine, then @Secondary, @bMainGroup and
            ' @intCustomize. The segment procedures get no @CustomDetailTotalOnly.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                               "Finproc_Rpt_Segment_Industries", _
                                               New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, paramShowSecondary, paramMainGroup, parmTemplateCode})

            ' A Nothing parent leaves whatever frmParentForm an earlier call set on gclsReport.
            If Not frmParentForm Is Nothing Then
                ' The parent form is set before gf_ExecuteReport is called, so the report call
                ' sees the new parent. The setting then stays on gclsReport for later reports.
                gclsReport.frmParentForm = frmParentForm
            End If
            If rptViewer Is Nothing Then
                ' The segment label is the year type followed by the period picker's display text,
                ' not a formatted end date.
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the customer location segment report. Apart from the procedure and title, it
    ''' matches gf_ProcessReportIndrustries.
    ''' </summary>
    Public Sub gf_ProcessReportLocation(ByRef MdiMain As Form, _
                                        ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                        ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef chkRemoveZero As CheckBox, _
                                        ByRef chkShowDetail As CheckBox, _
                                        ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                        ByRef frmParentForm As Form, _
                                        ByRef rdMainGroup As RadioButton, _
                                        ByRef intCustomize As Integer, _
                                        Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim paramShowSecondary As SqlParameter
            Dim paramMainGroup As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String

            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            paramShowSecondary = New SqlParameter("@Secondary", SqlDbType.Bit)
            paramMainGroup = New SqlParameter("@bMainGroup", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)

            ' As in the industries report, the primary location report always sends @Secondary as
            ' a false Bit.
            paramShowSecondary.Value = 0

            strRptFileName = "Rpt_Segmentation.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"
            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            paramMainGroup.Value = rdMainGroup.Checked
            parmTemplateCode.Value = intCustomize

            ' The same level rule as the industries report applies: ParameterID 4 is titled Detail
            ' and any other level is titled Summary.
            If cboLevel.Text("ParameterID") = 4 Then
                sReportTitle = "Primary Reporting Format - Customer Location (Detail)"
            Else
                sReportTitle = "Primary Reporting Format - Customer Location (Summary)"
            End If

            ' The same twelve parameters as the industries report go to the location procedure.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                               "Finproc_Rpt_Segment_Location", _
                                               New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, paramShowSecondary, paramMainGroup, parmTemplateCode})

            ' A Nothing frmParentForm keeps whatever parent an earlier report set on the shared
            ' gclsReport.
            If Not frmParentForm Is Nothing Then
                gclsReport.frmParentForm = frmParentForm
            End If
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the asset location segment report. Apart from the procedure and title, it matches
    ''' gf_ProcessReportIndrustries.
    ''' </summary>
    Public Sub gf_ProcessReportAssets(ByRef MdiMain As Form, _
                                      ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                                  ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                  ByRef chkRemoveZero As CheckBox, _
                                                  ByRef chkShowDetail As CheckBox, _
                                                  ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                                  ByRef frmParentForm As Form, _
                                                  ByRef rdMainGroup As RadioButton, _
                                                  ByRef intCustomize As Integer, _
                                                  Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim paramShowSecondary As SqlParameter
            Dim paramMainGroup As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String

            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            paramShowSecondary = New SqlParameter("@Secondary", SqlDbType.Bit)
            paramMainGroup = New SqlParameter("@bMainGroup", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)

            paramShowSecondary.Value = 0

            strRptFileName = "Rpt_Segmentation.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"
            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            paramMainGroup.Value = rdMainGroup.Checked
            parmTemplateCode.Value = intCustomize

            ' Level 4 is titled Detail and every other level Summary, as in the other two primary
            ' segment reports.
            If cboLevel.Text("ParameterID") = 4 Then
                sReportTitle = "Primary Reporting Format - Asset Location (Detail)"
            Else
                sReportTitle = "Primary Reporting Format - Asset Location (Summary)"
            End If


            ' Finproc_Rpt_Segment_Assets receives the same twelve parameters as the industries and
            ' location procedures.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                               "Finproc_Rpt_Segment_Assets", _
                                               New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, paramShowSecondary, paramMainGroup, parmTemplateCode})

            If Not frmParentForm Is Nothing Then
                gclsReport.frmParentForm = frmParentForm
            End If
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text)
            End If
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the segment listing for one segment chosen in the segmentation picker. The
    ''' procedure and title follow the checked report type.
    ''' </summary>
    Public Sub gf_ProcessReportSegmentListing(ByRef MdiMain As Form, _
                                              ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                              ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                              ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                              ByRef chkRemoveZero As CheckBox, _
                                              ByRef chkShowDetail As CheckBox, _
                                              ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                              ByRef frmParentForm As Form, _
                                              ByRef rdIndustries As RadioButton, _
                                              ByRef rdLocation As RadioButton, _
                                              ByRef rdAssets As RadioButton, _
                                              ByRef sFinSegmentationCode As String, _
                                              ByRef intCustomize As Integer, _
                                              Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim paramSegmentation As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sStoredProcedureName As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String

            ' Both strings start empty, but the If below always assigns them, because its final
            ' Else catches every case the first two tests do not.
            sReportTitle = ""
            sStoredProcedureName = ""

            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            ' @FinSegmentationCode takes the place of the @Secondary and @bMainGroup pair that the
            ' primary segment reports send.
            paramSegmentation = New SqlParameter("@FinSegmentationCode", SqlDbType.Int)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)

            ' The listing has its own layout, Rpt_Segmentation_Listing.rdlc, which all three
            ' segment types share. Only the procedure and title change between them.
            strRptFileName = "Rpt_Segmentation_Listing.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"
            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            ' The segmentation code arrives as a string but goes into an Int parameter, so it must
            ' hold the numeric Fin_SegmentationCode.
            paramSegmentation.Value = sFinSegmentationCode
            parmTemplateCode.Value = intCustomize

            ' Industries is tested first and location second. Any other state, including no radio
            ' checked, runs the assets listing.
            If rdIndustries.Checked Then
                sStoredProcedureName = "Finproc_Rpt_Segment_ListingIndustries"
                If cboLevel.Text("ParameterID") = 4 Then
                    sReportTitle = "Segment Listing Reporting - Business Segment (Detail)"
                Else
                    sReportTitle = "Segment Listing Reporting - Business Segment (Summary)"
                End If
            ElseIf rdLocation.Checked Then
                sStoredProcedureName = "Finproc_Rpt_Segment_ListingLocation"
                If cboLevel.Text("ParameterID") = 4 Then
                    sReportTitle = "Segment Listing Reporting - Customer Location (Detail)"
                Else
                    sReportTitle = "Segment Listing Reporting - Customer Location (Summary)"
                End If
            Else
                sStoredProcedureName = "Finproc_Rpt_Segment_ListingAssets"

                If cboLevel.Text("ParameterID") = 4 Then
                    sReportTitle = "Segment Listing Reporting - Asset Location (Detail)"
                Else
                    sReportTitle = "Segment Listing Reporting - Asset Location (Summary)"
                End If

            End If

            ' Eleven parameters are sent: the core nine, @FinSegmentationCode and @intCustomize.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                               sStoredProcedureName, _
                                                New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, paramSegmentation, parmTemplateCode})

            ' As in the primary segment reports, a given parent form is stored on gclsReport
            ' before the report runs.
            If Not frmParentForm Is Nothing Then
                gclsReport.frmParentForm = frmParentForm
            End If
            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text)
            End If
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the secondary segment report. It always opens a new report window.
    ''' </summary>
    Public Sub gf_ProcessSegmentSecondary(ByRef MdiMain As Form, _
                                          ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                          ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                          ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                          ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                          ByRef chkRemoveZero As CheckBox, _
                                          ByRef chkShowDetail As CheckBox, _
                                          ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                          ByRef intSecondary As Integer, _
                                          ByRef rdMainGroup As RadioButton, _
                                          ByRef cboSegmentTypeA As DrateTix.FMerge_LookUp, _
                                          ByRef cboFilterOptionA As DrateTix.FMerge_LookUp, _
                                          ByRef cboSegmentTypeB As DrateTix.FMerge_LookUp, _
                                          ByRef cboFilterOptionB As DrateTix.FMerge_LookUp)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim paramShowSecondary As SqlParameter
            Dim paramMainGroup As SqlParameter
            Dim parmSegmentTypeA As SqlParameter
            Dim paramFilterOptionA As SqlParameter
            Dim parmSegmentTypeB As SqlParameter
            Dim paramFilterOptionB As SqlParameter

            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String

            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)

            ' @Secondary is Int here, carrying intSecondary, whereas the primary segment reports
            ' send it as a Bit fixed at 0.
            paramShowSecondary = New SqlParameter("@Secondary", SqlDbType.Int)
            paramMainGroup = New SqlParameter("@bMainGroup", SqlDbType.Bit)

            parmSegmentTypeA = New SqlParameter("@SegmentTypeA", SqlDbType.Int)
            paramFilterOptionA = New SqlParameter("@FilterOptionA", SqlDbType.Int)
            parmSegmentTypeB = New SqlParameter("@SegmentTypeB", SqlDbType.Int)
            paramFilterOptionB = New SqlParameter("@FilterOptionB", SqlDbType.Int)

            ' The method sets this first title and then always replaces it by the level test
            ' further down.
            sReportTitle = "Segmentation Secondary Disclosures"

            strRptFileName = "Rpt_Segmentation_Secondary.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"
            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked

            ' intSecondary is sent exactly as the caller passes it. This method reads no radio or
            ' picker to derive it.
            paramShowSecondary.Value = intSecondary
            ' rdMainGroup sets @bMainGroup here in the same way as in the primary segment reports.
            paramMainGroup.Value = rdMainGroup.Checked

            ' Segment types and filter options are sent as their ParameterID values, not as the
            ' text shown in the pickers.
            parmSegmentTypeA.Value = cboSegmentTypeA.Text("ParameterID")
            paramFilterOptionA.Value = cboFilterOptionA.Text("ParameterID")
            parmSegmentTypeB.Value = cboSegmentTypeB.Text("ParameterID")
            paramFilterOptionB.Value = cboFilterOptionB.Text("ParameterID")

            ' This title replaces the one set when the method started.
            If cboLevel.Text("ParameterID") = 4 Then
                sReportTitle = "Secondary Reporting Format (Detail)"
            Else
                sReportTitle = "Secondary Reporting Format (Summary)"
            End If


            ' Fifteen parameters are sent: the core nine, @Secondary, @bMainGroup and the four
            ' segment type and filter IDs.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                               "Finproc_Rpt_Segment_Secondary", _
                                               New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, _
                                                                   paramShowGroup, paramCashFlow, paramShowAcc, paramShowSecondary, paramMainGroup, _
                                                                   parmSegmentTypeA, paramFilterOptionA, parmSegmentTypeB, paramFilterOptionB})


            ' Unlike the primary segment reports, this one has neither rptViewer nor
            ' frmParentForm. gclsReport keeps whatever parent an earlier report set on it.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, pgTransactionYearType & " " & cboFromPeriod.Text))

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the disclosure-item version of gf_ProcessReport. It follows the same period rules
    ''' but uses a different procedure and the IS003 template.
    ''' </summary>
    Public Sub gf_ProcessReportDisclosureItem(ByRef MdiMain As Form, _
                                              ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                              ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                              ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                              ByRef chkRemoveZero As CheckBox, _
                                              ByRef chkShowDetail As CheckBox, _
                                              ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                              ByRef rdYearToPeriod As RadioButton, _
                                              ByRef intCustomize As Integer, _
                                              ByRef chkCustomDetailTotalOnly As CheckBox, _
                                              Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim parmReportType As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String = ""
            Dim strBetweenPeriod As String
            Dim DataSet As DataSet


            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            parmReportType = New SqlParameter("@iReportType", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                ' The disclosure titles replace the Statement of Profit or Loss wording. The
                ' layout is still Rpt_ProfitLoss.rdlc.
                sReportTitle = "Disclosure Items"
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Disclosure Items"
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            'LOAD CUSTOM REPORT
            Dim Ds1 As DataSet
            Dim Sql As String
            ' This company's IS003 custom report, when it exists, replaces the template chosen by
            ' the caller. intCustomize is used only if no IS003 row is found, and only the first
            ' row is taken.
            Sql = "SELECT Fin_CustomReport FROM Trx_Custom_Report_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Custom_Rpt_Code = 'IS003'"
            ' gf_ExecuteDataset runs the plain SELECT. The With block checks that a table came
            ' back and that it has a row before reading anything, so a company with no IS003 row
            ' keeps intCustomize.
            Ds1 = clsConnection.gf_ExecuteDataset(Sql)
            With Ds1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Item(0) is the only selected column, Fin_CustomReport, and it
                            ' replaces the template value that was set from intCustomize a few
                            ' lines above.
                            parmTemplateCode.Value = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            If rdYearToPeriod.Checked = True Then
                '0 = Monthly basis; 1 = Quarterly basis; 2 = Yearly basis

                strBetweenPeriod = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    Dim str As String
                    Dim paramQuaterCode As New SqlParameter("@QuaterCode", SqlDbType.NVarChar)
                    paramQuaterCode.Value = cboFromPeriod.Text
                    str = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                         " WHERE M_Year.FiscalYear='" & gCurrentYear & "'  " & _
                         "AND M_Period.Fin_Quater_Code= @QuaterCode AND M_Period.GroupCode=" & gCompanyCode & " ORDER BY FiscalPeriod DESC "
                    DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, str, New SqlParameter() {paramQuaterCode})
                    If DataSet.Tables(0).Rows.Count > 0 Then
                        strBetweenPeriod = " BETWEEN '" & DataSet.Tables(0).Rows(DataSet.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & _
                            " AND '" & DataSet.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If
                    ' As in gf_ProcessReport, the quarter label reads EndDate from row 0 of the
                    ' quarter query, which is the last period of the quarter.
                    sYear = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(DataSet.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                    parmReportType.Value = 1
                End If

                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    sYear = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    parmReportType.Value = 0
                End If
            Else
                sYear = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                parmReportType.Value = 2
            End If

            ' The same twelve parameters as gf_ProcessReport are sent, but to the disclosure-items
            ' procedure, with the template possibly replaced by the IS003 code.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProfitLoss_DisclosureItems", New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, parmReportType, paramCustomDetailTotalOnly})

            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear)
            End If


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the condensed disclosure items. It always opens a new report window.
    ''' </summary>
    Public Sub gf_ProcessReportCondensed_DisclosureItems(ByRef MdiMain As Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef rdYearToPeriod As RadioButton, _
                                ByRef intCustomize As Integer, _
                                ByRef chkCustomDetailTotalOnly As CheckBox)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim Ds1 As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String
            Dim Sql As String
            Dim spName As String

            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            paramGroupCode.Value = gCompanyCode


            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportTitle = "Disclosure Items"
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Disclosure Items"
                sGroupName = cboGroup.Text
            End If

            ' The same swap as in gf_ProcessReportCondensed applies: the entity goes to @FinParent
            ' and the group goes to @FinEntity, and a blank code is left as Nothing.
            If cboEntity.Text("Fin_Entity_Main_Code") <> "" Then paramProcessCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' With both pickers filled, both codes are sent: the entity in @FinParent and the
            ' group in @FinEntity. With only the group filled, @FinParent gets no value.
            If cboGroup.Text("Fin_Entity_Main_Code") <> "" Then paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            paramShowGroup.Value = False
            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            'LOAD CUSTOM REPORT
            Sql = "SELECT Fin_CustomReport FROM Trx_Custom_Report_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Custom_Rpt_Code = 'IS003'"
            ' The IS003 override runs after intCustomize is stored, so a found row always wins
            ' over the caller's template.
            Ds1 = clsConnection.gf_ExecuteDataset(Sql)
            With Ds1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            parmTemplateCode.Value = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            If rdYearToPeriod.Checked = True Then
                ' The year and quarter choice mirrors gf_ProcessReportCondensed. Only the
                ' procedure names change, gaining the _DisclosureItems suffix, and the year label
                ' again uses the last period of gCurrentYear.
                spName = "Finproc_Rpt_ProfitLossCondensedYear_DisclosureItems"
                sYear = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(clsExtended.gf_retrieveMaxPeriod(gCurrentYear), "EndDate")), "dd MMM yyyy")
            Else
                spName = "Finproc_Rpt_ProfitLossCondensedQuarterly_DisclosureItems"
                sYear = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If


            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, paramCustomDetailTotalOnly})

            ' There is no rptViewer option here, so the result always goes through ShowForm with
            ' the container.
            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the multi-period disclosure items through the procedure named in StrSP.
    ''' </summary>
    Public Sub gf_ProcessReportMutiplePeriod_DisclosureItems(ByRef MdiMain As Form, _
                                             ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                             ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                             ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                             ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                             ByRef chkRemoveZero As CheckBox, _
                                             ByRef chkShowDetail As CheckBox, _
                                             ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                             ByRef intCustomize As Integer, _
                                             ByRef chkCustomDetailTotalOnly As CheckBox, _
                                             ByRef StrSP As String, _
                                             Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String = ""
            Dim objDs1 As DataSet


            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportTitle = "Disclosure Items"
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Disclosure Items"
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            'LOAD CUSTOM REPORT
            Dim sSql As String
            ' The IS003 lookup overrides intCustomize here, as in the other disclosure-item
            ' reports.
            sSql = "SELECT Fin_CustomReport FROM Trx_Custom_Report_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Custom_Rpt_Code = 'IS003'"
            objDs1 = clsConnection.gf_ExecuteDataset(sSql)
            With objDs1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            parmTemplateCode.Value = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            ' Only this exact procedure name gets the Monthly suffix. Any other StrSP is titled
            ' YTD.
            If StrSP = "Finproc_Rpt_ProfitLossMultiplePeriodByMonthly_DisclosureItems" Then
                sReportTitle = sReportTitle & " (Multi-period Monthly)"
            Else
                sReportTitle = sReportTitle & " (Multi-period YTD)"
            End If
            ' The label always uses the yearly text and the chosen period's end date, whichever
            ' StrSP is run.
            sYear = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")

            ' The eleven parameters go to whatever procedure StrSP names, so the caller must pass
            ' one that accepts them.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, StrSP, New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, paramCustomDetailTotalOnly})

            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This runs the multi-period quarterly disclosure items. Unlike the quarterly P&amp;L, its
    ''' label uses the PLReportYearly text.
    ''' </summary>
    Public Sub gf_ProcessReportMutipleQuarterly_DisclosureItems(ByRef MdiMain As Form, _
                                             ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                             ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                             ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                             ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                             ByRef chkRemoveZero As CheckBox, _
                                             ByRef chkShowDetail As CheckBox, _
                                             ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                             ByRef intCustomize As Integer, _
                                             ByRef chkCustomDetailTotalOnly As CheckBox, _
                                             Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String = ""
            Dim objDs1 As DataSet


            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sReportTitle = "Disclosure Items (Multi-period Quarterly)"
                paramShowGroup.Value = True
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Disclosure Items (Multi-period Quarterly)"
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            'LOAD CUSTOM REPORT
            Dim sSql As String
            ' The IS003 lookup overrides intCustomize here, as in the other disclosure-item
            ' reports.
            sSql = "SELECT Fin_CustomReport FROM Trx_Custom_Report_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Custom_Rpt_Code = 'IS003'"
            objDs1 = clsConnection.gf_ExecuteDataset(sSql)
            With objDs1
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            parmTemplateCode.Value = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With


            sYear = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")

            ' The procedure name is fixed. The eleven parameters are the same as in the
            ' multi-period disclosure call, including the IS003 template override.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProfitLossMultipleQuarterly_DisclosureItems", New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, paramCustomDetailTotalOnly})

            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear)
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Sub gf_ProcessReportGroup(ByRef MdiMain As Form, _
                            ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef intCustomize As Integer, _
                                ByRef rdYearToPeriod As RadioButton, _
                                ByRef chkCustomDetailTotalOnly As CheckBox, _
                                Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramProofOfMI As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim parmReportType As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String = ""
            Dim strBetweenPeriod As String
            Dim DataSet As DataSet


            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            ' @ProofOfMI is declared in place of the @CashFlow parameter that the other P&L
            ' methods send, and it is always False here.
            paramProofOfMI = New SqlParameter("@ProofOfMI", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            parmReportType = New SqlParameter("@iReportType", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                sReportTitle = "Income Statement"
                paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                ' @bGroupOnly is False in both branches here, unlike the other P&L reports, which
                ' send True for an entity.
                paramShowGroup.Value = False
                sGroupName = cboEntity.Text
            Else
                sReportTitle = "Consolidated Income Statement"
                paramEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paramShowGroup.Value = False
                sGroupName = cboGroup.Text
            End If


            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramShowAcc.Value = chkShowDetail.Checked
            paramProofOfMI.Value = False
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked


            If rdYearToPeriod.Checked = True Then
                '0 = Monthly basis; 1 = Quarterly basis; 2 = Yearly basis

                strBetweenPeriod = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    Dim str As String
                    Dim paramQuaterCode As New SqlParameter("@QuaterCode", SqlDbType.NVarChar)
                    paramQuaterCode.Value = cboFromPeriod.Text
                    str = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                         " WHERE M_Year.FiscalYear='" & gCurrentYear & "'  " & _
                         "AND M_Period.Fin_Quater_Code= @QuaterCode AND M_Period.GroupCode=" & gCompanyCode & " ORDER BY FiscalPeriod DESC "
                    DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, str, New SqlParameter() {paramQuaterCode})
                    If DataSet.Tables(0).Rows.Count > 0 Then
                        strBetweenPeriod = " BETWEEN '" & DataSet.Tables(0).Rows(DataSet.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & _
                            " AND '" & DataSet.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If
                    sYear = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(DataSet.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                    parmReportType.Value = 1
                End If

                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    sYear = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                    parmReportType.Value = 0
                End If
            Else
                sYear = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                parmReportType.Value = 2
            End If

            ' Twelve parameters are sent: the same set as gf_ProcessReport, with @ProofOfMI in
            ' place of @CashFlow.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProfitLoss_Group", New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramShowAcc, paramProofOfMI, parmTemplateCode, parmReportType, paramCustomDetailTotalOnly})

            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear)
            End If


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' This validates the segment error export. Period, group and level are checked only when
    ''' passed in. The file name is always required.
    ''' </summary>
    Public Function gf_SegmentErrorValidate(ByRef ErrorProvider As ErrorProvider, _
                                            ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef txtFileName As TextBox, _
                                            Optional ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry = Nothing, _
                                            Optional ByRef cboLevel As DrateTix.FMerge_LookUp = Nothing) As Boolean
        Try
            Dim calRow As Integer
            Dim iLoop As Integer

            ErrorProvider.Clear()
            gf_SegmentErrorValidate = True

            If Not cboFromPeriod Is Nothing Then
                If cboFromPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    Return False
                End If
            End If

            If Not cboGroup Is Nothing Then
                If cboGroup.Text.Trim = "" Then
                    ' cboEntity is read only when cboGroup is passed in and blank, so it must not
                    ' be Nothing in that case.
                    If cboEntity.Text.Trim = "" Then
                        '// Blank Group Company
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                        Return False
                    End If
                End If
            End If

            ' The file name is required whatever else is passed. Only its trimmed text is tested,
            ' not whether it forms a usable file name.
            If txtFileName.Text.Trim = "" Then
                ErrorProvider.SetError(txtFileName, clsError.resourcesError.GetString("InvalidFileName"))
                Return False
            End If

            If Not cboLevel Is Nothing Then
                If cboLevel.Text.Trim = "" Then
                    ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                    Return False
                End If
            End If

            If Not dgvDetails Is Nothing Then
                calRow = 0
                With dgvDetails
                    ' calRow ends above 0 only when rows exist and none is ticked. The loop stops
                    ' at the first tick. An empty grid passes this check.
                    If .Rows.Count > 0 Then
                        ' For example, with three rows and only row 2 ticked, calRow counts 1 and
                        ' 2 and is reset to 0 at row 2, so the check passes. With none ticked it
                        ' ends at 3 and fails.
                        For iLoop = 0 To .Rows.Count - 1
                            If .Rows(iLoop).Cells("Select").Value = True Then
                                calRow = 0
                                Exit For
                            Else
                                calRow = calRow + 1
                            End If
                        Next
                        If calRow > 0 Then
                            ' The message goes on row 0's Select cell, whichever rows exist, and
                            ' uses the InvalidcboEntity text.
                            .Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                            Return False
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            ' Any error, such as a missing Select column, makes validation fail without a message.
            gf_SegmentErrorValidate = False
        End Try
    End Function

    ''' <summary>
    ''' This runs the segment data error procedure, exports the result to sLocation\sFileName.xls,
    ''' and then reworks each sheet through Excel.
    ''' </summary>
    Public Function gf_LoadSegmentErrorReport(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                              ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                              ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                              ByRef sLocation As String, _
                                              ByRef sFileName As String, _
                                              ByRef iSegmentType As Integer, _
                                              ByRef cboLevel As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' DS_Initial is created empty here and is then replaced by the procedure's result
            ' further down.
            Dim DS_Initial As DataSet = New DataSet
            Dim param_FinGroup As SqlParameter
            Dim param_FinParent As SqlParameter
            Dim param_FinEntity As SqlParameter
            Dim param_FinToPeriod As SqlParameter
            Dim param_ShowGroup As SqlParameter
            Dim param_iSegmentType As SqlParameter
            ' A ReportViewer is made here and never added to a form. It is passed to
            ' gf_ExportExcel together with the data set and layout name.
            Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
            Dim strDsName As String
            Dim strRptFileName As String
            Dim SpName As String
            Dim strTitle As String
            Dim strGroupName As String
            Dim strYear As String
            Dim strDetail As String
            Dim objExcel As Microsoft.Office.Interop.Excel.Application
            Dim objRange As Microsoft.Office.Interop.Excel.Range
            Dim objWorkBook As Microsoft.Office.Interop.Excel.Workbook
            Dim objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
            Dim processId As IntPtr

            strTitle = ""
            strRptFileName = ""
            strDetail = ""
            strGroupName = ""
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer
            ' A fresh clsReportView replaces the shared one for this export.
            gclsReport = New MelbeTor.clsReportView
            'Set Value
            strDsName = "DS_Temp_Rpt_QuanliyingSummary"


            ' Level "4" selects the detail procedure and layout and adds "detail " to the title.
            If cboLevel.Text("ParameterID") = "4" Then
                ' The trailing space in "detail " keeps the title words apart. For example, type 2
                ' at level 4 gives "Customer location - detail segment data error report", while
                ' other levels give "Customer location - segment data error report".
                strDetail = "detail "
                SpName = "Finproc_Rpt_Segment_ErrorReport_Detail"
                strRptFileName = "Rpt_SegmentError_Detail.rdlc"
            Else
                SpName = "Finproc_Rpt_Segment_ErrorReport"
                strRptFileName = "Rpt_SegmentError.rdlc"
            End If

            ' iSegmentType 1, 2 and 3 are business, customer location and asset location. Any
            ' other value leaves the title empty.
            If iSegmentType = 1 Then
                strTitle = "Business segment - " & strDetail & "segment data error report"
            ElseIf iSegmentType = 2 Then
                strTitle = "Customer location - " & strDetail & "segment data error report"
            ElseIf iSegmentType = 3 Then
                strTitle = "Assets location - " & strDetail & "segment data error report"
            End If


            param_FinGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            param_FinParent = New SqlParameter("@FinParent", SqlDbType.Int)
            param_FinEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            param_FinToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            param_ShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            ' @SegmentType gets iSegmentType as it is, even when the value is outside 1 to 3 and
            ' the title was left empty.
            param_iSegmentType = New SqlParameter("@SegmentType", SqlDbType.Int)

            param_FinGroup.Value = gCompanyCode
            param_FinParent.Value = Nothing
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                param_FinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                param_ShowGroup.Value = True
                strGroupName = cboEntity.Text
            Else
                param_FinEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                param_ShowGroup.Value = False
                strGroupName = cboGroup.Text
            End If

            ' The level is not sent to the procedure. It chose the procedure and layout above, and
            ' it chooses the sheet layout below.
            param_FinToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            param_iSegmentType.Value = iSegmentType
            ' This label always uses the yearly text with the period's end date, followed by "
            ' (YTD)".
            strYear = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(param_FinToPeriod.Value, "EndDate")), "dd MMM yyyy") & " (YTD)"


            ' Six parameters are sent: group, parent, entity, period, group flag and segment type.
            DS_Initial = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, SpName, New SqlParameter() {param_FinGroup, param_FinParent, param_FinEntity, param_FinToPeriod, param_ShowGroup, param_iSegmentType})

            If DS_Initial.Tables.Count > 0 Then
                If DS_Initial.Tables(0).Rows.Count > 0 Then
                    ' gf_ExportExcel writes the file only when sLocation exists. Otherwise the
                    ' Open below fails, the inner catch ends Excel and rethrows, and the outer
                    ' catch returns False.
                    If clsExtended.CheckFolderExists(sLocation) Then
                        gclsReport.gf_ExportExcel(rptViewer, DS_Initial, strTitle, strDsName, strRptFileName, strGroupName, strYear, sLocation, sFileName)
                    End If

                    ' ApplicationClass starts a separate Excel instance. It is kept hidden while
                    ' the sheets are changed.
                    objExcel = New Microsoft.Office.Interop.Excel.ApplicationClass
                    Try
                        ' The path is built from sLocation, a backslash, sFileName and .xls, the
                        ' same way gf_SaveExcelFile builds it, so both must change together.
                        objWorkBook = objExcel.Workbooks.Open(sLocation & "\" & sFileName & ".xls")
                    Catch
                        ' objWorkBook is still Nothing at this point, because Open failed before
                        ' assigning it. Throw then passes the original exception to the outer
                        ' catch.
                        clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                        Throw
                    End Try
                    objExcel.Visible = False

                    Try
                        ' Every sheet in the exported workbook gets the same rework, so each must
                        ' have the same four title rows, with the sheet's name text in A2.
                        For Each objWorkSheet In objWorkBook.Worksheets
                            ' Activate makes ActiveWindow refer to this sheet, which the gridline
                            ' and freeze-pane settings below act on.
                            objWorkSheet.Activate()
                            objExcel.ActiveWindow.DisplayGridlines = True
                            ' Rows up to 1500 in columns A to D are unmerged so the four title
                            ' cells in column A can be copied to column B. Column A is deleted
                            ' after that.
                            objWorkSheet.Range("A1", "D1500").UnMerge()
                            objWorkSheet.Cells(1, 2) = objWorkSheet.Cells(1, 1)
                            objWorkSheet.Cells(2, 2) = objWorkSheet.Cells(2, 1)
                            objWorkSheet.Cells(3, 2) = objWorkSheet.Cells(3, 1)
                            objWorkSheet.Cells(4, 2) = objWorkSheet.Cells(4, 1)

                            ' After this deletion, the old column B, which now holds the copied
                            ' titles, becomes column A. All later column numbers refer to the
                            ' shifted layout.
                            objWorkSheet.Columns(1).delete()

                            ' At this point the column headings are on row 6. They move up to row
                            ' 5 once row 2 is deleted further down.
                            objWorkSheet.Cells(6, 1) = "Code"
                            objWorkSheet.Cells(6, 2) = "Description"

                            ' Level "1" gets three columns: code, description and amount. Every
                            ' other level, including "4", also gets period, transaction type,
                            ' journal number and journal date, with the amount in column 7.
                            If cboLevel.Text("ParameterID") = "1" Then
                                objWorkSheet.Cells(6, 3) = "Financial Statement Amount"
                                ' With level 1, the amount is in column 3, and a width of 15
                                ' leaves room for the figures.
                                objWorkSheet.Columns(3).ColumnWidth = 15
                            Else
                                objWorkSheet.Cells(6, 3) = "Period"
                                objWorkSheet.Cells(6, 4) = "Transaction Type"
                                objWorkSheet.Cells(6, 5) = "Journal No"
                                objWorkSheet.Cells(6, 6) = "Journal Date"
                                objWorkSheet.Cells(6, 7) = "Financial Statement Amount"
                                objWorkSheet.Columns(7).ColumnWidth = 15
                            End If

                            ' objRange spans A1:A2000. Cells(2) on a one-column range is A2, which
                            ' holds the second title line after the column shift.
                            objRange = objWorkSheet.Range("A1", "A2000")

                            ' Excel rejects a sheet name that is longer than 31 characters,
                            ' repeats another sheet's name, or contains : \ / ? * [ or ]. The text
                            ' in A2 must fit these rules, otherwise the inner catch ends the Excel
                            ' process.
                            objWorkSheet.Name = objRange.Cells(2).text

                            ' Column A holds the codes after the shift. Left alignment keeps codes
                            ' that were converted to numbers lined up with text codes.
                            objWorkSheet.Columns(1).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft

                            objExcel.ActiveWindow.DisplayGridlines = True
                            objWorkSheet.Range("A7:DZ1500").Activate()
                            ' Writing a range's Value back onto itself replaces formulas with
                            ' their results and makes Excel re-read text cells, so amounts that
                            ' were exported as text become numbers. Only rows 7 onward are
                            ' rewritten; the title and heading rows are left as they are.
                            objWorkSheet.Range("A7:DZ1500").Value = objWorkSheet.Range("A7:DZ1500").Value
                            ' Selecting A1 clears the large selection made by the Activate above
                            ' before rows are deleted.
                            objWorkSheet.Cells(1, 1).select()
                            ' The sheet name was read from A2 just above. This row is deleted only
                            ' afterwards, so the two steps must stay in this order.
                            objWorkSheet.Range("A2", "A2").EntireRow.Delete()

                            ' After row 2 is removed, the three remaining title lines are merged
                            ' again across columns A and B.
                            objWorkSheet.Range("A1", "B1").Merge()
                            ' Each title line is merged on its own row, giving three separate
                            ' two-cell merges rather than one block.
                            objWorkSheet.Range("A2", "B2").Merge()
                            objWorkSheet.Range("A3", "B3").Merge()


                            ' For levels other than "1", the sixth column is the one captioned
                            ' Journal Date above. Deleting it moves the amount column from G to F.
                            objWorkSheet.Columns(6).delete()
                            objWorkSheet.Cells(1, 1).Select()

                            ' Both branches select D6. Row 2 was deleted, so the headings now sit
                            ' on row 5. FreezePanes freezes everything above and to the left of
                            ' the active cell, which keeps rows 1 to 5 and columns A to C in view.
                            If cboLevel.Text("ParameterID") = "1" Then
                                objWorkSheet.Range("D6").Select()
                            Else
                                objWorkSheet.Range("D6").Select()
                            End If

                            ' FreezePanes acts on ActiveWindow, which follows the sheet activated
                            ' at the start of this loop pass.
                            objExcel.ActiveWindow.FreezePanes = True
                        Next
                    Catch ex As Exception
                        ' Any error while formatting the sheets ends the Excel instance through
                        ' gf_KillExcelProcess.
                        clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                    End Try

                    ' The loop variable objWorkSheet is passed in, but gf_SaveExcelFile reassigns
                    ' it to sheet 1 before saving. processId is passed through unchanged.
                    gf_SaveExcelFile(objExcel, objWorkSheet, objWorkBook, sLocation, sFileName, processId)

                Else
                    ' When the procedure returns no rows, no file is written and the user is told
                    ' that no errors were found.
                    Call gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            End If

            ' This also returns True when no rows were found or when the sheet formatting failed
            ' inside the inner try.
            gf_LoadSegmentErrorReport = True

        Catch ex As Exception
            ' Only an error of exactly type IOException is shown. The common file-in-use message
            ' is replaced with a shorter one. Other errors return False silently.
            If ex.GetType.ToString = "System.IO.IOException" Then
                Dim sError As String
                sError = ex.Message

                ' Both phrases must appear before the message is replaced. Any other IOException
                ' text is shown unchanged.
                If sError.Contains("The process cannot access the file") And sError.Contains("because it is being used by another process") Then
                    sError = "The process cannot access to the Excel file because it is already open"
                End If

                Call gclsError.gf_ErrorHandler(sError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If
            ' Whatever the error, the function returns False, including errors that showed no
            ' message.
            gf_LoadSegmentErrorReport = False
        End Try
    End Function

    ''' <summary>
    ''' This returns the fiscal year and period of the selected period through the ByRef arguments.
    ''' Single-digit periods are padded, so "3" becomes "03" and "12" stays as it is. If no row is
    ''' found, both outputs keep their incoming values.
    ''' </summary>
    Public Function gf_RetrieveFiscalPeriodYr(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                              ByRef sFiscalYear As String, _
                                              ByRef sFiscalPeriod As String) As Boolean
        Dim strSql As String = ""
        Dim dsPeriod As DataSet
        Dim paramPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)

        ' The join matches on GroupCode as well as Fin_Year_Code, so the year row must belong to
        ' the same company as the period.
        strSql = "SELECT M_Year.FiscalYear, M_Period.FiscalPeriod FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                 "     M_Year.GroupCode = M_Period.GroupCode AND " & _
                 "    M_Year.Fin_Year_Code = M_Period.Fin_Year_Code WHERE FIn_Period_Code = @FinPeriodCode"
        ' The period code comes from the picker's Fin_Period_Code column and is bound as
        ' @FinPeriodCode.
        paramPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")

        dsPeriod = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, New SqlParameter() {paramPeriodCode})

        With dsPeriod
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        With .Rows(0)
                            ' Assigning the item to a String converts it. A DBNull FiscalPeriod
                            ' raises an error, and because this function has no Try, the error
                            ' reaches the caller.
                            sFiscalPeriod = .Item("FiscalPeriod")
                            If sFiscalPeriod <> "" Then
                                ' Only one-character values are padded, so "3" becomes "03" while
                                ' "10" and longer values stay as they are.
                                If sFiscalPeriod.Length = 1 Then
                                    sFiscalPeriod = "0" & sFiscalPeriod
                                End If
                            End If
                            sFiscalYear = .Item("FiscalYear")
                        End With
                    End If
                End With
            End If
        End With
    End Function

    ''' <summary>
    ''' This fills the entity selection grid for the segment mapping error export. Rows come from
    ''' Finproc_M_Entity_MainSelect for GroupId and IEntityType, sorted by Description and then
    ''' GroupName.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef IEntityType As Integer, _
                                     Optional ByRef sGroupName As String = "") As Boolean
        Try
            Dim dsEntity As DataSet
            Dim strStoreProceduce As String
            Dim paramGroup As SqlParameter
            Dim paramEntityType As SqlParameter
            Dim dtEntity As DataTable
            Dim dvQuery As DataView

            ' With no grid passed, nothing is loaded and only the sGroupName step below runs.
            If Not dgvSummary Is Nothing Then
                paramGroup = New SqlParameter("@Group_Code", SqlDbType.Int)
                paramEntityType = New SqlParameter("@IEntityType", SqlDbType.Int)
                strStoreProceduce = "Finproc_M_Entity_MainSelect"
                paramGroup.Value = GroupId
                paramEntityType.Value = IEntityType

                dsEntity = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoreProceduce, New SqlParameter() {paramGroup, paramEntityType})

                dtEntity = New DataTable
                With dsEntity
                    If .Tables.Count > 0 Then
                        dtEntity = .Tables(0).Clone

                        dvQuery = New DataView(.Tables(0))
                        ' The DataView sorts the rows, and ToTable copies them in that order into
                        ' a new table. The grid therefore lists companies by Description, with
                        ' GroupName breaking ties.
                        dvQuery.Sort = "Description, GroupName" 'sort by the column that you want
                        dtEntity = dvQuery.ToTable("")
                    End If
                End With

                ' Existing columns are cleared first, so the Select and ProcessType columns
                ' inserted below are not added twice on a repeat call.
                dgvSummary.Columns.Clear()
                With dgvSummary
                    ' Binding after the Clear makes the grid create one column per table column.
                    ' The named columns below must exist in the procedure's result.
                    .DataSource = dtEntity
                    .Refresh()
                    .Columns("Fin_Entity_Main_Code").Visible = False
                    .Columns("Group_Code").Visible = False
                    .Columns("GroupName").Visible = False
                    .Columns("TrxDate").Visible = False
                    .Columns("Imediate_Holding_Company_Code").Visible = False

                    .Columns("Description").HeaderText = "Company"
                    .Columns("EntityType").HeaderText = "Entity Type"

                    ' Widths are derived from header length, e.g. "Entity Type" gives 11 × 5 = 55
                    ' and "Company" gives 7 × 40 = 280. The entity type width is set to 90 again
                    ' below.
                    .Columns("EntityType").Width = Len(.Columns("EntityType").HeaderText) * 5
                    .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 40

                    .Columns("Description").ReadOnly = True
                    ' GroupName is hidden above but still marked read-only, so it cannot be edited
                    ' if it is shown again.
                    .Columns("GroupName").ReadOnly = True
                    .Columns("EntityType").ReadOnly = True

                    ' The insert positions assume the bound table has at least eight columns. The
                    ' "Select" name is what gf_SegmentErrorValidate and the mapping export read.
                    .Columns.Insert(8, New DataGridViewCheckBoxColumn)
                    .Columns(8).HeaderText = "Select"
                    ' The Select column width is its header length times 15, so "Select" gives 6 ×
                    ' 15 = 90.
                    .Columns(8).Width = Len(.Columns(8).HeaderText) * 15
                    .Columns(8).Name = "Select"
                    .Columns(8).ReadOnly = False

                    ' ProcessType is a lookup column that is created but kept hidden.
                    .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                    .Columns(9).HeaderText = "Process Type"
                    .Columns(9).Name = "ProcessType"
                    .Columns(9).Width = 60

                    ' This replaces the width of 55 that was derived from the header length above.
                    .Columns("EntityType").Width = 90

                    .Columns(9).Visible = False
                    .Columns("IsGroup").Visible = False

                End With

                ' Hiding row headers leaves the Select tick box as the only per-row control on the
                ' left of the visible columns.
                dgvSummary.RowHeadersVisible = False
            End If

            If sGroupName <> "" Then
                sGroupName = gCompanyName
            End If

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' This exports the segment mapping error report for the entities ticked in the grid. It does
    ''' not use a period.
    ''' </summary>
    Public Function gf_LoadSegmentErrorReport(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                              ByRef sLocation As String, _
                                              ByRef sFileName As String, _
                                              ByRef iSegmentType As Integer) As Boolean
        Try
            Dim DS_Initial As DataSet
            Dim param_FinGroup As SqlParameter
            Dim param_FinEntity As SqlParameter
            Dim param_iSegmentType As SqlParameter
            Dim rptViewer As Microsoft.Reporting.WinForms.ReportViewer
            Dim strDsName As String
            Dim strRptFileName As String
            Dim strTitle As String
            Dim strGroupName As String
            Dim strYear As String
            Dim objExcel As Microsoft.Office.Interop.Excel.Application
            Dim objRange As Microsoft.Office.Interop.Excel.Range
            Dim objWorkBook As Microsoft.Office.Interop.Excel.Workbook
            Dim objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
            Dim processId As IntPtr

            Dim iLoop As Integer

            Dim sFinEntityCode As String
            sFinEntityCode = ""
            DS_Initial = New DataSet
            strTitle = ""
            strGroupName = ""
            rptViewer = New Microsoft.Reporting.WinForms.ReportViewer
            ' A fresh clsReportView replaces the shared one here, as in the other overload, so a
            ' parent form set earlier no longer applies to later reports.
            gclsReport = New MelbeTor.clsReportView
            'Set Value
            strRptFileName = "Rpt_SegmentErrorMapping.rdlc"
            strDsName = "DS_Temp_Rpt_QuanliyingSummary"
            ' These titles carry no detail word, since this overload has no level input. Any
            ' iSegmentType other than 1 to 3 leaves the title empty.
            If iSegmentType = 1 Then
                strTitle = "Business segment - segment mapping error report"
            ElseIf iSegmentType = 2 Then
                strTitle = "Customer location - segment mapping error report"
            ElseIf iSegmentType = 3 Then
                strTitle = "Assets location - segment mapping error report"
            End If

            param_FinGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            ' This parameter is NVarChar, not Int as in the other reports, because it carries the
            ' comma list built below rather than one code.
            param_FinEntity = New SqlParameter("@FinEntity", SqlDbType.NVarChar)
            param_iSegmentType = New SqlParameter("@SegmentType", SqlDbType.Int)

            ' With an empty grid, the loop and the trim are skipped, and an empty string is sent
            ' as @FinEntity.
            If dgvDetails.Rows.Count > 0 Then
                sFinEntityCode = ""
                For iLoop = 0 To dgvDetails.Rows.Count - 1
                    If dgvDetails.Rows(iLoop).Cells("Select").Value = True Then
                        ' The cell value is joined with &, so a numeric code is written as its
                        ' text and followed by a comma.
                        sFinEntityCode = sFinEntityCode & dgvDetails.Rows(iLoop).Cells("Fin_Entity_Main_Code").Value & ","
                    End If
                Next
                ' The selected entity codes are joined with commas and the trailing comma is cut
                ' off. For example, codes 12 and 40 give "12,40". At least one row must be
                ' selected, as gf_SegmentErrorValidate checks. With none, Left is given a length
                ' of -1 and the error ends in the catch below.
                sFinEntityCode = Strings.Left(sFinEntityCode, Len(sFinEntityCode) - 1)
            End If

            param_FinGroup.Value = gCompanyCode
            param_FinEntity.Value = sFinEntityCode
            param_iSegmentType.Value = iSegmentType

            ' Without a group picker, the header name is always the current company's name.
            strGroupName = gCompanyName
            ' The label is the PLReportYearly text alone, with no date, because this report takes
            ' no period.
            strYear = clsError.resourcesError.GetString("PLReportYearly")

            ' Only three parameters are sent: company, entity list and segment type.
            DS_Initial = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Segment_ErrorReportMapping", New SqlParameter() {param_FinGroup, param_FinEntity, param_iSegmentType})

            If DS_Initial.Tables.Count > 0 Then
                If DS_Initial.Tables(0).Rows.Count > 0 Then
                    If clsExtended.CheckFolderExists(sLocation) Then
                        gclsReport.gf_ExportExcel(rptViewer, DS_Initial, strTitle, strDsName, strRptFileName, strGroupName, strYear, sLocation, sFileName)
                    End If

                    objExcel = New Microsoft.Office.Interop.Excel.ApplicationClass
                    Try
                        objWorkBook = objExcel.Workbooks.Open(sLocation & "\" & sFileName & ".xls")
                    Catch
                        clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                        Throw
                    End Try
                    objExcel.Visible = False

                    Try
                        For Each objWorkSheet In objWorkBook.Worksheets
                            objWorkSheet.Activate()
                            objExcel.ActiveWindow.DisplayGridlines = True
                            ' Column A is deleted straight away here, with no unmerge or title
                            ' copy as in the period-based overload.
                            objWorkSheet.Columns(1).delete()
                            ' The range is only 1500 rows deep here, but only Cells(2), which is
                            ' A2, is read from it.
                            objRange = objWorkSheet.Range("A1", "A1500")
                            ' The sheet is named from A2 before row 2 is deleted further down, and
                            ' the same Excel sheet-name limits apply as in the other export.
                            objWorkSheet.Name = objRange.Cells(2).text

                            objWorkSheet.Columns(1).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            objWorkSheet.Columns(3).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft

                            objExcel.ActiveWindow.DisplayGridlines = True
                            objWorkSheet.Range("A5:DZ1500").Activate()
                            ' This is the same value rewrite as in the other error export, but it
                            ' starts at row 5 instead of row 7.
                            objWorkSheet.Range("A5:DZ1500").Value = objWorkSheet.Range("A5:DZ1500").Value
                            objWorkSheet.Cells(1, 1).select()
                            objWorkSheet.Range("A2", "A2").EntireRow.Delete()
                            ' Column width 50 applies to column E in the layout left after column
                            ' A was deleted.
                            objWorkSheet.Columns(5).columnwidth = 50
                            objWorkSheet.Columns(1).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            objWorkSheet.Columns(2).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            objWorkSheet.Columns(3).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                            objWorkSheet.Columns(4).HorizontalAlignment = Microsoft.Office.Interop.Excel.Constants.xlLeft
                        Next
                    Catch ex As Exception
                        clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
                    End Try

                    gf_SaveExcelFile(objExcel, objWorkSheet, objWorkBook, sLocation, sFileName, processId)
                Else
                    Call gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
            End If

            gf_LoadSegmentErrorReport = True
        Catch ex As Exception
            If ex.GetType.ToString = "System.IO.IOException" Then
                Dim sError As String
                sError = ex.Message

                If sError.Contains("The process cannot access the file") And sError.Contains("because it is being used by another process") Then
                    sError = "The process cannot access to the Excel file because it is already open"
                End If

                Call gclsError.gf_ErrorHandler(sError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If
            gf_LoadSegmentErrorReport = False
        End Try
    End Function

    ''' <summary>
    ''' This saves the reworked workbook, ends the Excel instance, and then offers to open the file.
    ''' Sheet 1 is selected first, so the saved file opens on it.
    ''' </summary>
    Public Function gf_SaveExcelFile(ByRef objExcel As Microsoft.Office.Interop.Excel.Application, _
                                ByRef objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, _
                                ByRef objWorkBook As Microsoft.Office.Interop.Excel.Workbook, _
                                ByRef sLocation As String, _
                                ByRef sFileName As String, _
                                ByRef processId As IntPtr) As Boolean
        Try
            ' Sheets(1) is the first sheet in tab order. Because the argument is ByRef, the
            ' caller's worksheet variable also points at it after the call.
            objWorkSheet = objWorkBook.Sheets(1)
            objWorkSheet.Select()
            ' Alerts are off during the save, so SaveAs overwrites an existing file without
            ' asking. They are switched back on right after.
            objExcel.DisplayAlerts = False
            ' A workbook whose path contains "http" is saved where it is. Any other workbook is
            ' saved as sLocation\sFileName.xls.
            If objWorkBook.Path.Contains("http") = False Then
                objWorkBook.SaveAs(sLocation & "\" & sFileName & ".xls", True)
            Else
                objWorkBook.Save()
            End If
            objExcel.DisplayAlerts = True
            ' Excel is ended before the question, so the file is released before the shell tries
            ' to open it.
            clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)

            ' MessageBox.Show returns a DialogResult, while the test below uses MsgBoxResult. Both
            ' enums give Yes the value 6, so the comparison still holds.
            lngMessage = MessageBox.Show(clsError.resourcesError.GetString("OpenExcelFile"), Application.ProductName & " " & Application.ProductVersion, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)

            Dim ExcelFile As ProcessStartInfo = New ProcessStartInfo()


            If lngMessage = MsgBoxResult.Yes Then
                ' With UseShellExecute, the .xls file opens in whatever program Windows has
                ' associated with that extension.
                ExcelFile.UseShellExecute = True
                ' The path is built the same way as in SaveAs above, so the file offered for
                ' opening is the one just saved.
                ExcelFile.FileName = sLocation & "\" & sFileName & ".xls"

                ' Process.Start returns at once, and this method does not wait for the opened
                ' program.
                Process.Start(ExcelFile)

            End If

        Catch ex As Exception
            ' On failure, Excel is still ended. Only an IOException is shown to the user.
            clsExtended.gf_KillExcelProcess(objExcel, objWorkBook)
            If ex.GetType.ToString = "System.IO.IOException" Then
                Call gclsError.gf_ErrorHandler(ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            End If
            gf_SaveExcelFile = False
        End Try
    End Function

    Public Sub gf_ProcessReportWithTB(ByRef MdiMain As Form, _
                                    ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                    ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef chkRemoveZero As CheckBox, _
                                    ByRef chkShowDetail As CheckBox, _
                                    ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                    ByRef rdYearToPeriod As RadioButton, _
                                    ByRef intCustomize As Integer, _
                                    ByRef chkCustomDetailTotalOnly As CheckBox, _
                                    Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim parmReportType As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String = ""
            Dim strBetweenPeriod As String
            Dim DataSet As DataSet


            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            ' The report type goes out as @iType here, not @iReportType as in gf_ProcessReport,
            ' but it takes the same values 0, 1 and 2.
            parmReportType = New SqlParameter("@iType", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss_WithTBAmt.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"
            paramGroupCode.Value = gCompanyCode
            paramProcessCode.Value = Nothing
            paramEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            sReportTitle = "Statement of Profit or Loss with TB amount"
            paramShowGroup.Value = True
            sGroupName = cboEntity.Text

            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' The report type is set here and the label in the block below. Both blocks key off
            ' the same radio.
            If rdYearToPeriod.Checked Then
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    parmReportType.Value = 1
                End If
                If rdYearToPeriod.Name <> "rdYearToQuarter" Then

                    parmReportType.Value = 0
                End If
            Else
                parmReportType.Value = 2
            End If

            If rdYearToPeriod.Checked Then
                strBetweenPeriod = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                If rdYearToPeriod.Name = "rdYearToQuarter" Then
                    Dim str As String
                    Dim paramQuaterCode As New SqlParameter("@QuaterCode", SqlDbType.NVarChar)
                    paramQuaterCode.Value = cboFromPeriod.Text
                    str = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                         " WHERE M_Year.FiscalYear='" & gCurrentYear & "'  " & _
                         "AND M_Period.Fin_Quater_Code= @QuaterCode AND M_Period.GroupCode=" & gCompanyCode & " ORDER BY FiscalPeriod DESC "
                    DataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, str, New SqlParameter() {paramQuaterCode})
                    If DataSet.Tables(0).Rows.Count > 0 Then
                        strBetweenPeriod = " BETWEEN '" & DataSet.Tables(0).Rows(DataSet.Tables(0).Rows.Count - 1).Item("FiscalPeriod") & "' " & _
                            " AND '" & DataSet.Tables(0).Rows(0).Item("FiscalPeriod") & "'"
                    End If
                    sYear = clsError.resourcesError.GetString("PLReportQuarterly") & " " & Format(CDate(DataSet.Tables(0).Rows(0).Item("EndDate")), "dd MMM yyyy")
                End If

                If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                    sYear = clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
                End If
            Else
                sYear = clsError.resourcesError.GetString("PLReportYearly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(paramToPeriod.Value, "EndDate")), "dd MMM yyyy")
            End If
            ' Twelve parameters are sent, the same set as gf_ProcessReport, with @iType carrying
            ' the basis.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProfitLossForexMain", New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, parmReportType, paramCustomDetailTotalOnly})

            If rptViewer Is Nothing Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))
            Else
                gclsReport.gf_ExecuteReport(True, rptViewer, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear)
            End If


        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Sub gf_ProcessReportCondensedTB(ByRef MdiMain As Form, _
                                    ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                    ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                    ByRef chkRemoveZero As CheckBox, _
                                    ByRef chkShowDetail As CheckBox, _
                                    ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                    ByRef rdYearToPeriod As RadioButton, _
                                    ByRef intCustomize As Integer, _
                                    ByRef chkCustomDetailTotalOnly As CheckBox)
        Try
            Dim paramGroupCode As SqlParameter
            Dim paramEntity As SqlParameter
            Dim paramProcessCode As SqlParameter
            Dim paramToPeriod As SqlParameter
            Dim paramLevel As SqlParameter
            Dim paramRemoveZero As SqlParameter
            Dim paramShowGroup As SqlParameter
            Dim paramCashFlow As SqlParameter
            Dim paramShowAcc As SqlParameter
            Dim parmTemplateCode As SqlParameter
            Dim paramCustomDetailTotalOnly As SqlParameter
            Dim ds As DataSet
            Dim sReportTitle As String
            Dim sGroupName As String
            Dim strRptFileName As String
            Dim strDSname As String
            Dim sYear As String
            Dim spName As String

            ' spName and sYear start empty. They are set only when rdYearToPeriod is checked.
            spName = ""
            sYear = ""

            paramGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramProcessCode = New SqlParameter("@FinParent", SqlDbType.Int)
            paramEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            paramLevel = New SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            paramShowGroup = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            paramShowAcc = New SqlParameter("@ShowAcc", SqlDbType.Bit)
            parmTemplateCode = New SqlParameter("@intCustomize", SqlDbType.Int)
            paramCustomDetailTotalOnly = New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            strRptFileName = "Rpt_ProfitLoss_WithTBAmt.rdlc"
            strDSname = "DS_Temp_Rpt_QuanliyingSummary"


            paramGroupCode.Value = gCompanyCode
            sReportTitle = "Statement of Profit or Loss with TB amount"
            sGroupName = cboEntity.Text
            ' The entity code is read without a blank test, so an empty entity picker sends an
            ' empty string for an Int parameter.
            paramProcessCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            ' As with @FinParent elsewhere, Nothing here means no value is sent for @FinEntity, so
            ' the procedure's default applies. The entity code travels in @FinParent instead.
            paramEntity.Value = Nothing
            paramShowGroup.Value = False
            paramToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paramLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramCashFlow.Value = False
            paramShowAcc.Value = chkShowDetail.Checked
            parmTemplateCode.Value = intCustomize
            paramCustomDetailTotalOnly.Value = chkCustomDetailTotalOnly.Checked

            ' Only the checked case chooses a procedure and label. The label uses the last period
            ' of gCurrentYear.
            If rdYearToPeriod.Checked = True Then
                spName = "Finproc_Rpt_ProfitLossCondensedYearTB"
                sYear = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(clsExtended.gf_retrieveMaxPeriod(gCurrentYear), "EndDate")), "dd MMM yyyy")
            End If

            ' The eleven parameters match those of the other condensed reports, with the entity
            ' code in @FinParent.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, New SqlParameter() {paramGroupCode, paramProcessCode, paramEntity, paramToPeriod, paramLevel, paramRemoveZero, paramShowGroup, paramCashFlow, paramShowAcc, parmTemplateCode, paramCustomDetailTotalOnly})

            ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, sReportTitle, strDSname, strRptFileName, sGroupName, sYear))

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up one Fin_CustomReport code for gCompanyCode in Trx_Custom_Report_Main. Unlike the
    ''' IS003 lookups in the disclosure-item methods, it also filters on Custom_Rpt_Type and reads
    ''' the column by name.
    ''' </summary>
    Public Function gf_RetrieveDefaultPLRptCode() As Integer
        Dim strSql As String
        Dim ds As DataSet

        Try

            gf_RetrieveDefaultPLRptCode = 0
            ds = New DataSet

            ' The default P&L layout is the custom report with code IS002 and type PL. The
            ' function returns 0 when there is no such row or when the query fails.
            strSql = "SELECT Fin_CustomReport FROM Trx_Custom_Report_Main WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & gCompanyCode & "' AND Custom_Rpt_Code = 'IS002' AND " & _
                        "Custom_Rpt_Type = 'PL'"
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several rows match, the first one returned is used. The column
                            ' value is converted to Integer when it is assigned to the result.
                            gf_RetrieveDefaultPLRptCode = .Rows(0).Item("Fin_CustomReport")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveDefaultPLRptCode = 0
        End Try
    End Function

    ''' <summary>
    ''' This checks the export folder. It must not be blank, and the folder must exist.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                ' Focus moves to the blank field, so the user can type the location straight away.
                txtImportLocation.Focus()
                Return False
            End If

            ' The blank check above runs first, so CheckFolderExists is never called with empty
            ' text.
            If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                Return False
            End If
            gf_Validate = True

        Catch ex As Exception
            ' Unlike the other validators, this one reports errors through gf_ErrorHandler with
            ' False before returning False.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function



#End Region

End Class
