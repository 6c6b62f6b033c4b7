' Maintains journal master records (a prefix, a running number and a journal type) for the company
' held in gCompanyCode. A form first calls gf_IntializeForm to fill the summary grid and set up
' the journal type lookup. gf_Validate checks the input fields and that the journal type is used
' only once per company. gf_SaveRecord and gf_DeleteRecord use the private gf_RetrieveRecord to
' read the stored prefix and journal type description, write an audit trail entry with them, and
' only then run the insert, update or delete stored procedure. gf_ValidateUserSecurities gates
' save and delete on the user group's rights for the JournalMaster form.
Imports FMergeBusiness
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms

Namespace Global.FMergeBusiness
Public Class clsJournalMaster
    Inherits clsData

    ''' <summary>
    ''' Binds the summary grid to the company's journal masters and sets up the journal type lookup;
    ''' the grid needs columns named TypeJournal, Fin_JournalMaster_Code, RunningNo and Description,
    ''' or the column lookups throw and control goes to the error handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                        ByRef cboJournalType As FMerge_LookUp, _
                                        ByRef txtPrefix As FMerge_TextBox, _
                                        ByRef txtRunningNo As FMerge_NumberBox) As Boolean
        Try
            Dim ds As DataSet
            Dim paramGroupCode As SqlParameter
            Dim sSQL As String

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)

            ' The prefix box and the running number box share one length limit.
            txtPrefix.MaxLength = MaxLenJournalMaster
            txtRunningNo.MaxLength = MaxLenJournalMaster

            sSQL = "Finproc_M_JournalMasterSelect"
            paramGroupCode.Value = gCompanyCode
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                sSQL, _
                                                                paramGroupCode)

            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The type ID and the record key stay in the bound table so they can still be read
                ' from it, but the user does not see them.
                .Columns("TypeJournal").Visible = False
                .Columns("Fin_JournalMaster_Code").Visible = False
                .Columns("RunningNo").HeaderText = "Running No"
                .Columns("Description").HeaderText = "Journal Type"
            End With

            ' The lookup lists ParameterID and Description rows whose ParameterType is
            ' Journal_Type and returns the Description, so its Text holds a description, not an
            ' ID.
            With cboJournalType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = '" & "Journal_Type" & "' "
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes one journal master after it has been logged to the audit trail; an empty key leaves
    ''' the method at once with nothing logged and nothing deleted.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                             ByRef sFormName As String) As Boolean
        Try
            Dim paramFinCode As SqlParameter
            Dim paramGroupCode As SqlParameter
            Dim sSQL As String
            Dim sOldPrefix As String
            Dim sOldName As String

            If sFinCode = "" Then
                Exit Function
            End If

            ' Left empty if the lookup finds no row or fails, so the audit entry is still written,
            ' with blank old values.
            sOldPrefix = ""
            sOldName = ""

            gf_RetrieveRecord(sFinCode, sOldPrefix, sOldName)

            ' The audit entry is written before the delete, and a failed audit insert stops the
            ' delete so no row is removed without a log entry.
            If clsExtended.gf_AuditTrialInsert(sFormName, sOldName, sOldPrefix, "", "", "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                gf_DeleteRecord = False
                Exit Function
            End If

            sSQL = "Finproc_M_JournalMasterDelete"

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramFinCode = New SqlParameter("@Fin_JournalMaster_Code", SqlDbType.Int)

            paramGroupCode.Value = gCompanyCode
            ' The string key goes into an Int parameter, so it must hold a whole number when the
            ' procedure runs.
            paramFinCode.Value = sFinCode

            Call clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                    sSQL, _
                                                    paramFinCode, _
                                                    paramGroupCode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored prefix and the journal type description for one record so save and delete
    ''' can put the old values in the audit trail. The results come back through the ByRef
    ''' arguments; if no row matches or the query throws, those arguments keep the values the caller
    ''' set beforehand.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sPrefix As String, ByRef sName As String) As Boolean
        Try
            Dim sSQL As String
            Dim ds As New DataSet
            Dim objrow As DataRow
            Dim paramGroupCode As SqlParameter
            Dim paramFinCode As SqlParameter

            ' The join on M_SystemParameter, limited to Journal_Type rows, turns the stored
            ' TypeJournal ID into its Description text.
            sSQL = "SELECT Prefix, RunningNo, TypeJournal, Description" & _
                   " FROM M_JournalMaster A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                   "     A.TypeJournal = B.ParameterID" & _
                   " WHERE GroupCode = @GroupCode" & _
                   " AND Fin_JournalMaster_Code = @Fin_JournalMaster_Code" & _
                   " AND       ParameterType = 'Journal_Type'"

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar)
            paramFinCode = New SqlParameter("@Fin_JournalMaster_Code", SqlDbType.NVarChar)
            ' A Nothing company code or key is sent as an empty string instead.
            paramGroupCode.Value = If(gCompanyCode, "")
            paramFinCode.Value = If(sFinCode, "")

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                                                sSQL, _
                                                                paramGroupCode, _
                                                                paramFinCode)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            objrow = .Rows(0)
                            sPrefix = CStr(objrow.Item("Prefix"))
                            sName = CStr(objrow.Item("Description"))
                            objrow = Nothing
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new journal master when sFinCode is empty, and otherwise updates the record with
    ''' that key. Either way an audit entry is written first, and a failed audit insert stops the
    ''' write and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                    ByRef sPrefix As String, _
                                    ByRef sRunningNo As Integer, _
                                    ByRef sTypeJournal As String, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim paramFinCode As SqlParameter
            Dim paramGroupCode As SqlParameter
            Dim paramPrefix As SqlParameter
            Dim paramRunningNo As SqlParameter
            Dim paramTypeJournal As SqlParameter
            Dim paramFinCodeReturn As SqlParameter
            Dim paramLoginID As SqlParameter
            Dim sSQL As String
            Dim sOldPrefix As String
            Dim sOldName As String
            Dim sChangeDesc As String
            Dim sMode As String


            sOldPrefix = ""
            sOldName = ""
            sChangeDesc = ""
            sMode = ""

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramFinCode = New SqlParameter("@Fin_JournalMaster_Code", SqlDbType.Int)
            paramPrefix = New SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            paramRunningNo = New SqlParameter("@RunningNo", SqlDbType.Int)
            paramTypeJournal = New SqlParameter("@TypeJournal", SqlDbType.NVarChar)
            paramLoginID = New SqlParameter("@LoginId", SqlDbType.Int)

            paramFinCodeReturn = New SqlParameter("@Fin_JournalMaster_CodeReturn", SqlDbType.Int)

            ' Insert mode: the key parameter gets 0 and the output parameter is set up to receive
            ' the key the procedure assigns.
            If sFinCode = "" Then
                sSQL = "Finproc_M_JournalMasterInsert"
                paramFinCodeReturn.Direction = ParameterDirection.Output
                paramFinCodeReturn.Value = ""
                paramFinCode.Value = 0
                sMode = "Insert"
            Else
                ' Update mode: the old prefix and name are loaded so the audit entry can show what
                ' changed.
                Call gf_RetrieveRecord(sFinCode, sOldPrefix, sOldName)
                ' A change description is built only when the prefix differs; for example, an old
                ' prefix JV changed to JN gives: Prefix has been change from "JV" to "JN". Changes
                ' to only the running number or type leave it empty.
                If sOldPrefix <> sPrefix Then
                    sChangeDesc = "Prefix has been change from " & Chr(34) & sOldPrefix & Chr(34) & " to " & Chr(34) & sPrefix & Chr(34)
                End If
                sSQL = "Finproc_M_JournalMasterUpdate"
                paramFinCode.Value = sFinCode
                sMode = "Update"
            End If

            ' On insert, the old name and prefix passed here are still empty strings.
            If clsExtended.gf_AuditTrialInsert(sFormName, sOldName, sOldPrefix, "", "", "", "", "", "", "", "", "", "", sChangeDesc, sMode, False, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            paramGroupCode.Value = gCompanyCode
            paramPrefix.Value = sPrefix
            paramRunningNo.Value = sRunningNo
            paramTypeJournal.Value = sTypeJournal
            paramLoginID.Value = gLoginId

            ' The output parameter is passed only on insert; on update the IIf gives Nothing in
            ' its place.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                    sSQL, _
                                                    paramFinCode, _
                                                    paramGroupCode, _
                                                    paramPrefix, _
                                                    paramRunningNo, _
                                                    paramTypeJournal, _
                                                    paramLoginID, _
                                                    IIf(sFinCode = "", paramFinCodeReturn, Nothing) _
                                                    )

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns every column of one journal master, limited to the current company; if the query
    ''' throws, the error is reported and Nothing is returned, so callers must check for Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As DataSet
        Try
            Dim sSQL As String
            Dim ds As DataSet
            Dim paramFinCode As SqlParameter
            Dim paramGroupCode As SqlParameter

            sSQL = "SELECT * FROM M_JournalMaster WITH (NOLOCK) " & _
                " WHERE Fin_JournalMaster_Code = @Fin_JournalMaster_Code" & _
                " AND GroupCode = @GroupCode"

            paramFinCode = New SqlParameter("@Fin_JournalMaster_Code", SqlDbType.NVarChar)
            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar)
            paramFinCode.Value = If(sFinCode, "")
            paramGroupCode.Value = If(gCompanyCode, "")

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                                                sSQL, _
                                                                paramFinCode, _
                                                                paramGroupCode)
            Return ds
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks the form in a fixed order: journal type, prefix, running number present, then running
    ''' number of at least 1, then no duplicate type. It stops at the first failure, marks that
    ''' control through the ErrorProvider and returns False; True is returned only when every check
    ''' passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef sFinCode As String, _
                                ByRef txtPrefix As FMerge_TextBox, _
                                ByRef txtRunningNo As FMerge_NumberBox, _
                                ByRef cboJournalType As FMerge_LookUp) As Boolean
        Try
            Dim sSQL As String
            Dim ds As DataSet
            Dim paramGroupCode As SqlParameter
            Dim paramTypeJournal As SqlParameter
            Dim paramFinCode As SqlParameter


            ' Errors left from an earlier run are cleared so that only the current failure is
            ' shown.
            ErrorProvider.Clear()
            gf_Validate = True

            If cboJournalType.Text.Trim = "" Then
                ErrorProvider.SetError(cboJournalType, clsError.resourcesError.GetString("InvalidJournalType"))
                gf_Validate = False
                Exit Function
            End If

            If txtPrefix.Text.Trim = "" Then
                ErrorProvider.SetError(txtPrefix, clsError.resourcesError.GetString("InvalidPrefix"))
                gf_Validate = False
                Exit Function
            End If

            If txtRunningNo.Text.Trim = "" Then
                ErrorProvider.SetError(txtRunningNo, clsError.resourcesError.GetString("InvalidRunningNo"))
                gf_Validate = False
                Exit Function
            End If

            ' Catches values that are present but zero or negative; for example, 0 fails here
            ' while 5 goes on to the duplicate check.
            If clsExtended.IsDBNumberNull(txtRunningNo.Text) < 1 Then
                ErrorProvider.SetError(txtRunningNo, clsError.resourcesError.GetString("InvalidRunningNo"))
                gf_Validate = False
                Exit Function
            End If

            ds = New DataSet

            ' Any other row in the same company with the same journal type counts as a duplicate.
            sSQL = "SELECT * FROM M_JournalMaster WITH (NOLOCK) WHERE GroupCode = @GroupCode" & _
                   " AND TypeJournal = @TypeJournal "

            paramGroupCode = New SqlParameter("@GroupCode", SqlDbType.NVarChar)
            paramTypeJournal = New SqlParameter("@TypeJournal", SqlDbType.NVarChar)
            paramFinCode = New SqlParameter("@Fin_JournalMaster_Code", SqlDbType.NVarChar)
            paramGroupCode.Value = If(gCompanyCode, "")
            paramTypeJournal.Value = If(cboJournalType.Text("ParameterID"), "")
            paramFinCode.Value = If(sFinCode, "")

            ' When editing, the record itself is left out of the match, so saving record 7 with
            ' its own type passes, while a different record with that type fails. For a new record
            ' the key parameter is still passed but is not used in the query text.
            If sFinCode <> "" Then
                sSQL = sSQL & "AND Fin_JournalMaster_Code <> @Fin_JournalMaster_Code"
            End If

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                                                                sSQL, _
                                                                paramGroupCode, _
                                                                paramTypeJournal, _
                                                                paramFinCode)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboJournalType, clsError.resourcesError.GetString("ErrJournalType"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' An exception is reported without the error handler's True flag that the other
            ' methods pass, and the method ends with whatever result had been set before the
            ' exception, which may be True.
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The parameterless overrides meet the base class's signatures; their empty bodies return
    ''' False, or Nothing for the DataSet, and the form works through the overloads above.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' blnIsSave picks which right is checked: True asks whether the user group may save on the
    ''' JournalMaster form, False whether it may delete; an exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("JournalMaster", UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("JournalMaster", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
End Namespace
