Option Strict Off
Option Explicit On

Partial Public Class clsMAutomationNTFSTemplateSetup

    ''' <summary>
    ''' Names for the error types of ps_ImportNTFSExcelValidation that the account import logs.
    ''' </summary>
    Public Enum enumNTFSImportError
        ' The message passed in is shown as it is.
        InvalidValue = 13
        ' The message passed in is a key of the error resources.
        SectionAccountError = 6
        ' The value differs from the rows already taken for the same combination.
        NotSameAsExisting = 15
        ' A same-as-section-account row must be the only row of its combination.
        CombinationExists = 17
    End Enum

End Class
