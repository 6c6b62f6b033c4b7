' Validates the selection on a batch-delete form for COA records and checks the user's process
' permission; all other behaviour is inherited from clsCOA_LevelTwo.
Imports System.Resources
Imports DrateTix
Imports FMergeBusiness

Public Class clsTrx_BatchDeleteCOA
    Inherits clsCOA_LevelTwo

    ''' <summary>
    ''' Passes only when a filter type is chosen and at least one grid row has Select ticked. An
    ''' empty grid returns False without setting any error, so nothing is shown to the user.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboFilterType As DrateTix.FMerge_LookUp, ByRef chkShowAll As CheckBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim intCount As Integer
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboFilterType.Text.Trim = "" Then
                ErrorProvider.SetError(cboFilterType, clsError.resourcesError.GetString("InvalidFilterType"))
                gf_Validate = False
                Exit Function
            End If

            With dgvDetails
                If .Rows.Count > 0 Then
                    ' The loop stops at the first ticked row, so intCount only ends as 0 or 1; it
                    ' proves a selection exists, not how many.
                    For intReturnCount As Integer = 0 To .Rows.Count - 1
                        If .Rows(intReturnCount).Cells("Select").Value = True Then
                            intCount += 1
                            Exit For
                        End If
                    Next
                Else
                    gf_Validate = False
                    Exit Function
                End If

            End With
            If intCount = 0 Then
                ErrorProvider.SetError(chkShowAll, clsError.resourcesError.GetString("InvalidRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the process permission of the BatchDeleteCOA form for the user's group; an exception
    ''' is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("BatchDeleteCOA", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
