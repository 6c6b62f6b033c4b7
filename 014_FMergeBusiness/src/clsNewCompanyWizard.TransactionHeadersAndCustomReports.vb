' Copies template data held in in-memory DataTables into the database for a newly created group:
' cash flow transaction headers with their sub-category details, user group access rows, account
' types with segmentation setup, industries, and custom reports with their range details. Each
' method walks its DataTable row by row. It creates one set of SqlParameter objects up front and
' overwrites their values for every row before calling a stored procedure through clsConnection.
' The DataTable fields must be filled before these methods run. Header and report inserts return
' new keys through output parameters, and the detail methods use those keys to re-link template
' child rows to the new parent rows.
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeControl.clsExtended

Partial Public Class clsNewCompanyWizard
    Inherits clsData

    ''' <summary>
    ''' Child rows of the cash flow header template. pf_CreateTransactionHeaderDetail filters them
    ''' by the template's Fin_TransactionHeaderCode, not by the newly inserted key.
    ''' </summary>
    Private dtCashFlowTransactionHeaderDetail As DataTable
    Private dtAccountType As DataTable
    Private dtIndustries As DataTable
    ''' <summary>
    ''' Custom report template rows. Their Fin_CustomReport value is the template key that
    ''' pf_CustomizeDetail matches against the Fin_CustomReport column of dtCustomizeReportDetail.
    ''' </summary>
    Private dtCustomizeReport As DataTable
    Private dtCustomizeReportDetail As DataTable
    ''' <summary>
    ''' Header template read by pf_CreateTransactionHeader. Each row must carry HeaderDescription,
    ''' TransactionHeaderCode, Description, Show and Fin_TransactionHeaderCode, or the Item lookups
    ''' throw and the method returns False.
    ''' </summary>
    Private dtTrxHeaderTemplate1 As DataTable
    ''' <summary>
    ''' Created with the instance and reused for the segmentation setup of every account type
    ''' inserted by pf_CreateAccountType.
    ''' </summary>
    Private pclsGroupProfile As New clsGroupProfile
#Region "Create Cash Flow Transaction Header"
    ''' <summary>
    ''' Inserts one cash flow transaction header per template row for sGroupCode, then copies that
    ''' row's details under the key the insert returns. It stops and returns False on the first
    ''' failed detail copy, and headers inserted in earlier iterations are not removed here.
    ''' </summary>
    Private Function pf_CreateTransactionHeader(ByVal sGroupCode As String) As Boolean
        Try

            ' Takes a reference to the field rather than a copy. If the field is Nothing, dt.Rows
            ' throws and the Catch returns False.
            Dim dt As DataTable = Me.dtTrxHeaderTemplate1
            Dim ds As DataSet

            Dim sqlParaFinCFHeader As SqlParameter
            Dim sqlParaFin_TransactionHeaderCode As SqlParameter
            Dim sqlParaGroupCode As SqlParameter
            Dim sqlParaTransactionHeaderCode As SqlParameter
            Dim sqlParaDescription As SqlParameter
            Dim sqlParaShow As SqlParameter
            Dim sqlParaLoginId As SqlParameter
            Dim sqlParaReturn As SqlParameter

            Dim sFinCFHeaderCode As String
            Dim sSql As String

            Dim s As String
            Dim a As Integer


            ' The parameters are built once outside the loop. Every value is reassigned on each
            ' iteration, so no value from the previous row carries over.
            sqlParaFin_TransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.NVarChar, 20)
            sqlParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            sqlParaTransactionHeaderCode = New SqlParameter("@TransactionHeaderCode", SqlDbType.NVarChar, 20)
            sqlParaDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sqlParaShow = New SqlParameter("@Show", SqlDbType.NVarChar, 20)
            sqlParaFinCFHeader = New SqlParameter("@Fin_HeaderCode", SqlDbType.NVarChar, 20)
            sqlParaLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            ' Output parameter that receives the key of the newly inserted header. It is handed to
            ' the detail copy as the parent key.
            sqlParaReturn = New SqlParameter("@FinTransactionHeaderCodeReturn", SqlDbType.NVarChar, 20)

            s = "Finproc_M_CashFlow_TransactionHeaderInsert"
            sqlParaReturn.Direction = ParameterDirection.Output

            If dt.Rows.Count > 0 Then
                For a = 0 To dt.Rows.Count - 1
                    ' Resolves the parent cash flow header by matching its description, not a
                    ' code. When several rows match, the first row returned is used; when none
                    ' match, an empty string is sent as @Fin_HeaderCode.
                    sSql = "SELECT * FROM M_CashFlow_Header WITH (NOLOCK)  WHERE Description= @HeaderDescription"
                    ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, New SqlParameter("@HeaderDescription", dt.Rows(a).Item("HeaderDescription").ToString))

                    If ds.Tables(0).Rows.Count > 0 Then
                        sqlParaFinCFHeader.Value = ds.Tables(0).Rows(0).Item("Fin_HeaderCode")
                    Else
                        sqlParaFinCFHeader.Value = ""
                    End If

                    ' The key is sent empty on every insert, and the new key comes back through
                    ' @FinTransactionHeaderCodeReturn.
                    sqlParaFin_TransactionHeaderCode.Value = ""
                    sqlParaGroupCode.Value = sGroupCode
                    sqlParaTransactionHeaderCode.Value = dt.Rows(a).Item("TransactionHeaderCode")
                    sqlParaDescription.Value = dt.Rows(a).Item("Description")
                    sqlParaShow.Value = dt.Rows(a).Item("Show")
                    sqlParaLoginId.Value = gLoginId

                    Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, s, sqlParaFin_TransactionHeaderCode, sqlParaGroupCode, _
                                                                 sqlParaTransactionHeaderCode, sqlParaDescription, sqlParaShow, sqlParaFinCFHeader, _
                                                                 sqlParaLoginId, sqlParaReturn)

                    ' Holds the template's own key, not the new one. For example, template header
                    ' 5 inserted as new header 37 copies the detail rows tagged 5 and stores them
                    ' under 37.
                    sFinCFHeaderCode = dt.Rows(a).Item("Fin_TransactionHeaderCode")

                    If Not pf_CreateTransactionHeaderDetail(sFin_TransactionCode:=sFinCFHeaderCode, sReturnFinTransactionHeaderCodeReturn:=sqlParaReturn.Value) Then
                        Return False
                    End If

                Next a
            End If
            ' Clears only the local reference. dtTrxHeaderTemplate1 still holds the table.
            dt = Nothing

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row per template detail whose Fin_TransactionHeaderCode equals
    ''' sFin_TransactionCode. Each row gets the new header key and the sub-category key that
    ''' pf_SubCat resolves for the group. If no template rows match, nothing is inserted and the
    ''' method returns True.
    ''' </summary>
    Private Function pf_CreateTransactionHeaderDetail(ByRef sFin_TransactionCode As String, ByRef sReturnFinTransactionHeaderCodeReturn As String) As Boolean

        Try

            Dim sWhere As String
            Dim drArray() As DataRow

            ' The code is appended without quotes, so Select compares it as a number, e.g. "5"
            ' gives "Fin_TransactionHeaderCode = 5". An empty code makes an invalid filter
            ' expression, and the resulting exception ends in the Catch.
            sWhere = "Fin_TransactionHeaderCode = " & sFin_TransactionCode
            drArray = Me.dtCashFlowTransactionHeaderDetail.Select(sWhere)

            Dim sqlParaFin_TransactionHeaderCode As SqlParameter
            Dim sqlParaSubCode As SqlParameter

            Dim s As String

            ' The header key arrives as the string output of the header insert but is sent as Int,
            ' so it must hold digits for the call to succeed.
            sqlParaFin_TransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            sqlParaSubCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            s = "Finproc_M_CashFlow_TransactionHeaderDetailInsert"

            For a As Integer = 0 To drArray.Length - 1

                sqlParaFin_TransactionHeaderCode.Value = sReturnFinTransactionHeaderCodeReturn
                ' pf_SubCat returns 0 for a blank code, for a code with no match and after any
                ' error inside it, so such details are inserted with sub-category 0.
                sqlParaSubCode.Value = pf_SubCat(sSubCategoryCode:=drArray(a).Item("SubCategoryCode"), _
                                                 sDescription:=drArray(a).Item("Description"))

                ' The call's return value is ignored here, so a zero result still counts as
                ' success.
                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, s, sqlParaFin_TransactionHeaderCode, sqlParaSubCode)

            Next a

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Looks up the group's Fin_SubCategoryCode for a template sub-category code and description.
    ''' It uses the instance's sGroupCode rather than an argument, so that member must be set before
    ''' header creation runs.
    ''' </summary>
    Private Function pf_SubCat(ByRef sSubCategoryCode As String, ByRef sDescription As String) As Integer
        Try
            Dim ds As DataSet
            Dim s As String
            Dim sqlParaGroupCode As SqlParameter
            Dim sqlParaSubCode As SqlParameter
            Dim sqlParaDesc As SqlParameter

            s = "Finproc_M_CashFlow_SubCategory_ImportSelect"
            sqlParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParaSubCode = New SqlParameter("@SubCode", SqlDbType.NVarChar, 20)
            sqlParaDesc = New SqlParameter("@Desc", SqlDbType.NVarChar, 100)

            ' A blank code returns 0 before any database call.
            If sSubCategoryCode = "" Then
                Return 0
            End If

            sqlParaGroupCode.Value = Me.sGroupCode
            sqlParaSubCode.Value = sSubCategoryCode
            sqlParaDesc.Value = sDescription

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, s, sqlParaGroupCode, sqlParaSubCode, sqlParaDesc)

            ' When no row comes back, or when an exception is swallowed by the empty Catch,
            ' execution falls past End Try and the Integer function returns its default of 0.
            If ds.Tables(0).Rows.Count > 0 Then
                Return CType(ds.Tables(0).Rows(0).Item("Fin_SubCategoryCode"), Integer)
            End If

        Catch ex As Exception

        End Try

    End Function

#End Region

#Region "Assign UserGroup rights for the new Group"

    ''' <summary>
    ''' Grants access to the new group: user group 1 for login 1, user group 2 for login 2, and user
    ''' group 2 for every other login that already holds user group 2 in any group. The
    ''' If(sGroupCode, "") calls send an empty string in place of Nothing.
    ''' </summary>
    Private Function pf_AssignUserGroup(ByRef sGroupCode As String) As Boolean

        Try
            Dim ds As DataSet
            Dim ds2 As DataSet
            Dim sSqlString As String
            Dim i As Integer

            ds = New DataSet

            'Admin Login
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, "Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('1', " & _
            "@GroupCode,'1' ) ", New SqlParameter("@GroupCode", If(sGroupCode, "")))
            ds.Dispose()

            'SuperAdmin Login
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, "Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('2', " & _
            "@GroupCode,'2' ) ", New SqlParameter("@GroupCode", If(sGroupCode, "")))
            ds.Dispose()

            ' Runs after the two fixed inserts. Logins 1 and 2 are excluded so they do not get a
            ' second row, and DISTINCT gives each remaining login one insert even when it holds
            ' user group 2 in many groups.
            sSqlString = "SELECT DISTINCT LoginId FROM M_UserGroup_Access WITH (NOLOCK) WHERE LoginId <> 1 and LoginId <>2 and Fin_UserGroupCode=2"

            ds = clsConnection.gf_ExecuteDataset(sSqlString)

            'Assign GroupId For Other UserGroup
            If ds.Tables(0).Rows.Count > 0 Then

                For i = 0 To ds.Tables(0).Rows.Count - 1

                    ' One insert per login found. A failed insert throws into the Catch and
                    ' returns False, leaving the rows already added.
                    ds2 = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, "Insert INTO M_UserGroup_Access(Fin_UserGroupCode, GroupCode, LoginId) VALUES ('2', " & _
                    "@GroupCode,@LoginId)", New SqlParameter("@GroupCode", If(sGroupCode, "")), New SqlParameter("@LoginId", ds.Tables(0).Rows(i).Item("LoginId")))


                Next


            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region

