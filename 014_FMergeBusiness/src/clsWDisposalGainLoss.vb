' Points the lookup controls of the disposal gain/loss screens at chart-of-account, entity and
' other-comprehensive-income subcategory data. Each method sets a control's connection string,
' base SELECT, WHERE clause scoped to gCompanyCode, optional ORDER BY and the "Description" return
' column, so the caller passes controls in and gets them back configured. Most account lookups
' join the four COA level tables and differ only in the level codes they allow. One overload hands
' its controls to the base class, and the OCI lookup depends on a value already chosen in another
' control. Every exception is swallowed, so a failure part way leaves the remaining controls
' unconfigured.
Imports DrateTix
Imports FMergeControl

Partial Public Class clsWDisposalGainLoss
    Inherits clsWAcquisitionGoodwill

    Private pclsChartOfAccount As New clsCOA_LevelFour
    Private pclsWPiecemealAssociatedDisposal As New clsWPiecemealAssociatedDisposal
    Private pclsTrxGoodwillScheduleMain As New clsTrxGoodwillScheduleMain
    ''' <summary>
    ''' Copied from gRetainedEarning when the instance is constructed; later changes to the global
    ''' are not seen through this field.
    ''' </summary>
    Public pgRetainedEarning As String = gRetainedEarning
    Private gclsReport As New MelbeTor.clsReportView

#Region "Initialize Form"

    ''' <summary>
    ''' Sets up the entity and account lookups of the disposal form. cboEntity, cboAmortised and
    ''' cboMI_PL are checked for Nothing and skipped. cboGoodWill, cboReserve and cboOtherGoodwill
    ''' are not checked: if one of them is Nothing, its first property assignment throws, the Catch
    ''' ends the method and every lookup after it stays unset.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef cboGoodWill As FMerge_LookUp, ByRef cboReserve As FMerge_LookUp, _
                                    ByRef cboAmortised As FMerge_LookUp, ByRef cboOtherGoodwill As FMerge_LookUp, Optional ByRef cboMI_PL As FMerge_LookUp = Nothing) As Boolean

        Try
            With cboEntity
                If Not cboEntity Is Nothing Then
                    .ConnectionString = clsConnection.strConnection
                    ' The join with Trx_Entity_History yields one row per history record, so
                    ' DISTINCT collapses these to one row per entity; entities with no history row
                    ' are left out of the list.
                    .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                                 "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON " & _
                                 "     Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                    ' Limits the list to the current company's entities and excludes those with
                    ' EntityTypeCode '5'.
                    .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                    .OrderBy = "ORDER BY M_Entity_Main.Description"
                    .ReturnValue = "Description"
                End If
            End With

            With cboGoodWill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                             "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                             "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                             "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                ' The goodwill, reserve and other goodwill lookups share the same level set (52,
                ' 53, 55, 57), so changing one filter without the others makes the three lists
                ' differ.
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (52, 53, 55, 57)"
                .ReturnValue = "Description"
            End With

            With cboReserve
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                            "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                            "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                            "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (52, 53, 55, 57)"
                .ReturnValue = "Description"
            End With

            With cboAmortised
                If Not cboAmortised Is Nothing Then
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                            "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                            "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                            "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                            "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                    ' Widens the goodwill level set with 10, 20, 50 and 56. It also drops the
                    ' single account held in gCurrentPL, so that account cannot be picked here.
                    .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (10, 20, 50, 52, 53, 55, 56, 57) AND " & _
                                "      Fin_COA_Code <> '" & gCurrentPL & "'"
                    .ReturnValue = "Description"
                End If
            End With

            With cboOtherGoodwill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON " & _
                "     B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON " & _
                "     C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_Level_Code IN (52, 53, 55, 57)"
                .ReturnValue = "Description"
            End With

            With cboMI_PL
                If Not cboMI_PL Is Nothing Then
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                    "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                    "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                    "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                    ' Unlike the other account lookups, this one filters on the level-one code
                    ' '97'. It is also the only lookup in this method that sets assemblyName and
                    ' AddFormName.
                    .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '97'"
                    .ReturnValue = "Description"
                    .assemblyName = "ObreRix"
                    .AddFormName = "M_COA_LevelFour"
                End If
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' The group and period lookups of the wizards (the associate's setup); the entity lookup and
    ''' the forex grid may be left out.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, Optional ByRef cboEntity As FMerge_LookUp = Nothing, Optional ByRef cboPeriod As FMerge_LookUp = Nothing, _
                                    Optional ByRef dgvTBForex As FMerge_DataGridViewEntry = Nothing, Optional ByRef lblPeriod As System.Windows.Forms.Label = Nothing) As Boolean
        ' Passes the same control references straight to clsWAcquisitionGoodwill; because all are
        ' ByRef, whatever the base method assigns to them is seen by the caller.
        Return MyBase.gf_IntializeForm(cboGroup, cboEntity, cboPeriod, dgvTBForex, lblPeriod)
    End Function

    ''' <summary>
    ''' Configures the realised account lookup from level-one code '98' first, then the other-income
    ''' lookup through gf_IntializeCommonLookUp. If the first assignment throws, the other-income
    ''' lookup is never set.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboRealised As FMerge_LookUp, ByRef cboOtherIncome As FMerge_LookUp) As Boolean

        Try
            With cboRealised
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '98'"
                .ReturnValue = "Description"
            End With

            gf_IntializeCommonLookUp(cboOtherIncome)

        Catch ex As Exception

        End Try

    End Function

    'Initialize Goodwill Acquisitions (No Remain shares) grid
    Public Function gf_InitializeGWAcqNRemainShares(ByRef cboGoodwillAcq As FMerge_LookUp, ByRef cboAccImpairmentGoodwill As FMerge_LookUp, _
        ByRef cboInvestmentAssociates As FMerge_LookUp, ByRef cboGainLossInvestmentSubsi As FMerge_LookUp, _
        ByRef cboRemainRemeasureGainLoss As FMerge_LookUp) As Boolean

        Try

            With cboGoodwillAcq
                .ConnectionString = clsConnection.strConnection
                ' ListCOA exposes the level-four description as Level4. Aliasing it to Description
                ' lets ReturnValue use the same column name as the joined lookups.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                ' Goodwill acquisition and accumulated impairment use the same filter: level-one
                ' codes below '59', other than '52'.
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code < '59' AND COA_LevelOne_Code <> '52'"
                ' Casting sorts codes by numeric value, so "20" comes before "100", where a text
                ' sort would put "100" first. A non-numeric COA_Code among the rows would make the
                ' cast raise an error when the query runs.
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                .ReturnValue = "Description"
            End With

            With cboAccImpairmentGoodwill
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code < '59' AND COA_LevelOne_Code <> '52'"
                .OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
                .ReturnValue = "Description"
            End With

            ' Investment in associates allows level-one '10', '20' or '25'. The subsidiary
            ' gain/loss lookup below allows only '10', and neither of the two sets an ORDER BY.
            With cboInvestmentAssociates
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code IN ('10', '20', '25')"
                .ReturnValue = "Description"
            End With
            With cboGainLossInvestmentSubsi
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code IN ('10')"
                .ReturnValue = "Description"
            End With
            ' The remeasurement gain/loss lookup reuses the common income/expense lookup, which is
            ' restricted to level-one 80 and 90.
            Call gf_IntializeCommonLookUp(cboRemainRemeasureGainLoss)

        Catch ex As Exception

        End Try

    End Function

    ' Intialize Look up
    Public Function gf_IntializeCommonLookUp(ByRef cboCommon As FMerge_LookUp) As Boolean

        Try
            With cboCommon
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                    "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                    "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                    "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                    "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                    "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                ' Both the other-income lookup and the remaining remeasurement gain/loss lookup
                ' are configured through this method, so a change to this filter alters both
                ' lists.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code IN (80, 90)"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try

    End Function

