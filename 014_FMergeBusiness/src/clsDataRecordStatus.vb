Partial Public Class clsData

    ''' <summary>
    ''' States of a screen's iDeleteDirty flag: no stored record loaded (0), the value the screens
    ''' reset it to.
    ''' </summary>
    Enum RecordStatus
        dtStatusNoChange = 0
    End Enum

End Class
