' Sets up the two linked cash flow category lookups used to pick a subcategory for the account
' balance report. gf_IntializeForm configures the main category list, and gf_SubCat rebuilds the
' subcategory list's query from the main category currently selected, so it must be called again
' whenever that selection changes. Both lists are limited to the current GroupId and display their
' Description column.
Option Explicit On
Option Strict On
Imports System
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data
Imports DrateTix
Imports System.Windows.Forms
Imports FmergeReport.clsReportView
Imports FmergeReport.Rpt_Container

Public Class clsRptCFSubCatAccBalance
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Function gf_IntializeForm(ByRef cboMainCategory As FMerge_LookUp) As Boolean
        Try
            With cboMainCategory
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_MainCategoryCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK)"
                ' Only main category codes 1 to 5 of the current group are offered.
                .WhereClause = "WHERE GroupCode='" & GroupId & "' AND MainCategoryCode IN (1,2,3,4,5)"
                .ReturnValue = "Description"
            End With
            ' Returns True once configured; on an exception the error is reported and the function
            ' falls through to its default False.
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Sub gf_SubCat(ByRef cboMainCat As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp)
        With cboSubCat
            .ConnectionString = strConnection
            .SetQuerry = "SELECT Fin_SubCategoryCode,SubCategoryCode,Description FROM M_CashFlow_SubCategory WITH (NOLOCK)"
            ' Single quotes in the selected main category code are doubled so the value stays
            ' inside its SQL string literal.
            .WhereClause = "WHERE GroupCode='" & GroupId & "' AND Fin_MainCategoryCode='" & Replace(cboMainCat.Text("Fin_MainCategoryCode"), "'", "''") & "'"
            .ReturnValue = "Description"
            ' Subcategories are listed in subcategory code order rather than by description.
            .OrderBy = "ORDER BY SubCategoryCode"
        End With
    End Sub

End Class
