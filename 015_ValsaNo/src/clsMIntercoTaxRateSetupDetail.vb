' Builds and maintains an editable grid of fiscal periods with one tax rate per period, then
' checks and saves the rates. The gf_IntializeForm overload rebuilds the grid's columns and fills
' it from the first table of the period DataSet. The gf_Validate overloads check each rate against
' the 0 to 100 range and the year lock. gf_SaveRecord writes the edited rates back into that
' DataSet's rows, matched by Fin_Period_Code, so the same DataSet should go to both initialise and
' save. The expected order is initialise, let the user edit, validate, then save.
Imports System.Windows.Forms
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError
Imports DrateTix.clsExtend

Public Class clsMIntercoTaxRateSetupDetail
    Inherits FMergeBusiness.clsData

    Public pgTransactionYearType As String

#Region "Overridable procdure"

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

    ''' <summary>
    ''' Clears all rows and columns first, so a repeated call replaces the grid rather than
    ''' appending to it. The column positions set here matter elsewhere: gf_DatagridLookupColumn
    ''' treats index 4 as the TaxRate column.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef dsPeriod As DataSet, ByRef sYearCode As String) As Boolean
        Try
            Dim rowCollection() As DataRow
            Dim lrow As Integer

            'Add column into entry control

            'Enable same as previous year update
            Dim oButtonColumn As New System.Windows.Forms.DataGridViewButtonColumn

            ' UseColumnTextForButtonValue makes every row's button show the same Text. The empty
            ' DataPropertyName leaves the column unbound to any data field.
            With oButtonColumn
                .HeaderText = "Tax Rate Update"
                .Text = "Same As Previous Period"
                .UseColumnTextForButtonValue() = True
                .DataPropertyName = ""
            End With

            With dgvDetail
                .ReadOnly = False
                ' With no blank new-row line, the row added on each loop pass lands at index lrow.
                ' This lets the fill loop below address rows by its counter.
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False

                .Rows.Clear()
                .Columns.Clear()

                'Hide year/period
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                ' Columns 0 and 1 are hidden key columns. Validation and saving use a non-empty
                ' Fin_Period_Code to decide which grid rows to process.
                .Columns(0).HeaderText = "Fin_Period_Code"
                .Columns(0).Name = "Fin_Period_Code"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Fin_Year_Code"
                .Columns(1).Name = "Fin_Year_Code"
                .Columns(1).Visible = False

                'Display FiscalPeriod
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Period"
                .Columns(2).Name = "FiscalPeriod"
                ' Width comes from the header length: "Period" has 6 characters, so 6 * 25 = 150.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 25
                .Columns(2).ReadOnly = True

                'Sort - StartDate > hidden
                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "StartDate"
                .Columns(3).Name = "StartDate"
                .Columns(3).Visible = False

                'TaxRate
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Tax Rate"
                .Columns(4).Name = "TaxRate"
                ' "Tax Rate" has 8 characters, so 8 * 20 = 160.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).ReadOnly = False

                'Same as previous
                .Columns.Insert(5, oButtonColumn)
                .Columns(5).Name = "SameAsPreviousYear"
                ' This uses the button column's HeaderText "Tax Rate Update", which has 15
                ' characters, so 15 * 10 = 150.
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10
            End With

            'Add data on datagrid control

            'Get Period details
            With dsPeriod
                ' If there is no table, no row, or no period for the year, the grid keeps its
                ' columns but has no rows, and the function still returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            'Select Fiscal details for the year
                            rowCollection = .Select("Fin_Year_Code = '" & sYearCode & "'", "StartDate")

                            ' The matching rows are those whose Fin_Year_Code equals sYearCode,
                            ' sorted by StartDate. Grid rows therefore run in start-date order,
                            ' not in source order.
                            If rowCollection.Length > 0 Then
                                'Create row in datagrid
                                For lrow = 0 To rowCollection.Length - 1
                                    'Add details
                                    dgvDetail.Rows.Add()
                                    'Fin Year+ period code
                                    dgvDetail.Rows(lrow).Cells("Fin_Period_Code").Value = rowCollection(lrow).Item("Fin_Period_Code")
                                    dgvDetail.Rows(lrow).Cells("Fin_Year_Code").Value = rowCollection(lrow).Item("Fin_Year_Code")

                                    'dispky column
                                    dgvDetail.Rows(lrow).Cells("FiscalPeriod").Value = rowCollection(lrow).Item("FiscalPeriod")

                                    'StartDate column
                                    dgvDetail.Rows(lrow).Cells("StartDate").Value = rowCollection(lrow).Item("StartDate")

                                    'TaxRate column
                                    dgvDetail.Rows(lrow).Cells("TaxRate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(rowCollection(lrow).Item("TaxRate")))
                                Next lrow
                            End If
                        End If
                    End With
                End If
            End With

            ' True is set only after a clean run. On an exception the error handler runs and the
            ' function returns its default, False.
            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reacts to a click according to the column index. Only index 4, the TaxRate column from
    ''' gf_IntializeForm, is handled. A click in any other column does nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry,
                                       ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
        Try
            'Assign column values into datagrid             
            With dgDetailEntry
                Select Case iClickColumn
                    'TaxRate
                    Case 4
                        .AddNumberBox(False, 6, 0)
                End Select
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks one percentage and sets sMsg on failure. The message key depends on chkAllowZero. For
    ''' example, unchecked and 0 fails, while checked and 0 passes. A value of 100 passes, but 100.5
    ''' or -1 fails.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef numPercentage As Double, ByRef sMsg As String, ByRef chkAllowZero As CheckBox) As Boolean
        Dim sPercentMsg As String = ""
        Try
            gf_Validate = True

            ' Picks the range message before any test, so the exception path below can report the
            ' same message.
            If chkAllowZero.Checked = False Then
                sPercentMsg = resourcesError.GetString("InvalidPercent")
            Else
                'UAT-1614
                sPercentMsg = resourcesError.GetString("InvAdvIntercoPercentage")
            End If

            If numPercentage < 0 Then
                sMsg = sPercentMsg
                gf_Validate = False
                Exit Function
            End If

            If numPercentage > 100 Then
                sMsg = sPercentMsg
                gf_Validate = False
                Exit Function
            End If

            ' Zero is rejected only when the checkbox is unchecked. The message key used here is
            ' always "InvalidPercent".
            If chkAllowZero.Checked = False Then
                If numPercentage = 0 Then
                    sMsg = resourcesError.GetString("InvalidPercent")
                    gf_Validate = False
                    Exit Function
                End If
            End If


        Catch ex As Exception
            sMsg = sPercentMsg
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks every grid row that has a period code and does not stop at the first failure. Each
    ''' bad TaxRate cell gets its own ErrorText, and the result is False if any row failed.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry,
                               ByRef chkAllowZero As CheckBox) As Boolean
        Try
            Dim iErrorCount As Integer
            Dim iCount As Integer
            Dim numPercentage As Double
            Dim sMsg As String

            gf_Validate = True
            iErrorCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For iCount = 0 To dgvDetail.Rows.Count - 1
                        'Validate row if Period is entered
                        If IsDBStrNull(.Rows(iCount).Cells("Fin_Period_Code").Value) <> "" Then
                            'Set error block
                            .Rows(iCount).Cells("TaxRate").ErrorText = ""

                            sMsg = ""

                            numPercentage = IsDBNumberNull(.Rows(iCount).Cells("TaxRate").Value)

                            ' Calls the single-value overload above with the same checkbox, so the
                            ' zero rule is applied the same way to each row.
                            If gf_Validate(numPercentage, sMsg, chkAllowZero) = False Then
                                .Rows(iCount).Cells("TaxRate").ErrorText = sMsg
                                iErrorCount = iErrorCount + 1
                            End If
                        End If
                    Next iCount
                End If
            End With

            'If Error 
            If iErrorCount <> 0 Then
                gf_Validate = False
            End If

        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the year-lock check for sFinYearCode. It clears the ErrorProvider first so that errors
    ''' from an earlier check do not remain. Any exception counts as a failure.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sFinYearCode As String) As Boolean
        'UAT-1643: Tax Rate Setup and Interco Tax Rate Setup screen - Year lock
        Try
            gf_Validate = True

            ErrorProvider.Clear()

            If gf_ValidateYearLockYear(ErrorProvider, sFinYearCode) = False Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' For each grid row with a period code, copies the raw TaxRate cell value into every DataSet
    ''' row with the same Fin_Period_Code. Only the DataSet is changed, and writing it to storage is
    ''' left to the caller. The result is True unless an exception occurs.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef dsPeriod As DataSet) As Boolean
        Try
            Dim lrow As Integer
            Dim rowCollection() As DataRow
            Dim lSubrow As Integer

            gf_SaveRecord = True

            With dgvDetail
                If .Rows.Count > 0 Then
                    For lrow = 0 To dgvDetail.Rows.Count - 1
                        'Skip new row
                        If IsDBStrNull(.Rows(lrow).Cells("Fin_Period_Code").Value) <> "" Then
                            ' Without a table there is nothing to update, so the row is skipped
                            ' and the function still returns True.
                            If dsPeriod.Tables.Count > 0 Then
                                'Select the period rows of the grid row
                                rowCollection = dsPeriod.Tables(0).Select("Fin_Period_Code = '" & .Rows(lrow).Cells("Fin_Period_Code").Value & "'")
                                ' A period code with no matching DataSet row is skipped. A code
                                ' that matches several rows updates all of them.
                                If (rowCollection.Length > 0) Then
                                    For lSubrow = 0 To rowCollection.Length - 1

                                        'Tax Rate
                                        rowCollection(lSubrow).Item("TaxRate") = .Rows(lrow).Cells("TaxRate").Value
                                    Next lSubrow
                                End If
                            End If
                        End If
                    Next lrow
                End If
            End With

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the permission result for the form key "TaxRateSetup" and UserGroupId. The result of
    ''' gf_ValidateAllowProcessForm replaces the initial True. An exception is passed to the handler
    ''' with False as its second argument, and the function returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("TaxRateSetup", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
