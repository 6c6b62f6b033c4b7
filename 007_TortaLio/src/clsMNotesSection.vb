' Maintains the notes-section master rows in M_Notes_Section for the current GroupId. It fills a
' grid with the group's sections, loads one section into a code and a description box, validates
' those boxes, and saves or deletes through stored procedures. An empty sFinNotesSectionCode marks
' a new section and a non-empty one names an existing row; the same key drives retrieval,
' duplicate checks, the in-use check, the audit entry and the procedure call. Save and delete each
' write an audit-trail entry first and stop without touching the table if that insert fails.
' GroupId, LoginId and UserGroupId come from the inherited clsData state.
Option Explicit On
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports DrateTix
Imports System.Data.SqlClient


Public Class clsMNotesSection
    Inherits clsData
    ''' <summary>
    ''' The parameterless overrides assign no result, so each returns the Boolean default False or
    ''' Nothing; the overloads below that take controls and keys carry the behaviour.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function


    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    'Populate the parameters into datagridview
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext) As Boolean
        Try
            Dim sSQLStmt As String
            Dim ds As DataSet

            ' Only the current group's sections are listed, ordered by Code. The three selected
            ' column names must match the names used on the grid columns below.
            sSQLStmt = "SELECT Fin_Notes_Section_Code, Code, Description FROM M_Notes_Section WITH (NOLOCK) " _
                    & "WHERE GroupCode = '" & GroupId & "' ORDER BY Code"

            ds = gf_ExecuteDataset(sSQLStmt)

            With dgvSummary.dgvData
                ' Binding the table makes the grid generate its columns from the query, so the
                ' Columns(...) lookups below depend on those names existing. A missing name throws
                ' and is reported by the Catch with the error handler's True flag.
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The key column is hidden from the user but remains in the bound table behind
                ' each grid row.
                .Columns("Fin_Notes_Section_Code").Visible = False
                .Columns("Code").HeaderText = "Section Code"
                .Columns("Code").Width = 130
                .Columns("Description").HeaderText = "Section"
                .Columns("Description").Width = 250
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, leaving one error icon on the
    ''' failing box. For example, code "AB C" passes the empty test but fails CodeWithSpace, and a
    ''' description of " Cash" fails SpaceInFrontDesc. Any space in the code, including a leading or
    ''' trailing one, is rejected by the Contains test.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtMainCategoryCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef sFinNotesSectionCode As String) As Boolean
        Try
            Dim sCode, sDesc As String

            ErrorProvider.Clear()
            gf_Validate = True

            If txtMainCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtMainCategoryCode, resourcesError.GetString("InvalidSectionCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            sCode = txtMainCategoryCode.Text
            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtMainCategoryCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If


            If Not txtDescription.Text.Trim = "" Then
                ' The untrimmed text is used here, so a leading space is caught even though the
                ' emptiness test trimmed it. "Cash " fails the trailing-space check that follows.
                sDesc = txtDescription.Text.Substring(0, 1)
                If sDesc = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sDesc = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sDesc = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'validate code
            If Not gf_Validate(ErrorProvider, 0, txtMainCategoryCode, sFinNotesSectionCode) Then
                gf_Validate = False
                Exit Function
            End If

            'validate description
            If Not gf_Validate(ErrorProvider, 1, txtDescription, sFinNotesSectionCode) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
    'iType 0 = Code; 1 = Description
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As FMerge_TextBox, ByRef sFinCode As String) As Boolean
        Try
            Dim sSQLStmt, sValidatedStr, sErrorCode As String
            Dim dsCategory As DataSet
            Dim dtCategory As DataTable

            ErrorProvider.Clear()
            gf_Validate = True

            dsCategory = New DataSet

            sValidatedStr = txtValidatedObj.Text.Trim
            ' Quotes are doubled so the text can sit inside a SQL string literal; for example,
            ' O'Neil becomes 'O''Neil'.
            sValidatedStr = sValidatedStr.Replace("'", "''")

            sSQLStmt = "SELECT * FROM M_Notes_Section WITH (NOLOCK) " _
                        & "WHERE GroupCode='" & GroupId & "' AND "

            If iType = 0 Then
                sSQLStmt = sSQLStmt & "Code = '" & sValidatedStr & "'"
            Else
                sSQLStmt = sSQLStmt & "Description = '" & sValidatedStr & "'"
            End If

            ' With an empty key (a new section), every row in the group is compared; otherwise the
            ' row with that key is left out.
            If sFinCode <> "" Then
                sSQLStmt = sSQLStmt & " AND Fin_Notes_Section_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsCategory = gf_ExecuteDataset(sSQLStmt)

            With dsCategory
                If .Tables.Count > 0 Then
                    dtCategory = .Tables(0)

                    If dtCategory.Rows.Count > 0 Then
                        sErrorCode = ""

                        If iType = 0 Then sErrorCode = "RedundantName" Else sErrorCode = "redundantDescription"

                        ErrorProvider.SetError(txtValidatedObj, resourcesError.GetString(sErrorCode))
                        gf_Validate = False
                        Exit Function
                    End If

                    dtCategory = Nothing
                End If
            End With

            dsCategory = Nothing

            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Tells whether a section may be removed: True only when a key is given and no
    ''' M_Notes_MainTranx row in the group references it. An empty key returns False without a
    ''' message. A referenced section shows the MainCategoryUsed message before returning False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinNotesSectionCode As String) As Boolean
        Try
            Dim sSQLStmt As String
            Dim dsMainCate As DataSet
            Dim dtMainCate As DataTable

            gf_Validate = True

            If sFinNotesSectionCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            dsMainCate = New DataSet

            sSQLStmt = "SELECT * FROM M_Notes_MainTranx WITH (NOLOCK) " _
                        & "WHERE GroupCode = '" & clsData.GroupId & "' AND " _
                        & "Fin_Notes_Section_Code = '" & Replace(sFinNotesSectionCode, "'", "''") & "'"

            dsMainCate = gf_ExecuteDataset(sSQLStmt)

            With dsMainCate
                If .Tables.Count > 0 Then
                    dtMainCate = .Tables(0)

                    If dtMainCate.Rows.Count > 0 Then
                        gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                        gf_Validate = False
                        Exit Function
                    End If

                    dtMainCate = Nothing
                End If
            End With

            dsMainCate = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' An empty key selects the insert procedure with an output parameter and a key of 0. A
    ''' non-empty key selects the update procedure with that key. The result stays False on any
    ''' exception because True is assigned only after the procedure call.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinNotesSectionCode As String, _
                                      ByRef txtMainCategoryCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef sFormName As String) As Boolean
        Try
            Dim sLogDate, sStoredProcedureName, sCode, sUpdatedFrom As String
            Dim sValue As SqlParameter
            Dim sParameter1 As SqlParameter
            Dim sParameter2 As SqlParameter
            Dim sParameter4 As SqlParameter
            Dim sParameter5 As SqlParameter
            Dim sParameter6 As SqlParameter

            sLogDate = ""
            sUpdatedFrom = ""
            sCode = ""

            sParameter1 = New SqlParameter("@Fin_Notes_Section_Code", SqlDbType.Int)
            sParameter2 = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParameter4 = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            sParameter5 = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sParameter6 = New SqlParameter("@LoginID", SqlDbType.Int)
            sValue = New SqlParameter("@Fin_Notes_SectionCodeReturn", SqlDbType.Int)

            If sFinNotesSectionCode = "" Then

                sStoredProcedureName = "Finproc_M_Notes_SectionInsert"
                sValue.Direction = ParameterDirection.Output
                sValue.Value = ""

                sParameter1.Value = 0

                sLogDate = "Insert"
            Else
                ' The stored code is read before the update so a code change can be noted in the
                ' audit. For example, "A1" edited to "A2" records Code has been change from "A1"
                ' to "A2"; an unchanged code leaves sUpdatedFrom empty.
                sCode = gf_RetrieveExistingCode(sFinNotesSectionCode)
                If sCode <> txtMainCategoryCode.Text Then
                    sUpdatedFrom = "Code has been change from """ & sCode & """ to """ & txtMainCategoryCode.Text & """"
                End If

                sStoredProcedureName = "Finproc_M_Notes_SectionUpdate"
                sParameter1.Value = sFinNotesSectionCode

                sLogDate = "Update"
            End If

            sParameter2.Value = GroupId

            sParameter4.Value = txtMainCategoryCode.Text

            sParameter5.Value = txtDescription.Text

            sParameter6.Value = LoginId

            ' The audit entry is written before the data change. If it fails, the procedure is
            ' never called and the method returns False.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", sParameter4.Value, "", "", "", "", "", "", "", "", sUpdatedFrom, sLogDate, False, "") Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' IIf passes the output parameter only on insert; on update, Nothing is passed in that
            ' position.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedureName, _
                                        sParameter1, sParameter2, sParameter4, sParameter5, sParameter6, IIf(sFinNotesSectionCode = "", sValue, Nothing))

            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns "" when no row matches. A failed query is passed on to the caller.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim sSQLStmt As String
        Dim dsFinCode As DataSet
        Dim dtFinCode As DataTable

        gf_RetrieveExistingCode = ""

        dsFinCode = New DataSet

        sSQLStmt = "SELECT Code FROM M_Notes_Section WITH (NOLOCK) " _
                    & "WHERE GroupCode = '" & clsData.GroupId & "' AND " _
                    & "Fin_Notes_Section_Code = '" & Replace(sFinCode, "'", "''") & "'"

        dsFinCode = gf_ExecuteDataset(sSQLStmt)

        With dsFinCode
            If .Tables.Count > 0 Then
                dtFinCode = .Tables(0)

                If dtFinCode.Rows.Count > 0 Then
                    gf_RetrieveExistingCode = CType(dtFinCode.Rows(0)("Code"), String)
                End If

                dtFinCode = Nothing
            End If
        End With

        dsFinCode = Nothing
    End Function
    ''' <summary>
    ''' An empty key returns True without touching the database. This method does not itself check
    ''' whether the section is still referenced; that check is the single-argument gf_Validate.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinNotesSectionCode As String, ByRef sFormName As String) As Boolean
        Try
            Dim sValue As SqlParameter
            Dim sStoredProcedureName As String
            Dim sCode As String

            sCode = ""
            gf_DeleteRecord = True

            If sFinNotesSectionCode = "" Then
                Exit Function
            End If

            sValue = New SqlParameter("@Fin_Notes_Section_Code", SqlDbType.Int)
            sStoredProcedureName = "Finproc_M_Notes_SectionDelete"

            sValue.Value = sFinNotesSectionCode

            ' The code is looked up before the row is removed so the audit entry can still name
            ' it.
            sCode = gf_RetrieveExistingCode(sFinNotesSectionCode)
            If Not gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") Then
                gf_DeleteRecord = False
                Exit Function
            End If

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedureName, _
                                        sValue)
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Fills the two boxes from the row with the given key in the current group. If no row matches,
    ''' the boxes keep their existing text and the method still returns True. It returns False only
    ''' when an exception is raised.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinNotesSectionCode As String, ByRef txtMainCategoryCode As FMerge_TextBox, _
                            ByRef txtDescription As FMerge_TextBox) As Boolean
        Try
            Dim sSQLStmt As String
            Dim dsDetail As DataSet
            Dim dtDetail As DataTable

            gf_RetrieveRecord = True

            dsDetail = New DataSet

            sSQLStmt = "SELECT Code, Description " _
                        & "FROM M_Notes_Section WITH (NOLOCK) " _
                        & "WHERE GroupCode = '" & clsData.GroupId & "' AND " _
                        & "Fin_Notes_Section_Code = '" & Replace(sFinNotesSectionCode, "'", "''") & "'"

            dsDetail = gf_ExecuteDataset(sSQLStmt)

            With dsDetail
                If .Tables.Count > 0 Then
                    dtDetail = .Tables(0)

                    If dtDetail.Rows.Count > 0 Then
                        With dtDetail.Rows(0)
                            txtMainCategoryCode.Text = IsDBStrNull(.Item("Code"))
                            txtDescription.Text = IsDBStrNull(.Item("Description"))
                        End With
                    End If

                    dtDetail = Nothing
                End If
            End With

            dsDetail = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Both checks use the form key NTFSSetup with the current UserGroupId. A True flag asks for
    ''' save permission and False asks for delete permission. Any exception is reported and denies
    ''' the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSSetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
