' The trial-balance format converter behind Trx_FormatTB. Only what the files in the build use:
' clsConvertingRuleSetupBatch keeps one and calls nothing on it.
Public Class clsTrxFormatTB
End Class
