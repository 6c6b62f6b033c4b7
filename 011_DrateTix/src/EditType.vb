''' <summary>
''' Number formats that FMerge_DataGridViewEntry.AddNumberBox is given by name; the value is the
''' number of decimal places, as the callers that pass a plain number give it.
''' </summary>
Public Enum EditType
    NegativeAmount = 2
    CurrentClosingRate = 6
End Enum
