' Maintains XBRL items for the current group by filling a summary grid and lookup controls,
' checking entered values, and writing items through insert, update and delete stored procedures.
' Every query filters by GroupId and joins item to section to set, so an item belongs to a set
' only through its section. The public gf_Validate overload first checks the fields, then rebuilds
' the shared-element table for the chosen set to decide whether an amount type is needed, then
' runs a duplicate check for each field. Saves and deletes read the stored values through
' gf_RetrieveExisting and write an audit-trail entry before calling the stored procedure. If the
' audit insert fails, the procedure is not run. Most methods catch exceptions and pass them to
' gclsError.gf_ErrorHandler instead of throwing them.
Imports FMergeBusiness
Imports DrateTix
Imports System.Windows.Forms
Imports System.Data.SqlClient


''' <summary>
''' The parameterless overrides required by clsData have no body, so they return False or Nothing;
''' the form works through the overloads that take its controls.
''' </summary>
Public Class clsMXBRLItem
    Inherits clsData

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

    ''' <summary>
    ''' Binds all items of the group to the summary grid, sorted by set code, section code and item
    ''' code. It also gives the set and value-type lookups the query parts they later run
    ''' themselves. The result is never assigned, so callers should not rely on the returned
    ''' Boolean.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboValueType As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strSQL As String
            Dim ds As DataSet

            ' The aliases XBRLSetCode, XBRLSet, SectionCode and Section are the column names used
            ' in the grid setup below; renaming one makes that Columns(...) lookup throw, and the
            ' handler in the Catch reports it.
            strSQL = "SELECT Fin_XBRL_Item_Code, C.Code AS XBRLSetCode, C.Description AS XBRLSet, " & _
                        "B.Code AS SectionCode, " & _
                        "       B.Description AS Section, " & _
                        "A.Code, A.Description " & _
                        "FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON " & _
                         "     A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code " & _
                         "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code" & _
                         " WHERE A.GroupCode = '" & GroupId & "' ORDER BY C.Code, B.Code, A.Code"
            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The three code columns stay in the bound table but are hidden. The visible order
                ' is therefore set description, section description, item code and item
                ' description.
                .Columns("Fin_XBRL_Item_Code").Visible = False
                .Columns("XBRLSetCode").Visible = False
                .Columns("SectionCode").Visible = False
                .Columns("XBRLSet").HeaderText = "XBRL Set Description"
                .Columns("XBRLSet").Width = 150
                .Columns("Section").HeaderText = "XBRL Section Description"
                .Columns("Section").Width = 150
                .Columns("Code").HeaderText = "XBRL Item Code"
                .Columns("Code").Width = 100
                .Columns("Description").HeaderText = "XBRL Item Description"
                .Columns("Description").Width = 250
            End With

            ' The select list must keep Fin_XBRL_Set_Code and Code, because other methods read
            ' cboXBRLSet.Text("Fin_XBRL_Set_Code") and cboXBRLSet.Text("Code"); Description is
            ' what the lookup shows.
            With cboXBRLSet
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_Set_Code, Code, Description FROM M_XBRL_Set WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
            ' Value types come from system parameters. ParameterID is what gf_Validate compares,
            ' and it accepts only "1" when an amount type is chosen.
            With cboValueType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'XBRLValueType'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the caller's table with a new one-column table of element IDs shared in the
    ''' selected set. Because the table is passed ByRef, each call discards earlier rows. If no set
    ''' is selected, the table is left empty, so no element counts as shared.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dtblXBRLItemShared As DataTable, ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean
        Try

            dtblXBRLItemShared = New DataTable
            With dtblXBRLItemShared
                .Columns.Add("ElementID", GetType(String))
            End With

            'mengambil data XBRL Item Shared'
            If cboXBRLSet.Text.Trim <> "" Then
                Dim strSQL As String
                Dim ds As DataSet
                ' The set key comes from the lookup's Fin_XBRL_Set_Code column, with single quotes
                ' doubled so the value stays inside the SQL literal.
                strSQL = "SELECT ElementID FROM M_XBRL_ShareItem WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' " & _
                            "AND Fin_XBRL_Set_Code = '" & Replace(cboXBRLSet.Text("Fin_XBRL_Set_Code"), "'", "''") & "'"

                ds = clsConnection.gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            Dim iCount As Integer, x As Integer
                            Dim dataRow As DataRow
                            Dim drow As DataRow
                            If .Rows.Count > 0 Then
                                ' Copies each ElementID into the new table row by row; an empty
                                ' result leaves the table with its column but no rows.
                                For iCount = 0 To .Rows.Count - 1
                                    dataRow = .Rows(iCount)
                                    drow = dtblXBRLItemShared.NewRow
                                    drow("ElementID") = dataRow("ElementID")
                                    dtblXBRLItemShared.Rows.Add(drow)
                                Next
                            End If
                        End With
                    End If
                End With
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function


    ''' <summary>
    ''' Points the section lookup at the sections of the currently selected set. The WHERE clause is
    ''' built from the set key at call time, so it must be called again whenever the set changes.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboXBRLSection
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_Section_Code, Code, Description FROM M_XBRL_SectionMain WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND Fin_XBRL_Set_Code = '" & Replace(cboXBRLSet.Text("Fin_XBRL_Set_Code"), "'", "''") & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sets up the amount-type lookup. ReturnID is called the same way gf_RetrieveRecord uses it to
    ''' select a stored value, here with ParameterID "1" and the key column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboAmount As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboAmount
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'AmountType'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
                .ReturnID("1", "ParameterID")
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks the form fields in a fixed order and stops at the first failure, marking only that
    ''' control and returning False. The set key is read only after the set is confirmed non-blank.
    ''' The duplicate checks run only after the shared-element rule has passed.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef txtElementID As DrateTix.FMerge_TextBox, ByRef txtElementText As DrateTix.FMerge_TextBox, ByRef dtblXBRLItemShared As DataTable, ByRef cboAmount As DrateTix.FMerge_LookUp, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Dim bolValid As Boolean
        Try
            Dim strXBRLSetCode As String
            Dim strCode As String
            Dim strDesc As String
            Dim strSQL As String
            Dim ds As DataSet
            Dim rowFind() As DataRow
            Dim datarow As DataRow
            Dim iCount As Integer, x As Integer
            Dim strXbrlItemName As String
            ' Clearing first removes marks from an earlier attempt, so only the current failure is
            ' shown.
            ErrorProvider.Clear()
            bolValid = True
            Dim strCurrentValueType As String = ""
            ds = New DataSet


            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidXBRLItemCode"))
                bolValid = False
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                bolValid = False
                Return False
            End If

            strCode = txtCode.Text
            ' A space anywhere in the code is rejected, whereas the description is only checked at
            ' its ends. For example, "AB 1" fails here, while the description "Cash  Flow" passes.
            If strCode.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                bolValid = False
                Return False
            End If
            Dim strSpace As String
            ' The blank check above ensures at least one character, so both Substring calls stay
            ' in range. For example, " Cash" gives SpaceInFrontDesc and "Cash " gives
            ' SpaceAtBackDesc.
            If txtDescription.Text.Trim <> "" Then
                strSpace = txtDescription.Text.Substring(0, 1)
                If strSpace = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    bolValid = False
                    Return False
                Else
                    strSpace = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If strSpace = " " Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        bolValid = False
                        Return False
                    End If
                End If
            End If


            If cboXBRLSet.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSet, clsError.resourcesError.GetString("SelectXBRLSet"))
                bolValid = False
                Return False
            End If

            If cboXBRLSection.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSection, clsError.resourcesError.GetString("SelectXBRLSection"))
                bolValid = False
                Return False
            End If

            If txtElementID.Text.Trim = "" Then
                ErrorProvider.SetError(txtElementID, clsError.resourcesError.GetString("InvalidXBRLItemElementID"))
                bolValid = False
                Return False
            End If

            If txtElementText.Text.Trim = "" Then
                ErrorProvider.SetError(txtElementText, clsError.resourcesError.GetString("InvalidXBRLItemElementLabel"))
                bolValid = False
                Return False
            End If

            ' Read only after the set lookup is known to be non-blank; the duplicate checks below
            ' use this key.
            strXBRLSetCode = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            'ValidateDataExist
            gf_IntializeForm(dtblXBRLItemShared, cboXBRLSet)
            ' The shared-element table has just been rebuilt for the selected set, so this match
            ' reflects the current set. The trimmed element ID is matched exactly.
            strXbrlItemName = txtElementID.Text.Trim
            ' Quotes are doubled for the DataTable.Select filter literal; for example, ab'c
            ' becomes 'ab''c' in the expression.
            strXbrlItemName = strXbrlItemName.Replace("'", "''")
            rowFind = dtblXBRLItemShared.Select("ElementID = '" & strXbrlItemName & "'")
            ' An element ID shared in the set requires an amount type (DefineData). An element ID
            ' that is not shared must leave the amount type blank (BlankField).
            If rowFind.Length > 0 Then
                If cboAmount.Text.Trim = "" Then
                    ErrorProvider.SetError(cboAmount, clsError.resourcesError.GetString("DefineData"))
                    bolValid = False
                    Return False
                End If
            Else
                If cboAmount.Text.Trim <> "" Then
                    ErrorProvider.SetError(cboAmount, clsError.resourcesError.GetString("BlankField"))
                    bolValid = False
                    Return False
                End If
            End If

            ' Duplicate checks run in the order code (0), description (1) and element ID (2). Each
            ' call clears the ErrorProvider, which does not matter because every earlier check has
            ' already passed.
            If Not gf_Validate(ErrorProvider, 0, txtCode, strXBRLSetCode, cboAmount, sFinCode) Then
                bolValid = False
                Return False
            End If

            If Not gf_Validate(ErrorProvider, 1, txtDescription, strXBRLSetCode, cboAmount, sFinCode) Then
                bolValid = False
                Return False
            End If

            If Not gf_Validate(ErrorProvider, 2, txtElementID, strXBRLSetCode, cboAmount, sFinCode) Then
                bolValid = False
                Return False
            End If

            If cboValueType.Text.Trim = "" Then
                ErrorProvider.SetError(cboValueType, clsError.resourcesError.GetString("ErrValueType"))
                bolValid = False
                Return False
            End If

            ' Once an amount type is chosen, the value type must be ParameterID "1". Otherwise the
            ' description of parameter 1 is fetched only to build the message. If that lookup
            ' finds no row, the message has an empty name.
            If cboAmount.Text.Trim <> "" Then
                If cboValueType.Text("ParameterID") <> "1" Then

                    strSQL = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLValueType' AND ParameterID = '1'"
                    ds = clsConnection.gf_ExecuteDataset(strSQL)
                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    strCurrentValueType = .Rows(0)("Description")
                                End If
                            End With

                        End If
                    End With
                    ErrorProvider.SetError(cboValueType, "You are just allowed to define " & strCurrentValueType & " for this XBRL taxonomy element id")

                    bolValid = False
                    Return False
                End If
            End If


        Catch ex As Exception
            ' Any exception during validation is reported and counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            bolValid = False
            Return False
        End Try

        Return bolValid

    End Function

    ''' <summary>
    ''' Looks for another item in the same group and set with the same code (iType 0), description
    ''' (1), or element ID plus amount type (2). The query ends in " AND ", so one of the three
    ''' branches must append the condition.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As DrateTix.FMerge_TextBox, ByRef sFin_XBRL_Set_Code As String, ByRef cboAmount As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Try
            Dim strCode As String
            Dim strSQL As String
            Dim ds As DataSet
            Dim bolValid As Boolean
            Dim strError As String
            Dim strValue As String

            ErrorProvider.Clear()
            bolValid = True
            ds = New DataSet
            strCode = txtValidatedObj.Text.Trim
            strCode = strCode.Replace("'", "''")
            strSQL = "SELECT * FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON " & _
                    "     A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code " & _
                            "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code" & _
                             " WHERE A.GroupCode = '" & GroupId & "'" & _
                             " AND C.Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "' AND "

            If iType = 0 Then
                strSQL = strSQL & "A.Code = '" & strCode & "'"
            End If
            If iType = 1 Then
                strSQL = strSQL & "A.Description = '" & strCode & "'"
            End If
            If iType = 2 Then
                ' A blank amount type compares as "0", the same value gf_SaveRecord stores for a
                ' blank amount. For example, two items with the same element ID and no amount type
                ' count as duplicates.
                strValue = "0"
                If cboAmount.Text.Trim <> "" Then
                    strValue = cboAmount.Text("ParameterID")
                End If
                strSQL = strSQL & "ElementID = '" & strCode & "'" & _
                        " AND AmountType = '" & Replace(strValue, "'", "''") & "'"
            End If

            ' On an edit, sFinCode holds the item's key, and excluding that key keeps the item
            ' from matching its own stored values.
            If sFinCode <> "" Then
                strSQL = strSQL & " AND Fin_XBRL_Item_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' Any matching row is a duplicate. The resource key follows iType, and
                        ' cboAmount is also marked when it is enabled, since the amount type takes
                        ' part in the element-ID check.
                        If .Rows.Count > 0 Then
                            strError = ""
                            If iType = 0 Then
                                strError = "RedundantName"
                            End If
                            If iType = 1 Then
                                strError = "redundantDescription"
                            End If
                            If iType = 2 Then
                                strError = "redundantElementId"
                            End If

                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(strError))
                            If cboAmount.Enabled = True Then
                                ErrorProvider.SetError(cboAmount, clsError.resourcesError.GetString(strError))
                            End If
                            bolValid = False
                            Return bolValid

                        End If

                    End With
                End If

            End With

            Return bolValid

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' Exit Function leaves the result at its default of False, so an exception counts as a
            ' failed check.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Decides whether an item may be deleted. An empty key returns False. If the procedure call
    ''' fails, the result is also False. A count above zero shows the "LevelThreeFour" message and
    ''' returns False, and a count of 0 leaves the True set below.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinCode As String) As Boolean
        Try
            Dim iCountValidated As Integer
            gf_Validate = True

            If sFinCode = "" Then
                Return False
            End If

            iCountValidated = 0
            If Not gf_Validate(sFinCode, iCountValidated) Then
                Return False
            End If

            If iCountValidated > 0 Then

                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_Validate = False
                Return gf_Validate

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_M_XBRL_ItemDeleteValidated with the item key and group as Int parameters, and
    ''' returns the procedure's output count through iCountValidated. A key that cannot convert to
    ''' Int makes the call throw, which returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinCode As String, ByRef iCountValidated As Integer) As Boolean
        Try

            Dim ds As New DataSet
            Dim ls_proc As String
            Dim prmFin_XBRL_Item_Code As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmiCountValidated As SqlParameter

            gf_Validate = True

            ls_proc = "Finproc_M_XBRL_ItemDeleteValidated"

            prmFin_XBRL_Item_Code = New SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmiCountValidated = New SqlParameter("@iCountValidated", SqlDbType.Int)

            prmFin_XBRL_Item_Code.Value = sFinCode
            prmGroupCode.Value = GroupId
            prmiCountValidated.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, ls_proc, prmFin_XBRL_Item_Code, prmGroupCode, prmiCountValidated)
            ' The output parameter is only filled after the procedure has run, so it is read after
            ' the execute call.
            iCountValidated = prmiCountValidated.Value

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An empty sFinCode inserts a new item; otherwise the item with that key is updated. For an
    ''' update, the stored values are read first to build the audit text. The audit entry is written
    ''' before the procedure, and a failed audit insert returns False without saving.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef txtElementID As DrateTix.FMerge_TextBox, ByRef txtElementText As DrateTix.FMerge_TextBox, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef cboAmount As DrateTix.FMerge_LookUp, ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try

            Dim ls_proc As String
            Dim prmFin_XBRL_Item_Code As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmCode As SqlParameter
            Dim prmDescription As SqlParameter
            Dim prmFin_XBRL_Section_Code As SqlParameter
            Dim prmElementID As SqlParameter
            Dim prmElementLabel As SqlParameter
            Dim prmRemarks As SqlParameter
            Dim prmAmountType As SqlParameter
            Dim prmValueType As SqlParameter
            Dim prmFin_XBRL_Item_CodeReturn As SqlParameter
            Dim sAction As String = ""
            Dim strAudit As String = ""
            Dim strExistingCode As String = ""
            Dim strExistingDesc As String = ""
            Dim strExistingSectionCode As String = ""
            Dim strExistingSectionDesc As String = ""
            Dim strExistingSetCode As String = ""
            Dim strExistingSetDesc As String = ""

            prmFin_XBRL_Item_Code = New SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 255)
            prmFin_XBRL_Section_Code = New SqlParameter("@Fin_XBRL_Section_Code", SqlDbType.Int)
            prmElementID = New SqlParameter("@ElementID", SqlDbType.NVarChar, 255)
            prmElementLabel = New SqlParameter("@ElementLabel", SqlDbType.NVarChar, 255)
            prmRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            prmAmountType = New SqlParameter("@AmountType", SqlDbType.Int)
            prmValueType = New SqlParameter("@ValueType", SqlDbType.Int)

            prmFin_XBRL_Item_CodeReturn = New SqlParameter("@Fin_XBRL_Item_CodeReturn", SqlDbType.Int)

            If sFinCode = "" Then
                ls_proc = "Finproc_M_XBRL_ItemInsert"
                ' The new item's key is returned through this output parameter only on insert;
                ' this method does not read it back.
                prmFin_XBRL_Item_CodeReturn.Direction = ParameterDirection.Output
                prmFin_XBRL_Item_CodeReturn.Value = ""
                prmFin_XBRL_Item_Code.Value = 0
                sAction = "Insert"

            Else
                gf_RetrieveExisting(sFinCode, strExistingCode, strExistingDesc, strExistingSectionCode, strExistingSectionDesc, strExistingSetCode, strExistingSetDesc)

                ' Only code, set code and section code are compared. Changes are joined with CrLf;
                ' for example, changing code "A1" to "A2" gives: Code has been change from "A1" to
                ' "A2".
                If strExistingCode <> txtCode.Text Then
                    strAudit = "Code has been change from """ & strExistingCode & """ to """ & txtCode.Text & """"
                End If
                ' Compares with the set's Code column, not its Fin_XBRL_Set_Code key, because
                ' gf_RetrieveExisting returns codes.
                If strExistingSetCode <> cboXBRLSet.Text("Code") Then
                    If strAudit <> "" Then strAudit = strAudit & vbCrLf
                    strAudit = strAudit & "XBRL Set code has been change from """ & strExistingSetCode & """ to """ & cboXBRLSet.Text("Code") & """"
                End If
                If strExistingSectionCode <> cboXBRLSection.Text("Code") Then
                    If strAudit <> "" Then strAudit = strAudit & vbCrLf
                    strAudit = strAudit & "XBRL Section code has been change from """ & strExistingSectionCode & """ to """ & cboXBRLSection.Text("Code") & """"
                End If
                ls_proc = "Finproc_M_XBRL_ItemUpdate"
                prmFin_XBRL_Item_Code.Value = sFinCode
                sAction = "Update"
            End If

            prmGroupCode.Value = GroupId
            prmCode.Value = txtCode.Text
            prmDescription.Value = txtDescription.Text
            prmFin_XBRL_Section_Code.Value = cboXBRLSection.Text("Fin_XBRL_Section_Code")
            prmElementID.Value = txtElementID.Text.Trim
            prmElementLabel.Value = txtElementText.Text.Trim
            prmRemarks.Value = txtRemarks.Text
            ' A blank amount type is stored as 0. gf_RetrieveRecord maps 0 back to a blank lookup,
            ' and the duplicate check compares against "0".
            If cboAmount.Text.Trim = "" Then
                prmAmountType.Value = 0
            Else
                prmAmountType.Value = cboAmount.Text("ParameterID")
            End If
            prmValueType.Value = cboValueType.Text("ParameterID")

            ' The audit row gets the item code, set code and section code in the same argument
            ' positions that gf_DeleteRecord uses.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, , , , prmCode.Value, , , , , cboXBRLSet.Text("Code"), cboXBRLSection.Text("Code"), , , strAudit, sAction) Then
                gf_SaveRecord = False
                Return gf_SaveRecord
            End If

            ' The return parameter is passed only on insert; on update, IIf yields Nothing in its
            ' place, matching the update procedure's argument list.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, ls_proc, prmFin_XBRL_Item_Code, prmGroupCode, prmCode, prmDescription, prmFin_XBRL_Section_Code, prmElementID, prmElementLabel, prmRemarks, prmAmountType, prmValueType, IIf(sFinCode = "", prmFin_XBRL_Item_CodeReturn, Nothing))
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function


    ''' <summary>
    ''' Reads the stored code and description of the item, its section and its set from the first
    ''' matching row into the six ByRef strings. When no row matches, the strings keep the values
    ''' the caller passed in. An exception leaves them as they were and is not reported.
    ''' </summary>
    Private Function gf_RetrieveExisting(ByRef sFinCode As String, ByRef sExistingCode As String, ByRef sExistingDesc As String, _
                               ByRef sExistingSectionCode As String, ByRef sExistingSectionDesc As String, _
                                ByRef sExistingSetCode As String, ByRef sExistingSetDesc As String) As Boolean
        Try
            Dim strSQL As String
            Dim ds As DataSet
            ds = New DataSet
            strSQL = "SELECT A.Code, A.Description, B.Code AS SectionCode, B.Description AS SectionDesc, " & _
                    "C.Code AS SetCode, C.Description AS SetDesc " & _
                    "FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON " & _
                     "     A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code " & _
                     "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code" & _
                     " WHERE A.GroupCode = '" & GroupId & "' AND Fin_XBRL_Item_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sExistingCode = .Rows(0)("Code")
                            sExistingDesc = .Rows(0)("Description")
                            sExistingSectionCode = .Rows(0)("SectionCode")
                            sExistingSectionDesc = .Rows(0)("SectionDesc")
                            sExistingSetCode = .Rows(0)("SetCode")
                            sExistingSetDesc = .Rows(0)("SetDesc")
                        End If
                    End With
                End If

            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' An empty key returns True without deleting anything. Otherwise the method reads the item's
    ''' stored values, writes a "Delete" audit entry, and runs Finproc_M_XBRL_ItemDelete only if the
    ''' audit insert succeeds.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Try
            Dim prmFin_XBRL_Item_Code As SqlParameter
            Dim ls_proc As String
            Dim sIdentifier As String = ""
            Dim sDescription As String = ""
            Dim sRemarks As String = ""
            Dim sKeyInfo As String = ""
            Dim sKeyInfo2 As String = ""
            Dim sFinMasterType As String = ""

            gf_DeleteRecord = True
            If sFinCode = "" Then
                Exit Function
            End If

            prmFin_XBRL_Item_Code = New SqlParameter("@Fin_XBRL_Item_Code", SqlDbType.Int)

            ls_proc = "Finproc_M_XBRL_ItemDelete"
            prmFin_XBRL_Item_Code.Value = sFinCode

            ' The local names do not match what they receive: sIdentifier gets the item code,
            ' sRemarks the section code, and sKeyInfo2 the set code. The audit call therefore
            ' receives code, set code and section code in the same positions as gf_SaveRecord.
            gf_RetrieveExisting(sFinCode, sIdentifier, sDescription, sRemarks, sKeyInfo, sKeyInfo2, sFinMasterType)


            If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, , , , sIdentifier, , , , , sKeyInfo2, sRemarks, , , , "Delete", False) Then
                gf_DeleteRecord = False
                Return gf_DeleteRecord
            End If

            ' Any exception here or above is reported and makes the delete return False.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, ls_proc, prmFin_XBRL_Item_Code)
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads one item into the form controls. The set, section, amount and value-type lookups are
    ''' positioned by key through ReturnID. If no row matches, the controls stay unchanged and the
    ''' method still returns True.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                        ByRef txtCode As DrateTix.FMerge_TextBox, _
                                               ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                               ByRef cboXBRLSection As DrateTix.FMerge_LookUp, ByRef txtElementID As DrateTix.FMerge_TextBox, _
                                               ByRef txtElementText As DrateTix.FMerge_TextBox, ByRef cboAmount As DrateTix.FMerge_LookUp, _
                                               ByRef cboValueType As DrateTix.FMerge_LookUp, ByRef txtRemarks As DrateTix.FMerge_TextBox) As Boolean
        Try
            Dim strSQL As String
            Dim ds As DataSet
            gf_RetrieveRecord = True
            ds = New DataSet
            strSQL = "SELECT A.Code, A.Description, C.Fin_XBRL_Set_Code, B.Fin_XBRL_Section_Code, " & _
                    "ElementID, ElementLabel, Remarks, AmountType, " & _
                    "       ValueType " & _
                     "FROM M_XBRL_Item A WITH (NOLOCK) INNER JOIN M_XBRL_SectionMain B WITH (NOLOCK) ON " & _
                     "     A.Fin_XBRL_Section_Code = B.Fin_XBRL_Section_Code " & _
                     "     INNER JOIN M_XBRL_Set C WITH (NOLOCK) ON B.Fin_XBRL_Set_Code = C.Fin_XBRL_Set_Code" & _
                     " WHERE A.GroupCode = '" & GroupId & "' AND Fin_XBRL_Item_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)

                                txtCode.Text = clsExtended.IsDBStrNull(.Item("Code"))

                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                                cboXBRLSet.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_XBRL_Set_Code")), "Fin_XBRL_Set_Code")
                                cboXBRLSection.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_XBRL_Section_Code")), "Fin_XBRL_Section_Code")

                                txtElementID.Text = clsExtended.IsDBStrNull(.Item("ElementID"))
                                ' A stored amount type of 0 means none, so the lookup is cleared.
                                ' Any other value selects that parameter and enables the lookup,
                                ' which lets the duplicate check mark it.
                                If clsExtended.IsDBStrNull(.Item("AmountType")) = "0" Then
                                    cboAmount.Text = ""
                                Else
                                    cboAmount.ReturnID(.Item("AmountType"), "ParameterID")
                                    cboAmount.Enabled = True
                                End If
                                txtElementText.Text = clsExtended.IsDBStrNull(.Item("ElementLabel"))
                                txtRemarks.Text = clsExtended.IsDBStrNull(.Item("Remarks"))
                                ' The value type is trimmed before being matched against
                                ' ParameterID.
                                cboValueType.ReturnID(Trim(clsExtended.IsDBStrNull(.Item("ValueType"))), "ParameterID")

                            End With
                        End If

                    End With
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' blnIsSave picks the save-permission check and False picks the delete-permission check; both
    ''' use the "XBRLSetup" form key and UserGroupId. An exception returns False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("XBRLSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("XBRLSetup", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
