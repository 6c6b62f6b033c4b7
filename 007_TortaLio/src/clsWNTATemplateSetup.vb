' Supplies the helpers of a notes template setup screen. They compute the spreadsheet column
' letter that follows a given one, attach account and system-parameter lookups to grids and combo
' boxes, and export a local report to an .xls file. They also read and check a template worksheet
' through OLE DB, and build the Extra and RowOption tables the template grid keeps per cell and
' per row. Most results come back through ByRef arguments. The two column-letter overloads work as
' a pair: the public one turns each letter into a character code and carries overflow leftward,
' then hands each code to the private one, which appends one letter.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports DrateTix
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Reporting.WinForms

Public Class clsWNTATemplateSetup
    Inherits clsData

#Region "Function"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Appends to sRtnHeaderText the column name that follows sHeaderText, so the caller must pass
    ''' an empty string or a prefix. For example, "C" gives "D", "Z" gives "AA" and "AZ" gives "BA".
    ''' The limit 90 is Asc("Z"), so the arithmetic assumes uppercase letters. A blank or empty
    ''' header appends nothing.
    ''' </summary>
    Public Function splitLastColumnNameString(ByRef sHeaderText As String, ByRef sRtnHeaderText As String) As Boolean
        Dim iAsciiAliasName As Integer
        Dim arrAsciiAliasName() As String
        Dim arrAsciiAliasName2() As String
        Dim sAliasName As String
        Dim sAliasName2 As String
        Dim arrAsciiTmp() As String
        Dim iCount As Integer
        Dim iTmp As Integer
        Dim iTmp2 As Integer

        sAliasName = Trim(sHeaderText)

        ' One letter: step its code by one and let the private overload wrap 91 into "AA".
        If Len(sAliasName) = 1 Then
            iAsciiAliasName = Asc(sAliasName) + 1
            splitLastColumnNameString(iAsciiAliasName, sRtnHeaderText)
        ElseIf Len(sAliasName) > 1 Then
            ' Several letters: each slot first holds one character. It is later tagged with
            ' "|code" for the output code and, when a carry arrives from the right, with "\carry".
            ReDim arrAsciiAliasName(sAliasName.Length - 1)
            sAliasName2 = sAliasName

            For iTmp = 0 To sAliasName.Length - 1
                arrAsciiAliasName(iTmp) = sAliasName2.Substring(0, 1)

                If sAliasName2.Length > 1 Then sAliasName2 = sAliasName2.Substring(1)
            Next

            ' Walk right to left so that a carry written into slot iTmp - 1 is seen when that slot
            ' is processed.
            For iTmp = arrAsciiAliasName.Length - 1 To 0 Step -1
                If iTmp = arrAsciiAliasName.Length - 1 Then
                    iAsciiAliasName = Asc(arrAsciiAliasName(iTmp)) + 1

                    ' Past Z: the slot keeps the code minus 26 (91 becomes 65, "A"). The left
                    ' neighbour gets "\1", since iAsciiAliasName - 90 is 1 here.
                    If iAsciiAliasName > 90 Then        'More than Z
                        arrAsciiAliasName(iTmp) = arrAsciiAliasName(iTmp) & "|" & iAsciiAliasName - 26

                        arrAsciiAliasName(iTmp - 1) = arrAsciiAliasName(iTmp - 1) & "\" & iAsciiAliasName - 90
                    Else
                        arrAsciiAliasName(iTmp) = arrAsciiAliasName(iTmp) & "|" & iAsciiAliasName
                    End If
                Else
                    If arrAsciiAliasName(iTmp).Contains("\") Then
                        arrAsciiTmp = Split(arrAsciiAliasName(iTmp), "\")

                        ' Add the carry to the letter's code; for example, "A\1" gives 65 + 1 =
                        ' 66, which is "B".
                        iAsciiAliasName = Asc(arrAsciiTmp(0)) + arrAsciiTmp(arrAsciiTmp.Length - 1)

                        If iAsciiAliasName > 90 Then        'More than Z
                            ' A carry out of the leftmost letter has no slot to go to, so its code
                            ' stays above 90. The private overload then prints it as "A" plus the
                            ' wrapped letter, so "ZZ" gives "AAA".
                            If iTmp <> 0 Then
                                arrAsciiAliasName(iTmp) = arrAsciiAliasName(iTmp) & "|" & iAsciiAliasName - 26

                                arrAsciiAliasName(iTmp - 1) = arrAsciiAliasName(iTmp - 1) & "\" & iAsciiAliasName - 90
                            Else
                                arrAsciiAliasName(iTmp) = arrAsciiAliasName(iTmp) & "|" & iAsciiAliasName
                            End If
                        Else
                            arrAsciiAliasName(iTmp) = arrAsciiAliasName(iTmp) & "|" & iAsciiAliasName
                        End If
                    Else
                        ' Letters left of the increment that receive no carry keep their own code.
                        iAsciiAliasName = Asc(arrAsciiAliasName(iTmp))
                        arrAsciiAliasName(iTmp) = arrAsciiAliasName(iTmp) & "|" & iAsciiAliasName
                    End If
                End If
            Next

            ' Emit the letters left to right from the code after the last "|" of each slot;
            ' "A\1|66" yields 66.
            For iTmp2 = 0 To arrAsciiAliasName.Length - 1
                arrAsciiAliasName2 = Split(arrAsciiAliasName(iTmp2), "|")
                splitLastColumnNameString(CInt(arrAsciiAliasName2(arrAsciiAliasName2.Length - 1)), sRtnHeaderText)
            Next
        End If
    End Function

    ''' <summary>
    ''' Appends one letter for a character code: up to 90 the character itself, above it "A"
    ''' followed by the code minus 26, so 91 gives "AA". Errors from ConvertFromUtf32, such as an
    ''' invalid code point, are swallowed and append nothing.
    ''' </summary>
    Private Function splitLastColumnNameString(ByRef iValue As Integer, ByRef sRtnHeaderText As String) As Boolean
        Try
            If Not iValue > 90 Then
                sRtnHeaderText = sRtnHeaderText & Char.ConvertFromUtf32(iValue)
            Else
                sRtnHeaderText = sRtnHeaderText & "A" & Char.ConvertFromUtf32(iValue - 26)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Attaches the account lookup to the clicked grid column. Only columns 1 and 2 (iClickColumn -
    ''' 1 being 0 or 1) get one; other columns are left as they are.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgFormula As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Dim sSQLSource As String
        Dim sReturnValue As String
        Dim sWhereClause As String

        Try
            sWhereClause = ""

            Select Case iClickColumn - 1
                Case 0, 1
                    ' The inner joins limit the list to level-four accounts whose level-three,
                    ' level-two and level-one parents all exist.
                    sSQLSource = "SELECT M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account],M_COA_LevelFour.Description FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                                "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code "

                    ' Restricts the list to the current group and sorts by the account code's
                    ' numeric value, so "10" follows "9" rather than "1".
                    sWhereClause = "WHERE M_COA_LevelFour.GroupCode='" & clsData.GroupId & "' ORDER BY CAST(COA_Code as NUMERIC)"

                    ' The lookup returns the Account alias, which is COA_Code, not Fin_COA_Code.
                    sReturnValue = "Account"
                    dgFormula.AddLookupData(dgFormula.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQLSource, sWhereClause, sReturnValue, "", "", "", True)

            End Select
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The forex ranges of the detail dialog are account ranges as well, picked from the same list
    ''' as the chart-of-account ranges; the parent form needs nothing from this list.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgFormula As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef objParentForm As Object)
        gf_DatagridLookupColumn(dgFormula, iClickColumn)
    End Sub

    ''' <summary>
    ''' A range grid of the detail dialog has the layout of the notes template's account range
    ''' grid: the row number, then the From and To account lookups in columns 1 and 2.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgCustomDetail As FMerge_DataGridViewEntry) As Boolean
        ' A new instance is built on each call, so no state is shared with this class.
        Return New clsWNTFSTemplateSetup().gf_IntializeCOADGV(dgCustomDetail)
    End Function

    ''' <summary>
    ''' Renders the embedded report as Excel and writes it to strLocation\stringName.xls,
    ''' overwriting any file already there. Returns False without rendering when inDataset has no
    ''' tables. Errors from rendering or from opening the file are not caught and reach the caller.
    ''' </summary>
    Public Function gf_ExecuteExcel(ByRef blnSpecial As Boolean, ByRef RptViewer As Microsoft.Reporting.WinForms.ReportViewer, _
                               ByVal inDataset As System.Data.DataSet, ByRef sReportName As String, ByRef sDatasetSource As String, _
                               ByRef sEmbeddedReportName As String, ByRef stringName As String, _
                               Optional ByVal sCompanyName As String = "", Optional ByVal sPeriod As String = "", Optional ByVal strLocation As String = "") As Boolean
        Dim strTemplateName As String
        Dim bytes() As Byte
        Dim renderedExtension As String
        Dim encoding As String
        Dim mimetype As String
        Dim streamids As String()
        Dim warnings As Microsoft.Reporting.WinForms.Warning() = Nothing
        Dim fs As System.IO.FileStream
        Dim param() As ReportParameter
        Dim strFileName As String

        streamids = Nothing
        renderedExtension = ""
        encoding = ""
        mimetype = ""

        strFileName = strLocation & "\" & stringName & ".xls"

        ReDim param(1)
        ' Reset comes before the resource and data sources are set, so none of a previous report's
        ' definition or data sources remains.
        RptViewer.Reset()
        RptViewer.LocalReport.ReportEmbeddedResource = "TortaLio." & sEmbeddedReportName
        RptViewer.Name = sReportName

        If inDataset.Tables.Count > 0 Then
            For i As Integer = 0 To inDataset.Tables.Count - 1
                ' Each table is registered under its own TableName, so table names have to match
                ' the dataset names the report definition uses.
                RptViewer.LocalReport.DataSources.Add(New ReportDataSource(inDataset.Tables(i).TableName, inDataset.Tables(i)))
            Next
        Else
            Return False
        End If

        param(0) = New ReportParameter("ReportName", sReportName)
        param(1) = New ReportParameter("CompanyName", sCompanyName)

        ' Only ReportName and CompanyName are passed to the report.
        RptViewer.LocalReport.SetParameters(New ReportParameter() {param(0), param(1)})
        RptViewer.Refresh()

        bytes = RptViewer.LocalReport.Render("Excel", Nothing, renderedExtension, encoding, mimetype, streamids, warnings)

        fs = New System.IO.FileStream(strFileName, System.IO.FileMode.Create)

        Try
            fs.Write(bytes, 0, bytes.Length)
            gf_ExecuteExcel = True

        Catch ex As Exception
            Return False
        Finally
            fs.Flush()
            fs.Dispose()
            ' The viewer is disposed after every render that reaches this Try, so the caller
            ' cannot reuse it.
            RptViewer.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Reads the sheet ExcelSheetName (a name such as "Sheet1$", placed in brackets) from the
    ''' workbook at strLocation. Without a header, the first read replaces lDataset. With a header,
    ''' the sheet is filled into the caller's lDataset, which must already exist, only when every
    ''' row that has both a Column Header and a Row Header also has a Cell value. Any failure
    ''' returns False and shows the InvalidIncorrectFile error.
    ''' </summary>
    Public Function ExcelConnectionMP(ByRef strLocation As String, ByRef lDataset As DataSet, ByRef ExcelSheetName As String, ByRef blnWithHeader As Boolean) As Boolean
        ' The Extended Properties value opens with a quote here and is closed after HDR and IMEX
        ' are appended below. IMEX=1 makes the driver read mixed-type columns as text.
        Dim strConn As String = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & strLocation & "; Extended Properties=""Excel 12.0 Xml;"
        Dim oconn As OleDbConnection
        Dim objCmdSelect As OleDbCommand
        Dim objAdapter1 As OleDbDataAdapter
        Dim strExcel As String
        Dim dataset As DataSet
        Dim dt As DataTable = New DataTable
        Dim dsExcel As DataSet = New DataSet
        Dim rows() As DataRow
        Dim lDataset2 As DataSet

        If blnWithHeader = True Then
            strConn = strConn & "HDR=YES;IMEX=1;"""
        Else
            strConn = strConn & "HDR=NO;IMEX=1;"""
        End If

        ' Starts as success; only the invalid-template and exception paths set it to False.
        ExcelConnectionMP = True

        oconn = New OleDbConnection(strConn)
        objCmdSelect = New OleDbCommand
        objAdapter1 = New OleDbDataAdapter

        strExcel = ""

        Try
            objCmdSelect.CommandText = "SELECT * FROM [" & ExcelSheetName & "]"
            objAdapter1.SelectCommand = objCmdSelect
            objAdapter1.SelectCommand.Connection = oconn

            lDataset2 = New DataSet
            oconn.Open()
            objAdapter1.Fill(lDataset2, "ImportTable")
            oconn.Close()

            If blnWithHeader = False Then
                lDataset = lDataset2
            Else
                ' The type of the first column decides how an empty Cell is recognised: null or 0
                ' for a numeric column, otherwise null or an empty string. The filters need
                ' columns named Cell, Column Header and Row Header. If any is missing, Select
                ' throws and the catch reports an invalid file.
                If lDataset2.Tables(0).Columns(0).DataType.ToString = "System.Double" Or lDataset2.Tables(0).Columns(0).DataType.ToString = "System.Decimal" Or lDataset2.Tables(0).Columns(0).DataType.ToString = "System.Int32" Or lDataset2.Tables(0).Columns(0).DataType.ToString = "System.Int16" Or lDataset2.Tables(0).Columns(0).DataType.ToString = "System.Int64" Then
                    'compare templateAmount to 0
                    rows = lDataset2.Tables(0).Select("ISNULL(Cell,0) = 0 AND ISNULL([Column Header],'') <> '' AND ISNULL([Row Header],'') <> ''")

                Else
                    'template amount is string columns
                    rows = lDataset2.Tables(0).Select("ISNULL(Cell,'') = '' AND ISNULL([Column Header],'') <> '' AND ISNULL([Row Header],'') <> ''")

                End If

                ' With no incomplete rows, the sheet is read again into the caller's dataset; Fill
                ' adds rows to any ImportTable already in it.
                If rows.Length = 0 Then
                    objCmdSelect.CommandText = "SELECT * FROM [" & ExcelSheetName & "]"
                    objAdapter1.SelectCommand = objCmdSelect
                    objAdapter1.SelectCommand.Connection = oconn

                    oconn.Open()
                    objAdapter1.Fill(lDataset, "ImportTable")
                    oconn.Close()
                Else
                    'IFRS_GUI_080: Invalid format of template file
                    ExcelConnectionMP = False
                    gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                End If
            End If
        Catch ex As Exception
            ExcelConnectionMP = False
            'IFRS_GUI_080: Invalid format of template file
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        Finally
            ' Runs on every path, closing the connection even when Fill or Select threw.
            objCmdSelect.Dispose()
            oconn.Close()
        End Try
    End Function

    ''' <summary>
    ''' With blnCheckColumn True, returns the index of the right-most column holding any non-blank
    ''' cell; otherwise, the index of the bottom-most such row. For example, a sheet whose cells are
    ''' all empty past column 3 returns 3. A table that is entirely blank, has no columns or rows,
    ''' or throws returns 0, the same value as when only index 0 is filled.
    ''' </summary>
    Public Function gf_ImportIndex(ByRef lDSTemplate As DataSet, ByRef blnCheckColumn As Boolean) As Integer
        Dim iIndex As Integer
        Dim iIndex2 As Integer
        Dim iColumn As Integer

        Try

            iIndex = 0
            With lDSTemplate.Tables(0)
                If blnCheckColumn = True Then
                    For iColumn = .Columns.Count - 1 To 0 Step -1
                        iIndex = iColumn
                        For iIndex2 = 0 To .Rows.Count - 1

                            ' A cell counts as filled when IsDBStrNull gives anything other than
                            ' an empty string. The first hit ends both loops with iIndex on that
                            ' column.
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iIndex2).Item(iColumn)) <> "" Then GoTo ExitFunction
                        Next
                    Next
                Else
                    For iIndex2 = .Rows.Count - 1 To 0 Step -1
                        iIndex = iIndex2
                        For iColumn = 0 To .Columns.Count - 1
                            If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iIndex2).Item(iColumn)) <> "" Then GoTo ExitFunction
                        Next
                    Next
                End If
            End With
        Catch ex As Exception
            iIndex = 0
        End Try
