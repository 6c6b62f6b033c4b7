' Validates the row selection of a batch-delete grid and checks the user's process permission;
' everything else is inherited from clsSubCategory.
Imports System.Resources
Imports DrateTix
Imports FMergeBusiness

Public Class clsTrx_BatchDeleteSubCat
    Inherits clsSubCategory

    ''' <summary>
    ''' Same selection rule as the COA batch check but with no filter type. An empty grid returns
    ''' False with no message; otherwise at least one row must have Select ticked.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef chkShowAll As CheckBox) As Boolean
        Dim intCount As Integer
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            With dgvDetails
                If .Rows.Count > 0 Then
                    ' Exits at the first ticked row, so intCount ends as 0 or 1.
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
    ''' Reads the process permission for the BatCFDelTransDecSub form and the user's group; any
    ''' exception gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("BatCFDelTransDecSub", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
End Class
