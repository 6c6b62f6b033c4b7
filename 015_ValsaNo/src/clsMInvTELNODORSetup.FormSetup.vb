' Sets up the lookup controls and empty in-memory tables for a screen that works with sales, cost,
' unrealised-profit and deferred-tax figures per period. The two gf_IntializeForm overloads give
' each FMerge_LookUp a connection string, a SELECT, a WHERE clause, an ORDER BY and the column to
' return. Every WHERE clause is limited to the current GroupId. gf_IntializeDataTable replaces the
' caller's six DataTable references with new tables and defines their columns, and it adds no
' rows. Both kinds of method read strConnection and GroupId from the class and have no other
' shared state.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports RalviRel.clsMenu
Imports DrateTix
Imports DrateTix.FMerge_Control
Imports System.Data
Imports System.Data.SqlClient
Imports RalviRel

Partial Public Class clsMInvTELNODORSetup : Inherits FMergeBusiness.clsData

#Region "Intialize Page"
    ''' <summary>
    ''' Private overload that fills a single entity lookup. It joins Trx_Entity_History to
    ''' M_Entity_Main so that only entities with history rows for the group are listed.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp) As Boolean
        Try

            With cboEntity
                .ConnectionString = strConnection
                ' ISNULL turns a NULL SubGroup_Code into an empty string, so that column never
                ' holds a NULL.
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code, M_Entity_Main.Description, " & _
                        "       ISNULL(M_Entity_Main.SubGroup_Code,'') AS SubGroup_Code FROM Trx_Entity_History " & _
                "WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON" & _
                "      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                ' GroupId is joined into the SQL text as a quoted literal. The GROUP BY lists all
                ' three selected columns, so an entity with many history rows appears once. For
                ' example, five history rows for one entity code become one lookup row.
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' GROUP BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, " & _
                               "SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                ' The lookup hands back the entity description rather than Fin_Entity_Main_Code.
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            ' Exceptions go to the shared error handler with a second argument of True and are not
            ' rethrown, so the function simply ends.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Public overload for seven lookups. Six of them read the chart-of-accounts view ListCOA
    ''' through one shared SELECT and differ only in their WHERE clause. The tax rate category
    ''' lookup has its own table and query.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboSales As FMerge_LookUp, ByRef cboPurchaseOriCost As FMerge_LookUp, _
                                            ByRef cboUnrealProf As FMerge_LookUp, ByRef cboTaxRateCategory As FMerge_LookUp, _
                                            ByRef cboDeferTax As FMerge_LookUp, ByRef cboTaxExp As FMerge_LookUp, _
                                            ByRef cboTaxExpRealisation As FMerge_LookUp) As Boolean

        ' These three strings hold the query pieces that several lookups reuse, so each range
        ' filter is written only once.
        Dim strQuery As String
        Dim strWhereClause As String
        Dim strWhereClause2 As String

        Try

            ' Level4 is aliased as Description so that every ListCOA lookup can use the same
            ' ReturnValue. The trailing space keeps the SELECT apart from the WHERE clause if the
            ' two are joined.
            strQuery = "SELECT Fin_COA_Code, COA_Code, Level4 AS Description FROM ListCOA WITH (NOLOCK) "
            ' This first range filter is used by the sales and purchase original cost lookups.
            strWhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '60' AND '93'"
            ' This second range filter is used by the unrealised profit and deferred tax lookups.
            strWhereClause2 = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code BETWEEN '10' AND '40'"

            With cboSales
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClause
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboPurchaseOriCost
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClause
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With


            With cboUnrealProf
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClause2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboTaxRateCategory
                .ConnectionString = strConnection
                ' Tax rate categories come from M_TaxRate_Main instead of ListCOA. They are
                ' ordered by Code, but the description is what gets returned.
                .SetQuerry = "SELECT Fin_TaxRateCode, Code, Description FROM M_TaxRate_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            With cboDeferTax
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = strWhereClause2
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboTaxExp
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                ' The tax expense and tax expense realisation lookups use the same filter. It
                ' compares COA_Level One codes with the unquoted values 93 and 95, while the
                ' earlier filters use quoted BETWEEN bounds.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code IN (93, 95)"
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

            With cboTaxExpRealisation
                .ConnectionString = strConnection
                .SetQuerry = strQuery
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND COA_LevelOne_Code IN (93, 95)"
                .OrderBy = "ORDER BY COA_Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Creates and returns six empty tables through ByRef, replacing any tables the caller passed
    ''' in. Five of them start with the same columns, RowIndex, Fin_Period_Code, Fin_Year_Code and
    ''' Period. The disposal table has no RowIndex column.
    ''' </summary>
    Public Function gf_IntializeDataTable(ByRef dtblTranx As DataTable, ByRef dtblSales As DataTable, _
                                               ByRef dtblCosts As DataTable, ByRef dtblUnrealProf As DataTable, _
                                               ByRef dtblDTA As DataTable, ByRef dtblDisp As DataTable) As Boolean

        Try
            ' Assigning new instances drops any rows and columns the caller's tables held, so
            ' calling this again clears existing data.
            dtblTranx = New DataTable
            dtblSales = New DataTable
            dtblCosts = New DataTable
            dtblUnrealProf = New DataTable
            dtblDTA = New DataTable
            dtblDisp = New DataTable


            ' Per-period summary table. Its money columns are Double, and it reuses the column
            ' names UPRCf and DispAmt that the unrealised-profit table also has.
            With dtblTranx.Columns
                'RowIndex
                .Add("RowIndex", Type.GetType("System.Int32"))

                .Add("Fin_Period_Code", Type.GetType("System.Int32"))  ''1
                .Add("Fin_Year_Code", Type.GetType("System.Int32"))  ''2
                .Add("Period", Type.GetType("System.String"))
                .Add("SalesAmt", Type.GetType("System.Double"))
                .Add("COSAmt", Type.GetType("System.Double"))
                .Add("UPRAmt", Type.GetType("System.Double"))
                .Add("UPRBalBf", Type.GetType("System.Double"))
                .Add("AdjAmt", Type.GetType("System.Double"))
                .Add("Addition", Type.GetType("System.Double"))
                .Add("DispAmt", Type.GetType("System.Double"))
                .Add("UPRCf", Type.GetType("System.Double"))
            End With

            ' Sales table. Each figure appears as a Bf, Adj and Cf set of columns, followed by a
            ' percentage column.
            With dtblSales.Columns
                'RowIndex
                .Add("RowIndex", Type.GetType("System.Int32"))
                .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                .Add("Fin_Year_Code", Type.GetType("System.Int32"))
                .Add("Period", Type.GetType("System.String"))
                .Add("EstProjectValueBf", Type.GetType("System.Double")) '' EstProjectValueBf
                .Add("EstProjectValueAdj", Type.GetType("System.Double")) '' EstProjectValueAdj
                .Add("EstProjectValueCf", Type.GetType("System.Double")) '' EstProjectValueCf
                .Add("AccProjectSalesBf", Type.GetType("System.Double")) '' AccProjectSalesBf
                .Add("AccProjectSalesAdj", Type.GetType("System.Double")) '' AccProjectSalesAdj
                .Add("RecognisedAmt", Type.GetType("System.Double")) '' RecognisedAmt
                .Add("AccProjectSalesCf", Type.GetType("System.Double")) '' AccProjectSalesCf
                .Add("ProjectSalesPercentage", Type.GetType("System.Double")) '' ProjectSalesPercentage
            End With
            ' Costs table. It has the same shape as the sales table, so the two have matching
            ' column positions period by period.
            With dtblCosts.Columns
                'RowIndex
                .Add("RowIndex", Type.GetType("System.Int32"))
                .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                .Add("Fin_Year_Code", Type.GetType("System.Int32"))
                .Add("Period", Type.GetType("System.String"))

                .Add("EstProjectCostBf", Type.GetType("System.Double")) '' EstProjectCostBf
                .Add("EstProjectCostAdj", Type.GetType("System.Double")) '' EstProjectCostAdj
                .Add("EstProjectCostCf", Type.GetType("System.Double")) '' EstProjectCostCf
                .Add("AccCostIncurredBf", Type.GetType("System.Double")) '' AccCostIncurredBf
                .Add("AccCostAdj", Type.GetType("System.Double")) '' AccCostAdj
                .Add("CostIncurred", Type.GetType("System.Double")) '' CostIncurred
                .Add("AccCostIncurredCf", Type.GetType("System.Double")) '' AccCostIncurredCf
                .Add("ProjectCostsPercentage", Type.GetType("System.Double")) '' ProjectCostsPercentage
            End With

            ' Unrealised-profit table. It carries UPRCf and DispAmt under the same names as the
            ' summary table, next to its own recognised amounts.
            With dtblUnrealProf.Columns
                'RowIndex
                .Add("RowIndex", Type.GetType("System.Int32"))
                .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                .Add("Fin_Year_Code", Type.GetType("System.Int32"))
                .Add("Period", Type.GetType("System.String"))
                .Add("PercentageCompletion", Type.GetType("System.Double")) '' PercentageCompletion
                .Add("UPRCf", Type.GetType("System.Double"))
                .Add("AccUPRRecognisedBf", Type.GetType("System.Double")) '' AccUPRRecognisedBf
                .Add("Recognised", Type.GetType("System.Double")) '' Recognised
                .Add("DispAmt", Type.GetType("System.Double"))
                .Add("AccUPRRecognisedCf", Type.GetType("System.Double")) '' AccUPRRecognisedCf
                .Add("NetUPR", Type.GetType("System.Double")) '' NetUPR
            End With

            ' Deferred-tax table. Its columns run from the balance brought forward, through UPR,
            ' tax-rate-change and recognised amounts, to the balance carried forward.
            With dtblDTA.Columns
                'RowIndex
                .Add("RowIndex", Type.GetType("System.Int32"))
                .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                .Add("Fin_Year_Code", Type.GetType("System.Int32"))
                .Add("Period", Type.GetType("System.String"))
                .Add("DTABalBf", Type.GetType("System.Double")) '' DTABalBf
                .Add("DTAAdj", Type.GetType("System.Double")) '' DTAAdj
                .Add("DTAUPR", Type.GetType("System.Double")) '' DTAUPR
                .Add("DTATaxRateChanges", Type.GetType("System.Double")) '' DTATaxRateChanges
                .Add("DTAUPRRecognised", Type.GetType("System.Double")) '' DTAUPRRecognised
                .Add("DTABalCf", Type.GetType("System.Double")) '' DTABalCf
            End With

            ' Disposal table. It has no RowIndex column, and FullyDisp is stored as a String
            ' rather than a Boolean.
            With dtblDisp.Columns
                .Add("Fin_Period_Code", Type.GetType("System.Int32"))
                .Add("Fin_Year_Code", Type.GetType("System.Int32"))
                .Add("Period", Type.GetType("System.String"))
                .Add("FullyDisp", Type.GetType("System.String")) '' FullyDisp
                .Add("URPBf", Type.GetType("System.Double")) '' URPBf
                .Add("URPReconBf", Type.GetType("System.Double")) '' URPReconBf
            End With


        Catch ex As Exception

        End Try
    End Function

#End Region

End Class
