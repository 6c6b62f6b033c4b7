''' <summary>
''' Drives a journal-entry segment screen where three lookup combos (business segment, customer
''' location, assets location) share one system-parameter query and a details grid holds per-account
''' rows whose columns 9, 10 and 11 hold the chosen segments. The initializer sets up the combos,
''' gives each a Tag text, and lays out the grid. pf_cboTextChange then uses that Tag to find the
''' grid column whose header matches and copies the combo's text into every row. Validation runs
''' either for the whole form or for the one selected cell, chosen by column number.
''' gf_RetrieveRecord reads a journal's stored segment values back from the journal tables.
''' </summary>
Public Class clsJournalEntrySegment
    Inherits clsData

#Region "Interface functions and subs which has to be inplemented"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

    ''' <summary>
    ''' Each combo's Tag is set to a header text so pf_cboTextChange can later find its grid column.
    ''' Column widths scale with header length: a header of 8 characters gets 48 in the ×6 column
    ''' and 176 in the ×22 column. Any exception, such as a missing column name, is caught and
    ''' discarded, so the column settings after the failing one are not applied.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboBusiness As DrateTix.FMerge_LookUp, ByRef cboLocation As DrateTix.FMerge_LookUp, _
                                     ByRef cboAssets As DrateTix.FMerge_LookUp, ByRef dgvDetailsSegment As DrateTix.FMerge_DataGridView) As Boolean
        Try

            ' The Tag is set after the private overload runs, and each of the three combos gets
            ' the same JournalSegment query.
            gf_IntializeForm(cboBusiness)
            cboBusiness.Tag = "Business Segment"
            gf_IntializeForm(cboLocation)
            cboLocation.Tag = "Customer Location"
            gf_IntializeForm(cboAssets)
            cboAssets.Tag = "Assets Location"

            With dgvDetailsSegment
                .ReadOnly = False
                .Columns("Fin_COA_Code").Visible = False
                .Columns("Fin_Period_Code").Visible = False
                .Columns("COA_Code").Width = Len(.Columns("COA_Code").HeaderText) * 6
                .Columns("COA_Code").ReadOnly = True
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 22
                .Columns("Description").ReadOnly = True
                .Columns("Debit").Visible = False
                .Columns("Credit").Visible = False
                ' The three segment-code columns are hidden but stay writable, unlike the
                ' read-only code and description columns above.
                .Columns("Fin_IndustriesCode").Visible = False
                .Columns("Fin_IndustriesCode").ReadOnly = False
                .Columns("Fin_Customer_Location").Visible = False
                .Columns("Fin_Customer_Location").ReadOnly = False
                .Columns("Fin_Customer_Assets").Visible = False
                .Columns("Fin_Customer_Assets").ReadOnly = False

            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Resolves separately from the public overload by its single parameter. It only stores the
    ''' connection, query text, where clause and the column to return on the lookup; the base query
    ''' and the filter are kept as separate strings.
    ''' </summary>
    Private Overloads Sub gf_IntializeForm(ByRef cboLookUp As DrateTix.FMerge_LookUp)
        Dim sSQL, sWhereClause As String

        sSQL = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
        sWhereClause = "WHERE ParameterType = 'JournalSegment'"

        With cboLookUp
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = sSQL
            .WhereClause = sWhereClause
            .ReturnValue = "Description"
        End With
    End Sub

    ''' <summary>
    ''' Checks the whole form in two stages. First the three combos must each be non-blank, stopping
    ''' at the first blank one, so only one ErrorProvider message is set and the grid is not
    ''' checked. Then every grid row is checked in columns 9, 10 and 11 against the matching combo.
    ''' All mismatches are marked before the result is decided. Exceptions are reported through
    ''' gclsError and give False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboBusiness As DrateTix.FMerge_LookUp, _
                                ByRef cboLocation As DrateTix.FMerge_LookUp, ByRef cboAssets As DrateTix.FMerge_LookUp, _
                                ByRef dgvDetailsSegment As DrateTix.FMerge_DataGridView, ByRef lblBusiness As System.Windows.Forms.Label, _
                                ByRef lblLocation As System.Windows.Forms.Label, ByRef lblAssets As System.Windows.Forms.Label) As Boolean
        Dim iCounter, iErrorCount As Integer

        Try
            ' Starts as True; each Exit Try after a blank combo leaves it False.
            gf_Validate = True
            If cboBusiness.Text.Trim = "" Then
                ErrorProvider.SetError(cboBusiness, clsError.resourcesError.GetString("InvalidBusinessSegment"))
                gf_Validate = False
                Exit Try
            End If

            If cboLocation.Text.Trim = "" Then
                ErrorProvider.SetError(cboLocation, clsError.resourcesError.GetString("InvalidCustomerLocation"))
                gf_Validate = False
                Exit Try
            End If

            If cboAssets.Text.Trim = "" Then
                ErrorProvider.SetError(cboAssets, clsError.resourcesError.GetString("InvalidCustomerAssets"))
                gf_Validate = False
                Exit Try
            End If

            ' Counts failures across all rows and columns. For example, three rows with one
            ' mismatched location cell give a count of 1, and the form fails.
            iErrorCount = 0

            With dgvDetailsSegment
                For iCounter = 0 To .Rows.Count - 1
                    ' Clears the old error before rechecking, so a cell corrected since the last
                    ' run loses its mark.
                    .Rows(iCounter).Cells(9).ErrorText = ""
                    If gf_Validate(iCounter, 9, cboBusiness, dgvDetailsSegment) = False Then
                        .Rows(iCounter).Cells(9).ErrorText = "Invalid. You just allow entering word which is same as " & lblBusiness.Text & " or leave it as blank."
                        iErrorCount += 1
                    End If

                    .Rows(iCounter).Cells(10).ErrorText = ""
                    If gf_Validate(iCounter, 10, cboLocation, dgvDetailsSegment) = False Then
                        .Rows(iCounter).Cells(10).ErrorText = "Invalid. You just allow entering word which is same as " & lblLocation.Text & " or leave it as blank."
                        iErrorCount += 1
                    End If

                    .Rows(iCounter).Cells(11).ErrorText = ""
                    If gf_Validate(iCounter, 11, cboAssets, dgvDetailsSegment) = False Then
                        .Rows(iCounter).Cells(11).ErrorText = "Invalid. You just allow entering word which is same as " & lblAssets.Text & " or leave it as blank."
                        iErrorCount += 1
                    End If
                Next
            End With

            If iErrorCount > 0 Then
                gf_Validate = False
                Exit Try
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' A cell passes when it is Nothing, converts to an empty string, or its combo is blank;
    ''' otherwise it must equal the combo text exactly. With the combo at "Retail", a cell of
    ''' "Retail" or "" passes and "Trade" fails. The blank-combo pass cannot occur from the
    ''' form-level overload, which rejects blank combos before reaching the grid.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef intRowIndex As Integer, ByRef intColumnIndex As Integer, ByRef cboLookUp As DrateTix.FMerge_LookUp, ByRef dgvDetailsSegment As DrateTix.FMerge_DataGridView) As Boolean
        Try

            gf_Validate = True
            With dgvDetailsSegment.Rows(intRowIndex).Cells(intColumnIndex)
                If .Value IsNot Nothing Then
                    If Not (Convert.ToString(.Value) = "") Then
                        If Not (cboLookUp.Text = "") Then
                            If .Value <> cboLookUp.Text Then
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Validates one edit by column number: 9 uses the business combo, 10 location and 11 assets.
    ''' Any other column leaves the result True. The private overload checks the grid's first
    ''' selected cell, not a row given here, and its exceptions are caught and reported here.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef cboBusiness As DrateTix.FMerge_LookUp, ByRef cboLocation As DrateTix.FMerge_LookUp, _
                                ByRef cboAssets As DrateTix.FMerge_LookUp, ByRef dgvDetailsSegment As DrateTix.FMerge_DataGridView, _
                                ByRef lblBusiness As System.Windows.Forms.Label, ByRef lblLocation As System.Windows.Forms.Label, ByRef lblAssets As System.Windows.Forms.Label, _
                                ByRef intColumn As Integer) As Boolean
        Dim iRowIndex As Integer

        Try
            gf_Validate = True
            With dgvDetailsSegment
                Select Case intColumn
                    Case 9
                        gf_Validate = gf_Validate(cboBusiness, dgvDetailsSegment, lblBusiness)
                    Case 10
                        gf_Validate = gf_Validate(cboLocation, dgvDetailsSegment, lblLocation)
                    Case 11
                        gf_Validate = gf_Validate(cboAssets, dgvDetailsSegment, lblAssets)
                End Select
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Works on SelectedCells(0), so the grid needs at least one selected cell. Unlike the
    ''' row/column overload, a blank combo makes any non-empty cell fail here. A passing cell's
    ''' ErrorText is left unchanged, and a failing one gets the message built from the label's text.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef cboLookUp As DrateTix.FMerge_LookUp, ByRef dgvDetailsSegment As DrateTix.FMerge_DataGridView, ByRef lblLookUp As System.Windows.Forms.Label) As Boolean
        Dim sMessage As String

        sMessage = "Invalid. You just allow entering word which is same as " & lblLookUp.Text & " or leave it as blank."
        gf_Validate = True
        If cboLookUp.Text = "" Then
            If dgvDetailsSegment.SelectedCells(0).Value IsNot Nothing Then
                If dgvDetailsSegment.SelectedCells(0).Value.ToString.Length > 0 Then
                    dgvDetailsSegment.SelectedCells(0).ErrorText = sMessage
                    gf_Validate = False
                End If
            End If
        Else
            If Not Convert.ToString(dgvDetailsSegment.SelectedCells(0).Value) = "" Then
                If dgvDetailsSegment.SelectedCells(0).Value <> cboLookUp.Text Then
                    dgvDetailsSegment.SelectedCells(0).ErrorText = sMessage
                    gf_Validate = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The combo's Tag must equal one grid column's HeaderText; the first match is used, and every
    ''' row's cell in that column is overwritten with the combo text. A grid with no rows is left
    ''' untouched.
    ''' </summary>
    Public Sub pf_cboTextChange(ByRef cboLookUp As DrateTix.FMerge_LookUp, ByRef dgvDetailsSegment As DrateTix.FMerge_DataGridView)
        Dim iColumn, iRow As Integer

        With dgvDetailsSegment
            If .Rows.Count > 0 Then
                For iColumn = 0 To .Columns.Count - 1
                    If .Columns(iColumn).HeaderText = cboLookUp.Tag Then
                        Exit For
                    End If
                Next

                For iRow = 0 To .Rows.Count - 1
                    With .Rows(iRow)
                        .Cells(iColumn).Value = cboLookUp.Text
                        .Cells(iColumn).Tag = cboLookUp.Text("ParameterID")
                    End With
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Has two modes. In lookup mode it returns the first non-empty stored segment type for the
    ''' journal code. Otherwise it filters the journal's rows to one account code and returns either
    ''' that row's stored segment ID (blnIsTag) or the ID's Description from M_SystemParameter.
    ''' sSegment "Industry" and "Location" pick those columns, and any other value picks the assets
    ''' column. Any failure or absent data gives "".
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinJournalCode As String, ByRef sSegment As String, Optional ByRef blnIsLookUp As Boolean = True, Optional ByRef sFinCOACode As String = "", _
                                      Optional ByRef blnIsTag As Boolean = False) As String
        Dim dsTemp As DataSet
        Dim sSQL As String
        Dim drSelect As DataRow()
        Dim drTemp As DataTable

        Try
            gf_RetrieveRecord = ""
            sSQL = ""
            dsTemp = New DataSet
            If blnIsLookUp Then
                If sSegment = "Industry" Then
                    sSQL = "SELECT DISTINCT A.IndustriesSegmentType "
                Else
                    If sSegment = "Location" Then
                        sSQL = "SELECT DISTINCT A.CustomerLocationSegmentType "
                    Else
                        sSQL = "SELECT DISTINCT A.CustomerAssetsSegmentType "
                    End If
                End If

                ' Single quotes in the journal code are doubled before it is embedded, so O'Neil
                ' becomes O''Neil inside the literal. The joins keep only rows present in all
                ' three journal tables for the same journal and account code.
                sSQL = sSQL & "FROM Trx_Journal_Extra AS A WITH (NOLOCK) INNER JOIN Trx_Journal_Main AS B WITH (NOLOCK) " & _
                        "ON A.Fin_JournalCode = B.Fin_JournalCode INNER JOIN Trx_Journal_Details AS C WITH (NOLOCK) " & _
                        "ON A.Fin_JournalCode = C.Fin_JournalCode And A.Fin_COA_Code = C.Fin_COA_Code " & _
                        "WHERE A.Fin_JournalCode = '" & Replace(sFinJournalCode, "'", "''") & "' AND "

                If sSegment = "Industry" Then
                    ' A comparison with '' drops NULL values, since such comparisons are not true,
                    ' and drops empty values, so only stored segment types are returned.
                    sSQL = sSQL & "A.IndustriesSegmentType > ''"
                Else
                    If sSegment = "Location" Then
                        sSQL = sSQL & "A.CustomerLocationSegmentType > ''"
                    Else
                        sSQL = sSQL & "A.CustomerAssetsSegmentType > ''"
                    End If
                End If

                dsTemp = clsConnection.gf_ExecuteDataset(sSQL)
                If dsTemp.Tables.Count > 0 Then
                    If dsTemp.Tables(0).Rows.Count > 0 Then
                        ' Only the first row is returned even when DISTINCT yields several types,
                        ' and the query gives no ordering to decide which comes first.
                        gf_RetrieveRecord = dsTemp.Tables(0).Rows(0).Item(0)
                    End If
                End If

            Else
                sSQL = "SELECT A.Fin_JournalCode, B.SubGroupCode, B.EntityCode, B.JournalDate, A.Fin_COA_Code, A.Debit, A.Credit, A.Forex_Rate, A.Forex_Debit, A.Forex_Credit, " & _
                            "C.Fin_IndustriesCode, A.IndustriesSegmentType, C.Fin_Customer_Location, A.CustomerLocationSegmentType, C.Fin_Customer_Assets, A.CustomerAssetsSegmentType " & _
                        "FROM Trx_Journal_Extra AS A WITH (NOLOCK) INNER JOIN Trx_Journal_Main AS B WITH (NOLOCK) " & _
                        "ON A.Fin_JournalCode = B.Fin_JournalCode INNER JOIN Trx_Journal_Details AS C WITH (NOLOCK) " & _
                        "ON A.Fin_JournalCode = C.Fin_JournalCode And A.Fin_COA_Code = C.Fin_COA_Code " & _
                        "WHERE A.Fin_JournalCode = '" & Replace(sFinJournalCode, "'", "''") & "'"

                dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

                With dsTemp
                    If .Tables.Count > 0 Then
                        drTemp = .Tables(0)
                        If drTemp.Rows.Count > 0 Then

                            ' sFinCOACode is inserted into the DataTable filter unquoted, so it
                            ' must be supplied in this mode. With the default empty value the
                            ' filter expression is incomplete, Select throws, and the catch
                            ' returns "".
                            drSelect = drTemp.Select("Fin_COA_Code = " & sFinCOACode)

                            If drSelect.Length > 0 Then
                                sSQL = "SELECT Description FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterID = "

                                If sSegment = "Industry" Then
                                    sSQL = sSQL & "'" & Replace(Convert.ToString(drSelect(0).Item("IndustriesSegmentType")), "'", "''") & "'"
                                    ' With blnIsTag the stored parameter ID itself is returned and
                                    ' the description query is skipped.
                                    If blnIsTag Then
                                        gf_RetrieveRecord = drSelect(0).Item("IndustriesSegmentType")
                                        Exit Try
                                    End If
                                Else
                                    If sSegment = "Location" Then
                                        sSQL = sSQL & "'" & Replace(Convert.ToString(drSelect(0).Item("CustomerLocationSegmentType")), "'", "''") & "'"
                                        If blnIsTag Then
                                            gf_RetrieveRecord = drSelect(0).Item("CustomerLocationSegmentType")
                                            Exit Try
                                        End If
                                    Else
                                        sSQL = sSQL & "'" & Replace(Convert.ToString(drSelect(0).Item("CustomerAssetsSegmentType")), "'", "''") & "'"
                                        If blnIsTag Then
                                            gf_RetrieveRecord = drSelect(0).Item("CustomerAssetsSegmentType")
                                            Exit Try
                                        End If
                                    End If
                                End If

                                ' Releases the first result set before the variable is reused for
                                ' the description query.
                                dsTemp.Dispose()
                                dsTemp = clsConnection.gf_ExecuteDataset(sSQL)

                                If dsTemp.Tables.Count > 0 Then
                                    If dsTemp.Tables(0).Rows.Count > 0 Then
                                        ' Returns the first matching Description; an ID with no
                                        ' M_SystemParameter row leaves the result "".
                                        gf_RetrieveRecord = dsTemp.Tables(0).Rows(0).Item(0)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

End Class
