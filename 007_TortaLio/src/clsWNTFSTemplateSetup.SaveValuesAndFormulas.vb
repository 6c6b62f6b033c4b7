' Saves and loads the values, formula and forex setup of a financial notes template through stored
' procedures and plain SQL. Each private save function first deletes every stored row of its own
' kind for one note code. It then picks rows from a caller-supplied DataTable by their ExtraType
' value and inserts them one at a time. A zero result from an insert or any exception makes the
' function return False. The formula and forex setups each have a header save, which inserts one
' row per distinct combination, and a detail save, which inserts every matching row.
' gf_RetrieveRecord works the other way: it ticks grid rows for the category types the note uses
' and refills a sub-category table.
Imports FMergeBusiness.clsUtility
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsConstant
Imports FMergeControl
Imports DrateTix
Imports System.Data.SqlDbType
Imports System.Data.CommandType
Imports Microsoft.Office.Interop
Imports System.data.OleDb

Partial Public Class clsWNTFSTemplateSetup
    Inherits FMergeBusiness.clsData

#Region "Function Name : gf_SaveValuesRecord"
    ''' <summary>
    ''' Replaces the stored "values" rows of one note with the dtblExtra rows whose ExtraType is
    ''' Values1 or Values3. The delete runs first, then one insert per row, so the note ends up
    ''' holding exactly the matching rows. The delete's own result is not checked, and only the
    ''' inserts decide the return value.
    ''' </summary>
    Private Function gf_SaveValuesRecord(ByRef sFinReturnNote As String, ByRef dtblExtra As DataTable) As Boolean
        Try
            ' Starts as True, so an empty table or a table with no matching rows still counts as
            ' success.
            gf_SaveValuesRecord = True
            Dim paramFin_Notes_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubCategory_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubTranx_Code As SqlClient.SqlParameter
            Dim paramUserInputSetting As SqlClient.SqlParameter
            Dim paramNature As SqlClient.SqlParameter
            Dim paramFin_TransactionHeaderCode As SqlClient.SqlParameter

            Dim paramCFNature As SqlClient.SqlParameter
            Dim paramFin_TransferSubCatCode As SqlClient.SqlParameter
            Dim paramCFTransferSubCatNature As SqlClient.SqlParameter

            paramFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paramFin_Notes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            paramFin_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            paramUserInputSetting = New SqlClient.SqlParameter("@ValuesSetting", SqlDbType.NVarChar, 100)
            paramNature = New SqlClient.SqlParameter("@Nature", SqlDbType.NVarChar, 20)
            paramFin_TransactionHeaderCode = New SqlClient.SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)

            paramCFNature = New SqlClient.SqlParameter("@CFNature", SqlDbType.NVarChar, 20)
            paramFin_TransferSubCatCode = New SqlClient.SqlParameter("@Fin_TransferSubCatCode", SqlDbType.Int)
            paramCFTransferSubCatNature = New SqlClient.SqlParameter("@CFTransferSubCatNature", SqlDbType.NVarChar, 20)

            ' The note code arrives as text but is bound to an Int parameter, so SqlClient
            ' converts it when each command runs. The same parameter object is passed to the
            ' delete and to every insert.
            paramFin_Notes_Code.Value = sFinReturnNote

            Dim strSQL As String

            ' Clears every existing values row for this note before inserting. Without this step a
            ' second save would add duplicates instead of replacing the old rows.
            strSQL = "Finproc_M_NotesV2_Setup_ValuesDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                 New SqlClient.SqlParameter() {paramFin_Notes_Code})

            strSQL = "Finproc_M_NotesV2_Setup_ValuesInsert"

            With dtblExtra
                ' With no rows, nothing is inserted, but the delete above has already run, so the
                ' note is left with no values rows at all.
                If .Rows.Count > 0 Then
                    ' Only Values1 and Values3 rows belong here. Values2 and Values4 rows from the
                    ' same table are saved by gf_SaveValuesTwoRecord, so the two functions split
                    ' one source table between them.
                    Dim aryResults() As DataRow = dtblExtra.Select("ExtraType IN ('Values1', 'Values3')")
                    If aryResults.Length > 0 Then
                        For L As Integer = 0 To aryResults.Length - 1
                            paramFin_Notes_SubCategory_Code.Value = aryResults(L)("Fin_Notes_SubCategory_Code")
                            paramFin_Notes_SubTranx_Code.Value = aryResults(L)("Fin_Notes_SubTranx_Code")
                            paramUserInputSetting.Value = aryResults(L)("UserInputSetting")
                            paramNature.Value = aryResults(L)("Nature")
                            ' An empty header code is sent as 0, so the Int parameter always gets
                            ' a number. For example, "" becomes 0, while "12" passes through and
                            ' is converted to 12.
                            If aryResults(L)("Fin_TransactionHeaderCode") = "" Then
                                paramFin_TransactionHeaderCode.Value = 0
                            Else
                                paramFin_TransactionHeaderCode.Value = aryResults(L)("Fin_TransactionHeaderCode")
                            End If

                            paramCFNature.Value = aryResults(L)("CFNature")
                            ' Same rule as the header code: an empty transfer sub-category code
                            ' becomes 0 rather than empty text.
                            If aryResults(L)("Fin_TransferSubCatCode") = "" Then
                                paramFin_TransferSubCatCode.Value = 0
                            Else
                                paramFin_TransferSubCatCode.Value = aryResults(L)("Fin_TransferSubCatCode")
                            End If
                            paramCFTransferSubCatNature.Value = aryResults(L)("CFTransferSubCatNature")
                            ' A result of 0 from gf_ExecuteStoredProcedure is treated as a failed
                            ' insert. The function stops at once, and rows inserted before that
                            ' point stay in the database.
                            If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                                New SqlClient.SqlParameter() {paramFin_Notes_Code, paramFin_Notes_SubCategory_Code, _
                                                              paramFin_Notes_SubTranx_Code, _
                                                              paramUserInputSetting, paramNature, _
                                                              paramFin_TransactionHeaderCode, paramCFNature, _
                                                              paramFin_TransferSubCatCode, paramCFTransferSubCatNature}) = 0 Then

                                gf_SaveValuesRecord = False
                                Exit Function

                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any exception, including one from a bad column name or a value that will not
            ' convert, goes to the shared error handler, and the function returns False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveValuesRecord = False
        End Try
    End Function
