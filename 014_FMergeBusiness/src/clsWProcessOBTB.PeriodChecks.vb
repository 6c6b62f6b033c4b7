' Clears previously imported trial balance and pre-acquisition rows before a re-import, and checks
' that acquisition, opening and import dates fall in the expected financial period.
' gf_ClearDuplicateTB picks which stored procedures to run from the delete type and the
' pre-acquisition checkbox, sharing one set of parameter objects across those calls. The check
' functions turn dates into period codes with gf_Period and compare the matching year, quarter or
' period codes read from M_Period and M_Year. gf_Validate counts existing import rows for a
' conflict. All queries are scoped by the shared gCompanyCode, and gTransactionYearType sets how
' finely acquisition periods are compared.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Partial Public Class clsWProcessOBTB

#Region "gf_ClearDuplicateTB"

    ''' <summary>
    ''' Returns False only when an exception is raised; if no maximum period is found, nothing is
    ''' deleted and the result is still True.
    ''' </summary>
    Public Function gf_ClearDuplicateTB(ByRef sEntityCode As String, _
                                        ByVal chkImportPreAcq As CheckBox, _
                                        ByVal dtDate As DateTimePicker, _
                                        ByVal sImportType As String, _
                                        Optional ByVal sDeleteType As String = "Normal") As Boolean

        Try
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim paramSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim paramFinPeriod As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim paramDate As New SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            Dim paramPreAcqType As New SqlParameter("@PreAcqType", SqlDbType.NVarChar)
            Dim strSQL As String
            Dim sMaxYear As String

            ' An empty maximum period skips every delete below, so the function then has no effect
            ' on the data.
            sMaxYear = gf_retrieveMaxPeriod(pf_getMinYear)
            If sMaxYear <> "" Then

                ' Lets the form repaint before the stored procedure calls block the UI thread.
                System.Windows.Forms.Application.DoEvents()

                paramGroupCode.Value = gCompanyCode
                paramSubGroupCode.Value = 0
                paramEntityCode.Value = sEntityCode
                ' The maximum period is only the default; the pre-acquisition branches overwrite
                ' it with a period taken from a date.
                paramFinPeriod.Value = sMaxYear
                ' Sent as text in "dd MMM yyyy" form; the lookup branch further down switches it
                ' to "MM/dd/yyyy" when it finds a stored row.
                paramDate.Value = Format(CDate(dtDate.Value), "dd MMM yyyy")
                paramPreAcqType.Value = sImportType

                ' Any sDeleteType other than "Normal" takes the Else branch, where the checkbox
                ' meaning is reversed: checked clears movement data, unchecked clears
                ' pre-acquisition data.
                If sDeleteType = "Normal" Then
                    If chkImportPreAcq.Checked = True Then
                        strSQL = "Finproc_Trx_PreAcq_TBImport_Delete"
                        ' The period of the picked date replaces the maximum period, so both
                        ' pre-acquisition deletes target the chosen date rather than the latest
                        ' period.
                        paramFinPeriod.Value = gf_Period(dtDate.Value)
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, paramGroupCode, paramSubGroupCode, paramEntityCode, paramDate, paramPreAcqType, paramFinPeriod)

                        strSQL = "Finproc_Trx_PreAcq_TBImport_GroupSegment_Delete"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, paramGroupCode, paramEntityCode, paramPreAcqType, paramFinPeriod)
                    Else
                        strSQL = "Movement_TBImport_Delete"
                        ' Movement rows are cleared for the maximum period worked out above.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, paramGroupCode, paramSubGroupCode, paramEntityCode, paramFinPeriod)
                    End If
                Else
                    If chkImportPreAcq.Checked = True Then
                        strSQL = "Movement_TBImport_Delete"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, paramGroupCode, paramSubGroupCode, paramEntityCode, paramFinPeriod)

                        ' Clears opening balance forex rows with no period given.
                        gf_OBTBForexDelete(sEntityCode, "OB", "", False)

                    Else
                        Dim sPAMSQL As String
                        Dim dsPAM As DataSet
                        Dim rowPAM As DataRow

                        ' Finds the stored NewAcq row for this entity; ISNULL on both sides makes
                        ' a null entity code match 0.
                        sPAMSQL = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) " & _
                                 "WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) " & _
                                 "AND ISNULL(SubGroupCode,0)=0 AND PreAcqType='NewAcq'"

                        dsPAM = clsConnection.gf_ExecuteDataset(sPAMSQL)
                        ' With no stored row, the deletes fall back to the picked date, the passed
                        ' import type and the maximum period set earlier.
                        If dsPAM.Tables(0).Rows.Count > 0 Then
                            paramFinPeriod.Value = gf_Period(dsPAM.Tables(0).Rows(0)("Trx_Date"))
                            paramDate.Value = CDate(dsPAM.Tables(0).Rows(0)("Trx_Date")).ToString("MM/dd/yyyy")
                            paramPreAcqType.Value = dsPAM.Tables(0).Rows(0)("PreAcqType")
                        End If

                        strSQL = "Finproc_Trx_PreAcq_TBImport_Delete"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, paramGroupCode, paramSubGroupCode, paramEntityCode, paramDate, paramPreAcqType, paramFinPeriod)

                        strSQL = "Finproc_Trx_PreAcq_TBImport_GroupSegment_Delete"
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, paramGroupCode, paramEntityCode, paramPreAcqType, paramFinPeriod)

                        ' The forex delete uses the picker's period even when the pre-acquisition
                        ' deletes used the stored row's date.
                        Call gf_OBTBForexDelete(sEntityCode, "TB", gf_Period(dtDate.Value), False)
                    End If
                End If

            End If

            Return True

        Catch ex As Exception
            ' The error is reported through the shared handler before False is returned.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region

