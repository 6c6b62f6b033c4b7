' Reads manually entered forex adjustment totals and associate profit-and-loss forex rates for the
' current GroupId from the cash flow and associate trial balance tables. The public routine sums
' LocalAmount over extra import rows joined to either the entity or the group manual forex table,
' then writes the total into a number box. The private routine counts associate rows twice to
' decide how to reach the chart of accounts, then takes a nonzero forex rate from accounts whose
' level-one code is 60 or above. Both routines build SQL text, doubling single quotes in every
' interpolated value, and read only the first table of each returned dataset.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsIndexing
Imports FMergeBusiness.clsData
Imports DrateTix
Imports FMergeBusiness.clsLanguage
Imports System.Data
Imports System.Data.SqlClient
Imports FMergeBusiness.clsFormat
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports RalviRel.modSecurity
Imports RalviRel.clsExcel
Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' A nonblank group lookup takes precedence: its Fin_Entity_Main_Code becomes the EntityCode
    ''' filter and the group manual forex table is joined. Otherwise the entity lookup supplies the
    ''' code and the entity table is joined. The period and subcategory filters are identical in
    ''' both branches.
    ''' </summary>
    Public Sub gs_RetrieveCFManualAmt(ByRef cboPeriod As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef txtAdjustedForexManual As FMerge_NumberBox)
        Dim sSQLCmd As String
        Dim dblAmt As Double
        Dim Ds As DataSet
        Try
            sSQLCmd = ""
            Ds = New DataSet
            ' Reset first so the box shows 0 when no row comes back or any step throws; the
            ' Catch below reports the error to the user.
            txtAdjustedForexManual.Text = "0"

            If cboGroup.Text.Trim = "" Then
                ' ISNULL around SUM makes an aggregate over zero matching rows return 0 instead of
                ' NULL. Because there is no GROUP BY, a successful query still yields one row even
                ' when nothing matches.
                sSQLCmd = "SELECT ISNULL(SUM(ISNULL(LocalAmount,0)),0) AS LocalAmount FROM Trx_CashFlow_Extra_Import_Main A WITH (NOLOCK) " & _
                          "INNER JOIN Trx_CashFlow_Extra_Import_ManualForex_Entity B WITH (NOLOCK) ON " & _
                          "     A.Fin_CashFlow_Extra_Import_Code = B.Fin_CashFlow_Extra_Import_Code " & _
                          "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND A.EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                          "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                          "      Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "'"
            Else
                sSQLCmd = "SELECT ISNULL(SUM(ISNULL(LocalAmount,0)),0) AS LocalAmount FROM Trx_CashFlow_Extra_Import_Main A WITH (NOLOCK) " & _
                          "INNER JOIN Trx_CashFlow_Extra_Import_ManualForex_Group B WITH (NOLOCK) ON " & _
                          "     A.Fin_CashFlow_Extra_Import_Code = B.Fin_CashFlow_Extra_Import_Code " & _
                          "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND A.EntityCode = '" & Replace(cboGroup.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                          "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                          "      Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "'"
            End If

            Ds = gf_ExecuteDataset(sSQLCmd)

            With Ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dblAmt = IsDBNumberNull(.Rows(0).Item(0))
                            txtAdjustedForexManual.Text = FormatNumber(dblAmt, False)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally
            Ds = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' dblAverageRate is an output parameter that is assigned only when the final query returns a
    ''' row. With no match, or with any exception caught by the empty Catch, the caller's value is
    ''' left as it was passed in.
    ''' </summary>
    Private Sub gs_RetrieveAssoPLRate(ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef dblAverageRate As Double)
        Dim sSQLCmd As String
        Dim DS As DataSet
        Dim iTotalTB As Integer
        Dim iTotalTB2 As Integer
        Try
            sSQLCmd = ""
            DS = New DataSet
            iTotalTB = 0
            iTotalTB2 = 0

            ' First count covers every AddAss or DispAss row for this entity and period, whether
            ' or not it carries an effect account.
            sSQLCmd = "SELECT * FROM Trx_Associate_TBImport A WITH (NOLOCK) " & _
                      "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND A.EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                      "      AssociateType IN ('AddAss', 'DispAss') AND A.Fin_Period_Code='" & Replace(sPeriodCode, "'", "''") & "'"

            DS = gf_ExecuteDataset(sSQLCmd)

            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iTotalTB = .Rows.Count
                    End With
                End If
            End With

            ' Second count covers the same rows but keeps only those with a nonzero
            ' Fin_Effect_COA_Code; a NULL code is treated as 0 and excluded.
            sSQLCmd = "SELECT * FROM Trx_Associate_TBImport A WITH (NOLOCK) " & _
                      "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND A.EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                      "      AssociateType IN ('AddAss', 'DispAss') AND A.Fin_Period_Code='" & Replace(sPeriodCode, "'", "''") & "' AND " & _
                      "      ISNULL(Fin_Effect_COA_Code,0) <> 0"

            DS = gf_ExecuteDataset(sSQLCmd)

            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        iTotalTB2 = .Rows.Count
                    End With
                End If
            End With


            ' Equal counts mean every row already has an effect account, so ListCOA is joined
            ' directly on that code. For example, 5 rows with 5 coded goes direct, but 5 rows with
            ' 4 coded maps through Trx_COAMap by AccSource and EntityCode. Zero rows in both
            ' counts also compare equal and take the direct path.
            If iTotalTB = iTotalTB2 Then
                sSQLCmd = "SELECT Forex_Rate FROM Trx_Associate_TBImport A WITH (NOLOCK) " & _
                      "INNER JOIN ListCOA C WITH (NOLOCK) ON " & _
                      "     A.Fin_Effect_COA_Code = C.Fin_COA_Code " & _
                      "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND AssociateType IN ('AddAss', 'DispAss') AND " & _
                      "      A.EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND " & _
                      "      COA_LevelOne_Code >= 60 AND ISNULL(Forex_Rate,0) <> 0"
            Else
                sSQLCmd = "SELECT Forex_Rate FROM Trx_Associate_TBImport A WITH (NOLOCK) " & _
                      "INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
                      "     A.AccSource = B.AccSource And A.EntityCode = B.EntityCode " & _
                      "     INNER JOIN ListCOA C WITH (NOLOCK) ON B.Fin_COA_Code = C.Fin_COA_Code " & _
                      "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND AssociateType IN ('AddAss', 'DispAss') AND " & _
                      "      A.EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND " & _
                      "      COA_LevelOne_Code >= 60 AND ISNULL(Forex_Rate,0) <> 0"
            End If
            DS = gf_ExecuteDataset(sSQLCmd)

            With DS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first returned rate is used. The query has no ORDER BY, so
                            ' when several rows match, which rate comes first is not fixed by this
                            ' code.
                            dblAverageRate = CDbl(.Rows(0).Item("Forex_Rate"))
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

End Class
