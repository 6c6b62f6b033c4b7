''' <summary>
''' The new codes the restore gave the entities and level-four accounts of the backup, looked up
''' by their old codes as the other pf_*Code functions do.
''' </summary>
Partial Public Class clsImport

    ''' <summary>
    ''' The new Fin_Entity_Main_Code of the backup's entity sFinEntityCode; 0 when it has none.
    ''' </summary>
    Private Function pf_EntityCodeTrans(ByVal sFinEntityCode As String) As Integer
        Try
            If sFinEntityCode = "" OrElse sFinEntityCode = "0" Then Return 0
            If Not dtEntity.Columns.Contains("Fin_New_Entity_Main_Code") Then Return 0
            Dim drEntity() As DataRow = dtEntity.Select("Fin_Entity_Main_Code = '" & sFinEntityCode.Replace("'", "''") & "'")
            If drEntity.Length > 0 Then Return clsExtended.IsDBNumberNull(drEntity(0)("Fin_New_Entity_Main_Code"))
            Return 0
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The new Fin_COA_Code that COA4 gave the backup's level-four account sFinCOACode; 0 when
    ''' it has none.
    ''' </summary>
    Private Function pf_COA4(ByVal sFinCOACode As String) As Integer
        Try
            If sFinCOACode = "" OrElse sFinCOACode = "0" Then Return 0
            If Not dtCOALevelFour.Columns.Contains("Fin_New_COA_Code") Then Return 0
            Dim drCOA() As DataRow = dtCOALevelFour.Select("Fin_COA_Code = '" & sFinCOACode.Replace("'", "''") & "'")
            If drCOA.Length > 0 Then Return clsExtended.IsDBNumberNull(drCOA(0)("Fin_New_COA_Code"))
            Return 0
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The current group's key of the backup's sub-category sFinSubCategoryCode, found by its code
    ''' and description; 0 when the backup does not hold it.
    ''' </summary>
    Private Function pf_SubCat(ByRef sFinSubCategoryCode As String) As Integer
        If sFinSubCategoryCode = "" Then Return 0
        If Not dtSubCat.Columns.Contains("Fin_SubCategoryCode") Then Return 0
        Dim drSubCat() As DataRow = dtSubCat.Select("Fin_SubCategoryCode = '" & sFinSubCategoryCode.Replace("'", "''") & "'")
        If drSubCat.Length = 0 Then Return 0
        Return pf_SubCat(clsExtended.IsDBStrNull(drSubCat(0)("SubCategoryCode")), clsExtended.IsDBStrNull(drSubCat(0)("Description")))
    End Function

End Class
