Imports System.Drawing.Color
Imports System.Drawing
Imports System.Data.SqlClient
Imports FMerge_Constraints


Partial Public Class M_GroupAccess
    Inherits bsForm

#Region " Khai bao bien "
#End Region


#Region "Select all Theo Chi nhanh"
    ' Hàm chọn tất cả các nghiệp vụ được Access của Nhóm chức năng 
    ' (Áp dụng trong Plug_in GroupAccess chi nhánh)
    Private Sub chkSelectAllView_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectAllView.CheckedChanged
        ' Runs before the load check, so dependent fields are shown or hidden on every tick, even
        ' while the form loads.
        pf_DependencyInVisible() ' An hien tu dong null
        ' During load, ticking must not mark every viewable function.
        If blnIsFormLoad = False Then
            pf_SelectAllView_CheckedChanged_Detail(chkSelectAllView)
        End If
    End Sub
#End Region

End Class
