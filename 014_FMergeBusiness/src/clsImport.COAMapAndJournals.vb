' Restores chart-of-accounts mappings, journal templates and journals from a backup DataSet into
' the current group, gCompanyCode. COAMap and Journal copy backup tables into *_Restore staging
' tables in SQL Server and then run one stored procedure that reads them. Before creating them,
' each method passes any staging tables of the same names listed in sys.tables to gf_DropData.
' JournalTemplate and JournalTemplateDetail instead insert row by row through stored procedures,
' converting backup codes with pf_ lookups. Tables taken from the DataSet are kept in class-level
' fields, so JournalTemplate must run before JournalTemplateDetail, and dtEntity, dtCOALevelFour,
' dtAccountType, dtCOALevelOne and dtIndustries must be filled before COAMap or Journal runs.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsExtended

Partial Public Class clsImport
    Inherits clsData

    ''' <summary>
    ''' Stages the four COA map tables plus five reference tables as *_Restore tables, then calls
    ''' Finproc_Trx_COAMapRestoreInsert for the group. Returns True on success. It returns False
    ''' when a bulk copy fails, when the procedure returns 0 or when an exception is raised. Only
    ''' the exception path reports through gclsError.
    ''' </summary>
    Private Function COAMap(ByRef lDataset As DataSet) As Boolean

        Dim lDS As New DataSet
        Dim strSQL As String
        Dim gSQLString As String
        ' Lists every staging table this method creates. It runs at the start, after a failed
        ' procedure call, in the Catch and at the normal end. Any new *_Restore table must be
        ' added here, or it survives the run and its CREATE TABLE fails on the next call.
        Dim strBackupSql As String = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_COAMap_Restore', 'Trx_COAMap_Details_Country_Assets_Restore',                " & _
                               "'Trx_COAMap_Details_Country_Location_Restore', 'Trx_COAMap_Details_Industries_Restore',                " & _
                               "'M_Entity_Main_Restore', 'M_COA_LevelFour_Restore', 'M_Industries_Restore', 'M_AccountType_Restore',                " & _
                               "'M_COA_LevelOne_Restore')" 'For Delete Temp Table
        Try
            ' Set first so the normal path ends with True; every failure path overwrites it with
            ' False.
            COAMap = True

            gSQLString = "Finproc_Trx_COAMapRestoreInsert"

            ' With no tables in the DataSet, the dtCOAMap fields keep whatever an earlier call
            ' left in them. IndexOf gives -1 for a missing name, and Tables(-1) throws, which
            ' lands in the Catch and returns False.
            If lDataset.Tables.Count > 0 Then

                dtCOAMap = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap"))
                dtCOAMapAsset = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Country_Assets"))
                dtCOAMapLoc = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Country_Location"))
                dtCOAMapIndus = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Industries"))

            End If

            strSQL = strBackupSql
            lDS = gf_ExecuteDataset(strSQL)
            ' Leftovers must go first because the CREATE TABLE statements below fail on a name
            ' that already exists, for example after a bulk copy failure jumped past cleanup on an
            ' earlier run.
            gf_DropData(lDS)

            '-----------------------------------------------Temporary table for error purposes----------------------------------
            gf_CreateCommonTblStr("Trx_COAMap", strSQL)
            ' Runs whatever strSQL holds after gf_CreateCommonTblStr has been given the base table
            ' name.
            gf_ExecuteDataset(strSQL)

            ' A failed copy jumps to Err_Handler and skips every drop step. Staging tables created
            ' so far stay in the database until the start of the next call removes them.
            If gf_BulkCopy("Trx_COAMap_Restore", dtCOAMap) = False Then
                COAMap = False
                GoTo Err_Handler
            End If

            ' Fin_Code_Int is not a SQL Server built-in type, so it must exist in the target
            ' database. The column list must stay in step with dtCOAMapAsset for the bulk copy to
            ' load it.
            strSQL = "CREATE TABLE Trx_COAMap_Details_Country_Assets_Restore(COAMap_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, " & _
                       "Inactive BIT NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("Trx_COAMap_Details_Country_Assets_Restore", dtCOAMapAsset) = False Then
                COAMap = False
                GoTo Err_Handler
            End If

            strSQL = "CREATE TABLE Trx_COAMap_Details_Country_Location_Restore(COAMap_Code Fin_Code_Int NULL, Fin_CountryCode Fin_Code_Int NULL, " & _
                       "Inactive BIT NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("Trx_COAMap_Details_Country_Location_Restore", dtCOAMapLoc) = False Then
                COAMap = False
                GoTo Err_Handler
            End If

            strSQL = "CREATE TABLE Trx_COAMap_Details_Industries_Restore(COAMap_Code Fin_Code_Int NULL, Fin_IndustriesCode Fin_Code_Int NULL, " & _
                       "Inactive BIT NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("Trx_COAMap_Details_Industries_Restore", dtCOAMapIndus) = False Then
                COAMap = False
                GoTo Err_Handler
            End If
            '-----------------------------------------------Temporary table for error purposes----------------------------------

            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                COAMap = False
                GoTo Err_Handler
            End If

            gf_CreateCommonTblStr("M_COA_LevelFour", strSQL)
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_COA_LevelFour_Restore", dtCOALevelFour) = False Then
                COAMap = False
                GoTo Err_Handler
            End If

            ' Written out by hand rather than through gf_CreateCommonTblStr; the columns must
            ' match dtAccountType.
            strSQL = "CREATE TABLE M_AccountType_Restore(Fin_AccountTypeCode Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, " & _
                        "AccountTypeCode Fin_Code_NvarChar NULL, Description Fin_Description NULL, Fin_Type Fin_Code_NvarChar NULL, " & _
                        "Primary_Segment Fin_Description NULL, Secondary_Segment Fin_Code_NvarChar NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_AccountType_Restore", dtAccountType) = False Then
                COAMap = False
                GoTo Err_Handler
            End If

            ' Same rule as above: the columns must stay in step with dtCOALevelOne.
            strSQL = "CREATE TABLE M_COA_LevelOne_Restore(Fin_COA_LevelOne_Code Fin_Code_Int NULL, GroupCode Fin_Code_Int NULL, " & _
                        "COA_LevelOne_Code Fin_Code_Int NULL, COA_Level_Code Fin_Code_Int NULL, Description Fin_Description NULL, " & _
                        "Type Fin_Description NULL, Fin_UpdateTimeStamp TimeStamp NULL)"
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_COA_LevelOne_Restore", dtCOALevelOne) = False Then
                COAMap = False
                GoTo Err_Handler
            End If

            gf_CreateCommonTblStr("M_Industries", strSQL)
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Industries_Restore", dtIndustries) = False Then
                COAMap = False
                GoTo Err_Handler
            End If

            '2) Save importing data
            Dim spar_Group As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)

            ' The procedure gets only the group code; every other value it needs has to come from
            ' the staging tables filled above.
            spar_Group.Value = gCompanyCode

            ' With no mapping rows the procedure is skipped, and the method still cleans up and
            ' returns True.
            If dtCOAMap.Rows.Count > 0 Then
                ' A return value of 0 is treated as failure. Staging tables are dropped before
                ' leaving, but nothing is reported through gclsError.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, gSQLString, New SqlParameter() {spar_Group}) = 0 Then

                    strSQL = strBackupSql
                    lDS = gf_ExecuteDataset(strSQL)
                    gf_DropData(lDS)

                    COAMap = False
                    Exit Function
                End If
            End If

            ' Normal-path cleanup of every table named in strBackupSql.
            strSQL = strBackupSql
            lDS = gf_ExecuteDataset(strSQL)
            gf_DropData(lDS)

        Catch ex As Exception

            ' Exception cleanup runs the same drop, so a failure after staging does not leave
            ' tables for the next run.
            strSQL = strBackupSql
            lDS = gf_ExecuteDataset(strSQL)
            gf_DropData(lDS)

            COAMap = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