#End Region

#Region "Function Name : gf_SaveValuesTwoRecord"
    ''' <summary>
    ''' Same delete-then-insert pattern as gf_SaveValuesRecord, but for ExtraType Values2 and
    ''' Values4. It sends only sub-category, sub-transaction, setting and nature, with no header,
    ''' cash-flow or transfer fields.
    ''' </summary>
    Private Function gf_SaveValuesTwoRecord(ByRef sFinReturnNote As String, ByRef dtblExtra As DataTable) As Boolean
        Try
            gf_SaveValuesTwoRecord = True
            Dim paramFin_Notes_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubCategory_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubTranx_Code As SqlClient.SqlParameter
            Dim paramUserInputSetting As SqlClient.SqlParameter
            Dim paramNature As SqlClient.SqlParameter

            paramFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paramFin_Notes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            paramFin_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            paramUserInputSetting = New SqlClient.SqlParameter("@ValuesSetting", SqlDbType.NVarChar, 100)
            paramNature = New SqlClient.SqlParameter("@Nature", SqlDbType.NVarChar, 20)

            paramFin_Notes_Code.Value = sFinReturnNote

            Dim strSQL As String

            strSQL = "Finproc_M_NotesV2_Setup_ValuesTwoDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                 New SqlClient.SqlParameter() {paramFin_Notes_Code})

            strSQL = "Finproc_M_NotesV2_Setup_ValuesTwoInsert"

            With dtblExtra
                If .Rows.Count > 0 Then
                    ' These are the rows that gf_SaveValuesRecord skips, so each Values row from
                    ' dtblExtra reaches exactly one of the two value procedures.
                    Dim aryResults() As DataRow = dtblExtra.Select("ExtraType IN ('Values2', 'Values4')")
                    If aryResults.Length > 0 Then
                        For L As Integer = 0 To aryResults.Length - 1
                            paramFin_Notes_SubCategory_Code.Value = aryResults(L)("Fin_Notes_SubCategory_Code")
                            paramFin_Notes_SubTranx_Code.Value = aryResults(L)("Fin_Notes_SubTranx_Code")
                            paramUserInputSetting.Value = aryResults(L)("UserInputSetting")
                            paramNature.Value = aryResults(L)("Nature")
                            If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                                New SqlClient.SqlParameter() {paramFin_Notes_Code, paramFin_Notes_SubCategory_Code, _
                                                              paramFin_Notes_SubTranx_Code, _
                                                              paramUserInputSetting, paramNature}) = 0 Then

                                gf_SaveValuesTwoRecord = False
                                Exit Function

                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveValuesTwoRecord = False
        End Try
    End Function
#End Region

#Region "Function Name : gf_SaveFormulaRecord"
    ''' <summary>
    ''' Writes one formula header row per distinct combination of sub-category, sub-transaction,
    ''' ExtraType, UserInputSetting and ValidatedZero among the Formula1–3 rows.
    ''' gf_SaveFormulaDetailRecord then stores each row's column and row references separately.
    ''' </summary>
    Private Function gf_SaveFormulaRecord(ByRef sFinReturnNote As String, ByRef dtblExtraOther As DataTable) As Boolean
        Try
            gf_SaveFormulaRecord = True
            Dim paramFin_Notes_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubCategory_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubTranx_Code As SqlClient.SqlParameter
            Dim paramUserInputSetting As SqlClient.SqlParameter
            Dim paramValidatedZero As SqlClient.SqlParameter
            Dim paramRow_Option As SqlClient.SqlParameter

            paramFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paramFin_Notes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            paramFin_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            paramUserInputSetting = New SqlClient.SqlParameter("@ValuesSetting", SqlDbType.NVarChar, 100)
            ' ValidatedZero is sent as a bit. The "Yes"/other text held in the table is turned
            ' into True/False below.
            paramValidatedZero = New SqlClient.SqlParameter("@ValidatedZero", SqlDbType.Bit)
            paramRow_Option = New SqlClient.SqlParameter("@Row_Option", SqlDbType.NVarChar, 20)

            paramFin_Notes_Code.Value = sFinReturnNote

            Dim strSQL As String

            strSQL = "Finproc_M_NotesV2_Setup_FormulaDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                 New SqlClient.SqlParameter() {paramFin_Notes_Code})

            strSQL = "Finproc_M_NotesV2_Setup_FormulaInsert"

            ' Keeps only current Formula1, Formula2 and Formula3 rows, sorted by sub-category and
            ' then sub-transaction, before they are copied into a standalone table.
            Dim dvwFormulaDelete As New DataView(dtblExtraOther, "ExtraType IN ('Formula1', 'Formula2', 'Formula3')", "Fin_Notes_SubCategory_Code, Fin_Notes_SubTranx_Code", DataViewRowState.CurrentRows)
            Dim dtblFormulaDelete As DataTable = dvwFormulaDelete.ToTable()
            ' ToTable(True, ...) drops duplicate rows across the five listed columns. For example,
            ' three detail rows for sub-category 4, sub-transaction 9, Formula1, setting "A",
            ' "Yes" become one header insert. If one of them had setting "B", there would be two
            ' inserts.
            Dim dtblDisctinctFormulaDelete As DataTable = dtblFormulaDelete.DefaultView.ToTable(True, "Fin_Notes_SubCategory_Code", "Fin_Notes_SubTranx_Code", "ExtraType", "UserInputSetting", "ValidatedZero")

            With dtblDisctinctFormulaDelete
                If .Rows.Count > 0 Then
                    For L As Integer = 0 To .Rows.Count - 1
                        paramFin_Notes_SubCategory_Code.Value = dtblDisctinctFormulaDelete.Rows(L)("Fin_Notes_SubCategory_Code")
                        paramFin_Notes_SubTranx_Code.Value = dtblDisctinctFormulaDelete.Rows(L)("Fin_Notes_SubTranx_Code")
                        paramUserInputSetting.Value = dtblDisctinctFormulaDelete.Rows(L)("UserInputSetting")
                        ' Only the exact text "Yes" gives True. "No", an empty string or any other
                        ' text gives False.
                        If dtblDisctinctFormulaDelete.Rows(L)("ValidatedZero") = "Yes" Then
                            paramValidatedZero.Value = True
                        Else
                            paramValidatedZero.Value = False
                        End If
                        ' The ExtraType itself, such as "Formula2", is passed as the row option,
                        ' so the stored row records which formula kind it came from.
                        paramRow_Option.Value = dtblDisctinctFormulaDelete.Rows(L)("ExtraType")
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                            New SqlClient.SqlParameter() {paramFin_Notes_Code, paramFin_Notes_SubCategory_Code, _
                                                          paramFin_Notes_SubTranx_Code, paramUserInputSetting, _
                                                          paramValidatedZero, paramRow_Option}) = 0 Then

                            gf_SaveFormulaRecord = False
                            Exit Function

                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveFormulaRecord = False
        End Try
    End Function
