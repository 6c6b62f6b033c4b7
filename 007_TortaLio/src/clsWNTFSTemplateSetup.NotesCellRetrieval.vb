' Loads the value cells of one notes template into a table the caller supplies. One joined query,
' keyed by the template code, is run through clsConnection.gf_NewExecuteDataset. Each result row
' is copied into a new row of dtblNotesCell. The seven-argument overload calls this after loading
' row options and before loading extras, so both overloads fill the same table. The result is True
' when the copy finishes and False after any exception goes to the error handler.
Imports FMergeBusiness

Partial Public Class clsWNTFSTemplateSetup
    Inherits clsData

    ''' <summary>
    ''' Neither argument is reassigned. dtblNotesCell is changed in place, so the caller sees the
    ''' new rows through its own reference.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFin_Notes_Code As String, ByRef dtblNotesCell As DataTable) As Boolean
        Try
            Dim sCriteria As String = ""
            Dim objDs As New DataSet

            ' The code is put in a SQL literal with single quotes doubled, so A'1 becomes A''1.
            ' DISTINCT removes duplicate cell rows. The inner joins drop any cell whose
            ' sub-category, sub-transaction, main codes or row value has no match. Row
            ' descriptions come only from the Notes_Row_Values2 parameters.
            sCriteria = "SELECT DISTINCT A.Fin_Notes_SubCategory_Code, " & _
                        "B.Code AS SubCatCode, " & _
                        "B.Description AS SubCat, " & _
                        "C.Fin_Notes_MainCategory_Code, " & _
                        "       Fin_Notes_CategoryType_Code, " & _
                        "A.Fin_Notes_SubTranx_Code, " & _
                        "D.Code AS SubTranxCode, " & _
                        "D.Description AS SubTranx, " & _
                        "       E.Fin_Notes_MainTranx_Code, " & _
                        "Fin_Notes_Section_Code, " & _
                        "Row_Values, " & _
                        "F.Description" & _
                        " FROM M_NotesV2_Setup_CellType A WITH (NOLOCK)" & _
                        " INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) ON " & _
                        "     A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code " & _
                        "     INNER JOIN M_Notes_MainCategory C WITH (NOLOCK) ON " & _
                        "B.Fin_Notes_MainCategory_Code = C.Fin_Notes_MainCategory_Code " & _
                        "     INNER JOIN M_Notes_SubTranx D WITH (NOLOCK) ON " & _
                        "A.Fin_Notes_SubTranx_Code = D.Fin_Notes_SubTranx_Code " & _
                        "     INNER JOIN M_Notes_MainTranx E WITH (NOLOCK) ON " & _
                        "D.Fin_Notes_MainTranx_Code = E.Fin_Notes_MainTranx_Code " & _
                        "     INNER JOIN M_SystemParameter F WITH (NOLOCK) ON " & _
                        "Row_Values = ParameterID" & _
                        " WHERE " & _
                        "Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND " & _
                        "ParameterType = 'Notes_Row_Values2'"
            ' The rows are cleared before the query runs. If the query then throws, the table is
            ' left empty and the method returns False, so old cells never survive a failed load.
            dtblNotesCell.Rows.Clear()
            ' WITH (NOLOCK) reads without waiting on locks, so the result can include uncommitted
            ' rows.
            objDs = clsConnection.gf_NewExecuteDataset(sCriteria)
            With objDs
                ' A result with no tables or no rows leaves dtblNotesCell empty and still returns
                ' True. A template with no matching cells therefore looks like a successful empty
                ' load.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim drRowCell As DataRow
                            ' The query has no ORDER BY, so rows are appended in whatever order
                            ' the server returns them.
                            For i As Integer = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    ' dtblNotesCell must already have all twelve columns named
                                    ' below. The query's Description is stored in Row_ValuesDesc.
                                    drRowCell = dtblNotesCell.NewRow
                                    ' Values are copied as they are, including DBNull. For
                                    ' example, two matching cells give two rows, each with its
                                    ' parameter text in Row_ValuesDesc.
                                    drRowCell.Item("Fin_Notes_SubCategory_Code") = .Item("Fin_Notes_SubCategory_Code")
                                    drRowCell.Item("SubCatCode") = .Item("SubCatCode")
                                    drRowCell.Item("SubCat") = .Item("SubCat")
                                    drRowCell.Item("Fin_Notes_MainCategory_Code") = .Item("Fin_Notes_MainCategory_Code")
                                    drRowCell.Item("Fin_Notes_CategoryType_Code") = .Item("Fin_Notes_CategoryType_Code")
                                    drRowCell.Item("Fin_Notes_SubTranx_Code") = .Item("Fin_Notes_SubTranx_Code")
                                    drRowCell.Item("SubTranxCode") = .Item("SubTranxCode")
                                    drRowCell.Item("SubTranx") = .Item("SubTranx")
                                    drRowCell.Item("Fin_Notes_MainTranx_Code") = .Item("Fin_Notes_MainTranx_Code")
                                    drRowCell.Item("Fin_Notes_Section_Code") = .Item("Fin_Notes_Section_Code")
                                    drRowCell.Item("Row_Values") = .Item("Row_Values")
                                    drRowCell.Item("Row_ValuesDesc") = .Item("Description")
                                    dtblNotesCell.Rows.Add(drRowCell)
                                End With
                            Next
                        End If
                    End With
                End If
            End With
            ' True means the copy loop finished, whether it added zero rows or many.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
End Class
