' Checks the audit adjustment summary form's inputs. It inherits its other behaviour from
' clsTrxReversalJournalReminder. Both entities are required unless chkAll is checked, and both
' periods are always required. The first empty field gets its error and False is returned.
' Exceptions are passed to the error handler and also give False.
Imports FMergeBusiness
Public Class clsRptAuditAdjustmentSummary
    Inherits clsTrxReversalJournalReminder
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromEntity As DrateTix.FMerge_LookUp, ByRef cboToEntity As DrateTix.FMerge_LookUp, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef chkAll As System.Windows.Forms.CheckBox) As Boolean
        Try
            If chkAll.Checked = False Then
                If cboFromEntity.Text = "" Then
                    ErrorProvider.SetError(cboFromEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                    Return False
                End If
                If cboToEntity.Text = "" Then
                    ErrorProvider.SetError(cboToEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                    Return False
                End If
            End If
            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            ' Reached only when every required field has text.
            Return True

        Catch ex As System.Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
End Class
