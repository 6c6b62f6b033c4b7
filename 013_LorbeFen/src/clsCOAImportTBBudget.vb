' Links a copy/import screen for budget trial balances to the budget TB processing class. A
' private clsWBudgetProcessTB object does the lookup setup and report building, and this class
' then shapes the resulting grid. The form initialization overload copies the process object's
' year type into pgTransactionYearType. The retrieval overload binds the report's first table and
' appends three "Edit" button columns. The two gf_ValidateCopy overloads check the screen's
' selections and flag the first empty control on the ErrorProvider.
Imports FMergeBusiness
Imports DrateTix
Public Class clsCOAImportTBBudget : Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Set only by the gf_IntializeForm overload, by copying the process object's value; it stays
    ''' Nothing until that overload has run.
    ''' </summary>
    Public pgTransactionYearType As String

    Overrides Function gf_DeleteRecord() As Boolean


    End Function
    Overrides Function gf_IntializeForm() As Boolean

    End Function
    Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function
    Overrides Function gf_SaveRecord() As Boolean


    End Function
    Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' One process object per instance, used by both initialization and retrieval, so whatever
    ''' initialization sets on it is still there when the report is built.
    ''' </summary>
    Private pclsWBudgetProcessTB As New clsWBudgetProcessTB

#Region " Custom Validate Function"

    ''' <summary>
    ''' Checks entity, plan, period and then grid rows, in that order, and stops at the first
    ''' failure, so only one control gets an error per call. For example, with an entity chosen but
    ''' no plan, only cboPlan is flagged, the period is not checked, and the result is False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef ErrorProvider As ErrorProvider,
                                    ByRef cboEntity As FMerge_LookUp,
                                    ByRef cboPlan As FMerge_LookUp,
                                    ByRef cboPeriod As FMerge_LookUp,
                                    ByRef dgvImportedTB As FMerge_DataGridViewEntry) As Boolean
        Try
            ' The result starts as True and is overwritten only when a check fails or an exception
            ' is caught.
            gf_ValidateCopy = True

            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, "Please Select Entity.")
                gf_ValidateCopy = False
                Exit Try
            End If

            If cboPlan.Text = "" Then
                ErrorProvider.SetError(cboPlan, "Please Select Plan.")
                gf_ValidateCopy = False
                Exit Try
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, "Please Select Period.")
                gf_ValidateCopy = False
                Exit Try
            End If

            ' This can be zero when retrieval has not run or returned no rows; the retrieval
            ' overload turns off the new-row placeholder, so that row never counts here.
            If dgvImportedTB.RowCount = 0 Then
                ErrorProvider.SetError(dgvImportedTB, "No Data to Copy")
                gf_ValidateCopy = False
                Exit Try
            End If
        Catch ex As Exception
            gf_ValidateCopy = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the same three checks on the source combos and then on the target combos, stopping at
    ''' the first empty one. Both sides use identical messages, so only the flagged control shows
    ''' whether the problem is in the source or the target.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef ErrorProvider As ErrorProvider,
                                    ByRef cboFromEntity As FMerge_LookUp,
                                    ByRef cboFromPlan As FMerge_LookUp,
                                    ByRef cboFromPeriod As FMerge_LookUp,
                                    ByRef cboToEntity As FMerge_LookUp,
                                    ByRef cboToPlan As FMerge_LookUp,
                                    ByRef cboToPeriod As FMerge_LookUp) As Boolean

        Try
            gf_ValidateCopy = True

            ' This method only sets errors and never clears them, so clearing errors left from an
            ' earlier check is up to the caller.
            If cboFromEntity.Text = "" Then
                ErrorProvider.SetError(cboFromEntity, "Please Select Entity.")
                gf_ValidateCopy = False
                Exit Try
            End If

            If cboFromPlan.Text = "" Then
                ErrorProvider.SetError(cboFromPlan, "Please Select Plan.")
                gf_ValidateCopy = False
                Exit Try
            End If

            If cboFromPeriod.Text = "" Then
                ErrorProvider.SetError(cboFromPeriod, "Please Select Period.")
                gf_ValidateCopy = False
                Exit Try
            End If
            If cboToEntity.Text = "" Then
                ErrorProvider.SetError(cboToEntity, "Please Select Entity.")
                gf_ValidateCopy = False
                Exit Try
            End If

            If cboToPlan.Text = "" Then
                ErrorProvider.SetError(cboToPlan, "Please Select Plan.")
                gf_ValidateCopy = False
                Exit Try
            End If

            If cboToPeriod.Text = "" Then
                ErrorProvider.SetError(cboToPeriod, "Please Select Period.")
                gf_ValidateCopy = False
                Exit Try
            End If


        Catch ex As Exception

        End Try
    End Function

