' Maintains XBRL share items, each pairing an XBRL set with an element ID inside the current
' group, for a maintenance form. The form first calls the initialize overload to fill the summary
' grid and set up the set lookup, then the retrieve overload to load one chosen item into the
' lookup and text box. Before a save, the public validate overload checks the required inputs and
' hands a duplicate check to the private overload. Save and delete each read the stored values
' through the private retrieve helper, write an audit trail entry, and only then run a stored
' procedure. Every query filters by clsData.GroupId, and the public methods catch exceptions and
' pass them to gclsError.gf_ErrorHandler.
Imports FMergeBusiness
Imports System.Data.SqlClient

Public Class clsMXBRLShareItem
    Inherits clsData

    Public Sub New()

    End Sub

#Region "Overrides Function"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region "Public Function"
    ''' <summary>
    ''' Binds the grid to every share item of the group together with its set, and configures the
    ''' lookup to list that group's sets.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef cboXBRLSet As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim oDS_XBRLSet As DataSet
            Dim sSQL As String

            ' The join supplies the set's Code and Description for display. The INNER JOIN drops
            ' any item whose set row is not found. Rows are sorted by set code and then element
            ' ID.
            sSQL = "SELECT Fin_XBRL_ShareItem_Code, A.Fin_XBRL_Set_Code, " & _
                        "B.Code, " & _
                        "B.Description, " & _
                        "ElementID " & _
                    "FROM M_XBRL_ShareItem A WITH (NOLOCK) " & _
                    "INNER JOIN M_XBRL_Set B WITH (NOLOCK) " & _
                    "ON      A.Fin_XBRL_Set_Code = B.Fin_XBRL_Set_Code " & _
                    "WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                    "ORDER BY B.Code, ElementID "

            oDS_XBRLSet = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                .DataSource = oDS_XBRLSet.Tables(0)
                .Refresh()
                ' The two key columns stay in the bound table but are hidden from the user. The
                ' remaining columns get readable headers and fixed widths.
                .Columns("Fin_XBRL_ShareItem_Code").Visible = False
                .Columns("Fin_XBRL_Set_Code").Visible = False
                .Columns("Code").HeaderText = "XBRL Set Code"
                .Columns("Code").Width = 150
                .Columns("Description").HeaderText = "XBRL Set Description"
                .Columns("Description").Width = 150
                .Columns("ElementID").HeaderText = "XBRL Element ID"
                .Columns("ElementID").Width = 250
            End With

            ' The lookup is not given a data set. It receives its connection string and the query
            ' in separate parts: the select, a WHERE limited to the current group, and an ORDER BY
            ' on Code. Description is set as its ReturnValue.
            With cboXBRLSet
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_XBRL_Set_Code, Code, Description FROM M_XBRL_Set WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' sFinCode is the code of the item being edited and is empty for a new item. Checks run in a
    ''' fixed order: set chosen, element ID present, then no duplicate. The first failure marks only
    ''' its own control on the ErrorProvider and returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                ByRef txtElementID As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String) As Boolean

        Try
            ErrorProvider.Clear()

            gf_Validate = True
            Dim sFin_XBRL_Set_Code As String = ""

            ' The set is checked first, so the set code below is only read once a set has been
            ' chosen.
            If cboXBRLSet.Text.Trim = "" Then
                ErrorProvider.SetError(cboXBRLSet, clsError.resourcesError.GetString("SelectXBRLSet"))
                gf_Validate = False
                Exit Function
            End If

            If txtElementID.Text.Trim = "" Then
                ErrorProvider.SetError(txtElementID, clsError.resourcesError.GetString("InvalidXBRLItemElementID"))
                gf_Validate = False
                Exit Function
            End If

            ' The key of the chosen set is read through the lookup's Text with the column name. It
            ' is passed on to the duplicate query.
            sFin_XBRL_Set_Code = cboXBRLSet.Text("Fin_XBRL_Set_Code")

            ' The private overload clears the ErrorProvider again. That is harmless here, since no
            ' error has been set when it is reached.
            If gf_Validate(ErrorProvider, txtElementID, sFin_XBRL_Set_Code, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns False and flags the text box when another row in the group already has the same set
    ''' and element ID. Both values are trimmed and have quotes doubled before they go into the SQL
    ''' text.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
                                 ByRef sFin_XBRL_Set_Code As String, _
                                 ByRef sFinCode As String) As Boolean

        Try
            ErrorProvider.Clear()

            gf_Validate = True

            Dim oDS As New DataSet
            Dim sSQL As String
            Dim sItemElementIdValue As String

            sItemElementIdValue = txtValidatedObj.Text.Trim
            'Replace "'" with "''" (in case the code value contains " ' ")
            sItemElementIdValue = sItemElementIdValue.Replace("'", "''")

            sSQL = "SELECT * FROM M_XBRL_ShareItem WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & clsData.GroupId & "' " & _
                   "AND Fin_XBRL_Set_Code = '" & Replace(sFin_XBRL_Set_Code, "'", "''") & "' " & _
                   "AND       ElementID = '" & sItemElementIdValue & "'"

            ' When an existing item is edited, its own row is excluded. Example: editing item 7
            ' with element "Assets" in set 3 only fails if some item other than 7 has "Assets" in
            ' set 3. A new item, with an empty sFinCode, fails on any match.
            If sFinCode <> "" Then
                sSQL += " AND Fin_XBRL_ShareItem_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            With oDS
                .Clear()
            End With

            oDS = clsConnection.gf_ExecuteDataset(sSQL)

            With oDS
                ' Any returned row counts as a duplicate. An empty result leaves the True set
                ' above.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim sMessageKey As String = ""
                            sMessageKey = "redundantElementId"

                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sMessageKey))
                            gf_Validate = False
                            Exit Function

                        End If
                    End With
                End If
            End With

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' An empty sFinCode means an insert; otherwise the item with that code is updated. For an
    ''' update, the stored values are read first to describe the changes in the audit entry. The
    ''' audit entry is written before the stored procedure. If the audit insert returns False,
    ''' nothing is saved and False is returned.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                  ByRef txtElementID As DrateTix.FMerge_TextBox, _
                                  ByRef sFormName As String) As Boolean
        Try
            Dim sProcedureName As String
            Dim sMessageType As String = ""
            Dim sMessage As String = ""
            Dim sOLD_XBRLSetCode As String = ""
            Dim sOLD_XBRLSetDesc As String = ""
            Dim sOLD_ElementID As String = ""


            'Insert Parameter values into collection
            Dim prmFinCode As New SqlParameter("@Fin_XBRL_ShareItem_Code", SqlDbType.Int)
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmXBRLSetCode As New SqlParameter("@Fin_XBRL_Set_Code", SqlDbType.Int)
            Dim prmElementID As New SqlParameter("@ElementID", SqlDbType.NVarChar, 255)
            Dim prmReturnFinCode As New SqlParameter("@Fin_XBRL_ShareItem_ReturnCode", SqlDbType.Int)

            ' For an insert, the item code is sent as 0 and the return-code parameter is made an
            ' output parameter.
            If sFinCode = "" Then
                sProcedureName = "Finproc_M_XBRL_ShareItemInsert"
                prmReturnFinCode.Direction = ParameterDirection.Output
                prmReturnFinCode.Value = ""
                prmFinCode.Value = 0

                sMessageType = "Insert"
            Else
                'For Audit Trail, retrieve Old Data
                gf_RetrieveExisting(sFinCode, sOLD_XBRLSetCode, sOLD_XBRLSetDesc, sOLD_ElementID)

                ' A changed element ID adds a line to the message. Example: old "Assets" and new
                ' "Liabilities" give: Element ID has been change from "Assets" to "Liabilities".
                ' The comparison uses the untrimmed text.
                If sOLD_ElementID <> txtElementID.Text Then
                    sMessage = "Element ID has been change from " & Chr(34) & sOLD_ElementID & Chr(34) & " to " & Chr(34) & txtElementID.Text & Chr(34)
                End If

                ' The set is compared by its visible Code, not by its key. When both the element
                ' ID and the set change, the two lines are joined with vbCrLf.
                If sOLD_XBRLSetCode <> cboXBRLSet.Text("Code") Then
                    If sMessage <> "" Then sMessage += vbCrLf
                    sMessage += "XBRL Set code has been change from " & Chr(34) & sOLD_XBRLSetCode & Chr(34) & " to " & Chr(34) & cboXBRLSet.Text("Code") & Chr(34)
                End If

                sProcedureName = "Finproc_M_XBRL_ShareItemUpdate"
                prmFinCode.Value = sFinCode

                sMessageType = "Update"
            End If

            ' These values are shared by insert and update. The element ID is trimmed here, as in
            ' the duplicate check.
            prmGroupCode.Value = clsData.GroupId
            prmXBRLSetCode.Value = cboXBRLSet.Text("Fin_XBRL_Set_Code")
            prmElementID.Value = txtElementID.Text.Trim


            'Audit Trail
            If clsExtended.gf_AuditTrialInsert(sFormName, _
                                    "", _
                                    "", "", _
                                    prmElementID.Value, _
                                    "", _
                                    "", _
                                    "", _
                                    "", _
                                    cboXBRLSet.Text("Code"), _
                                    "", _
                                    "", _
                                    "", _
                                    sMessage, _
                                    sMessageType, _
                                    False, _
                                    "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' The return-code parameter is passed only for inserts; an update passes Nothing in
            ' its place.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                        sProcedureName, _
                                        prmFinCode, _
                                        prmGroupCode, _
                                        prmXBRLSetCode, _
                                        prmElementID, _
                                        IIf(sFinCode = "", prmReturnFinCode, Nothing))
            ' True is reached only when neither the audit insert nor the procedure call has
            ' thrown.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Fills the three ByRef strings with the set code, set description and element ID of one item.
    ''' If no row is found, or an exception occurs, they keep the values the caller passed in. Both
    ''' callers pass empty strings.
    ''' </summary>
    Private Function gf_RetrieveExisting(ByRef sFinCode As String, _
                                ByRef sExistingSetCode As String, _
                                ByRef sExistingSetDesc As String, _
                                ByRef sExistingElementID As String) As Boolean
        Try
            Dim oDS As New DataSet
            Dim sSQL As String

            'Specify Command string
            sSQL = "SELECT B.Code AS SetCode, B.Description AS SetDesc, ElementID " & _
                    "FROM M_XBRL_ShareItem A WITH (NOLOCK) " & _
                    "INNER JOIN M_XBRL_Set B WITH (NOLOCK) ON A.Fin_XBRL_Set_Code = B.Fin_XBRL_Set_Code " & _
                    "WHERE A.GroupCode = '" & clsData.GroupId & "' AND Fin_XBRL_ShareItem_Code = '" & Replace(sFinCode, "'", "''") & "'"
            oDS = clsConnection.gf_ExecuteDataset(sSQL)

            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sExistingSetCode = .Rows(0).Item("SetCode")
                            sExistingSetDesc = .Rows(0).Item("SetDesc")
                            sExistingElementID = .Rows(0).Item("ElementID")
                        End If

                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' An empty code returns True without any change. Otherwise the stored values are read for an
    ''' audit entry of type "Delete". The stored procedure runs only if that audit insert succeeds.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim sProcedureName As String
            Dim sExistingSetCode As String = ""
            Dim sExistingSetDesc As String = ""
            Dim sExistingElementID As String = ""

            gf_DeleteRecord = True

            'No Code Selected
            If sFinCode = "" Then Exit Function

            'Insert Parameter values into collection
            Dim prmFinCode As New SqlParameter("@Fin_XBRL_ShareItem_Code", SqlDbType.Int)

            sProcedureName = "Finproc_M_XBRL_ShareItemDelete"
            prmFinCode.Value = sFinCode

            'Audit Trail
            gf_RetrieveExisting(sFinCode, sExistingSetCode, sExistingSetDesc, sExistingElementID)

            If clsExtended.gf_AuditTrialInsert(sFormName, _
                                   "", _
                                   "", "", _
                                   sExistingElementID, _
                                   "", _
                                   "", _
                                   "", _
                                   "", _
                                   sExistingSetCode, _
                                   "", _
                                   "", _
                                   "", _
                                   "", _
                                   "Delete", _
                                   False, _
                                   "") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                        sProcedureName, _
                                        prmFinCode)


        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads one item's set and element ID into the form controls. ReturnID selects the lookup
    ''' entry whose Fin_XBRL_Set_Code matches the stored key. If no row matches, the controls are
    ''' left as they were and True is still returned.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                        ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                        ByRef txtElementID As DrateTix.FMerge_TextBox) As Boolean
        Try

            gf_RetrieveRecord = True

            Dim oDS As New DataSet
            Dim sSQL As String

            'Specify Command string
            sSQL = "SELECT Fin_XBRL_Set_Code, ElementID FROM M_XBRL_ShareItem WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_XBRL_ShareItem_Code = '" & Replace(sFinCode, "'", "''") & "'"
            oDS = clsConnection.gf_ExecuteDataset(sSQL)

            With oDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                cboXBRLSet.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_XBRL_Set_Code")), "Fin_XBRL_Set_Code")
                                txtElementID.Text = clsExtended.IsDBStrNull(.Item("ElementID"))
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
    ''' A True argument checks the save permission and a False one the delete permission, both for
    ''' the "XBRLSetup" form and the current user group. Any exception yields False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("XBRLSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("XBRLSetup", clsData.UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

End Class
