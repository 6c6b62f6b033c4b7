' Prepares the Proof Of Noncontrolling Interest report. The seven-control overload of
' gf_IntializeForm binds the group, entity, period and level lookups, copies gTransactionYearType,
' picks a default group through clsEntity.DefaultGroup and sets the level to 4; the two-control
' overload binds only group and level. gf_Validate must pass before gf_ProcessReport runs.
' gf_ProcessReport fetches its data through gf_RetrieveRecord and shows it with the company name
' as subtitle. gf_RetrieveRecord picks one of two stored procedures depending on the Direct
' option, and only that option triggers the database check on entity formulas during validation.
#Region "Imports"
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Data
Imports System.Windows.Forms.Application
#End Region

Public Class clsProofOfMinorityInterest
    Inherits clsData

    '---------------------------------------------------------------------------------------------------
    ' Description:  Variable Declaration
    ' Date       :  11 Aug 2008
    '---------------------------------------------------------------------------------------------------
#Region "Variables"
    ''' <summary>
    ''' Report viewer helper owned by this instance and used only by gf_ProcessReport.
    ''' </summary>
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Year type text copied during the seven-control initialisation; it is shown on the period
    ''' label and placed in front of the period text in the report caption.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Entity helper used to select a default group once the group lookup is bound.
    ''' </summary>
    Private pclsEntity As New clsEntity
#End Region

#Region "Function/Sub Routine List"
    '---------------------------------------------------------------------------------------------------
    ' Description:  List Of All Subroutine & Function In This Class
    ' Date       :  11 Aug 2008
    '---------------------------------------------------------------------------------------------------
#Region "General Function"
    '---------------------------------------------------------------------------------------------------
    ' 1. Function Private 
    '---------------------------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------------------------
    ' 2. Function Public 
    '---------------------------------------------------------------------------------------------------
    'Inherits From Class Cls Data
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function
    Public Overrides Function gf_SaveRecord() As Boolean
    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function
    Public Overrides Function gf_Validate() As Boolean
    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    ''' <summary>
    ''' The group lookup lists IsGroup entities with descriptions from M_Entity_Details. The entity
    ''' lookup lists every entity of the company by its main description. Both filter on
    ''' gCompanyCode.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEnntity As DrateTix.FMerge_LookUp, ByRef chkJournal As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Windows.Forms.Label) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType
            With cboGroup
                .ConnectionString = strConnection

                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             " FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                             "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Each single quote in gCompanyCode is doubled so the value stays inside the
                ' quoted literal.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            With cboEnntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"

                .WhereClause = "Where Group_Code='" & Replace(gCompanyCode, "'", "''") & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With


            '---------------------------------------------------------------------------------------------------
            ' From Period
            '--------------------------------------------------------------------------------------------------- 
            Call clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
            ' The period lookup is filled by the shared helper, and the label shows the year type
            ' copied at the top.
            lblFromPeriod.Text = pgTransactionYearType
            '---------------------------------------------------------------------------------------------------
            ' Level
            '--------------------------------------------------------------------------------------------------- 
            With cboLevel
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter"

                .WhereClause = "Where ParameterType='Level'"
                ' This level lookup lists ParameterType Level rows and returns ParameterID;
                ' gf_RetrieveRecord reads the ParameterID column of the selection.
                .ReturnValue = "ParameterID"
            End With
            ' This runs only after cboGroup has its query and filter; the level then defaults to
            ' 4. An error in any step goes to gclsError and skips the remaining steps.
            Call pclsEntity.DefaultGroup(cboGroup)
            cboLevel.Text = 4

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Data comes from gf_RetrieveRecord with blnIsReport True. The subtitle is gCompanyName
    ''' whatever group or entity is chosen, and the caption is the year type, a space and the period
    ''' text.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef MdiMain As Form, _
                                ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef chkRemoveZero As CheckBox, _
                                ByRef chkShowDetail As CheckBox, _
                                ByRef cboLevel As DrateTix.FMerge_LookUp, _
                                ByRef rbtnDirect As Windows.Forms.RadioButton, _
                                ByRef rbtnEffective As Windows.Forms.RadioButton, _
                                ByRef rbtnFixed As Windows.Forms.RadioButton, _
                                ByRef cboPercentageShareholding As DrateTix.FMerge_LookUp)
        Dim dsData As DataSet
        Dim strTableName, strReportName As String
        Dim strReportTitle As String

        Try
            strReportName = "Rpt_ProofOfMinorityInterest.rdlc"
            strTableName = "DS_Temp_Rpt_QuanliyingSummary"
            strReportTitle = "Proof Of Noncontrolling Interest"
            ' If retrieval fails, gf_RetrieveRecord reports the error and returns an empty
            ' DataSet, so the report is still executed, with no rows.
            dsData = gf_RetrieveRecord(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rbtnDirect, rbtnEffective, rbtnFixed, cboPercentageShareholding, True)

            clsData.ShowForm(Me.gclsReport.gf_ExecuteReport(True, Rpt_Container, dsData, strReportTitle, strTableName, strReportName, gCompanyName, pgTransactionYearType & " " & cboFromPeriod.Text))
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the selections into fourteen parameters and runs the matching stored procedure. dsData
    ''' starts as an empty DataSet and is returned after the Try block, so any failure yields an
    ''' empty DataSet rather than Nothing.
    ''' </summary>
    Overloads Function gf_RetrieveRecord(ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rbtnDirect As Windows.Forms.RadioButton, ByRef rbtnEffective As Windows.Forms.RadioButton, ByRef rbtnFixed As Windows.Forms.RadioButton, ByRef cboPercentageShareholding As DrateTix.FMerge_LookUp, Optional ByRef blnIsReport As Boolean = True) As DataSet
        Dim dsData As DataSet = New DataSet

        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmFinParent As SqlClient.SqlParameter
        Dim prmEntityCode As SqlClient.SqlParameter
        Dim prmPeriod As SqlClient.SqlParameter
        Dim prmLevel As SqlClient.SqlParameter
        Dim paramRemoveZero As SqlClient.SqlParameter
        Dim prmGroupOnly As SqlClient.SqlParameter
        Dim paramShowAcc As SqlClient.SqlParameter
        Dim prmDirect As SqlClient.SqlParameter
        Dim prmEffective As SqlClient.SqlParameter
        Dim prmFixed As SqlClient.SqlParameter
        Dim prmFixedType As SqlClient.SqlParameter
        Dim prmIsReport As SqlClient.SqlParameter
        Dim prmCustomReport As SqlClient.SqlParameter 'Add 06 May 2009

        Try
            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinParent = New SqlClient.SqlParameter("@FinParent", SqlDbType.Int)
            prmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            prmPeriod = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)
            prmLevel = New SqlClient.SqlParameter("@intLevel", SqlDbType.Int)
            paramRemoveZero = New SqlClient.SqlParameter("@bRemoveZero", SqlDbType.Bit)
            prmGroupOnly = New SqlClient.SqlParameter("@bGroupOnly", SqlDbType.Bit)
            paramShowAcc = New SqlClient.SqlParameter("@ShowAcc", SqlDbType.Bit)
            prmDirect = New SqlClient.SqlParameter("@bDirect", SqlDbType.Bit)
            prmEffective = New SqlClient.SqlParameter("@bEffective", SqlDbType.Bit)
            prmFixed = New SqlClient.SqlParameter("@bFixed", SqlDbType.Bit)
            prmFixedType = New SqlClient.SqlParameter("@FixedType", SqlDbType.NVarChar, 50)
            prmIsReport = New SqlClient.SqlParameter("@IsReport", SqlDbType.Bit)
            prmCustomReport = New SqlClient.SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit) 'Cust Code Add 06 May 2009
            'Assign Parameter Value
            prmGroupCode.Value = gCompanyCode
            prmFinParent.Value = Nothing
            ' A selected group takes priority as @EntityCode; the entity's code is used only when
            ' the group is blank. For example, with the group blank and an entity chosen, the
            ' entity's Fin_Entity_Main_Code is sent. @bGroupOnly is False either way.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False
            Else
                prmEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False

            End If
            ' Period and level are sent as codes from lookup columns, not as their displayed text.
            prmPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            paramRemoveZero.Value = chkRemoveZero.Checked
            paramShowAcc.Value = chkShowDetail.Checked
            prmDirect.Value = rbtnDirect.Checked
            prmEffective.Value = rbtnEffective.Checked
            prmFixed.Value = rbtnFixed.Checked
            ' @FixedType is declared NVarChar(50) and carries the shareholding lookup's text;
            ' gf_Validate requires that text only when Fixed is chosen.
            prmFixedType.Value = cboPercentageShareholding.Text
            prmIsReport.Value = blnIsReport
            ' @CustomDetailTotalOnly is always False from this method.
            prmCustomReport.Value = False 'Cust Code Add 06 May 2009
            ' With Direct unchecked, Finproc_Rpt_ProofOfMinorityInterest runs with thirteen
            ' parameters, including the effective, fixed and fixed type choices, @IsReport and
            ' @CustomDetailTotalOnly. With Direct checked, the _Direct procedure runs with only
            ' the eight common parameters, so the choice of procedure itself carries the Direct
            ' option.
            If rbtnDirect.Checked = False Then
                dsData = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProofOfMinorityInterest", prmGroupCode, prmFinParent, prmEntityCode, prmPeriod, prmLevel, paramRemoveZero, prmGroupOnly, paramShowAcc, prmEffective, prmFixed, prmFixedType, prmIsReport, prmCustomReport) 'Cust Code Change 06 May 2009
            Else
                dsData = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_ProofOfMinorityInterest_Direct", prmGroupCode, prmFinParent, prmEntityCode, prmPeriod, prmLevel, paramRemoveZero, prmGroupOnly, paramShowAcc)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return dsData
    End Function

    ''' <summary>
    ''' Binds only group and level, without the period, entity or default group; the level again
    ''' defaults to 4. On error it reports through gclsError and returns Nothing, which a Boolean
    ''' function returns as False.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboGroup
                .ConnectionString = strConnection

                ' This group query has no NOLOCK hint and no ORDER BY, unlike the group query in
                ' the seven-control overload.
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             " FROM M_Entity_Main INNER JOIN M_Entity_Details " & _
                             "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                .WhereClause = "Where M_Entity_Main.Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND M_Entity_Main.IsGroup='True'"
                .ReturnValue = "Description"
            End With

            '---------------------------------------------------------------------------------------------------
            ' Level
            '--------------------------------------------------------------------------------------------------- 
            With cboLevel
                .ConnectionString = strConnection

                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter"

                .WhereClause = "Where ParameterType='Level'"
                .ReturnValue = "ParameterID"
            End With
            cboLevel.Text = 4

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks in order that a report type is chosen, that Fixed has a shareholding, and, for
    ''' Direct, the private formula check. The first failure sets its message and returns False; an
    ''' exception also gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, _
                               ByRef rbtnDirect As Windows.Forms.RadioButton, _
                               ByRef rbtnEffective As Windows.Forms.RadioButton, _
                               ByRef rbtnFixed As Windows.Forms.RadioButton, _
                               ByRef cboPercentageShareholding As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_Validate = True
            ' When no option is chosen, all three radio buttons get the same marker, so the
            ' message appears beside each of them.
            If rbtnDirect.Checked = False And rbtnEffective.Checked = False And rbtnFixed.Checked = False Then

                ErrorProvider.SetError(rbtnDirect, resourcesError.GetString("InvalidReportType"))
                ErrorProvider.SetError(rbtnEffective, resourcesError.GetString("InvalidReportType"))
                ErrorProvider.SetError(rbtnFixed, resourcesError.GetString("InvalidReportType"))
                Return False
            End If

            If rbtnFixed.Checked = True And Trim(cboPercentageShareholding.Text) = "" Then
                ErrorProvider.SetError(cboPercentageShareholding, resourcesError.GetString("InvalidFixedShareholding"))
                Return False
            End If

            If rbtnDirect.Checked = True Then
                ' Only Direct reports need the database check; Effective and Fixed pass once the
                ' checks above succeed.
                If gf_Validate(ErrorProvider, cboEntity) = False Then
                    Return False
                End If
            End If

        Catch ex As Exception
            gf_Validate = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '08 Dec 2008 (Next Enhancement)
    Private Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        ' When the company has an entity with EntityTypeCode 2 whose history row has no end date,
        ' at least one M_Entity_Formula row must exist for the company. Otherwise cboEntity gets
        ' the formula error and the method returns False.
        Dim dsData As DataSet
        Dim strSQL As String
        Dim blnHaveAssociateCompany As Boolean
        Try
            gf_Validate = True
            dsData = New DataSet
            blnHaveAssociateCompany = False
            ''Check have associate company current year
            strSQL = "SELECT COUNT(*) FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
                     "INNER JOIN M_EntityType WITH (NOLOCK) ON Trx_Entity_History.EntityTypeCode = M_EntityType.EntityTypeCode " & _
                     "WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND EndDate IS NULL AND M_EntityType.EntityTypeCode = 2"

            ' The first query counts history rows with no EndDate for the company's entities whose
            ' EntityTypeCode is 2.
            dsData = gf_ExecuteDataset(strSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first cell of the first row holds COUNT(*), and any value above
                            ' 0 sets the flag. With no table or no row the flag stays False and
                            ' the formula check is skipped.
                            If .Rows(0)(0) > 0 Then
                                blnHaveAssociateCompany = True
                            End If
                        End If
                    End With
                End If
            End With

            If blnHaveAssociateCompany = True Then
                'Check the Entity is selected. so all entity already input formula. and result => Selected Entity, Other Group (D126/Denominator) 
                strSQL = "SELECT COUNT(*) FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"

                ' The first DataSet is disposed before the variable is reused for the formula
                ' count.
                dsData.Dispose()
                dsData = gf_ExecuteDataset(strSQL)

                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' For example, a count of 3 passes and a count of 0 fails; if the
                                ' result has no table or no row, the method keeps True.
                                If .Rows(0)(0) = 0 Then
                                    ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidEntityFormula"))
                                    Return False
                                End If
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            ' Any exception marks validation as failed after the error is reported.
            gf_Validate = False
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region
#End Region



End Class
