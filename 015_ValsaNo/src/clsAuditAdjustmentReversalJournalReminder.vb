''' <summary>
''' Adds nothing to its base class; the constructor only runs the base parameterless constructor.
''' </summary>
Public Class clsAuditAdjustmentReversalJournalReminder
    Inherits FMergeBusiness.clsTrxReversalJournalReminder

    Public Sub New()

        MyBase.New()

    End Sub

End Class
