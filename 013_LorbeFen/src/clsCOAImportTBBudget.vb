Imports FMergeBusiness
Imports DrateTix
Public Class clsCOAImportTBBudget : Inherits FMergeBusiness.clsData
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

    Private pclsWBudgetProcessTB As New clsWBudgetProcessTB

#Region " Custom Validate Function"

    Public Function gf_ValidateCopy(ByRef ErrorProvider As ErrorProvider,
                                    ByRef cboEntity As FMerge_LookUp,
                                    ByRef cboPlan As FMerge_LookUp,
                                    ByRef cboPeriod As FMerge_LookUp,
                                    ByRef dgvImportedTB As FMerge_DataGridViewEntry) As Boolean
        Try
            ' Starts as valid; each check below sets False and leaves at once, so only the first
            ' missing choice is flagged, in the order entity, plan, period, grid. Errors are only
            ' set here, never cleared.
            gf_ValidateCopy = True

            ' In Visual Basic, Nothing compares equal to "", so an unset Text also counts as no
            ' selection.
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

            ' A grid with no rows has nothing to import, so the action is blocked.
            If dgvImportedTB.RowCount = 0 Then
                ErrorProvider.SetError(dgvImportedTB, "No Data to Copy")
                gf_ValidateCopy = False
                Exit Try
            End If
        Catch ex As Exception
            ' Any exception while checking blocks the import rather than letting it run.
            gf_ValidateCopy = False
        End Try
    End Function

    ''' <summary>
    ''' Overload for copying between organisations: all three source choices are checked before the
    ''' target ones. No grid is involved.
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
            ' The target fields share the source messages; the field carrying the error tells them
            ' apart.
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

End Class
