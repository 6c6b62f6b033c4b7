' A dialog for editing the tax rate of each period in one financial year, working on a period
' DataSet and a year grid that belong to the caller. Load fills the grid through the helper class
' and restores the default rate and the allow-zero flag. The user can edit cells, apply the
' default rate to every row, copy the previous year's rate, or copy a single period's rate from
' the one before it. Save and close hide the form rather than closing it, so the caller can read
' the public flags afterwards.
Option Explicit On

Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports DrateTix

Public Class M_Interco_TaxRate_SetupDetail

#Region " PUBLIC VARIABLES "
    ''' <summary>
    ''' One helper instance does grid setup, lookup columns, validation and saving for every handler
    ''' below.
    ''' </summary>
    Private pclsMIntercoTaxRateSetupDetail As New clsMIntercoTaxRateSetupDetail

    'Defaults
    Private sFinYearCode As String
    Private sDefaultTaxRate As String
    Private sYear As String
    ''' <summary>
    ''' Position of this year in the caller's year grid; 0 means there is no previous year, so Load
    ''' disables btnSameAsPrevYr.
    ''' </summary>
    Private iRow As Integer
    ''' <summary>
    ''' The caller's year grid, read only by btnSameAsPrevYr_Click at rows iRow and iRow - 1.
    ''' </summary>
    Private dgvYearDetail As DrateTix.FMerge_DataGridViewEntry

    ''' <summary>
    ''' Tracks edits made since Load, and is copied into the public blnDirty only when a save
    ''' succeeds.
    ''' </summary>
    Private mblnDirty As Modified '----Indicator to check if data in the datagridview modified or not by user

    ''' <summary>
    ''' Points to the caller's DataSet object, so rows changed in gf_UpdatePeriodAmt are seen by the
    ''' caller.
    ''' </summary>
    Public dsPeriod As DataSet
    Public blnDirty As Boolean = False

    ''' <summary>
    ''' The caller reads these flags after the form hides: blnUpdate is set when the default rate is
    ''' applied to every row, and blnSave only after a save passes every check.
    ''' </summary>
    Public blnUpdate As Boolean = False
    Public blnAllowZero As Boolean = False
    Public blnSave As Boolean = False

    Private objError As New ErrorProvider
#End Region

#Region " PRIVATE FUNCTIONS & PROCEDURES "
    ''' <summary>
    ''' Only copies the arguments into fields; the grid is not filled until Load.
    ''' </summary>
    Public Sub New(ByRef objDS As DataSet, ByRef objYearCode As String, ByRef objTaxRate As String, ByRef objYear As String, ByRef objDetail As DrateTix.FMerge_DataGridViewEntry, ByRef objRow As Integer, ByRef objAllowZero As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        blnUpdate = False
        dsPeriod = objDS
        sFinYearCode = objYearCode
        sDefaultTaxRate = objTaxRate
        sYear = objYear
        dgvYearDetail = objDetail
        iRow = objRow
        blnAllowZero = objAllowZero
    End Sub

    ''' <summary>
    ''' Dirty tracking is reset after the grid is filled, so CellValueChanged events raised while
    ''' the grid is filled do not count as user edits.
    ''' </summary>
    Private Sub M_Interco_TaxRate_SetupDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsMIntercoTaxRateSetupDetail
            .gf_IntializeForm(dgvDetail, dsPeriod, sFinYearCode)
            Me.txtYear.Text = sYear
            numDefaultTaxRate.Text = CStr(gf_NumBoxFormatNumber(sDefaultTaxRate))
            chkAllowZero.Checked = blnAllowZero
            If iRow = 0 Then btnSameAsPrevYr.Enabled = False Else btnSameAsPrevYr.Enabled = True
            blnUpdate = False
        End With

        '---To initialize modified indicator---
        mblnDirty = Modified.No

        Dim bReturn As Boolean
        ' The view permission is checked after setup, and the form closes when it is refused.
        bReturn = FMergeBusiness.clsData.gf_ValidateAllowViewForm("TaxRateSetup", FMergeBusiness.clsData.UserGroupId, False)
        If bReturn = False Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' With a selected cell, the helper is given that cell's column and the edited row; with no
    ''' selected cell, the edit is cancelled.
    ''' </summary>
    Private Sub dgvDetails_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvDetail.CellBeginEdit
        Try
            'pass the column code of datagridview
            If dgvDetail.SelectedCells.Count > 0 Then
                pclsMIntercoTaxRateSetupDetail.gf_DatagridLookupColumn(dgvDetail, dgvDetail.SelectedCells(0).ColumnIndex, e.RowIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDetail_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellValueChanged
        '---Set the dirty status as changed or modified---'
        mblnDirty = Modified.Yes
    End Sub

    Private Sub dgvDetail_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellEndEdit
        Try
            ' The guard skips the cleanup when the grid has no rows; otherwise the edited cell's
            ' error text is cleared and column 4 of the same row is reformatted, whichever column
            ' was edited.
            If dgvDetail.Rows.Count > 0 Then
                dgvDetail.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""
                ' Column 4 is rewritten through IsDBNumberNull and the number formatter after each
                ' edit.
                dgvDetail.Item(4, e.RowIndex).Value = gf_NumBoxFormatNumber(IsDBNumberNull(dgvDetail.Item(4, e.RowIndex).Value))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The save runs only when all of these pass, in order: save permission, the year-code check,
    ''' the grid check against allow-zero, then the default-rate check. Only a failing default rate
    ''' puts a message on the error provider; the other failures leave the form open with nothing
    ''' set here.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        '---Check the user allow to save record---'
        If FMergeBusiness.clsData.gf_ValidateAllowSaveForm("TaxRateSetup", FMergeBusiness.clsData.UserGroupId) = True Then
            Dim sErrMsg As String
            With pclsMIntercoTaxRateSetupDetail
                If .gf_Validate(objError, sFinYearCode) = True Then
                    If .gf_Validate(dgvDetail, chkAllowZero) = True Then
                        sErrMsg = ""
                        If .gf_Validate(IsDBNumberNull(numDefaultTaxRate.Text), sErrMsg, chkAllowZero) = True Then
                            .gf_SaveRecord(dgvDetail, dsPeriod)
                            ' blnDirty is set only if cells changed, while blnSave is set on every
                            ' successful save.
                            If mblnDirty = Modified.Yes Then blnDirty = True
                            blnSave = True
                            Me.Hide()
                        Else
                            objError.SetError(numDefaultTaxRate, sErrMsg)
                        End If
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' A Yes answer runs the full save path, but the form hides either way. If that save did not
    ''' pass, blnSave keeps its earlier value.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        '---Checking to ensure dirty status is true---'
        If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        End If
        mblnDirty = Modified.No

        Me.Hide()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Try
            ' Any exception raised in this handler is caught and dropped without a message.
            If pclsMIntercoTaxRateSetupDetail.gf_ValidateBatchProcessUserSecurities() = True Then
                Dim sErrMsg As String = ""
                If pclsMIntercoTaxRateSetupDetail.gf_Validate(IsDBNumberNull(numDefaultTaxRate.Text), sErrMsg, chkAllowZero) = True Then
                    objError.Clear()
                    With dgvDetail
                        For i As Integer = 0 To .Rows.Count - 1
                            ' The textbox text is written as it stands into every row. For
                            ' example, with 5 in the box, each row's TaxRate becomes that text.
                            .Rows(i).Cells("TaxRate").Value = numDefaultTaxRate.Text
                        Next i
                    End With
                    blnUpdate = True
                Else
                    objError.SetError(numDefaultTaxRate, sErrMsg)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' iRow - 1 is valid here because Load disables this button when iRow is 0.
    ''' </summary>
    Private Sub btnSameAsPrevYr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSameAsPrevYr.Click
        Try
            If pclsMIntercoTaxRateSetupDetail.gf_ValidateBatchProcessUserSecurities() = True Then
                '----update period amt  for current selected year based on previous year
                With dgvYearDetail
                    numDefaultTaxRate.Text = gf_NumBoxFormatNumber(.Rows(iRow - 1).Cells("TaxRate").Value)
                    ' This passes the current year row's own TaxRate, not the copied one;
                    ' gf_UpdatePeriodAmt writes it only when all of that year's periods hold zero.
                    gf_UpdatePeriodAmt(.Rows(iRow).Cells("Fin_Year_Code").Value, .Rows(iRow).Cells("TaxRate").Value)
                End With

                '----update period amt for all viewing year based on updated code
                With dgvDetail
                    ' A previous-year rate of zero or empty leaves the grid rows unchanged;
                    ' otherwise every row gets that rate as a number.
                    If IsDBNumberNull(numDefaultTaxRate.Text) <> 0 Then
                        For i As Integer = 0 To .RowCount - 1
                            .Rows(i).Cells("TaxRate").Value = IsDBNumberNull(numDefaultTaxRate.Text)
                        Next i
                    End If
                End With
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvDetail_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetail.CellClick
        ' Clicks on headers (index -1) are ignored.
        If e.ColumnIndex < 0 Or e.RowIndex < 0 Then Exit Sub

        If dgvDetail.Columns(e.ColumnIndex).Name = "SameAsPreviousYear" Then
            If pclsMIntercoTaxRateSetupDetail.gf_ValidateBatchProcessUserSecurities() = True Then
                With dgvDetail
                    If e.RowIndex > 0 Then
                        ' The rate is copied from the row above only when it is positive, so a
                        ' zero or empty rate is never copied.
                        If IsDBNumberNull(.Rows(e.RowIndex - 1).Cells("TaxRate").Value) > 0 Then
                            .Rows(e.RowIndex).Cells("TaxRate").Value = gf_NumBoxFormatNumber(.Rows(e.RowIndex - 1).Cells("TaxRate").Value)
                            gf_UpdatePeriodAmt(.Rows(e.RowIndex).Cells("Fin_Year_Code").Value, .Rows(e.RowIndex).Cells("TaxRate").Value)
                        End If
                    Else
                        ' In the first row, the earlier period is looked up in the DataSet
                        ' instead: rows whose code sorts before this code as a string, ordered by
                        ' StartDate, taking the last one.
                        Dim sFinPeriodCode As String = .Rows(e.RowIndex).Cells("Fin_Period_Code").Value
                        Dim drfilters As DataRow() = dsPeriod.Tables(0).Select("Fin_Period_Code < '" & sFinPeriodCode & "'", "StartDate")
                        If drfilters.Length > 0 Then
                            .Rows(e.RowIndex).Cells("TaxRate").Value = gf_NumBoxFormatNumber(drfilters(drfilters.Length - 1)("TaxRate"))
                            gf_UpdatePeriodAmt(.Rows(e.RowIndex).Cells("Fin_Year_Code").Value, .Rows(e.RowIndex).Cells("TaxRate").Value)
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    Private Sub numDefaultTaxRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles numDefaultTaxRate.Validated
        ' Zero or empty text is left exactly as typed; only a nonzero value is reformatted.
        If IsDBNumberNull(numDefaultTaxRate.Text) <> 0 Then
            numDefaultTaxRate.Text = CStr(gf_NumBoxFormatNumber(numDefaultTaxRate.Text))
        End If
    End Sub

    Private Sub chkAllowZero_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowZero.CheckedChanged
        ' Keeps the public flag in step with the checkbox, so the caller can read it after the
        ' form hides.
        blnAllowZero = chkAllowZero.Checked
    End Sub
#End Region

#Region "UPDATE PERIOD AMT"
    ''' <summary>
    ''' The parameter hides the field of the same name. The year's period rows are selected in
    ''' StartDate order, and sTaxRate is written to all of them only when none already holds a
    ''' nonzero rate. For example, rates 0, 0, 0 with sTaxRate 5 all become 5, while 0, 7, 0 stays
    ''' unchanged.
    ''' </summary>
    Private Sub gf_UpdatePeriodAmt(ByRef sFinYearCode As String, _
                                    ByRef sTaxRate As String)
        Dim i As Integer
        With dsPeriod
            If .Tables.Count > 0 Then
                Dim drFilters() As DataRow = .Tables(0).Select("Fin_Year_Code='" & sFinYearCode & "'", "StartDate")
                Dim blnAmt As Boolean = True
                If drFilters.Length > 0 Then
                    For i = 0 To drFilters.Length - 1
                        If IsDBNumberNull(drFilters(i)("TaxRate")) <> 0 Then
                            blnAmt = False
                            Exit For
                        End If
                    Next i
                End If
                If blnAmt = True Then
                    If drFilters.Length > 0 Then
                        For i = 0 To drFilters.Length - 1
                            drFilters(i)("TaxRate") = sTaxRate
                        Next i
                    End If
                End If
            End If
        End With
    End Sub
#End Region

End Class
