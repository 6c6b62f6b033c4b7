' Saves a notes setup as a single transaction: one main record plus the child tables built from
' the screen's DataTables. gf_SaveRecord opens the transaction and decides between update and
' insert from the Tag of the code text box. It writes an audit entry and runs the main procedure,
' then calls each child saver in a fixed order using the same note code. The savers shown here
' each delete every child row for that code and re-insert rows from their DataTable. Any failed
' step rolls back and returns False; the Tag is set and the transaction committed only after every
' step succeeds.
Imports FMergeBusiness
Imports DrateTix
Imports RalviRel
Imports MelbeTor
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop


Partial Public Class clsWNTFSTemplateSetup
    Inherits clsData

#Region "Save"

    ''' <summary>
    ''' Returns True only when the audit entry, the main procedure and all ten child savers succeed.
    ''' Every early exit rolls back before returning False. On insert, txtReportCode.Tag is changed
    ''' to the new note code, which is why the text box is passed ByRef and used as state.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef txtReportCode As DrateTix.FMerge_TextBox, ByRef txtReportName As DrateTix.FMerge_TextBox, ByRef sHeader As String, ByRef sCommentOne As String, ByRef sCommentTwo As String, ByRef dtblSubCategory As DataTable, ByRef dtblSubTranx As DataTable, ByRef dtblNotesCell As DataTable, ByRef dtblExtra As DataTable, ByRef dtblExtraOther As DataTable, ByRef dtblRowOption As DataTable, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True

            Dim sProcedureName, sFinReturnNote As String
            Dim ParamFinNotesCode As SqlClient.SqlParameter
            Dim ParamFinReturnNote As SqlClient.SqlParameter
            Dim ParamGroupCode As SqlClient.SqlParameter
            Dim ParamMainCode As SqlClient.SqlParameter
            Dim ParamMainDesc As SqlClient.SqlParameter
            Dim ParamHeader As SqlClient.SqlParameter
            Dim ParamCommentOne As SqlClient.SqlParameter
            Dim ParamCommentTwo As SqlClient.SqlParameter
            Dim ParamLoginId As SqlClient.SqlParameter
            Dim sAction, sMesg, sCodeNa, sDefaultVal As String

            sProcedureName = ""
            sDefaultVal = ""
            sAction = ""
            sMesg = ""
            sCodeNa = ""

            ParamFinNotesCode = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ParamMainCode = New SqlClient.SqlParameter("@Notes_Main_Code", SqlDbType.NVarChar, 100)
            ParamMainDesc = New SqlClient.SqlParameter("@Notes_Main_Description", SqlDbType.NVarChar, 100)
            ParamHeader = New SqlClient.SqlParameter("@Header", SqlDbType.NVarChar, 1000)
            ParamCommentOne = New SqlClient.SqlParameter("@CommentOne", SqlDbType.NVarChar, 1000)
            ParamCommentTwo = New SqlClient.SqlParameter("@CommentTwo", SqlDbType.NVarChar, 1000)
            ParamLoginId = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)


            ParamFinReturnNote = New SqlClient.SqlParameter("@Fin_NoteReturn", SqlDbType.Int)

            ' Every write below runs between this call and the commit or rollback that ends each
            ' path through the function.
            gf_BeginTrans()

            ' A positive Tag marks an existing note, so the update procedure is used and that code
            ' is sent both as the key and as the value that later feeds sFinReturnNote. Otherwise
            ' the insert procedure runs with key 0, and the return parameter becomes an output
            ' filled in by the database.
            If IsDBNumberNull(txtReportCode.Tag) > 0 Then
                sProcedureName = "Finproc_M_NotesV2_Setup_MainUpdate"
                ParamFinNotesCode.Value = txtReportCode.Tag
                ParamFinReturnNote.Value = txtReportCode.Tag
                sDefaultVal = txtReportCode.Tag
                sFinReturnNote = txtReportCode.Tag
                sAction = "Update"
            Else
                ' The code fetched for the current Tag is compared with the typed code. When they
                ' differ, the audit message records the old and new codes. For example, old "N01"
                ' and typed "N02" give: Code has been change from "N01" to "N02".
                sCodeNa = gf_RetrieveCode(txtReportCode.Tag)
                If sCodeNa <> txtReportCode.Text Then
                    sMesg = "Code has been change from """ & sCodeNa & """ to """ & txtReportCode.Text & """"
                End If
                sProcedureName = "Finproc_M_NotesV2_Setup_MainInsert"
                ParamFinNotesCode.Value = 0
                ParamFinReturnNote.Direction = ParameterDirection.Output
                sDefaultVal = ""
                sFinReturnNote = "0"
                sAction = "Insert"
            End If

            ParamGroupCode.Value = GroupId
            ParamMainCode.Value = txtReportCode.Text
            ParamMainDesc.Value = IsDBStrNull(txtReportName.Text)
            ParamHeader.Value = sHeader
            ParamCommentOne.Value = sCommentOne
            ParamCommentTwo.Value = sCommentTwo
            ParamLoginId.Value = LoginId

            ' The audit entry is written before the main procedure, so a failed audit stops the
            ' save before any note data is sent.
            If gf_AuditTrialInsert(sFormName, "", "", "", ParamMainCode.Value, "", "", "", "", "", "", "", "", sMesg, sAction, True, "") = False Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' A result above zero counts as success. On update the last array slot is Nothing and
            ' the return parameter is not sent, so its Value stays at the existing Tag. On insert
            ' the output parameter carries back the new code. Either way the next line gets the
            ' code the children must use.
            If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinNotesCode, ParamGroupCode, ParamMainCode, ParamMainDesc, ParamHeader, ParamCommentOne, ParamCommentTwo, ParamLoginId, IIf(ParamFinNotesCode.Value > 0, Nothing, ParamFinReturnNote)}) > 0 Then
                sFinReturnNote = ParamFinReturnNote.Value

                ' The children are saved in a fixed order, all keyed by sFinReturnNote. dtblExtra
                ' feeds four savers and dtblExtraOther feeds the last four. The first failure
                ' rolls back everything done so far in this transaction.
                If gf_SaveSubCategoryRecord(sFinReturnNote, dtblSubCategory) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Tranx--
                If gf_SaveSubTranxRecord(sFinReturnNote, dtblSubTranx, dtblRowOption) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Celltype--
                If gf_SaveCellTypeRecord(sFinReturnNote, dtblNotesCell) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Extra--
                If gf_SaveExtraRecord(sFinReturnNote, dtblExtra) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into ExtraDetail--
                If gf_SaveExtraDetailRecord(sFinReturnNote, dtblExtra) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Values--
                If gf_SaveValuesRecord(sFinReturnNote, dtblExtra) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Values Two--
                If gf_SaveValuesTwoRecord(sFinReturnNote, dtblExtra) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Formula--
                If gf_SaveFormulaRecord(sFinReturnNote, dtblExtraOther) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Formula Detail--
                If gf_SaveFormulaDetailRecord(sFinReturnNote, dtblExtraOther) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Forex--
                If gf_SaveForexRecord(sFinReturnNote, dtblExtraOther) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                '--Save into Forex Detail--
                If gf_SaveForexDetailRecord(sFinReturnNote, dtblExtraOther) = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

            Else
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' The Tag is written only after every child save has succeeded. A failed insert
            ' therefore leaves the Tag at zero, and the next save is treated as an insert again.
            If IsDBNumberNull(txtReportCode.Tag) = 0 Then
                txtReportCode.Tag = ParamFinReturnNote.Value
            End If

            ' The commit is reached only on the success path; each failure above exits after its
            ' own rollback.
            gf_CommitTrans()

        Catch ex As Exception
            ' An exception is passed to the shared error handler and the function returns False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the sub-category links for one note by deleting them all, then inserting one row
    ''' per DataTable row. An empty table leaves the note with no sub-categories and still returns
    ''' True.
    ''' </summary>
    Private Function gf_SaveSubCategoryRecord(ByRef sFinReturnNote As String, ByRef dtblSubCategory As DataTable) As Boolean
        Try
            gf_SaveSubCategoryRecord = True

            Dim sProcedureName As String
            Dim ParamFinReturnNote, ParamSubCategory As SqlClient.SqlParameter

            ParamFinReturnNote = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ParamSubCategory = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)

            ' The note code arrives as a string and is assigned to an Int parameter, so it must
            ' hold a whole number when the procedure runs.
            ParamFinReturnNote.Value = sFinReturnNote

            '~~~ delete transaction code
            sProcedureName = "Finproc_M_NotesV2_Setup_SubCategoryDelete"
            ' The delete's result is not tested, so a note that has no rows yet does not count as
            ' a failure.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote})

            sProcedureName = "Finproc_M_NotesV2_Setup_SubCategoryInsert"

            With dtblSubCategory
                For i = 0 To .Rows.Count - 1
                    ParamSubCategory.Value = .Rows(i).Item("Fin_Notes_SubCategory_Code")
                    ' An insert that returns zero stops the loop and returns False; the caller
                    ' then rolls back the whole save.
                    If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote, ParamSubCategory}) = 0 Then
                        gf_SaveSubCategoryRecord = False
                        Exit Function
                    End If
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveSubCategoryRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the transaction rows for a note. Each row's display options are looked up in
    ''' dtblRowOption by its transaction code, and the row is inserted with defaults when no option
    ''' row exists.
    ''' </summary>
    Private Function gf_SaveSubTranxRecord(ByRef sFinReturnNote As String, ByRef dtblSubTranx As DataTable, ByRef dtblRowOption As DataTable) As Boolean

        Try
            gf_SaveSubTranxRecord = True

            Dim ParamFinReturnNote, ParamTranx As SqlClient.SqlParameter
            Dim ParamRowFontstyle, ParamRowStyleOption, ParamRowRateOption, ParamRowVisible, ParamIsMainTranx As SqlClient.SqlParameter
            Dim sProcedureName As String
            Dim sMainTranxDetails As DataRow()

            ParamFinReturnNote = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ParamTranx = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            ParamRowFontstyle = New SqlClient.SqlParameter("@Row_FontStyle", SqlDbType.NVarChar, 20)
            ParamRowStyleOption = New SqlClient.SqlParameter("@Row_StyleOption", SqlDbType.NVarChar, 20)
            ParamRowRateOption = New SqlClient.SqlParameter("@Row_RateOption", SqlDbType.NVarChar, 20)
            ParamRowVisible = New SqlClient.SqlParameter("@RowVisibleOption", SqlDbType.NVarChar, 20)
            ParamIsMainTranx = New SqlClient.SqlParameter("@ApplicableToMainTranx", SqlDbType.Bit)

            ParamFinReturnNote.Value = sFinReturnNote

            '~~~ delete transaction code
            sProcedureName = "Finproc_M_NotesV2_Setup_SubTranxDelete"
            ' Old transaction rows are cleared first so that rows removed on screen disappear from
            ' the database.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote})

            sProcedureName = "Finproc_M_NotesV2_Setup_SubTranxInsert"

            With dtblSubTranx
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ParamTranx.Value = .Rows(i).Item("Fin_Notes_SubTranx_Code")

                        ' The filter compares the code as quoted text. For example, code 12 gives
                        ' Fin_Notes_SubTranx_Code='12'. If several option rows match, only the
                        ' first is used.
                        sMainTranxDetails = dtblRowOption.Select("Fin_Notes_SubTranx_Code='" & ParamTranx.Value & "'")
                        If sMainTranxDetails.Length > 0 Then
                            ParamRowFontstyle.Value = sMainTranxDetails(0).Item("FontStyle")
                            ParamRowStyleOption.Value = sMainTranxDetails(0).Item("RowStyle")
                            ParamRowRateOption.Value = sMainTranxDetails(0).Item("RateOption")
                            ParamRowVisible.Value = sMainTranxDetails(0).Item("VisibleTag")
                            ' Only the exact text "Yes" sets the flag; any other value stores
                            ' False.
                            If sMainTranxDetails(0).Item("ApplicableToMainTranx") = "Yes" Then
                                ParamIsMainTranx.Value = True
                            Else
                                ParamIsMainTranx.Value = False
                            End If
                        Else
                            ' With no matching option row, the style, rate and visibility fields
                            ' are sent as empty strings and the flag as False.
                            ParamRowFontstyle.Value = ""
                            ParamRowStyleOption.Value = ""
                            ParamRowRateOption.Value = ""
                            ParamRowVisible.Value = ""
                            ParamIsMainTranx.Value = False
                        End If

                        ' A zero result from any row's insert ends the loop with False, and the
                        ' caller rolls back.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote, ParamTranx, ParamRowFontstyle, ParamRowStyleOption, ParamRowRateOption, ParamRowVisible, ParamIsMainTranx}) = 0 Then
                            gf_SaveSubTranxRecord = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveSubTranxRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the cell-type rows for a note. Each row pairs a sub-category with a transaction
    ''' code and records the kind of value in that cell.
    ''' </summary>
    Private Function gf_SaveCellTypeRecord(ByRef sFinReturnNote As String, ByRef dtblNotesCell As DataTable) As Boolean
        Try
            gf_SaveCellTypeRecord = True

            Dim sProcedureName As String
            Dim ParamFinReturnNote, ParamSubCategory, ParamTranx, ParamRowValues As SqlClient.SqlParameter

            ParamFinReturnNote = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ParamSubCategory = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            ParamTranx = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            ParamRowValues = New SqlClient.SqlParameter("@Row_Values", SqlDbType.NVarChar, 20)

            ParamFinReturnNote.Value = sFinReturnNote

            '~~~ delete transaction code
            sProcedureName = "Finproc_M_NotesV2_Setup_CellTypeDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote})

            sProcedureName = "Finproc_M_NotesV2_Setup_CellTypeInsert"

            With dtblNotesCell
                For i = 0 To .Rows.Count - 1
                    ParamSubCategory.Value = .Rows(i).Item("Fin_Notes_SubCategory_Code")
                    ParamTranx.Value = .Rows(i).Item("Fin_Notes_SubTranx_Code")
                    ' A null or blank Row_Values is stored as "Text", so every inserted cell has a
                    ' type. The parameter is sized at 20 characters.
                    If IsDBStrNull(.Rows(i).Item("Row_Values")) = "" Then
                        ParamRowValues.Value = "Text"
                    Else
                        ParamRowValues.Value = .Rows(i).Item("Row_Values")
                    End If

                    ' One insert per grid cell row. A zero result returns False so the caller can
                    ' roll back.
                    If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote, ParamSubCategory, ParamTranx, ParamRowValues}) = 0 Then
                        gf_SaveCellTypeRecord = False
                        Exit Function
                    End If
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveCellTypeRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Writes one settings row per distinct combination of sub-category, transaction, section and
    ''' options among the rows whose ExtraType is Account. Their individual ranges are saved
    ''' separately by gf_SaveExtraDetailRecord.
    ''' </summary>
    Private Function gf_SaveExtraRecord(ByRef sFinReturnNote As String, ByRef dtblExtra As DataTable) As Boolean
        Try
            gf_SaveExtraRecord = True

            Dim sProcedureName As String
            Dim ParamFinReturnNote, ParamSubCategory, ParamTranx As SqlClient.SqlParameter
            Dim ParamForwardOption, ParamValuesOption, ParamIsSectionAccCode, ParamSameAsSectionAccCode, ParamNature As SqlClient.SqlParameter
            Dim tblGrouped, tblGrouped1 As DataTable
            Dim dtView As DataView

            ParamFinReturnNote = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ParamSubCategory = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            ParamTranx = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            ParamForwardOption = New SqlClient.SqlParameter("@Row_ForwardOption", SqlDbType.NVarChar, 20)
            ParamValuesOption = New SqlClient.SqlParameter("@ValuesSetting", SqlDbType.NVarChar, 100)
            ParamNature = New SqlClient.SqlParameter("@Nature", SqlDbType.NVarChar, 20)
            ParamIsSectionAccCode = New SqlClient.SqlParameter("@IsSectionAccCode", SqlDbType.Bit)
            ParamSameAsSectionAccCode = New SqlClient.SqlParameter("@SameAsSectionAccCode", SqlDbType.Bit)

            ParamFinReturnNote.Value = sFinReturnNote

            '~~~ delete transaction code
            sProcedureName = "Finproc_M_NotesV2_Setup_ExtraDelete"
            ' Existing extra rows for this note are removed before the distinct set is inserted
            ' again.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote})

            sProcedureName = "Finproc_M_NotesV2_Setup_ExtraInsert"

            ' Keeps only current rows with ExtraType Account, ordered by sub-category and then
            ' transaction code.
            dtView = New DataView(dtblExtra, "ExtraType='Account'", "Fin_Notes_SubCategory_Code, Fin_Notes_SubTranx_Code", DataViewRowState.CurrentRows)
            tblGrouped = dtView.ToTable()
            ' ToTable with True keeps distinct rows over the listed columns only, dropping
            ' FromRange and ToRange. For example, two Account rows for sub-category 3 and
            ' transaction 7 with the same options but different ranges collapse into one row. Rows
            ' that differ only in Fin_Notes_Section_Code stay separate even though that column is
            ' not sent.
            tblGrouped1 = tblGrouped.DefaultView.ToTable(True, "Fin_Notes_SubCategory_Code", "Fin_Notes_SubTranx_Code", "Fin_Notes_Section_Code", "ForwardOption", "UserInputSetting", "IsSectionAcc", "SameAsSectionAcc", "Nature")

            With tblGrouped1
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ParamSubCategory.Value = .Rows(i).Item("Fin_Notes_SubCategory_Code")

                        ParamTranx.Value = .Rows(i).Item("Fin_Notes_SubTranx_Code")

                        ParamForwardOption.Value = .Rows(i).Item("ForwardOption")

                        ParamValuesOption.Value = .Rows(i).Item("UserInputSetting")

                        ParamNature.Value = .Rows(i).Item("Nature")

                        ' Both flags become True only for the exact text "Yes"; any other value is
                        ' stored as False.
                        If .Rows(i).Item("IsSectionAcc") = "Yes" Then
                            ParamIsSectionAccCode.Value = True
                        Else
                            ParamIsSectionAccCode.Value = False
                        End If

                        If .Rows(i).Item("SameAsSectionAcc") = "Yes" Then
                            ParamSameAsSectionAccCode.Value = True
                        Else
                            ParamSameAsSectionAccCode.Value = False
                        End If

                        ' Each distinct row is inserted once. A zero result returns False, and the
                        ' caller rolls back.
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote, ParamSubCategory, ParamTranx, ParamForwardOption, ParamValuesOption, ParamNature, ParamIsSectionAccCode, ParamSameAsSectionAccCode}) = 0 Then
                            gf_SaveExtraRecord = False
                            Exit Function
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExtraRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Writes one range row for every Account row in dtblExtra, without grouping, so each FromRange
    ''' and ToRange pair under a sub-category and transaction is kept.
    ''' </summary>
    Private Function gf_SaveExtraDetailRecord(ByRef sFinReturnNote As String, ByRef dtblExtra As DataTable) As Boolean
        Try
            gf_SaveExtraDetailRecord = True

            Dim sProcedureName As String
            Dim ParamFinReturnNote, ParamSubCategory, ParamTranx, ParamFromValue, ParamToValue As SqlClient.SqlParameter
            Dim sRows() As DataRow
            Dim i As Integer

            ParamFinReturnNote = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            ParamSubCategory = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            ParamTranx = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            ParamFromValue = New SqlClient.SqlParameter("@RangeFrom", SqlDbType.NVarChar, 20)
            ParamToValue = New SqlClient.SqlParameter("@RangeTo", SqlDbType.NVarChar, 20)

            ParamFinReturnNote.Value = sFinReturnNote

            '~~~ delete transaction code
            sProcedureName = "Finproc_M_NotesV2_Setup_Extra_DetailsDelete"
            ' Existing range rows for this note are cleared first. An empty dtblExtra or one with
            ' no Account rows leaves none behind and returns True.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote})

            sProcedureName = "Finproc_M_NotesV2_Setup_Extra_DetailsInsert"

            With dtblExtra
                If .Rows.Count > 0 Then
                    ' Uses the same Account filter as gf_SaveExtraRecord, so every range saved
                    ' here belongs to a settings row saved by that method.
                    sRows = .Select("ExtraType IN ('Account')")
                    If sRows.Length > 0 Then
                        For i = 0 To sRows.Length - 1
                            ParamSubCategory.Value = sRows(i).Item("Fin_Notes_SubCategory_Code")
                            ParamTranx.Value = sRows(i).Item("Fin_Notes_SubTranx_Code")
                            ParamFromValue.Value = sRows(i).Item("FromRange")
                            ParamToValue.Value = sRows(i).Item("ToRange")

                            ' The range values go as text of up to 20 characters. A zero result
                            ' from any insert returns False, and the caller rolls back.
                            If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedureName, New SqlClient.SqlParameter() {ParamFinReturnNote, ParamSubCategory, ParamTranx, ParamFromValue, ParamToValue}) = 0 Then
                                gf_SaveExtraDetailRecord = False
                                Exit Function
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExtraDetailRecord = False
        End Try
    End Function

#End Region
End Class