#End Region

#Region "Reclassification"

    ''' <summary>
    ''' Lists the reclassification subcategories linked to the account currently chosen in cboCOA.
    ''' The account is read only once, while the WHERE clause is built. cboCOA must therefore have
    ''' its selection before this call, and the method must be called again after that selection
    ''' changes.
    ''' </summary>
    Public Function gf_InitializeOCISubCat(ByRef cboOCISubCat As FMerge_LookUp, ByRef cboCOA As FMerge_LookUp) As Boolean

        Try
            With cboOCISubCat
                .ConnectionString = clsConnection.strConnection
                ' A subcategory with several detail rows for the account would otherwise appear
                ' once per row. DISTINCT keeps one row per subcategory, with its main category
                ' description alongside.
                .SetQuerry = "SELECT DISTINCT A.Fin_OtherSubCategoryCode, OtherSubCategoryCode, A.Description, " & _
                            "A.Fin_OtherCategoryCode, " & _
                            "       C.Description AS MainCategory FROM Trx_OtherSubCategory A WITH (NOLOCK) " & _
                            "INNER JOIN Trx_OtherSubCategoryDetail B WITH (NOLOCK) ON " & _
                            "     A.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode " & _
                            "     INNER JOIN Trx_OtherCategory C WITH (NOLOCK) ON " & _
                            "     A.Fin_OtherCategoryCode = C.Fin_OtherCategoryCode"
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND " & _
                    "      Fin_COA_Code = '" & Replace(cboCOA.Text("Fin_COA_Code"), "'", "''") & "' AND TransType = 'ReClass'"
                .ReturnValue = "Description"
            End With


        Catch ex As Exception

        End Try
    End Function

#End Region

End Class
