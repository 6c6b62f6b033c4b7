''' <summary>
''' Column names the screens find lookup rows by (FMerge_LookUp.ReturnID), kept in one place.
''' </summary>
Public Class clsConstant
    Public Const Fin_Entity_Main_Code As String = "Fin_Entity_Main_Code"
    Public Const ParameterID As String = "ParameterID"
End Class
