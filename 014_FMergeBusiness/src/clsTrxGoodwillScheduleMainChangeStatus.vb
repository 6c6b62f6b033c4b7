Partial Public Class clsTrxGoodwillScheduleMain

    ''' <summary>
    ''' Starts the schedule types that carry a second aggregate code (the types gf_Validate asks it
    ''' for, and the screen shows it for) with that code empty, so a code typed for an earlier type
    ''' is not saved with the new one.
    ''' </summary>
    Public Sub gf_Initialize_ChangeStatusProcess(ByRef frmSchedule As Form)
        Dim ctlFound() As Control
        ctlFound = frmSchedule.Controls.Find("txtAggregateCode2", True)
        If ctlFound.Length > 0 Then ctlFound(0).Text = ""
    End Sub

End Class
