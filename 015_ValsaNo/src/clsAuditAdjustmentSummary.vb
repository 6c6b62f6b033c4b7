''' <summary>
''' Inherits every behavior of its base class unchanged; construction simply calls the base
''' constructor.
''' </summary>
Public Class clsAuditAdjustmentSummary
    Inherits FMergeBusiness.clsTrxReversalJournalReminder

    Public Sub New()

        MyBase.New()

    End Sub

End Class
