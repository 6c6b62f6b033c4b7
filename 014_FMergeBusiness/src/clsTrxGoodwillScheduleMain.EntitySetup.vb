' Configures a lookup control to list each entity found in entity history for the current company
' group, sorted and returned by description.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports DrateTix
Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData

    Private Function gf_IninitializeEntity(ByRef cboEntity As FMerge_LookUp) As Boolean
        Try

            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description, IsNull(M_Entity_Main.SubGroup_Code,'') as SubGroup_Code FROM Trx_Entity_History WITH (NOLOCK) Inner Join M_Entity_Main WITH (NOLOCK) ON Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' Doubling single quotes keeps the company code inside the SQL literal, and
                ' grouping collapses repeated history rows to one per entity.
                .WhereClause = "WHERE Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            ' Any exception skips this line, so the function returns False.
            gf_IninitializeEntity = True

        Catch ex As Exception

        End Try


    End Function


End Class
