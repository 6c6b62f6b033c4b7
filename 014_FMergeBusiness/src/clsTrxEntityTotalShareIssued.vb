' Maintains each entity's count of shares issued for the current company group, working directly
' on a form's entity lookup, share number box, date picker and grids. Form setup loads the summary
' grids and the entity lookup. Validation runs in layers: required fields, the entity's earliest
' history date, a server-side share/investment procedure, a year lock, and a period lock on the
' stored record. Save and delete read the stored values, write an audit-trail entry, then call the
' insert, update or delete stored procedure. Throughout, an empty record key means a new, unsaved
' record.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' The working logic sits in the overloads that take form controls. Most of them report exceptions
''' through gclsError.gf_ErrorHandler and then return False or Nothing.
''' </summary>
Public Class clsTrxEntityTotalShareIssued
    Inherits clsData

    ' Overrides function 
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    ''' <summary>
    ''' The parameterless overrides required by clsData have empty bodies, so each returns the
    ''' type's default value.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Full pre-save check. It clears earlier errors, runs the field checks, and then runs every
    ''' remaining check with an early exit, so the first failing rule decides which control shows
    ''' the message.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtTotalShare As DrateTix.FMerge_NumberBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dtpTrxDate As System.Windows.Forms.DateTimePicker, ByRef sEntityHistoryCode As String, ByRef PrevTrxDate As Date, ByRef PrevEntity As Integer, ByRef PrevTotalShare As Decimal) As Boolean
        Try
            Dim dsDataset As DataSet
            Dim strSQL As String

            ErrorProvider.Clear()
            gf_Validate = True
            dsDataset = New DataSet

            ' Both field checks set an error but keep going, and nothing later sets the result
            ' back to True. With Option Strict Off the trimmed share text is compared with 0 as a
            ' number, so "0" and "0.00" both fail.
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
            ElseIf txtTotalShare.Text.Trim = 0 Then
                ErrorProvider.SetError(txtTotalShare, clsError.resourcesError.GetString("InvalidTotalShare"))
                gf_Validate = False
            End If

            ' A non-empty code means an existing record is being edited. The chosen date must not
            ' fall before the earliest Trx_Entity_History date for this entity. That date comes
            ' back as style-106 text and is parsed back with CDate.
            If Not sEntityHistoryCode = "" Then
                ' Validation for all cofirmation date must greater than trxt date
                strSQL = "SELECT CONVERT(CHAR(20), MIN(TrxDate), 106) FROM Trx_Entity_History WITH (NOLOCK)" & _
                         " WHERE Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
                dsDataset = clsConnection.gf_ExecuteDataset(strSQL)
                With dsDataset
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Comparison example: if the earliest history date is later than
                                ' the picker's date, the date picker gets the error and no further
                                ' checks run.
                                If CDate(Trim(CType(.Rows(0).Item(0), String))) > dtpTrxDate.Value Then
                                    ErrorProvider.SetError(dtpTrxDate, clsError.resourcesError.GetString("InvalidTransDateEarlierGSTransDate"))
                                    gf_Validate = False
                                    Exit Function
                                End If
                            End If
                        End With
                    End If
                End With
            End If

            ' Calls the share/investment overload below with "InsertUpdate", so the procedure's
            ' delete flag is sent as False. That overload sets its own message, so this one only
            ' returns.
            If Not gf_Validate(ErrorProvider, txtTotalShare, cboEntity, dtpTrxDate, sEntityHistoryCode, "InsertUpdate") Then
                ' Error Message Alreay Set By gf_Validate
                gf_Validate = False
                Exit Function
            End If

            ' The year-lock check is given the date picker, so any error it raises is attached to
            ' that control.
            If gf_ValidateYearLock(ErrorProvider, dtpTrxDate, False) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' Validation for Record already exist
            If Not gf_ValidateRecord(ErrorProvider, sEntityHistoryCode, False, dtpTrxDate) Then
                gf_Validate = False
                Exit Function
            End If

            Exit Function
        Catch ex As Exception
            ' Any exception during validation is treated as a failed check.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtTotalShare As DrateTix.FMerge_NumberBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dtpTrxDate As System.Windows.Forms.DateTimePicker, ByRef sEntityHistoryCode As String, ByRef sType As String) As Boolean
        Try
            gf_Validate = True

            Dim strStoreProc As String = "Finproc_SharesIssued_Investment_Validation"
            Dim spFinEntityMainCode As New SqlParameter("@FinEntityMainCode", SqlDbType.VarChar, 50)
            Dim spBCheckFromShareIssued As New SqlParameter("@bCheckFromShareIssued", SqlDbType.Bit)
            Dim spFinEntityTotalShared As New SqlParameter("@FinEntityTotalShared", SqlDbType.VarChar, 50)
            Dim spFinInvestingCompanyCode As New SqlParameter("@FinInvestingCompanyCode", SqlDbType.VarChar, 50)
            Dim spbIsDelete As New SqlParameter("@bIsDelete", SqlDbType.Bit)
            Dim spTransTrxDate As New SqlParameter("@TransTrxDate", SqlDbType.NVarChar, 50)
            Dim spTransAmt As New SqlParameter("@TransAmt", SqlDbType.Float)
            Dim spOutput As New SqlParameter("@bResult", SqlDbType.Bit)

            ' The entity code is taken from the lookup's Fin_Entity_Main_Code column of the
            ' current selection.
            spFinEntityMainCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Marks the call as coming from shares issued. The investing company is left empty
            ' because no investing company applies here.
            spBCheckFromShareIssued.Value = "True"
            spFinEntityTotalShared.Value = sEntityHistoryCode
            spFinInvestingCompanyCode.Value = ""
            ' Only the exact text "Delete" sets the delete flag. Any other value, including
            ' "InsertUpdate", sends False.
            If sType = "Delete" Then spbIsDelete.Value = "True" Else spbIsDelete.Value = "False"
            ' The date is sent as text in day, abbreviated month, year form, because the parameter
            ' is NVarChar and not a date type.
            spTransTrxDate.Value = Format(dtpTrxDate.Value, "dd MMM yyyy")
            spTransAmt.Value = clsExtended.IsDBNumberNull(txtTotalShare.Text)
            spOutput.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoreProc, spFinEntityMainCode, spBCheckFromShareIssued, spFinEntityTotalShared, _
                                      spFinInvestingCompanyCode, spbIsDelete, spTransTrxDate, spTransAmt, spOutput)

            ' With Option Strict Off the output bit is compared with the string "True". A set bit
            ' means a conflict, so the share box gets the InvalidSItoI message.
            If spOutput.Value = "True" Then
                ErrorProvider.SetError(txtTotalShare, clsError.resourcesError.GetString("InvalidSItoI"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Period lock check on the record as stored, not on the date now in the picker. It finds which
    ''' accounting period holds the saved TrxDate and asks gf_ValidateYearLockRecord whether that
    ''' period may still be changed.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef dtpTrxDate As System.Windows.Forms.DateTimePicker) As Boolean
        Try
            Dim strMessage As String
            Dim strPeriodOld As String
            Dim dsDataset As DataSet
            Dim strSQL As String


            gf_ValidateRecord = True

            ' New records have no stored date to protect, so they pass straight away.
            If sFinCode = "" Then Exit Function

            ' "0" stays as the period code when no period covers the stored date or the record is
            ' missing.
            strPeriodOld = "0"
            dsDataset = New DataSet
            ' The entity's Group_Code links the record to that group's M_Period rows, and the
            ' stored TrxDate must fall between StartDate and EndDate, both ends included.
            strSQL = "SELECT Fin_Period_Code FROM M_Entity_TotalShareIssued WITH (NOLOCK)" & _
                " INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                "     M_Entity_TotalShareIssued.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                "     INNER JOIN M_Period WITH (NOLOCK) ON" & _
                "     TrxDate >= StartDate AND TrxDate <= EndDate AND Group_Code = GroupCode" & _
                " WHERE EntityTotalShared = '" & Replace(sFinCode, "'", "''") & "'"

            dsDataset = clsConnection.gf_ExecuteDataset(strSQL)
            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching period is used if several ranges overlap.
                            strPeriodOld = .Rows(0)("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            ' Validation Year Lock from date selected
            strMessage = ""
            ' strMessage is passed ByRef and filled by the lock check, so its text becomes the
            ' date picker's error.
            If gf_ValidateYearLockRecord(strPeriodOld, bIsDelete, True, strMessage) = False Then
                ErrorProvider.SetError(dtpTrxDate, strMessage)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the read-only summary grid with every share record in the company group, sorted by
    ''' entity name and then by date. It also sets up the entity lookup's query.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Declare variable
            Dim strSQL As String
            Dim dsData As DataSet

            strSQL = "SELECT M_Entity_Main.Description, M_Entity_TotalShareIssued.EntityTotalShared, " & _
                     "       M_Entity_TotalShareIssued.Fin_Entity_Main_Code, M_Entity_TotalShareIssued.TotalShareIssued, " & _
                     "       convert(char(12), M_Entity_TotalShareIssued.TrxDate, 106) as Date" & _
                     " FROM M_Entity_TotalShareIssued WITH (NOLOCK)" & _
                     " INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                     "     M_Entity_TotalShareIssued.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                     " WHERE M_Entity_Main.Group_Code = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                     " ORDER BY M_Entity_Main.Description, M_Entity_TotalShareIssued.TrxDate"

            dsData = clsConnection.gf_ExecuteDataset(strSQL)


            ' Binding the grid to the table creates one column per selected field. The column
            ' names used below must match the query's aliases.
            dgvSummary.dgvData.DataSource = dsData.Tables(0)
            dgvSummary.dgvData.Refresh()

            ' The key columns are hidden but stay in the bound table, so code can still read them
            ' from a row.
            dgvSummary.dgvData.Columns("EntityTotalShared").Visible = False
            dgvSummary.dgvData.Columns("Fin_Entity_Main_Code").Visible = False

            dgvSummary.dgvData.Columns("Description").HeaderText = "Entity"
            dgvSummary.dgvData.Columns("TotalShareIssued").HeaderText = "No Share of Issued"
            dgvSummary.dgvData.Columns("Date").HeaderText = "Date"

            dgvSummary.dgvData.Columns("TotalShareIssued").Width = 150
            dgvSummary.dgvData.Columns("Date").Width = 90

            ' The column default style carries the decimal format, so every cell in the share
            ' column picks it up.
            dgvSummary.dgvData.Columns("TotalShareIssued").DefaultCellStyle.Format = FinmergeDecimalFormat
            dgvSummary.dgvData.Columns("TotalShareIssued").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Set Law Data From Look UP 
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code" & _
                                        " FROM Trx_Entity_History WITH (NOLOCK) " & _
                                        " INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                                        " Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "Where Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the editable entry grid with the selected entity's records in date order and adds a
    ''' Select checkbox column used to choose rows.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Declare variable
            Dim strSQL As String
            Dim dsData As DataSet
            Dim dgvCheckbox As System.Windows.Forms.DataGridViewCheckBoxColumn

            strSQL = "SELECT Description, EntityTotalShared, M_Entity_TotalShareIssued.Fin_Entity_Main_Code, " & _
                     "       CONVERT(CHAR(12), TrxDate, 106) AS Date, TotalShareIssued" & _
                     " FROM M_Entity_TotalShareIssued WITH (NOLOCK)" & _
                     " INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                     "     M_Entity_TotalShareIssued.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code" & _
                     " WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                     "       M_Entity_Main.Fin_Entity_Main_Code='" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'" & _
                     " ORDER BY TrxDate"
            dsData = clsConnection.gf_ExecuteDataset(strSQL)


            With dgvSummary
                ' Columns are cleared before rebinding because the Select column is added again on
                ' each call. Without this, repeated calls would stack checkbox columns.
                .Columns.Clear()
                .DataSource = dsData.Tables(0)
                .Refresh()

                ' Hidden key columns remain in the data source for the selected rows.
                .Columns("EntityTotalShared").Visible = False
                .Columns("Fin_Entity_Main_Code").Visible = False

                .Columns("Description").HeaderText = "Entity"
                .Columns("Description").ReadOnly = True
                .Columns("Date").HeaderText = "Date"
                .Columns("Date").Width = 120
                .Columns("Date").ReadOnly = True
                .Columns("TotalShareIssued").HeaderText = "Shares Issued"
                .Columns("TotalShareIssued").DefaultCellStyle.Format = FinmergeIntegerFormat
                .Columns("TotalShareIssued").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns("TotalShareIssued").Width = 150
                ' The visible data columns are each marked read-only, so the grid-level ReadOnly =
                ' False below leaves only the checkbox editable among the shown columns.
                .Columns("TotalShareIssued").ReadOnly = True
            End With

            ' Add Column Select Allow Delete Record
            With dgvSummary.Columns
                dgvCheckbox = New DataGridViewCheckBoxColumn
                With dgvCheckbox
                    .HeaderText = "Select"
                    .Name = "Select"
                    .ThreeState = False
                    .ReadOnly = False
                End With
                .Add(dgvCheckbox)

                ' Make whole gridview column editable
                dgvSummary.ReadOnly = False
                ' Turning off the new-row line stops an empty row from appearing with an unticked
                ' Select box.
                dgvSummary.AllowUserToAddRows = False


            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Deletes one share record. An empty key returns True without doing anything. Otherwise it
    ''' reads the stored values, writes a "Delete" audit entry, and only then calls the delete
    ''' procedure.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sEntityHistoryCode As String, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtTotalShare As DrateTix.FMerge_NumberBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dtpTrxDate As System.Windows.Forms.DateTimePicker, ByRef sFormName As String) As Boolean
        Try
            Dim strStoreProc As String
            Dim spInvestingCompanyCode As SqlParameter
            Dim strSQLAuditTrail As String
            Dim strField As String
            Dim numOldValue As Double
            Dim strNewValue As String

            gf_DeleteRecord = True
            strSQLAuditTrail = ""
            strField = ""
            numOldValue = 0
            strNewValue = ""

            If sEntityHistoryCode = "" Then Exit Function

            ' Store proc
            strStoreProc = "Finproc_Trx_Entity_TotalShareIssuedDelete"
            ' The string key is assigned to an Int parameter and converted when the command runs.
            spInvestingCompanyCode = New SqlParameter("@EntityTotalShared", SqlDbType.Int)
            spInvestingCompanyCode.Value = sEntityHistoryCode

            ' Arguments are passed by position. strSQLAuditTrail receives the entity code,
            ' strField the entity description, numOldValue the stored share count, and strNewValue
            ' the stored date text.
            gf_RetrieveRecord(sEntityHistoryCode, strSQLAuditTrail, strField, numOldValue, strNewValue)
            ' The audit entry must be written from values read before the row is removed. If
            ' writing it fails, the delete procedure is never called.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, clsExtended.FormatNumber(numOldValue, False), strNewValue, "", "", "", "", "", _
                           strField, "", "", "", "", "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            End If
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoreProc, spInvestingCompanyCode)
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Fills the ByRef outputs from the first row matching the record key. If no row matches, the
    ''' outputs keep whatever values the caller passed in, which the callers set to empty strings
    ''' and zero.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sFinEntityMainCode As String, ByRef sDescription As String, ByRef numTotalShareIssued As Double, ByRef sTrxDate As String) As Boolean
        Dim strSQL As String
        Dim dsDataset As DataSet

        Try
            dsDataset = New DataSet
            strSQL = "SELECT A.Fin_Entity_Main_Code, Description, TotalShareIssued, CONVERT(CHAR(25), TrxDate, 106) AS TrxDate" & _
                     " FROM M_Entity_TotalShareIssued A WITH (NOLOCK)" & _
                     " INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                     "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code" & _
                     " WHERE EntityTotalShared = '" & Replace(sFinCode, "'", "''") & "'"
            dsDataset = clsConnection.gf_ExecuteDataset(strSQL)

            With dsDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinEntityMainCode = .Rows(0)("Fin_Entity_Main_Code")
                            sDescription = .Rows(0)("Description")
                            numTotalShareIssued = .Rows(0)("TotalShareIssued")
                            ' Trim removes the padding that CHAR(25) adds to the converted date
                            ' text.
                            sTrxDate = Trim(.Rows(0)("TrxDate"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
        End Try
    End Function


    ''' <summary>
    ''' An empty key inserts a new record. Otherwise the stored values are read, a change
    ''' description is built, and the update procedure is called. Each path writes an audit entry
    ''' first and skips the procedure if the audit entry fails.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sEntityHistoryCode As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtTotalShare As DrateTix.FMerge_NumberBox, ByRef dtpTrxDate As System.Windows.Forms.DateTimePicker, ByRef sFormName As String) As Boolean
        Try
            Dim strStoreProc As String
            Dim strSQlAuditTrail As String
            Dim strField As String
            Dim strOldValue As String
            Dim numOldValue As Double
            Dim strNewValue As String

            strSQlAuditTrail = ""
            strOldValue = ""
            strField = ""
            numOldValue = 0
            strNewValue = ""

            ' spFinCode is filled and sent only on the update path. The insert procedure receives
            ' no key.
            Dim spFinCode As New SqlParameter("@EntityTotalShared", SqlDbType.Int)
            Dim spFinEntityMainCode As New SqlParameter("@Fin_Entity_Main_Code", SqlDbType.Int)
            Dim spTotalShareIssued As New SqlParameter("@TotalShareIssued", SqlDbType.Decimal)
            Dim spTrxDate As New SqlParameter("@TrxDate", SqlDbType.DateTime)
            Dim spLoginId As New SqlParameter("@LoginId", SqlDbType.Int)

            If sEntityHistoryCode = "" Then
                ' Store proc
                strStoreProc = "Finproc_Trx_Entity_TotalShareIssuedInsert"

                spFinEntityMainCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                spTotalShareIssued.Value = CDec(txtTotalShare.Text)
                ' The DateTime parameter receives a short-date string, which is converted when the
                ' command executes.
                spTrxDate.Value = FormatDateTime(dtpTrxDate.Value, DateFormat.ShortDate)
                spLoginId.Value = gLoginId
                ' The audit entry records the formatted new share count, the date text and the
                ' entity name shown in the lookup.
                If Not clsExtended.gf_AuditTrialInsert(sFormName, clsExtended.FormatNumber(spTotalShareIssued.Value, False), Format(dtpTrxDate.Value, "dd MMM yyyy"), "", "", "", "", "", _
                                                       cboEntity.Text, "", "", "", "", "", "Insert", False, "") Then
                    gf_SaveRecord = False
                    Exit Function
                End If
                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoreProc, spFinEntityMainCode, spTotalShareIssued, spTrxDate, spLoginId)

            Else
                ' Update data
                gf_RetrieveRecord(sEntityHistoryCode, strOldValue, strField, numOldValue, strNewValue)
                ' The stored share count is compared with the box value converted by
                ' clsExtended.IsDBNumberNull. An unchanged count adds no line.
                If numOldValue <> clsExtended.IsDBNumberNull(txtTotalShare.Text) Then
                    ' Example: a count changed from 1000 to 1500 gives one line with the old value
                    ' formatted by clsExtended.FormatNumber and the new value exactly as typed.
                    strSQlAuditTrail = "Share issued has been change from " & """" & clsExtended.FormatNumber(numOldValue, False) & """" & " to " & _
                                       """" & txtTotalShare.Text & """"
                End If
                ' strNewValue holds the stored date as style-106 text. It is compared with the
                ' picker formatted the same way, so only a real date change adds a line.
                If strNewValue <> Format(dtpTrxDate.Value, "dd MMM yyyy") Then
                    ' A newline separates the share line from the date line when both changed.
                    If Not strSQlAuditTrail = "" Then
                        strSQlAuditTrail = strSQlAuditTrail & vbNewLine
                    End If
                    strSQlAuditTrail = strSQlAuditTrail & "Transaction date has been change from " & """" & strNewValue & """" & " to " & _
                                       """" & Format(dtpTrxDate.Value, "dd MMM yyyy") & """"
                End If

                ' Store proc
                strStoreProc = "Finproc_Trx_Entity_TotalShareIssuedUpdate"

                spFinCode.Value = sEntityHistoryCode
                spFinEntityMainCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                spTotalShareIssued.Value = CDec(txtTotalShare.Text)
                spTrxDate.Value = FormatDateTime(dtpTrxDate.Value, DateFormat.ShortDate)
                spLoginId.Value = gLoginId
                ' The change description is passed in the audit call's description slot. It is an
                ' empty string when neither the count nor the date changed.
                If Not clsExtended.gf_AuditTrialInsert(sFormName, clsExtended.FormatNumber(spTotalShareIssued.Value, False), Format(dtpTrxDate.Value, "dd MMM yyyy"), "", "", "", "", "", _
                                      cboEntity.Text, "", "", "", "", strSQlAuditTrail, "Update", False, "") Then
                    gf_SaveRecord = False
                    Exit Function
                End If

                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoreProc, spFinCode, spFinEntityMainCode, spTotalShareIssued, spTrxDate, spLoginId)
            End If
            ' True is reached only after the stored procedure call returns. An exception leaves
            ' the result False after the handler runs.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' With "Main", the argument is treated as the record key and returns that single record. With
    ''' any other type, it is treated as an entity code and returns every share count recorded for
    ''' that entity.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinEntityMainCode As String, ByRef sType As String) As DataSet
        Dim strSQL As String

        Try
            If sType = "Main" Then
                strSQL = "SELECT M_Entity_TotalShareIssued.EntityTotalShared, M_Entity_TotalShareIssued.Fin_Entity_Main_Code, M_Entity_TotalShareIssued.TotalShareIssued,M_Entity_TotalShareIssued.TrxDate" & _
                         " FROM M_Entity_TotalShareIssued WITH (NOLOCK)" & _
                         " WHERE M_Entity_TotalShareIssued.EntityTotalShared = '" & Replace(sFinEntityMainCode, "'", "''") & "' "
                gf_RetrieveRecord = clsConnection.gf_ExecuteDataset(strSQL)
            Else
                strSQL = "SELECT TotalShareIssued FROM M_Entity_TotalShareIssued WITH (NOLOCK) Where Fin_Entity_Main_Code='" & Replace(sFinEntityMainCode, "'", "''") & "'"
                gf_RetrieveRecord = clsConnection.gf_ExecuteDataset(strSQL)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' MAX without GROUP BY always yields one row. Its TrxDate is DBNull when the entity has no
    ''' share records.
    ''' </summary>
    Public Function gf_CheckMaxEntityCode(ByRef sFinEntityMainCode As String) As DataSet
        Dim strSQL As String

        Try
            strSQL = "SELECT Max(TrxDate) as TrxDate FROM M_Entity_TotalShareIssued WITH (NOLOCK)" & _
                     " Where Fin_Entity_Main_Code = '" & Replace(sFinEntityMainCode, "'", "''") & "'"
            gf_CheckMaxEntityCode = clsConnection.gf_ExecuteDataset(strSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_CheckMaxEntityCode = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks the current user group's save right when saving and its delete right otherwise, both
    ''' against the "EntityProfile" form key.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("EntityProfile", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("EntityProfile", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

End Class