#End Region

#Region " Form Functions"

    ''' <summary>
    ''' Sets up the group, entity, plan and period lookups as the budget TB import does, and keeps
    ''' its year type for the period lookup's columns.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp,
                                               ByRef cboEntity As FMerge_LookUp,
                                               ByRef cboPeriod As FMerge_LookUp,
                                               ByRef lblPeriod As Label,
                                               ByRef cboPlan As FMerge_LookUp) As Boolean
        ' The process object's method takes the plan before the period, unlike this method's own
        ' parameter order, plus one more argument passed as Nothing.
        pclsWBudgetProcessTB.gf_IntializeForm(cboGroup, cboEntity, cboPlan, cboPeriod, lblPeriod, Nothing)
        ' Read after the call, so it holds whatever value the process object has once its
        ' initialization is done.
        pgTransactionYearType = pclsWBudgetProcessTB.pgTransactionYearType
        Return True
    End Function

    ''' <summary>
    ''' Fills the grid with the final budget TB of the entity, plan and period, followed by the three
    ''' breakdown buttons (columns 9 to 11) that the screen opens its dialogs from.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvImportedTB As FMerge_DataGridViewEntry,
                                                ByRef cboGroup As FMerge_LookUp,
                                                ByRef cboEntity As FMerge_LookUp,
                                                ByRef cboPeriod As FMerge_LookUp,
                                                ByRef cboPlan As FMerge_LookUp) As DataSet
        Try
            Dim Pds As DataSet
            ' Clearing first removes the button columns added by an earlier retrieval; otherwise
            ' each retrieval would add three more.
            dgvImportedTB.Columns.Clear()
            ' The same period lookup is passed as both of the first two arguments, so the report
            ' covers that single period.
            Pds = pclsWBudgetProcessTB.gf_ProcessReport(cboPeriod, cboPeriod, cboEntity, cboPlan, True)
            dgvImportedTB.DataSource = Pds.Tables(0)
            dgvImportedTB.Refresh()

            ' Added after binding, so these columns come after every data column; they get a
            ' header but no name, so the screen must find them by index.
            For Each sHeader As String In New String() {"Business Segment", "Customer Location", "Assets Location"}
                Dim colButton As New DataGridViewButtonColumn
                colButton.HeaderText = sHeader
                colButton.Text = "Edit"
                colButton.UseColumnTextForButtonValue = True
                dgvImportedTB.Columns.Add(colButton)
            Next

            ' These columns must exist in the returned table; if one is missing, the lookup yields
            ' Nothing, and the exception is handled below.
            dgvImportedTB.Columns("COA_Code").HeaderText = "Account Code"
            dgvImportedTB.Columns("COA_Code").ReadOnly = True
            dgvImportedTB.Columns("Description").ReadOnly = True
            dgvImportedTB.Columns("Fin_COA_Summary_Budget_Code").Visible = False
            dgvImportedTB.Columns("Fin_COA_Code").Visible = False
            dgvImportedTB.AllowUserToAddRows = False
            Return Pds
        Catch ex As Exception
            ' The exception goes to the shared error handler, and Nothing is returned, so callers
            ' must check the result before using it.
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

#End Region

End Class