#End Region

#Region "Function Name : gf_SaveFormulaDetailRecord"
    ''' <summary>
    ''' Inserts one detail row for every Formula1–3 row, with no merging of duplicates. Each row
    ''' carries the other column and row codes plus the formula nature, and these pair with the
    ''' header rows from gf_SaveFormulaRecord.
    ''' </summary>
    Private Function gf_SaveFormulaDetailRecord(ByRef sFinReturnNote As String, ByRef dtblExtraOther As DataTable) As Boolean
        Try
            gf_SaveFormulaDetailRecord = True
            Dim paramFin_Notes_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubCategory_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubTranx_Code As SqlClient.SqlParameter
            Dim paramFin_Total_Column_Code As SqlClient.SqlParameter
            Dim paramFin_Total_Row_Code As SqlClient.SqlParameter
            Dim paramFormulaNature As SqlClient.SqlParameter

            paramFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paramFin_Notes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            paramFin_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            paramFin_Total_Column_Code = New SqlClient.SqlParameter("@Fin_Total_Column_Code", SqlDbType.Int)
            paramFin_Total_Row_Code = New SqlClient.SqlParameter("@Fin_Total_Row_Code", SqlDbType.Int)
            paramFormulaNature = New SqlClient.SqlParameter("@Nature", SqlDbType.NVarChar, 20)

            paramFin_Notes_Code.Value = sFinReturnNote

            Dim strSQL As String

            strSQL = "Finproc_M_NotesV2_Setup_Formula_DetailsDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                 New SqlClient.SqlParameter() {paramFin_Notes_Code})

            strSQL = "Finproc_M_NotesV2_Setup_Formula_DetailsInsert"

            With dtblExtraOther
                If .Rows.Count > 0 Then
                    ' Uses the same ExtraType filter as gf_SaveFormulaRecord, so headers and
                    ' details are built from the same set of rows.
                    Dim aryResults() As DataRow = dtblExtraOther.Select("ExtraType IN ('Formula1', 'Formula2', 'Formula3')")
                    If aryResults.Length > 0 Then
                        For L As Integer = 0 To aryResults.Length - 1
                            paramFin_Notes_SubCategory_Code.Value = aryResults(L)("Fin_Notes_SubCategory_Code")
                            paramFin_Notes_SubTranx_Code.Value = aryResults(L)("Fin_Notes_SubTranx_Code")
                            ' The generic Fin_Other_ColumnCode and Fin_Other_RowCode columns are
                            ' bound to the total column and row parameters. The forex detail save
                            ' reads the same two columns for its own codes.
                            paramFin_Total_Column_Code.Value = aryResults(L)("Fin_Other_ColumnCode")
                            paramFin_Total_Row_Code.Value = aryResults(L)("Fin_Other_RowCode")
                            paramFormulaNature.Value = aryResults(L)("FormulaNature")
                            If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                                New SqlClient.SqlParameter() {paramFin_Notes_Code, _
                                                              paramFin_Notes_SubCategory_Code, _
                                                              paramFin_Notes_SubTranx_Code, _
                                                              paramFin_Total_Column_Code, _
                                                              paramFin_Total_Row_Code, _
                                                              paramFormulaNature}) = 0 Then

                                gf_SaveFormulaDetailRecord = False
                                Exit Function

                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveFormulaDetailRecord = False
        End Try
    End Function
#End Region

#Region "Function Name : gf_SaveForexRecord"
    ''' <summary>
    ''' Forex counterpart of gf_SaveFormulaRecord. It takes the Forex1 and Forex2 rows, reduces them
    ''' to distinct combinations of sub-category, sub-transaction, ExtraType, Nature and
    ''' UserInputSetting, and inserts one header row for each.
    ''' </summary>
    Private Function gf_SaveForexRecord(ByRef sFinReturnNote As String, ByRef dtblExtraOther As DataTable) As Boolean
        Try
            gf_SaveForexRecord = True
            Dim paramFin_Notes_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubCategory_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubTranx_Code As SqlClient.SqlParameter
            Dim paramUserInputSetting As SqlClient.SqlParameter
            Dim paramNature As SqlClient.SqlParameter
            Dim paramRow_Option As SqlClient.SqlParameter

            paramFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paramFin_Notes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            paramFin_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            paramUserInputSetting = New SqlClient.SqlParameter("@ValuesSetting", SqlDbType.NVarChar, 100)
            paramNature = New SqlClient.SqlParameter("@Nature", SqlDbType.NVarChar, 20)
            paramRow_Option = New SqlClient.SqlParameter("@Row_Option", SqlDbType.NVarChar, 20)

            paramFin_Notes_Code.Value = sFinReturnNote

            Dim strSQL As String

            strSQL = "Finproc_M_NotesV2_Setup_ForexDelete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                 New SqlClient.SqlParameter() {paramFin_Notes_Code})

            strSQL = "Finproc_M_NotesV2_Setup_ForexInsert"

            ' Filters to current Forex1/Forex2 rows and sorts them by sub-category and
            ' sub-transaction. Each distinct combination then becomes a single insert below.
            Dim dvwForex As New DataView(dtblExtraOther, "ExtraType IN ('Forex1', 'Forex2')", "Fin_Notes_SubCategory_Code, Fin_Notes_SubTranx_Code", DataViewRowState.CurrentRows)
            Dim dtblForex As DataTable = dvwForex.ToTable()
            ' Nature is part of the distinct key here. Two rows that match on everything except
            ' Nature therefore produce two header inserts.
            Dim dtblDisctinctForex As DataTable = dtblForex.DefaultView.ToTable(True, "Fin_Notes_SubCategory_Code", "Fin_Notes_SubTranx_Code", "ExtraType", "Nature", "UserInputSetting")

            With dtblDisctinctForex
                If .Rows.Count > 0 Then
                    For L As Integer = 0 To .Rows.Count - 1
                        paramFin_Notes_SubCategory_Code.Value = dtblDisctinctForex.Rows(L)("Fin_Notes_SubCategory_Code")
                        paramFin_Notes_SubTranx_Code.Value = dtblDisctinctForex.Rows(L)("Fin_Notes_SubTranx_Code")
                        paramUserInputSetting.Value = dtblDisctinctForex.Rows(L)("UserInputSetting")
                        paramNature.Value = dtblDisctinctForex.Rows(L)("Nature")
                        ' ExtraType ("Forex1" or "Forex2") is stored as the row option, the same
                        ' way the formula header stores its type.
                        paramRow_Option.Value = dtblDisctinctForex.Rows(L)("ExtraType")
                        If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                            New SqlClient.SqlParameter() {paramFin_Notes_Code, paramFin_Notes_SubCategory_Code, _
                                                          paramFin_Notes_SubTranx_Code, paramUserInputSetting, paramNature, paramRow_Option}) = 0 Then

                            gf_SaveForexRecord = False
                            Exit Function

                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveForexRecord = False
        End Try
    End Function
