' A lookup form that searches chart-of-account references for an entity and a trial-balance entry,
' then passes the picked row back to the caller through public fields. The constructor stores the
' entity, code and description. Load fills the entity combo and the grid, and each text or radio
' change reruns the same grid query. A click on column 5 fills the return fields, sets blnDirty
' and hides the form. bIsLoadForm stops a handler's own control changes from starting a second
' refresh.
Imports DrateTix

Public Class Trx_Common_COAReferenceList
    Inherits bsFormSingle

#Region "Property"
    Private pclsCommonCOAReferenceList As clsCommonCOAReferenceList = New clsCommonCOAReferenceList

#End Region

#Region "Variabel"

    Private sEntryEntityCode As String = ""
    Dim sEntryTBCode As String = ""
    Dim sEntryTBDescription As String = ""

    ''' <summary>
    ''' True during Load and while a handler runs, so that TextChanged and CheckedChanged raised by
    ''' code are ignored.
    ''' </summary>
    Private bIsLoadForm As Boolean = True

#End Region

    ''' <summary>
    ''' Read by the caller after the form hides: True means a row was chosen, False means it was
    ''' closed without a choice.
    ''' </summary>
    Public blnDirty As Boolean = False
    Public sReturnFinCOACode As String = ""
    Public sReturnCOACode As String = ""
    Public sReturnLevel4 As String = ""

    Public Sub New(ByRef objEntityCode As String, ByRef objTBCode As String, ByRef objTBDescription As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        sEntryEntityCode = objEntityCode
        sEntryTBCode = objTBCode
        sEntryTBDescription = objTBDescription

    End Sub

    Private Sub Trx_Common_COAReferenceList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        pclsCommonCOAReferenceList.gf_IntializeForm(cboEntity)
        cboEntity.ReturnID(sEntryEntityCode, "Fin_Entity_Main_Code")

        txtTBCode.Text = sEntryTBCode
        txtTBDesc.Text = sEntryTBDescription

        ' This raises CheckedChanged, but bIsLoadForm is still True, so no query runs until the
        ' explicit call below.
        rbtnTBCode.Checked = True

        txtSearchCriteria.Text = sEntryTBCode
        pclsCommonCOAReferenceList.gf_IntializeForm(dgvSearch, rbtnTBCode, FMergeBusiness.clsExtended.IsDBStrNull(txtSearchCriteria.Text), sEntryEntityCode)

        bIsLoadForm = False

    End Sub

    Private Sub txtSearchCriteria_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearchCriteria.TextChanged

        If bIsLoadForm = False Then

            ' Set first so the events raised inside the query call do not query again.
            bIsLoadForm = True
            pclsCommonCOAReferenceList.gf_IntializeForm(dgvSearch, rbtnTBCode, FMergeBusiness.clsExtended.IsDBStrNull(txtSearchCriteria.Text), sEntryEntityCode)
            bIsLoadForm = False

        End If

    End Sub

    Private Sub rbtnTBCode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnTBCode.CheckedChanged

        If bIsLoadForm = False Then
            bIsLoadForm = True
            ' Changing the text raises TextChanged, which the flag skips, so only the next call
            ' queries.
            If rbtnTBCode.Checked = True Then txtSearchCriteria.Text = txtTBCode.Text
            pclsCommonCOAReferenceList.gf_IntializeForm(dgvSearch, rbtnTBCode, FMergeBusiness.clsExtended.IsDBStrNull(txtSearchCriteria.Text), sEntryEntityCode)
            bIsLoadForm = False
        End If

    End Sub

    Private Sub rbtnTBDesc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnTBDesc.CheckedChanged

        If bIsLoadForm = False Then
            bIsLoadForm = True
            If rbtnTBDesc.Checked = True Then txtSearchCriteria.Text = txtTBDesc.Text
            pclsCommonCOAReferenceList.gf_IntializeForm(dgvSearch, rbtnTBCode, FMergeBusiness.clsExtended.IsDBStrNull(txtSearchCriteria.Text), sEntryEntityCode)
            bIsLoadForm = False

        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        blnDirty = False
        ' Hides rather than closes, so the instance and its fields stay readable.
        Me.Hide()
    End Sub

    Private Sub dgvSearch_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSearch.CellClick

        If e.RowIndex <> -1 Then
            If dgvSearch.SelectedCells.Count > 0 Then

                ' Only a click in column index 5 selects a row; clicks in other columns do
                ' nothing.
                If e.ColumnIndex = 5 Then
                    Try
                        With dgvSearch
                            ' The Fin COA code comes from the cell's Tag, while the displayed code
                            ' comes from its Value.
                            sReturnFinCOACode = CStr(.Rows(e.RowIndex).Cells("COA_Code").Tag)
                            sReturnCOACode = Convert.ToString(.Rows(e.RowIndex).Cells("COA_Code").Value)
                            sReturnLevel4 = Convert.ToString(.Rows(e.RowIndex).Cells("Level4").Value)
                        End With

                        ' If reading a cell throws, this and the Hide are skipped and the form
                        ' stays open.
                        blnDirty = True
                        Me.Hide()

                    Catch ex As Exception

                    End Try

                End If

            End If
        End If

    End Sub

End Class