ExitFunction:
        Return iIndex

    End Function

    ''' <summary>
    ''' Maps a user-entered account code to its Fin_COA_Code within the current group. Returns "0"
    ''' when no account matches or the query fails. Single quotes in the code are doubled so they
    ''' stay inside the SQL literal.
    ''' </summary>
    Public Function gf_ImportRetrieveCOARecord(ByRef sCOACode As String) As String
        Dim sSQLSource As String
        Dim sSQLCmd As String

        Dim lDataset As DataSet

        Try
            gf_ImportRetrieveCOARecord = "0"

            sSQLSource = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND COA_Code = '" & Replace(sCOACode, "'", "''") & "'"
            lDataset = clsConnection.gf_ExecuteDataset(sSQLSource)

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' If several rows match, the first one returned is used.
                            gf_ImportRetrieveCOARecord = .Rows(0).Item("Fin_COA_Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ImportRetrieveCOARecord = "0"
        End Try

    End Function

    ''' <summary>
    ''' Points four lookups at M_SystemParameter, each filtered to one ParameterType and returning
    ''' Description. Only the row style list sets an explicit order.
    ''' </summary>
    Public Function gf_IntializeFormV2(ByRef cboFontStyle As FMerge_LookUp, ByRef cboRowStyle As FMerge_LookUp, ByRef cboRateOption As FMerge_LookUp, ByRef cboVisibleOption As FMerge_LookUp) As Boolean
        Dim sSQLSource As String
        Dim sReturnValue As String

        Try

            sSQLSource = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "

            sReturnValue = "Description"
            With cboFontStyle
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sSQLSource
                .WhereClause = "WHERE ParameterType = 'Notes_Row_FontStyle'"
                .ReturnValue = sReturnValue
            End With

            With cboRowStyle
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sSQLSource
                .WhereClause = "WHERE ParameterType = 'Notes_Row_StyleOption'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = sReturnValue
            End With

            With cboRateOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sSQLSource
                .WhereClause = "WHERE ParameterType = 'Notes_Row_RateOption'"
                .ReturnValue = sReturnValue
            End With

            With cboVisibleOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = sSQLSource
                ' The visible option list leaves out the parameter whose ParameterID is 3.
                .WhereClause = "WHERE ParameterType = 'Notes_Row_HiddenStyle' AND ParameterID <> '3'"
                .ReturnValue = sReturnValue
            End With

        Catch ex As Exception

        End Try

    End Function
#End Region

    ''' <summary>
    ''' Recreates dtblExtra empty with the Extra columns the template grid keeps per cell, all as
    ''' text like the NTFS twin's Extra table.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dtblExtra As DataTable) As Boolean
        Try
            ' A new table is assigned to the caller's variable, so any other reference to the old
            ' table keeps its rows.
            dtblExtra = New DataTable
            With dtblExtra
                .TableName = "Extra"
                For Each sColumn As String In New String() {"ColumnCode", "RowCode", "ExtraType", "RowIndex", "FromRange", "FromCOACode", _
                                                             "ToRange", "ToCOACode", "ForwardOption", "Formula", "UserInputSetting", "Nature", _
                                                             "FormulaOption", "ValidatedZero", "Fin_TransactionHeaderCode", "CFNature", _
                                                             "Fin_TransferSubCatCode", "CFTransferSubCatNature"}
                    ' Every column is text, so numeric entries such as RowIndex are stored as
                    ' strings and readers must convert them.
                    .Columns.Add(sColumn, GetType(System.String))
                Next
            End With
            gf_IntializeForm = True
        Catch ex As Exception
            gf_IntializeForm = False
        End Try
    End Function

    ''' <summary>
    ''' Recreates dtblRowOption empty with the row code and its visible option.
    ''' </summary>
    Public Function gf_IntializeRowOptionTable(ByRef dtblRowOption As DataTable) As Boolean
        Try
            dtblRowOption = New DataTable
            With dtblRowOption
                .TableName = "RowOption"
                .Columns.Add("RowCode", GetType(System.String))
                .Columns.Add("VisibleTag", GetType(System.String))
            End With
            gf_IntializeRowOptionTable = True
        Catch ex As Exception
            gf_IntializeRowOptionTable = False
        End Try
    End Function

    ''' <summary>
    ''' A row may be removed only when no formula of another row refers to it. A reference is a
    ''' column letter run followed by the row number, e.g. "G7" or "G5:G7" for row 7.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dtblExtra As DataTable, ByVal sRowCode As String) As Boolean
        gf_Validate = True
        Try
            ' The removed row's own formulas are excluded, so a row that refers to itself does not
            ' block its removal.
            Dim drFormula() As DataRow = dtblExtra.Select("ExtraType = 'Formula' AND RowCode <> '" & Replace(sRowCode, "'", "''") & "'")
            For i As Integer = 0 To drFormula.Length - 1
                ' Formulas are upper-cased so lowercase references count. The captured digits are
                ' compared as text with sRowCode, so removing row 7 is blocked by "g5:g7" but not
                ' by "H70" or "G07".
                For Each mRef As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(CStr(drFormula(i).Item("Formula")).ToUpper, "[A-Z]+([0-9]+)")
                    If mRef.Groups(1).Value = sRowCode Then
                        ' The message is shown here before returning False, so callers need not
                        ' report the reason.
                        MsgBox("Row " & sRowCode & " is used in the formula of row " & drFormula(i).Item("RowCode") & " and cannot be removed.", MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Next
            Next
        Catch ex As Exception
            ' Any error, such as a null Formula that CStr cannot convert, makes the row count as
            ' not removable.
            gf_Validate = False
        End Try
    End Function

End Class
