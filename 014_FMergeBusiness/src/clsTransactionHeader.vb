' Maintains cash flow transaction header records for the current company group. It fills the
' summary grid and lookups, validates the entry fields, saves a header and its sub-category list
' inside one database transaction, and deletes headers only when no dependent rows reference them.
' The form-level gf_Validate reuses the private uniqueness overload for code and description. When
' Show is unticked on an existing record, it also calls gf_DeleteChecking, the same dependency
' scan used by both delete paths. Saving writes an audit entry, runs the insert or update
' procedure, rebuilds the detail rows and commits, rolling back on any failure. SQL text is built
' by concatenation, with lf_SqlText doubling single quotes, and the header-table queries filter on
' gCompanyCode.
Imports System.Drawing
Imports System.Windows.Forms
Imports FMergeControl
Imports DrateTix
Imports MelbeTor
Public Class clsTransactionHeader : Inherits clsData

#Region "Standard Codes"
    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    ''' <summary>
    ''' Validates the entry form field by field in a fixed order and marks the first failing control
    ''' on ErrorProvider. Most checks exit at once, so only one marker shows. The unticked-Show
    ''' dependency failure is the exception: it sets False and keeps going, so the later uniqueness
    ''' and interco checks still run and the result stays False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtDescription As FMerge_TextBox, ByRef cboHeader As FMerge_LookUp, ByRef sFinTransactionHeaderCode As String, ByRef txtCode As FMerge_TextBox, ByRef chkShow As CheckBox, ByRef chkIntercoCFSetting As CheckBox, ByRef cboIntercoCFSetting As FMerge_LookUp) As Boolean
        Dim strDescription As String
        Dim strChar As String

        Try
            ' Clearing first removes markers left by an earlier attempt before any new ones are
            ' set.
            ErrorProvider.Clear()
            ' The result starts True, and each failing check turns it False.
            gf_Validate = True

            'validate to ensure that txtbox is not blank
            If cboHeader.Text.Trim = "" Then
                ' A header must be chosen because gf_SaveRecord reads Fin_HeaderCode from this
                ' lookup's selected row.
                ErrorProvider.SetError(cboHeader, clsError.resourcesError.GetString("InvalidTransHeaderDesc"))
                gf_Validate = False
                Exit Function
            End If

            ' Blank or all-space codes fail here, before the inner-space check below, so that
            ' check only sees non-blank text.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidTransHeaderCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            'Check space in txt
            strDescription = txtCode.Text
            ' Chr(32) is a space, and any space anywhere in the untrimmed code fails. For example,
            ' "AB C" and "ABC " are both rejected.
            If strDescription.Contains(Chr(32)) Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' This is always true here because a blank description already exited above. The tests
            ' below look at the raw text, so " Rent" fails on its first character and "Rent " on
            ' its last.
            If txtDescription.Text.Trim <> "" Then
                'Check 1st char space
                strChar = txtDescription.Text.Substring(0, 1)
                If strChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If
                'Check last char space
                strChar = txtDescription.Text.Substring((txtDescription.Text.Length - 1), 1)
                ' The last character is taken at index Length - 1. A one-character description is
                ' therefore tested twice on the same character, and it already passed the first
                ' test.
                If strChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Hiding an existing header is allowed only when gf_DeleteChecking finds no
            ' references. A new record, with an empty key, skips this check.
            If chkShow.Checked = False Then
                'kalo chk show = false, criteria ada 2,
                'ST1 : data itu belum masuk ke dlm transaction template/upload template
                'ST1 : data sudah masuk ke dlm transaction template/upload template tapi data tsb blm g/layak utk dihapuskan
                If sFinTransactionHeaderCode <> "" Then
                    If gf_DeleteChecking(sFinTransactionHeaderCode) = False Then
                        ' There is no Exit here, so the later checks still run. Their SetError
                        ' calls on other controls leave this marker in place.
                        ErrorProvider.SetError(chkShow, clsError.resourcesError.GetString("TransHeaderUntick"))
                        gf_Validate = False
                    End If
                End If
            End If

            'check code 
            If gf_Validate(ErrorProvider, txtCode, 1, sFinTransactionHeaderCode) = False Then
                ' Code uniqueness check (type 1). The record's own key is passed so an unchanged
                ' code on an update is not counted as a clash.
                gf_Validate = False : Exit Function
            End If

            'check desc
            If gf_Validate(ErrorProvider, txtDescription, 2, sFinTransactionHeaderCode) = False Then
                ' Description uniqueness check (type 2), with the same self-exclusion as the code
                ' check.
                gf_Validate = False : Exit Function
            End If

            ' When the interco option is ticked a setting must be picked, because the save reads
            ' ParameterID from this lookup's selected row.
            If chkIntercoCFSetting.Checked = True Then
                If cboIntercoCFSetting.Text.Trim = "" Then
                    ErrorProvider.SetError(cboIntercoCFSetting, clsError.resourcesError.GetString("DefineIntercoCFSettting"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            gf_Validate = gf_Validate

        Catch ex As Exception
            ' Any exception makes validation fail and is reported through the shared error
            ' handler.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Returns False and marks txtObj when another row in the same group already has this code
    ''' (iType 1) or description (any other iType). When sFinTransactionHeaderCode is set, that
    ''' record's own row is excluded, so resaving a record with unchanged values passes.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObj As FMerge_TextBox, ByRef iType As String, ByRef sFinTransactionHeaderCode As String) As Boolean
        'iType 1 = code
        'iType 2 = desc
        'desc:to validate both code and desc
        Dim strSQL As String
        Dim strErrorDesc As String
        Dim dsTmp As DataSet
        Dim strValue As String
        Try
            gf_Validate = True
            ' Only this control's marker is cleared, so errors already set on other controls by
            ' the caller stay visible.
            ErrorProvider.SetError(txtObj, "")

            strValue = CType(txtObj, TextBox).Text

            dsTmp = New DataSet
            ' Single quotes are doubled so the value stays inside its SQL literal; for example,
            ' O'Neil becomes O''Neil.
            strValue = strValue.Replace("'", "''")
            strSQL = "SELECT * FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND "
            If iType = 1 Then
                strSQL = strSQL & "TransactionHeaderCode = '" & strValue & "' "
            Else
                strSQL = strSQL & "Description = '" & strValue & "' "
            End If

            ' On an update the current record is excluded. Without this, every save of an existing
            ' header would find itself as a duplicate.
            If sFinTransactionHeaderCode <> "" Then
                strSQL = strSQL & " AND Fin_TransactionHeaderCode <> '" & lf_SqlText(sFinTransactionHeaderCode) & "'"
            End If
            dsTmp = clsConnection.gf_ExecuteDataset(strSQL)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any matching row counts as a clash. The resource key for the error text
                        ' depends on which field was checked.
                        If .Rows.Count > 0 Then
                            strErrorDesc = ""
                            If iType = 1 Then
                                strErrorDesc = "InvalidCodeUsed"
                            Else
                                strErrorDesc = "InvalidDescriptionUsed"
                            End If
                            ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString(strErrorDesc))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    ''' <summary>
    ''' Pre-delete check for a single record. It returns False and shows the "TransHeader" message
    ''' through the error handler when gf_DeleteChecking finds the header still referenced.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sFinTransactionHeaderCode As String) As Boolean
        'desc:to delete record
        'the criteria stay in table TransactionHeader must be in template/transaction
        '1st cek dlm transaction modele/group                       (cfchkdll,cfchklayak)
        '2nd cek dlm transcation template/entity                    (cfchkdll,cfchklayak)
        '3rd cek dlm template model/group
        '4th cek dlm template template/entity/
        '5th cek dekat work/trxworkingmv,MVNTFS
        '6th cek dlm interco/setting/ trx/Trx_InterCoDiv_CFMovDivRec
        '7th delete juga yg dlm txt db existing
        Try
            Dim blnValue As Boolean
            ErrorProvider.Clear()
            gf_Validate = True
            blnValue = gf_DeleteChecking(sFinTransactionHeaderCode)
            If blnValue = False Then
                ' The handler receives a resource key together with message box buttons and icon,
                ' rather than an exception.
                gclsError.gf_ErrorHandler("TransHeader", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_Validate = False
                Exit Function
            End If
            gf_Validate = gf_Validate
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Prepares the maintenance form in four steps. It binds the group's headers to the summary
    ''' grid, rebuilds the sub-category entry grid with one lookup column, and configures the header
    ''' and interco setting lookups.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgvSubCategory As FMerge_DataGridViewEntry, ByRef cboHeader As FMerge_LookUp, ByRef cboIntercoCFSetting As FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim strSQL As String
        Try
            ' The key columns are selected so the form can read them from a grid row. Because of
            ' the inner join, a header whose Fin_HeaderCode has no row in M_CashFlow_Header is not
            ' listed.
            strSQL = "SELECT Fin_TransactionHeaderCode, A.GroupCode" & _
                     ", TransactionHeaderCode, A.Description, Show," & _
                     "        A.Fin_HeaderCode, B.Description AS HeaderDesc"
            strSQL += " FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) INNER JOIN M_CashFlow_Header B WITH (NOLOCK) ON" & _
                      "      B.Fin_HeaderCode = A.Fin_HeaderCode"
            strSQL += " WHERE A.GroupCode='" & gCompanyCode & "' ORDER BY TransactionHeaderCode"

            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With dgvSummary
                .dgvData.DataSource = ds.Tables(0)
                .dgvData.Refresh()
                ' The keys and the group column are hidden but stay in the bound table for row
                ' selection.
                .dgvData.Columns("Fin_TransactionHeaderCode").Visible = False
                .dgvData.Columns("GroupCode").Visible = False
                .dgvData.Columns("TransactionHeaderCode").HeaderText = "Code"
                .dgvData.Columns("TransactionHeaderCode").Width = 40
                .dgvData.Columns("Fin_HeaderCode").Visible = False
                .dgvData.Columns("Description").HeaderText = "Transaction Description"
                .dgvData.Columns("Show").HeaderText = "Show"
                .dgvData.Columns("HeaderDesc").HeaderText = "Cash Flow Header"
                .dgvData.Columns("Description").Width = 200
                .dgvData.Columns("Show").Width = 30
                .dgvData.Columns("HeaderDesc").Width = 200
            End With

            'lookup column
            With dgvSubCategory
                ' Clearing rows and columns lets repeated calls rebuild the grid without stacking
                ' columns.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Sub Category"
                ' The column Tag names the key field. gf_DatagridLookupColumn passes it to
                ' AddLookupData, while each cell's Tag carries the chosen sub category key that
                ' the save reads.
                .Columns(0).Tag = "Fin_SubCategoryCode"
                ' The column fills the grid minus the row header and a 20-pixel margin; for
                ' example, a 400-wide grid with 40-wide row headers gives 340.
                .Columns(0).Width = .Width - .RowHeadersWidth - 20

            End With

            'lookup cboHeader.
            With cboHeader
                .ConnectionString = clsConnection.strConnection
                ' The header lookup is not filtered by group. It displays Description, while the
                ' save reads the Fin_HeaderCode field of the selected row.
                .SetQuerry = "SELECT Fin_HeaderCode,HeaderCode,Description FROM M_CashFlow_Header WITH (NOLOCK)"
                .WhereClause = ""
                .ReturnValue = "Description"
            End With

            With cboIntercoCFSetting
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                ' Only IntercoCF system parameters are offered, ordered by ParameterID, which the
                ' save reads back as the stored value.
                .WhereClause = "WHERE ParameterType = 'IntercoCF' "
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' With sType "Main", returns the header row for this key and group. Any other sType returns
    ''' the key's sub-category detail rows joined to their codes and descriptions. On an exception
    ''' the error is reported and Nothing is returned, so callers must test for it.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTransactionHeaderCode As String, ByRef sType As String) As DataSet
        Dim strSQL As String
        Try
            If sType = "Main" Then
                strSQL = "SELECT * FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE Fin_TransactionHeaderCode = '" & lf_SqlText(sFinTransactionHeaderCode) & "'" & _
                        " AND GroupCode = '" & gCompanyCode & "'"
                Return clsConnection.gf_ExecuteDataset(strSQL)
            Else
                ' This branch has no group filter, and the inner join drops detail rows whose sub
                ' category no longer exists.
                strSQL = "SELECT A.Fin_SubCategoryCode, SubCategoryCode, B.Description FROM M_CashFlow_TransactionHeaderDetail A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON" & _
                         "      A.Fin_SubCategoryCode = B.Fin_SubCategoryCode WHERE Fin_TransactionHeaderCode = '" & lf_SqlText(sFinTransactionHeaderCode) & "'"
                Return clsConnection.gf_ExecuteDataset(strSQL)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Loads detail rows into the entry grid. Each row's Description becomes the cell value and its
    ''' Fin_SubCategoryCode the cell Tag, matching what the save reads back. The table must carry
    ''' those two columns, as the detail branch of gf_RetrieveRecord returns.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dtblRetrieveRecord As DataTable, ByRef dgvSubCategory As FMerge_DataGridViewEntry) As Boolean
        Dim lRow As DataRow
        Dim i As Integer
        Dim gdvRows As DataGridViewRow
        Try
            'ds
            With dgvSubCategory
                ' Existing rows are cleared first so a reload replaces the list instead of
                ' appending to it.
                .Rows.Clear()
                If dtblRetrieveRecord.Rows.Count > 0 Then
                    ' Rows.Add with a count adds that many empty rows in one call. Grid rows 0 to
                    ' n-1 then line up with table rows 0 to n-1.
                    .Rows.Add(dtblRetrieveRecord.Rows.Count)
                End If
            End With

            'load existing records
            With dtblRetrieveRecord
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' The same index i addresses both the grid row and the table row.
                        gdvRows = dgvSubCategory.Rows(i)
                        lRow = .Rows(i)
                        gdvRows.Cells(0).Value = lRow("Description")
                        gdvRows.Cells(0).Tag = lRow("Fin_SubCategoryCode")
                    Next
                End If
            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    'sFormName to track audit trial
    Public Overloads Function gf_SaveRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinTransactionHeaderCode As String, ByRef txtDescription As FMerge_TextBox, ByRef cboHeader As FMerge_LookUp, ByRef chkShow As CheckBox, ByRef dgvSubCategory As FMerge_DataGridViewEntry, ByRef txtCode As FMerge_TextBox, ByRef sFormName As String, ByRef chkIntercoCFSetting As CheckBox, ByRef cboIntercoCFSetting As FMerge_LookUp) As Boolean
        ' Saves the header and its sub-category list in one transaction. It chooses the insert or
        ' update procedure, writes an audit entry, runs the procedure, deletes every detail row
        ' for the key and reinserts one per filled grid row. A failed audit call, a duplicate sub
        ' category or an exception rolls back and returns False; otherwise the transaction commits
        ' and True is returned.
        Dim sqlParam As SqlClient.SqlParameter
        Dim sqlGroupParam As SqlClient.SqlParameter
        Dim sqlCodeParam As SqlClient.SqlParameter
        Dim sqlDescParam As SqlClient.SqlParameter
        Dim sqlShowParam As SqlClient.SqlParameter
        Dim sqlHeaderParam As SqlClient.SqlParameter
        Dim sqlLoginParam As SqlClient.SqlParameter
        Dim sqlIntercoParam As SqlClient.SqlParameter
        Dim sqlReturnParam As SqlClient.SqlParameter
        Dim sqlDtlParam As SqlClient.SqlParameter
        Dim sQuery As String
        Dim strStoreName As String
        Dim sProcessDesc As String
        Dim strStoreNameDel As String
        Dim iRowCount As Integer
        Dim sRowNum As Integer
        Dim sRowNum1 As Integer
        Dim sAuditDesc As String
        Dim sHistoryDesc As String
        Dim strCodeExisting As String
        Try
            ErrorProvider.Clear()
            sProcessDesc = ""
            sHistoryDesc = ""
            sAuditDesc = ""
            gf_SaveRecord = True

            ' The key goes in as an Int parameter. On an update it is assigned the string key, and
            ' on an insert it is assigned 0.
            sqlParam = New SqlClient.SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            sqlGroupParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The code parameter is declared as NVarChar with size 20.
            sqlCodeParam = New SqlClient.SqlParameter("@TransactionHeaderCode", SqlDbType.NVarChar, 20)

            sqlDescParam = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)

            sqlShowParam = New SqlClient.SqlParameter("@Show", SqlDbType.Bit)
            sqlHeaderParam = New SqlClient.SqlParameter("@Fin_HeaderCode", SqlDbType.Int)
            sqlLoginParam = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            sqlIntercoParam = New SqlClient.SqlParameter("@IntercoCFSetting", SqlDbType.Int)
            ' This parameter is bound as an output and receives the new key from the insert
            ' procedure.
            sqlReturnParam = New SqlClient.SqlParameter("@FinTransactionHeaderCodeReturn", SqlDbType.Int)

            'declare on 29 Nov 2010
            sqlDtlParam = New SqlClient.SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)

            ' An empty key means a new record. The insert procedure is used, its output parameter
            ' receives the generated key, and the audit process is "Insert".
            If sFinTransactionHeaderCode = "" Then
                strStoreName = "Finproc_M_CashFlow_TransactionHeaderInsert"
                sqlReturnParam.Direction = ParameterDirection.Output
                sqlReturnParam.Value = ""

                sqlParam.Value = 0
                sProcessDesc = "Insert"
            Else
                'to track audit trial
                strCodeExisting = gf_RetrieveExistingCode(sFinTransactionHeaderCode)
                ' The audit text is filled only when the stored code differs from the typed one.
                ' For example, changing "A1" to "A2" records Code has been change from "A1" to
                ' "A2"; otherwise the audit description stays empty.
                If strCodeExisting <> CType(txtCode, TextBox).Text Then
                    sAuditDesc = "Code has been change from """ & strCodeExisting & """ to """ & CType(txtCode, TextBox).Text & """"
                End If

                strStoreName = "Finproc_M_CashFlow_TransactionHeaderUpdate"
                sqlParam.Value = sFinTransactionHeaderCode
                sProcessDesc = "Update"
            End If
            sqlGroupParam.Value = gCompanyCode
            sqlCodeParam.Value = CType(txtCode, TextBox).Text
            sqlDescParam.Value = CType(txtDescription, TextBox).Text
            sqlShowParam.Value = chkShow.Checked
            ' The lookup's Text, indexed by a field name, gives that field of the selected row;
            ' here it supplies the header key, not the displayed description.
            sqlHeaderParam.Value = cboHeader.Text("Fin_HeaderCode")
            sqlLoginParam.Value = gLoginId
            If chkIntercoCFSetting.Checked = True Then
                ' An unticked interco option stores 0 instead of a parameter ID.
                sqlIntercoParam.Value = cboIntercoCFSetting.Text("ParameterID")
            Else
                sqlIntercoParam.Value = 0
            End If

            ' The transaction opens before the audit call. If that call returns False, the
            ' transaction is rolled back and nothing is written to the header tables.
            clsConnection.gf_BeginTrans()
            'add audittrial 25/11/2010
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sqlCodeParam.Value, _
                                       "", "", "", "", "", "", "", "", _
                                       sAuditDesc, sProcessDesc, False, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If
            'end add

            'Insert
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreName, _
                New SqlClient.SqlParameter() {sqlParam, sqlGroupParam, sqlCodeParam, sqlDescParam, sqlShowParam, sqlHeaderParam, sqlLoginParam, sqlIntercoParam, IIf(sFinTransactionHeaderCode = "", sqlReturnParam, Nothing)})

            ' All detail rows for the key are deleted, so the grid becomes the complete list. On
            ' an insert the key comes from the output parameter just filled by the procedure; on
            ' an update it is the existing key.
            strStoreNameDel = "DELETE FROM M_CashFlow_TransactionHeaderDetail WHERE Fin_TransactionHeaderCode = '" & IIf(sFinTransactionHeaderCode = "", sqlReturnParam.Value, lf_SqlText(sFinTransactionHeaderCode)) & "'"
            ' The DELETE is sent through gf_ExecuteDataset within the same open transaction
            ' sequence as the procedure calls.
            clsConnection.gf_ExecuteDataset(strStoreNameDel)

            'to track audit trial
            If Not sqlReturnParam.Value = Nothing Then
                sqlParam.Value = sqlReturnParam.Value
            Else
                sqlParam.Value = sFinTransactionHeaderCode
            End If

            ' The procedure name variable is reused for the detail insert, which takes only the
            ' header key and one sub category key.
            strStoreName = "Finproc_M_CashFlow_TransactionHeaderDetailInsert"
            With dgvSubCategory
                For sRowNum = 0 To .Rows.Count - 1 Step 1
                    ' Rows whose cell is Nothing or empty are skipped, including any blank rows
                    ' left in the grid.
                    If Not (.Rows(sRowNum).Cells(0).Value Is Nothing) And clsExtended.IsDBStrNull(.Rows(sRowNum).Cells(0).Value) <> "" Then
                        'Check duplicate data control
                        For sRowNum1 = 0 To .Rows.Count - 1 Step 1
                            If (Not .Rows(sRowNum1).Cells(0).Value Is Nothing) And (clsExtended.IsDBStrNull(.Rows(sRowNum1).Cells(0).Value) <> "") Then
                                ' Every other filled row is compared by cell Tag, and the Index
                                ' test stops a row matching itself. If rows 0 and 2 both hold key
                                ' 15, the grid is marked, the transaction rolls back (including
                                ' the header write) and the save returns False.
                                If .Rows(sRowNum1).Cells(0).Tag = .Rows(sRowNum).Cells(0).Tag And .Rows(sRowNum1).Index <> .Rows(sRowNum).Index Then
                                    ErrorProvider.SetError(dgvSubCategory, clsError.resourcesError.GetString("InvalidRedundantSubCat"))
                                    clsConnection.gf_RollbackTrans()
                                    gf_SaveRecord = False
                                    Exit Function
                                End If
                            End If
                        Next sRowNum1

                        ' The cell Tag holds the sub category key set by the lookup or by
                        ' gf_RetrieveRecord.
                        sqlDtlParam.Value = .Rows(sRowNum).Cells(0).Tag
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoreName, _
                        New SqlClient.SqlParameter() {sqlParam, sqlDtlParam})
                    End If
                Next sRowNum

            End With

            ' The commit happens only after every detail row is inserted, so a partial list is
            ' never kept.
            clsConnection.gf_CommitTrans()
            Return gf_SaveRecord
        Catch ex As Exception
            ' Any exception rolls back everything written since the transaction began, including
            ' the audit call's work if it used the same connection.
            gf_SaveRecord = False
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'to track audit trial
    Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        ' Returns the stored code for the key within the current group, or an empty string when no
        ' row is found or an error occurs. The save and delete use it to describe the record in
        ' the audit trail.
        Dim ds As DataSet
        Dim sQuery As String
        Try
            gf_RetrieveExistingCode = ""
            ds = New DataSet
            sQuery = "SELECT TransactionHeaderCode FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE GroupCode = '" & _
                gCompanyCode & "' AND Fin_TransactionHeaderCode = '" & lf_SqlText(sFinCode) & "'"
            ds = clsConnection.gf_ExecuteDataset(sQuery)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read; the key and group filter are expected to
                            ' match at most one row.
                            gf_RetrieveExistingCode = .Rows(0).Item("TransactionHeaderCode")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Errors are swallowed, so a failed lookup just gives an empty code in the audit text.
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' Deletes one header through the delete procedure after writing a "Delete" audit entry that
    ''' carries its current code. It opens no transaction of its own; the batch overload wraps it in
    ''' one. An empty key jumps to ExitFunction and returns the default False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinTransactionHeaderCode As String, ByRef sFormName As String) As Boolean
        Dim sProcessDesc As String
        Dim sqlParam As SqlClient.SqlParameter
        Dim strStoreName As String
        Dim strCodeExisting As String
        Try
            sProcessDesc = ""
            ' An empty key never reaches the database.
            If sFinTransactionHeaderCode = "" Then
                GoTo ExitFunction
            Else
                sqlParam = New SqlClient.SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
                strStoreName = "Finproc_M_CashFlow_TransactionHeaderDelete"
                sqlParam.Value = sFinTransactionHeaderCode

                'to track audit trial
                strCodeExisting = gf_RetrieveExistingCode(sFinTransactionHeaderCode)
                'add audittrial 25/11/2010
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", strCodeExisting, _
                                           "", "", "", "", "", "", "", "", _
                                           "", "Delete", False, "") = False Then
                    ' If the audit call fails, the delete procedure is never run.
                    gf_DeleteRecord = False
                    Exit Function
                End If
                'end add

                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoreName, _
                New SqlClient.SqlParameter() {sqlParam})
                ' True is returned only after the procedure call returns without throwing.
                gf_DeleteRecord = True
            End If
            Exit Function
' Reached only for an empty key; the function falls through returning False.
ExitFunction:

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Doubles single quotes for embedding in a SQL literal and turns Nothing into an empty string,
    ''' so callers can pass an unset key.
    ''' </summary>
    Private Function lf_SqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then Return ""
        Return sValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns True only when no dependent table references the header, stopping at the first
    ''' non-zero count. It checks movement and template details, notes setup through
    ''' gf_CheckDeleteNTFS, extra import, working movement and NTFS working tables, and then one
    ''' combined interco and recon query. It has no Try, so database errors propagate to the calling
    ''' method.
    ''' </summary>
    Private Function gf_DeleteChecking(ByRef sFinTransactionHeaderCode As String) As Boolean
        Dim strSQL As String
        Dim ds As DataSet
        Dim strMainErr As String
        ' The key is escaped once here and reused in every query below.
        Dim strFinCode As String = lf_SqlText(sFinTransactionHeaderCode)
        gf_DeleteChecking = True
        ds = New DataSet

        'Then cek dekat work/trxworkingmv,MVNTFS
        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_Details_IncreaseDecrease WITH (NOLOCK) " & _
                 "WHERE Fin_TransactionHeaderCode='" & strFinCode & "'"
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        ' Each count is aliased Rows because gf_DeleteCheckingDetail reads that column by name.
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If

        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_Details_Movement WITH (NOLOCK) " & _
                "WHERE Fin_TransactionHeaderCode='" & strFinCode & "'"
        ' The previous result set is disposed before the variable is pointed at the next query's
        ' result.
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If

        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_TemplateDetails_IncreaseDecrease WITH (NOLOCK) " & _
                "WHERE Fin_TransactionHeaderCode='" & strFinCode & "'"
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If

        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_TemplateDetails_Movement WITH (NOLOCK) " & _
                "WHERE Fin_TransactionHeaderCode='" & strFinCode & "'"
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If

        'CFMVNTFS
        If gf_CheckDeleteNTFS(0, sFinTransactionHeaderCode) = False Then
            gf_DeleteChecking = False
            Exit Function
        End If

        'DC Cash Flow extra import
        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_Extra_Import_Mv_Group WITH (NOLOCK) " & _
             "WHERE Fin_TransactionHeaderCode='" & strFinCode & "'"
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If
        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_Extra_Import_Mv_Entity WITH (NOLOCK) " & _
              "WHERE Fin_TransactionHeaderCode='" & strFinCode & "'"
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If

        'to clean working
        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_Working_Movement_Group WITH (NOLOCK) " & _
             "WHERE Fin_TransactionHeaderCode = '" & strFinCode & "'"
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If
        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_Working_Movement_Entity WITH (NOLOCK) " & _
              "WHERE Fin_TransactionHeaderCode = '" & strFinCode & "'"
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If

        'CFMVNTFS
        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_Working_MovementNTFS_Group WITH (NOLOCK) " & _
             "WHERE Fin_TransactionHeaderCode = '" & strFinCode & "'"
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If
        strSQL = "SELECT Count(*) as Rows FROM Trx_CashFlow_Working_MovementNTFS_Entity WITH (NOLOCK) " & _
              "WHERE Fin_TransactionHeaderCode = '" & strFinCode & "'"
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If

        'then cek dlm interco/setting/ trx/Trx_InterCoDiv_CFMovDivRec
        strSQL = ";WITH tblT(Rows) AS " & _
                "    ( " & _
                "        SELECT COUNT(*) FROM M_InterCoDiv_CFMovDivRec WITH (NOLOCK) " & _
                "        WHERE Fin_TransactionHeaderCode = '" & strFinCode & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM M_InterCoDiv_CFMovDivPay WITH (NOLOCK) " & _
                "        WHERE Fin_TransactionHeaderCode = '" & strFinCode & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM Trx_CF_ReconWorking_Mov WITH (NOLOCK) " & _
                "        WHERE Fin_TransactionHeaderCode = '" & strFinCode & "' " & _
                "        UNION ALL " & _
                "        SELECT COUNT(*) FROM Trx_CF_ReconWorking_Rpt WITH (NOLOCK) " & _
                "        WHERE Fin_Code = '" & strFinCode & "' AND SectionType <> '' AND SectionType <> 'COA' " & _
                "    ) SELECT SUM(Rows) AS Rows FROM tblT"
        ' The four counts are joined with UNION ALL and summed into one Rows value, so a reference
        ' in any of the four tables blocks the delete. For example, counts 0, 0, 2, 0 give 2 and a
        ' False result. Recon report rows match on Fin_Code and count only when SectionType is
        ' neither empty nor 'COA'. The leading semicolon ends any earlier statement before the
        ' WITH clause.
        ds.Dispose()
        ds = clsConnection.gf_ExecuteDataset(strSQL)
        gf_DeleteChecking = gf_DeleteCheckingDetail(ds)
        If gf_DeleteChecking = False Then
            Exit Function
        End If

        gf_DeleteChecking = gf_DeleteChecking
    End Function

    ''' <summary>
    ''' Reads the Rows value from the first row of the first table. It returns True when there is no
    ''' table, no row or a count of zero, and False when the count is positive. Any exception, such
    ''' as a missing Rows column, also gives False, so an unreadable result blocks the delete.
    ''' </summary>
    Private Function gf_DeleteCheckingDetail(ByRef lDataset As DataSet) As Boolean
        Try
            gf_DeleteCheckingDetail = True

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0).Item("Rows") > 0 Then
                                gf_DeleteCheckingDetail = False
                                Exit Function
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_DeleteCheckingDetail = False
        End Try

    End Function

    ''' <summary>
    ''' Counts notes setup rows within the current group that reference the key. iType 0 matches the
    ''' transaction header column; any other value matches the transfer sub-category column. It
    ''' returns True only when the count is zero, and False on any exception.
    ''' </summary>
    Public Function gf_CheckDeleteNTFS(ByRef iType As Integer, ByRef sFinCode As String) As Boolean
        'iType 0 = TransactionHeader
        'iType 1 = Transfersubcat
        Dim ds As DataSet
        Dim strSQL As String
        Try
            gf_CheckDeleteNTFS = True
            strSQL = ""
            ds = New DataSet

            strSQL = "SELECT COUNT(*) AS Rows FROM M_NotesV2_Setup_Main A WITH (NOLOCK) INNER JOIN M_NotesV2_Setup_Values B WITH (NOLOCK) ON " & _
                     "     A.Fin_Notes_Code = B.Fin_Notes_Code WHERE GroupCode = '" & gCompanyCode & "' AND "
            If iType = 0 Then
                ' ISNULL turns a missing reference into 0, so rows with no value are compared as 0
                ' against the key.
                strSQL = strSQL & "ISNULL(Fin_TransactionHeaderCode,0) = '" & lf_SqlText(sFinCode) & "'"
            Else
                strSQL = strSQL & "ISNULL(Fin_TransferSubCatCode,0) = '" & lf_SqlText(sFinCode) & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(strSQL)
            gf_CheckDeleteNTFS = gf_DeleteCheckingDetail(ds)
            If gf_CheckDeleteNTFS = False Then
                Exit Function
            End If
        Catch ex As Exception
            gf_CheckDeleteNTFS = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the sub-category lookup for the clicked grid column; only column 0 has one, and any
    ''' other column returns without action. The list is limited to the group's sub categories whose
    ''' main category code is 2, 3, 4 or 5, ordered by code.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvSubCategory As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)
        Dim sQuery As String
        Dim sWhereClause As String
        Dim sDisplayText As String
        Try


            Select Case intClickColumn
                Case 0
                    sQuery = "SELECT Fin_SubCategoryCode, SubCategoryCode AS [SubCategory Code]" & _
                        ", A.Description AS [SubCategory] FROM M_CashFlow_SubCategory A WITH (NOLOCK) INNER JOIN" & _
                        " M_CashFlow_MainCategory B WITH (NOLOCK) ON" & _
                        "      A.Fin_MainCategoryCode = B.Fin_MainCategoryCode"
                    ' The ORDER BY sits inside the where-clause string, so it is appended after
                    ' the filter when the lookup builds its query.
                    sWhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND MainCategoryCode IN (2,3,4,5) ORDER BY SubCategoryCode"
                    sDisplayText = "SubCategory"

                Case Else
                    Exit Sub
            End Select

            ' The column Tag, Fin_SubCategoryCode, names the key field that the lookup stores for
            ' the chosen row.
            dgvSubCategory.AddLookupData(CStr(dgvSubCategory.Columns(intClickColumn).Tag), clsConnection.strConnection, sQuery, sWhereClause, sDisplayText, "", "ObreRix", "M_SubCategory", True)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the batch-delete grid. It binds the group's headers, hides the key, then inserts
    ''' Progress, Status and Select columns at positions 3 to 5 after the three data columns. Only
    ''' Select is editable. Widths come from header text length times a factor; for example,
    ''' "Transaction Description Code" is 28 characters × 8 = 224 and "Description" is 11 × 48 =
    ''' 528.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        'Display all trans header without joining the filter criteria
        Dim strSQL As String
        Dim ds As DataSet
        Try
            strSQL = ""
            ds = New DataSet

            strSQL = "SELECT Fin_TransactionHeaderCode, TransactionHeaderCode, Description FROM M_CashFlow_TransactionHeader WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' ORDER BY TransactionHeaderCode"

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            ' Columns are cleared before binding so the inserted extra columns are not duplicated
            ' on a reload.
            dgvDetails.Columns.Clear()
            If Not ds Is Nothing Then
                If ds.Tables.Count > 0 Then
                    With dgvDetails
                        .DataSource = ds.Tables(0)
                        .Refresh()

                        .Columns("Fin_TransactionHeaderCode").Visible = False

                        .Columns("TransactionHeaderCode").HeaderText = "Transaction Description Code"
                        .Columns("TransactionHeaderCode").Width = Len(.Columns("TransactionHeaderCode").HeaderText) * 8
                        .Columns("TransactionHeaderCode").ReadOnly = True

                        .Columns("Description").HeaderText = "Description"
                        .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 48
                        .Columns("Description").ReadOnly = True

                        ' The Progress and Status names set here are the ones the batch
                        ' gf_DeleteRecord overload looks up by name.
                        .Columns.Insert(3, New FMerge_DataGridViewEntry.ProgressColumn)
                        .Columns(3).HeaderText = "Progress"
                        .Columns(3).Name = "Progress"
                        .Columns(3).Width = Len(.Columns(3).HeaderText) * 10
                        .Columns(3).ReadOnly = True

                        .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
                        .Columns(4).HeaderText = "Status"
                        .Columns(4).Name = "Status"
                        .Columns(4).Width = Len(.Columns(4).HeaderText) * 21
                        .Columns(4).ReadOnly = True

                        .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                        .Columns(5).HeaderText = "Select"
                        .Columns(5).Width = Len(.Columns(5).HeaderText) * 8
                        .Columns(5).Name = "Select"
                        .Columns(5).ReadOnly = False
                    End With
                Else
                    dgvDetails.Columns.Clear()
                    dgvDetails.Refresh()
                End If
            Else
                dgvDetails.Columns.Clear()
                dgvDetails.Refresh()
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the header shown in one grid row and reports progress in that row's Progress and
    ''' Status cells. It opens its own transaction first. The success path and the dependency and
    ''' delete-failure paths all end by beginning a new one, so a caller looping over rows always
    ''' finds a transaction open; the exception path only rolls back.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Boolean
        Dim strCode As String
        Dim sType As String

        Try
            clsConnection.gf_BeginTrans()

            With dgvDetails.Rows(iRowIndex)
                ' Progress moves up by 25 before any database work; for example, it goes from 0 to
                ' 25.
                .Cells("Progress").Value = .Cells("Progress").Value + 25
                .Cells("Status").Value = "Delete Cash Flow Transaction Description"
            End With
            ' DoEvents lets the grid repaint the new progress and status before the blocking
            ' queries run.
            Application.DoEvents()

            sType = "Batch"
            ' The hidden key column is read from the row as a string and used for both the check
            ' and the delete.
            strCode = CType(dgvDetails.Rows(iRowIndex).Cells("Fin_TransactionHeaderCode").Value, String)

            If gf_DeleteChecking(strCode) = False Then
                'error handling : cf dlm transact template/entity, interco setting?
                If sType = "Batch" Then
                    dgvDetails.Rows(iRowIndex).Cells("Status").Value = clsError.resourcesError.GetString("TransHeader")
                Else
                    dgvDetails.Rows(iRowIndex).Cells("Status").Value = sType
                End If
                ' A blocked delete is marked in yellow, and the row keeps its partial progress
                ' value.
                dgvDetails.Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                ' The rollback ends this row's transaction, and the new one is ready for the next
                ' row.
                clsConnection.gf_RollbackTrans()
                clsConnection.gf_BeginTrans()
                gf_DeleteRecord = False
                Exit Function
            End If

            ' "M_TransactionHeader" is passed as the form name recorded in the audit trail.
            If gf_DeleteRecord(strCode, "M_TransactionHeader") = False Then
                clsConnection.gf_RollbackTrans()
                clsConnection.gf_BeginTrans()
                gf_DeleteRecord = False
                Exit Function
            End If

            ' The audit entry and the delete commit together here.
            clsConnection.gf_CommitTrans()

            With dgvDetails.Rows(iRowIndex)
                .Cells("Status").Value = "Completed"
                .Cells("Status").Style.BackColor = Color.LimeGreen
                ' On success the row shows Completed in green with progress set to 100.
                .Cells("Progress").Value = 100
            End With

            ' A new transaction is opened for the next row processed by the caller.
            clsConnection.gf_BeginTrans()
        Catch ex As Exception
            ' On an exception the transaction is rolled back and not reopened.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' With blnIsSave True, checks whether the global UserGroupId may save the "CashFlowSetup"
    ''' form; otherwise checks whether it may delete it. Any exception is reported and yields False.
    ''' </summary>
    Public Overloads Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("CashFlowSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("CashFlowSetup", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