#Region "Check Acq Date"

    ''' <summary>
    ''' Starts as True and only turns False when a looked-up code differs, so a lookup that returns
    ''' no rows leaves the result True.
    ''' </summary>
    Public Function gf_CheckAcqCorrectPeriod(ByVal cboEntityInvestInfo As DrateTix.FMerge_LookUp, _
                                             ByVal chkImportPreAcq As CheckBox, _
                                             ByVal rbtnNewAcq As RadioButton, _
                                             ByVal dtDate As DateTimePicker, _
                                             ByRef sEntityCode As String) As Boolean


        Try
            gf_CheckAcqCorrectPeriod = True

            Dim sPeriod As String
            Dim sQuarter As String
            Dim sYear As String
            Dim iCurPeriod As Integer
            Dim dsTemp As DataSet
            Dim SQL As String
            Dim dtrTemp As DataTable

            ' Only a new acquisition being imported as pre-acquisition compares against the date
            ' in the lookup; every other case uses the entity's open history row.
            If chkImportPreAcq.Checked = True And rbtnNewAcq.Checked = True Then

                ' The acquisition date comes from the lookup's "TrxDate" column and is turned into
                ' a period code.
                iCurPeriod = gf_Period(Date.Parse(cboEntityInvestInfo.Text("TrxDate")))
                ' gTransactionYearType sets the comparison level: same financial year, same
                ' quarter, or otherwise the exact same period.
                If gTransactionYearType = "Year" Then
                    sYear = gf_retrieveCurrentYearCode
                    SQL = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code ='" & iCurPeriod & "'"

                    dsTemp = gf_ExecuteDataset(SQL)
                    dtrTemp = dsTemp.Tables(0)
                    If dtrTemp.Rows.Count > 0 Then
                        ' Both sides go through IsDBNumberNull, so they are compared in the same
                        ' numeric form.
                        If IsDBNumberNull(dtrTemp.Rows(0)("Fin_Year_Code")) = IsDBNumberNull(sYear) Then
                            gf_CheckAcqCorrectPeriod = True
                        Else
                            gf_CheckAcqCorrectPeriod = False
                        End If
                    End If
                    dtrTemp = Nothing
                ElseIf gTransactionYearType = "Quarter" Then
                    sPeriod = gf_Period(dtDate.Value)
                    ' The current quarter comes from the picked date, while the acquisition's
                    ' quarter is read from M_Period.
                    sQuarter = gf_retrieveCurrentQuarterCode(sPeriod)
                    SQL = "SELECT Fin_Quater_Code FROM M_Period WITH (NOLOCK) " & _
                          "WHERE Fin_Period_Code ='" & iCurPeriod & "'"

                    dsTemp = gf_ExecuteDataset(SQL)
                    dtrTemp = dsTemp.Tables(0)
                    If dtrTemp.Rows.Count > 0 Then
                        If IsDBNumberNull(dtrTemp.Rows(0)("Fin_Quater_Code")) = IsDBNumberNull(sQuarter) Then
                            gf_CheckAcqCorrectPeriod = True
                        Else
                            gf_CheckAcqCorrectPeriod = False
                        End If
                    End If
                    dtrTemp = Nothing
                Else
                    sPeriod = gf_Period(dtDate.Value)
                    ' An Integer is compared with a String here, so VB converts them; for example,
                    ' acquisition period 202 and a picker period of "202" give True.
                    If iCurPeriod = sPeriod Then
                        gf_CheckAcqCorrectPeriod = True
                    Else
                        gf_CheckAcqCorrectPeriod = False
                    End If
                End If
            Else
                Dim iAcqPeriod As Integer
                Dim dtrEntityInvestHistory As DataTable
                sYear = gf_retrieveCurrentYearCode

                ' The open history row, the one with no EndDate, holds the entity's current
                ' acquisition date.
                SQL = "SELECT * FROM Trx_Entity_History WITH (NOLOCK) WHERE Fin_Entity_Main_Code='" & Replace(sEntityCode, "'", "''") & "' AND EndDate IS NULL"
                dsTemp = gf_ExecuteDataset(SQL)

                dtrEntityInvestHistory = dsTemp.Tables(0)
                If dtrEntityInvestHistory.Rows.Count > 0 Then

                    ' Without an open history row, iAcqPeriod stays 0, and the next lookup runs
                    ' for period 0.
                    iAcqPeriod = gf_Period(Date.Parse(CStr(dtrEntityInvestHistory.Rows(0)("TrxDate"))))
                End If
                dtrEntityInvestHistory = Nothing
                SQL = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code ='" & iAcqPeriod & "'"
                ' The first result set is released before the variable is reused for the year
                ' lookup.
                dsTemp.Dispose()
                dsTemp = gf_ExecuteDataset(SQL)

                dtrTemp = dsTemp.Tables(0)
                If dtrTemp.Rows.Count > 0 Then
                    If IsDBNumberNull(dtrTemp.Rows(0)("Fin_Year_Code")) = IsDBNumberNull(sYear) Then
                        gf_CheckAcqCorrectPeriod = True
                    Else
                        gf_CheckAcqCorrectPeriod = False
                    End If
                End If

                dtrTemp = Nothing
            End If

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Any parse or query failure counts as a wrong period.
            gf_CheckAcqCorrectPeriod = False
        End Try


    End Function
