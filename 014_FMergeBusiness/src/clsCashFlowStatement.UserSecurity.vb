Imports FMergeBusiness.clsAppSetting
Imports VB = Microsoft.VisualBasic
Partial Public Class clsCashFlowStatement
    Inherits clsData


#Region "Security settings"

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' This function validates the user security for save/delete action
    ''' </summary>
    ''' <param name="blnIsSave"></param>
    ''' <returns>True/False</returns>
    ''' ----------------------------------------------------------------------------
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            ' Khoi tao gia tri 
            Dim blnValidate As Boolean = True
            ' Kiem tra gia tri Save
            If blnIsSave Then
                ' Any False value selects the delete check, so callers must pass True for save;
                ' there is no neutral case.
                blnValidate = gf_ValidateAllowSaveForm("CashFlowTrans", UserGroupId)
            Else ' Kiem tra gia tri Delete
                blnValidate = gf_ValidateAllowDeleteForm("CashFlowTrans", UserGroupId)
            End If
            Return blnValidate
        Catch ex As Exception
            ' Errors are logged here and reported as no permission, so a failed check always
            ' denies access rather than granting it.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' This function validates the user security for viewing the report
    ''' </summary>
    ''' <returns>True/False</returns>
    ''' ----------------------------------------------------------------------------
    Public Function gf_ValidateReportUserSecurities() As Boolean
        Try
            ' Khoi tao gia tri 
            Dim blnValidate As Boolean = True
            ' Goi ham check security
            blnValidate = gf_ValidateAllowViewForm("CashFlowRpt", UserGroupId, True)

            Return blnValidate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' This function validates the user security for the batch process action
    ''' </summary>
    ''' <returns>True/False</returns>
    ''' ----------------------------------------------------------------------------
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            ' Khoi tao gia tri mac dinh
            Dim blnValidate As Boolean = True
            ' Goi ham kiem tra security
            blnValidate = gf_ValidateAllowProcessForm("CashFlowTrans", UserGroupId)

            Return blnValidate
        Catch ex As Exception
            ' As in the other checks, an exception denies access.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#End Region


End Class
