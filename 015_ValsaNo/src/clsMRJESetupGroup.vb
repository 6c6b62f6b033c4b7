' Maintains RJE setup groups: a summary grid lists the current group's records, and a checklist
' grid shows RJE setups that can be ticked into a group. Validation checks the text fields, checks
' for duplicate codes and descriptions, and checks that the ticked setups share no COA code.
' Saving runs inside one connection-level transaction: for an update it first runs the group
' delete procedure, then writes an audit entry, runs the insert or update procedure, and adds one
' detail row per ticked setup, committing only if every step succeeds. Retrieval fills the text
' boxes, then rebuilds the checklist in "Retrieve" mode so linked setups appear ticked. Every
' query is scoped by the GroupId taken from the base clsData.
Imports System.Data.SqlClient
Imports FMergeBusiness

Public Class clsMRJESetupGroup
    Inherits FMergeBusiness.clsData

#Region "Inherits Functions"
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
#End Region
#Region "Form Functions"
    ''' <summary>
    ''' Fills the summary grid with every setup group of the current GroupId, ordered by Code,
    ''' binding the table directly as the grid's data source.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
        Try
            Dim sQuery As String
            Dim dsData As DataSet

            sQuery = "SELECT Fin_RJE_Setup_Group_Code, Code, Description FROM M_RJE_Setup_Group_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY Code"
            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sQuery)

            With dgvSummary.dgvData
                .DataSource = dsData.Tables(0)
                .Refresh()

                ' The key column stays in the bound table so a selected row's key can still be
                ' read, but it is hidden from the user.
                .Columns("Fin_RJE_Setup_Group_Code").Visible = False
                .Columns("Code").HeaderText = "RJE Setup Grouping Code"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the checklist grid from scratch with four fixed columns, then fills it row by row
    ''' from the select procedure. sType "Initialize" is used for a new group and "Retrieve" for an
    ''' existing one; only "Retrieve" sets the tick boxes.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSetup As DrateTix.FMerge_DataGridView, ByRef sFinCode As String, ByRef chkShowAll As CheckBox, Optional ByRef sType As String = "Initialize") As Boolean
        Try
            Dim dsData As New DataSet
            Dim pParameter1 As New SqlParameter("@GroupCode", SqlDbType.Int)

            With dgvSetup
                .ReadOnly = False
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False
                ' Rows and columns are both cleared, so each call replaces the previous layout;
                ' running this twice does not duplicate columns.
                .Rows.Clear()
                .Columns.Clear()

                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "Fin_RJE_Setup_Code"
                .Columns.Item(0).Name = "Fin_RJE_Setup_Code"
                .Columns.Item(0).ReadOnly = True
                .Columns.Item(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "Code    "
                .Columns.Item(1).Name = "Code"
                ' The width scales with the header length, and the header is padded with spaces to
                ' widen it: "Code    " is 8 characters, so 8 * 55 = 440 pixels.
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 55
                .Columns.Item(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns.Item(2).HeaderText = "Description"
                .Columns.Item(2).Name = "Description"
                ' "Description" has 11 characters, so the width is 11 * 30 = 330 pixels.
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 30
                .Columns.Item(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns.Item(3).HeaderText = "Select"
                .Columns.Item(3).Name = "SelectTemplate"
                ' "Select" has 6 characters, so the width is 6 * 8 = 48 pixels. This is the only
                ' editable column.
                .Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 8
                .Columns.Item(3).ReadOnly = False
            End With

            Dim pParameter2 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pParameter3 As New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)
            Dim pParameter4 As New SqlParameter("@ShowAll", SqlDbType.Bit)

            pParameter2.Value = GroupId

            ' A new group has no key yet, so 0 is sent as the group code.
            If sFinCode = "" Then
                pParameter3.Value = 0
            Else
                pParameter3.Value = sFinCode
            End If

            ' On first load every setup is listed whatever the checkbox says; later refreshes
            ' follow the "show all" checkbox.
            If sType = "Initialize" Then
                pParameter4.Value = True
            Else
                pParameter4.Value = chkShowAll.Checked
            End If

            dsData = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(Data.CommandType.StoredProcedure, "Finproc_M_RJE_Setup_Group_Select", pParameter2, pParameter3, pParameter4)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The loop runs one step past the last row, and the guards below skip
                            ' that step. With 3 result rows, iCol runs 0 to 3, and only 0, 1 and 2
                            ' add and fill a grid row.
                            For iCol As Integer = 0 To .Rows.Count

                                If iCol <> .Rows.Count Then dgvSetup.Rows.Add()
                                If iCol <> .Rows.Count Then
                                    dgvSetup.Rows.Item(iCol).Cells.Item("Fin_RJE_Setup_Code").Value = .Rows(iCol).Item("Fin_RJE_Setup_Code")
                                    dgvSetup.Rows.Item(iCol).Cells.Item("Code").Value = .Rows(iCol).Item("Code")
                                    dgvSetup.Rows.Item(iCol).Cells.Item("Description").Value = .Rows(iCol).Item("Description")

                                    ' A non-zero group code in the result row marks a setup
                                    ' already linked to this group, so its box is ticked. In
                                    ' "Initialize" mode the tick cells are left unset (Nothing),
                                    ' which the detail save checks for.
                                    If sType = "Retrieve" Then
                                        If .Rows(iCol).Item("Fin_RJE_Setup_Group_Code") <> 0 Then
                                            dgvSetup.Rows.Item(iCol).Cells.Item("SelectTemplate").Value = True
                                        Else
                                            dgvSetup.Rows.Item(iCol).Cells.Item("SelectTemplate").Value = False
                                        End If
                                    End If
                                End If
                            Next

                            dgvSetup.Enabled = True
                        Else
                            ' With no setups, one blank row is added and the grid is disabled.
                            ' Validation then still sees one row, but its empty tick cell converts
                            ' to False, so it reports "SelectRJESetup".
                            dgvSetup.Rows.Add()
                            dgvSetup.Enabled = False
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Validates in a fixed order and stops at the first failure, marking the offending control on
    ''' the ErrorProvider. The order is: code present, description present, no space in code, no
    ''' leading or trailing space in description, unique code, unique description, then at least one
    ''' ticked setup with no COA code shared between them.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef dgvSetup As DrateTix.FMerge_DataGridView, ByRef sFinCode As String) As Boolean
        ' The result starts as True. If an exception occurs, it is reported without a popup and
        ' this current value is returned.
        gf_Validate = True

        Try
            ErrorProvider.Clear()
            Dim iCheckSelection As Integer = 0
            Dim dsRES_Setup_Detail As New DataSet
            Dim sAllCode As String


            'validate code
            If txtCode.Text.Trim = "" Then

                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            End If

            ' validate description
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            sAllCode = txtCode.Text
            ' The code is checked on its raw text, so a code is rejected if it contains any space
            ' anywhere, including a leading or trailing one.
            If sAllCode.Contains(" ") = True Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            ' validate space in front or at the back of description text 
            If txtDescription.Text.Trim <> "" Then

                ' The description is known to be non-blank here, so taking its first and last
                ' characters cannot go out of range. Only a literal space character is rejected;
                ' other whitespace is not checked here.
                Dim sCheckSpace As String = txtDescription.Text.Substring(0, 1)
                If sCheckSpace = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                sCheckSpace = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)

                If sCheckSpace = " " Then

                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            'Validate Duplicate Code
            If gf_Validate(ErrorProvider, txtCode, sFinCode, 0) = False Then
                Return False
            End If

            'Validate Duplicate Description
            If gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) = False Then
                Return False
            End If

            With dgvSetup
                sAllCode = ""
                If .Rows.Count > 0 Then
                    For iCol As Integer = 0 To .Rows.Count - 1
                        If CBool(.Rows.Item(iCol).Cells.Item("SelectTemplate").Value) = True Then
                            ' Collects the keys of the ticked setups as a comma list. If setups 5
                            ' and 9 are ticked, this gives "5, 9, ".
                            sAllCode &= CInt(.Rows.Item(iCol).Cells.Item("Fin_RJE_Setup_Code").Value).ToString() & ", "
                            iCheckSelection = iCheckSelection + 1
                        End If
                    Next

                    If iCheckSelection = 0 Then
                        ErrorProvider.SetError(dgvSetup, clsError.resourcesError.GetString("SelectRJESetup"))
                        Return False
                    Else
                        ' Appending "0" closes the trailing comma, so "5, 9, " becomes "5, 9, 0"
                        ' and forms a valid IN list.
                        sAllCode += "0"

                        ' Numbers the detail rows per COA code across all the selected setups. If
                        ' setups 5 and 9 both map COA code 100, those two rows get row_num 1 and
                        ' 2.
                        Dim sString As String = "SELECT A.Fin_RJE_Setup_Code, Code, A.Description, B.Fin_COA_Code, COA_Code, C.Description AS Level4, " & _
                                                "       ROW_NUMBER() OVER (PARTITION BY B.Fin_COA_Code ORDER BY Code, COA_Code) row_num " & _
                                                "FROM M_RJE_Setup_Main A " & _
                                                "INNER JOIN M_RJE_Setup_Detail B WITH (NOLOCK) ON " & _
                                                "     A.Fin_RJE_Setup_Code = B.Fin_RJE_Setup_Code " & _
                                                "     INNER JOIN M_COA_LevelFour C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code WHERE A.Fin_RJE_Setup_Code IN (" & sAllCode & ")"

                        dsRES_Setup_Detail = FMergeBusiness.clsConnection.gf_NewExecuteDataset(sString)

                        ' Any row with row_num above 1 means some COA code appears more than once
                        ' among the chosen setups, so the selection is rejected.
                        If dsRES_Setup_Detail.Tables(0).Select("row_num > 1").Length > 0 Then
                            ErrorProvider.SetError(dgvSetup, clsError.resourcesError.GetString("COADupRJESetupGroup"))
                            Return False
                        End If
                    End If
                Else
                    ' An empty grid means no RJE setups exist to group, which gives a different
                    ' message than "nothing ticked".
                    ErrorProvider.SetError(dgvSetup, clsError.resourcesError.GetString("CreateRJESetup"))
                    Return False
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return gf_Validate
        End Try
    End Function
    ''' <summary>
    ''' Looks for another group of the same GroupCode (intGroupId) whose Code (iType 0) or
    ''' Description (other iType) equals the text box value. A match marks that text box and returns
    ''' False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObjext As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        gf_Validate = True

        Try
            Dim dsData As DataSet
            Dim sQuery As String
            ' Clearing here only removes errors set earlier in the same pass; failures from
            ' earlier checks have already returned before this point.
            ErrorProvider.Clear()

            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pObject As New SqlParameter("@Value", SqlDbType.NVarChar)
            Dim pFinCode As New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)

            pGroupCode.Value = intGroupId
            pObject.Value = txtObjext.Text
            ' The key parameter is always passed. When no exclusion clause is appended, the query
            ' simply does not reference it.
            pFinCode.Value = 0

            If iType = 0 Then
                sQuery = "SELECT * FROM M_RJE_Setup_Group_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Code = @Value "
            Else
                sQuery = "SELECT * FROM M_RJE_Setup_Group_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Description = @Value "
            End If

            ' When editing, the record's own row is excluded, so keeping an unchanged code or
            ' description is not reported as a duplicate.
            If sFinCode <> "" Then
                sQuery += "AND Fin_RJE_Setup_Group_Code <> @Fin_RJE_Setup_Group_Code"
                pFinCode.Value = sFinCode
            End If

            dsData = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sQuery, pGroupCode, pObject, pFinCode)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If

                            Return False
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return gf_Validate
        End Try
    End Function
    ''' <summary>
    ''' Checks whether a group can be deleted. It returns False for an empty key, for a failed
    ''' lookup, or when the procedure reports any linked records, and shows the "LevelThreeFour"
    ''' message in that last case.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Try
            Dim iCountValidated As Integer
            gf_Validate = True

            If sFinCode = "" Then
                Return False
            End If

            'Delete Validated From Group That Are Belong to Such Template in Transactions
            If gf_Validate(sFinCode, iCountValidated) = False Then Return False
            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                Return False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs the delete-validation procedure and returns its output count through iCountValidated.
    ''' It returns True unless the call throws.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef iCountValidated As Integer) As Boolean
        Try
            gf_Validate = True

            Dim dsData As New DataSet
            Dim sString As String = "Finproc_M_RJE_Setup_Group_DeleteValidated"
            Dim pParameter1 As New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)
            Dim pParameter2 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pParameter3 As New SqlParameter("@iCountValidated", SqlDbType.Int)

            pParameter1.Value = sFinCode
            pParameter2.Value = GroupId
            pParameter3.Direction = ParameterDirection.Output

            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sString, pParameter1, pParameter2, pParameter3)
            ' The output parameter is read only after the procedure has executed; its value is
            ' converted implicitly to Integer.
            iCountValidated = pParameter3.Value
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saves the group header and its detail rows as one transaction. An empty sFinCode means
    ''' insert; otherwise the existing group is updated.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef dgvSetup As DrateTix.FMerge_DataGridView, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True

            Dim sType As String = ""
            Dim sSQLStatement As String
            Dim sLogChanges As String = ""
            Dim sRJESetupGroupID As String
            Dim sOldCode As String = ""

            Dim pParameter1 As New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)
            Dim pParameter2 As New SqlParameter("@GroupCode", SqlDbType.Int)

            Dim pParameter3 As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim pParameter4 As New SqlParameter("@Description", SqlDbType.NVarChar)

            Dim pParameter5 As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim pParameter6 As New SqlParameter("@Fin_RJE_Setup_Group_ReturnCode", SqlDbType.Int)

            ' Every failure path after this point rolls the transaction back, including the catch
            ' block.
            FMergeBusiness.clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                sSQLStatement = "Finproc_M_RJE_Setup_Group_MainInsert"
                pParameter6.Direction = ParameterDirection.Output
                ' For an insert, the output parameter receives the new group key from the insert
                ' procedure; the key input is sent as 0.
                pParameter6.Value = ""
                pParameter1.Value = 0
                sType = "Insert"
            Else
                'Audit Trail
                sOldCode = gf_RetrieveRecord(sFinCode)
                ' The audit text is filled only when the code changes. For example, changing "A1"
                ' to "B1" gives: Code has been change from "A1" to "B1".
                If sOldCode <> txtCode.Text Then
                    sLogChanges = "Code has been change from """ & sOldCode & """ to """ & txtCode.Text & """"
                End If
                sSQLStatement = "Finproc_M_RJE_Setup_Group_MainUpdate"
                pParameter1.Value = sFinCode

                ' bAll and bDelete are both False here. No delete audit entry is written, and the
                ' delete joins this transaction instead of opening and committing its own.
                If Not gf_DeleteRecord(sFinCode, False, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sType = "Update"
            End If

            pParameter2.Value = GroupId
            pParameter3.Value = txtCode.Text.Trim
            pParameter4.Value = txtDescription.Text.Trim
            pParameter5.Value = LoginId

            'Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", pParameter3.Value, "", "", "", "", "", "", "", "", sLogChanges, sType, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            ' The output parameter is passed only for an insert; an update passes Nothing in its
            ' place.
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLStatement, pParameter1, pParameter2, pParameter3, pParameter4, pParameter5, IIf(sFinCode = "", pParameter6, Nothing))

            If sFinCode = "" Then
                ' The new key is available only after the insert procedure returns, and the detail
                ' rows need it as their parent key.
                sRJESetupGroupID = pParameter6.Value
            Else
                sRJESetupGroupID = sFinCode
            End If

            'Insert Detail
            If Not gf_SaveDetailRecord(sRJESetupGroupID, dgvSetup) Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        End Try

    End Function
    ''' <summary>
    ''' Inserts one detail link for each ticked grid row, reusing the same group-key parameter for
    ''' every call. Any exception makes it return False, and the caller then rolls back.
    ''' </summary>
    Private Function gf_SaveDetailRecord(ByRef sFinCode As String, ByRef dgvSetup As DrateTix.FMerge_DataGridView) As Boolean
        Try
            gf_SaveDetailRecord = True
            Dim sQueryByInsert As String = "Finproc_M_RJE_Setup_Group_DetailInsert"
            Dim pParameter1 As New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)
            Dim pParameter2 As New SqlParameter("@Fin_RJE_Setup_Code", SqlDbType.Int)

            pParameter1.Value = sFinCode

            With dgvSetup
                For iCol As Integer = 0 To .Rows.Count - 1
                    ' Tick cells never touched in "Initialize" mode hold Nothing, so they are
                    ' skipped before being compared with True.
                    If Not (.Rows.Item(iCol).Cells.Item("SelectTemplate").Value Is Nothing) Then
                        If .Rows.Item(iCol).Cells.Item("SelectTemplate").Value = True Then
                            pParameter2.Value = .Rows.Item(iCol).Cells.Item("Fin_RJE_Setup_Code").Value
                            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sQueryByInsert, pParameter1, pParameter2)
                        End If
                    End If
                Next
            End With

        Catch ex As Exception
            gf_SaveDetailRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns the stored Code of a group, or "" when no row matches or the query fails. The save
    ''' uses it for the change audit and the delete for its audit entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Try
            Dim sQuery As String
            Dim dsData As New DataSet

            gf_RetrieveRecord = ""

            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pFinCode As New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)
            pGroupCode.Value = clsData.GroupId
            pFinCode.Value = sFinCode

            sQuery = "SELECT Code FROM M_RJE_Setup_Group_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_RJE_Setup_Group_Code = @Fin_RJE_Setup_Group_Code"
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sQuery, pGroupCode, pFinCode)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByVal bAll As Boolean, ByVal bDelete As Boolean, ByRef sFormName As String) As Boolean
        Try
            ' An empty key leaves without touching the database; the result is the default False.
            If sFinCode = "" Then
                Exit Function
            End If
            Dim sOldCode As String = ""
            If bDelete = True Then
                clsConnection.gf_BeginTrans()
            End If

            Dim sQuery As String = "Finproc_M_RJE_Setup_Group_Delete"
            Dim pParameter1 As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pParameter2 As New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.NVarChar, 20)
            Dim pParameter3 As New SqlParameter("@bAll", SqlDbType.Bit)

            pParameter1.Value = GroupId
            pParameter2.Value = sFinCode

            If bAll = True Then
                pParameter3.Value = True
                ' The code is read before the delete runs, because afterwards it can no longer be
                ' looked up for the audit entry.
                sOldCode = gf_RetrieveRecord(sFinCode)

                'Audit Trail
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    ' A failed audit insert leaves the function with the default result, False,
                    ' before the delete procedure runs.
                    Exit Function
                End If
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, Data.CommandType.StoredProcedure, sQuery, pParameter1, pParameter2, pParameter3)
            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If
            Return True
        Catch ex As Exception
            ' Only a transaction this method opened itself is rolled back. When called from the
            ' save, the save's own catch and checks handle the rollback.
            If bDelete = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Loads the header fields of one group, then rebuilds the checklist in "Retrieve" mode so its
    ''' linked setups appear ticked. The "show all" checkbox controls which setups are listed.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef chkShowAll As CheckBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef dgvSetup As DrateTix.FMerge_DataGridView) As Boolean
        Try
            Dim dsRES_Group_Main As DataSet
            Dim dtRES_Group_Main As DataTable
            Dim drRES_Group_Main As DataRow
            Dim sQuery As String

            Dim pFinCode As New SqlParameter("@Fin_RJE_Setup_Group_Code", SqlDbType.Int)
            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            pFinCode.Value = sFinCode
            pGroupCode.Value = clsData.GroupId

            sQuery = "SELECT * FROM M_RJE_Setup_Group_Main WITH (NOLOCK) WHERE Fin_RJE_Setup_Group_Code = @Fin_RJE_Setup_Group_Code AND GroupCode = @GroupCode"
            dsRES_Group_Main = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sQuery, pFinCode, pGroupCode)
            With dsRES_Group_Main
                If .Tables.Count > 0 Then
                    dtRES_Group_Main = .Tables(0)
                    If dtRES_Group_Main.Rows.Count > 0 Then
                        drRES_Group_Main = dtRES_Group_Main.Rows(0)
                        txtCode.Text = drRES_Group_Main.Item("Code")
                        txtDescription.Text = drRES_Group_Main.Item("Description")
                    End If
                End If
            End With
            ' The grid is rebuilt even when no header row was found; in that case the text boxes
            ' keep their previous text.
            gf_IntializeForm(dgvSetup, sFinCode, chkShowAll, "Retrieve")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Checks the user group's permission on the "RJETranx" form: the save right when blnIsSave is
    ''' True, otherwise the delete right. Any exception denies access by returning False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            'Get User Group Allowable Function
            If blnIsSave = True Then
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowSaveForm("RJETranx", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm("RJETranx", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gf_ValidateUserSecurities = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
#End Region
End Class