#End Region

#Region "Function Name: gf_SaveForexDetailRecord"
    ''' <summary>
    ''' Inserts every Forex1/Forex2 row as a forex detail, using each row's other column and row
    ''' codes. The header rows written by gf_SaveForexRecord cover the same rows.
    ''' </summary>
    Private Function gf_SaveForexDetailRecord(ByRef sFinReturnNote As String, ByRef dtblExtraOther As DataTable) As Boolean
        Try
            gf_SaveForexDetailRecord = True
            Dim paramFin_Notes_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubCategory_Code As SqlClient.SqlParameter
            Dim paramFin_Notes_SubTranx_Code As SqlClient.SqlParameter
            Dim paramFin_Forex_Column_Code As SqlClient.SqlParameter
            Dim paramFin_Forex_Row_Code As SqlClient.SqlParameter

            paramFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paramFin_Notes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            paramFin_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            paramFin_Forex_Column_Code = New SqlClient.SqlParameter("@Fin_Forex_Column_Code", SqlDbType.Int)
            paramFin_Forex_Row_Code = New SqlClient.SqlParameter("@Fin_Forex_Row_Code", SqlDbType.Int)

            paramFin_Notes_Code.Value = sFinReturnNote

            Dim strSQL As String

            strSQL = "Finproc_M_NotesV2_Setup_Forex_DetailsDelete"

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                 New SqlClient.SqlParameter() {paramFin_Notes_Code})

            strSQL = "Finproc_M_NotesV2_Setup_Forex_DetailsInsert"

            With dtblExtraOther
                If .Rows.Count > 0 Then
                    ' Same filter as gf_SaveForexRecord, so every header combination has its
                    ' detail rows saved here.
                    Dim aryResults() As DataRow = dtblExtraOther.Select("ExtraType IN ('Forex1', 'Forex2')")
                    If aryResults.Length > 0 Then
                        For L As Integer = 0 To aryResults.Length - 1
                            paramFin_Notes_SubCategory_Code.Value = aryResults(L)("Fin_Notes_SubCategory_Code")
                            paramFin_Notes_SubTranx_Code.Value = aryResults(L)("Fin_Notes_SubTranx_Code")
                            ' Forex details reuse the generic other-column and other-row fields
                            ' that formula details also read. Which kind a row is depends only on
                            ' its ExtraType.
                            paramFin_Forex_Column_Code.Value = aryResults(L)("Fin_Other_ColumnCode")
                            paramFin_Forex_Row_Code.Value = aryResults(L)("Fin_Other_RowCode")
                            If gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, _
                                New SqlClient.SqlParameter() {paramFin_Notes_Code, _
                                                              paramFin_Notes_SubCategory_Code, _
                                                              paramFin_Notes_SubTranx_Code, _
                                                              paramFin_Forex_Column_Code, _
                                                              paramFin_Forex_Row_Code}) = 0 Then
                                gf_SaveForexDetailRecord = False
                                Exit Function

                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveForexDetailRecord = False
        End Try
    End Function
