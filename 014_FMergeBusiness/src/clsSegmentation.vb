' Loads the segmentation flags of each account type for the current company into a grid, lets the
' user tick three checkbox flags, and writes them back in one transaction. gf_IntializeForm(grid)
' must run before gf_SaveRecord(grid, ...): it rebuilds the columns that the save reads by name
' and fills the hidden Fin_SegmentationCode key that each update needs. The save writes an audit
' entry and then calls one stored procedure per row, all inside a single transaction. A separate
' check decides whether the user's group may save this form.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports DrateTix

Public Class clsSegmentation
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Rebuilds the grid from scratch by clearing rows and columns first, so calling it again
    ''' reloads the data instead of adding duplicate columns.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSegmentation As FMerge_DataGridView) As Boolean
        Try
            With dgvSegmentation
                .ReadOnly = False
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()
                ' Columns 0 and 1 hold the database keys; they stay hidden and read-only so the
                ' save can find each record without showing the keys.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                With .Columns(0)
                    .HeaderText = "Fin_SegmentationCode"
                    .Name = "Fin_SegmentationCode"
                    .ReadOnly = True
                    .Visible = False
                End With
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                With .Columns(1)
                    .HeaderText = "Fin_AccountTypeCode"
                    .Name = "Fin_AccountTypeCode"
                    .ReadOnly = True
                    .Visible = False
                End With
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                With .Columns(2)
                    .HeaderText = "Code    "
                    .Name = "AccountTypeCode"
                    ' Width comes from header length times a factor: "Code    " has 8 characters,
                    ' so 8 × 55 = 440 pixels; "Description" gives 11 × 49 = 539.
                    .Width = Len(.HeaderText) * 55
                    .ReadOnly = True
                End With
                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                With .Columns(3)
                    .HeaderText = "Description"
                    .Name = "Description"
                    .Width = Len(.HeaderText) * 49
                    .ReadOnly = True
                End With
                ' Only the three checkbox columns are editable, so they are the only values a user
                ' can change before saving.
                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                With .Columns(4)
                    .HeaderText = "Business Segment"
                    .Name = "BusinessSegment"
                    ' "Business Segment" is 16 characters, so 16 × 8 = 128 pixels.
                    .Width = Len(.HeaderText) * 8
                    .ReadOnly = False
                End With
                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                With .Columns(5)
                    .HeaderText = "Customer Location"
                    .Name = "CustomerLocation"
                    .Width = Len(.HeaderText) * 6
                    .ReadOnly = False
                End With
                .Columns.Insert(6, New DataGridViewCheckBoxColumn)
                With .Columns(6)
                    .HeaderText = "Asset Location"
                    .Name = "CustomerAssets"
                    .Width = Len(.HeaderText) * 7
                    .ReadOnly = False
                End With

            End With
            ' Single quotes in the company code are doubled before it goes into the literal, so
            ' O'X becomes O''X. Rows come back sorted by AccountTypeCode.
            Dim sSql As String = "SELECT Fin_SegmentationCode, M_Segmentation.Fin_AccountTypeCode, AccountTypeCode," & _
                    " Description, BusinessSegment, CustomerLocation, CustomerAssets" & _
                    " FROM M_Segmentation WITH (NOLOCK)" & _
                    " INNER JOIN M_AccountType WITH (NOLOCK)" & _
                    " ON M_Segmentation.Fin_AccountTypeCode = M_AccountType.Fin_AccountTypeCode" & _
                    " WHERE M_Segmentation.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'" & _
                    " ORDER BY AccountTypeCode"


            Dim tDataset As DataSet = gf_ExecuteDataset(sSql)
            With tDataset
                If .Tables.Count > 0 Then
                    Dim dtSegmentation As DataTable = .Tables(0)
                    If dtSegmentation.Rows.Count > 0 Then
                        For iCnt As Integer = 0 To dtSegmentation.Rows.Count - 1
                            ' The grid already holds the user's new-row entry because
                            ' AllowUserToAddRows is True. Adding a row for every record except the
                            ' last gives enough rows: with 3 records, 2 rows are added, and
                            ' indices 0 to 2 are filled, the last going into the entry that was
                            ' already there.
                            If iCnt <> dtSegmentation.Rows.Count - 1 Then
                                dgvSegmentation.Rows.Add()
                            End If
                            dgvSegmentation.Rows(iCnt).Cells("Fin_SegmentationCode").Value = dtSegmentation.Rows(iCnt)("Fin_SegmentationCode")
                            dgvSegmentation.Rows(iCnt).Cells("Fin_AccountTypeCode").Value = dtSegmentation.Rows(iCnt)("Fin_AccountTypeCode")
                            dgvSegmentation.Rows(iCnt).Cells("AccountTypeCode").Value = dtSegmentation.Rows(iCnt)("AccountTypeCode")
                            dgvSegmentation.Rows(iCnt).Cells("Description").Value = dtSegmentation.Rows(iCnt)("Description")
                            dgvSegmentation.Rows(iCnt).Cells("BusinessSegment").Value = dtSegmentation.Rows(iCnt)("BusinessSegment")
                            dgvSegmentation.Rows(iCnt).Cells("CustomerLocation").Value = dtSegmentation.Rows(iCnt)("CustomerLocation")
                            dgvSegmentation.Rows(iCnt).Cells("CustomerAssets").Value = dtSegmentation.Rows(iCnt)("CustomerAssets")
                        Next
                    End If
                End If
            End With

            'For Others Account Type Its readonly.
            With dgvSegmentation
                ' Rows whose account type code is "80" are greyed out and have their three flags
                ' locked, which keeps their stored flags as loaded.
                If .Rows.Count > 0 Then
                    For iCnt As Integer = 0 To .Rows.Count - 1
                        With .Rows(iCnt)
                            If .Cells("AccountTypeCode").Value = "80" Then
                                .Cells("AccountTypeCode").Style.BackColor = Color.Silver
                                .Cells("Description").Style.BackColor = Color.Silver
                                .Cells("BusinessSegment").ReadOnly = True
                                .Cells("BusinessSegment").Style.BackColor = Color.Silver
                                .Cells("CustomerLocation").ReadOnly = True
                                .Cells("CustomerLocation").Style.BackColor = Color.Silver
                                .Cells("CustomerAssets").ReadOnly = True
                                .Cells("CustomerAssets").Style.BackColor = Color.Silver
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            ' Errors are passed to the shared handler; the grid keeps whatever columns and rows
            ' were built before the failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sends every grid row's three flags to the update procedure inside one transaction, after
    ''' first writing an audit entry for the form.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvSegmentation As FMerge_DataGridView, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True

            Dim sQuery As String = "Finproc_M_SegmentationUpdate"
            ' The four parameters are created once and reused; each row overwrites their values
            ' before its call.
            Dim pSegCode As New SqlClient.SqlParameter("@Fin_SegmentationCode", SqlDbType.Int)
            Dim pBizSegment As New SqlClient.SqlParameter("@BizSegment", SqlDbType.Bit)
            Dim pCustLocation As New SqlClient.SqlParameter("@CustLocation", SqlDbType.Bit)
            Dim pCustAssets As New SqlClient.SqlParameter("@CustAssets", SqlDbType.Bit)
            ' The transaction starts before the audit insert, so the audit entry and all row
            ' updates are committed or rolled back together.
            gf_BeginTrans()

            ' If the audit entry cannot be written, nothing is updated and the method returns
            ' False.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", "", "", "", "Update", True, "") Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            With dgvSegmentation
                For iCnt As Integer = 0 To .Rows.Count - 1
                    With .Rows(iCnt)
                        ' A row without a segmentation code (the empty new row) has nothing to update.
                        If .Cells("Fin_SegmentationCode").Value Is Nothing OrElse IsDBNull(.Cells("Fin_SegmentationCode").Value) Then Continue For
                        pSegCode.Value = .Cells("Fin_SegmentationCode").Value
                        ' Checkbox cell values go straight into the bit parameters.
                        pBizSegment.Value = .Cells("BusinessSegment").Value
                        pCustLocation.Value = .Cells("CustomerLocation").Value
                        pCustAssets.Value = .Cells("CustomerAssets").Value
                        ' Each row makes its own call to the procedure, so 10 rows mean 10 calls
                        ' within the same transaction.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sQuery, pSegCode, pBizSegment, pCustLocation, pCustAssets)
                    End With
                Next
            End With
            ' Commit happens only after every row has been sent.
            gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Any exception in the loop rolls back the audit entry and all updates made so far, so
            ' a failure part way through saves none of the rows.
            gf_RollbackTrans()
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Returns whether the current user group may save the "SegmentSetting" form. Any error is
    ''' reported through the shared handler and the result is False.
    ''' </summary>
    Function gf_ValidateUserSecurities() As Boolean
        'Copy past in each forms
        Try
            gf_ValidateUserSecurities = True

            gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("SegmentSetting", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function


End Class
