' Pushes one entity's imported trial balance for a period into the database through stored
' procedures, then checks the outcome and reports problems through the form controls passed in.
' The insert methods read the rates and the exchange difference from number boxes, turn a
' bracketed difference into a minus sign, run the procedure, and write debit, credit and
' difference totals back into the boxes. The validation methods run segment-check procedures,
' build an error table, bind it to a grid under a caption label, and return False when any row
' comes back. The other helpers look for a following period, turn values into text parameters, and
' map descriptions or account sources to codes in cached datasets. Every database call here is
' keyed on gCompanyCode as the group code.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class clsWProcessOBTB


    ''' <summary>
    ''' Sends group, sub-group 0, entity, period, both rates and the exchange difference to
    ''' Movement_TBImport, then reads back a status and debit and credit totals. On status 0 the
    ''' three total boxes are filled and True is returned. On any other status they are set to 0 and
    ''' False is returned. Exceptions go to gclsError and also give False.
    ''' </summary>
    Public Function gf_InsertTrialBalance(ByRef sEntityCode As String, ByVal txtCurRate As DrateTix.FMerge_NumberBox, ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, ByVal txtTotalDebit As DrateTix.FMerge_NumberBox, ByVal txtTotalCredit As DrateTix.FMerge_NumberBox, ByVal txtExcDiff As DrateTix.FMerge_NumberBox, ByVal txtDifferences As DrateTix.FMerge_NumberBox, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, ByRef sPeriodCode As String) As Boolean
        Try
            ' This is set before the pre-acquisition check below, so that early exit returns True
            ' without touching the database.
            gf_InsertTrialBalance = True
            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmPeriodCode As SqlParameter
            Dim prmForexrate As SqlParameter
            Dim prmForexClosingrate As SqlParameter
            Dim prmResult As SqlParameter
            Dim prmExchangeDiff As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmTotalDebit As SqlParameter
            Dim prmTotalCredit As SqlParameter

            ' These names must match the procedure's parameters. The last three are marked as
            ' output further down, so their values exist only after the call. Rates and difference
            ' are Decimal, while the totals come back as Float.
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmForexrate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForexClosingrate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            prmExchangeDiff = New SqlParameter("@ExchangeDiff", SqlDbType.Decimal)
            prmResult = New SqlParameter("@Fin_TBImport_Return", SqlDbType.Int)
            prmTotalDebit = New SqlParameter("@Total_Debit", SqlDbType.Float)
            prmTotalCredit = New SqlParameter("@Total_Credit", SqlDbType.Float)
            If chkImportPreAcq.Checked = True Then
                Exit Function
            End If
            ' DoEvents lets pending window messages, such as repaints, run before the blocking
            ' procedure call, so the form does not appear frozen.
            System.Windows.Forms.Application.DoEvents()

            Dim sSPName As String
            sSPName = "Movement_TBImport"

            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            ' The number boxes are cast to TextBox so their raw Text is assigned. The string has
            ' to parse as a Decimal when the command runs, so text that does not parse cannot be
            ' sent.
            prmForexrate.Value = CType(txtCurRate, System.Windows.Forms.TextBox).Text
            prmForexClosingrate.Value = CType(txtCurClosingRate, System.Windows.Forms.TextBox).Text

            ' When the box is drawn in red, its text is treated as a bracketed negative and
            ' rewritten so it parses as a number. For example, "(1,250.00)" becomes "-1,250.00".
            ' The box itself is changed, so the user sees the minus form afterwards.
            If txtExcDiff.ForeColor = Color.Red Then
                CType(txtExcDiff, System.Windows.Forms.TextBox).Text = CType(txtExcDiff, System.Windows.Forms.TextBox).Text.Replace("(", "-")
                CType(txtExcDiff, System.Windows.Forms.TextBox).Text = CType(txtExcDiff, System.Windows.Forms.TextBox).Text.Replace(")", "")
            End If

            prmExchangeDiff.Value = CType(txtExcDiff, System.Windows.Forms.TextBox).Text


            ' Only these three are read back after the call. The other parameters keep the default
            ' Input direction.
            prmResult.Direction = ParameterDirection.Output
            prmTotalDebit.Direction = ParameterDirection.Output
            prmTotalCredit.Direction = ParameterDirection.Output

            ' The output values are read from these same parameter objects once the call returns.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode, prmForexrate, prmForexClosingrate, prmExchangeDiff, prmResult, prmTotalDebit, prmTotalCredit)

            ' prmResult holds the procedure's status. The totals are shown only when that status,
            ' passed through IsDBNumberNull, equals 0.
            If IsDBNumberNull(prmResult.Value) = 0 Then
                gf_InsertTrialBalance = True
                ' Each total is formatted with FinmergeDecimalFormat and then passed through
                ' FormatNumber. The difference is debit minus credit from the output values: debit
                ' 1000.50 and credit 998.00 give 2.50.
                txtTotalDebit.Text = FormatNumber(Format(prmTotalDebit.Value, FinmergeDecimalFormat), True)
                txtTotalCredit.Text = FormatNumber(Format(prmTotalCredit.Value, FinmergeDecimalFormat), True)
                txtDifferences.Text = FormatNumber(Format(prmTotalDebit.Value - prmTotalCredit.Value, FinmergeDecimalFormat), True)
            Else
                gf_InsertTrialBalance = False
                ' On a non-zero status the boxes are set to 0 through implicit conversion, so
                ' totals from an earlier run do not stay on screen.
                txtTotalDebit.Text = 0
                txtTotalCredit.Text = 0
                txtDifferences.Text = 0
            End If

            Exit Function


        Catch ex As Exception
            gf_InsertTrialBalance = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Prepares the same inputs as gf_InsertTrialBalance but calls Movement_TBImport_Segmentation
    ''' with no output parameters. It returns True whenever the call does not throw, and no total
    ''' box is written. A checked pre-acquisition box again exits early with True.
    ''' </summary>
    Public Function gf_InsertTrialBalanceSegmentation(ByVal sEntityCode As String, ByVal txtCurRate As DrateTix.FMerge_NumberBox, ByVal txtCurClosingRate As DrateTix.FMerge_NumberBox, ByVal txtExcDiff As DrateTix.FMerge_NumberBox, ByVal txtDifferences As DrateTix.FMerge_NumberBox, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, ByRef sPeriodCode As String) As Boolean
        Try
            gf_InsertTrialBalanceSegmentation = True
            Dim sSPName As String
            sSPName = "Movement_TBImport_Segmentation"
            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmPeriodCode As SqlParameter
            Dim prmForexrate As SqlParameter
            Dim prmForexClosingrate As SqlParameter
            Dim prmExchangeDiff As SqlParameter
            Dim prmSubGroupCode As SqlParameter

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmForexrate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            prmForexClosingrate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)
            prmExchangeDiff = New SqlParameter("@ExchangeDiff", SqlDbType.Decimal)
            If chkImportPreAcq.Checked = True Then
                Exit Function
            End If
            System.Windows.Forms.Application.DoEvents()

            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            prmForexrate.Value = CType(txtCurRate, System.Windows.Forms.TextBox).Text
            prmForexClosingrate.Value = CType(txtCurClosingRate, System.Windows.Forms.TextBox).Text
            ' This is the same bracket-to-minus rewrite as in gf_InsertTrialBalance. It runs
            ' before the text is copied into the Decimal parameter.
            If txtExcDiff.ForeColor = Color.Red Then
                CType(txtExcDiff, System.Windows.Forms.TextBox).Text = CType(txtExcDiff, System.Windows.Forms.TextBox).Text.Replace("(", "-")
                CType(txtExcDiff, System.Windows.Forms.TextBox).Text = CType(txtExcDiff, System.Windows.Forms.TextBox).Text.Replace(")", "")
            End If
            prmExchangeDiff.Value = CType(txtExcDiff, System.Windows.Forms.TextBox).Text
            ' No status is checked after this call. Only an exception reaching the Catch turns the
            ' result to False.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmSubGroupCode, prmEntityCode, prmPeriodCode, prmForexrate, prmForexClosingrate, prmExchangeDiff)

            Exit Function

        Catch ex As Exception
            gf_InsertTrialBalanceSegmentation = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Finds the period that follows a starting period in the current group and reports whether
    ''' trial balance rows for this entity already exist there. The starting period comes from the
    ''' date picker for pre-acquisition imports. Otherwise it comes from gf_retrieveMaxPeriod
    ''' applied to pf_getMinYear. It returns False when there is no following period, because Exit
    ''' Function leaves the default Boolean value.
    ''' </summary>
    Public Function gf_VerifyNextPeriodExits(ByRef sEntityCode As String, ByVal chkImportPreAcq As System.Windows.Forms.CheckBox, ByVal dtDate As System.Windows.Forms.DateTimePicker) As Boolean
        Try
            Dim sPeriodCode As String
            Dim lds As DataSet
            Dim lSQL As String
            If chkImportPreAcq.Checked = True Then sPeriodCode = CStr(gf_Period(dtDate.Value)) Else sPeriodCode = gf_retrieveMaxPeriod(pf_getMinYear)
            ' Taking the Min over period codes greater than the start gives the nearest later
            ' period. For example, starting at 205 with periods 205, 206 and 210 returns 206. The
            ' alias MaxFinPeriodCode is the name read below. Both joined tables are filtered on
            ' the same group.
            lSQL = "SELECT Min(Fin_Period_Code) AS MaxFinPeriodCode FROM M_Period A WITH (NOLOCK) " & _
                   "INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code " & _
                   "WHERE A.GroupCode=@GroupCode AND B.GroupCode=@GroupCode AND       A.Fin_Period_Code>@Fin_Period_Code"
            lds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, lSQL, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@Fin_Period_Code", sPeriodCode))
            With lds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' An aggregate query returns one row even when nothing matches, with
                            ' NULL in the column. This null test is therefore the "no later
                            ' period" case, and it leaves the result at its default False.
                            If IsDBNull(.Rows(0).Item("MaxFinPeriodCode")) Then Exit Function
                            ' For pre-acquisition imports, any row at or after the next period
                            ' counts; otherwise only rows in exactly that period count. Only rows
                            ' whose sub-group is null or '0' are matched, and a null EntityCode on
                            ' either side compares as 0.
                            If chkImportPreAcq.Checked = True Then
                                lSQL = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode=@GroupCode AND " & _
                                       "ISNULL(EntityCode,0)=ISNULL(@EntityCode,0) AND " & _
                                       "ISNULL(SubGroupCode,0)='0' AND Fin_Period_Code >=@Fin_Period_Code"
                            Else
                                lSQL = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode=@GroupCode AND " & _
                                       "ISNULL(EntityCode,0)=ISNULL(@EntityCode,0) AND " & _
                                       "ISNULL(SubGroupCode,0)='0' AND Fin_Period_Code =@Fin_Period_Code"
                            End If

                            ' lds is reassigned here, but the enclosing With blocks were evaluated
                            ' once. The period code is therefore still read from the first query's
                            ' table.
                            lds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, lSQL, pf_TextParameter("@GroupCode", gCompanyCode), pf_TextParameter("@EntityCode", sEntityCode), pf_TextParameter("@Fin_Period_Code", .Rows(0).Item("MaxFinPeriodCode")))
                            ' True means at least one matching import row exists in that later
                            ' period.
                            If lds.Tables(0).Rows.Count > 0 Then
                                gf_VerifyNextPeriodExits = True
                            Else
                                gf_VerifyNextPeriodExits = False
                            End If
                        Else
                            gf_VerifyNextPeriodExits = True
                        End If
                    End With
                Else
                    gf_VerifyNextPeriodExits = False
                End If
            End With
            Exit Function
        Catch ex As Exception
            gf_VerifyNextPeriodExits = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Builds an NVarChar parameter from any value. Nothing and DBNull both become an empty string;
    ''' otherwise CStr gives the text, so a period code of 206 is sent as "206".
    ''' </summary>
    Private Function pf_TextParameter(ByVal sName As String, ByVal oValue As Object) As SqlParameter
        Dim prm As New SqlParameter(sName, SqlDbType.NVarChar)
        If oValue Is Nothing OrElse IsDBNull(oValue) Then
            prm.Value = String.Empty
        Else
            prm.Value = CStr(oValue)
        End If
        Return prm
    End Function
    ''' <summary>
    ''' Maps a segment description to its industry code using the first table of lDSIndustry. An
    ''' empty or "0" segment code returns "0" without any lookup. On a match, the first row's
    ''' Fin_IndustriesCode is returned through implicit string conversion. No table, no rows, no
    ''' match or an exception all give "0".
    ''' </summary>
    Private Function pf_ImportSubGroupIndusCode(ByRef lDSIndustry As DataSet, ByRef SegmentCode As String, ByRef SegmentDescription As String) As String
        Try

            If SegmentCode = "" Or SegmentCode = "0" Then
                pf_ImportSubGroupIndusCode = "0"
            Else
                Dim prow() As DataRow
                Dim lstrText As String
                lstrText = SegmentDescription
                ' Single quotes are doubled so the DataTable.Select filter literal parses: O'Neil
                ' becomes O''Neil.
                lstrText = lstrText.Replace("'", "''")
                With lDSIndustry
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                prow = .Select("Description='" & lstrText & "'")
                                If prow.Length > 0 Then
                                    pf_ImportSubGroupIndusCode = prow(0).Item("Fin_IndustriesCode")
                                Else
                                    pf_ImportSubGroupIndusCode = "0"
                                End If
                            Else
                                pf_ImportSubGroupIndusCode = "0"
                            End If
                        End With
                    Else
                        pf_ImportSubGroupIndusCode = "0"
                    End If
                End With
            End If
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            pf_ImportSubGroupIndusCode = "0"
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' To verify the segment assignment for group
    ''' </summary>
    Public Function gf_SegmentValidation(ByRef dgvErrorlist As DrateTix.FMerge_DataGridView, ByRef ErrorType As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef label19 As System.Windows.Forms.Label) As Boolean
        Try
            ' Starting at True means a missing or empty dtTBSegment skips the check, and
            ' validation passes without calling the database.
            gf_SegmentValidation = True
            Dim lds As DataSet
            Dim prmGroupCode, prmEntityCode, prmCurPeriodCode As SqlParameter
            If dtTBSegment Is Nothing Then
                Exit Function
            Else
                If dtTBSegment.Rows.Count > 0 Then
                    Dim sSPName As String
                    sSPName = "Movement_TBImport_GroupSegmentCheck"
                    prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                    prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
                    prmCurPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                    prmGroupCode.Value = gCompanyCode
                    prmEntityCode.Value = sEntityCode
                    prmCurPeriodCode.Value = sPeriodCode
                    ' Table 0 is read for ErrorType "EntitySegment" and table 1 for "Segment", so
                    ' the procedure's result must hold both for those modes. Any other ErrorType
                    ' runs the procedure, changes no controls and returns True.
                    lds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, prmGroupCode, prmEntityCode, prmCurPeriodCode)
                    If ErrorType = "EntitySegment" Then
                        Dim dtError As New DataTable("ErrorList")
                        Dim dcError1, dcError2 As DataColumn
                        dtError.Rows.Clear()
                        dtError.Columns.Clear()
                        dcError1 = New DataColumn("SegmentType", GetType(System.String))
                        dtError.Columns.Add(dcError1)
                        dcError2 = New DataColumn("Description", GetType(System.String))
                        dtError.Columns.Add(dcError2)
                        ' The caption names the entity by the lookup's current text, so it should
                        ' be called after the entity is chosen.
                        label19.Text = "The segments you have to assign into '" & cboEntity.Text & "'"
                        With lds.Tables(0)
                            If .Rows.Count > 0 Then
                                For lIntCount As Integer = 0 To .Rows.Count - 1
                                    Dim drError As DataRow
                                    drError = dtError.NewRow()
                                    ' The short codes Biz, CL and AL are expanded to readable
                                    ' names. Any other code leaves SegmentType empty in the grid
                                    ' row, while its description is still copied.
                                    If .Rows(lIntCount).Item("SegmentType") = "Biz" Then
                                        drError.Item("SegmentType") = "Business Segment"
                                    ElseIf .Rows(lIntCount).Item("SegmentType") = "CL" Then
                                        drError.Item("SegmentType") = "Customer Location"
                                    ElseIf .Rows(lIntCount).Item("SegmentType") = "AL" Then
                                        drError.Item("SegmentType") = "Asset Location"
                                    End If
                                    drError.Item("Description") = .Rows(lIntCount).Item("SegmentDescription")
                                    dtError.Rows.Add(drError)
                                Next
                                ' Any returned row means the entity still has segments to assign,
                                ' so validation fails. An empty result leaves True and binds an
                                ' empty grid.
                                gf_SegmentValidation = False
                            End If
                        End With
                        dgvErrorlist.DataSource = dtError
                        dgvErrorlist.Refresh()
                    ElseIf ErrorType = "Segment" Then
                        Dim dtError As New DataTable("ErrorList")
                        Dim dcError1, dcError2, dcError3, dcError4, dcError5 As DataColumn
                        dtError.Rows.Clear()
                        dtError.Columns.Clear()
                        dcError1 = New DataColumn("Code", GetType(System.String))
                        dtError.Columns.Add(dcError1)
                        dcError2 = New DataColumn("Description", GetType(System.String))
                        dtError.Columns.Add(dcError2)
                        ' The three segment columns are Boolean, holding the Segment flags of each
                        ' account row returned in table 1.
                        dcError3 = New DataColumn("Business Segment", GetType(System.Boolean))
                        dtError.Columns.Add(dcError3)
                        dcError4 = New DataColumn("Customer Location", GetType(System.Boolean))
                        dtError.Columns.Add(dcError4)
                        dcError5 = New DataColumn("Asset Location", GetType(System.Boolean))
                        dtError.Columns.Add(dcError5)
                        label19.Text = "Please assign segment for the following account code(s) "
                        With lds.Tables(1)
                            If .Rows.Count > 0 Then
                                For lIntCount As Integer = 0 To .Rows.Count - 1
                                    Dim drError As DataRow
                                    drError = dtError.NewRow()
                                    drError.Item("Code") = .Rows(lIntCount).Item("AccountTypeCode")
                                    drError.Item("Description") = .Rows(lIntCount).Item("AccountTypeDescription")
                                    drError.Item("Business Segment") = .Rows(lIntCount).Item("SegmentBusiness")
                                    drError.Item("Customer Location") = .Rows(lIntCount).Item("SegmentCustomerLocation")
                                    drError.Item("Asset Location") = .Rows(lIntCount).Item("SegmentAssetsLocation")

                                    dtError.Rows.Add(drError)
                                Next
                                gf_SegmentValidation = False
                            End If
                        End With
                        dgvErrorlist.DataSource = dtError
                        dgvErrorlist.Refresh()
                        ' Widths are set by position after binding, so they depend on the five
                        ' columns being created in this order: code, description, then the three
                        ' flags.
                        dgvErrorlist.Columns(0).Width = 5
                        dgvErrorlist.Columns(1).Width = 15
                        dgvErrorlist.Columns(2).Width = 10
                        dgvErrorlist.Columns(3).Width = 10
                        dgvErrorlist.Columns(4).Width = 120
                    End If
                End If
            End If
            Return gf_SegmentValidation
        Catch ex As Exception
            ' Unlike the insert methods, this Catch returns False without calling gclsError, so
            ' nothing is shown to the user.
            gf_SegmentValidation = False
            Exit Function
        Finally

        End Try
    End Function
    Public Function gf_SegmentYTDValidation(ByRef dgvErrorlist As DrateTix.FMerge_DataGridView, ByRef ErrorType As String, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef label19 As System.Windows.Forms.Label, ByRef chkImportPreAcq As System.Windows.Forms.CheckBox) As Boolean
        Try
            ' This runs the same checks and grid output as gf_SegmentValidation, but it is driven
            ' by dtTBSegmentYTD. Nothing or an empty table skips the check and leaves True.
            gf_SegmentYTDValidation = True
            Dim lds As DataSet
            Dim prmGroupCode, prmEntityCode, prmCurPeriodCode As SqlParameter
            If dtTBSegmentYTD Is Nothing Then
                Exit Function
            Else
                If dtTBSegmentYTD.Rows.Count > 0 Then
                    Dim sSPName As String = ""
                    ' The procedure is chosen by the pre-acquisition box. Both procedures are read
                    ' the same way, table 0 for "EntitySegment" and table 1 for "Segment", so
                    ' either must return those shapes.
                    If chkImportPreAcq.Checked = True Then
                        sSPName = "Movement_PreAcq_TBImport_GroupSegmentCheck"
                    Else
                        sSPName = "Movement_TBImport_GroupSegmentYTDCheck"
                    End If
                    prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                    prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
                    prmCurPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                    prmGroupCode.Value = gCompanyCode
                    prmEntityCode.Value = sEntityCode
                    prmCurPeriodCode.Value = sPeriodCode
                    lds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, prmGroupCode, prmEntityCode, prmCurPeriodCode)
                    If ErrorType = "EntitySegment" Then
                        Dim dtError As New DataTable("ErrorList")
                        Dim dcError1, dcError2 As DataColumn
                        dtError.Rows.Clear()
                        dtError.Columns.Clear()
                        dcError1 = New DataColumn("SegmentType", GetType(System.String))
                        dtError.Columns.Add(dcError1)
                        dcError2 = New DataColumn("Description", GetType(System.String))
                        dtError.Columns.Add(dcError2)
                        label19.Text = "The segments you have to assign into '" & cboEntity.Text & "'"
                        With lds.Tables(0)
                            If .Rows.Count > 0 Then
                                For lIntCount As Integer = 0 To .Rows.Count - 1
                                    Dim drError As DataRow
                                    drError = dtError.NewRow()
                                    ' This is the same mapping of Biz, CL and AL; unknown codes
                                    ' leave the type cell empty.
                                    If .Rows(lIntCount).Item("SegmentType") = "Biz" Then
                                        drError.Item("SegmentType") = "Business Segment"
                                    ElseIf .Rows(lIntCount).Item("SegmentType") = "CL" Then
                                        drError.Item("SegmentType") = "Customer Location"
                                    ElseIf .Rows(lIntCount).Item("SegmentType") = "AL" Then
                                        drError.Item("SegmentType") = "Asset Location"
                                    End If
                                    drError.Item("Description") = .Rows(lIntCount).Item("SegmentDescription")
                                    dtError.Rows.Add(drError)
                                Next
                                ' Any segment row returned for the entity fails the YTD
                                ' validation.
                                gf_SegmentYTDValidation = False
                            End If
                        End With
                        dgvErrorlist.DataSource = dtError
                        dgvErrorlist.Refresh()
                    ElseIf ErrorType = "Segment" Then
                        Dim dtError As New DataTable("ErrorList")
                        Dim dcError1, dcError2, dcError3, dcError4, dcError5 As DataColumn
                        dtError.Rows.Clear()
                        dtError.Columns.Clear()
                        dcError1 = New DataColumn("Code", GetType(System.String))
                        dtError.Columns.Add(dcError1)
                        dcError2 = New DataColumn("Description", GetType(System.String))
                        dtError.Columns.Add(dcError2)
                        dcError3 = New DataColumn("Business Segment", GetType(System.Boolean))
                        dtError.Columns.Add(dcError3)
                        dcError4 = New DataColumn("Customer Location", GetType(System.Boolean))
                        dtError.Columns.Add(dcError4)
                        dcError5 = New DataColumn("Asset Location", GetType(System.Boolean))
                        dtError.Columns.Add(dcError5)
                        label19.Text = "Please assign segment for the following account code(s) "
                        With lds.Tables(1)
                            If .Rows.Count > 0 Then
                                For lIntCount As Integer = 0 To .Rows.Count - 1
                                    Dim drError As DataRow
                                    drError = dtError.NewRow()
                                    drError.Item("Code") = .Rows(lIntCount).Item("AccountTypeCode")
                                    drError.Item("Description") = .Rows(lIntCount).Item("AccountTypeDescription")
                                    drError.Item("Business Segment") = .Rows(lIntCount).Item("SegmentBusiness")
                                    drError.Item("Customer Location") = .Rows(lIntCount).Item("SegmentCustomerLocation")
                                    drError.Item("Asset Location") = .Rows(lIntCount).Item("SegmentAssetsLocation")

                                    dtError.Rows.Add(drError)

                                Next
                                ' Any account row lacking segment assignment fails the YTD
                                ' validation.
                                gf_SegmentYTDValidation = False
                            End If
                        End With
                        dgvErrorlist.DataSource = dtError
                        dgvErrorlist.Refresh()
                        ' These are positional widths as in gf_SegmentValidation. Reordering the
                        ' columns above would put these widths on the wrong fields.
                        dgvErrorlist.Columns(0).Width = 5
                        dgvErrorlist.Columns(1).Width = 15
                        dgvErrorlist.Columns(2).Width = 10
                        dgvErrorlist.Columns(3).Width = 10
                        dgvErrorlist.Columns(4).Width = 120

                    End If
                End If
            End If
            Return gf_SegmentYTDValidation
        Catch ex As Exception
            ' Exceptions give False here without calling gclsError, as in gf_SegmentValidation.
            gf_SegmentYTDValidation = False
            Exit Function
        Finally

        End Try

    End Function
    ''' <summary>
    ''' Finds the Fin_TBImport_Trx_Code for an account source in the first table of lDSTBImport.
    ''' Single quotes are doubled so the Select filter stays valid. No table, no rows or no match
    ''' give 0. The Catch is empty, so an exception also ends with 0, because an Integer function
    ''' value starts at 0.
    ''' </summary>
    Private Function gf_FinTBImportTrxCode(ByRef lDSTBImport As DataSet, ByRef Accsource As String) As Integer
        Try
            Dim prow() As DataRow
            Dim lstrText As String
            lstrText = Accsource
            lstrText = lstrText.Replace("'", "''")
            With lDSTBImport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            prow = .Select("AccSource='" & lstrText & "'")
                            If prow.Length > 0 Then
                                ' If the source appears more than once, only the first matching
                                ' row is used. Its value is converted to Integer implicitly.
                                gf_FinTBImportTrxCode = prow(0).Item("Fin_TBImport_Trx_Code")
                            Else
                                gf_FinTBImportTrxCode = 0
                            End If
                        Else
                            gf_FinTBImportTrxCode = 0
                        End If
                    End With
                Else
                    gf_FinTBImportTrxCode = 0
                End If
            End With
            Exit Function
        Catch ex As Exception
        End Try

    End Function

End Class