' Target of the bulk copy failures, which leave with False without cleanup and without an error
' report.
Err_Handler:
    End Function

    ''' <summary>
    ''' Maps a backup Fin_AccountTypeCode to the code of the same account type in the current group,
    ''' matching on AccountTypeCode, Description and Fin_Type. The numeric 0 results become "0"
    ''' under Option Strict Off. An empty code, a code not in dtAccountType or an empty procedure
    ''' result gives "0"; an exception is passed on to the caller.
    ''' </summary>
    Private Function pf_AccTypeCode(ByRef sFinAccTypeCode As String) As String

        Dim sSQLSelect As String
        Dim lDS As DataSet

        Dim sPar_AccTypeCode, sPar_Desc, spar_Group, sPar_FinType As SqlParameter

        Dim drTemp() As DataRow
        sSQLSelect = "Finproc_M_AccountType_ImportSelect"

        If sFinAccTypeCode = "" Then
            pf_AccTypeCode = 0
            Exit Function
        End If

        '***Find in temp table***
        If dtAccountType.Rows.Count > 0 Then
            ' Looks up the backup's code in the backup's own account types, because across groups
            ' only AccountTypeCode, Description and Fin_Type can be compared. The filter compares
            ' the value as text.
            drTemp = dtAccountType.Select("Fin_AccountTypeCode = '" & sFinAccTypeCode & "'")

            If drTemp.Length > 0 Then
                spar_Group = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                sPar_AccTypeCode = New SqlClient.SqlParameter("@AccountTypeCode", SqlDbType.NVarChar, 20)
                sPar_Desc = New SqlClient.SqlParameter("@Desc", SqlDbType.NVarChar, 100)
                sPar_FinType = New SqlClient.SqlParameter("@Fin_Type", SqlDbType.NVarChar, 100)

                spar_Group.Value = gCompanyCode

                sPar_AccTypeCode.Value = drTemp(0)("AccountTypeCode")
                sPar_Desc.Value = drTemp(0)("Description")
                sPar_FinType.Value = drTemp(0)("Fin_Type")

                lDS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQLSelect, New SqlParameter() {spar_Group, sPar_AccTypeCode, sPar_Desc, sPar_FinType})

                With lDS
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' When the procedure returns several rows, the first one wins.
                                pf_AccTypeCode = .Rows(0)("Fin_AccountTypeCode")
                            Else
                                pf_AccTypeCode = 0
                            End If
                        End With
                    Else
                        pf_AccTypeCode = 0
                    End If
                End With
            Else
                pf_AccTypeCode = 0
            End If
        Else
            pf_AccTypeCode = 0
        End If
        '***Find in temp table***

    End Function

    ''' <summary>
    ''' Inserts each backup journal template row through Finproc_Trx_Journal_Template_MainInsert and
    ''' stores both template tables in fields for JournalTemplateDetail and pf_JournalTempCode. It
    ''' returns False at the first row the procedure rejects or on an exception; only the exception
    ''' is reported.
    ''' </summary>
    Private Function JournalTemplate(ByRef lDataset As DataSet) As Boolean

        Dim spar_FinJournalTempCode As SqlParameter
        Dim spar_JournalTempCode As SqlParameter
        Dim spar_Group As SqlParameter
        Dim spar_SubGroup As SqlParameter
        Dim spar_Desc As SqlParameter
        Dim spar_TemplateType As SqlParameter
        Dim spar_IncludeSeg As SqlParameter
        Dim spar_AggregateEntityCode As SqlParameter
        Dim spar_AggregateCode As SqlParameter
        Dim spar_AggregateGCode As SqlParameter
        Dim spar_EntityCode As SqlParameter
        Dim spar_LoginID As SqlParameter
        Dim spar_Remarks As SqlParameter
        Dim spar_InterIntraSeg As SqlParameter
        Dim spar_ReversalReminder As SqlParameter
        Dim spar_AutoReversal1 As SqlParameter
        Dim spar_AutoReversal2 As SqlParameter

        Dim spar_RtnCode As SqlParameter

        Dim gSQLString As String
        Dim drTemp As DataRow

        Dim lCount As Integer

        Try
            JournalTemplate = True

            gSQLString = "Finproc_Trx_Journal_Template_MainInsert"

            If lDataset.Tables.Count > 0 Then

                ' These fields must be set before JournalTemplateDetail runs, which reads both of
                ' them.
                dtJournalTemplate = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Journal_Template_Main"))
                dtJournalTempDetail = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Journal_Template_Details"))

            End If

            ' Each parameter is built once and reused for every row; only its Value changes per
            ' iteration.
            spar_FinJournalTempCode = New SqlClient.SqlParameter("@Fin_Journal_Template_Code", SqlDbType.Int)
            spar_JournalTempCode = New SqlClient.SqlParameter("@Journal_Template_Code", SqlDbType.NVarChar, 20)
            spar_Group = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            spar_SubGroup = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            spar_EntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            spar_Desc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            spar_TemplateType = New SqlClient.SqlParameter("@TemplateType", SqlDbType.NVarChar, 100)
            spar_IncludeSeg = New SqlClient.SqlParameter("@IncludeSegment", SqlDbType.Bit)
            spar_AggregateEntityCode = New SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            spar_AggregateCode = New SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            spar_AggregateGCode = New SqlClient.SqlParameter("@AggregateGroupCode", SqlDbType.Int)
            spar_LoginID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            spar_Remarks = New SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar)
            spar_InterIntraSeg = New SqlClient.SqlParameter("@InterIntraSegment", SqlDbType.Bit)
            spar_ReversalReminder = New SqlClient.SqlParameter("@ReversalReminder", SqlDbType.Bit)
            spar_AutoReversal1 = New SqlClient.SqlParameter("@AutoReversal1", SqlDbType.Bit)
            spar_AutoReversal2 = New SqlClient.SqlParameter("@AutoReversal2", SqlDbType.Bit)

            spar_RtnCode = New SqlClient.SqlParameter("@Fin_JournalCodeTemplate_Return_Code", SqlDbType.Int)

            'DataTable Master
            With dtJournalTemplate

                If .Rows.Count > 0 Then

                    For lCount = 0 To .Rows.Count - 1
                        drTemp = .Rows(lCount)

                        ' Every row is sent with code 0 instead of its backup code. Details later
                        ' find the new code through Journal_Template_Code in pf_JournalTempCode.
                        spar_FinJournalTempCode.Value = 0

                        spar_JournalTempCode.Value = IsDBStrNull(drTemp("Journal_Template_Code"))
                        spar_Group.Value = gCompanyCode
                        ' Backup entity codes pass through pf_EntityCodeTrans before being sent.
                        spar_SubGroup.Value = pf_EntityCodeTrans(IsDBNumberNull(drTemp("SubGroupCode")))
                        spar_EntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(drTemp("EntityCode")))
                        spar_Desc.Value = IsDBStrNull(drTemp("Description"))
                        spar_TemplateType.Value = IsDBStrNull(drTemp("TemplateType"))
                        spar_IncludeSeg.Value = drTemp("IncludeSegment")
                        ' Only one of the two aggregate targets is filled. For example,
                        ' AggregateEntityCode 5 sends pf_EntityCodeTrans(5) with
                        ' AggregateGroupCode 0. A value of 0 from IsDBNumberNull sends entity 0
                        ' and the converted AggregateGroupCode.
                        If IsDBNumberNull(drTemp("AggregateEntityCode")) > 0 Then
                            spar_AggregateEntityCode.Value = pf_EntityCodeTrans(IsDBNumberNull(drTemp("AggregateEntityCode")))
                            spar_AggregateGCode.Value = 0
                        Else
                            spar_AggregateEntityCode.Value = 0
                            spar_AggregateGCode.Value = pf_EntityCodeTrans(IsDBNumberNull(drTemp("AggregateGroupCode")))
                        End If
                        ' Sent unconverted, so a DBNull in the row goes to the procedure as NULL;
                        ' the Bit fields below behave the same way.
                        spar_AggregateCode.Value = drTemp("AggregateCode")
                        spar_LoginID.Value = IsDBNumberNull(drTemp("LoginId"))
                        spar_Remarks.Value = IsDBStrNull(drTemp("Remarks"))
                        spar_InterIntraSeg.Value = drTemp("InterIntraSegment")
                        spar_ReversalReminder.Value = drTemp("ReversalReminder")
                        spar_AutoReversal1.Value = drTemp("AutoReversal1")
                        spar_AutoReversal2.Value = drTemp("AutoReversal2")

                        ' Marked as output on every pass, but its value is never read after the
                        ' call.
                        spar_RtnCode.Direction = ParameterDirection.Output
                        ' A 0 result stops the loop at once; rows inserted by earlier iterations
                        ' are not undone here.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, gSQLString, New SqlParameter() {spar_FinJournalTempCode, spar_JournalTempCode, spar_Group, _
                                                                                                            spar_SubGroup, spar_EntityCode, spar_Desc, spar_TemplateType, _
                                                                                                            spar_IncludeSeg, spar_AggregateEntityCode, spar_AggregateCode, spar_AggregateGCode, _
                                                                                                            spar_LoginID, _
                                                                                                            spar_Remarks, spar_InterIntraSeg, spar_ReversalReminder, _
                                                                                                            spar_AutoReversal1, spar_AutoReversal2, spar_RtnCode}) = 0 Then
                            JournalTemplate = False
                            Exit Function
                        End If
                        drTemp = Nothing
                    Next


                End If

            End With

        Catch ex As Exception
            JournalTemplate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Inserts the rows of dtJournalTempDetail, converting template, COA and industry codes to the
    ''' current group's codes first. It has to run after JournalTemplate has filled the fields and
    ''' inserted the templates, because pf_JournalTempCode queries the database for the new template
    ''' code.
    ''' </summary>
    Private Function JournalTemplateDetail() As Boolean

        Dim spar_JournalTempCode As SqlParameter
        Dim spar_COA4Code As SqlParameter
        Dim spar_Debit As SqlParameter
        Dim spar_Credit As SqlParameter
        Dim spar_ForexRate As SqlParameter
        Dim spar_ForexDebit As SqlParameter
        Dim spar_ForexCredit As SqlParameter
        Dim spar_IndusCode As SqlParameter
        Dim spar_CusLoc As SqlParameter
        Dim spar_CusAssets As SqlParameter

        Dim gSQLString As String
        Dim lCount As Integer
        Dim drTemp As DataRow

        Try
            JournalTemplateDetail = True

            gSQLString = "Finproc_Trx_Journal_Template_DetailsInsert"

            ' Parameters are created once and reused for every row; the decimal ones carry no
            ' precision or scale of their own.
            spar_JournalTempCode = New SqlClient.SqlParameter("@Fin_Journal_Template_Code", SqlDbType.Int)
            spar_COA4Code = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            spar_Debit = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            spar_Credit = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            spar_ForexRate = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            spar_ForexDebit = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            spar_ForexCredit = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            spar_IndusCode = New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            spar_CusLoc = New SqlClient.SqlParameter("@Fin_Customer_Location", SqlDbType.Int)
            spar_CusAssets = New SqlClient.SqlParameter("@Fin_Customer_Assets", SqlDbType.Int)

            With dtJournalTempDetail
                If .Rows.Count > 0 Then

                    For lCount = 0 To .Rows.Count - 1
                        drTemp = .Rows(lCount)

                        ' pf_JournalTempCode gives "" when the template is not found in the backup
                        ' or the current group.
                        spar_JournalTempCode.Value = pf_JournalTempCode(IsDBStrNull(drTemp("Fin_Journal_Template_Code")))
                        spar_COA4Code.Value = pf_COA4(IsDBStrNull(drTemp("Fin_COA_Code")))
                        ' Amounts and rates are passed as stored in the backup row, with no
                        ' conversion or rounding.
                        spar_Debit.Value = drTemp("Debit")
                        spar_Credit.Value = drTemp("Credit")
                        spar_ForexRate.Value = drTemp("Forex_Rate")
                        spar_ForexDebit.Value = drTemp("Forex_Debit")
                        spar_ForexCredit.Value = drTemp("Forex_Credit")
                        spar_IndusCode.Value = pf_indusCode(IsDBStrNull(drTemp("Fin_IndustriesCode")))
                        ' Location and asset codes are sent as they stand, unlike the industry
                        ' code, which is converted above.
                        spar_CusLoc.Value = drTemp("Fin_Customer_Location")
                        spar_CusAssets.Value = drTemp("Fin_Customer_Assets")

                        ' The first row the procedure rejects ends the method with False; earlier
                        ' detail rows stay inserted.
                        If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, gSQLString, New SqlParameter() {spar_JournalTempCode, spar_COA4Code, spar_Debit, _
                                                                                                                spar_Credit, spar_ForexRate, spar_ForexDebit, _
                                                                                                                spar_ForexCredit, spar_IndusCode, spar_CusLoc, _
                                                                                                                spar_CusAssets}) = 0 Then
                            JournalTemplateDetail = False
                            Exit Function
                        End If
                        drTemp = Nothing
                    Next

                End If
            End With

        Catch ex As Exception
            JournalTemplateDetail = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Converts a backup Fin_Journal_Template_Code to the code of the template with the same
    ''' Journal_Template_Code in the current group. It gives "" for empty input, an unknown backup
    ''' code, no match in the database or an exception.
    ''' </summary>
    Private Function pf_JournalTempCode(ByRef sFinJournalTempCode As String) As String

        Dim sSQLSelect As String
        Dim lDS As DataSet

        Dim sPar_GCode, sPar_JournalTempCode As SqlParameter
        Dim drTemp() As DataRow

        Try
            sSQLSelect = "Finproc_Trx_Journal_Template_ImportSelect"

            ' Starting with an empty DataSet means that when no backup row matches, Tables.Count
            ' is 0 below and the result is "".
            lDS = New DataSet

            If sFinJournalTempCode = "" Then
                pf_JournalTempCode = ""
                Exit Function
            End If

            sPar_GCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sPar_JournalTempCode = New SqlClient.SqlParameter("@JournalTempCode", SqlDbType.NVarChar, 100)

            '***Find in temp table***
            With dtJournalTemplate
                If .Rows.Count > 0 Then
                    ' Matches the backup code as text against dtJournalTemplate, which
                    ' JournalTemplate must already have set.
                    drTemp = .Select("Fin_Journal_Template_Code = '" & sFinJournalTempCode & "'")
                    If drTemp.Length > 0 Then
                        sPar_GCode.Value = gCompanyCode
                        sPar_JournalTempCode.Value = IsDBStrNull(drTemp(0)("Journal_Template_Code"))

                        lDS = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQLSelect, New SqlParameter() {sPar_GCode, sPar_JournalTempCode})
                    End If
                End If

            End With
            '***Find in temp table***

            With lDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first returned row wins when the procedure returns several.
                            pf_JournalTempCode = .Rows(0)("Fin_Journal_Template_Code")
                        Else
                            pf_JournalTempCode = ""
                        End If
                    End With
                Else
                    pf_JournalTempCode = ""
                End If
            End With

        Catch ex As Exception
            ' Unlike pf_AccTypeCode, an exception here is reported and turned into "" instead of
            ' reaching the caller.
            pf_JournalTempCode = ""
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Stages the backup journal headers and entities as Trx_Journal_Main_Restore and
    ''' M_Entity_Main_Restore, then calls Finproc_Trx_Journal_MainRestoreInsert for the group. It
    ''' returns False on a failed copy, a 0 procedure result or an exception.
    ''' </summary>
    Private Function Journal(ByRef lDataset As DataSet) As Boolean

        Dim lDS As New DataSet
        Dim strSQL As String
        Dim spar_Group As SqlParameter
        Dim gSQLString As String

        Try
            Journal = True

            gSQLString = "Finproc_Trx_Journal_MainRestoreInsert"

            ' All seven tables are stored in fields, but only dtJournal is used in this method;
            ' the rest are kept for other code.
            If lDataset.Tables.Count > 0 Then
                dtJournal = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Journal_Main"))
                dtJournalDetail = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Journal_Details"))
                dtJournalExtra = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Journal_Extra"))

                'New table
                dtInterIndustries = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COA_Summary_Inter_Indrustries"))
                dtInterLocation = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COA_Summary_Inter_Country_Location"))
                dtInterAssets = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COA_Summary_Inter_Country_Assets"))

                dtJournalReminder = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Journal_Reminder"))
                dtJournalAutoReversal = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Journal_AutoReversal"))

            End If

            ' Drops staging tables left by an earlier call, including the M_Entity_Main_Restore
            ' that COAMap also creates, so CREATE TABLE does not fail.
            strSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Main_Restore', 'M_Entity_Main_Restore')" 'For Delete Temp Table
            lDS = gf_ExecuteDataset(strSQL)
            gf_DropData(lDS)

            gf_CreateCommonTblStr("Trx_Journal_Main", strSQL)
            gf_ExecuteDataset(strSQL)
            ' A failed copy jumps to Err_Handler without dropping the staging tables or reporting
            ' an error.
            If gf_BulkCopy("Trx_Journal_Main_Restore", dtJournal) = False Then
                Journal = False
                GoTo Err_Handler
            End If

            gf_CreateCommonTblStr("M_Entity_Main", strSQL)
            gf_ExecuteDataset(strSQL)
            If gf_BulkCopy("M_Entity_Main_Restore", dtEntity) = False Then
                Journal = False
                GoTo Err_Handler
            End If

            spar_Group = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int) 'I.E. @GroupCode    Int,
            spar_Group.Value = gCompanyCode

            ' With no journal rows the procedure is skipped and the method still returns True.
            If dtJournal.Rows.Count > 0 Then
                ' A return value of 0 is treated as failure; both staging tables are dropped
                ' before leaving.
                If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, gSQLString, New SqlParameter() {spar_Group}) = 0 Then
                    strSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Main_Restore', 'M_Entity_Main_Restore')" 'For Delete Temp Table
                    lDS = gf_ExecuteDataset(strSQL)
                    gf_DropData(lDS)

                    Journal = False
                    Exit Function
                End If
            End If

            ' Only the entity staging table is dropped on success. Trx_Journal_Main_Restore stays
            ' in the database until the next call's first drop removes it.
            strSQL = "DROP TABLE M_Entity_Main_Restore"
            gf_ExecuteDataset(strSQL)

        Catch ex As Exception
            ' The Catch drops both staging tables before returning False and reporting the
            ' exception.
            strSQL = "SELECT * FROM sys.tables WITH (NOLOCK) WHERE Name IN ('Trx_Journal_Main_Restore', 'M_Entity_Main_Restore')" 'For Delete Temp Table
            lDS = gf_ExecuteDataset(strSQL)
            gf_DropData(lDS)

            Journal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

' Target of the bulk copy failures, which leave with False and no cleanup.
Err_Handler:
    End Function

End Class
