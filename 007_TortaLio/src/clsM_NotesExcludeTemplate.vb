' Shows a group's notes in a grid with an editable exclude-template checkbox, checks the choices
' and writes them back to the database. gf_IntializeForm builds four named columns and fills them
' from a select procedure filtered by GroupId and the Show All checkbox. gf_Validate and
' gf_SaveRecord read the same grid through those column names. Validation rejects an empty grid or
' one where every row is ticked. Saving walks every row inside one transaction, calling an insert
' procedure for ticked rows and a delete procedure for the rest. The parameterless base overrides
' have empty bodies.
Option Explicit On
Imports FMergeControl


Public Class clsM_NotesExcludeTemplate
    Inherits FMergeBusiness.clsData

#Region "Global Declaration"
    ''' <summary>
    ''' Shared by all three methods; initialisation and saving pass True as the second argument,
    ''' validation passes False.
    ''' </summary>
    Dim gclsError As New FMergeBusiness.clsError

#End Region

#Region "Base Class Override Function"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

    Public Overloads Function gf_IntializeForm(ByRef dgvExcludeTemplate As DrateTix.FMerge_DataGridView, _
                                    ByRef chkShowAll As CheckBox) As Boolean

        Dim dsExcludeTemplate As New DataSet
        Dim prmGroupCode As SqlClient.SqlParameter
        Dim prmShowAll As SqlClient.SqlParameter
        Dim prmTransaction As SqlClient.SqlParameter
        Dim strStoredProdName As String

        Dim intLoop As Integer

        Try


            With dgvExcludeTemplate
                .ReadOnly = False
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                ' Clearing rows and columns first means a repeated call rebuilds the grid from
                ' scratch instead of appending another set of columns.
                .Rows.Clear()
                .Columns.Clear()

                ' Fin_Note is hidden but must stay, because gf_SaveRecord reads it from each row
                ' as the @Fin_Note key.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_Note"
                .Columns(0).Name = "Fin_Note"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Code    "
                .Columns(1).Name = "Notes_Main_Code"
                ' Width comes from the header length, so the trailing spaces count: eight
                ' characters times 55 gives 440. Description gives 11 times 30, or 330, and
                ' Exclude Template gives 16 times 4, or 64.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 55
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Name = "Notes_Main_Description"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 30
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                .Columns(3).HeaderText = "Exclude Template"
                .Columns(3).Name = "ExcludeTemplate"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 4
                ' The checkbox is the only column left editable, so the user can change only the
                ' exclusion flag.
                .Columns(3).ReadOnly = False

            End With

            prmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmShowAll = New SqlClient.SqlParameter("@ShowAll", SqlDbType.Bit)
            prmTransaction = New SqlClient.SqlParameter("@bTransaction", SqlDbType.Bit)

            prmGroupCode.Value = GroupId
            prmShowAll.Value = chkShowAll.Checked

            prmTransaction.Value = False
            dsExcludeTemplate = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                                            "Finproc_M_Notes_ExcludeTemplateSelect", _
                                                                                            prmGroupCode, _
                                                                                            prmShowAll, _
                                                                                            prmTransaction)

            With dsExcludeTemplate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The loop runs one pass past the last row: with three rows intLoop
                            ' goes 0 to 3, and both guards skip pass 3. Because AllowUserToAddRows
                            ' is True here, Rows.Add inserts above the blank new row, so grid
                            ' index intLoop matches table row intLoop.
                            For intLoop = 0 To .Rows.Count

                                If Not intLoop = .Rows.Count Then
                                    dgvExcludeTemplate.Rows.Add()
                                End If
                                If Not intLoop = .Rows.Count Then
                                    dgvExcludeTemplate.Rows(intLoop).Cells("Fin_Note").Value = .Rows(intLoop).Item("Fin_Note")
                                    dgvExcludeTemplate.Rows(intLoop).Cells("Notes_Main_Code").Value = .Rows(intLoop).Item("Notes_Main_Code")
                                    dgvExcludeTemplate.Rows(intLoop).Cells("Notes_Main_Description").Value = .Rows(intLoop).Item("Notes_Main_Description")

                                    ' A DBNull flag leaves the checkbox cell empty. Later
                                    ' comparisons of an empty cell with True come out False, so
                                    ' validation counts such a row as included and saving sends it
                                    ' to the delete procedure.
                                    If Not .Rows(intLoop).Item("ExcludeTemplate") Is DBNull.Value Then

                                        If .Rows(intLoop).Item("ExcludeTemplate") = True Then
                                            dgvExcludeTemplate.Rows(intLoop).Cells("ExcludeTemplate").Value = True
                                        Else
                                            dgvExcludeTemplate.Rows(intLoop).Cells("ExcludeTemplate").Value = False
                                        End If
                                    End If
                                End If


                            Next
                        End If
                    End With
                End If
            End With
            ' Turning off new-row entry drops the blank placeholder row, so Rows.Count in
            ' gf_Validate and gf_SaveRecord counts only loaded notes.
            dgvExcludeTemplate.AllowUserToAddRows = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvExcludeTemplate As DrateTix.FMerge_DataGridView, ByRef chkShowAll As CheckBox) As Boolean

        Dim intLopp As Integer
        Dim intCountExclude As Integer
        Try


            gf_Validate = True
            ' Clearing first removes an error left from an earlier check before new errors are set
            ' on chkShowAll.
            ErrorProvider.Clear()

            intCountExclude = 0

            With dgvExcludeTemplate

                ' An empty grid fails straight away, with the error shown against the Show All
                ' checkbox.
                If .Rows.Count = 0 Then
                    ErrorProvider.SetError(chkShowAll, "There are no Template exists")
                    gf_Validate = False
                    Exit Function
                End If

                'checking whether all templates have been excluded
                For intLopp = 0 To .Rows.Count - 1
                    With .Rows(intLopp)
                        If .Cells("ExcludeTemplate").Value = True Then
                            intCountExclude = intCountExclude + 1
                        End If
                    End With
                Next

                ' Every ticked row adds one, so three rows all ticked give 3 = 3 and validation
                ' fails. At least one row must stay unticked.
                If intCountExclude = .Rows.Count Then
                    ErrorProvider.SetError(chkShowAll, "You are not allow to exlcude all template")
                    gf_Validate = False
                    Exit Function
                End If

            End With
            gf_Validate = gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    Public Overloads Function gf_SaveRecord(ByRef dgvExcludeTemplate As DrateTix.FMerge_DataGridView) As Boolean

        Dim prmNoteCode As SqlClient.SqlParameter
        Dim prmExcludeTemplate As SqlClient.SqlParameter

        Dim strStoredProd As String            'To Store Stored ProcedureName
        Dim intRowLoop As Integer

        Try

            gf_SaveRecord = True
            strStoredProd = ""

            'Declare Parameter
            prmNoteCode = New SqlClient.SqlParameter("@Fin_Note", SqlDbType.Int)
            prmExcludeTemplate = New SqlClient.SqlParameter("@ExcludeTemplate", SqlDbType.Bit)

            ' All insert and delete calls run between gf_BeginTrans and gf_CommitTrans. Any
            ' exception rolls back through the Catch block, and the method returns False.
            FMergeBusiness.clsConnection.gf_BeginTrans()
            With dgvExcludeTemplate
                For intRowLoop = 0 To .Rows.Count - 1
                    With .Rows(intRowLoop)
                        prmNoteCode.Value = .Cells("Fin_Note").Value

                        ' A ticked row is written through the insert procedure with its flag,
                        ' which is always True in this branch. Every other row, including an unset
                        ' one, goes to the delete procedure with only the note key. The database
                        ' therefore ends up matching the grid for each row shown.
                        If .Cells("ExcludeTemplate").Value = True Then

                            prmExcludeTemplate.Value = .Cells("ExcludeTemplate").Value

                            strStoredProd = "Finproc_M_Notes_ExcludeTemplateInsert"
                            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                                 strStoredProd, prmNoteCode, prmExcludeTemplate)
                        Else
                            strStoredProd = "Finproc_M_Notes_ExcludeTemplateDelete"
                            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                           strStoredProd, prmNoteCode)
                        End If
                    End With
                Next
            End With
            FMergeBusiness.clsConnection.gf_CommitTrans()
        Catch ex As Exception
            ' The error is reported before the rollback, and False tells the caller the save did
            ' not complete.
            gclsError.gf_ErrorHandler(ex, True)
            FMergeBusiness.clsConnection.gf_RollbackTrans()
            Return False
        End Try
    End Function
End Class
