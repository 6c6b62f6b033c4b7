Option Explicit On

Imports System.Data
Imports FMergeBusiness
Imports FMergeBusiness.clsData


Partial Public Class Trx_AdvInterco_Stock_Entry
    Inherits bsForm

    Public WithEvents tabAdvanceInterco As System.Windows.Forms.TabControl

    ' -------------------------------------------------------------------------------
    ' Name            :   Trx_AdvInterco_Stock_Entry_FormClosed
    ' Type            :   Sub
    ' Module          :   Form (Event)
    ' Purpose         :   To reset Iclick time
    ' Return Value    :   
    ' Parameters      :   
    ' Narative        :   
    ' Modify          :   07/09/2010
    ' -------------------------------------------------------------------------------
    Private Sub Trx_AdvInterco_Stock_Entry_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the click counter when the form closes, so it does not carry over.
        iClickTime = 0
    End Sub

    ' ---------------------------------------------------------------------
    ' Name            :     Trx_AdvInterco_Stock_Entry_Load
    ' Type            :     Sub
    ' Module          :     Form
    ' Purpose         :     To open sub for Trx_AdvInterco_Stock_Entry and set blank for all variables 
    '---------------------------------------------------------------------
    Private Sub Trx_AdvInterco_Stock_Entry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ' Binds the grids and lookups before ClearForm and the access checks, so they are set
            ' up even if the form is then closed.
            Call pclsTrxAdvIntercoStockEntry.gf_IntializeForm(Me.dgvSummary, Me.dgvSelling, Me.dgvPurchase, Me.dgvUnrealisedProfit, Me.cboEntity, Me.lblPeriod, _
                                                              Me.cboPeriod, Me.cboImmediateHolding)

            Call ClearForm()

            ' Set after ClearForm so the form starts in the Saved state whatever the clearing step
            ' changed.
            mblnDirty = FMergeBusiness.clsData.Modified.Saved '   '-- reset the dirty flag
            bIsLoadForm = False

            '---- Check the user access rights to view the form
            Dim bView As Boolean = clsData.gf_ValidateAllowViewForm("AdvInterCoTrans", UserGroupId, False)
            ' Return ends this handler after Close, so the opening-year check below runs only when
            ' the access check passes.
            If bView = False Then
                Me.Close()
                Return
            End If

            validateOpeningYear()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Shows the resource message "OpeningYearNotAllowTrans" and closes the form when the current
    ''' year is an opening year. Otherwise nothing happens.
    ''' </summary>
    Private Sub validateOpeningYear()
        Dim bResult As Boolean
        Dim DResult As DialogResult
        Dim sErrorMsg As String
        Try
            bResult = False
            sErrorMsg = ""

            ' True means the current year is an opening year, in which transactions may not be
            ' entered on this form.
            bResult = pclsCommonUseCode.gf_checkOpeningYear()

            If bResult = True Then
                sErrorMsg = clsError.resourcesError.GetString("OpeningYearNotAllowTrans")

                DResult = MessageBox.Show(sErrorMsg, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' With only an OK button the dialog returns OK, so the form closes whenever the
                ' opening-year check returns True.
                If DResult = DialogResult.OK Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ' -------------------------------------------------------------------------------
    ' Name            :   cboPeriod_DataCompleteBinding
    ' Type            :   Sub
    ' Module          :   Form (Event)
    ' Purpose         :   To customize look of LookUP box for cboPeriod
    ' Return Value    :   
    ' Parameters      :   
    ' Narative        :   
    ' Modify          :   09/01/2012
    ' -------------------------------------------------------------------------------
    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        ' Every column named below must exist in the lookup grid for the current transaction year
        ' type, because each one is looked up by name.
        With cboPeriod.frmLookUpDGV.dgvLookUp
            ' The comparison is case-sensitive. Any value other than exactly "Year" or "Quarter"
            ' gets the period layout in the Else branch.
            If pclsTrxAdvIntercoStockEntry.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False

                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxAdvIntercoStockEntry.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                ' The column name is spelt "Fin_Quater_Code" and must match the lookup data
                ' exactly.
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False

                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    ' -------------------------------------------------------------------------------
    ' Name            :   cboPeriod_TextChanged
    ' Type            :   Sub
    ' Module          :   Form (Event)
    ' Purpose         :   Event given at cboPeriod for textchanged
    ' Return Value    :   
    ' Parameters      :   
    ' Narative        :   
    ' Modify          :   09/01/2012
    ' -------------------------------------------------------------------------------
    Private Sub cboPeriod_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboPeriod.TextChanged
        objLookUpCommon(cboPeriod)
    End Sub

    ' -------------------------------------------------------------------------------
    ' Name            :   cboEntity_DataCompleteBinding
    ' Type            :   Sub
    ' Module          :   Form (Event)
    ' Purpose         :   To customize look of LookUP box for cboEntity
    ' Return Value    :   
    ' Parameters      :   
    ' Narative        :   
    ' Modify          :   09/01/2012
    ' -------------------------------------------------------------------------------
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            ' FinCode and Fin_Entity_Main_Code stay in the lookup data but are hidden from the
            ' user. Only the entity description and reference-entity flag are shown.
            .Columns("FinCode").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Entity"
            .Columns("Description").Width = 150
            .Columns("RefEntity").HeaderText = "Reference Entity"
            .Columns("RefEntity").Width = 80
        End With
    End Sub

    ' -------------------------------------------------------------------------------
    ' Name            :   cboEntity_TextChanged
    ' Type            :   Sub
    ' Module          :   Form (Event)
    ' Purpose         :   Event given at cboEntity for textchanged
    ' Return Value    :   
    ' Parameters      :   
    ' Narative        :   
    ' Modify          :   09/01/2012
    ' -------------------------------------------------------------------------------
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        objLookUpCommon(cboEntity)

        ' Trim makes whitespace-only text count as blank, which hides the immediate holding
        ' lookup.
        If cboEntity.Text.Trim <> "" Then
            ' Only a RefEntity value of "No" hides the immediate holding controls. Any other
            ' non-blank value shows them.
            If cboEntity.Text("RefEntity") = "No" Then
                lblImmediateHolding.Visible = False
                cboImmediateHolding.Visible = False
            Else
                lblImmediateHolding.Visible = True
                cboImmediateHolding.Visible = True
            End If
        Else
            lblImmediateHolding.Visible = False
            cboImmediateHolding.Visible = False
        End If
    End Sub
End Class
