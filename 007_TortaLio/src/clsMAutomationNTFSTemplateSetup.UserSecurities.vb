' Asks the shared form-permission check whether the current user group may run the import/export
' setup tool. Any exception is reported through the error handler and turns the answer into False.
Imports System.Data.SqlClient
Imports RalviRel
Imports FMergeBusiness

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try

            Dim strFormName As String

            gf_ValidateBatchProcessUserSecurities = True

            strFormName = "ImpExpNTFSSetupTool"

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(strFormName, UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function
End Class
