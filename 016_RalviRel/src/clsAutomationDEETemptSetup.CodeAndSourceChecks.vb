' Validates template setup rows read from a workbook before they are imported, and resolves
' descriptions entered in the workbook to stored codes. gf_ValidatedImportDEETemptSetupWithSubWs
' checks each main-sheet row against the companion-sheet table that matches its DataSource and
' logs one error entry per failure. The other functions look up a single value, either in the
' database filtered by clsData.GroupId or in a DataTable passed in. Most of them take an iType
' flag: 0 looks up a description and returns its code in sReturnMsg, while any other value builds
' a message listing every allowed description. Every description or code placed in a filter or SQL
' string first has its apostrophes doubled.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsFunction
Imports FMergeBusiness.clsSecurity
Imports GlobalModule.gclsError
Imports System.Data.OleDb
Imports FMergeBusiness.clsAsynchronousDataProcessing

Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData

    'Cache data in for excel validation


    Private Function gf_ValidatedImportDEETemptSetupWithSubWs(ByRef tblErrorLog As DataTable, _
                                                            ByRef sOriWsName As String, _
                                                            ByRef dtblDEETemptSetup As DataTable, _
                                                            ByRef strDEnEBudgetSetupWSName As String, _
                                                            ByRef dtblDEEBudget As DataTable, _
                                                            ByRef strDEnESegmentSetupWSName As String, _
                                                            ByRef dtblDEESegment As DataTable, _
                                                            ByRef strDEnENTFSSetupWSName As String, _
                                                            ByRef dtblDEENTFS As DataTable, _
                                                            ByRef strDEnECFSetupWSName As String, _
                                                            ByRef dtblDEECF As DataTable, _
                                                            ByRef strDEnEInterCoSetupWSName As String, _
                                                            ByRef dtblDEEInterCo As DataTable, _
                                                            ByRef dtblDEEJr As DataTable) As Boolean

        Try
            ' The result starts True and is only ever set to False. One failing row makes the
            ' whole result False, but the loop still visits every row so that each failure gets
            ' its own log entry.
            gf_ValidatedImportDEETemptSetupWithSubWs = True

            With dtblDEETemptSetup
                ' An empty main table returns True with nothing logged.
                If .Rows.Count > 0 Then

                    Dim iCtr As Integer
                    Dim bReturnValue As Boolean
                    Dim sCode As String
                    Dim sDesc As String
                    Dim strDS As String
                    Dim strFormat As String
                    Dim foundDR() As DataRow

                    ' The row number passed to the error log is iCtr + 1, so index 0 is reported
                    ' as row 1.
                    For iCtr = 0 To .Rows.Count - 1

                        ' bReturnValue describes only the current row and is reset here. Its only
                        ' use is to gate the 5700/5800 check below.
                        bReturnValue = True

                        sCode = ""
                        sDesc = ""
                        strDS = ""
                        strFormat = ""

                        ' Code and description are trimmed, but DataSource and DataFormat are not,
                        ' so each must match the literals below exactly. With Option Strict Off, a
                        ' DBNull cell fails the implicit string conversion and the exception goes
                        ' to the Catch.
                        sCode = Trim(.Rows(iCtr)("TemptSetupCode"))
                        sDesc = Trim(.Rows(iCtr)("TemptSetupDesc"))
                        strDS = .Rows(iCtr)("DataSource")
                        strFormat = .Rows(iCtr)("DataFormat")

                        ' Only these seven sources have a companion sheet to check against. A row
                        ' with any other DataSource passes this function untouched.
                        If strDS = "200" Or strDS = "220" Or strDS = "300" Or strDS = "400" Or strDS = "500" Or strDS = "600" Or strDS = "130" Then

                            Dim sCodeSt As String
                            Dim sDescSt As String
                            sCodeSt = sCode
                            ' Apostrophes are doubled because the values go inside single-quoted
                            ' literals in DataTable.Select. For example, O'Neil becomes 'O''Neil'.
                            sCodeSt = sCodeSt.Replace("'", "''")
                            sDescSt = sDesc
                            sDescSt = sDescSt.Replace("'", "''")

                            ' Sources 200 and 220 need a matching row in the budget sheet. These
                            ' are the same values the export puts in its budget table.
                            If strDS = "200" Or strDS = "220" Then
                                ' An empty companion table counts as a miss for every row of this
                                ' source and is logged exactly like a row that was not found.
                                If dtblDEEBudget.Rows.Count > 0 Then
                                    ' A match needs both code and description. A row with the same
                                    ' code but a different description counts as missing.
                                    foundDR = dtblDEEBudget.Select("TemptSetupCode = '" & sCodeSt & "' AND TemptSetupDesc = '" & sDescSt & "'")

                                    If foundDR.Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnEBudgetSetupWSName)
                                        gf_ValidatedImportDEETemptSetupWithSubWs = False
                                        bReturnValue = False
                                    End If
                                Else
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnEBudgetSetupWSName)
                                    gf_ValidatedImportDEETemptSetupWithSubWs = False
                                    bReturnValue = False
                                End If
                            End If

                            ' Source 300 is checked against the segment sheet in the same way.
                            If strDS = "300" Then
                                If dtblDEESegment.Rows.Count > 0 Then
                                    foundDR = dtblDEESegment.Select("TemptSetupCode = '" & sCodeSt & "' AND TemptSetupDesc = '" & sDescSt & "'")

                                    If foundDR.Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnESegmentSetupWSName)
                                        gf_ValidatedImportDEETemptSetupWithSubWs = False
                                        bReturnValue = False
                                    End If
                                Else
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnESegmentSetupWSName)
                                    gf_ValidatedImportDEETemptSetupWithSubWs = False
                                    bReturnValue = False
                                End If

                            End If

                            ' Source 400 is checked against the notes sheet in the same way.
                            If strDS = "400" Then
                                If dtblDEENTFS.Rows.Count > 0 Then
                                    foundDR = dtblDEENTFS.Select("TemptSetupCode = '" & sCodeSt & "' AND TemptSetupDesc = '" & sDescSt & "'")

                                    If foundDR.Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnENTFSSetupWSName)
                                        gf_ValidatedImportDEETemptSetupWithSubWs = False
                                        bReturnValue = False
                                    End If
                                Else
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnENTFSSetupWSName)
                                    gf_ValidatedImportDEETemptSetupWithSubWs = False
                                    bReturnValue = False
                                End If
                            End If

                            ' Source 500 splits by format. Formats 5200, 5500, 5620 and 5630 must
                            ' appear in the cash flow sheet. Formats 5700 and 5800 must not appear
                            ' there. Any other format under 500 is not checked. The export also
                            ' leaves 5700 and 5800 out of its cash flow table.
                            If strDS = "500" Then
                                If strFormat = "5200" Or strFormat = "5500" Or strFormat = "5620" Or strFormat = "5630" Then
                                    If dtblDEECF.Rows.Count > 0 Then
                                        foundDR = dtblDEECF.Select("TemptSetupCode = '" & sCodeSt & "' AND TemptSetupDesc = '" & sDescSt & "'")

                                        If foundDR.Length = 0 Then
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnECFSetupWSName)
                                            gf_ValidatedImportDEETemptSetupWithSubWs = False
                                            bReturnValue = False
                                        End If
                                    Else
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnECFSetupWSName)
                                        gf_ValidatedImportDEETemptSetupWithSubWs = False
                                        bReturnValue = False
                                    End If

                                End If

                                ' For a 5700 or 5800 row the block above never runs, so
                                ' bReturnValue is still True here and the check below always
                                ' proceeds for those formats.
                                If bReturnValue = True Then

                                    If strFormat = "5700" Or strFormat = "5800" Then

                                        ' An empty cash flow table leaves nothing to conflict
                                        ' with, so no error is logged in that case.
                                        If dtblDEECF.Rows.Count > 0 Then
                                            foundDR = dtblDEECF.Select("TemptSetupCode = '" & sCodeSt & "' AND TemptSetupDesc = '" & sDescSt & "'")

                                            ' This check is reversed: finding a row is the error,
                                            ' and it is logged with 55 instead of 54.
                                            If foundDR.Length > 0 Then
                                                pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 55, strDEnECFSetupWSName)
                                                gf_ValidatedImportDEETemptSetupWithSubWs = False
                                                bReturnValue = False
                                            End If
                                        End If

                                    End If
                                End If
                            End If

                            ' Source 600 is checked against the inter-company sheet in the same
                            ' way.
                            If strDS = "600" Then
                                If dtblDEEInterCo.Rows.Count > 0 Then
                                    foundDR = dtblDEEInterCo.Select("TemptSetupCode = '" & sCodeSt & "' AND TemptSetupDesc = '" & sDescSt & "'")

                                    If foundDR.Length = 0 Then
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnEInterCoSetupWSName)
                                        gf_ValidatedImportDEETemptSetupWithSubWs = False
                                        bReturnValue = False
                                    End If
                                Else
                                    pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnEInterCoSetupWSName)
                                    gf_ValidatedImportDEETemptSetupWithSubWs = False
                                    bReturnValue = False
                                End If
                            End If

                            ' Source 130 is checked only when the format is 1430, matching the
                            ' journal export filter. Other 130 formats pass.
                            If strDS = "130" Then
                                If strFormat = "1430" Then
                                    If dtblDEEJr.Rows.Count > 0 Then
                                        foundDR = dtblDEEJr.Select("TemptSetupCode = '" & sCodeSt & "' AND TemptSetupDesc = '" & sDescSt & "'")

                                        If foundDR.Length = 0 Then
                                            ' The sheet name for this log entry comes from a class
                                            ' member, not from a parameter as in the other five
                                            ' cases.
                                            pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnEJrSetupWSName)
                                            gf_ValidatedImportDEETemptSetupWithSubWs = False
                                            bReturnValue = False
                                        End If
                                    Else
                                        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(tblErrorLog, "A", iCtr + 1, sOriWsName, 54, strDEnEJrSetupWSName)
                                        gf_ValidatedImportDEETemptSetupWithSubWs = False
                                        bReturnValue = False
                                    End If
                                End If
                            End If

                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            ' The error is handled with False passed, and the function returns False. Entries
            ' already added to tblErrorLog stay there.
            GlobalModule.gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Finds the template in the current group by exact code and description. On a match it returns
    ''' True and writes the first row's Fin_DataExtractExport_Tempt_Code into the last parameter.
    ''' With no match it returns False and leaves that parameter unchanged. Exceptions are rethrown,
    ''' unlike in the lookup functions further down.
    ''' </summary>
    Private Function gf_ValidatedDEETemptSetupCode(ByRef sCode As String, ByRef sDesc As String, _
                                                        ByRef sFin_DataExtractExport_Tempt_Code As String) As Boolean
        Try
            gf_ValidatedDEETemptSetupCode = False
            Dim strSQL As String = ""
            Dim ds As New DataSet
            Dim sCodeSt As String
            Dim sDescSt As String

            sCodeSt = sCode
            sCodeSt = sCodeSt.Replace("'", "''")

            sDescSt = sDesc
            sDescSt = sDescSt.Replace("'", "''")
            ' GroupId is inserted as it stands, while code and description have their quotes
            ' doubled.
            strSQL = "SELECT Fin_DataExtractExport_Tempt_Code" _
                   & " FROM M_DataExtractExport_TemptSetup_Consol WITH (NOLOCK)" _
                   & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                   & " AND Code = '" & sCodeSt & "'" _
                   & " AND Description = '" & sDescSt & "'"
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several rows match, only the first row's code is used.
                            sFin_DataExtractExport_Tempt_Code = .Rows(0)("Fin_DataExtractExport_Tempt_Code")
                            gf_ValidatedDEETemptSetupCode = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns True when another template in the group has the same code but a different
    ''' description, meaning the code is already used by a different template. The same code with
    ''' the same description is not counted. Exceptions are rethrown.
    ''' </summary>
    Private Function gf_ValidatedDEETemptSetupCodeDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedDEETemptSetupCodeDuplicated = False
            Dim strSQL As String = ""
            Dim ds As New DataSet
            Dim sCodeSt As String
            Dim sDescSt As String

            sCodeSt = sCode
            sCodeSt = sCodeSt.Replace("'", "''")

            sDescSt = sDesc
            sDescSt = sDescSt.Replace("'", "''")
            strSQL = "SELECT *" _
                   & " FROM M_DataExtractExport_TemptSetup_Consol WITH (NOLOCK)" _
                   & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                   & " AND Code = '" & sCodeSt & "' AND " _
                   & "      Description <> '" & sDescSt & "'"
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedDEETemptSetupCodeDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The mirror of the previous check: returns True when the description is already used in the
    ''' group under a different code.
    ''' </summary>
    Private Function gf_ValidatedDEETemptSetupCodeDescDuplicated(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try
            gf_ValidatedDEETemptSetupCodeDescDuplicated = False
            Dim strSQL As String = ""
            Dim ds As New DataSet
            Dim sCodeSt As String
            Dim sDescSt As String

            sCodeSt = sCode
            sCodeSt = sCodeSt.Replace("'", "''")

            sDescSt = sDesc
            sDescSt = sDescSt.Replace("'", "''")
            strSQL = "SELECT *" _
                   & " FROM M_DataExtractExport_TemptSetup_Consol WITH (NOLOCK)" _
                   & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                   & " AND Code <> '" & sCodeSt & "' AND " _
                   & "      Description = '" & sDescSt & "'"
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_ValidatedDEETemptSetupCodeDescDuplicated = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With iType 0, looks up sDesc in the SourceDesc column and returns True with that row's
    ''' SourceCode in sReturnMsg. With any other iType, it always returns False and puts a list of
    ''' every SourceDesc in sReturnMsg. An empty table returns False and leaves sReturnMsg
    ''' unchanged.
    ''' </summary>
    Private Function gf_ValidatedDataSource(ByRef dtblSource As DataTable, ByRef iType As Integer, ByRef sDesc As String, _
                                            ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedDataSource = False
            Dim sDescSt As String
            Dim foundDR() As DataRow

            sDescSt = sDesc
            sDescSt = sDescSt.Replace("'", "''")

            With dtblSource
                If .Rows.Count > 0 Then
                    If iType = 0 Then
                        foundDR = .Select("SourceDesc = '" & sDescSt & "'")

                        If foundDR.Length > 0 Then
                            gf_ValidatedDataSource = True
                            sReturnMsg = foundDR(0)("SourceCode")
                        End If
                    Else
                        ' Worked example: with rows A and B, the loop builds "…''A'' or ''B'' or
                        ' ". Removing the last three characters drops "or ", which gives "You are
                        ' just allowed to define ''A'' or ''B'' on this field". The doubled quotes
                        ' are literal text here.
                        sReturnMsg = "You are just allowed to define "

                        For i As Integer = 0 To .Rows.Count - 1
                            sReturnMsg = sReturnMsg & "''" & .Rows(i)("SourceDesc") & "''" & " or "

                            If i = .Rows.Count - 1 Then
                                sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                sReturnMsg = sReturnMsg & "on this field"
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' Exceptions are swallowed without logging, so the caller cannot tell a failure from a
            ' description that was not found.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Narrows the format table to the rows whose SourceCode equals sDataSource, sorted by
    ''' FormatCode. It then works like gf_ValidatedDataSource on those rows only: either returning
    ''' FormatCode for a matching FormatDesc or listing the allowed formats. A format is therefore
    ''' valid only under its own source.
    ''' </summary>
    Private Function gf_ValidatedDataFormat(ByRef dtblSourceFormat As DataTable, ByRef sDataSource As String, ByRef iType As Integer, ByRef sDesc As String, ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedDataFormat = False
            Dim dv As DataView
            Dim dtblFromDV As DataTable
            Dim strFilterExpression As String
            Dim strSortExpression As String
            Dim foundDR() As DataRow
            Dim sDescSt As String

            sDescSt = sDesc
            sDescSt = sDescSt.Replace("'", "''")

            ' sDataSource is placed unquoted, so "500" gives "SourceCode = 500", a numeric
            ' comparison. An empty sDataSource leaves the filter incomplete, and DataView throws.
            ' The Catch then returns False.
            strFilterExpression = "SourceCode = " & sDataSource & ""

            strSortExpression = "FormatCode ASC"

            dv = New DataView(dtblSourceFormat, strFilterExpression, strSortExpression, DataViewRowState.CurrentRows)

            ' The filtered view is copied to its own table so that Select and the row loop see
            ' only that source's formats, in FormatCode order.
            dtblFromDV = dv.ToTable("NewTableName")

            With dtblFromDV
                If .Rows.Count > 0 Then
                    If iType = 0 Then
                        foundDR = .Select("FormatDesc = '" & sDescSt & "'")

                        If foundDR.Length > 0 Then
                            gf_ValidatedDataFormat = True
                            sReturnMsg = foundDR(0)("FormatCode")
                        End If
                    Else
                        sReturnMsg = "You are just allowed to define "

                        For i As Integer = 0 To .Rows.Count - 1
                            sReturnMsg = sReturnMsg & "''" & .Rows(i)("FormatDesc") & "''" & " or "

                            If i = .Rows.Count - 1 Then
                                sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                sReturnMsg = sReturnMsg & "on this field"
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' As with the data source lookup, any exception becomes a silent False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads the report group entity parameters from the database on every call, with no group
    ''' filter. With iType 0 the query is narrowed to sDesc, and the first ParameterID is returned
    ''' in sReturnMsg with True. Otherwise every description is listed in ParameterID order, and the
    ''' result is False.
    ''' </summary>
    Private Function gf_ValidatedRptGrpEntity(ByRef iType As Integer, ByRef sDesc As String, _
                                              ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedRptGrpEntity = False
            Dim strSQL As String = ""
            Dim ds As New DataSet
            Dim sDescSt As String

            strSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'DataExtractExportRptGrpEntity'"

            If iType = 0 Then
                sDescSt = sDesc
                sDescSt = sDescSt.Replace("'", "''")
                ' The description filter is added only for a lookup. The listing branch needs
                ' every row.
                strSQL = strSQL & " AND Description = '" & sDescSt & "'"
            End If

            strSQL = strSQL & " ORDER BY ParameterID"

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedRptGrpEntity = True
                                sReturnMsg = .Rows(0)("ParameterID")
                            Else
                                sReturnMsg = "You are just allowed to define "

                                For i As Integer = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(i)("Description") & "''" & " or "

                                    If i = .Rows.Count - 1 Then
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg = sReturnMsg & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Resolves a budget plan description within the current group to its Fin_BudgetPlan_Code. It
    ''' returns True on the first match and False on no match or on any exception, and it leaves the
    ''' out parameter unchanged when there is no match.
    ''' </summary>
    Private Function gf_ValidatedBudgetPlan(ByRef sDesc As String, _
                                            ByRef sFin_BudgetPlan_Code As String) As Boolean
        Try
            gf_ValidatedBudgetPlan = False
            Dim strSQL As String = ""
            Dim ds As New DataSet
            Dim sDescSt As String

            sDescSt = sDesc
            sDescSt = sDescSt.Replace("'", "''")
            strSQL = "SELECT Fin_BudgetPlan_Code" _
                   & " FROM M_BudgetPlan WITH (NOLOCK)" _
                   & " WHERE GroupCode = '" & clsData.GroupId & "'" _
                   & " AND Description = '" & sDescSt & "'"
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_BudgetPlan_Code = .Rows(0)("Fin_BudgetPlan_Code")
                            gf_ValidatedBudgetPlan = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as gf_ValidatedRptGrpEntity, applied to the DataExtractExportBudgetJrActual
    ''' parameters. A lookup returns the first matching ParameterID, and any other iType returns the
    ''' message listing every allowed description.
    ''' </summary>
    Private Function gf_ValidatedBudgetJrActual(ByRef iType As Integer, ByRef sDesc As String, _
                                              ByRef sReturnMsg As String) As Boolean
        Try
            gf_ValidatedBudgetJrActual = False
            Dim strSQL As String = ""
            Dim ds As New DataSet
            Dim sDescSt As String

            strSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'DataExtractExportBudgetJrActual'"

            If iType = 0 Then
                sDescSt = sDesc
                sDescSt = sDescSt.Replace("'", "''")
                strSQL = strSQL & " AND Description = '" & sDescSt & "'"
            End If

            strSQL = strSQL & " ORDER BY ParameterID"

            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                gf_ValidatedBudgetJrActual = True
                                sReturnMsg = .Rows(0)("ParameterID")
                            Else
                                sReturnMsg = "You are just allowed to define "

                                For i As Integer = 0 To .Rows.Count - 1
                                    sReturnMsg = sReturnMsg & "''" & .Rows(i)("Description") & "''" & " or "

                                    If i = .Rows.Count - 1 Then
                                        sReturnMsg = sReturnMsg.Remove(sReturnMsg.Length - 3, 3)
                                        sReturnMsg = sReturnMsg & "on this field"
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Exceptions are swallowed here too, so an unreachable database looks the same as an
            ' unknown description.
            Return False
        End Try
    End Function

End Class
