' A dialog for editing journal entry rows in a grid and showing running debit, credit and variance
' totals. The constructor stores the caller's table, level and code; Load fills the grid from that
' table through clsTrxCompareJr and computes the totals. Grid events track whether anything
' changed and refresh lookups, number formats and totals after each committed edit or row removal.
' Saving validates the grid, passes the grid and table to gf_SaveRecord, sets the public blnDirty
' and hides the form, so the caller can read blnDirty and dtblJr afterwards.
Imports FMergeBusiness
Imports DrateTix
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness.clsData

Public Class Trx_Compare_Jr
    Inherits bsFormSingle

#Region " Form Variable "
    Private pclsTrxCompareJr As New clsTrxCompareJr
    Private pclsTrxCompareTool As New clsTrxCompareTool
    Private pclsCommonCode As New clsCommonCode

    Private iLevel As Integer
    Private ErrorProvider As New ErrorProvider

    Private sFinCode As String
    Public dtblJr As DataTable
    ''' <summary>
    ''' Stays True while Load fills the grid, so the CellValueChanged and RowsRemoved events raised
    ''' by that filling do not mark the form as modified.
    ''' </summary>
    Private bIsLoadForm As Boolean = True
    ''' <summary>
    ''' Set by CellValueChanged and cleared by CellEndEdit, so the lookup, formatting and total work
    ''' runs once per real change rather than on every edit end or cell leave.
    ''' </summary>
    Private bCellIsChange As Boolean = False
    ''' <summary>
    ''' The internal modified state used for the close prompt, while the public blnDirty becomes
    ''' True only after a successful save.
    ''' </summary>
    Private mblnDirty As Modified
    Public blnDirty As Boolean = False
#End Region

#Region "Constructor"
    Public Sub New(ByRef objJrTable As DataTable, ByRef objILevel As Integer, ByRef objFinCode As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' DataTable is a reference type, so the form works on the same table object the caller
        ' passed in.
        dtblJr = objJrTable
        iLevel = objILevel
        sFinCode = objFinCode
    End Sub
#End Region

#Region " Form Control "
    Private Sub Trx_Compare_Jr_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With pclsTrxCompareJr
            Call .gf_IntializeForm(dgvJournalEntry)
            Call .gf_RetrieveRecord(iLevel, sFinCode, dtblJr, dgvJournalEntry)
        End With
        pclsCommonCode.gs_Compute_TBTotal(dgvJournalEntry, txtTotalDebit, txtTotalCredit, txtVariance)
        bIsLoadForm = False

        ' Marks the form unmodified only after loading and the first totals are done.
        mblnDirty = Modified.No
    End Sub

    Private Sub Trx_Compare_Jr_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim blnAllowView As Boolean
        ' The permission check runs once the form is visible, and the form closes straight away if
        ' viewing is not allowed.
        blnAllowView = CBool(gf_ValidateAllowViewForm("CompareModuleTranx", UserGroupId, False))
        If Not blnAllowView Then
            Me.Close()
            Exit Sub
        End If
    End Sub
#End Region

#Region " Datagridview Control "
    Private Sub dgvJournalEntry_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvJournalEntry.CellBeginEdit
        Try
            ' An edit may start only when cells are selected, and the lookup for the edited column
            ' is set up first.
            If dgvJournalEntry.SelectedCells.Count > 0 Then
                Call pclsTrxCompareJr.gf_DatagridLookupColumn(iLevel, sFinCode, dgvJournalEntry, e.ColumnIndex)
            Else
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub dgvJournalEntry_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJournalEntry.CellEndEdit
        dgvJournalEntry.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).ErrorText = ""
        If e.ColumnIndex = dgvJournalEntry.Columns("Code").Index Or e.ColumnIndex = dgvJournalEntry.Columns("Description").Index Then
            If bCellIsChange = True Then
                Call pclsTrxCompareJr.gf_GetChartOfAccDesc(dgvJournalEntry, e.ColumnIndex, e.RowIndex)
                bCellIsChange = False
            End If

        ElseIf e.ColumnIndex = dgvJournalEntry.Columns("Debit").Index Or e.ColumnIndex = dgvJournalEntry.Columns("Credit").Index Then
            If bCellIsChange = True Then
                If e.RowIndex > -1 Then
                    ' Debit or Credit values go through IsDBNumberNull and are reformatted before
                    ' the debit, credit and variance totals are recomputed.
                    dgvJournalEntry.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value = IsDBNumberNull(dgvJournalEntry.Rows.Item(e.RowIndex).Cells(e.ColumnIndex).Value).ToString("N0")
                End If
                With dgvJournalEntry
                    .Rows.Item(e.RowIndex).Cells("Debit").Value = FormatNumber(IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Debit").Value))
                    .Rows.Item(e.RowIndex).Cells("Credit").Value = FormatNumber(IsDBNumberNull(.Rows.Item(e.RowIndex).Cells("Credit").Value))
                End With

                pclsCommonCode.gs_Compute_TBTotal(dgvJournalEntry, txtTotalDebit, txtTotalCredit, txtVariance)
                bCellIsChange = False
            End If
        End If
    End Sub
    Private Sub dgvJournalEntry_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJournalEntry.CellLeave
        ' Leaving a cell repeats the end-edit handling so a committed change is still processed,
        ' and the cleared bCellIsChange flag stops it from running twice.
        Call dgvJournalEntry_CellEndEdit(sender, e)
    End Sub
    Private Sub dgvJournalEntry_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJournalEntry.CellValueChanged
        With dgvJournalEntry
            If bIsLoadForm = False Then
                If e.RowIndex > -1 Then
                    mblnDirty = Modified.Yes
                    ' Only these column positions set bCellIsChange, and CellEndEdit acts on that
                    ' flag only for the columns named Code, Description, Debit and Credit.
                    If e.ColumnIndex = 0 Or e.ColumnIndex = 1 Or e.ColumnIndex = 4 Or e.ColumnIndex = 5 Then
                        bCellIsChange = True
                    End If
                End If
            End If
        End With
    End Sub
    Private Sub dgvJournalEntry_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles dgvJournalEntry.RowsRemoved
        Try
            If bIsLoadForm = False Then
                mblnDirty = Modified.Yes
                ' Totals are recomputed after a row is removed, and any exception here is
                ' discarded.
                pclsCommonCode.gs_Compute_TBTotal(dgvJournalEntry, txtTotalDebit, txtTotalCredit, txtVariance)
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Toolbar  "
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer takes the save path instead, and any other answer discards the changes,
        ' resets both flags and hides the form rather than closing it.
        If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_ToolBarbtnSaveNClose_Click()
            Exit Sub
        End If
        mblnDirty = Modified.No
        blnDirty = False
        Me.Hide()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        With pclsTrxCompareJr
            ' Saving needs both the security check and grid validation to pass, and if either
            ' fails the form stays open with nothing saved.
            If .gf_ValidateUserSecurities(True) = True Then
                If .gf_Validate(dgvJournalEntry, ErrorProvider) = True Then
                    Call .gf_SaveRecord(iLevel, sFinCode, dtblJr, dgvJournalEntry)
                    blnDirty = True
                    Me.Hide()
                End If
            End If
        End With
    End Sub
#End Region

End Class