#End Region

#Region "Function Name : gf_RetrieveRecord"
    ''' <summary>
    ''' Loads a note's setup back into the screen objects in two passes. First it ticks the Select
    ''' cell of every grid row whose category type the note uses. Then it rebuilds dtblSubCategory
    ''' from the note's stored sub-categories. Both objects are changed in place.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFin_Notes_Code As String, _
                                     ByRef dgvCategoryType As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dtblSubCategory As DataTable) As Boolean
        Try
            Dim sSQL As String
            Dim sCodeType As String
            Dim sCode As String
            Dim xRow As Integer
            Dim xCol As Integer
            Dim dtblData As DataTable
            Dim dsDataset As DataSet

            dsDataset = New DataSet
            ' Finds the distinct category types reached from the note's sub-categories through the
            ' main category. Single quotes in the note code are doubled so the code stays inside
            ' the SQL string literal; for example, O'B becomes O''B.
            sSQL = "SELECT DISTINCT D.Fin_Notes_CategoryType_Code" & _
           " FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK)" & _
           " INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON" & _
           "      A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code" & _
           "      INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code" & _
           "      INNER JOIN M_Notes_CategoryType D WITH (NOLOCK) ON C.Fin_Notes_CategoryType_Code = D.Fin_Notes_CategoryType_Code" & _
           " WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"
            dsDataset = gf_ExecuteDataset(sSQL)
            With dsDataset
                If .Tables.Count > 0 Then
                    dtblData = .Tables(0)
                    If dtblData.Rows.Count > 0 Then
                        For xRow = 0 To dtblData.Rows.Count - 1
                            ' For each category type found, every grid row is scanned (xCol
                            ' indexes grid rows, not columns). A matching row gets Select set to
                            ' True. No row is ever unticked, so ticks set earlier stay as they
                            ' were.
                            If dgvCategoryType.Rows.Count > 0 Then
                                For xCol = 0 To dgvCategoryType.Rows.Count - 1

                                    ' Category type codes are compared by value. For example, if
                                    ' the note uses types 3 and 5, only the grid rows holding 3 or
                                    ' 5 are ticked.
                                    If dtblData.Rows(xRow)("Fin_Notes_CategoryType_Code") = dgvCategoryType.Rows(xCol).Cells("Fin_Notes_CategoryType_Code").Value Then
                                        dgvCategoryType.Rows(xCol).Cells("Select").Value = True
                                    End If

                                Next
                            End If
                        Next
                    End If
                    dtblData = Nothing
                End If
            End With

            ' This query reads the category type from the main-category table and has no DISTINCT.
            ' A sub-category stored more than once in the setup table therefore appears once per
            ' stored row.
            sSQL = "SELECT A.Fin_Notes_SubCategory_Code, B.Code, B.Description, Fin_Notes_CategoryType_Code" & _
                   " FROM M_NotesV2_Setup_SubCategory A WITH (NOLOCK)" & _
                   " INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON" & _
                   "      A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code" & _
                   "      INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code" & _
                   " WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "'"
            ' The first result set is released before the variable is reused for the second query.
            dsDataset.Dispose()
            ' Clearing first means repeated calls replace the table's contents instead of adding
            ' to them. The caller's table must already have the four columns filled below.
            dtblSubCategory.Rows.Clear()
            dsDataset = gf_ExecuteDataset(sSQL)
            With dsDataset
                If .Tables.Count > 0 Then
                    dtblData = .Tables(0)
                    If dtblData.Rows.Count > 0 Then
                        Dim drowSubCategoryCode As DataRow
                        For xRow = 0 To dtblData.Rows.Count - 1
                            drowSubCategoryCode = dtblData.Rows(xRow)
                            Dim drowNew As DataRow
                            ' Each new row copies the code, description and category type from the
                            ' query result, and is added to the caller's table so any bound view
                            ' sees it.
                            drowNew = dtblSubCategory.NewRow
                            drowNew.Item("Fin_Notes_SubCategory_Code") = drowSubCategoryCode.Item("Fin_Notes_SubCategory_Code")
                            drowNew.Item("Code") = drowSubCategoryCode.Item("Code")
                            drowNew.Item("Description") = drowSubCategoryCode.Item("Description")
                            drowNew.Item("Fin_Notes_CategoryType_Code") = drowSubCategoryCode.Item("Fin_Notes_CategoryType_Code")
                            dtblSubCategory.Rows.Add(drowNew)
                            drowSubCategoryCode = Nothing
                        Next
                    End If
                    dtblData = Nothing
                End If
            End With
            ' True is set only after both passes finish. A note with no stored setup still returns
            ' True, with nothing ticked and an empty sub-category table.
            gf_RetrieveRecord = True
        Catch ex As Exception
            ' On an exception the function returns False. Ticks already applied and rows already
            ' cleared or added are not rolled back.
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region

End Class