#Region "Create Account Type"

    ''' <summary>
    ''' Inserts each account type template row for sGroupCode, reads back its generated
    ''' Fin_AccountTypeCode, and runs segmentation setup with the three checkboxes passed through.
    ''' Any missing read-back or failed setup stops the loop and returns False, leaving earlier
    ''' account types in place.
    ''' </summary>
    Private Function pf_CreateAccountType(ByVal sGroupCode As String, ByRef chkIndustries As CheckBox, ByRef chkCustomerLocation As CheckBox, ByRef chkCustomerAssets As CheckBox) As Boolean
        Try

            Dim ds As DataSet

            Dim sqlParaGroupCode As SqlParameter
            Dim sqlParaAccountTypeCode As SqlParameter
            Dim sqlParaDescription As SqlParameter
            Dim sqlParaType As SqlParameter
            Dim sqlParaPrimarySegment As SqlParameter
            Dim sqlParaSecondary_Segment As SqlParameter

            Dim s As String
            Dim sSql As String

            s = "Finproc_M_AccountTypeInsert"

            sqlParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            sqlParaAccountTypeCode = New SqlParameter("@AccountTypeCode", SqlDbType.NVarChar, 20)
            sqlParaDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sqlParaType = New SqlParameter("@Fin_Type", SqlDbType.NVarChar, 20)
            sqlParaPrimarySegment = New SqlParameter("@Primary_Segment", SqlDbType.NVarChar, 100)
            sqlParaSecondary_Segment = New SqlParameter("@Secondary_Segment", SqlDbType.NVarChar, 20)

            With Me.dtAccountType
                Dim i As Integer
                For i = 0 To .Rows.Count - 1

                    sqlParaGroupCode.Value = sGroupCode
                    sqlParaAccountTypeCode.Value = .Rows(i).Item("AccountTypeCode")
                    sqlParaDescription.Value = .Rows(i).Item("Description")
                    sqlParaType.Value = .Rows(i).Item("Fin_Type")
                    sqlParaPrimarySegment.Value = .Rows(i).Item("Primary_Segment")
                    sqlParaSecondary_Segment.Value = .Rows(i).Item("Secondary_Segment")

                    Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, s, sqlParaGroupCode, sqlParaAccountTypeCode, sqlParaDescription, sqlParaType, sqlParaPrimarySegment, sqlParaSecondary_Segment)

                    ' The read-back matches on group, code, description, type and secondary
                    ' segment but not on Primary_Segment. The first matching row supplies the key.
                    sSql = "SELECT Fin_AccountTypeCode, AccountTypeCode FROM M_AccountType WITH (NOLOCK) WHERE GroupCode = @GroupCode AND AccountTypeCode = @AccountTypeCode AND " & _
                           "      Description = @Description AND " & _
                           "      Fin_Type = @Fin_Type AND Secondary_Segment = @Secondary_Segment"

                    ' Each value goes through ToString, so a DBNull column value is sent as an
                    ' empty string and only matches stored empty strings.
                    ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, New SqlParameter("@GroupCode", If(sGroupCode, "")), _
                           New SqlParameter("@AccountTypeCode", sqlParaAccountTypeCode.Value.ToString), _
                           New SqlParameter("@Description", sqlParaDescription.Value.ToString), _
                           New SqlParameter("@Fin_Type", sqlParaType.Value.ToString), _
                           New SqlParameter("@Secondary_Segment", sqlParaSecondary_Segment.Value.ToString))


                    ' Both a missing result table and an empty result are treated as failure,
                    ' because segmentation cannot run without the new account type key.
                    If ds.Tables.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            If Not Me.pclsGroupProfile.pf_SegmentationSetup(sGroupCode, ds.Tables(0).Rows(0).Item("Fin_AccountTypeCode"), ds.Tables(0).Rows(0).Item("AccountTypeCode"), chkIndustries, chkCustomerLocation, chkCustomerAssets) Then Return False
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Next
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#Region "Create Industries"

    Private Function pf_CreateIndustries(ByVal sGroupCode As String)
        Try
            Dim sqlParaGroupCode As SqlParameter
            Dim sqlParaIndustriesCode As SqlParameter
            Dim sqlParaFin_IndustriesCode As SqlParameter
            Dim sqlParaDescription As SqlParameter
            Dim sqlParaLoginId As SqlParameter
            Dim sqlParaReturn As SqlParameter
            Dim s As String

            s = "Finproc_M_IndustryInsert"

            sqlParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
            sqlParaFin_IndustriesCode = New SqlParameter("@Fin_IndustriesCode", SqlDbType.NVarChar, 20)
            sqlParaIndustriesCode = New SqlParameter("@IndustriesCode", SqlDbType.NVarChar, 20)
            sqlParaDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sqlParaLoginId = New SqlParameter("@LoginId", SqlDbType.NVarChar, 20)
            sqlParaReturn = New SqlParameter("@FinIndustriesCodeReturn", SqlDbType.NVarChar, 20)
            sqlParaReturn.Direction = ParameterDirection.Output


            With Me.dtIndustries
                Dim i As Integer
                For i = 0 To .Rows.Count - 1

                    sqlParaGroupCode.Value = sGroupCode
                    ' 0 is sent as the key on every insert.
                    sqlParaFin_IndustriesCode.Value = 0

                    sqlParaIndustriesCode.Value = .Rows(i).Item("IndustriesCode")
                    sqlParaDescription.Value = .Rows(i).Item("Description")
                    sqlParaLoginId.Value = gLoginId

                    Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, s, sqlParaGroupCode, sqlParaFin_IndustriesCode, sqlParaIndustriesCode, _
                                                                    sqlParaDescription, sqlParaLoginId, sqlParaReturn)

                Next
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "Customisation setup for new group"
    ''' <summary>
    ''' Inserts each custom report template row for the instance's group and copies the detail
    ''' ranges that belong to it under the new report key.
    ''' </summary>
    Private Function pf_CustomizeMain() As Boolean
        Try

            Dim sqlParaFin_CustomReport As SqlParameter
            Dim sqlParaGroupCode As SqlParameter
            Dim sqlParaCustom_Rpt_Code As SqlParameter
            Dim sqlParaCustom_Rpt_Name As SqlParameter
            Dim sqlParaCustom_Rpt_Description As SqlParameter
            Dim sqlParaCustom_Rpt_Type As SqlParameter
            Dim sqlParaCustom_Rpt_Group As SqlParameter
            Dim sqlParaCustom_Rpt_Publish As SqlParameter
            Dim sqlParaAssemblyName As SqlParameter
            Dim sqlParaLoginId As SqlParameter
            Dim sqlParaFin_CustomReportReturn As SqlParameter

            ' The result is set to True before the loop and changes only in the Catch. A report
            ' whose insert returns 0 is skipped without affecting the result, and a failed detail
            ' copy is ignored too.
            pf_CustomizeMain = True

            Dim s As String
            Dim ss As String

            s = "Finproc_Trx_Custom_Report_MainInsert"
            ss = ""

            sqlParaFin_CustomReport = New SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            sqlParaGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParaCustom_Rpt_Code = New SqlParameter("@Custom_Rpt_Code", SqlDbType.NVarChar, 100)
            sqlParaCustom_Rpt_Name = New SqlParameter("@Custom_Rpt_Name", SqlDbType.NVarChar, 100)
            sqlParaCustom_Rpt_Description = New SqlParameter("@Custom_Rpt_Description", SqlDbType.NVarChar, 100)
            sqlParaCustom_Rpt_Type = New SqlParameter("@Custom_Rpt_Type", SqlDbType.NVarChar, 20)
            sqlParaCustom_Rpt_Group = New SqlParameter("@Custom_Rpt_Group", SqlDbType.NVarChar, 100)
            sqlParaCustom_Rpt_Publish = New SqlParameter("@Custom_Rpt_Publish", SqlDbType.Bit)
            sqlParaAssemblyName = New SqlParameter("@AssemblyName", SqlDbType.NVarChar, 100)
            sqlParaLoginId = New SqlParameter("@LoginId", SqlDbType.Int)
            sqlParaFin_CustomReportReturn = New SqlParameter("@Fin_CustomReportReturn", SqlDbType.Int)

            With Me.dtCustomizeReport
                Dim a As Integer
                For a = 0 To .Rows.Count - 1
                    sqlParaFin_CustomReport.Value = 0
                    ' Uses the instance's sGroupCode, sent as Int. A group code that is not
                    ' numeric fails when the call runs.
                    sqlParaGroupCode.Value = Me.sGroupCode
                    ' Most columns pass through the clsExtended null helpers, while
                    ' Custom_Rpt_Group and Custom_Rpt_Publish are sent exactly as stored.
                    sqlParaCustom_Rpt_Code.Value = clsExtended.IsDBStrNull(.Rows(a).Item("Custom_Rpt_Code"))
                    sqlParaCustom_Rpt_Name.Value = clsExtended.IsDBStrNull(.Rows(a).Item("Custom_Rpt_Name"))
                    sqlParaCustom_Rpt_Description.Value = clsExtended.IsDBStrNull(.Rows(a).Item("Custom_Rpt_Description"))
                    sqlParaCustom_Rpt_Type.Value = clsExtended.IsDBStrNull(.Rows(a).Item("Custom_Rpt_Type"))
                    sqlParaCustom_Rpt_Group.Value = .Rows(a).Item("Custom_Rpt_Group")
                    sqlParaCustom_Rpt_Publish.Value = .Rows(a).Item("Custom_Rpt_Publish")
                    sqlParaAssemblyName.Value = clsExtended.IsDBStrNull(.Rows(a).Item("AssemblyName"))
                    sqlParaLoginId.Value = clsExtended.IsDBNumberNull(.Rows(a).Item("LoginId"))
                    sqlParaFin_CustomReportReturn.Direction = ParameterDirection.Output

                    ' Details are copied only when the call returns a positive result.
                    If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, s, sqlParaFin_CustomReport, sqlParaGroupCode, sqlParaCustom_Rpt_Code, sqlParaCustom_Rpt_Name, _
                                                            sqlParaCustom_Rpt_Description, sqlParaCustom_Rpt_Type, sqlParaCustom_Rpt_Group, sqlParaCustom_Rpt_Publish, _
                                                            sqlParaAssemblyName, sqlParaLoginId, sqlParaFin_CustomReportReturn) > 0 Then
                        ' The new key comes from the output parameter and the template key comes
                        ' from the row. For example, template report 12 inserted as 240 copies the
                        ' detail rows tagged 12 and stores them under 240.
                        pf_CustomizeDetail(sFinCustomReport:=CType(sqlParaFin_CustomReportReturn.Value, Integer), TempCodexml:=.Rows(a).Item("Fin_CustomReport"))
                    End If


                Next

            End With

        Catch ex As Exception
            pf_CustomizeMain = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Copies every detail range whose Fin_CustomReport equals TempCodexml, storing it under
    ''' sFinCustomReport. It scans the whole detail table on each call, so the cost grows with the
    ''' number of reports times the number of detail rows. An empty table leaves the result True.
    ''' </summary>
    Private Function pf_CustomizeDetail(ByVal sFinCustomReport As Integer, ByVal TempCodexml As Integer) As Boolean
        Try

            Dim sqlParaFin_CustomReport As SqlParameter
            Dim sqlParaRangeRow As SqlParameter
            Dim sqlParaRangeType As SqlParameter
            Dim sqlParaRangeFrom As SqlParameter
            Dim sqlParaRangeTo As SqlParameter
            Dim sqlParaRangeNature As SqlParameter
            Dim sqlParaRangeHeader As SqlParameter
            Dim sqlParaRangeFooter As SqlParameter
            Dim sqlParaRangeTotal As SqlParameter
            Dim sqlParaRangeFormula As SqlParameter
            Dim sqlParaRangeLine As SqlParameter

            Dim s As String

            pf_CustomizeDetail = True

            s = "Finproc_Trx_Custom_Report_DetailInsert"

            sqlParaFin_CustomReport = New SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            sqlParaRangeRow = New SqlParameter("@RangeRow", SqlDbType.Int)
            sqlParaRangeType = New SqlParameter("@RangeType", SqlDbType.NVarChar, 20)
            sqlParaRangeFrom = New SqlParameter("@RangeFrom", SqlDbType.NVarChar, 20)
            sqlParaRangeTo = New SqlParameter("@RangeTo", SqlDbType.NVarChar, 20)
            sqlParaRangeNature = New SqlParameter("@RangeNature", SqlDbType.NVarChar, 20)
            sqlParaRangeHeader = New SqlParameter("@RangeHeader", SqlDbType.NVarChar, 100)
            sqlParaRangeFooter = New SqlParameter("@RangeFooter", SqlDbType.NVarChar, 100)
            sqlParaRangeTotal = New SqlParameter("@RangeTotal", SqlDbType.NVarChar, 20)
            sqlParaRangeFormula = New SqlParameter("@RangeFormula", SqlDbType.NVarChar, 20)
            sqlParaRangeLine = New SqlParameter("@RangeLine", SqlDbType.NVarChar, 20)

            With Me.dtCustomizeReportDetail
                If .Rows.Count > 0 Then
                    Dim a As Integer
                    For a = 0 To .Rows.Count - 1
                        ' The comparison is late-bound between a row value of type Object and an
                        ' Integer.
                        If .Rows(a).Item("Fin_CustomReport") = TempCodexml Then

                            sqlParaFin_CustomReport.Value = sFinCustomReport
                            sqlParaRangeRow.Value = .Rows(a).Item("RangeRow")
                            sqlParaRangeType.Value = .Rows(a).Item("RangeType")
                            sqlParaRangeFrom.Value = .Rows(a).Item("RangeFrom")
                            sqlParaRangeTo.Value = .Rows(a).Item("RangeTo")
                            sqlParaRangeNature.Value = .Rows(a).Item("RangeNature")
                            sqlParaRangeHeader.Value = .Rows(a).Item("RangeHeader")
                            sqlParaRangeFooter.Value = .Rows(a).Item("RangeFooter")
                            sqlParaRangeTotal.Value = .Rows(a).Item("RangeTotal")
                            sqlParaRangeFormula.Value = .Rows(a).Item("RangeFormula")
                            sqlParaRangeLine.Value = .Rows(a).Item("RangeLine")

                            ' A zero result stops the copy and returns False. Ranges inserted
                            ' before that row remain in place.
                            If clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, s, sqlParaFin_CustomReport, sqlParaRangeRow, sqlParaRangeType, _
                                                                       sqlParaRangeFrom, sqlParaRangeTo, sqlParaRangeNature, sqlParaRangeHeader, sqlParaRangeFooter, _
                                                                       sqlParaRangeTotal, sqlParaRangeFormula, sqlParaRangeLine) = 0 Then Return False
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            ' Only an exception reaches here. The handler reports it, and the False result is then
            ' ignored by pf_CustomizeMain.
            pf_CustomizeDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

End Class
