' Sets up the cell editors for two cash-flow entry grids, copies a chosen row from one grid into
' another, and fills in paired chart-of-account cells. The lookup methods work from the clicked
' column index. Each picks either a SQL lookup or a numeric input box and passes it to the grid
' through AddLookupData or AddNumberBox. Entity, transaction and account lookups are limited to
' clsData.GroupId, and all lookups run on clsConnection.strConnection. The posting routine refuses
' a row that already matches a row in the target grid. Otherwise it appends the row and, at entity
' level, works out forex and equity forex figures for it.
Imports FMergeBusiness
Imports System.Drawing
Imports System.Windows.Forms
Imports DrateTix

Partial Public Class clsWCashFlowWorking
    Inherits clsData

#Region "Local variable"

#End Region

#Region "Extented Function"

#Region "Movement Tab"
    ''' <summary>
    ''' Builds the editor for the clicked column of the movement grid. Columns 0–2 get SQL lookups,
    ''' 3, 4 and 7 get number boxes, and any other index gets nothing. The filter and ORDER BY text
    ''' is kept apart from the SELECT and passed to AddLookupData as its own argument.
    ''' </summary>
    Public Sub gf_MovementDatagridLookupColumn(ByRef cboSubCat As FMerge_LookUp, ByRef dgCommon As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef bIsGroupLevel As Boolean, ByRef intClickColumn As Integer, Optional ByRef sHeader As String = "")
        Dim strSQL As String
        Dim strSQLField As String
        Dim strSQLOrder As String

        Try
            strSQL = ""
            strSQLOrder = ""

            Select Case intClickColumn
                Case 0 'Entity Code
                    ' At group level the query joins the details table and lists only rows flagged
                    ' IsGroup. At entity level it reads the main entity table alone.
                    If bIsGroupLevel Then
                        strSQL = "SELECT A.Fin_Entity_Main_Code, B.Description FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN " & _
                                 "M_Entity_Details B WITH (NOLOCK) ON " & _
                                 "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code "

                        strSQLOrder = "WHERE Group_Code='" & clsData.GroupId & "' AND A.IsGroup='True' ORDER BY B.Description"

                    Else
                        strSQL = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"

                        ' With no entity chosen, every entity in the group is listed. Otherwise
                        ' the list is narrowed to the selected entity code. Single quotes are
                        ' doubled so that a quote in the code cannot end the SQL literal, so A'B
                        ' becomes A''B.
                        If cboEntity.Text.Trim = "" Then
                            strSQLOrder = "WHERE Group_Code='" & clsData.GroupId & "' ORDER BY Description"
                        Else
                            strSQLOrder = "WHERE Group_Code='" & clsData.GroupId & _
                                          "' AND       Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & _
                                          "' ORDER BY Description"
                        End If
                    End If

                    ' The Description column is the field named to AddLookupData for this lookup.
                    strSQLField = "Description"

                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strSQLOrder, strSQLField, , , , True)
                Case 1  'Header
                    strSQL = "SELECT Fin_HeaderCode, HeaderCode AS Code, Description FROM M_CashFlow_Header WITH (NOLOCK)"
                    ' The header with Fin_HeaderCode 2 is left out of the list.
                    strSQLOrder = "WHERE Fin_HeaderCode <> 2"
                    strSQLField = "Description"

                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strSQLOrder, strSQLField, , , , True)
                ' The transaction lookup depends on two inputs from the caller: the header passed
                ' in sHeader and the subcategory chosen in cboSubCat. Both are quote-escaped
                ' before they go into the filter.
                Case 2
                    strSQL = "SELECT A.Fin_TransactionHeaderCode, TransactionHeaderCode AS Code, Description FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) INNER JOIN " & _
                             "     M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " & _
                             "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode"

                    ' Only transaction headers flagged Show='True' for the current group are
                    ' offered.
                    strSQLOrder = "WHERE GroupCode='" & clsData.GroupId & "' AND " & _
                                  "Fin_HeaderCode='" & Replace(sHeader, "'", "''") & "' AND " & _
                                  "      Show='True' AND Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "'"
                    strSQLField = "Description"

                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strSQLOrder, strSQLField, , "ObreRix", "M_TransactionHeader", True)
                Case 3  'Amount
                    ' The Amount column gets a number box with a different first flag from the
                    ' Rate and Local Amount columns, which share the same settings.
                    dgCommon.AddNumberBox(True, 0, 0)
                Case 4, 7   'Rate, Local Amount
                    dgCommon.AddNumberBox(False, 13, 0)
            End Select

        Catch ex As Exception
            ' Errors go to the shared handler and are not rethrown, so the caller continues
            ' normally after a failed lookup setup.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Posts row iRowIndex of dgBottom into dgTop unless dgTop already holds an equivalent row.
    ''' sCheck selects the key column, SubGroup at group level or Entity otherwise. On success
    ''' blnRetrieveData is cleared for the caller.
    ''' </summary>
    Public Sub gs_MovementDataGridCellClick(ByRef bIsGroupLevel As Boolean, ByRef dgTop As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dgBottom As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef blnRetrieveData As Boolean, ByRef cboSubCategory As FMerge_LookUp)
        Dim i, iRow, iChkCol As Integer
        Dim sCheck As String
        Dim dForex, dEquityForex As Double

        Try
            sCheck = ""
            iChkCol = 0

            iRow = 0
            If bIsGroupLevel Then
                sCheck = "SubGroup"
            Else : sCheck = "Entity"
            End If

            With dgTop
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows whose key Tag is empty, such as a blank entry row, never count as
                        ' duplicates.
                        If IsDBStrNull(.Rows(i).Cells(sCheck).Tag) <> "" Then
                            ' A match needs the same key Tag, Header and TransDesc Tags, and
                            ' Amount value. Because the test uses And rather than AndAlso, every
                            ' comparison is evaluated even after one fails.
                            If .Rows(i).Cells(sCheck).Tag = dgBottom.Rows(iRowIndex).Cells(sCheck).Tag And IsDBStrNull(.Rows(i).Cells("Header").Tag) = IsDBStrNull(dgBottom.Rows(iRowIndex).Cells("Header").Tag) And IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) = IsDBStrNull(dgBottom.Rows(iRowIndex).Cells("TransDesc").Tag) And IsDBNumberNull(.Rows(i).Cells("Amount").Value) = IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("Amount").Value) Then
                                ' At group level Rate and EquityRate are not compared, so two
                                ' group rows that differ only in those values still count as
                                ' duplicates.
                                If bIsGroupLevel Then 'Cannot check down to the lowest level if at the group level
                                    iChkCol += 1
                                Else
                                    If IsDBNumberNull(.Rows(i).Cells("Rate").Value) = IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("Rate").Value) And IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) = IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("EquityRate").Value) Then
                                        iChkCol += 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With

            ' The count serves only as a flag: a single match is enough to refuse the post with a
            ' message.
            If iChkCol > 0 Then
                gclsError.gf_ErrorHandler("DuplicatedPostingFailed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
                With dgTop
                    .Rows.Add()
                    ' The new row is taken as second from last, which is the added row when the
                    ' grid keeps its trailing new-entry row. For example, with two data rows plus
                    ' that placeholder, Add gives four rows and iRow is 2.
                    iRow = .Rows.Count - 2

                    ' Both the Tag (lookup code) and the Value (displayed text) are copied,
                    ' because the duplicate check compares Tags.
                    .Rows(iRow).Cells(sCheck).Tag = dgBottom.Rows(iRowIndex).Cells(sCheck).Tag
                    .Rows(iRow).Cells(sCheck).Value = dgBottom.Rows(iRowIndex).Cells(sCheck).Value

                    .Rows(iRow).Cells("Header").Tag = dgBottom.Rows(iRowIndex).Cells("Header").Tag
                    .Rows(iRow).Cells("Header").Value = dgBottom.Rows(iRowIndex).Cells("Header").Value
                    ' Each copied cell is made white and editable so the user can adjust the
                    ' posted values.
                    .Rows(iRow).Cells("Header").Style.BackColor = Color.White
                    .Rows(iRow).Cells("Header").ReadOnly = False

                    .Rows(iRow).Cells("TransDesc").Tag = dgBottom.Rows(iRowIndex).Cells("TransDesc").Tag
                    .Rows(iRow).Cells("TransDesc").Value = dgBottom.Rows(iRowIndex).Cells("TransDesc").Value
                    .Rows(iRow).Cells("TransDesc").Style.BackColor = Color.White
                    .Rows(iRow).Cells("TransDesc").ReadOnly = False

                    .Rows(iRow).Cells("Amount").Value = dgBottom.Rows(iRowIndex).Cells("Amount").Value
                    .Rows(iRow).Cells("Amount").Style.BackColor = Color.White
                    .Rows(iRow).Cells("Amount").ReadOnly = False
                    .Rows(iRow).Cells("Amount").Selected = True

                    ' Only entity-level rows carry rate, local amount, forex and equity columns.
                    If Not bIsGroupLevel Then
                        .Rows(iRow).Cells("Rate").Value = dgBottom.Rows(iRowIndex).Cells("Rate").Value
                        .Rows(iRow).Cells("Rate").Style.BackColor = Color.White
                        .Rows(iRow).Cells("Rate").ReadOnly = False

                        .Rows(iRow).Cells("LocalAmount").Value = dgBottom.Rows(iRowIndex).Cells("LocalAmount").Value

                        ' gs_ComputeForexDifference returns its result through dForex. It works
                        ' from the row just copied, so Amount and Rate must be filled in before
                        ' this call.
                        dForex = 0.0
                        gs_ComputeForexDifference(.Rows(iRow).Cells(sCheck).Tag, cboPeriod, IsDBNumberNull(.Rows(iRow).Cells("Amount").Value), IsDBNumberNull(.Rows(iRow).Cells("Rate").Value), dForex, cboSubCategory, False, dgTop, iRow)
                        .Rows(iRow).Cells("Forex").Value = clsExtended.FormatNumber(dForex)
                        .Rows(iRow).Cells("LocalAmount").Selected = True

                        .Rows(iRow).Cells("EquityRate").Value = dgBottom.Rows(iRowIndex).Cells("EquityRate").Value
                        .Rows(iRow).Cells("EquityRate").Style.BackColor = Color.White
                        .Rows(iRow).Cells("EquityRate").ReadOnly = False

                        ' Equity amount is Amount times EquityRate, rounded to whole units with
                        ' Math.Round's default round-half-to-even. For example, 1,000 × 4.1235 =
                        ' 4,123.5 gives 4,124, while 4,122.5 would give 4,122.
                        dEquityForex = IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("Amount").Value) * IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("EquityRate").Value)
                        dEquityForex = Math.Round(dEquityForex, 0)
                        .Rows(iRow).Cells("EquityAmount").Value = clsExtended.FormatNumber(dEquityForex)

                        ' dEquityForex is reused here as the output of the equity forex
                        ' difference, so it is reset before the call.
                        dEquityForex = 0.0
                        gs_ComputeEquityForexDifference(.Rows(iRow).Cells(sCheck).Tag, cboPeriod, IsDBNumberNull(.Rows(iRow).Cells("Amount").Value), IsDBNumberNull(.Rows(iRow).Cells("EquityRate").Value), dEquityForex, cboSubCategory, dgTop, iRow, False)
                        .Rows(iRow).Cells("EquityForex").Value = clsExtended.FormatNumber(dEquityForex)
                        .Rows(iRow).Cells("EquityAmount").Selected = True
                    End If
                End With

                ' Clearing the ByRef flag tells the caller that the grid now holds unsaved posted
                ' data.
                blnRetrieveData = False
                gclsError.gf_ErrorHandler("PostSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

#Region "Transfer Tab"
    ''' <summary>
    ''' Builds the editor for the clicked column of the transfer grid. Column 0 uses the same entity
    ''' lookup as the movement grid, columns 1–4 use the account lookup, and 5, 6 and 9 use number
    ''' boxes. Any other column gets no editor.
    ''' </summary>
    Public Sub gf_TransferDatagridLookupColumn(ByRef dgCommon As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp, ByRef bIsGroupLevel As Boolean, ByRef intClickColumn As Integer)
        Dim strSQL As String
        Dim strSQLField As String
        Dim strSQLOrder As String

        Try
            strSQL = ""
            strSQLOrder = ""

            Select Case intClickColumn
                Case 0 'Entity Code
                    If bIsGroupLevel Then
                        strSQL = "SELECT A.Fin_Entity_Main_Code, B.Description FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN " & _
                                 "M_Entity_Details B WITH (NOLOCK) ON " & _
                                 "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code "

                        strSQLOrder = "WHERE Group_Code='" & clsData.GroupId & "' AND A.IsGroup='True' ORDER BY B.Description"

                    Else
                        strSQL = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"

                        If cboEntity.Text.Trim = "" Then
                            strSQLOrder = "WHERE Group_Code='" & clsData.GroupId & "' ORDER BY Description"
                        Else
                            strSQLOrder = "WHERE Group_Code='" & clsData.GroupId & _
                                          "' AND       Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & _
                                          "' ORDER BY Description"
                        End If
                    End If

                    strSQLField = "Description"

                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strSQLOrder, strSQLField, , , , True)
                Case 1, 2, 3, 4
                    ' Columns 1–4 share one account lookup, which differs only in the field it
                    ' shows.
                    gf_TransferDatagridLookupColumnDetail(dgCommon, intClickColumn)
                Case 5      'Amount
                    dgCommon.AddNumberBox(False, 0, 0)
                Case 6, 9   'Malaysia, Foreign
                    dgCommon.AddNumberBox(False, 13, 0)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Offers fourth-level chart-of-account codes for the current group. The code walks the joins
    ''' up to level one and keeps only accounts whose top level has Type='BS', sorted by account
    ''' code.
    ''' </summary>
    Private Sub gf_TransferDatagridLookupColumnDetail(ByRef dgCommon As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)
        Dim strSQL As String
        Dim strSQLField As String
        Dim strSQLOrder As String

        Try
            strSQL = ""
            strSQLOrder = ""

            Select Case intClickColumn
                Case 1, 2, 3, 4 'Source, Transfer Account Code, Transfer Account Desc
                    strSQL = "SELECT Fin_COA_Code, COA_Code AS Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN " & _
                             "M_COA_LevelThree B WITH (NOLOCK) ON " & _
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                             "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                    strSQLOrder = "WHERE A.GroupCode='" & clsData.GroupId & "' AND D.Type='BS' ORDER BY COA_Code"

                    ' Odd columns show the account code and even columns the description.
                    ' gf_GetChartOfAccDesc relies on this pairing to fill the other cell of each
                    ' pair.
                    If intClickColumn = 1 Or intClickColumn = 3 Then
                        strSQLField = "Code"
                    Else : strSQLField = "Description"
                    End If

                    dgCommon.AddLookupData(dgCommon.Columns(intClickColumn).Tag, clsConnection.strConnection, strSQL, strSQLOrder, strSQLField, , "ObreRix", "M_COA_LevelFour", True)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "Movement DataGridView"
    ''' <summary>
    ''' After an account is chosen, reads the first selected cell's Tag, fetches that account, and
    ''' fills the other cell of the code/description pair on the same row.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByVal dgvDetails As FMerge_DataGridViewEntry, ByVal iCol As Integer)
        Dim dsDetails As DataSet
        Dim iColumn As Integer

        Try
            dsDetails = New DataSet

            ' Nothing is fetched when the selected cell has no Tag yet.
            If IsDBStrNull(dgvDetails.SelectedCells(0).Tag) > "" Then
                dsDetails = pclsCOA_LevelFour.gf_RetrieveRecord(dgvDetails.SelectedCells(0).Tag, "All")
                With dsDetails
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            ' Only the first returned row is used. When no record comes back, the
                            ' paired cell keeps its old contents.
                            If .Rows.Count > 0 Then
                                iColumn = iCol
                                Select Case iCol
                                    ' A pick in a code column fills the description column to its
                                    ' right, so column 3 writes column 4.
                                    Case 1, 3
                                        iColumn += 1
                                        dgvDetails(iColumn, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0).Item("Fin_COA_Code")
                                        dgvDetails(iColumn, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0).Item("Description")
                                    ' A pick in a description column fills the code column to its
                                    ' left, so column 2 writes column 1. Both cells of the pair
                                    ' end up with the same Fin_COA_Code Tag.
                                    Case 2, 4
                                        iColumn -= 1
                                        dgvDetails(iColumn, dgvDetails.SelectedCells(0).RowIndex).Tag = .Rows(0).Item("Fin_COA_Code")
                                        dgvDetails(iColumn, dgvDetails.SelectedCells(0).RowIndex).Value = .Rows(0).Item("COA_Code")
                                End Select
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            ' Errors while fetching the account are passed to the shared handler, leaving the grid
            ' as it was.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#End Region

End Class