#End Region

#Region "Check Opening Date"
    ''' <summary>
    ''' True when the current year code equals the group's earliest financial year, so opening
    ''' balances are accepted only in the group's first year.
    ''' </summary>
    Public Function gf_CheckOpeningCorrectPeriod(ByVal dtDate As DateTimePicker) As Boolean
        Try
            Dim lPeriod As Integer
            gf_CheckOpeningCorrectPeriod = True
            ' The current year code is stored in an Integer for the numeric comparison below.
            lPeriod = gf_retrieveCurrentYearCode

            Dim dsPeriod As New DataSet
            Dim SQL As String

            SQL = "SELECT MIN(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
            dsPeriod = gf_ExecuteDataset(SQL)

            With dsPeriod
                ' Missing tables or rows leave the default True in place.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If IsDBNumberNull(.Rows(0)(0)) = IsDBNumberNull(lPeriod) Then
                                gf_CheckOpeningCorrectPeriod = True
                            Else
                                gf_CheckOpeningCorrectPeriod = False
                            End If
                        End If
                    End With
                End If
            End With

            Exit Function
        Catch ex As Exception
            ' Failures give False without going through the error handler.
            gf_CheckOpeningCorrectPeriod = False
        End Try


    End Function
#End Region

#Region "Validation"
    ''' <summary>
    ''' True when the count query finds no rows. iType 0 checks for any NewAcq pre-acquisition row
    ''' for the entity, 1 checks for such rows outside the picked period, and 2 checks for trial
    ''' balance rows in the last period of the group's first year.
    ''' </summary>
    Public Function gf_Validate(ByRef sEntityCode As String, ByRef iType As Integer, ByRef dtDate As DateTimePicker) As Boolean

        Try
            Dim dsValidate As DataSet
            Dim SQL As String

            gf_Validate = True
            SQL = ""
            dsValidate = New DataSet
            Select Case iType
                ' Any iType other than 0, 1 or 2 leaves SQL empty, and the result then depends on
                ' how gf_ExecuteDataset handles an empty command.
                Case 0, 1
                    SQL = "SELECT COUNT(*) FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                            "PreAcqType = 'NewAcq' AND       EntityCode = '" & Replace(sEntityCode, "'", "''") & "'"
                    If iType = 1 Then
                        SQL = SQL & " AND Fin_Period_Code <> '" & gf_Period(dtDate.Value) & "'"
                    End If
                Case 2
                    ' The inner queries find the group's earliest year, then that year's last
                    ' period; each ISNULL falls back to 0 when nothing is found.
                    SQL = "SELECT COUNT(*) FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                          "' AND       EntityCode = '" & Replace(sEntityCode, "'", "''") & _
                          "' AND       Fin_Period_Code = ISNULL((SELECT MAX(Fin_Period_Code) FROM M_Period WITH (NOLOCK)                                 WHERE Fin_Year_Code = ISNULL((SELECT MIN(Fin_Year_Code) FROM M_Year WITH (NOLOCK) " & _
                          vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "                                      WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'),0)),0)"
            End Select

            dsValidate = gf_ExecuteDataset(SQL)

            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The single COUNT(*) value decides the result: zero means no
                            ' conflicting rows exist.
                            If .Rows(0)(0) = 0 Then
                                gf_Validate = True
                            Else
                                gf_Validate = False
                            End If
                        End If
                    End With
                End If
            End With

            Exit Function
        Catch ex As Exception
            ' Query errors return False without calling the error handler.
            gf_Validate = False
        End Try

    End Function
#End Region

End Class
