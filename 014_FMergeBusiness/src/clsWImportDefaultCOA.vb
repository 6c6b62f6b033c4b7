' Imports a default chart of accounts from an Excel workbook into the database, one hierarchy
' level at a time. The public entry point runs four level importers in a fixed order. Each
' importer asks ExcelConnection to load one worksheet into a new DataSet, then calls a stored
' procedure once per row. Levels two to four look up each row's parent code in the table the
' previous level filled, so level one must be imported before level two, and so on. All levels
' share the caller's text box for the file path and the caller's progress bar, and every row is
' tagged with gCompanyCode.
Imports System.Data.SqlClient

Public Class clsWImportDefaultCOA

    ''' <summary>
    ''' Returns True only when all four levels succeed; otherwise it keeps the function's default of
    ''' False. AndAlso stops at the first level that returns False, so later levels never run. Rows
    ''' already inserted by earlier levels stay in place, because no rollback is attempted in this
    ''' class.
    ''' </summary>
    Public Function gf_ImportDefaultChartOfAccount(ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef ProgressBar As ProgressBar) As Boolean
        Try
            ' The success message appears only when all four levels import in order. On failure
            ' the failing level has already reported its own error.
            If ImportLevelOne(txtLocation, ProgressBar) AndAlso ImportLevelTwo(txtLocation, ProgressBar) AndAlso ImportLevelThree(txtLocation, ProgressBar) AndAlso ImportLevelFour(txtLocation, ProgressBar) Then
                gf_ImportDefaultChartOfAccount = True
                gclsError.gf_ErrorHandler("Import Successfully", MessageBoxButtons.OK, MessageBoxIcon.Information, True)

            End If

        Catch ex As Exception
            gf_ImportDefaultChartOfAccount = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'To Import First Level of Chart of Accounts
    Private Function ImportLevelOne(ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef ProgressBar As ProgressBar) As Boolean
        ' Level one has no parent. Column 0 of the sheet is the level-one code and column 1 is its
        ' description, and each row is sent to Finproc_M_COA_LevelOneInsert with the company code
        ' as the group.
        Try
            Dim dsBRSPara As DataSet
            Dim sGroupCodePara As SqlParameter, sCOALevelOneCodePara As SqlParameter, sDescriptionPara As SqlParameter
            Dim sProcedureName As String
            Dim i As Integer
            ' Starts as True, so an empty worksheet still counts as success. Only an unreadable
            ' workbook or an exception below turns it False.
            ImportLevelOne = True
            ProgressBar.Value = 0
            dsBRSPara = New DataSet
            ' The parameter objects are created once, and only their values change per row, so the
            ' group code set before the loop is sent with every row.
            sGroupCodePara = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCOALevelOneCodePara = New SqlParameter("@COA_LevelOne_Code", SqlDbType.Int)
            sDescriptionPara = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            If ExcelConnection(txtLocation.Text, dsBRSPara, "Level1") Then
                sProcedureName = "Finproc_M_COA_LevelOneInsert"
                sGroupCodePara.Value = gCompanyCode
                With dsBRSPara.Tables(0)
                    ' Maximum equals the row count and each row adds 1, so the bar is full when
                    ' the loop ends. With zero rows, Maximum is 0 and the loop body never runs.
                    ProgressBar.Maximum = .Rows.Count
                    For i = 0 To .Rows.Count - 1
                        sCOALevelOneCodePara.Value = .Rows(i).Item(0)
                        sDescriptionPara.Value = .Rows(i).Item(1)
                        ' The loop has no per-row Try. An exception on row i goes straight to the
                        ' Catch, so rows 0 to i-1 stay inserted and the remaining rows are
                        ' skipped.
                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, sGroupCodePara, sCOALevelOneCodePara, sDescriptionPara)
                        ProgressBar.Increment(1)
                    Next
                End With
            Else
                ImportLevelOne = False
            End If
        Catch ex As Exception
            ImportLevelOne = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'To Import Second Level of Chart of Accounts
    Private Function ImportLevelTwo(ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef ProgressBar As ProgressBar) As Boolean
        ' Sheet columns for this level are: 0 the level-two code, 2 the description, and 3 the
        ' parent level-one code as the user knows it. Column 1 is not read.
        Try
            Dim dData As DataSet
            Dim dsBRSPara As New DataSet
            Dim sCommand As SqlParameter, sGroupCodePara As SqlParameter, sCOALevelTwoCodePara As SqlParameter, sDescriptionPara As SqlParameter
            Dim sCOALevelOneCode As SqlParameter, sCOALevelTwoCode As SqlParameter
            Dim sProcedureName As String, scommandText As String
            Dim i As Integer
            ImportLevelTwo = True
            sCOALevelTwoCode = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            sGroupCodePara = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCOALevelTwoCodePara = New SqlParameter("@COA_LevelTwo_Code", SqlDbType.Int)
            sDescriptionPara = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sCOALevelOneCode = New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            sCommand = New SqlParameter("@Fin_COA_LevelTwo_CodeReturn", SqlDbType.Int)
            ProgressBar.Value = 0
            If ExcelConnection(txtLocation.Text, dsBRSPara, "Level2") Then
                sProcedureName = "Finproc_M_COA_LevelTwoInsert"
                sGroupCodePara.Value = gCompanyCode
                ' The return parameter is marked Output, but its value is not read back here.
                sCommand.Direction = ParameterDirection.Output
                With dsBRSPara.Tables(0)
                    ProgressBar.Maximum = .Rows.Count
                    For i = 0 To .Rows.Count - 1
                        ' Translates the sheet's parent code into the key of the level-one row for
                        ' this company. Item(3) is turned into text and each single quote is
                        ' doubled, so a cell holding A'1 becomes A''1 inside the quoted literal.
                        scommandText = "SELECT Fin_COA_LevelOne_Code FROM M_COA_LevelOne WHERE GroupCode='" & gCompanyCode & "'" & " AND COA_LevelOne_Code='" & Replace(.Rows(i).Item(3).ToString(), "'", "''") & "' "
                        dData = gf_ExecuteDataset(scommandText)
                        sCOALevelTwoCodePara.Value = .Rows(i).Item(0)
                        sDescriptionPara.Value = .Rows(i).Item(2)
                        ' Rows(0) takes the first match. If level one has no row with that code,
                        ' the result table is empty, the access throws, and the Catch ends this
                        ' level with False after earlier rows of this sheet were inserted.
                        sCOALevelOneCode.Value = dData.Tables(0).Rows(0).Item(0)
                        ' The parent's key goes in as @Fin_COA_LevelOne_Code; the code from column
                        ' 0 goes in as @COA_LevelTwo_Code.
                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, sCOALevelTwoCode, sGroupCodePara, sCOALevelTwoCodePara, sDescriptionPara, sCOALevelOneCode, sCommand)
                        ProgressBar.Increment(1)
                    Next
                End With
            Else
                ImportLevelTwo = False
            End If

        Catch ex As Exception
            ImportLevelTwo = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'To Import Third Level of Chart of Accounts
    Private Function ImportLevelThree(ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef ProgressBar As ProgressBar) As Boolean
        ' Same flow as level two, one step down. Column 3 holds the level-two code, which is
        ' looked up in M_COA_LevelTwo to get the parent key.
        Try
            Dim dData As DataSet, dsBRSPara As New DataSet
            Dim sGroupCodePara As SqlParameter, sCOALevelThreeCodePara As SqlParameter, sDescriptionPara As SqlParameter
            Dim sCOALevelTwoCode As SqlParameter, sCOALevelThreeCode As SqlParameter
            Dim sCommand As SqlParameter
            Dim sProcedureName As String
            Dim scommandText As String
            Dim i As Integer
            ImportLevelThree = True
            sCOALevelThreeCode = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            sGroupCodePara = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCOALevelThreeCodePara = New SqlParameter("@COA_LevelThree_Code", SqlDbType.Int)
            sDescriptionPara = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sCOALevelTwoCode = New SqlParameter("@Fin_COA_LevelTwo_Code", SqlDbType.Int)
            sCommand = New SqlParameter("@Fin_COA_LevelThree_CodeReturn", SqlDbType.Int)
            ProgressBar.Value = 0
            If ExcelConnection(txtLocation.Text, dsBRSPara, "Level3") Then
                sProcedureName = "Finproc_M_COA_LevelThreeInsert"
                sGroupCodePara.Value = gCompanyCode
                sCommand.Direction = ParameterDirection.Output
                With dsBRSPara.Tables(0)
                    ProgressBar.Maximum = .Rows.Count
                    For i = 0 To .Rows.Count - 1
                        ' Matches the parent against level-two rows of the same company, with
                        ' single quotes doubled as in level two.
                        scommandText = "SELECT Fin_COA_LevelTwo_Code FROM M_COA_LevelTwo WHERE GroupCode='" & gCompanyCode & "'" & " AND COA_LevelTwo_Code='" & Replace(.Rows(i).Item(3).ToString(), "'", "''") & "' "
                        dData = gf_ExecuteDataset(scommandText)
                        sCOALevelThreeCodePara.Value = .Rows(i).Item(0)
                        sDescriptionPara.Value = .Rows(i).Item(2)
                        ' An unknown level-two code leaves the result empty, so this line throws
                        ' and the level returns False.
                        sCOALevelTwoCode.Value = dData.Tables(0).Rows(0).Item(0)

                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, sCOALevelThreeCode, sGroupCodePara, sCOALevelThreeCodePara, sDescriptionPara, sCOALevelTwoCode, sCommand)
                        ProgressBar.Increment(1)
                    Next
                End With
            Else
                ImportLevelThree = False
            End If
        Catch ex As Exception
            ImportLevelThree = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'To Import Fourth Level of Chart of Accounts
    Private Function ImportLevelFour(ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef ProgressBar As ProgressBar) As Boolean
        ' Same flow as levels two and three. Column 3 is resolved against M_COA_LevelThree, and
        ' the procedure also receives several account attributes the sheet does not supply.
        Try
            Dim dData As DataSet
            Dim dsBRSPara As New DataSet
            Dim sCommand As SqlParameter, sGroupCodePara As SqlParameter, sCOACodePara As SqlParameter, sDescriptionPara As SqlParameter, sCOALevelThreeCode As SqlParameter
            Dim sCOACode As SqlParameter, sSunCategoryCode As SqlParameter, sCashFlowCode As SqlParameter, sScheduleNine As SqlParameter
            Dim sAccountTypeCode As SqlParameter, sRemarks As SqlParameter
            Dim sProcedureName As String
            Dim scommandText As String
            Dim i As Integer
            ImportLevelFour = True
            sCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sGroupCodePara = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCOACodePara = New SqlParameter("@COA_Code", SqlDbType.Int)
            sDescriptionPara = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sCOALevelThreeCode = New SqlParameter("@Fin_COA_LevelThree_Code", SqlDbType.Int)
            sSunCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            sCashFlowCode = New SqlParameter("@Fin_CashFlowCode", SqlDbType.Int)
            sScheduleNine = New SqlParameter("@Schedule_Nine", SqlDbType.Bit)
            sAccountTypeCode = New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            sRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 100)
            sCommand = New SqlParameter("@Fin_COA_CodeReturn", SqlDbType.Int)

            ProgressBar.Value = 0
            If ExcelConnection(txtLocation.Text, dsBRSPara, "Level4") Then
                sProcedureName = "Finproc_M_COA_LevelFourInsert"
                sGroupCodePara.Value = gCompanyCode
                sCommand.Direction = ParameterDirection.Output
                ' Subcategory, cash-flow and account-type codes are sent as 0, Schedule_Nine as
                ' False and Remarks as empty. They are set once, so every row gets these same
                ' values.
                sSunCategoryCode.Value = 0
                sCashFlowCode.Value = 0
                sScheduleNine.Value = False
                sAccountTypeCode.Value = 0
                sRemarks.Value = ""

                With dsBRSPara.Tables(0)
                    ProgressBar.Maximum = .Rows.Count
                    For i = 0 To .Rows.Count - 1
                        ' Finds the level-three parent for this company; the first match is used
                        ' at the Rows(0) access below.
                        scommandText = "SELECT Fin_COA_LevelThree_Code FROM M_COA_LevelThree WHERE GroupCode='" & gCompanyCode & "'" & " AND COA_LevelThree_Code='" & Replace(.Rows(i).Item(3).ToString(), "'", "''") & "' "
                        dData = gf_ExecuteDataset(scommandText)
                        sCOACodePara.Value = CStr(.Rows(i).Item(0))
                        sDescriptionPara.Value = .Rows(i).Item(2)
                        sCOALevelThreeCode.Value = dData.Tables(0).Rows(0).Item(0)
                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, sCOACode, sGroupCodePara, sCOACodePara, sDescriptionPara, sCOALevelThreeCode, sSunCategoryCode, sCashFlowCode, sScheduleNine, sAccountTypeCode, sRemarks, sCommand)
                        ProgressBar.Increment(1)
                    Next
                End With
            Else
                ImportLevelFour = False
            End If
        Catch ex As Exception
            ImportLevelFour = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads one worksheet of the workbook at strLocation into lDataset as the table ImportTable,
    ''' and returns True, or reports the error and returns False. sType picks the worksheet by its
    ''' position in the provider's table list, from first (Level1) to fourth (Level4), so that order
    ''' decides which sheet feeds which level.
    ''' </summary>
    Private Function ExcelConnection(ByRef strLocation As String, ByRef lDataset As DataSet, ByVal sType As String) As Boolean
        Dim cn As System.Data.OleDb.OleDbConnection = Nothing
        Try
            Dim cmd As System.Data.OleDb.OleDbCommand
            Dim da As System.Data.OleDb.OleDbDataAdapter
            Dim strProviderString As String
            Dim strsql As String
            Dim dt As DataTable
            ' Excel 8.0 reads .xls workbooks through the Jet provider. HDR=YES treats the first
            ' row as column names, so that row is not imported. IMEX=1 asks the driver to read
            ' mixed-type columns as text.
            strProviderString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strLocation & " ;Extended Properties=""Excel 8.0;HDR=YES;IMEX=1;"""
            ExcelConnection = True
            cn = New OleDb.OleDbConnection(strProviderString)
            cmd = New OleDb.OleDbCommand
            da = New OleDb.OleDbDataAdapter()
            strsql = ""
            cn.Open()
            ' The Tables schema lists the worksheets the provider sees, one per row, with the name
            ' in TABLE_NAME.
            dt = cn.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, Nothing)
            If dt Is Nothing OrElse dt.Rows.Count < 1 Then
                ' The exception text comes from gclsError.gf_ErrorHandler. The Catch below reports
                ' it and returns False.
                Throw New Exception(CStr(gclsError.gf_ErrorHandler("NoWorksheetName", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)))
            End If
            With dt
                ' If the list has fewer entries than the level needs, the Rows access throws and
                ' the call returns False; for example, two entries when Level3 asks for row 2. Any
                ' other sType leaves strsql empty.
                Select Case sType
                    Case "Level1"
                        strsql = .Rows(0)("TABLE_NAME").ToString
                    Case "Level2"
                        strsql = .Rows(1)("TABLE_NAME").ToString
                    Case "Level3"
                        strsql = .Rows(2)("TABLE_NAME").ToString
                    Case "Level4"
                        strsql = .Rows(3)("TABLE_NAME").ToString
                End Select
            End With
            ' The connection used for the schema is closed here and opened again just before Fill.
            cn.Close()
            ' DISTINCT removes rows that repeat exactly in the sheet, so a duplicated line is
            ' inserted only once. The sheet name from the schema list goes inside square brackets
            ' as the source.
            cmd.CommandText = "SELECT DISTINCT *  FROM [" & strsql & "]"
            da.SelectCommand = cmd
            da.SelectCommand.Connection = cn
            cn.Open()
            ' The callers read Tables(0). Each one passes a new DataSet, so ImportTable is its
            ' only table.
            da.Fill(lDataset, "ImportTable")
            cn.Close()

        Catch ex As Exception
            ExcelConnection = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally
            ' Runs on every path, including the exception raised for an empty list. Closing an
            ' already closed connection is allowed, so the earlier Close calls do no harm here.
            If cn IsNot Nothing Then cn.Close()
        End Try


    End Function

End Class
