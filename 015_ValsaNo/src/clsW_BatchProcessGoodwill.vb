' Prepares a batch goodwill grid and checks the user's rights for it. For each grid row, the
' initialise routine loads the row's entity into a shared lookup and fetches the closing value for
' the selected period and for the previous period. It writes both into the row and resets progress
' and status. The security functions ask clsData whether the user's group may save, delete or
' process the "ImportTBSubGrp" form.
Imports DrateTix
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.PowerPacks
Imports RalviRel.Windows.Forms
Imports FMerge_Control_Accounting


Public Class clsW_BatchProcessGoodwill
    Inherits clsWGoodwill

    ''' <summary>
    ''' cboEntity and cboPeriod are reused for every row, so after the loop they hold the last row's
    ''' entity. The local text boxes are never shown; they only receive the values
    ''' gf_RetrieveCurrency produces.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp) As Boolean
        Try

            'local variable
            Dim PeriodTextBox As New FMerge_NumberBox
            Dim PreviousPeriodTextBox As New FMerge_NumberBox
            Dim CompanyCurrencyDescTextBox As New FMerge_TextBox
            Dim CompanyCurrencyCodeTextBox As New FMerge_TextBox
            Dim PreviousCompanyCurrencyDescTextBox As New FMerge_TextBox
            Dim PreviousCompanyCurrencyCodeTextBox As New FMerge_TextBox
            Dim cboOldPeriod As FMerge_LookUp
            Dim I As Integer

            With dgvDetails
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1
                        cboEntity.Text = .Rows(I).Cells("Entity").Value
                        cboEntity.Tag = .Rows(I).Cells("EntityCode").Value
                        cboEntity.ReturnID(.Rows(I).Cells("EntityCode").Value, "Fin_Entity_Main_Code")

                        'retrieve current period 
                        clsExtended.gf_RetrieveCurrency(cboEntity, PeriodTextBox, CompanyCurrencyDescTextBox, CompanyCurrencyCodeTextBox, cboPeriod, "Closing")
                        'retrieve previous period
                        cboOldPeriod = New FMerge_LookUp
                        ' A fresh cboOldPeriod each pass keeps the previous row's period out of
                        ' the calculation before gf_PreviousPeriod derives it from cboPeriod.
                        gf_PreviousPeriod(cboPeriod, cboOldPeriod)
                        clsExtended.gf_RetrieveCurrency(cboEntity, PreviousPeriodTextBox, PreviousCompanyCurrencyDescTextBox, PreviousCompanyCurrencyCodeTextBox, cboOldPeriod, "Closing")

                        ' The named cells are written only when the grid has more than eight
                        ' columns. With eight or fewer, the values are fetched but left unused.
                        If dgvDetails.Columns.Count > 8 Then
                            ' The value gf_RetrieveCurrency left in PeriodTextBox goes to CCR, and
                            ' the one from PreviousPeriodTextBox goes to PCR.
                            .Rows(I).Cells("CCR").Value = PeriodTextBox.Text
                            .Rows(I).Cells("PCR").Value = PreviousPeriodTextBox.Text
                            .Rows(I).Cells("Progress").Value = 0
                            .Rows(I).Cells("Status").Style.BackColor = Color.White
                            .Rows(I).Cells("Status").Value = ""

                        End If
                    Next

                End If


            End With
            ' True is returned only when every row was processed. An exception in any row stops
            ' the loop, goes to the error handler with False, and returns False.
            gf_IntializeForm = True


        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex, False)
            gf_IntializeForm = False
            Exit Function
        End Try
    End Function

    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            ' Both branches replace the initial True, so the result is the save permission when
            ' blnIsSave is True and the delete permission otherwise.
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("ImportTBSubGrp", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("ImportTBSubGrp", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' Uses the process permission for the same form, separate from the save and delete
            ' checks.
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImportTBSubGrp", clsData.UserGroupId)
           
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
