' Backs a setup screen whose records are a main row in M_RJE_Setup_Main (code, description, mix
' flag) plus detail rows linking M_COA_LevelFour accounts with debit contra, credit contra and
' specified balance flags, all scoped to the current GroupId. The form fills a summary grid,
' builds the entry grid, and wires account lookups to its first two columns. It then calls
' gf_Validate, followed by gf_SaveRecord, which runs inside one transaction. Saving an existing
' record deletes its detail rows and re-inserts them from the grid. Deletion first checks
' gf_Validate(sFinCode) through a stored procedure, and both save and delete write an audit-trail
' entry.
Imports System.Windows.Forms
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports DrateTix
Imports FMergeBusiness
Public Class clsMRJESetup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Used only during validation, to look up each grid account's level-one code and Type so they
    ''' can be checked for statistics accounts and for mixed Types.
    ''' </summary>
    Private pclsCOA_LevelFour As New clsCOA_LevelFour

#Region "gf_DeleteRecord Data"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
#End Region

#Region "gf_IntializeForm Data"
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
#End Region

#Region "gf_RetrieveRecord Data"
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function
#End Region

#Region "gf_SaveRecord Data"
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
#End Region

#Region "gf_Validate Data"
    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region
#Region "gf_IntializeForm"
    ''' <summary>
    ''' Binds every setup main row of the current group to the summary grid, ordered by Code, and
    ''' returns the default False because no result is assigned.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Try
            sSQL = "SELECT Fin_RJE_Setup_Code, Code, Description FROM M_RJE_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' ORDER BY Code"
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The key column stays in the bound table but is hidden, so only Code and
                ' Description are shown.
                .Columns("Fin_RJE_Setup_Code").Visible = False
                .Columns("Code").Width = 100
                .Columns("Description").Width = 400
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "Intialize DGV"
    ''' <summary>
    ''' Rebuilds the entry grid from nothing, so any existing rows and columns are discarded. The
    ''' column Names set here are the keys that gf_Validate, gf_SaveRecord and gf_RetrieveRecord use
    ''' to read cells.
    ''' </summary>
    Public Function gf_IntializeDGVCOA(ByRef dgvCOA As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sSQL As String
        Try
            With dgvCOA
                .Rows.Clear()
                .Columns.Clear()

                ' The first two columns are lookup columns whose Tag names the key field;
                ' gf_DatagridLookupColumn passes that Tag to AddLookupData.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Name = "COA_Code"
                ' Width is header length times a factor, e.g. "Account Code" is 12 characters, so
                ' 12 × 30 = 360.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 30

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                .Columns(1).Name = "Description"
                ' "Description" is 11 characters, so 11 × 40 = 440.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 40

                .Columns.Insert(2, New DataGridViewCheckBoxColumn)
                .Columns(2).HeaderText = "Debit Contra Code"
                .Columns(2).Name = "DrContraCode"
                ' The three check box columns use different factors: 17 × 8 = 136 here, 18 × 7 =
                ' 126 for the credit column and 17 × 6 = 102 for the balance column.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 8

                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns(3).HeaderText = "Credit Contra Code"
                .Columns(3).Name = "CrContraCode"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 7

                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                .Columns(4).HeaderText = "Specified Balance"
                .Columns(4).Name = "SpecifyBal"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 6

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "gf_DatagridLookupColumn"
    ''' <summary>
    ''' Attaches account lookup data to the clicked column. Only columns 0 and 1 are handled, and a
    ''' click on any other column does nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Dim sSQL As String
        Dim sCode As String
        Dim sWhereClause As String
        Try
            sWhereClause = ""
            sCode = ""
            Select Case iClickColumn
                Case 0, 1
                    ' The join chain down to M_COA_LevelOne exists so the filter below can exclude
                    ' accounts by their level-one code.
                    sSQL = "SELECT Fin_COA_Code, COA_Code As [Account], A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                           "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                           "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                           "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                    ' Excludes level-one codes 51, 52, 55 and 98. Casting COA_Code to numeric
                    ' sorts "9" before "10", where text ordering would not.
                    sWhereClause = "WHERE A.GroupCode='" & GroupId & "' AND COA_LevelOne_Code NOT IN (51, 52, 55, 98) ORDER BY CAST(COA_Code as NUMERIC)"

                    ' sCode picks which lookup field fills the clicked column: Account for the
                    ' code column, Description for the description column.
                    If iClickColumn = 0 Then
                        sCode = "Account"
                    Else
                        sCode = "Description"
                    End If

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQL, sWhereClause, sCode, "", "ObreRix", "M_COA_LevelFour", True)

            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "gf_Validate"
    ''' <summary>
    ''' Validates the whole form in a fixed order and stops at the first failing stage. Each failure
    ''' puts its message on the ErrorProvider or on grid cells and returns False. The stages are:
    ''' code and description text, duplicate code or description in the group, the mix check box,
    ''' per-row grid rules, at least one contra account, mixed Types, and at least two distinct
    ''' accounts.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkAllowMixPLBS As CheckBox, ByRef sFinCode As String, ByRef dgvCOA As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim bValidate As Boolean
        Dim dt As DataTable
        Dim dtGroup As DataTable
        Dim irow As Integer
        Dim iCount As Integer
        Dim iDrCount As Integer
        Dim iDrContraCount As Integer
        Dim iCrContraCount As Integer
        Dim iBalCount As Integer
        Dim ds As DataSet
        Dim sLevel1Code As String
        Dim sType As String
        Dim bValid As Boolean
        Dim sText As String
        Dim sTmp As String
        Dim drSelect As DataRow()
        Dim dr As DataRow
        Try
            ErrorProvider.Clear()
            bValidate = True
            ds = New DataSet
            ' Text checks return at once, before anything is queried, so only one field shows an
            ' error at a time.
            If txtCode.Text.Trim = "" Then      'Validate only
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidCode"))
                bValidate = False
                Return bValidate
            End If

            If txtDescription.Text.Trim = "" Then      'Validate only
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                bValidate = False
                Return bValidate
            End If


            sText = txtCode.Text
            ' The untrimmed text is tested, so a leading, trailing or inner space in the code all
            ' fail with CodeWithSpace.
            If sText.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                bValidate = False
                Return bValidate
            End If

            If txtDescription.Text.Trim <> "" Then
                ' Safe to index because the trimmed text is non-empty, so the description has at
                ' least one character. Of the leading and trailing space checks, only one error is
                ' shown, leading first.
                sTmp = txtDescription.Text.Substring(0, 1)
                If sTmp = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    bValidate = False
                    Return bValidate
                End If

                sTmp = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sTmp = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    bValidate = False
                    Return bValidate
                End If
            End If

            'Beside duplicate code no other check should be done
            If gf_Validate(ErrorProvider, 0, txtCode, sFinCode) = False Then
                bValidate = False
                GoTo UnHappyEnding
            End If

            'Beside duplicate description no other check should be done
            If gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) = False Then
                bValidate = False
                GoTo UnHappyEnding
            End If

            'No other validation should be done for code without balance sheet option
            If chkAllowMixPLBS.Checked = True Then
                ErrorProvider.SetError(chkAllowMixPLBS, resourcesError.GetString("MixSOPLSOFPNotAllowCheck"))
                bValidate = False
                GoTo UnHappyEnding
            End If

            ' iCount totals the cells flagged anywhere in the grid. iDrCount is reset for each row
            ' and counts that row's ticked flags. The three contra and balance counters run across
            ' all rows.
            iCount = 0
            iDrCount = 0        'count account permissioin is allowed for debit contra
            iDrContraCount = 0  ' count how many account permissioin can allow as debit contra
            iCrContraCount = 0  ' count how many account permissioin can allow as credit contra
            iBalCount = 0       ' count how many account permissioin can allow as specified balance
            bValid = True
            sLevel1Code = ""
            sType = ""
            ' dt collects one row per distinct account accepted from the grid, with its level-one
            ' code and Type. The later mixed-Type and two-account checks read from it.
            dt = New DataTable
            dt.Columns.Add("Fin_COA_Code", GetType(System.String))
            dt.Columns.Add("COA_LevelOne_Code", GetType(System.String))
            dt.Columns.Add("Type", GetType(System.String))
            With dgvCOA
                If .Rows.Count > 0 Then
                    For irow = 0 To .Rows.Count - 1
                        ' Errors from a previous validation run are cleared before the row is
                        ' rechecked.
                        .Rows(irow).Cells("COA_Code").ErrorText = ""
                        .Rows(irow).Cells("Description").ErrorText = ""
                        .Rows(irow).Cells("DrContraCode").ErrorText = ""
                        .Rows(irow).Cells("CrContraCode").ErrorText = ""
                        .Rows(irow).Cells("SpecifyBal").ErrorText = ""
                        iDrCount = 0
                        bValid = True
                        sLevel1Code = ""
                        sType = ""
                        ' Rows whose COA_Code cell has no Tag (no account picked) are skipped
                        ' entirely and are not counted or saved.
                        If clsExtended.IsDBStrNull(.Rows(irow).Cells("COA_Code").Tag) <> "" Then
                            ' An account already in dt means this row repeats an earlier one. Only
                            ' the COA_Code cell is flagged, and the row's flags are ignored.
                            drSelect = dt.Select("Fin_COA_Code='" & .Rows(irow).Cells("COA_Code").Tag & "'")
                            If drSelect.Length = 0 Then    'check duplicate in datagridview
                                ' The run totals are raised before the per-row check, so flags on
                                ' a row that is itself rejected still count toward the
                                ' one-per-grid limits below.
                                If .Rows(irow).Cells("DrContraCode").Value = True Then
                                    iDrCount = iDrCount + 1
                                    iDrContraCount = iDrContraCount + 1
                                End If
                                If .Rows(irow).Cells("CrContraCode").Value = True Then
                                    iDrCount = iDrCount + 1
                                    iCrContraCount = iCrContraCount + 1
                                End If
                                If .Rows(irow).Cells("SpecifyBal").Value = True Then
                                    iDrCount = iDrCount + 1
                                    iBalCount = iBalCount + 1
                                End If
                                ' A row may carry at most one flag. For example, ticking both
                                ' debit and credit contra gives iDrCount = 2, so both ticked cells
                                ' get RLETranxCOA41SettingOnly.
                                If iDrCount > 1 Then 'check indivdual
                                    If .Rows(irow).Cells("DrContraCode").Value = True Then
                                        .Rows(irow).Cells("DrContraCode").ErrorText = resourcesError.GetString("RLETranxCOA41SettingOnly")
                                        iCount = iCount + 1
                                    End If
                                    If .Rows(irow).Cells("CrContraCode").Value = True Then
                                        .Rows(irow).Cells("CrContraCode").ErrorText = resourcesError.GetString("RLETranxCOA41SettingOnly")
                                        iCount = iCount + 1
                                    End If
                                    If .Rows(irow).Cells("SpecifyBal").Value = True Then
                                        .Rows(irow).Cells("SpecifyBal").ErrorText = resourcesError.GetString("RLETranxCOA41SettingOnly")
                                        iCount = iCount + 1
                                    End If
                                    bValid = False
                                End If
                                If bValid Then   'no bad data
                                    ' Each flag may be used by one row only in the whole grid. If
                                    ' row 0 ticks debit contra and row 3 also does, iDrContraCount
                                    ' reaches 2 at row 3, so only row 3's cell is flagged.
                                    If iDrContraCount > 1 Then
                                        .Rows(irow).Cells("DrContraCode").ErrorText = resourcesError.GetString("RJETranxCOA41DrContra")
                                        iCount = iCount + 1
                                        bValid = False
                                    End If
                                    If iCrContraCount > 1 Then
                                        .Rows(irow).Cells("CrContraCode").ErrorText = resourcesError.GetString("RJETranxCOA41CrContra")
                                        iCount = iCount + 1
                                        bValid = False
                                    End If
                                    If iBalCount > 1 Then
                                        .Rows(irow).Cells("SpecifyBal").ErrorText = resourcesError.GetString("RJETranxCOA41Bal")
                                        iCount = iCount + 1
                                        bValid = False
                                    End If
                                End If
                                'check level 1 code
                                sLevel1Code = ""
                                sType = ""
                                ds.Dispose()

                                ' The DataSet is replaced on every accepted row. When no level-one
                                ' data is returned, the account is stored with empty level-one
                                ' code and Type.
                                ds = pclsCOA_LevelFour.gf_RetrieveRecord(.Rows(irow).Cells("COA_Code").Tag, "LevelOne")
                                If ds.Tables.Count > 0 Then
                                    If ds.Tables(0).Rows.Count > 0 Then
                                        sLevel1Code = ds.Tables(0).Rows(0)("COA_LevelOne_Code")
                                        sType = ds.Tables(0).Rows(0)("Type")
                                    End If
                                End If
                                ' The account is added to dt whether or not its row had errors, so
                                ' later duplicates of it are still caught.
                                dr = dt.NewRow()
                                dr("Fin_COA_Code") = .Rows(irow).Cells("COA_Code").Tag
                                dr("COA_LevelOne_Code") = sLevel1Code
                                dr("Type") = sType
                                dt.Rows.Add(dr)
                                ' sLevel1Code > "50" compares strings, not numbers: "51" and "6"
                                ' count as greater, while "100" and "" do not. A qualifying
                                ' account may not carry a specified balance.
                                If bValid Then   'no bad data
                                    'statistics account cant selected specified opening balance
                                    If sLevel1Code > "50" Then
                                        If .Rows(irow).Cells("SpecifyBal").Value = True Then
                                            .Rows(irow).Cells("SpecifyBal").ErrorText = resourcesError.GetString("RJEAccCodeSpecifyBalNotAllow")
                                            iCount = iCount + 1
                                            bValid = False
                                        End If
                                    End If
                                End If
                            Else    'duplicated data
                                ' A duplicate row is not added to dt, so it does not count toward
                                ' the two-account minimum.
                                .Rows(irow).Cells("COA_Code").ErrorText = resourcesError.GetString("DuplicateCOA")
                                iCount = iCount + 1
                            End If
                        End If
                    Next
                End If
            End With  'gvw

            ' Any flagged cell fails the whole grid with one summary message on the grid control.
            If iCount > 0 Then   'checking every cell
                ErrorProvider.SetError(dgvCOA, resourcesError.GetString("FixErr"))
                bValidate = False
                GoTo UnHappyEnding
            End If

            'validate should have at least a debit/credit for every row
            iCount = 0
            ' At least one accepted row must be a debit or credit contra. Specified balance alone
            ' does not satisfy this.
            iCount = iDrContraCount + iCrContraCount

            If iCount = 0 Then
                ErrorProvider.SetError(dgvCOA, resourcesError.GetString("RJETranxCOA4AtLeast1DrCr"))
                bValidate = False
                GoTo UnHappyEnding
            End If

            'validate mix pl bs confirmation not cehck but need to prompt warning
            'count
            iCount = 0
            ' ToTable with distinct=True keeps one row per Type value. For example, Types A, A, B
            ' give 2 rows, meaning accounts of mixed Types.
            dtGroup = dt.DefaultView.ToTable(True, "Type")
            iCount = dtGroup.Rows.Count
            ' More than one distinct Type fails unless the mix box is checked.
            If iCount > 1 Then
                If Not chkAllowMixPLBS.Checked Then
                    ErrorProvider.SetError(chkAllowMixPLBS, resourcesError.GetString("RJETranxMixPLBS"))
                    bValidate = False
                    GoTo UnHappyEnding
                End If

            End If
            'RJE Transaction should at least handle a account
            'validate should have at least two account code
            If dt.Rows.Count < 2 Then
                ' dt holds distinct accepted accounts, so one account entered twice still leaves a
                ' single row and fails here.
                ErrorProvider.SetError(dgvCOA, resourcesError.GetString("TwoCOA"))
                bValidate = False
                GoTo UnHappyEnding
            End If
        Catch ex As Exception
            ' Exceptions are reported without stopping the form, and validation reports failure.
            gclsError.gf_ErrorHandler(ex, False)
            bValidate = False
        End Try
' Every path reaches here, both the jumps from the stages above and the fall-through after the
' last check.
UnHappyEnding:
        Return bValidate
    End Function
#End Region

#Region "gf_Validate"
    ''' <summary>
    ''' Checks for another main row in the group with the same value: iType 0 compares Code, any
    ''' other value compares Description. Returns False and sets RedundantName or
    ''' redundantDescription when such a row exists.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Dim DT As DataTable
        Dim sValue As String
        Dim sErrorMsg As String

        Try
            ' Clearing here loses nothing, because the public overload reaches this call only
            ' after all its earlier checks have passed.
            ErrorProvider.Clear()
            gf_Validate = True
            ds = New DataSet
            sValue = txtValidatedObj.Text.Trim
            ' Single quotes are doubled so the value can sit inside the quoted SQL literal, e.g.
            ' O'Neil becomes O''Neil.
            sValue = sValue.Replace("'", "''")
            sSQL = "SELECT * FROM M_RJE_Setup_Main WITH (NOLOCK) WHERE GroupCode='" & GroupId & "' AND "

            If iType = 0 Then
                sSQL = sSQL & "Code = '" & sValue & "'"
            Else
                sSQL = sSQL & "Description = '" & sValue & "'"
            End If

            ' When editing, the record's own row is excluded so an unchanged code or description
            ' is not reported as a duplicate of itself.
            If sFinCode <> "" Then sSQL = sSQL & " AND Fin_RJE_Setup_Code <> '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    DT = .Tables(0)
                    If DT.Rows.Count > 0 Then
                        sErrorMsg = ""
                        If iType = 0 Then
                            sErrorMsg = "RedundantName"
                        Else
                            sErrorMsg = "redundantDescription"
                        End If
                        ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(sErrorMsg))
                        gf_Validate = False
                        Exit Function
                    End If
                    DT = Nothing
                End If
            End With
            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try
    End Function
#End Region

#Region "gf_Validate"
    ''' <summary>
    ''' Decides whether a record may be deleted. An empty key fails silently. A positive count from
    ''' the stored procedure shows the LevelThreeFour message box and fails.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Dim iCount As Integer

        Try
            gf_Validate = True
            If sFinCode = "" Then       'validate only
                gf_Validate = False
                Exit Function
            End If

            iCount = 0
            ' A failure of the procedure call itself also blocks deletion.
            If gf_Validate(sFinCode, iCount) = False Then Return False
            If iCount > 0 Then
                gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("LevelThreeFour"), MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_M_RJE_Setup_MainDeleteValidated for the key and group and returns the
    ''' procedure's output count through iCountValidated.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef iCountValidated As Integer) As Boolean
        Dim ds As DataSet
        Dim parCode As SqlClient.SqlParameter
        Dim parGroupCode As SqlClient.SqlParameter
        Dim parCountValidted As SqlClient.SqlParameter
        Dim sSQL As String

        Try
            gf_Validate = True
            ds = New DataSet
            sSQL = "Finproc_M_RJE_Setup_MainDeleteValidated"
            parCode = New SqlClient.SqlParameter("@Fin_RJE_Setup_Code", SqlDbType.Int)
            parGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            parCountValidted = New SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)
            ' The string key is assigned to an Int parameter, so a key that is not numeric fails
            ' when the command runs and lands in the Catch.
            parCode.Value = sFinCode
            parGroupCode.Value = GroupId
            parCountValidted.Direction = ParameterDirection.Output

            ' The output parameter is read only after the procedure has run, and its value is
            ' copied back to the caller's variable.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, parCode, parGroupCode, parCountValidted)
            'assign value back to the reference
            iCountValidated = parCountValidted.Value
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

#End Region

#Region "gf_SaveRecord"
    ''' <summary>
    ''' Writes the main row and all of its detail rows within one transaction. An empty sFinCode
    ''' means insert; otherwise the existing record's details are replaced and its main row is
    ''' updated. Returns True unless a step fails.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkAllowMixPLBS As CheckBox, ByRef dgvCOA As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        Dim parCode As SqlClient.SqlParameter
        Dim parDescription As SqlClient.SqlParameter
        Dim parAllowMixPLBS As SqlClient.SqlParameter
        Dim parFinCode As SqlClient.SqlParameter
        Dim parGroupCode As SqlClient.SqlParameter
        Dim parLoginId As SqlClient.SqlParameter
        Dim parReturnCode As SqlClient.SqlParameter
        Dim sSQL As String
        Dim iRow As Integer
        Dim sActivity As String   'show insert or update
        Dim parFinCOACode As SqlClient.SqlParameter
        Dim parDrContraCode As SqlClient.SqlParameter
        Dim parCrContraCode As SqlClient.SqlParameter
        Dim parSpecifyBal As SqlClient.SqlParameter
        Dim sOldCode As String
        Dim sTxtRev As String

        Try
            sActivity = ""
            sOldCode = ""
            sTxtRev = ""
            gf_SaveRecord = True

            parFinCode = New SqlClient.SqlParameter("@Fin_RJE_Setup_Code", SqlDbType.Int)
            parGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            parCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            parDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            parAllowMixPLBS = New SqlClient.SqlParameter("@AllowMixPLBS", SqlDbType.Bit)
            parLoginId = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            parReturnCode = New SqlClient.SqlParameter("@Fin_RJE_Setup_ReturnCode", SqlDbType.Int)

            ' Deleting details, the main insert or update, and the detail inserts all share this
            ' transaction, so a failure in the Catch rolls back every one of them.
            clsConnection.gf_BeginTrans()

            ' For an insert, the procedure returns the new key through the output parameter, and
            ' parFinCode starts at 0.
            If sFinCode = "" Then    'add new record
                sSQL = "Finproc_M_RJE_Setup_MainInsert"
                parReturnCode.Direction = ParameterDirection.Output
                parReturnCode.Value = ""
                parFinCode.Value = 0
                sActivity = "Insert"
            Else        'edit existing record
                'delete original data to object before update new record
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    ' gf_DeleteRecord is called with bDelete False, so it removes only the detail
                    ' rows and joins this transaction without starting or committing its own.
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                ' The old code must be read before the update procedure runs, while the main row
                ' still holds it.
                sOldCode = gf_RetrieveExistingCode(sFinCode) ' get original original data to compare
                If sOldCode <> txtCode.Text Then
                    ' For example, old "A1" and new "A2" give the audit text: Code has been change
                    ' from "A1" to "A2".
                    sTxtRev = "Code has been change from " & Chr(34) & sOldCode & Chr(34) & " to " & Chr(34) & txtCode.Text & Chr(34)
                End If

                sSQL = "Finproc_M_RJE_Setup_MainUpdate"
                parFinCode.Value = sFinCode
                sActivity = "Update"
            End If

            parGroupCode.Value = GroupId
            parCode.Value = txtCode.Text
            parDescription.Value = txtDescription.Text
            parAllowMixPLBS.Value = chkAllowMixPLBS.Checked
            parLoginId.Value = LoginId

            'Audit Trial
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", parCode.Value, "", "", "", "", "", "", "", "", sTxtRev, sActivity, True, "") = False Then
                ' A failed audit-trail insert ends the save before the main row is written.
                gf_SaveRecord = False
                Exit Function
            End If

            ' The return-code parameter is passed only for an insert; for an update, IIf passes
            ' Nothing in its place.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, parFinCode, parGroupCode, parCode, parDescription, parAllowMixPLBS, parLoginId, IIf(sFinCode = "", parReturnCode, Nothing))
            If sFinCode = "" Then
                ' The new key replaces the 0 in parFinCode, so each detail row below links to the
                ' newly inserted main row.
                parFinCode.Value = parReturnCode.Value
            End If

            'RJE Transaction detail
            sSQL = "Finproc_M_RJE_Setup_DetailInsert"
            ' The same parameter objects are reused for every row, with only their values changing
            ' between calls.
            parFinCOACode = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            parDrContraCode = New SqlClient.SqlParameter("@DrContraCode", SqlDbType.Bit)
            parCrContraCode = New SqlClient.SqlParameter("@CrContraCode", SqlDbType.Bit)
            parSpecifyBal = New SqlClient.SqlParameter("@SpecifyBal", SqlDbType.Bit)

            With dgvCOA
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' As in validation, only rows with an account Tag are saved. Duplicate
                        ' rows are not filtered here, because gf_Validate is expected to have
                        ' rejected them.
                        If clsExtended.IsDBStrNull(.Rows(iRow).Cells("COA_Code").Tag) <> "" Then
                            parFinCOACode.Value = .Rows(iRow).Cells("COA_Code").Tag
                            ' An untouched check box cell holds Nothing, which CBool turns into
                            ' False.
                            parDrContraCode.Value = CBool(.Rows(iRow).Cells("DrContraCode").Value)
                            parCrContraCode.Value = CBool(.Rows(iRow).Cells("CrContraCode").Value)
                            parSpecifyBal.Value = CBool(.Rows(iRow).Cells("SpecifyBal").Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, parFinCode, parFinCOACode, parDrContraCode, parCrContraCode, parSpecifyBal)
                        End If
                    Next
                End If
            End With
            ' Commit happens only after every detail row is inserted.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' Any failure rolls back the whole transaction, including the detail rows deleted for
            ' an edit.
            gf_SaveRecord = False
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#Region "gf_RetrieveExistingCode"
    ''' <summary>
    ''' Returns the stored Code for a key in the current group, or an empty string when no row
    ''' matches or the query throws.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim sSQL As String

        Try
            gf_RetrieveExistingCode = ""
            ds = New DataSet

            sSQL = "SELECT Code FROM M_RJE_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_RJE_Setup_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = .Rows(0)("Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try

    End Function
#End Region

#Region "gf_DeleteRecord"
    ''' <summary>
    ''' With bDelete True, deletes the detail rows and the main row inside its own transaction and
    ''' writes a Delete audit entry. With bDelete False, deletes detail rows only and uses the
    ''' caller's transaction, as gf_SaveRecord does. An empty key returns True without doing
    ''' anything.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Dim parCode As SqlClient.SqlParameter
        Dim sSQL As String
        Dim sCode As String

        Try
            gf_DeleteRecord = True

            sCode = ""

            If sFinCode = "" Then
                Exit Function
            End If

            ' A transaction is started only for a full delete; a detail-only delete relies on the
            ' caller's transaction.
            If bDelete = True Then
                clsConnection.gf_BeginTrans()
            End If

            parCode = New SqlClient.SqlParameter("@Fin_RJE_Setup_Code", SqlDbType.Int)

            'Deleting the detail first
            sSQL = "Finproc_M_RJE_Setup_DetailDelete"
            ' Detail rows are removed before the main row.
            parCode.Value = sFinCode
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, parCode)

            'Deleting the main table
            If bDelete Then
                ' The code is read before the main row is deleted, since it cannot be found
                ' afterward.
                sCode = gf_RetrieveExistingCode(sFinCode)   'store origin code for audit trial

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_DeleteRecord = False
                    Exit Function
                End If

                sSQL = "Finproc_M_RJE_Setup_MainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, parCode)
            End If

            ' Commit, like the rollback below, happens only when this method owns the transaction.
            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If

        Catch ex As Exception
            ' On a detail-only failure nothing is rolled back here. The caller's Catch handles it
            ' after this method returns False.
            If bDelete = True Then
                clsConnection.gf_RollbackTrans()
            End If

            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
#End Region

#Region "gf_RetrieveRecord"
    ''' <summary>
    ''' Loads one record into the form: the main fields from M_RJE_Setup_Main, then one grid row per
    ''' detail joined to M_COA_LevelFour for the account code and description.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef chkAllowMixPLBS As CheckBox, ByRef dgvCOA As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Dim dt As DataTable
        Dim dr As DataRow
        Dim dgvRow As DataGridViewRow
        Dim iRow As Integer

        Try
            gf_RetrieveRecord = True
            ds = New DataSet

            'RJE Transaction Master
            sSQL = "SELECT Code, Description, AllowMixPLBS FROM M_RJE_Setup_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_RJE_Setup_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        dr = dt.Rows(0)

                        ' The mix box is shown only when the stored flag is set, so records saved
                        ' without it never show the box.
                        chkAllowMixPLBS.Visible = False
                        chkAllowMixPLBS.Checked = False
                        txtCode.Text = clsExtended.IsDBStrNull(dr("Code"))
                        txtDescription.Text = clsExtended.IsDBStrNull(dr("Description"))
                        chkAllowMixPLBS.Checked = dr("AllowMixPLBS")
                        If chkAllowMixPLBS.Checked = True Then
                            chkAllowMixPLBS.Visible = True
                        End If

                        dr = Nothing
                    End If
                    dt = Nothing
                End If
            End With

            'RJE Transaction Detail
            sSQL = "SELECT A.Fin_COA_Code, COA_Code, Description, DrContraCode, CrContraCode, SpecifyBal " & _
                   "FROM M_RJE_Setup_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                   "WHERE Fin_RJE_Setup_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(sSQL)

            ' The grid is cleared even when the detail query returns no rows, so an earlier
            ' record's rows never remain.
            dgvCOA.Rows.Clear()
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' All rows are added at once, and then each row is filled by index.
                        dgvCOA.Rows.Add(dt.Rows.Count)

                        For iRow = 0 To dt.Rows.Count - 1
                            dgvRow = dgvCOA.Rows(iRow)
                            dr = dt.Rows(iRow)

                            dgvRow.Cells("COA_Code").Value = dr("COA_Code")
                            dgvRow.Cells("Description").Value = dr("Description")
                            ' The account key goes into the Tag of both lookup cells. Validation
                            ' and save read it from the COA_Code cell's Tag, not from its
                            ' displayed Value.
                            dgvRow.Cells("COA_Code").Tag = dr("Fin_COA_Code")
                            dgvRow.Cells("Description").Tag = dr("Fin_COA_Code")
                            dgvRow.Cells("DrContraCode").Value = dr("DrContraCode")
                            dgvRow.Cells("CrContraCode").Value = dr("CrContraCode")
                            dgvRow.Cells("SpecifyBal").Value = dr("SpecifyBal")

                            dr = Nothing
                        Next
                        dgvCOA.ClearSelection()
                    End If
                    dt = Nothing
                Else

                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region

#Region "gf_ValidUserSecurities"
    ''' <summary>
    ''' Checks the user group's permission on the form key "RJETranx": True asks about save rights,
    ''' False asks about delete rights. An exception denies the permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("RJETranx", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("RJETranx", clsData.UserGroupId)
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

End Class
