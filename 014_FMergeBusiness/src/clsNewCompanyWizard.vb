Imports DrateTix
Imports System.Windows.Forms

Partial Public Class clsNewCompanyWizard
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    Private sGroupCode As String
    Public Function gf_UpdateGroupProfile(ByRef cboRetainEarningAcc As FMerge_LookUp, _
                                          ByRef cboCurProfitLossAcc As FMerge_LookUp, _
                                          ByRef cboCurrency As FMerge_LookUp, _
                                          ByRef ProgressBarSetup As ProgressBar, _
                                          ByRef lblStatus As Label, _
                                          ByRef cboExchange As FMerge_LookUp, _
                                          ByRef cboAcquisition As FMerge_LookUp, _
                                          ByRef cboMiscellaneous As FMerge_LookUp, _
                                          ByRef cboRealisedDisposal As FMerge_LookUp, _
                                          ByRef cboAssociateDebit As FMerge_LookUp, _
                                          ByRef cboAssociateCredit As FMerge_LookUp, _
                                          ByRef cboTaxAssociate As FMerge_LookUp, _
                                          ByRef CboOpMisc As FMerge_LookUp) As Boolean
        Dim oDs As DataSet
        Dim sCurrency, sDescription As String
        Dim sFinCurrency As String
        Try
            gf_UpdateGroupProfile = True
            ProgressBarSetup.Maximum = 4
            gf_UpdateGroupProfile = True

            lblStatus.Text = "Update Company ...."
            Application.DoEvents()

            '-- Create the Default Currency
            sCurrency = cboCurrency.Text("CurrencyCode")
            sDescription = cboCurrency.Text
            sFinCurrency = "0"

            sCurrency = sCurrency.Replace("'", "''")
            sDescription = sDescription.Replace("'", "''")

            Dim sSQL As String
                sSQL = "INSERT INTO M_Currency(GroupCode, CurrencyCode, Description, CurrencySymbol, Rate)" _
                & "SELECT '" & sGroupCode & "', B.CurrencyCode, B.Description, '', Rate " _
                & "FROM M_Currency_Default_Main A WITH (NOLOCK) INNER JOIN M_Currency_Default_Detail B WITH (NOLOCK) ON " _
                & "     A.Fin_CurrencyDefult_Main_Code = B.Fin_CurrencyDefult_Main_Code " _
                & "WHERE A.CurrencyCode = '" & sCurrency & "' AND A.Description = '" & sDescription & "' " _
                & "ORDER BY Fin_CurrencyDefult_Detail_Code"
            oDs = clsConnection.gf_ExecuteDataset(sSQL)
            ProgressBarSetup.Increment(1)
            Application.DoEvents()

            sSQL = "SELECT * FROM M_Currency WITH (NOLOCK) " _
                & "WHERE GroupCode = " & sGroupCode & " AND CurrencyCode = '" & sCurrency & "' " _
                & "AND Description = '" & sDescription & "'"
            oDs = clsConnection.gf_ExecuteDataset(sSQL)
            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinCurrency = .Rows(0).Item("Fin_CurrencyCode")
                        End If
                    End With
                End If
            End With
            ProgressBarSetup.Increment(1)
            Application.DoEvents()
            sSQL = "UPDATE M_GroupProfile " _
                & "SET CurrentPL = '" & cboCurProfitLossAcc.Text("Fin_COA_Code") & "', " _
                & "RetainEarning = '" & cboRetainEarningAcc.Text("Fin_COA_Code") & "', " _
                & "CurrentPLPreAcq = " & cboAcquisition.Text("Fin_COA_Code") & ", " _
                & "DisposalRealised = " & cboRealisedDisposal.Text("Fin_COA_Code") & ", " _
                & "MiscAcc = " & cboMiscellaneous.Text("Fin_COA_Code") & ", " _
                & "ExDifference = '" & cboExchange.Text("Fin_COA_Code") & "', " _
                & "Fin_CurrencyCode = '" & sFinCurrency & "', " _
                & "AssociateDebit = '" & cboAssociateDebit.Text("Fin_COA_Code") & "', " _
                & "AssociateCredit = '" & cboAssociateCredit.Text("Fin_COA_code") & "', " _
                & "TaxOfAssociates = '" & cboTaxAssociate.Text("Fin_COA_code") & "', " _
                & "MiscAcc_Open = '" & CboOpMisc.Text("Fin_COA_code") & "'" _
                & "WHERE GroupCode='" & sGroupCode & "'"
            ProgressBarSetup.Increment(1)
            Application.DoEvents()
            oDs = clsConnection.gf_ExecuteDataset(sSQL)

            sSQL = "UPDATE M_Entity_Main " _
                & "SET Fin_CurrencyCode = '" & sFinCurrency & "' " _
                & "WHERE Group_Code='" & sGroupCode & "'"
            ProgressBarSetup.Increment(1)
            Application.DoEvents()
            oDs = clsConnection.gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            gf_UpdateGroupProfile = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Overloads Function gf_RetrieveRecord(ByRef sGroupCode As String, ByRef sType As String) As String
        Dim sSQL As String
        Dim oDs As DataSet
        Try
            gf_RetrieveRecord = ""
            sSQL = ""

            Select Case sType
                Case "Dis_Ind"
                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WHERE GroupCode = '" & sGroupCode & "' AND IndustriesCode = 'DS'"
                Case "Una_Ind"
                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WHERE GroupCode = '" & sGroupCode & "' AND IndustriesCode = 'UNA'"
                Case "Unc_Ind"
                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WHERE GroupCode = '" & sGroupCode & "' AND IndustriesCode = 'UNC'"
                Case "Adj_Ind"
                    sSQL = "SELECT Fin_IndustriesCode FROM M_Industries WHERE GroupCode = '" & sGroupCode & "' AND IndustriesCode = 'ADJ'"

                Case "Dis_Cou"
                    sSQL = "SELECT Fin_CountryCode FROM M_Country WHERE CountryCode = 'DS'"
                Case "Una_Cou"
                    sSQL = "SELECT Fin_CountryCode FROM M_Country WHERE CountryCode = 'UNA'"
                Case "Unc_Cou"
                    sSQL = "SELECT Fin_CountryCode FROM M_Country WHERE CountryCode = 'UNC'"
                Case "Adj_Cou"
                    sSQL = "SELECT Fin_CountryCode FROM M_Country WHERE CountryCode = 'ADJ'"

            End Select

            oDs = clsConnection.gf_ExecuteDataset(sSQL)
            With oDs
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        gf_RetrieveRecord = .Rows(0).Item(0)
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
