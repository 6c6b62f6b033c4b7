' Fills a transfer grid from a dataset and checks whether the current user group may save, delete
' or batch-process the "InterCoDiv" form. The grid routine copies each row of the dataset's first
' table into one grid row, putting debit and credit account codes and descriptions in the cells
' and the chart-of-accounts key in each cell's Tag. Rate and local-amount columns are filled only
' at entity level. Each security function passes "InterCoDiv" and clsData.UserGroupId to a clsData
' permission check and returns False if an exception occurs.
Option Explicit On

Imports DrateTix
Imports System.Windows.Forms
Imports FMergeBusiness

Partial Public Class clsMInterCoDivMain
    Inherits FMergeBusiness.clsData

#Region " Constructor "

#End Region

#Region " Public Procedure "

    ''' <summary>
    ''' The grid is expected to be empty on entry, because rows are added in one batch and then
    ''' addressed from index 0.
    ''' </summary>
    Private Sub gs_RetrieveRecord_CFTrfDataGrid(ByRef lDataSet As DataSet, _
                ByRef objDataGrid As FMerge_DataGridViewEntry, ByRef blnIsEntityLevel As Boolean)

        Dim objDR As DataGridViewRow
        Dim intI As Integer

        Try
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds one grid row per data row in a single call, so the loop can
                            ' index grid rows directly.
                            objDataGrid.Rows.Add(.Rows.Count)
                            For intI = 0 To .Rows.Count - 1
                                objDR = objDataGrid.Rows(intI)
                                With .Rows(intI)
                                    'First Line of Grid
                                    objDR.Cells("DrAccCode").Value = .Item("DrCOACode")
                                    ' The code and description cells share the same Tag, so either
                                    ' cell yields the account key.
                                    objDR.Cells("DrAccCode").Tag = .Item("DrFin_COA_Code")
                                    objDR.Cells("DrAccDesc").Value = .Item("DrCOADesc")
                                    objDR.Cells("DrAccDesc").Tag = .Item("DrFin_COA_Code")
                                    'Second Line of Grid
                                    objDR.Cells("CrAccCode").Value = .Item("CrCOACode")
                                    objDR.Cells("CrAccCode").Tag = .Item("CrFin_COA_Code")
                                    objDR.Cells("CrAccDesc").Value = .Item("CrCOADesc")
                                    objDR.Cells("CrAccDesc").Tag = .Item("CrFin_COA_Code")

                                    ' The False argument converts to zero decimal digits, so an
                                    ' amount like 1234.56 is shown as a whole number.
                                    objDR.Cells("Amount").Value = FormatNumber(IsDBNumberNull(.Item("Amount")), False)

                                    ' When not at entity level, the rate and local-amount cells
                                    ' stay blank.
                                    If blnIsEntityLevel = True Then
                                        objDR.Cells("Rate").Value = gf_NumBoxFormatNumber(.Item("ExchangeRate"))
                                        objDR.Cells("ManualRate").Value = .Item("ManualRate")
                                        objDR.Cells("LocalAmount").Value = FormatNumber(IsDBNumberNull(.Item("LocalAmount")), False)
                                        objDR.Cells("EquityRate").Value = gf_NumBoxFormatNumber(.Item("EquityRate"))
                                        objDR.Cells("ManualEquityRate").Value = .Item("ManualEquityRate")
                                    End If
                                End With
                            Next
                            ' Clears selection so that no row appears selected after loading.
                            objDataGrid.ClearSelection()
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

#Region " Public Procedure - Validate User Security "

    ''' <summary>
    ''' When blnIsSave is True this checks save permission; otherwise it checks delete permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("InterCoDiv", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("InterCoDiv", clsData.UserGroupId)
            End If

        Catch ex As Exception
            ' Any exception denies the action by returning False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Checks batch-process permission for the same form and user group.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("InterCoDiv", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

End Class
