' Backs a maintenance screen for XBRL sub-categories (M_XBRL_SubCat), each tied to a worksheet
' (M_XBRL_MainCat_Main) that in turn belongs to an XBRL set (M_XBRL_Set). Every query is limited
' to the current FMergeBusiness.clsData.GroupId. The form-setup overloads fill the summary grid
' and configure the set and worksheet lookups, and the worksheet lookup is filtered by whichever
' set is selected when that overload runs. The public gf_Validate overload checks the input fields
' in a fixed order, then calls private overloads that query the database for duplicates and for a
' second IsTotal row. Save and delete each read the stored values through gf_RetrieveExisting,
' write an audit-trail row, and only then run the insert, update or delete procedure; sFinCode,
' the sub-category key, is empty for a new record and names the row otherwise.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Imports DrateTix
Imports RalviRel.clsTools


''' <summary>
''' The five parameterless overrides have empty bodies, so they return False or Nothing. The
''' screen's real work goes through the Overloads versions, which take the form's controls ByRef and
''' read from or write to them directly.
''' </summary>
Public Class clsMXBRLSubCategory
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' A DataSet function with no body returns Nothing, so callers of this override get no data.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function


    ''' <summary>
    ''' Binds the grid to every sub-category of the current group, joined to its worksheet and set
    ''' and sorted by set code, then worksheet code, then category code, and prepares the set
    ''' lookup. No return value is assigned, so the result is False even when setup succeeds; errors
    ''' go to gf_ErrorHandler instead.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext,
                                     ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean

        ' **********************************************************
        ' Name          :   gf_IntializeForm
        ' Description   :   Load the summary grid and set up the XBRL Set lookup
        ' Parameters    :   Output - objects (ByRef)
        ' **********************************************************

        Dim dsTemp As DataSet
        Dim strSQL As String

        Try
            ' Both joins are inner joins, so a sub-category whose worksheet or set row is missing
            ' does not appear in the grid. The group id is concatenated into the text, which
            ' restricts the grid to the current group's rows.
            strSQL = "SELECT Fin_XBRL_SubCat_Code, C.Code AS XBRLSetCode, " & _
                      "C.Description AS XBRLSet, B.Code AS MainCatCode, " & _
                      "       B.Description AS MainCat, A.Code, A.Description " & _
                     "FROM M_XBRL_SubCat A WITH (NOLOCK) " & _
                      "INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON " & _
                       "     A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code " & _
                       "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " & _
                     "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " & _
                    "ORDER BY C.Code, B.Code, A.Code"
            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData

                ' Binding must come before the column settings below, because Columns(name) only
                ' finds columns once they have been generated from the DataTable. The aliases in
                ' the SELECT, such as XBRLSetCode and MainCat, are the names used here.
                .DataSource = dsTemp.Tables(0)
                .Refresh()

                ' The key and code columns are hidden rather than left out of the SELECT, so they
                ' stay in the bound table for any code that reads the selected row.
                .Columns("Fin_XBRL_SubCat_Code").Visible = False
                .Columns("XBRLSetCode").Visible = False
                .Columns("MainCatCode").Visible = False
                'setting Column Header to show on DataGridView
                .Columns("XBRLSet").HeaderText = "XBRL Set Description"
                .Columns("XBRLSet").Width = 150
                .Columns("MainCat").HeaderText = "XBRL Worksheet"
                .Columns("MainCat").Width = 150
                .Columns("Code").HeaderText = "XBRL Category Code"
                .Columns("Code").Width = 120
                .Columns("Description").HeaderText = "XBRL Category"
                .Columns("Description").Width = 210

            End With

            ' The lookup gets only its query parts here, with no selection. ReturnValue names
            ' Description as its return column, while other columns are read elsewhere by name,
            ' for example Text("Fin_XBRL_Set_Code") and Text("Code").
            With cboXBRLSet
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_Set_Code, Code, Description FROM M_XBRL_Set WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the worksheet lookup so that it lists only the current group's worksheets in the
    ''' XBRL set now selected in cboXBRLSet. The set key is read at the moment of the call, so the
    ''' worksheet list follows a later change of set only if this overload runs again. As with the
    ''' grid overload, the return value stays False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboXBRLMainCat As DrateTix.FMerge_LookUp, _
                                           ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean

        ' **********************************************************
        ' Name          :   gf_IntializeForm
        ' Description   :   Set up the XBRL worksheet lookup for the selected XBRL Set
        ' Parameters    :   Output - objects (ByRef)
        ' **********************************************************

        Try
            With cboXBRLMainCat
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_MainCat_Code, Code, Description " & _
                              "FROM M_XBRL_MainCat_Main WITH (NOLOCK) "
                ' Single quotes in the set key are doubled so that the value stays inside the SQL
                ' literal; for example O'X becomes O''X.
                .WhereClause = "WHERE GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                                "Fin_XBRL_Set_Code = '" & Replace(cboXBRLSet.Text("Fin_XBRL_Set_Code"), "'", "''") & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Checks the form's fields in a fixed order and stops at the first failure, putting one
    ''' message on the offending control and returning False. The local checks run first. Only when
    ''' they all pass do the database checks run: duplicate code, duplicate description, duplicate
    ''' element ID (skipped for total rows) and, for total rows, the one-total rule. sFinCode is
    ''' passed through so that an existing record is not counted as a duplicate of itself.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboXBRLSet As FMerge_LookUp, ByRef cboXBRLWorksheet As FMerge_LookUp, _
                                ByRef txtElementID As FMerge_TextBox, ByRef txtElementText As FMerge_TextBox, _
                                ByRef chkIsTotal As CheckBox, ByRef sFinCode As String) As Boolean
        '**********************************************************
        ' Name              :       gf_Validate
        ' Description       :       Validation for main module
        ' Return Value      :       TRUE - Valid Input, FALSE - Invalid Input
        '**********************************************************

        Dim iIndex As Integer
        Dim sSetCode As String
        Dim sMainCatCode As String
        Dim sCharacter As String
        Dim sValidate As String

        Try
            ' Clears messages from a previous attempt so that only the current failure is shown.
            ErrorProvider.Clear()

            gf_Validate = True
            sSetCode = ""

            ' Verify if Code is provided or not
            If txtCode.Text.Trim = "" Then
                ' Each message text is looked up by key in clsError.resourcesError, so every key
                ' used in this class must exist in that resource set.
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidXBRLCategoryCode"))
                gf_Validate = False
                Exit Function
            End If

            ' Verify if Description is provided or not
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            'Validate Code code for space
            sValidate = txtCode.Text
            ' Tests the untrimmed text, so a leading or trailing space also fails here. For
            ' example, " AB" and "A B" are both rejected, while "AB" passes.
            If sValidate.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            'Validate Description for space at the front & last of string
            If txtDescription.Text.Trim <> "" Then

                ' The non-blank check above guarantees at least one character, so Substring(0, 1)
                ' and the last-character read cannot go out of range. Example: " Cash" fails the
                ' first test and "Cash " fails the second.
                sCharacter = txtDescription.Text.Substring(0, 1)
                If sCharacter = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sCharacter = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sCharacter = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            ' Verify if XBRL Set Code is selected or not
            If cboXBRLSet.Text().Trim = "" Then
                ' The set is checked before the worksheet, matching the lookup dependency in which
                ' the worksheet list is filtered by the set.
                ErrorProvider.SetError(cboXBRLSet, clsError.resourcesError.GetString("SelectXBRLSet"))
                gf_Validate = False
                Exit Function
            End If

            ' Verify if XBRL Main Category Code is selected or not
            If cboXBRLWorksheet.Text().Trim = "" Then
                ErrorProvider.SetError(cboXBRLWorksheet, clsError.resourcesError.GetString("SelectXBRLWorksheet"))
                gf_Validate = False
                Exit Function
            End If

            'Verify if column ID is provided or not
            If Not chkIsTotal.Checked Then
                ' A total row needs no element ID, so the ID is required only when IsTotal is
                ' unchecked. The element label below is required in both cases.
                If txtElementID.Text().Trim = "" Then
                    ErrorProvider.SetError(txtElementID, clsError.resourcesError.GetString("InvalidXBRLColumnID"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Verify if column description is provided or not
            If txtElementText.Text().Trim = "" Then
                ErrorProvider.SetError(txtElementText, clsError.resourcesError.GetString("InvalidXBRLColumnDesc"))
                gf_Validate = False
                Exit Function
            End If

            ' The set key, not its displayed description, scopes the duplicate checks that follow.
            sSetCode = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' Verify if redundancy Code, Description,
            ' Generic validation to check redundancy and is used for loop 0 & 1
            iIndex = 0
            ' iIndex selects the column the generic overload compares: 0 for Code, 1 for
            ' Description, 2 for ElementID. It is passed ByRef, but the callee only reads it.
            If Not gf_Validate(ErrorProvider, iIndex, txtCode, sSetCode, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            iIndex = 1
            If Not gf_Validate(ErrorProvider, iIndex, txtDescription, sSetCode, sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            'Validation Column ID
            If Not chkIsTotal.Checked Then
                iIndex = 2
                If Not gf_Validate(ErrorProvider, iIndex, txtElementID, sSetCode, sFinCode) Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If chkIsTotal.Checked Then
                ' For a total row, the worksheet key is passed instead of the set key, because the
                ' one-total rule applies per worksheet.
                sMainCatCode = cboXBRLWorksheet.Text("Fin_XBRL_MainCat_Code")
                If Not gf_Validate(ErrorProvider, sMainCatCode, sFinCode, chkIsTotal) Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception counts as invalid input, so a database failure during these checks
            ' blocks the save.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Returns False when another sub-category of the same group and XBRL set already has the same
    ''' value in the column chosen by iType. Uniqueness is therefore per set: two worksheets of one
    ''' set cannot share a category code, but different sets can. Each call clears the ErrorProvider
    ''' first, which loses nothing because the caller returns on the first error.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
                             ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
                             ByRef sFin_XBRL_Set_Code As String, ByRef sFinCode As String) As Boolean
        '**********************************************************
        ' Name              :       gf_Validate
        ' Description       :       Generic validation to check redundancy
        ' Return Value      :       TRUE - Valid Input, FALSE - Invalid Input
        '**********************************************************

        Dim ds As DataSet
        Dim sSQL As String
        Dim sTemp As String
        Dim sError As String

        Try
            ErrorProvider.Clear()

            gf_Validate = True
            ds = New DataSet

            ' The value is trimmed before comparison, so an element ID typed with surrounding
            ' spaces still matches the stored trimmed ID. Quotes are doubled to keep the value
            ' inside the SQL literal.
            sTemp = txtValidatedObj.Text.Trim
            sTemp = sTemp.Replace("'", "''")


            ' The base text ends with "AND ", so iType must be 0, 1 or 2 for one of the branches
            ' below to complete the statement.
            sSQL = "SELECT * FROM M_XBRL_SubCat A WITH (NOLOCK) " & _
                        "INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON " & _
                         "     A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code " & _
                         "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " & _
                       "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                               "C.Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "' AND "

            If iType = 0 Then
                sSQL += "A.Code = '" & sTemp & "'"
            End If

            If iType = 1 Then
                sSQL += "A.Description = '" & sTemp & "'"
            End If

            If iType = 2 Then
                sSQL += "ElementID = '" & sTemp & "'"
            End If

            ' When editing, the record's own key is excluded. For example, re-saving row 7
            ' unchanged finds only row 7, which is excluded, so no duplicate is reported. For a
            ' new record sFinCode is empty and every matching row counts.
            If sFinCode <> "" Then
                sSQL += " AND Fin_XBRL_SubCat_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                ' Any returned row means a clash. The resource key matches iType, so the message
                ' names the duplicated field.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            sError = ""
                            If iType = 0 Then
                                sError = "RedundantName"
                            End If

                            If iType = 1 Then
                                sError = "redundantDescription"
                            End If

                            If iType = 2 Then
                                sError = "redundantXBRLColumnId"
                            End If

                            ErrorProvider.SetError(txtValidatedObj, _
                            clsError.resourcesError.GetString(sError))
                            gf_Validate = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Keeps at most one IsTotal sub-category per worksheet within the group. It queries
    ''' M_XBRL_SubCat alone, filtered by worksheet key, so no joins are needed. Excluding sFinCode
    ''' lets the current total row be re-saved, while a second total row in the same worksheet is
    ''' rejected with the message on the check box.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef sFin_XBRL_MainCat_Code As String, ByRef sFinCode As String, ByRef chkIsTotal As CheckBox) As Boolean
        '**********************************************************
        ' Name              :       gf_Validate
        ' Description       :       Make sure only 1 isTotal column is created (validation)
        ' Return Value      :       TRUE - Valid Input, FALSE - Invalid Input
        '**********************************************************

        Dim ds As DataSet
        Dim sSQL As String

        Try
            ErrorProvider.Clear()

            gf_Validate = True
            ds = New DataSet


            sSQL = "SELECT * FROM M_XBRL_SubCat A WITH (NOLOCK) " & _
                    "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                            "Fin_XBRL_MainCat_Code = '" & Replace(sFin_XBRL_MainCat_Code, "'", "''") & "' AND IsTotal = 1"

            If sFinCode <> "" Then
                sSQL += " AND Fin_XBRL_SubCat_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(chkIsTotal, clsError.resourcesError.GetString("XBRLOneIsTotalColumnOnly"))
                            gf_Validate = False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Decides whether the record keyed by sFinCode may be deleted. An empty key returns False
    ''' without any message. Otherwise a stored procedure returns a count through an output
    ''' parameter, and any count above zero shows the LevelThreeFour message and blocks the delete.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        '**********************************************************
        ' Name              :       gf_Validate
        ' Description       :       Delete validation for main module
        ' Return Value      :       TRUE - Valid Input, FALSE - Invalid Input
        '**********************************************************

        Dim iCountValidated As Integer

        Try

            gf_Validate = True

            ' Verify if Code is provided or not
            If sFinCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            iCountValidated = 0
            ' A failed procedure call blocks the delete. Otherwise only the output count is used.
            If Not gf_Validate(sFinCode, iCountValidated) Then
                gf_Validate = False
                Exit Function
            End If

            'Level3&4 delete Validation
            If iCountValidated > 0 Then
                ' Here gf_ErrorHandler is given a resource key with OK-button and Hand-icon
                ' options instead of an exception.
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Runs Finproc_M_XBRL_SubCatDeleteValidated with the sub-category key and group id, then
    ''' copies its output parameter into iCountValidated. It returns True whenever the call
    ''' completes, whatever the count. Only an exception makes it return False, and in that case
    ''' iCountValidated keeps the value the caller passed.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, _
                                ByRef iCountValidated As Integer) As Boolean

        '**********************************************************
        ' Name              :       gf_Validate
        ' Description       :       Delete validation retrieve count validated record
        ' Return Value      :       TRUE - Valid Input, FALSE - Invalid Input
        '**********************************************************

        Dim ds As DataSet
        Dim sStoredProcedure As String
        Dim sqlPara_SubCatCode As SqlClient.SqlParameter
        Dim sqlPara_GroupCode As SqlClient.SqlParameter
        Dim sqlPara_CountValidated As SqlClient.SqlParameter

        Try

            gf_Validate = True
            ds = New DataSet

            sStoredProcedure = "Finproc_M_XBRL_SubCatDeleteValidated"
            ' Both input parameters are declared Int but receive a String key and the group id, so
            ' the values are converted when the command executes.
            sqlPara_SubCatCode = New SqlClient.SqlParameter("@Fin_XBRL_SubCat_Code", SqlDbType.Int)
            sqlPara_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sqlPara_CountValidated = New SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)

            sqlPara_SubCatCode.Value = sFinCode
            sqlPara_GroupCode.Value = FMergeBusiness.clsData.GroupId
            ' Marking the count as Output is what lets its Value be read back after the procedure
            ' runs.
            sqlPara_CountValidated.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                         sStoredProcedure, _
                                                         sqlPara_SubCatCode, _
                                                         sqlPara_GroupCode, _
                                                         sqlPara_CountValidated)

            ' With Option Strict Off, the output value is converted to Integer implicitly.
            iCountValidated = sqlPara_CountValidated.Value

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Inserts when sFinCode is empty and updates otherwise. An audit row is written first, and if
    ''' that fails nothing is saved. Returns True once the save procedure has run.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                    ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                    ByRef cboXBRLSet As FMerge_LookUp, ByRef cboXBRLWorksheet As FMerge_LookUp, _
                                    ByRef txtElementID As FMerge_TextBox, ByRef txtElementText As FMerge_TextBox, _
                                    ByRef chkIsTotal As CheckBox, ByRef sFormName As String) As Boolean
        '**********************************************************
        ' Name              :       gf_SaveRecord
        ' Description       :       Save any new/updated record
        '**********************************************************

        Dim sProcedureName As String
        ' These start empty so that an insert, or an update whose stored row cannot be read, still
        ' has defined strings for the comparisons and the audit call.
        Dim sModule As String = ""
        Dim sActualChanges As String = ""
        Dim sExistCode As String = ""
        Dim sExistDesc As String = ""
        Dim sExistMainCatCode As String = ""
        Dim sExistMainCatDesc As String = ""
        Dim sExistSetCode As String = ""
        Dim sExistSetDesc As String = ""

        'Declare Parameter
        Dim sqlPara_ClinicNumber As SqlClient.SqlParameter
        Dim sqlPara_GroupCode As SqlClient.SqlParameter
        Dim sqlPara_Code As SqlClient.SqlParameter
        Dim sqlPara_Description As SqlClient.SqlParameter
        Dim sqlPara_XBRLMainCatCode As SqlClient.SqlParameter
        Dim sqlPara_ColumnID As SqlClient.SqlParameter
        Dim sqlPara_Label As SqlClient.SqlParameter
        Dim sqlPara_IsTotal As SqlClient.SqlParameter
        Dim sqlPara_ClinicNumberReturn As SqlClient.SqlParameter

        Try

            ' Parameter names and types must match the insert and update procedures. Code is
            ' limited to NVarChar(20), and description, element ID and label to NVarChar(255).
            sqlPara_ClinicNumber = New SqlClient.SqlParameter("@Fin_XBRL_SubCat_Code", SqlDbType.Int)
            sqlPara_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sqlPara_Code = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            sqlPara_Description = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 255)
            sqlPara_XBRLMainCatCode = New SqlClient.SqlParameter("@Fin_XBRL_MainCat_Code", SqlDbType.Int)
            sqlPara_ColumnID = New SqlClient.SqlParameter("@ElementID", SqlDbType.NVarChar, 255)
            sqlPara_Label = New SqlClient.SqlParameter("@ElementLabel", SqlDbType.NVarChar, 255)
            sqlPara_IsTotal = New SqlClient.SqlParameter("@IsTotal", SqlDbType.Bit)
            sqlPara_ClinicNumberReturn = New SqlClient.SqlParameter("@Fin_XBRL_SubCat_CodeReturn", SqlDbType.Int)

            'INSERT CONDITION
            If sFinCode = "" Then

                sProcedureName = "Finproc_M_XBRL_SubCatInsert"
                sqlPara_ClinicNumberReturn.Direction = ParameterDirection.Output
                sqlPara_ClinicNumberReturn.Value = ""
                sqlPara_ClinicNumber.Value = 0
                sModule = "Insert"

            Else
                ' The stored values are read before the update so that changed fields can be
                ' described in the audit trail. If the read fails or finds no row, the fields stay
                ' empty, and each comparison below reports a change from an empty string.
                gf_RetrieveExisting(sFinCode, _
                                    sExistCode, sExistDesc, sExistMainCatCode, _
                                    sExistMainCatDesc, sExistSetCode, sExistSetDesc)

                'Update Audit Trail
                If sExistCode <> txtCode.Text Then
                    sActualChanges = "Code has been change from """ & sExistCode & """ to """ & txtCode.Text & """"
                End If

                If sExistSetCode <> cboXBRLSet.Text("Code") Then
                    ' A line break is added before a later entry only when text is already
                    ' recorded, so the audit text never starts with an empty line.
                    If sActualChanges <> "" Then sActualChanges += vbCrLf
                    sActualChanges += "XBRL Set code has been change from """ & sExistSetCode & """ to """ & cboXBRLSet.Text("Code") & """"
                End If

                If sExistMainCatCode <> cboXBRLWorksheet.Text("Code") Then
                    If sActualChanges <> "" Then sActualChanges += vbCrLf
                    sActualChanges += "XBRL worksheet code has been change from """ & sExistMainCatCode & """ to """ & cboXBRLWorksheet.Text("Code") & """"
                End If

                sProcedureName = "Finproc_M_XBRL_SubCatUpdate"
                sqlPara_ClinicNumber.Value = sFinCode
                sModule = "Update"

            End If

            'Parsing Value
            sqlPara_GroupCode.Value = FMergeBusiness.clsData.GroupId
            ' Code and description are sent as typed, while element ID and label are trimmed.
            ' Validation has already rejected spaces in the code and at either end of the
            ' description.
            sqlPara_Code.Value = txtCode.Text
            sqlPara_Description.Value = txtDescription.Text
            ' Only the worksheet key links the sub-category to the hierarchy. The set is reached
            ' through the worksheet's own row, as the joins in the queries show.
            sqlPara_XBRLMainCatCode.Value = cboXBRLWorksheet.Text("Fin_XBRL_MainCat_Code")
            sqlPara_ColumnID.Value = txtElementID.Text.Trim
            sqlPara_Label.Value = txtElementText.Text.Trim
            sqlPara_IsTotal.Value = chkIsTotal.Checked

            'Adding to Audit Trail
            If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sqlPara_Code.Value, "", "", "", "",
                                                                   cboXBRLSet.Text("Code"), cboXBRLWorksheet.Text("Code"), "", "", sActualChanges, sModule) Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' Runs only after the audit row was written. For an insert the output parameter is
            ' passed, and for an update Nothing goes in its place. Any exception lands in the
            ' handler below and leaves the result False, because the result is set True only after
            ' this call.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                     sProcedureName, _
                                                     sqlPara_ClinicNumber, _
                                                     sqlPara_GroupCode, _
                                                     sqlPara_Code, _
                                                     sqlPara_Description, _
                                                     sqlPara_XBRLMainCatCode, _
                                                     sqlPara_ColumnID, sqlPara_Label, _
                                                     sqlPara_IsTotal, _
                                                      IIf(sFinCode = "", sqlPara_ClinicNumberReturn, Nothing))

            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Reads the code and description of one sub-category, its worksheet and its set into the ByRef
    ''' strings. When no row matches, the strings keep the values the caller passed in. An
    ''' exception, such as a NULL column that will not convert to String, leaves only the fields
    ''' assigned before it. The Boolean result is never set, and both callers ignore it.
    ''' </summary>
    Private Function gf_RetrieveExisting(ByRef sFinCode As String, ByRef sExistingCode As String, _
                         ByRef sExistingDesc As String, ByRef sExistingMainCatCode As String, _
                         ByRef sExistingMainCatDesc As String, ByRef sExistingSetCode As String, _
                         ByRef sExistingSetDesc As String) As Boolean

        Dim dsGet As DataSet
        Dim sSQL As String

        Try

            dsGet = New DataSet

            sSQL = "SELECT A.Code, A.Description, B.Code AS MainCatCode, " & _
                    "B.Description AS MainCat, C.Code AS SetCode, " & _
                    "C.Description AS SetDesc " & _
                   "FROM M_XBRL_SubCat A WITH (NOLOCK) " & _
                    "INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON " & _
                      "     A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code " & _
                      "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " & _
                   "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                           "Fin_XBRL_SubCat_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsGet = clsConnection.gf_ExecuteDataset(sSQL)

            With dsGet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first returned row is read.
                            sExistingCode = .Rows(0).Item("Code")
                            sExistingDesc = .Rows(0).Item("Description")
                            sExistingMainCatCode = .Rows(0).Item("MainCatCode")
                            sExistingMainCatDesc = .Rows(0).Item("MainCat")
                            sExistingSetCode = .Rows(0).Item("SetCode")
                            sExistingSetDesc = .Rows(0).Item("SetDesc")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            'Do not show error msg
        End Try
    End Function

    ''' <summary>
    ''' Returns True without doing anything when sFinCode is empty. Otherwise the stored values are
    ''' read, the audit row is written, and only then does Finproc_M_XBRL_SubCatDelete run. A failed
    ''' audit insert or any exception returns False. The delete check in gf_Validate(sFinCode) is
    ''' not run from here.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        '**********************************************************
        ' Name              :   gf_DeleteRecord
        ' Description       :   Delete the record
        '**********************************************************
        Dim sqlPara_SubCatCode As SqlClient.SqlParameter
        Dim sProcedureName As String

        Dim sExistingCode As String
        Dim sExistingDesc As String
        Dim sExistingMainCatCode As String
        Dim sExistingMainCatDesc As String
        Dim sExistingSetCode As String
        Dim sExistingSetDesc As String

        Try

            ' Starting empty means the audit row records empty codes if the lookup below finds
            ' nothing.
            sExistingCode = ""
            sExistingDesc = ""
            sExistingMainCatCode = ""
            sExistingMainCatDesc = ""
            sExistingSetCode = ""
            sExistingSetDesc = ""

            gf_DeleteRecord = True

            ' Verify if Code is provided or not
            If sFinCode = "" Then
                Exit Function
            End If

            sqlPara_SubCatCode = New SqlClient.SqlParameter("@Fin_XBRL_SubCat_Code", SqlDbType.Int)

            sProcedureName = "Finproc_M_XBRL_SubCatDelete"

            'Parsing Value
            sqlPara_SubCatCode.Value = sFinCode

            gf_RetrieveExisting(sFinCode, _
                                sExistingCode, sExistingDesc, sExistingMainCatCode, _
                                sExistingMainCatDesc, sExistingSetCode, sExistingSetDesc)

            ' The audit row carries the code, set code and worksheet code as they were before
            ' deletion, which is why they are read first; once the row is deleted, they can no
            ' longer be looked up.
            If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sExistingCode, "", "", "", "", sExistingSetCode, sExistingMainCatCode, "", "", "", "Delete") Then
                gf_DeleteRecord = False
                Exit Function
            End If


            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                    sProcedureName, _
                                                    sqlPara_SubCatCode)

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Loads one sub-category into the form's controls. If no row matches, the controls keep their
    ''' current contents and the result is still True; only an exception gives False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
    ByRef txtCode As DrateTix.FMerge_TextBox, _
                                       ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                        ByRef cboXBRLSet As FMerge_LookUp, ByRef cboXBRLWorksheet As FMerge_LookUp, _
                                        ByRef txtElementID As FMerge_TextBox, ByRef txtElementText As FMerge_TextBox, _
                                        ByRef chkIsTotal As CheckBox) As Boolean
        '**********************************************************
        ' Name              :       gf_RetrieveRecord
        ' Description       :       Retrieve the selected record into the objects
        ' Return Value      :       TRUE - Retrieved, FALSE - Error
        '**********************************************************

        Dim dsGet As DataSet
        Dim sSQL As String

        Try

            gf_RetrieveRecord = True
            dsGet = New DataSet

            sSQL = "SELECT A.Code, A.Description, C.Fin_XBRL_Set_Code, " & _
                    "B.Fin_XBRL_MainCat_Code, IsTotal, ElementID, ElementLabel " & _
                   "FROM M_XBRL_SubCat A WITH (NOLOCK) " & _
                    "INNER JOIN M_XBRL_MainCat_Main B WITH (NOLOCK) ON " & _
                      "     A.Fin_XBRL_MainCat_Code = B.Fin_XBRL_MainCat_Code " & _
                      "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code " & _
                   "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' AND " & _
                           "Fin_XBRL_SubCat_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsGet = clsConnection.gf_ExecuteDataset(sSQL)

            With dsGet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("Description"))
                                ' The set is selected before the worksheet. ReturnID is given each
                                ' stored key together with the name of its key column, so keys
                                ' rather than descriptions drive the selection. The worksheet
                                ' lookup's filter, as built by the second gf_IntializeForm
                                ' overload, depends on the set's Fin_XBRL_Set_Code.
                                cboXBRLSet.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_Set_Code")), "Fin_XBRL_Set_Code")

                                cboXBRLWorksheet.ReturnID(FMergeBusiness.clsExtended.IsDBStrNull(.Item("Fin_XBRL_MainCat_Code")), "Fin_XBRL_MainCat_Code")
                                ' IsTotal is assigned without the null helper and relies on an
                                ' implicit conversion of the column value to Boolean.
                                chkIsTotal.Checked = .Item("IsTotal")

                                txtElementID.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("ElementID"))
                                txtElementText.Text = FMergeBusiness.clsExtended.IsDBStrNull(.Item("ElementLabel"))

                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the XBRLSetup form permission for the current user group: save rights when blnIsSave
    ''' is True, delete rights otherwise. Both branches pass "XBRLSetup" first and UserGroupId
    ''' second, even though the local variable names are swapped in the delete branch. After each
    ''' call, the variable holding the group id is copied back into UserGroupId. An exception
    ''' returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        ' **********************************************************
        ' Name              :       gf_ValidateUserSecurities
        ' Description       :       Validate if the user group may save or delete on this form
        ' Return Value      :       TRUE - Allowed, FALSE - Not allowed
        ' **********************************************************


        Dim sFormName As String
        Dim sGroupID As String

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                sFormName = "XBRLSetup"
                sGroupID = FMergeBusiness.clsData.UserGroupId

                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowSaveForm(sFormName, sGroupID)

                FMergeBusiness.clsData.UserGroupId = sGroupID

            Else
                sGroupID = "XBRLSetup"
                sFormName = FMergeBusiness.clsData.UserGroupId

                gf_ValidateUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowDeleteForm(sGroupID, sFormName)

                FMergeBusiness.clsData.UserGroupId = sFormName

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function
End Class
