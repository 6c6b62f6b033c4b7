' Runs a step-by-step wizard for deleting monthly entries for a chosen entity. Each wizard page is
' a group box: every transition calls WizardInvisible to hide them all, then shows one page docked
' to fill the form. Load fills the entity lookup and shows the intro page. The Next handler checks
' permission and validates the entity, loads the available entries into dgvPreAcqList, then
' deletes the checked rows while a progress page is shown. The Back handler moves one page back,
' and Cancel closes the form.
Imports FMergeBusiness
Imports DrateTix

Public Class W_DeleteMonthlyAssociateTB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One helper instance is shared by Load and the Next handler, which use it to fill the lookup,
    ''' validate, retrieve the list and delete.
    ''' </summary>
    Dim pclsWProcessAssociateTB As New clsWProcessAssociateTB

#Region "Page Loading"

    ''' <summary>
    ''' If setup throws, the error appears in a message box and the form stays open in whatever
    ''' state it had reached.
    ''' </summary>
    Private Sub W_DeleteMonthlyAssociateTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            'Call initialize function
            Call pclsWProcessAssociateTB.gs_IntializecboEntity(Me.cboEntity)

            'Set GroupBox
            Me.Label1.Text = Me.Text
            Me.pnlEntity.Visible = True

            WizardInvisible()
            With Me.grpIntro
                .Visible = True
                .Dock = DockStyle.Fill
                .BackColor = Color.Transparent
            End With

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' These column names must exist in the bound lookup data, or the Columns lookups below fail.
    ''' </summary>
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With

    End Sub

#End Region

#Region "All The Button Under Grp Group Page"

    ''' <summary>
    ''' One handler serves four buttons and dispatches on the control's Name string, so renaming a
    ''' button in the designer drops it out of this Select Case.
    ''' </summary>
    Private Sub WizardNextButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click, btnNextImport.Click, btnNextPreAcq.Click, btnFinished.Click

        Select Case sender.name
            Case "btnNext"
                WizardInvisible()
                With Me.grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            ' Failing the permission check or the validation exits without changing page, so the
            ' user stays on the entity page.
            Case "btnNextImport"
                'Validate the make user
                If clsData.gf_ValidateAllowDeleteForm("ImportAssoTB", clsData.UserGroupId) = False Then Exit Sub

                'Validate the textbox with Look Up Value only
                If pclsWProcessAssociateTB.gf_Validate(Me.ErrorProvider, Nothing, Me.cboEntity, Nothing, "DeletePreAcq", Nothing) = False Then Exit Sub

                'Load the available year
                If pclsWProcessAssociateTB.gf_RetrieveAvailableMonthlyPreAcq(Me.dgvPreAcqList, Me.cboEntity) = True Then

                    ' The page changes only when the retrieval returns True; otherwise the entity
                    ' page stays visible.
                    WizardInvisible()
                    With Me.grpbPreAcqDateList
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With

                End If

            Case "btnNextPreAcq"
                'Validate at least 1 item selected
                Dim iCount As Integer = 0
                With Me.dgvPreAcqList
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells.Item("Select").Value = True Then iCount = iCount + 1
                    Next
                End With

                ' With no rows ticked in the Select column, the click does nothing and shows no
                ' message.
                If iCount = 0 Then Exit Sub

                'Display the Progress Bar Interface
                WizardInvisible()
                With Me.grpProgress
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
                ' Forces the progress page to paint before the delete call below runs on the UI
                ' thread.
                Me.Refresh()

                'Delete Selected PreAcq TB
                If pclsWProcessAssociateTB.gf_DeleteSelectedMonthlyTB(Me.dgvPreAcqList, Me.cboEntity, Me.cboEntity.Text("Fin_Entity_Main_Code"), Me.ProgressBarCOA, Me.Name) = True Then

                    ' Reached only when the delete returns True, so the finish page appears only
                    ' after success.
                    WizardInvisible()

                    With Me.grpFinished
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With

                Else
                    ' On failure the user goes back to the list of entries, where they can change
                    ' the selection and try again.
                    WizardInvisible()
                    With Me.grpbPreAcqDateList
                        .Visible = True
                        .Dock = DockStyle.Fill
                        .BackColor = Color.Transparent
                    End With

                End If

            Case "btnFinished"
                Me.Close()

        End Select

    End Sub

    ''' <summary>
    ''' The Back buttons mirror the Next steps one page back, and Cancel closes the form without
    ''' asking for confirmation.
    ''' </summary>
    Private Sub WizardBackButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnBackPreAcq.Click, btnBackImport.Click

        Select Case sender.name
            Case "btnCancel"
                Me.Close()
            Case "btnBackImport"
                WizardInvisible()
                With Me.grpIntro
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With

            Case "btnBackPreAcq"
                WizardInvisible()
                With Me.grpImportTB
                    .Visible = True
                    .Dock = DockStyle.Fill
                    .BackColor = Color.Transparent
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Called before every page is shown, so only the target group box remains visible; clearing
    ''' ErrorProvider stops validation marks from an earlier page lingering.
    ''' </summary>
    Sub WizardInvisible()
        '---------------------------------
        ' Function for making other group box invisible
        '---------------------------------

        Me.grpIntro.Visible = False
        Me.grpImportTB.Visible = False
        Me.grpFinished.Visible = False
        Me.grpbPreAcqDateList.Visible = False

        Me.grpbPreAcqDateList.Visible = False
        Me.grpProgress.Visible = False
        ErrorProvider.Clear()
    End Sub

#End Region

End Class
