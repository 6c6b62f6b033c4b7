' Builds the target-group selection grid for a batch screen and checks the user's rights before it
' runs. gf_dgvInitialize loads every group profile except the current GroupId, binds it to the
' grid and appends Progress, Status and Select columns. gf_ValidateCompareCommonCopy then reports
' whether the user ticked at least one row in that Select column. The two security methods give
' the UserGroupId property to an admin-only check through a local variable, then write that
' variable back to the property.
Imports DrateTix
Imports MelbeTor
Imports FMergeBusiness

Public Class clsTrxExtendBatchCommon
    Inherits clsData

#Region "Fucntion"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean

        Dim dsData As System.Data.DataSet
        Dim sSQL As String

        Try
            'Target Group File ID (GroupCode)
            'Target Group File Name (GroupName)
            'Progress (Hidden Grid)
            'Status (Hidden Grid)
            'Select

            sSQL = "SELECT GroupCode, GroupName FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode <> '" & Replace(CStr(GroupId), "'", "''") & "' ORDER BY GroupName"
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            ' Clearing before binding removes any unbound columns added by an earlier call, so
            ' that calling this again does not add Progress, Status or Select a second time.
            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                ' Binding creates the GroupCode and GroupName columns at positions 0 and 1. The
                ' inserts below at 2, 3 and 4 depend on this, and the lines after each insert
                ' refer to the new column by that position.
                .DataSource = dsData.Tables(0)
                .Refresh()

                .Columns("GroupCode").HeaderText = "Target Group File ID"
                .Columns("GroupCode").ReadOnly = True

                .Columns("GroupName").HeaderText = "Target Group File Name"
                .Columns("GroupName").ReadOnly = True

                .Columns.Insert(2, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(2).HeaderText = "Progress"
                .Columns(2).Name = "Progress"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Status"
                .Columns(3).Name = "Status"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New System.Windows.Forms.DataGridViewCheckBoxColumn)
                .Columns(4).HeaderText = "Select"
                .Columns(4).Name = "Select"
                .Columns(4).ReadOnly = False

                .Columns("GroupCode").Width = 120
                .Columns("GroupName").Width = 280
                .Columns("Progress").Width = 100
                .Columns("Status").Width = 300
                .Columns("Select").Width = 70
            End With
            dgvSummary.RowHeadersVisible = False
            gf_dgvInitialize = True

        Catch ex As Exception
            ' Unlike the security methods below, this method passes True to the error handler.
            gclsError.gf_ErrorHandler(ex, True)
            gf_dgvInitialize = False
        End Try

    End Function

    Public Function gf_ValidateCompareCommonCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean

        Dim intRowLoopIdx As Integer

        Try
            ' The method returns False when the grid has no rows or no row is ticked.
            gf_ValidateCompareCommonCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For intRowLoopIdx = 0 To .Rows.Count - 1
                        With .Rows(intRowLoopIdx)
                            ' The loop stops at the first ticked row, so later rows are not read.
                            If .Cells("Select").Value = True Then
                                gf_ValidateCompareCommonCopy = True
                                Exit Function
                            End If
                        End With
                    Next intRowLoopIdx
                End If
            End With

        Catch ex As Exception
            ' A failure here is not passed to gclsError and is reported only as False, the same
            ' result as no selection.
            gf_ValidateCompareCommonCopy = False
        End Try

    End Function

    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Dim sUserGroup As String

        Try
            gf_ValidateUserSecurities = True

            ' True runs the save check and False runs the delete check. In both branches
            ' UserGroupId is copied to a local because the check takes it by reference, and any
            ' change the check makes is copied back to the property.
            If blnIsSave = True Then
                sUserGroup = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateJustAdminAllowSaveForm(sUserGroup)
                UserGroupId = sUserGroup
            Else
                sUserGroup = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateJustAdminAllowDeleteForm(sUserGroup)
                UserGroupId = sUserGroup
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Dim sUserGroup As String

        Try
            gf_ValidateBatchProcessUserSecurities = True

            sUserGroup = UserGroupId
            ' This uses the same copy-in, copy-back pattern as gf_ValidateUserSecurities, but with
            ' the process-form check.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateJustAdminAllowProcessForm(sUserGroup)
            UserGroupId = sUserGroup

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region
End Class
