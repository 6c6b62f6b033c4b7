' Loads currency rows for a chosen financial period into an editable grid and saves them back. On
' load the period picker is filled first and the grid is then loaded for that period. Choosing
' another period, or toggling the show-all box, reloads the grid. Those reloads set blnIntialize,
' so the cell changes they cause do not mark the form dirty. Saving and closing go through
' permission, year-lock and grid checks. Closing with unsaved edits can send the user down that
' same save path.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports DrateTix
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class M_CurrencyMonthly

    Private pclsCurrencyMonthly As New clsCurrencyMonthly
    Private fMdiForm As New mdiMain
    ''' <summary>
    ''' Set to Yes only by user grid edits. The close handler reads it to decide whether to ask
    ''' about unsaved changes.
    ''' </summary>
    Public mblnDirty = clsData.Modified.No
    ''' <summary>
    ''' True only while a handler reloads the grid, so that the CellValueChanged events raised by
    ''' the reload leave mblnDirty alone.
    ''' </summary>
    Private blnIntialize As Boolean

    Private Sub M_CurrencyMonthly_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The mdiMain instance created in the field initializer belongs to this form, so it is
        ' released here.
        fMdiForm.Dispose()
    End Sub

    Private Sub M_CurrencyMonthly_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsCurrencyMonthly.gf_IntializeForm(Me.cboPeriod, Me.lblPeriod)
        ' This has to follow the period initialization, because the grid is loaded from whatever
        ' cboPeriod now holds.
        pclsCurrencyMonthly.gf_IntializeForm(Me.dgvCurrency, Me.cboPeriod)
        Me.chkAll.Checked = False
        ' Reset after the initial fill so that changes made during loading do not count as edits.
        mblnDirty = clsData.Modified.No

    End Sub

    Private Sub M_CurrencyMonthly_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        If Not clsData.gf_ValidateAllowViewForm("Currency", clsData.UserGroupId) Then
            Me.Close()
        End If
    End Sub

    Private Sub cboPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPeriod.DataCompleteBinding
        With Me.cboPeriod.frmLookUpDGV.dgvLookUp
            ' The lookup shows different columns for each transaction year type: "Year",
            ' "Quarter", or any other value as a plain period.
            If pclsCurrencyMonthly.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsCurrencyMonthly.pgTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"

            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub cboPeriod_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cboPeriod.Validating
        blnIntialize = True
        pclsCurrencyMonthly.gf_IntializeForm(Me.dgvCurrency, Me.cboPeriod)
        ' If chkAll was checked, clearing it raises CheckedChanged, which reloads the grid again
        ' in default mode.
        Me.chkAll.Checked = False
        blnIntialize = False
    End Sub

    Private Sub dgvDetails_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvCurrency.CellValueChanged
        With Me.dgvCurrency
            ' Only changes made while a cell is selected mark the form dirty.
            If .SelectedCells.Count > 0 Then
                Try
                    If Not blnIntialize Then mblnDirty = clsData.Modified.Yes
                Catch ex As Exception

                End Try
            End If
        End With
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        blnIntialize = True
        If Me.chkAll.Checked Then
            ' The extra "all" argument asks for the full list. Unchecking reloads the default
            ' list.
            pclsCurrencyMonthly.gf_IntializeForm(Me.dgvCurrency, Me.cboPeriod, "all")
        Else
            pclsCurrencyMonthly.gf_IntializeForm(Me.dgvCurrency, Me.cboPeriod)
        End If
        If Me.chkAll.Checked Then
            Me.chkAll.Text = "Hide All"
        Else
            Me.chkAll.Text = "Show All"
        End If
        blnIntialize = False
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        ' Nothing is saved and the form stays open unless all three nested checks pass.
        If clsData.gf_ValidateAllowSaveForm("Currency", clsData.UserGroupId) Then
            If clsData.gf_ValidateYearLock(Me.fMdiForm.ErrorProvider, Me.cboPeriod) Then
                If Me.pclsCurrencyMonthly.gf_Validate(mdiMain.ErrorProvider, Me.dgvCurrency) Then
                    pclsCurrencyMonthly.gf_SaveRecord(Me.dgvCurrency, Me.cboPeriod, Me.Name)
                    Me.Close()
                End If
            End If
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        If clsData.gf_CloseForm(Me, mblnDirty) = Windows.Forms.DialogResult.Yes Then
            ' A Yes answer runs the full save path, so the form closes only if every save check
            ' passes.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
    End Sub
End Class
