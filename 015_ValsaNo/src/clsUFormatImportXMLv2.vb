' Seeds default SOCIE category data into an in-memory dataset, and copies one column's values into
' another across a named table. gf_SOCIE_Cat_InsertDefaultData finds the SOCIE tables and four
' chart-of-account level tables by name. It walks the account hierarchy from level one down to
' level four to collect level-four codes under level-one codes 51/52 and under 59. It then adds
' two main categories, two subcategories, their detail rows and one transaction setting row that
' ties them together. Both functions return True on success and False after handing any exception
' to gclsError.gf_ErrorHandler; rows are only added to the dataset's tables, so persisting them is
' left to the caller.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports FMergeBusiness

Partial Public Class clsUFormatImportXML

#Region "SOCIE Format Setting and Default Template Added"

    ''' <summary>
    ''' The dataset's tables are changed in place through the local DataTable variables, since each
    ''' one refers to a table inside lDataset. A dataset that already has main categories comes back
    ''' unchanged with True.
    ''' </summary>
    Private Function gf_SOCIE_Cat_InsertDefaultData(ByRef lDataset As DataSet) As Boolean

        Try
            ' The result is set first, so any path that finishes without an exception, including
            ' the case where nothing is seeded, returns True.
            gf_SOCIE_Cat_InsertDefaultData = True

            ' These empty tables remain in use only when the dataset has no tables at all. In that
            ' case the main-category count reads zero and the seeding block runs against them.
            Dim dt_SOCIEAllMainCategory As New DataTable
            Dim dt_SOCIEAllSubCategoryMain As New DataTable
            Dim dt_SOCIEAllSubCategoryDetail As New DataTable
            Dim dt_SOCIETranxSettingMain As New DataTable

            Dim dt_GroupProfileLevelFour As New DataTable
            Dim dt_GroupProfileLevelThree As New DataTable
            Dim dt_GroupProfileLevelTwo As New DataTable
            Dim dt_GroupProfileLevelOne As New DataTable

            With lDataset
                If .Tables.Count > 0 Then
                    ' IndexOf returns -1 for a missing table name, and indexing with -1 raises. So
                    ' every table listed here must exist, or the function returns False through
                    ' the Catch block.
                    dt_SOCIEAllMainCategory = .Tables(.Tables.IndexOf("M_SOCIE_MainCategory"))
                    dt_SOCIEAllSubCategoryMain = .Tables(.Tables.IndexOf("M_SOCIE_SubCategory_Main"))
                    dt_SOCIEAllSubCategoryDetail = .Tables(.Tables.IndexOf("M_SOCIE_SubCategory_Detail"))
                    dt_SOCIETranxSettingMain = .Tables(.Tables.IndexOf("M_SOCIE_Tranx_Setting_Main"))

                    dt_GroupProfileLevelFour = .Tables(.Tables.IndexOf("M_COA_LevelFour"))
                    dt_GroupProfileLevelThree = .Tables(.Tables.IndexOf("M_COA_LevelThree"))
                    dt_GroupProfileLevelTwo = .Tables(.Tables.IndexOf("M_COA_LevelTwo"))
                    dt_GroupProfileLevelOne = .Tables(.Tables.IndexOf("M_COA_LevelOne"))
                End If
            End With

            ' Seeding happens only when no main category exists yet, so existing SOCIE setup is
            ' never overwritten and a repeat call adds nothing.
            If dt_SOCIEAllMainCategory.Rows.Count = 0 Then

                Dim dt_COALevelFourTemp As New DataTable
                Dim dt_SOCIECOASubDetTemp As New DataTable

                ' Each temporary table holds a single column of level-four account codes. The
                ' first collects codes under level-one codes 51 and 52, the second codes under 59.
                dt_COALevelFourTemp.Columns.Add("Fin_COA_Code", GetType(String))
                dt_SOCIECOASubDetTemp.Columns.Add("Fin_COA_Code", GetType(String))

                Dim dr_GroupProfileLevel() As DataRow
                Dim dr_GroupProfileLevelTwo() As DataRow
                Dim dr_GroupProfileLevelThree() As DataRow
                Dim dr_GroupProfileLevelFour() As DataRow

                ' Only the level-one filter uses COA_LevelOne_Code; each step down matches on the
                ' parent row's Fin_-prefixed key. Example: a level-one row whose code is 51 yields
                ' its level-two rows, then their level-three rows, and every level-four
                ' Fin_COA_Code beneath them goes into the first temporary table.
                dr_GroupProfileLevel = dt_GroupProfileLevelOne.Select("COA_LevelOne_Code IN ('51', '52')")
                If dr_GroupProfileLevel.Length > 0 Then
                    For LevelOne As Integer = 0 To dr_GroupProfileLevel.Length - 1
                        dr_GroupProfileLevelTwo = dt_GroupProfileLevelTwo.Select("Fin_COA_LevelOne_Code='" & dr_GroupProfileLevel(LevelOne)("Fin_COA_LevelOne_Code") & "'")
                        If dr_GroupProfileLevelTwo.Length > 0 Then
                            For LevelTwo As Integer = 0 To dr_GroupProfileLevelTwo.Length - 1
                                dr_GroupProfileLevelThree = dt_GroupProfileLevelThree.Select("Fin_COA_LevelTwo_Code='" & dr_GroupProfileLevelTwo(LevelTwo)("Fin_COA_LevelTwo_Code") & "'")
                                If dr_GroupProfileLevelThree.Length > 0 Then
                                    For LevelThree As Integer = 0 To dr_GroupProfileLevelThree.Length - 1
                                        dr_GroupProfileLevelFour = dt_GroupProfileLevelFour.Select("Fin_COA_LevelThree_Code='" & dr_GroupProfileLevelThree(LevelThree)("Fin_COA_LevelThree_Code") & "'")
                                        If dr_GroupProfileLevelFour.Length > 0 Then
                                            For LevelFour As Integer = 0 To dr_GroupProfileLevelFour.Length - 1
                                                Dim drowCOA As DataRow
                                                drowCOA = dt_COALevelFourTemp.NewRow
                                                drowCOA("Fin_COA_Code") = dr_GroupProfileLevelFour(LevelFour)("Fin_COA_Code")
                                                dt_COALevelFourTemp.Rows.Add(drowCOA)
                                            Next
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If

                ' This is the same four-level walk for level-one code 59, and its result feeds the
                ' second subcategory's detail rows.
                dr_GroupProfileLevel = dt_GroupProfileLevelOne.Select("COA_LevelOne_Code = '59'")
                If dr_GroupProfileLevel.Length > 0 Then
                    For LevelOne As Integer = 0 To dr_GroupProfileLevel.Length - 1
                        dr_GroupProfileLevelTwo = dt_GroupProfileLevelTwo.Select("Fin_COA_LevelOne_Code='" & dr_GroupProfileLevel(LevelOne)("Fin_COA_LevelOne_Code") & "'")
                        If dr_GroupProfileLevelTwo.Length > 0 Then
                            For LevelTwo As Integer = 0 To dr_GroupProfileLevelTwo.Length - 1
                                dr_GroupProfileLevelThree = dt_GroupProfileLevelThree.Select("Fin_COA_LevelTwo_Code='" & dr_GroupProfileLevelTwo(LevelTwo)("Fin_COA_LevelTwo_Code") & "'")
                                If dr_GroupProfileLevelThree.Length > 0 Then
                                    For LevelThree As Integer = 0 To dr_GroupProfileLevelThree.Length - 1
                                        dr_GroupProfileLevelFour = dt_GroupProfileLevelFour.Select("Fin_COA_LevelThree_Code='" & dr_GroupProfileLevelThree(LevelThree)("Fin_COA_LevelThree_Code") & "'")
                                        If dr_GroupProfileLevelFour.Length > 0 Then
                                            For LevelFour As Integer = 0 To dr_GroupProfileLevelFour.Length - 1
                                                Dim drowCOA As DataRow
                                                drowCOA = dt_SOCIECOASubDetTemp.NewRow
                                                drowCOA("Fin_COA_Code") = dr_GroupProfileLevelFour(LevelFour)("Fin_COA_Code")
                                                dt_SOCIECOASubDetTemp.Rows.Add(drowCOA)
                                            Next
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                End If

                ' This class-level flag is set only when defaults are actually seeded.
                blnCompressXML = True
                ' The group code comes from the first row of M_GroupProfile. It is read before any
                ' row is added to the dataset's tables, so an empty or missing profile table fails
                ' before anything is inserted.
                Dim strGroupCode As String = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile")).Rows(0).Item("GroupCode")
                Dim dr_New As DataRow = Nothing

                'M_SOCIE_MainCategory
                dr_New = dt_SOCIEAllMainCategory.NewRow
                ' Main category key 100 is the value the Retained Earnings subcategory below
                ' points to through Fin_SOCIE_MainCategoryCode.
                dr_New("Fin_SOCIE_MainCategoryCode") = "100"
                dr_New("GroupCode") = strGroupCode
                dr_New("Code") = "981"
                dr_New("Description") = "Retained Earnings"
                dr_New("Fin_SOCIE_CategoryType") = "269"
                dr_New("IsDefault") = True
                dr_New("LoginID") = "2"
                dt_SOCIEAllMainCategory.Rows.Add(dr_New)

                dr_New = dt_SOCIEAllMainCategory.NewRow
                ' Main category key 101 is the parent of the Non-Controlling Interests subcategory
                ' 202.
                dr_New("Fin_SOCIE_MainCategoryCode") = "101"
                dr_New("GroupCode") = strGroupCode
                dr_New("Code") = "551"
                dr_New("Description") = "Non-Controlling Interests"
                dr_New("Fin_SOCIE_CategoryType") = "372"
                dr_New("IsDefault") = True
                dr_New("LoginID") = "2"
                dt_SOCIEAllMainCategory.Rows.Add(dr_New)

                'M_SOCIE_SubCategory_Main
                dr_New = dt_SOCIEAllSubCategoryMain.NewRow
                ' Subcategory 201 sits under main category 100. The detail rows that follow and
                ' the transaction setting's Retained Earnings entry both refer to it.
                dr_New("Fin_SOCIE_SubCategoryCode") = "201"
                dr_New("GroupCode") = strGroupCode
                dr_New("Code") = "2616"
                dr_New("Description") = "Retained Earnings"
                dr_New("Fin_SOCIE_MainCategoryCode") = "100"
                dr_New("IsDefault") = True
                dr_New("LoginID") = "2"
                dt_SOCIEAllSubCategoryMain.Rows.Add(dr_New)


                'M_SOCIE_SubCategory_Detail
                With dt_COALevelFourTemp
                    ' One detail row is added per collected code. If no level-four codes sit under
                    ' 51 or 52, subcategory 201 exists with no detail rows.
                    If .Rows.Count > 0 Then
                        For A As Integer = 0 To .Rows.Count - 1
                            dr_New = dt_SOCIEAllSubCategoryDetail.NewRow
                            dr_New("Fin_SOCIE_SubCategoryCode") = "201"
                            dr_New("Fin_COA_Code") = .Rows(A)("Fin_COA_Code")
                            dt_SOCIEAllSubCategoryDetail.Rows.Add(dr_New)
                        Next
                    End If
                End With

                'M_SOCIE_SubCategory_Main
                dr_New = dt_SOCIEAllSubCategoryMain.NewRow
                ' Subcategory 202 sits under main category 101 and is the one the first NCI
                ' setting points to.
                dr_New("Fin_SOCIE_SubCategoryCode") = "202"
                dr_New("GroupCode") = strGroupCode
                dr_New("Code") = "3587"
                dr_New("Description") = "Non-Controlling Interests"
                dr_New("Fin_SOCIE_MainCategoryCode") = "101"
                dr_New("IsDefault") = True
                dr_New("LoginID") = "2"
                dt_SOCIEAllSubCategoryMain.Rows.Add(dr_New)


                'M_SOCIE_SubCategory_Detail
                With dt_SOCIECOASubDetTemp
                    ' Codes gathered under level-one code 59 become detail rows of subcategory 202
                    ' in the same way; none are added when the walk found nothing.
                    If .Rows.Count > 0 Then
                        For A As Integer = 0 To .Rows.Count - 1
                            dr_New = dt_SOCIEAllSubCategoryDetail.NewRow
                            dr_New("Fin_SOCIE_SubCategoryCode") = "202"
                            dr_New("Fin_COA_Code") = .Rows(A)("Fin_COA_Code")
                            dt_SOCIEAllSubCategoryDetail.Rows.Add(dr_New)
                        Next
                    End If
                End With

                'M_SOCIE_Tranx_Setting_Main
                dr_New = dt_SOCIETranxSettingMain.NewRow
                ' A single settings row is added. Retained Earnings uses subcategory 201, NCI1 is
                ' enabled with subcategory 202, and NCI2 and NCI3 are disabled with subcategory
                ' code "0".
                dr_New("GroupCode") = strGroupCode
                dr_New("Fin_RE_SOCIE_SubCategoryCode") = "201"
                dr_New("REAllCode60to97") = True
                dr_New("NCI1Enable") = True
                dr_New("Fin_NCI1_SOCIE_SubCategoryCode") = "202"
                dr_New("NCI1AllCode97") = True
                dr_New("NCI2Enable") = False
                dr_New("Fin_NCI2_SOCIE_SubCategoryCode") = "0"
                dr_New("NCI2AllCode97") = False
                dr_New("NCI3Enable") = False
                dr_New("Fin_NCI3_SOCIE_SubCategoryCode") = "0"
                dr_New("NCI3AllCode97") = False
                dr_New("LoginID") = "2"
                dt_SOCIETranxSettingMain.Rows.Add(dr_New)

            End If

        Catch ex As Exception
            ' No rows are removed on failure. For example, if a detail row fails to add, the main
            ' categories and subcategories already added stay in the dataset while the function
            ' returns False.
            gf_SOCIE_Cat_InsertDefaultData = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Overwrites sNewField with the value of sOldField in every row of the named table, so both
    ''' columns end up holding the same data. An empty table leaves the result True with nothing
    ''' changed.
    ''' </summary>
    Private Function NewDataColumnDataSameWithOtherColumnData(ByRef lDataset As DataSet, ByRef sTableName As String, ByRef sNewField As String, ByRef sOldField As String) As Boolean

        Try
            NewDataColumnDataSameWithOtherColumnData = True

            ' Any table name can be passed. A name that is not in the dataset gives Nothing here,
            ' the Rows access below then raises, and the function returns False.
            Dim dt_SOCIEAllMainCategory As DataTable = lDataset.Tables(sTableName)
            With dt_SOCIEAllMainCategory
                If .Rows.Count > 0 Then
                    For A As Integer = 0 To .Rows.Count - 1
                        ' Values are copied as they are, DBNull included. A column name missing
                        ' from the table raises on the first row, and the function returns False.
                        .Rows(A).Item(sNewField) = .Rows(A).Item(sOldField)
                    Next
                End If
            End With
            ' Only the local reference is cleared; the table and its changed rows stay in the
            ' dataset.
            dt_SOCIEAllMainCategory = Nothing

        Catch ex As Exception
            NewDataColumnDataSameWithOtherColumnData = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
