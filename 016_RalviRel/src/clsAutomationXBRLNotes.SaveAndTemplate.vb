' Works with XBRL notes linkage: it checks notes subtransactions against the setup tables, finds a
' subtransaction's numbered position, saves linkage records with their child rows, and exports a
' template workbook. Saving starts from gf_SaveXBRLLinkageRecord, which walks the main linkage
' table and, for each row, calls the helpers below in a fixed order: delete old details, save the
' main record, pass the new key to unsaved child rows, then insert extra, notes, exception
' category and exception element rows. Exporting clears and rebuilds the export data, renders it
' to an Excel file, renames the worksheet and writes an audit trail entry. Errors go through
' gclsError and come back as a False result rather than an exception.
Imports DrateTix
Imports FMergeBusiness
Imports Microsoft.Office.Interop
Imports System.Data.Common
Imports Microsoft.Reporting.WinForms
Imports System.IO
Partial Public Class clsAutomationXBRLNotes
    Inherits clsData

#Region "Variables"


    ''' <summary>
    ''' Finds the subtransaction set up under the given notes code and main transaction, in the
    ''' current GroupId, whose Code and Description both match exactly. On a hit it writes the found
    ''' key into sFin_Notes_SubTranx_Code and returns True. A changed description therefore fails
    ''' validation even when the code matches.
    ''' </summary>
    Private Function gf_ValidatedNTFSSubTranx(ByRef sCode As String, ByRef sDesc As String,
                                        ByRef sFin_Notes_Code As String, ByRef sFin_Notes_MainTranx_Code As String,
                                        ByRef sFin_Notes_SubTranx_Code As String) As Boolean
        Try
            Dim sSQL As String = ""
            Dim dtsValidatedSubTranx As New DataSet
            Dim tempCode As String
            Dim tempDesc As String

            ' Set to False first, so when no row matches, the result is False and
            ' sFin_Notes_SubTranx_Code keeps its incoming value.
            gf_ValidatedNTFSSubTranx = False

            ' Single quotes are doubled so the values stay inside the SQL string literals; for
            ' example A'1 becomes A''1.
            tempCode = sCode
            tempCode = tempCode.Replace("'", "''")
            tempDesc = sDesc
            tempDesc = tempDesc.Replace("'", "''")
            sSQL = "SELECT B.Fin_Notes_SubTranx_Code FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) " & _
                   "INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                   "WHERE A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND B.GroupCode = '" & GroupId & "' AND " & _
                   "      Fin_Notes_MainTranx_Code = '" & Replace(sFin_Notes_MainTranx_Code, "'", "''") & "' AND B.Code = '" & tempCode & "' AND " & _
                   "      B.Description = '" & tempDesc & "'"

            dtsValidatedSubTranx = gf_ExecuteDataset(sSQL)
            With dtsValidatedSubTranx
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first returned row is read, even if more than one
                            ' subtransaction matches.
                            sFin_Notes_SubTranx_Code = .Rows(0).Item("Fin_Notes_SubTranx_Code")
                            gf_ValidatedNTFSSubTranx = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors are traced and read the same as "not found".
            gf_ValidatedNTFSSubTranx = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Numbers every subtransaction set up for the notes code by section code, then main
    ''' transaction code, then subtransaction code, starting at 7 (ROW_NUMBER plus 6). It returns
    ''' the number for the given subtransaction in sRowCode; for example, the third subtransaction
    ''' in that order gets 3 + 6 = 9.
    ''' </summary>
    Private Function gf_RerieveNTFSSubTranxRowCode(ByRef sFin_Notes_Code As String, ByRef sFin_Notes_SubTranx_Code As String, _
                                                   ByRef sRowCode As String) As Boolean
        Try
            Dim sSQL As String = ""
            Dim dtsSubTranx As New DataSet

            gf_RerieveNTFSSubTranxRowCode = False

            ' The CTE numbers all rows of the notes code before the outer WHERE keeps one
            ' subtransaction. If the filter moved inside the CTE, every lookup would get 7.
            sSQL = ";WITH tblTemp(Fin_Notes_Section_Code, SectionCode, Section, Fin_Notes_MainTranx_Code, MainTranxCode, MainTranx," & vbTab & "              " & _
                                  "Fin_Notes_SubTranx_Code, SubTranxCode, SubTranx, RowCode) AS " & _
                   "    ( " & _
                   "        SELECT D.Fin_Notes_Section_Code, D.Code, D.Description, C.Fin_Notes_MainTranx_Code, C.Code, C.Description, " & _
                   "               B.Fin_Notes_SubTranx_Code, B.Code, B.Description, ROW_NUMBER() OVER (ORDER BY D.Code, C.Code, B.Code) + 6 " & _
                   "        FROM M_NotesV2_Setup_SubTranx A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                   "             A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                   "             INNER JOIN M_Notes_MainTranx C WITH (NOLOCK) ON B.Fin_Notes_MainTranx_Code = C.Fin_Notes_MainTranx_Code " & _
                   "             INNER JOIN M_Notes_Section D WITH (NOLOCK) ON C.Fin_Notes_Section_Code = D.Fin_Notes_Section_Code " & _
                   "        WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' " & _
                   "    ) " & _
                   "SELECT * " & _
                   "FROM tblTemp " & _
                   "WHERE Fin_Notes_SubTranx_Code = '" & Replace(sFin_Notes_SubTranx_Code, "'", "''") & "'"

            dtsSubTranx = gf_ExecuteDataset(sSQL)
            With dtsSubTranx
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Stays False, with sRowCode unchanged, when the subtransaction is not
                            ' set up under this notes code.
                            sRowCode = .Rows(0).Item("RowCode")
                            gf_RerieveNTFSSubTranxRowCode = True
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Errors are traced and read the same as "not found".
            gf_RerieveNTFSSubTranxRowCode = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Saves each row of the main linkage table and then its child rows, stopping at the first
    ''' failure. Rows already processed stay written because nothing here rolls them back. An empty
    ''' main table returns True and writes nothing.
    ''' </summary>
    Private Function gf_SaveXBRLLinkageRecord(ByRef dtblXBRLLinkageMain As DataTable, ByRef dtblXBRLLinkageExtra As DataTable, _
                                              ByRef dtblXBRLLinkageNotes As DataTable, ByRef dtblXBRLLinkageExceptionCol As DataTable, _
                                              ByRef dtblXBRLLinkageExceptionRow As DataTable, ByRef sFin_XBRL_Set_Code As String) As Boolean
        Try
            Dim iLoop1 As Integer
            Dim sCode As String = ""
            Dim sFin_XBRL_LinkageCode As String = ""
            Dim sDescription As String = ""
            Dim sObreRixSource As String = ""
            Dim sFin_XBRL_Item_Code As String = ""
            Dim sNature As String = ""
            Dim sValueType As String = ""
            Dim sFin_XBRL_Linkage_Code As String = ""
            Dim dtrXBRLLinkageExtra() As DataRow
            Dim iLoopExtra As Integer
            Dim dtrXBRLLinkageNotes() As DataRow
            Dim iLoopNotes As Integer
            Dim dtrXBRLLinkageExceptionCol() As DataRow
            Dim iLoopExceptionCol As Integer
            Dim dtrXBRLLinkageExceptionRow() As DataRow
            Dim iLoopExceptionRow As Integer

            gf_SaveXBRLLinkageRecord = True

            With dtblXBRLLinkageMain
                If .Rows.Count > 0 Then
                    For iLoop1 = 0 To .Rows.Count - 1
                        ' All fields, including the key returned by the save call, are reset for
                        ' each row so no value from the previous row carries over.
                        sFin_XBRL_LinkageCode = ""
                        sCode = ""
                        sDescription = ""
                        sObreRixSource = ""
                        sFin_XBRL_Item_Code = ""
                        sNature = ""
                        sValueType = ""
                        sFin_XBRL_Linkage_Code = ""

                        sFin_XBRL_LinkageCode = Trim(IsDBStrNull(.Rows(iLoop1).Item("Fin_XBRL_LinkageCode")))
                        sCode = Trim(IsDBStrNull(.Rows(iLoop1).Item("Code")))
                        sDescription = Trim(IsDBStrNull(.Rows(iLoop1).Item("Description")))
                        sObreRixSource = Trim(IsDBStrNull(.Rows(iLoop1).Item("ObreRixSource")))
                        sFin_XBRL_Item_Code = Trim(IsDBStrNull(.Rows(iLoop1).Item("Fin_XBRL_Item_Code")))
                        sNature = Trim(IsDBStrNull(.Rows(iLoop1).Item("Nature")))
                        sValueType = Trim(IsDBStrNull(.Rows(iLoop1).Item("ValueType")))

                        ' A row that already has a linkage code has its detail records deleted
                        ' first, so the child inserts below replace the old details instead of
                        ' adding to them.
                        If sFin_XBRL_LinkageCode <> "" Then
                            If pclsAutomationXBRLCOA.gf_DeleteXBRLLinkageDetailRecord(sFin_XBRL_LinkageCode) = False Then
                                gf_SaveXBRLLinkageRecord = False
                                Exit Function
                            End If
                        End If
                        ' Writes the main record to M_XBRL_Linkage_Notes. The code then uses
                        ' sFin_XBRL_Linkage_Code, read back after this call, as the key for every
                        ' child insert of this row.
                        If pclsAutomationXBRLCOA.gf_SaveXBRLLinkageMainRecord(sFin_XBRL_LinkageCode, sCode, sDescription, _
                                                                              sObreRixSource, sFin_XBRL_Item_Code, _
                                                                              sNature, sValueType, sFin_XBRL_Linkage_Code, _
                                                                              "M_XBRL_Linkage_Notes") = False Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit Function
                        End If
                        ' A new main row has no key yet, so its in-memory child rows are tied to
                        ' it only by Code with a blank Fin_XBRL_LinkageCode. Once saved, the
                        ' returned key is stamped onto those rows. For example, a new row with
                        ' Code X1 saved as key 25 sets 25 on every child row where
                        ' Fin_XBRL_LinkageCode = '' and Code = 'X1'.
                        If sFin_XBRL_LinkageCode = "" Then
                            If IsDBStrNull(sFin_XBRL_Linkage_Code) <> "" Then
                                Dim tempCode As String
                                tempCode = sCode
                                ' DataTable.Select uses single-quoted literals too, so quotes in
                                ' the code are doubled before building the filter.
                                tempCode = tempCode.Replace("'", "''")
                                ' Each child table may be Nothing or empty; those tables are
                                ' skipped here.
                                If dtblXBRLLinkageExtra IsNot Nothing Then
                                    If dtblXBRLLinkageExtra.Rows.Count > 0 Then
                                        dtrXBRLLinkageExtra = dtblXBRLLinkageExtra.Select("Fin_XBRL_LinkageCode = '' AND Code = '" & tempCode & "'")
                                        If dtrXBRLLinkageExtra.Length > 0 Then
                                            For iLoopExtra = 0 To dtrXBRLLinkageExtra.Length - 1
                                                dtrXBRLLinkageExtra(iLoopExtra).Item("Fin_XBRL_LinkageCode") = sFin_XBRL_Linkage_Code
                                            Next
                                        End If
                                    End If
                                End If
                                If dtblXBRLLinkageNotes IsNot Nothing Then
                                    If dtblXBRLLinkageNotes.Rows.Count > 0 Then
                                        dtrXBRLLinkageNotes = dtblXBRLLinkageNotes.Select("Fin_XBRL_LinkageCode = '' AND Code = '" & tempCode & "'")
                                        If dtrXBRLLinkageNotes.Length > 0 Then
                                            For iLoopNotes = 0 To dtrXBRLLinkageNotes.Length - 1
                                                dtrXBRLLinkageNotes(iLoopNotes).Item("Fin_XBRL_LinkageCode") = sFin_XBRL_Linkage_Code
                                            Next
                                        End If
                                    End If
                                End If
                                If dtblXBRLLinkageExceptionCol IsNot Nothing Then
                                    If dtblXBRLLinkageExceptionCol.Rows.Count > 0 Then
                                        dtrXBRLLinkageExceptionCol = dtblXBRLLinkageExceptionCol.Select("Fin_XBRL_LinkageCode = '' AND Code = '" & tempCode & "'")
                                        If dtrXBRLLinkageExceptionCol.Length > 0 Then
                                            For iLoopExceptionCol = 0 To dtrXBRLLinkageExceptionCol.Length - 1
                                                dtrXBRLLinkageExceptionCol(iLoopExceptionCol).Item("Fin_XBRL_LinkageCode") = sFin_XBRL_Linkage_Code
                                            Next
                                        End If
                                    End If
                                End If
                                If dtblXBRLLinkageExceptionRow IsNot Nothing Then
                                    If dtblXBRLLinkageExceptionRow.Rows.Count > 0 Then
                                        dtrXBRLLinkageExceptionRow = dtblXBRLLinkageExceptionRow.Select("Fin_XBRL_LinkageCode = '' AND Code = '" & tempCode & "'")
                                        If dtrXBRLLinkageExceptionRow.Length > 0 Then
                                            For iLoopExceptionRow = 0 To dtrXBRLLinkageExceptionRow.Length - 1
                                                dtrXBRLLinkageExceptionRow(iLoopExceptionRow).Item("Fin_XBRL_LinkageCode") = sFin_XBRL_Linkage_Code
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' The four child saves run in this order, and each one selects its rows by
                        ' Code alone. Any False result ends the whole save with False.
                        If gf_SaveXBRLLinkageExtraRecord(sFin_XBRL_Linkage_Code, sCode, dtblXBRLLinkageExtra) = False Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit Function
                        End If
                        If gf_SaveXBRLLinkageNotesRecord(sFin_XBRL_Linkage_Code, sCode, dtblXBRLLinkageNotes) = False Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit Function
                        End If
                        If gf_SaveXBRLExceptionCategoryRecord(sFin_XBRL_Linkage_Code, sCode, dtblXBRLLinkageExceptionCol) = False Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit Function
                        End If
                        ' Exception element rows are saved through pclsAutomationXBRLCOA rather
                        ' than a method in this class.
                        If pclsAutomationXBRLCOA.gf_SaveXBRLExceptionElementRecord(sFin_XBRL_Linkage_Code, sCode, dtblXBRLLinkageExceptionRow) = False Then
                            gf_SaveXBRLLinkageRecord = False
                            Exit Function
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gf_SaveXBRLLinkageRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one extra record for each row in the table whose Code matches, passing the linkage
    ''' key and that row's sub-category code to the stored procedure. With no matching rows it
    ''' returns True without calling the database. If an insert fails partway, the rows already
    ''' inserted remain and the result is False.
    ''' </summary>
    Public Function gf_SaveXBRLLinkageExtraRecord(ByRef sFinCode As String, ByRef sCode As String, _
                                                      ByRef dtblXBRLLinkageExtra As DataTable) As Boolean
        Try
            Dim sCommandText As String
            Dim spFin_XBRL_LinkageCode As SqlClient.SqlParameter
            Dim spFin_XBRL_SubCat_Code As SqlClient.SqlParameter
            Dim dtrXBRLLinkageExtra() As DataRow
            Dim iLoop As Integer

            gf_SaveXBRLLinkageExtraRecord = True

            sCommandText = "Finproc_M_XBRL_Linkage_ExtraInsert"
            ' The parameter objects are made once and reused for every call; only their Value
            ' changes between rows.
            spFin_XBRL_LinkageCode = New SqlClient.SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            spFin_XBRL_SubCat_Code = New SqlClient.SqlParameter("@Fin_XBRL_SubCat_Code", SqlDbType.Int)

            ' The linkage key is the same for every row, so it is set once before the loop. The
            ' string is given to an Int parameter and converted when the command runs.
            spFin_XBRL_LinkageCode.Value = sFinCode

            Dim tempCode As String
            tempCode = sCode
            tempCode = tempCode.Replace("'", "''")
            ' Rows are picked by Code only, so every row in the table with this Code is inserted
            ' under sFinCode.
            dtrXBRLLinkageExtra = dtblXBRLLinkageExtra.Select("Code = '" & tempCode & "'")
            If dtrXBRLLinkageExtra.Length > 0 Then
                For iLoop = 0 To dtrXBRLLinkageExtra.Length - 1
                    spFin_XBRL_SubCat_Code.Value = IsDBStrNull(dtrXBRLLinkageExtra(iLoop).Item("Fin_XBRL_SubCat_Code"))

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommandText, spFin_XBRL_LinkageCode, spFin_XBRL_SubCat_Code)
                Next
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveXBRLLinkageExtraRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one linkage-notes record for each row with a matching Code. Each record carries the
    ''' notes code, the notes sub-category and a from/to subtransaction pair. It returns True when
    ''' nothing matches and False if any insert throws, leaving earlier inserts in place.
    ''' </summary>
    Private Function gf_SaveXBRLLinkageNotesRecord(ByRef sFinCode As String, ByRef sCode As String, _
                                                      ByRef dtblXBRLLinkageNotes As DataTable) As Boolean
        Try
            Dim sCommandText As String
            Dim spFin_XBRL_LinkageCode As SqlClient.SqlParameter
            Dim spFin_Notes_Code As SqlClient.SqlParameter
            Dim spFin_Notes_SubCategory_Code As SqlClient.SqlParameter
            Dim spFin_From_Notes_SubTranx_Code As SqlClient.SqlParameter
            Dim spFin_To_Notes_SubTranx_Code As SqlClient.SqlParameter
            Dim dtrXBRLLinkageNotes() As DataRow
            Dim iLoop As Integer

            gf_SaveXBRLLinkageNotesRecord = True

            sCommandText = "Finproc_M_XBRL_Linkage_NotesInsert"
            spFin_XBRL_LinkageCode = New SqlClient.SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            spFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            spFin_Notes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            spFin_From_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_From_Notes_SubTranx_Code", SqlDbType.Int)
            spFin_To_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_To_Notes_SubTranx_Code", SqlDbType.Int)

            spFin_XBRL_LinkageCode.Value = sFinCode

            Dim tempCode As String
            tempCode = sCode
            tempCode = tempCode.Replace("'", "''")
            ' Rows are picked by Code only, in the same way as the extra records.
            dtrXBRLLinkageNotes = dtblXBRLLinkageNotes.Select("Code = '" & tempCode & "'")
            If dtrXBRLLinkageNotes.Length > 0 Then
                For iLoop = 0 To dtrXBRLLinkageNotes.Length - 1
                    spFin_Notes_Code.Value = IsDBStrNull(dtrXBRLLinkageNotes(iLoop).Item("Fin_Notes_Code"))
                    spFin_Notes_SubCategory_Code.Value = IsDBStrNull(dtrXBRLLinkageNotes(iLoop).Item("Fin_Notes_SubCategory_Code"))
                    spFin_From_Notes_SubTranx_Code.Value = IsDBStrNull(dtrXBRLLinkageNotes(iLoop).Item("Fin_From_Notes_SubTranx_Code"))
                    spFin_To_Notes_SubTranx_Code.Value = IsDBStrNull(dtrXBRLLinkageNotes(iLoop).Item("Fin_To_Notes_SubTranx_Code"))

                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommandText, spFin_XBRL_LinkageCode, _
                                              spFin_Notes_Code, spFin_Notes_SubCategory_Code, _
                                              spFin_From_Notes_SubTranx_Code, spFin_To_Notes_SubTranx_Code)
                Next
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveXBRLLinkageNotesRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one exception-category record for each row with a matching Code, passing the linkage
    ''' key, the entity code, a group flag and the sub-category. It returns True when nothing
    ''' matches and False if an insert throws.
    ''' </summary>
    Public Function gf_SaveXBRLExceptionCategoryRecord(ByRef sFinCode As String, ByRef sCode As String, _
                                                       ByRef dtblXBRLLinkageExceptionCol As DataTable) As Boolean
        Try
            Dim sCommandText As String
            Dim spFin_XBRL_LinkageCode As SqlClient.SqlParameter
            Dim spEntityCode As SqlClient.SqlParameter
            Dim spFin_XBRL_SubCat_Code As SqlClient.SqlParameter
            Dim spIsGroup As SqlClient.SqlParameter
            Dim dtrXBRLLinkageExceptionCol() As DataRow
            Dim iLoop As Integer

            gf_SaveXBRLExceptionCategoryRecord = True

            sCommandText = "Finproc_M_XBRL_Linkage_ExceptionColInsert"
            spFin_XBRL_LinkageCode = New SqlClient.SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            spEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            ' The group flag is a Bit parameter, so the text column is turned into True or False
            ' below.
            spIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            spFin_XBRL_SubCat_Code = New SqlClient.SqlParameter("@Fin_XBRL_SubCat_Code", SqlDbType.Int)


            spFin_XBRL_LinkageCode.Value = sFinCode

            Dim tempCode As String
            tempCode = sCode
            tempCode = tempCode.Replace("'", "''")
            dtrXBRLLinkageExceptionCol = dtblXBRLLinkageExceptionCol.Select("Code = '" & tempCode & "'")
            If dtrXBRLLinkageExceptionCol.Length > 0 Then
                For iLoop = 0 To dtrXBRLLinkageExceptionCol.Length - 1
                    spEntityCode.Value = IsDBStrNull(dtrXBRLLinkageExceptionCol(iLoop).Item("EntityCode"))
                    ' Only the exact text Yes sets the flag; any other value, including yes in
                    ' another case or blank, gives False.
                    If IsDBStrNull(dtrXBRLLinkageExceptionCol(iLoop).Item("IsGroup")) = "Yes" Then
                        spIsGroup.Value = True
                    Else
                        spIsGroup.Value = False
                    End If
                    spFin_XBRL_SubCat_Code.Value = IsDBStrNull(dtrXBRLLinkageExceptionCol(iLoop).Item("Fin_XBRL_SubCat_Code"))
                    gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sCommandText, spFin_XBRL_LinkageCode, _
                                              spEntityCode, spIsGroup, _
                                              spFin_XBRL_SubCat_Code)
                Next
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveXBRLExceptionCategoryRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Exports the notes linkage template for the chosen XBRL set as an .xls file in the given
    ''' folder. It returns False when the user declines to overwrite, when building the export data
    ''' fails, when the audit insert fails, or on any error.
    ''' </summary>
    Public Function gf_ExportTemplate(ByRef txtDefaultLoc As FMerge_TextBox, ByRef cboXBRLSet As FMerge_LookUp, ByRef txtFileName As FMerge_TextBox, _
                                      ByRef chkDefaultName As CheckBox, ByRef sFormName As String) As Boolean
        Try
            Dim dlgResult As DialogResult
            Dim sLoc As String
            Dim sFileName As String
            Dim sExeName As String
            Dim conRptViewer As ReportViewer
            Dim strRDLCFileName As String
            Dim strDSName As String
            Dim strGroupName As String
            Dim strCOACode As String

            gf_ExportTemplate = True

            sLoc = txtDefaultLoc.Text.Trim
            ' The default name is used when the checkbox is ticked or the name box is blank. For
            ' set S1 and group name G, the name is XBRLTaxonomy_NotesLinkage_Automation_S1 G.
            If chkDefaultName.Checked = True Or txtFileName.Text.Trim = "" Then
                sFileName = "XBRLTaxonomy_NotesLinkage_Automation_" & cboXBRLSet.Text & " " & GroupName
            Else
                sFileName = txtFileName.Text.Trim
            End If

            ' Disallowed characters are handled before the existence check, so the check and the
            ' export work on the same name.
            gs_ReplaceFileNameNotAllowSpecialChar(sFileName)

            'check file exists
            If File.Exists(sLoc & "\" & sFileName & ".xls") = True Then
                dlgResult = gclsError.gf_DialogResult("OverWriteExcel")

                If dlgResult <> DialogResult.Yes Then
                    gclsError.gf_ErrorHandler("NoOverWriteExcel", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    gf_ExportTemplate = False
                    Exit Function
                End If
            End If

            ' The export data is cleared and then rebuilt for the selected set. If rebuilding
            ' fails, the function returns before any file is written.
            gf_ClearDatatable()
            If gf_InitializeExportDataTable(cboXBRLSet) = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

            ' The report definition file, dataset name and base name passed to the Excel export
            ' are fixed values, not taken from the form.
            strGroupName = ""
            conRptViewer = New ReportViewer
            strRDLCFileName = "XBRLNotesAutomation.rdlc"
            strDSName = "DS_Temp_Rpt_QuanliyingSummary"
            sExeName = "XBRLTaxonomy_NotesLinkage_Automation"
            strCOACode = "ABC"

            ' Renders lDSExport through the report viewer into the Excel file at sLoc with name
            ' sFileName; the later steps assume that file now exists.
            pclsConvertingRuleSetupBatch.gf_ExecuteExcel(True, conRptViewer, lDSExport, sExeName, strDSName, strRDLCFileName, sFileName, strCOACode, strGroupName, sLoc, "")

            ' The worksheet is renamed only after the file has been written, using the same
            ' location and name.
            gf_ChangeWorksheetName(sLoc, sFileName)

            ' Records the export with the form name, folder and file name. A failure here returns
            ' False even though the file has already been written.
            If gf_AuditTrialInsert(sFormName, sLoc, sFileName, "", "", "", "", "", "", "", "", "", "", "", "Export", False, "") = False Then
                gf_ExportTemplate = False
                Exit Function
            End If

        Catch ex As Exception
            ' A file-in-use message is replaced with a plain note that the Excel file is already
            ' open; every other message is shown unchanged.
            Dim msg As String
            msg = ex.Message
            If msg.Contains("The process cannot access the file") And msg.Contains("because it is being used by another process") Then
                msg = "The process cannot access to the Excel file because it is already open"
            End If
            gclsError.gf_ErrorHandler(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            gf_ExportTemplate = False
        End Try
    End Function

#End Region

End Class
