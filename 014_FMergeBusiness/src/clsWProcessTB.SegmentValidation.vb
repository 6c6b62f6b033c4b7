' Checks trial-balance import input before it is saved: two forex rates on the form, then whether
' the group has segments missing for an entity and period, then two code lookups in DataSets the
' caller supplies. The four segment checks share one flow. Each starts True and returns True early
' when there is nothing to check. Otherwise it runs a stored procedure with gCompanyCode and the
' given entity and period codes, copies one result table into a fresh ErrorList table, binds it to
' the error grid, and returns False if that table had any rows. The single-period checks are gated
' on the class's dtTBSegment or dtTBSegmentYTD table and also set a caption label; the
' multi-period checks are gated on an upload count and leave the label alone.
Imports System.Data.SqlClient

Imports CRConsolePerform
Imports System.Data.OleDb
Imports DrateTix
Imports clsExtended = FMergeControl.clsExtended
Imports clsConnection = FMergeSecurity.clsConnection
Imports clsError = FMergeSecurity.clsError
Partial Public Class clsWProcessTB

    ''' <summary>
    ''' Clears every error on the provider first, so marks left by earlier checks are removed. The
    ''' current rate is tested before the P&amp;L rate, and only the first box that fails gets an
    ''' error. For example, txtCurRate "0" with txtPLCurRate "1.25" marks only txtCurRate and
    ''' returns False. An exception also returns False, but unlike the other methods here it is not
    ''' passed to the error handler.
    ''' </summary>
    Public Function gf_ValidateImportRate(ByRef ErrorProvider As ErrorProvider, ByRef txtCurRate As DrateTix.FMerge_NumberBox, ByRef txtPLCurRate As DrateTix.FMerge_NumberBox) As Boolean
        Try
            Dim bFlagCheck As Boolean
            bFlagCheck = True
            ErrorProvider.Clear()
            'Added validation for forex, if user ignore or do not set forex in memorised system rate
            If clsExtended.IsDBNumberNull(txtCurRate.Text) <= 0 Then
                'issue is forex becomes 0, if user ignores, it saves as 0
                ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                bFlagCheck = False
                ' Exit Try skips the Return below, and the function ends with its own name never
                ' assigned, which yields the Boolean default False.
                Exit Try
            ElseIf clsExtended.IsDBNumberNull(txtPLCurRate.Text) <= 0 Then
                ' Reached only when the current rate is above zero, so the P&L rate error never
                ' appears alongside the current rate error.
                ErrorProvider.SetError(txtPLCurRate, clsError.resourcesError.GetString("InvalidForex"))
                bFlagCheck = False
                Exit Try
            End If

            ' Only reached when both rates are greater than zero, so this always returns True.
            Return bFlagCheck
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Maps a segment description to Fin_IndustriesCode by an exact Description match in the first
    ''' table of lDSIndustry. SegmentCode is used only as a guard and plays no part in the match.
    ''' The method returns "0" for an empty or "0" code, a DataSet with no tables, an empty table,
    ''' no matching row, or any exception, so callers see "0" for all of these.
    ''' </summary>
    Private Function pf_ImportSubGroupIndusCode(ByRef lDSIndustry As DataSet, ByRef SegmentCode As String, ByRef SegmentDescription As String) As String 'for BR Import
        Try
            Dim sFin_IndustriesCode As String

            ' In Visual Basic a Nothing string compares equal to "", so a Nothing code also
            ' returns "0" here.
            If SegmentCode = "" Or SegmentCode = "0" Then Return "0"
            Dim sSegDesc As String = SegmentDescription
            ' Single quotes are doubled because the description is placed inside a quoted literal
            ' in the Select filter; "Men's Wear" becomes "Men''s Wear". A Nothing description
            ' fails here and is reported, giving "0".
            sSegDesc = sSegDesc.Replace("'", "''")

            With lDSIndustry
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Select uses the table's CaseSensitive setting when it compares
                            ' Description.
                            Dim drTemp() = .Select("Description='" & sSegDesc & "'")
                            If drTemp.Length > 0 Then
                                ' When several rows share the description, the first row returned
                                ' by Select decides the code.
                                sFin_IndustriesCode = drTemp(0).Item("Fin_IndustriesCode")
                            Else
                                sFin_IndustriesCode = "0"
                            End If
                        Else
                            sFin_IndustriesCode = "0"
                        End If
                    End With
                Else
                    sFin_IndustriesCode = "0"
                End If
            End With

            Return sFin_IndustriesCode

        Catch ex As Exception
            ' The failure is reported, yet the "0" returned matches the no-match result.
            gclsError.gf_ErrorHandler(ex, True)
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_TBImport_GroupSegmentCheck only when dtTBSegment holds rows. If it is Nothing
    ''' or empty, the method returns True without a query. ErrorType picks the result table:
    ''' "EntitySegment" reads table 0 (segment types with descriptions), and "Segment" reads table 1
    ''' (account codes with three segment flags). Any other ErrorType still runs the procedure, but
    ''' the grid and label are left unchanged and the method returns True. sEntityCode and
    ''' sPeriodCode must hold integer text, since they feed Int parameters.
    ''' </summary>
    Public Function gf_SegmentValidation(ByRef dgvErrorlist As FMerge_DataGridView, ByRef ErrorType As String, ByRef cboEntity As FMerge_LookUp, ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef label19 As Label) As Boolean
        Try
            gf_SegmentValidation = True
            ' Exit Try leaves the function name at the True set above, so a missing table counts
            ' as passing.
            If dtTBSegment Is Nothing Then
                Exit Try
            ElseIf dtTBSegment.Rows.Count > 0 Then
                ' The array bound 2 gives exactly three parameters, indexed 0 to 2, in the order
                ' the procedure is called with.
                Dim prmtr(2) As SqlClient.SqlParameter, dsTemp As DataSet
                Dim sQuery As String = "", iRowCnt As Integer
                sQuery = "Movement_TBImport_GroupSegmentCheck"
                prmtr(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
                prmtr(1) = New SqlParameter("@EntityCode", SqlDbType.Int)
                prmtr(2) = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                prmtr(0).Value = gCompanyCode
                prmtr(1).Value = sEntityCode
                prmtr(2).Value = sPeriodCode
                dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sQuery, prmtr)
                If ErrorType = "EntitySegment" Then
                    Dim ErrorList As DataTable = New DataTable("ErrorList")

                    ErrorList.Rows.Clear()
                    ErrorList.Columns.Clear()

                    ErrorList.Columns.Add("SegmentType", GetType(System.String))
                    ErrorList.Columns.Add("Description", GetType(System.String))
                    Dim drnew As DataRow
                    ' The caption is set before the rows are known, so it changes even when no
                    ' segments are listed and the check passes.
                    label19.Text = "The segments you have to assign into '" & cboEntity.Text & "'"
                    With dsTemp.Tables(0)
                        If .Rows.Count > 0 Then

                            For iRowCnt = 0 To .Rows.Count - 1
                                drnew = ErrorList.NewRow
                                ' Only the codes Biz, CL and AL get a display name. A row with any
                                ' other code is still added, with its SegmentType cell left empty.
                                If .Rows(iRowCnt).Item("SegmentType") = "Biz" Then
                                    drnew.Item("SegmentType") = "Business Segment"
                                ElseIf .Rows(iRowCnt).Item("SegmentType") = "CL" Then
                                    drnew.Item("SegmentType") = "Customer Location"
                                ElseIf .Rows(iRowCnt).Item("SegmentType") = "AL" Then
                                    drnew.Item("SegmentType") = "Asset Location"
                                End If
                                drnew.Item("Description") = .Rows(iRowCnt).Item("SegmentDescription")
                                ErrorList.Rows.Add(drnew)
                            Next
                            ' One listed row is enough to fail the check.
                            gf_SegmentValidation = False
                        End If
                    End With
                    ' The grid is rebound even when ErrorList is empty, which replaces any list
                    ' shown by an earlier run.
                    dgvErrorlist.DataSource = ErrorList
                    dgvErrorlist.Refresh()
                ElseIf ErrorType = "Segment" Then
                    Dim ErrorList As DataTable = New DataTable("ErrorList")

                    ErrorList.Rows.Clear()
                    ErrorList.Columns.Clear()

                    ErrorList.Columns.Add("Code", GetType(System.String))
                    ErrorList.Columns.Add("Description", GetType(System.String))
                    ErrorList.Columns.Add("Business Segment", GetType(System.Boolean))
                    ErrorList.Columns.Add("Customer Location", GetType(System.Boolean))
                    ErrorList.Columns.Add("Asset Location", GetType(System.Boolean))
                    Dim drnew As DataRow
                    label19.Text = "Please assign segment for the following account code(s) "

                    ' The procedure must return a second result set; if it does not, reading table
                    ' 1 throws, and the handler below returns False.
                    With dsTemp.Tables(1)
                        If .Rows.Count > 0 Then

                            For iRowCnt = 0 To .Rows.Count - 1
                                drnew = ErrorList.NewRow
                                drnew.Item("Code") = .Rows(iRowCnt).Item("AccountTypeCode")
                                drnew.Item("Description") = .Rows(iRowCnt).Item("AccountTypeDescription")
                                drnew.Item("Business Segment") = .Rows(iRowCnt).Item("SegmentBusiness")
                                drnew.Item("Customer Location") = .Rows(iRowCnt).Item("SegmentCustomerLocation")
                                drnew.Item("Asset Location") = .Rows(iRowCnt).Item("SegmentAssetsLocation")
                                ErrorList.Rows.Add(drnew)
                            Next
                            gf_SegmentValidation = False
                        End If
                    End With
                    dgvErrorlist.DataSource = ErrorList
                    dgvErrorlist.Refresh()
                    ' Widths are set by position and follow ErrorList's column order: Code 5,
                    ' Description 15, the two flag columns 10, and Asset Location 120. The grid
                    ' needs at least five columns, or this throws and the method returns False.
                    If dgvErrorlist.Columns.Count > 0 Then
                        dgvErrorlist.Columns.Item(0).Width = 5
                        dgvErrorlist.Columns.Item(1).Width = 15
                        dgvErrorlist.Columns.Item(2).Width = 10
                        dgvErrorlist.Columns.Item(3).Width = 10
                        dgvErrorlist.Columns.Item(4).Width = 120
                    End If
                End If
            End If
            Return gf_SegmentValidation
        Catch ex As Exception
            ' A failed query or a missing table is reported and returns False, which looks the
            ' same to callers as segments found missing.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works like gf_SegmentValidation, but it is gated on iCountSubGrpUpload instead of
    ''' dtTBSegment and never sets a caption label. dgvErrorlist is passed ByVal, but it is a
    ''' reference, so binding still changes the caller's grid.
    ''' </summary>
    Public Function gf_SegmentValidationMultiPeriod(ByRef iCountSubGrpUpload As Integer, ByVal dgvErrorlist As FMerge_DataGridView, ByRef ErrorType As String, ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Try
            gf_SegmentValidationMultiPeriod = True
            ' A zero count returns True at once. A negative count matches neither branch and also
            ' returns True without a query.
            If iCountSubGrpUpload = 0 Then
                Exit Try
            ElseIf iCountSubGrpUpload > 0 Then

                Dim prmtr(2) As SqlParameter, dsTemp As DataSet
                Dim sQuery As String = "", iRowCnt As Integer
                sQuery = "Movement_TBImport_GroupSegmentCheck"
                prmtr(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
                prmtr(1) = New SqlParameter("@EntityCode", SqlDbType.Int)
                prmtr(2) = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                prmtr(0).Value = gCompanyCode
                prmtr(1).Value = sEntityCode
                prmtr(2).Value = sPeriodCode
                dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sQuery, prmtr)


                If ErrorType = "EntitySegment" Then
                    Dim ErrorList As DataTable = New DataTable("ErrorList")

                    ErrorList.Rows.Clear()
                    ErrorList.Columns.Clear()

                    ErrorList.Columns.Add("SegmentType", GetType(System.String))
                    ErrorList.Columns.Add("Description", GetType(System.String))
                    Dim drnew As DataRow

                    With dsTemp.Tables(0)
                        If .Rows.Count > 0 Then

                            For iRowCnt = 0 To .Rows.Count - 1
                                drnew = ErrorList.NewRow
                                If .Rows(iRowCnt).Item("SegmentType") = "Biz" Then
                                    drnew.Item("SegmentType") = "Business Segment"
                                ElseIf .Rows(iRowCnt).Item("SegmentType") = "CL" Then
                                    drnew.Item("SegmentType") = "Customer Location"
                                ElseIf .Rows(iRowCnt).Item("SegmentType") = "AL" Then
                                    drnew.Item("SegmentType") = "Asset Location"
                                End If
                                drnew.Item("Description") = .Rows(iRowCnt).Item("SegmentDescription")
                                ErrorList.Rows.Add(drnew)
                            Next
                            ' Listed rows fail the check even though no caption explains them, so
                            ' the caller must supply any heading.
                            gf_SegmentValidationMultiPeriod = False
                        End If
                    End With
                    dgvErrorlist.DataSource = ErrorList
                    dgvErrorlist.Refresh()
                ElseIf ErrorType = "Segment" Then
                    Dim ErrorList As DataTable = New DataTable("ErrorList")

                    ErrorList.Rows.Clear()
                    ErrorList.Columns.Clear()

                    ErrorList.Columns.Add("Code", GetType(System.String))
                    ErrorList.Columns.Add("Description", GetType(System.String))
                    ErrorList.Columns.Add("Business Segment", GetType(System.Boolean))
                    ErrorList.Columns.Add("Customer Location", GetType(System.Boolean))
                    ErrorList.Columns.Add("Asset Location", GetType(System.Boolean))
                    Dim drnew As DataRow
                    With dsTemp.Tables(1)
                        If .Rows.Count > 0 Then

                            For iRowCnt = 0 To .Rows.Count - 1
                                drnew = ErrorList.NewRow
                                drnew.Item("Code") = .Rows(iRowCnt).Item("AccountTypeCode")
                                drnew.Item("Description") = .Rows(iRowCnt).Item("AccountTypeDescription")
                                drnew.Item("Business Segment") = .Rows(iRowCnt).Item("SegmentBusiness")
                                drnew.Item("Customer Location") = .Rows(iRowCnt).Item("SegmentCustomerLocation")
                                drnew.Item("Asset Location") = .Rows(iRowCnt).Item("SegmentAssetsLocation")
                                ErrorList.Rows.Add(drnew)
                            Next
                            gf_SegmentValidationMultiPeriod = False
                        End If
                    End With
                    dgvErrorlist.DataSource = ErrorList
                    dgvErrorlist.Refresh()
                    If dgvErrorlist.Columns.Count > 0 Then
                        dgvErrorlist.Columns.Item(0).Width = 5
                        dgvErrorlist.Columns.Item(1).Width = 15
                        dgvErrorlist.Columns.Item(2).Width = 10
                        dgvErrorlist.Columns.Item(3).Width = 10
                        dgvErrorlist.Columns.Item(4).Width = 120
                    End If
                End If
            End If
            Return gf_SegmentValidationMultiPeriod
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same flow as gf_SegmentValidation, but it is gated on dtTBSegmentYTD and calls
    ''' Movement_TBImport_GroupSegmentYTDCheck. That procedure is read with the same table layout:
    ''' table 0 for entity segments, table 1 for account codes with SegmentBusiness,
    ''' SegmentCustomerLocation and SegmentAssetsLocation.
    ''' </summary>
    Public Function gf_SegmentYTDValidation(ByRef dgvErrorlist As FMerge_DataGridView, ByRef ErrorType As String, ByRef cboEntity As FMerge_LookUp, ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef label19 As Label) As Boolean
        Try
            gf_SegmentYTDValidation = True
            ' Nothing or an empty dtTBSegmentYTD returns True without calling the procedure.
            If dtTBSegmentYTD Is Nothing Then
                Exit Try
            ElseIf dtTBSegmentYTD.Rows.Count > 0 Then
                Dim sQuery As String = ""

                Dim prmtr(2) As SqlParameter, dsTemp As DataSet

                Dim iRowCnt As Integer
                sQuery = ""
                sQuery = "Movement_TBImport_GroupSegmentYTDCheck"

                prmtr(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
                prmtr(1) = New SqlParameter("@EntityCode", SqlDbType.Int)
                prmtr(2) = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                prmtr(0).Value = gCompanyCode
                prmtr(1).Value = sEntityCode
                prmtr(2).Value = sPeriodCode
                dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sQuery, prmtr)

                If ErrorType = "EntitySegment" Then
                    Dim ErrorList As DataTable = New DataTable("ErrorList")

                    ErrorList.Rows.Clear()
                    ErrorList.Columns.Clear()

                    ErrorList.Columns.Add("SegmentType", GetType(System.String))
                    ErrorList.Columns.Add("Description", GetType(System.String))
                    Dim drnew As DataRow
                    ' As in the period check, the caption is set before it is known whether any
                    ' row will be listed.
                    label19.Text = "The segments you have to assign into '" & cboEntity.Text & "'"
                    With dsTemp.Tables(0)
                        If .Rows.Count > 0 Then

                            For iRowCnt = 0 To .Rows.Count - 1

                                drnew = ErrorList.NewRow

                                If .Rows(iRowCnt).Item("SegmentType") = "Biz" Then
                                    drnew.Item("SegmentType") = "Business Segment"
                                ElseIf .Rows(iRowCnt).Item("SegmentType") = "CL" Then
                                    drnew.Item("SegmentType") = "Customer Location"
                                ElseIf .Rows(iRowCnt).Item("SegmentType") = "AL" Then
                                    drnew.Item("SegmentType") = "Asset Location"
                                End If
                                drnew.Item("Description") = .Rows(iRowCnt).Item("SegmentDescription")
                                ErrorList.Rows.Add(drnew)

                            Next
                            gf_SegmentYTDValidation = False
                        End If
                    End With
                    dgvErrorlist.DataSource = ErrorList
                    dgvErrorlist.Refresh()
                ElseIf ErrorType = "Segment" Then
                    Dim ErrorList As DataTable = New DataTable("ErrorList")

                    ErrorList.Rows.Clear()
                    ErrorList.Columns.Clear()

                    ErrorList.Columns.Add("Code", GetType(System.String))
                    ErrorList.Columns.Add("Description", GetType(System.String))
                    ErrorList.Columns.Add("Business Segment", GetType(System.Boolean))
                    ErrorList.Columns.Add("Customer Location", GetType(System.Boolean))
                    ErrorList.Columns.Add("Asset Location", GetType(System.Boolean))
                    Dim drnew As DataRow

                    label19.Text = "Please assign segment for the following account code(s) "
                    ' Requires the YTD procedure to return a second result set; otherwise the
                    ' handler below returns False.
                    With dsTemp.Tables(1)
                        If .Rows.Count > 0 Then

                            For iRowCnt = 0 To .Rows.Count - 1
                                drnew = ErrorList.NewRow
                                drnew.Item("Code") = .Rows(iRowCnt).Item("AccountTypeCode")
                                drnew.Item("Description") = .Rows(iRowCnt).Item("AccountTypeDescription")
                                drnew.Item("Business Segment") = .Rows(iRowCnt).Item("SegmentBusiness")
                                drnew.Item("Customer Location") = .Rows(iRowCnt).Item("SegmentCustomerLocation")
                                drnew.Item("Asset Location") = .Rows(iRowCnt).Item("SegmentAssetsLocation")
                                ErrorList.Rows.Add(drnew)
                            Next
                            gf_SegmentYTDValidation = False
                        End If
                    End With
                    dgvErrorlist.DataSource = ErrorList
                    dgvErrorlist.Refresh()
                    ' The same positional widths as the period check, so ErrorList's column order
                    ' must not change.
                    If dgvErrorlist.Columns.Count > 0 Then
                        dgvErrorlist.Columns.Item(0).Width = 5
                        dgvErrorlist.Columns.Item(1).Width = 15
                        dgvErrorlist.Columns.Item(2).Width = 10
                        dgvErrorlist.Columns.Item(3).Width = 10
                        dgvErrorlist.Columns.Item(4).Width = 120
                    End If
                End If
            End If
            Return gf_SegmentYTDValidation
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The year-to-date counterpart of gf_SegmentValidationMultiPeriod. It is gated on
    ''' iCountSubGrpUpload, calls the YTD procedure, and leaves any caption to the caller. Unlike
    ''' that method, dgvErrorlist is passed ByRef here.
    ''' </summary>
    Public Function gf_SegmentYTDValidationMultiPeriod(ByRef iCountSubGrpUpload As Integer, ByRef dgvErrorlist As FMerge_DataGridView, ByRef ErrorType As String, ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Try
            gf_SegmentYTDValidationMultiPeriod = True
            ' A count of zero or below returns True without a query.
            If iCountSubGrpUpload = 0 Then
                Exit Try
            ElseIf iCountSubGrpUpload > 0 Then
                Dim sQuery As String = ""
                Dim prmtr(2) As SqlParameter, dsTemp As DataSet
                Dim iRowCnt As Integer
                sQuery = ""
                sQuery = "Movement_TBImport_GroupSegmentYTDCheck"

                prmtr(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
                prmtr(1) = New SqlParameter("@EntityCode", SqlDbType.Int)
                prmtr(2) = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
                prmtr(0).Value = gCompanyCode
                prmtr(1).Value = sEntityCode
                prmtr(2).Value = sPeriodCode
                dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sQuery, prmtr)


                If ErrorType = "EntitySegment" Then
                    Dim ErrorList As DataTable = New DataTable("ErrorList")

                    ErrorList.Rows.Clear()
                    ErrorList.Columns.Clear()

                    ErrorList.Columns.Add("SegmentType", GetType(System.String))
                    ErrorList.Columns.Add("Description", GetType(System.String))
                    Dim drnew As DataRow

                    With dsTemp.Tables(0)
                        If .Rows.Count > 0 Then

                            For iRowCnt = 0 To .Rows.Count - 1

                                drnew = ErrorList.NewRow

                                If .Rows(iRowCnt).Item("SegmentType") = "Biz" Then
                                    drnew.Item("SegmentType") = "Business Segment"
                                ElseIf .Rows(iRowCnt).Item("SegmentType") = "CL" Then
                                    drnew.Item("SegmentType") = "Customer Location"
                                ElseIf .Rows(iRowCnt).Item("SegmentType") = "AL" Then
                                    drnew.Item("SegmentType") = "Asset Location"
                                End If
                                drnew.Item("Description") = .Rows(iRowCnt).Item("SegmentDescription")
                                ErrorList.Rows.Add(drnew)

                            Next
                            gf_SegmentYTDValidationMultiPeriod = False
                        End If
                    End With
                    dgvErrorlist.DataSource = ErrorList
                    dgvErrorlist.Refresh()
                ElseIf ErrorType = "Segment" Then
                    Dim ErrorList As DataTable = New DataTable("ErrorList")

                    ErrorList.Rows.Clear()
                    ErrorList.Columns.Clear()

                    ErrorList.Columns.Add("Code", GetType(System.String))
                    ErrorList.Columns.Add("Description", GetType(System.String))
                    ErrorList.Columns.Add("Business Segment", GetType(System.Boolean))
                    ErrorList.Columns.Add("Customer Location", GetType(System.Boolean))
                    ErrorList.Columns.Add("Asset Location", GetType(System.Boolean))
                    Dim drnew As DataRow


                    ' Table 1 must exist in the YTD result. If it is missing, the exception is
                    ' reported and False is returned.
                    With dsTemp.Tables(1)
                        If .Rows.Count > 0 Then

                            For iRowCnt = 0 To .Rows.Count - 1
                                drnew = ErrorList.NewRow
                                drnew.Item("Code") = .Rows(iRowCnt).Item("AccountTypeCode")
                                drnew.Item("Description") = .Rows(iRowCnt).Item("AccountTypeDescription")
                                drnew.Item("Business Segment") = .Rows(iRowCnt).Item("SegmentBusiness")
                                drnew.Item("Customer Location") = .Rows(iRowCnt).Item("SegmentCustomerLocation")
                                drnew.Item("Asset Location") = .Rows(iRowCnt).Item("SegmentAssetsLocation")
                                ErrorList.Rows.Add(drnew)
                            Next
                            gf_SegmentYTDValidationMultiPeriod = False
                        End If
                    End With
                    dgvErrorlist.DataSource = ErrorList
                    dgvErrorlist.Refresh()
                    ' Sized by position to match the five ErrorList columns; a grid with fewer
                    ' columns throws and returns False.
                    If dgvErrorlist.Columns.Count > 0 Then
                        dgvErrorlist.Columns.Item(0).Width = 5
                        dgvErrorlist.Columns.Item(1).Width = 15
                        dgvErrorlist.Columns.Item(2).Width = 10
                        dgvErrorlist.Columns.Item(3).Width = 10
                        dgvErrorlist.Columns.Item(4).Width = 120
                    End If
                End If
            End If
            Return gf_SegmentYTDValidationMultiPeriod
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Maps an account source string to Fin_TBImport_Trx_Code by an exact AccSource match in the
    ''' first table of lDSTBImport. It returns 0 when there are no tables, no rows, or no match.
    ''' When several rows share the source, the first row from Select wins.
    ''' </summary>
    Private Function gf_FinTBImportTrxCode(ByRef lDSTBImport As DataSet, ByRef Accsource As String) As Integer 'for BR Import
        Dim sTBImportTrxCode As Integer
        Try
            Dim sAccsource As String = Accsource
            ' Quotes are doubled for the Select literal; "Bank's" becomes "Bank''s", so sources
            ' that contain apostrophes still match.
            sAccsource = sAccsource.Replace("'", "''")

            With lDSTBImport
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The comparison follows the table's CaseSensitive setting, so whether
                            ' "bank" matches "BANK" depends on how the caller built the table.
                            Dim drTemp() = .Select("AccSource='" & sAccsource & "'")
                            If drTemp.Length > 0 Then
                                ' If this value cannot convert to Integer, the exception is
                                ' reported and the result stays at its default of 0. A Nothing
                                ' Accsource fails at Replace above and also gives 0.
                                sTBImportTrxCode = (drTemp(0).Item("Fin_TBImport_Trx_Code"))

                            Else
                                sTBImportTrxCode = 0
                            End If
                        Else
                            sTBImportTrxCode = 0
                        End If
                    End With
                Else
                    sTBImportTrxCode = 0
                End If
            End With
        Catch ex As Exception
            ' After reporting, control falls through to the Return below with the value still 0.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

        ' A failure is reported through the error handler, though the returned 0 matches no match.
        Return sTBImportTrxCode
    End Function
End Class
