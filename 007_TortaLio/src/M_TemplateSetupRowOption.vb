''' <summary>
''' Edits the display options of one formula row: font style, row style and rate option are kept in
''' that row's grid cells, while visibility is kept in a separate table keyed by a one-based
''' RowCode. On load, the four lookups are initialized and then preset from the cell Tags and the
''' table's VisibleTag. Save &amp; Close writes the lookup selections back as cell Value/Tag pairs
''' and updates or adds the matching table row. Close leaves both the grid and the table untouched.
''' Both are the caller's own objects, so any change is visible to the caller after the form closes.
''' </summary>
Public Class M_TemplateSetupRowOption
    Dim pclsMTemplateSetupRowOption As New clsMTemplateSetupRowOption
    ''' <summary>
    ''' Zero-based index into the grid's rows; adding one gives the RowCode used in the table.
    ''' </summary>
    Dim iRowIndex As Integer
    Dim dgFormula As DrateTix.FMerge_DataGridViewEntry
    Dim dtblRowOption As DataTable
    ''' <summary>
    ''' The grid and the table are reference types, so the fields point at the caller's objects and
    ''' later writes go straight into them.
    ''' </summary>
    Public Sub New(ByRef objRowIndex As Integer, ByRef objDataGrid As DrateTix.FMerge_DataGridViewEntry, ByRef objDtblRowOption As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        iRowIndex = objRowIndex
        dgFormula = objDataGrid
        dtblRowOption = objDtblRowOption

    End Sub

    ''' <summary>
    ''' The lookups must be initialized before ReturnID runs, because ReturnID selects an item by
    ''' the stored ParameterID.
    ''' </summary>
    Private Sub M_TemplateSetupRowOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Excute procedures when loading form
        pclsMTemplateSetupRowOption.gf_IntializeForm(cboFontStyle, cboRowStyle, cboRateOption, cboVisibleOption)

        'Set all data of display to form
        Dim dgvRowHeader As DataGridViewRow
        If dgFormula.Rows.Count > 0 Then
            ' When the grid has rows, iRowIndex must be a valid row index or this line throws.
            dgvRowHeader = dgFormula.Rows(iRowIndex)

            ' The Value is tested for emptiness, but the Tag is what the lookup uses to select an
            ' item, since save keeps the display text and the ParameterID apart.
            If FMergeBusiness.clsExtended.IsDBStrNull(dgvRowHeader.Cells("FontStyle").Value) <> "" Then
                cboFontStyle.ReturnID(CStr(dgvRowHeader.Cells("FontStyle").Tag), "ParameterID")
            End If
            If FMergeBusiness.clsExtended.IsDBStrNull(dgvRowHeader.Cells("RowStyle").Value) <> "" Then
                cboRowStyle.ReturnID(CStr(dgvRowHeader.Cells("RowStyle").Tag), "ParameterID")
            End If

            If FMergeBusiness.clsExtended.IsDBStrNull(dgvRowHeader.Cells("RateOption").Value) <> "" Then
                cboRateOption.ReturnID(CStr(dgvRowHeader.Cells("RateOption").Tag), "ParameterID")
            End If
            dgvRowHeader = Nothing
        End If
        If dtblRowOption.Rows.Count > 0 Then
            Dim dr() As DataRow
            ' The RowCode is compared as text, so iRowIndex 0 searches for RowCode '1'.
            dr = dtblRowOption.Select("RowCode = '" & iRowIndex + 1 & "'")
            If dr.Length > 0 Then
                If FMergeBusiness.clsExtended.IsDBStrNull(dr(0).Item("VisibleTag")) <> "" Then
                    cboVisibleOption.ReturnID(CStr(dr(0).Item("VisibleTag")), "ParameterID")
                End If
            End If
        End If
        ' Visibility can only be changed from RowCode 7 onward. For example, iRowIndex 5 gives 6
        ' and the lookup is disabled, while iRowIndex 6 gives 7 and it is enabled.
        If iRowIndex + 1 < 7 Then
            cboVisibleOption.Enabled = False
        Else
            cboVisibleOption.Enabled = True
        End If
    End Sub

    Private Sub cboFontStyle_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFontStyle.DataCompleteBinding
        gf_cboDataBindingComplete(cboFontStyle)
    End Sub

    Private Sub cboRowStyle_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRowStyle.DataCompleteBinding
        gf_cboDataBindingComplete(cboRowStyle)

    End Sub

    Private Sub cboRateOption_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboRateOption.DataCompleteBinding
        gf_cboDataBindingComplete(cboRateOption)

    End Sub

    Private Sub cboVisibleOption_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboVisibleOption.DataCompleteBinding
        gf_cboDataBindingComplete(cboVisibleOption)

    End Sub

    ''' <summary>
    ''' Runs after each lookup binds its data and hides the ParameterID column, which still stays
    ''' available for the Tag values.
    ''' </summary>
    Private Sub gf_cboDataBindingComplete(ByRef cboObj As DrateTix.FMerge_LookUp)
        With cboObj
            With .frmLookUpDGV.dgvLookUp
                .Columns("ParameterID").Visible = False

            End With
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        'Saving form data
        Dim dgvRowHeader As DataGridViewRow
        If dgFormula.Rows.Count > 0 Then
            dgvRowHeader = dgFormula.Rows(iRowIndex)

            ' A blank or whitespace selection clears both Value and Tag, so the next load leaves
            ' this lookup unselected.
            If cboFontStyle.Text.Trim <> "" Then
                dgvRowHeader.Cells("FontStyle").Value = cboFontStyle.Text
                dgvRowHeader.Cells("FontStyle").Tag = cboFontStyle.Text("ParameterID")
            Else
                dgvRowHeader.Cells("FontStyle").Value = ""
                dgvRowHeader.Cells("FontStyle").Tag = ""
            End If
            If cboRowStyle.Text.Trim <> "" Then
                dgvRowHeader.Cells("RowStyle").Value = cboRowStyle.Text
                dgvRowHeader.Cells("RowStyle").Tag = cboRowStyle.Text("ParameterID")
            Else
                dgvRowHeader.Cells("RowStyle").Value = ""
                dgvRowHeader.Cells("RowStyle").Tag = ""

            End If
            If cboRateOption.Text.Trim <> "" Then
                dgvRowHeader.Cells("RateOption").Value = cboRateOption.Text
                dgvRowHeader.Cells("RateOption").Tag = cboRateOption.Text("ParameterID")
            Else
                dgvRowHeader.Cells("RateOption").Value = ""
                dgvRowHeader.Cells("RateOption").Tag = ""
            End If
            dgvRowHeader = Nothing
        End If
        Dim dr() As DataRow
        Dim nrVisible As DataRow
        ' Unlike on load, the table is searched even when it is empty, so a missing entry falls
        ' through to the add branch.
        dr = dtblRowOption.Select("RowCode = '" & iRowIndex + 1 & "'")
        ' Only the first matching row is updated, and a new row is added only when no match
        ' exists.
        If dr.Length > 0 Then
            If cboVisibleOption.Text.Trim <> "" Then
                dr(0).Item("VisibleTag") = cboVisibleOption.Text("ParameterID")
            Else
                ' A blank visibility choice is stored as 1 instead of being cleared.
                dr(0).Item("VisibleTag") = 1
            End If
        Else
            nrVisible = dtblRowOption.NewRow
            With nrVisible
                .Item("RowCode") = iRowIndex + 1
                If cboVisibleOption.Text.Trim <> "" Then
                    .Item("VisibleTag") = cboVisibleOption.Text("ParameterID")
                Else
                    .Item("VisibleTag") = 1
                End If
            End With
            dtblRowOption.Rows.Add(nrVisible)
        End If

        ' The form closes only after every write, so the caller sees the finished grid and table.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without writing, so the grid and table keep their earlier values.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        'Closing form
        Me.Close()
    End Sub
End Class
