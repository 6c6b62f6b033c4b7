' Handles the segment-discontinue form's import grid, file browsing, currency mode, row selection
' and report button. A click in column 9, 10 or 11 of the import grid first asks pclsWProcessOBTB
' whether the row's COA_Code is unclassified or unallocated for that segment kind. If it is not,
' the click opens the matching modal dialog, built from the row's cells plus the entity and period
' combos. The multiple-currency checkbox switches between the forex drop-down grid and the single
' closing and average rate boxes, then re-initializes the form. The report button hands the
' entity, period and segment radio buttons to pclsWSegmentDiscontinue.
Imports FMergeBusiness

Partial Public Class W_SegmentDiscontinue
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every path ends at the EndSub label, and the handler opens at most one dialog per click.
    ''' </summary>
    Private Sub dgvSegmentImport_CellClick(ByVal sender As Object, _
                                           ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSegmentImport.CellClick

        Dim log_type_desc, log_data_type, log_period_code, log_entity_main_code, log_program_action, log_redirect As String
        Dim log_entity_desc As String
        Dim vintChanged As Integer
        Dim strMessage, strCodeUC As String
        Dim frmTrx_DisSeg_Assets As Trx_DisSeg_Assets
        Dim frmTrx_DisSeg_Customer As Trx_DisSeg_Customer
        Dim frmTrx_DisSeg_Industries As Trx_DisSeg_Industries

        ' A negative ColumnIndex means the row header was clicked, so only real column cells of an
        ' existing current row reach the code below.
        If dgvSegmentImport.RowCount = 0 OrElse dgvSegmentImport.CurrentRow Is Nothing OrElse e.ColumnIndex < 0 Then
            GoTo EndSub
        End If

        ' Cells 0, 4, 5 and 6 are read by index, not by name, so reordering the grid's columns
        ' changes what each dialog receives.
        log_data_type = dgvSegmentImport.CurrentRow.Cells(0).Value
        log_entity_desc = dgvSegmentImport.CurrentRow.Cells(6).Value
        log_type_desc = dgvSegmentImport.CurrentRow.Cells(4).Value
        log_redirect = dgvSegmentImport.CurrentRow.Cells(5).Value
        ' The entity code is read once here, while the period code is read only inside a branch
        ' that passes its check.
        log_entity_main_code = cboEntity.Text("Fin_Entity_Main_Code")

        ' The message names the clicked column's header and the row's Description, and it is built
        ' for every click on a column cell even when no check fails.
        strMessage = "You are not allowed to edit " & _
                     dgvSegmentImport.Columns(e.ColumnIndex).HeaderText & _
                     " for " & dgvSegmentImport.CurrentRow.Cells("Description").Value & _
                     " because the program detected that " & ControlChars.CrLf & _
                     "it is either unclassified or unallocated."

        ' Column 9 is the business segment, 10 the customer location and 11 the customer assets; a
        ' click in any other column ends here with no dialog and no message.
        Select Case e.ColumnIndex
            Case 9
                strCodeUC = "BusinessSegment"
                'Check Unallocated and Unclassified by Business Segment
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated(strCodeUC, dgvSegmentImport.CurrentRow.Cells("COA_Code").Value) = False Then
                    ' Reading the period code at this point means a refused click never touches
                    ' cboPeriod.
                    log_period_code = cboPeriod.Text("Fin_Period_Code")
                    frmTrx_DisSeg_Industries = New Trx_DisSeg_Industries(log_data_type, _
                                                                   log_entity_main_code, _
                                                                   log_type_desc, _
                                                                   log_redirect, _
                                                                   log_entity_desc, _
                                                                   log_period_code)
                    ' ShowDialog is modal, so the grid cannot be clicked again until the
                    ' industries dialog closes.
                    frmTrx_DisSeg_Industries.ShowDialog()
                Else
                    'beda control
                    pclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If

            Case 10
                'Checking Unallocated & Unclassified by Customer Location
                strCodeUC = "CustomerLocation"
                ' The same COA_Code cell is checked each time, and only the code string changes
                ' between branches.
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated(strCodeUC, dgvSegmentImport.CurrentRow.Cells("COA_Code").Value) = False Then
                    log_period_code = cboPeriod.Text("Fin_Period_Code")
                    frmTrx_DisSeg_Customer = New Trx_DisSeg_Customer(log_data_type, _
                                                                  log_entity_main_code, _
                                                                  log_type_desc, _
                                                                  log_redirect, _
                                                                  log_entity_desc, _
                                                                  log_period_code)
                    ' Like the other branches, this passes the six values in the same order: data
                    ' type, entity code, type description, redirect, entity description, period.
                    frmTrx_DisSeg_Customer.ShowDialog()
                Else
                    'beda control
                    pclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If

            Case 11
                'Checking Unallocated & Unclassified by Customer Assets
                strCodeUC = "CustomerAssets"
                ' A True result means the account is unclassified or unallocated for assets, which
                ' leads to the exclamation message instead of a dialog.
                If pclsWProcessOBTB.gf_CheckUnClassifiedUnallocated(strCodeUC, dgvSegmentImport.CurrentRow.Cells("COA_Code").Value) = False Then
                    log_period_code = cboPeriod.Text("Fin_Period_Code")
                    frmTrx_DisSeg_Assets = New Trx_DisSeg_Assets(log_data_type, _
                                                                log_entity_main_code, _
                                                                log_type_desc, _
                                                                log_redirect, _
                                                                log_entity_desc, _
                                                                log_period_code)
                    frmTrx_DisSeg_Assets.ShowDialog()
                Else
                    'beda control
                    pclsError.gf_ErrorHandler(strMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                End If
        End Select
' This label is the target of the early exit for an empty grid, no current row or a row-header
' click.
EndSub:
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, _
                             ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' Only OK copies the chosen path, so a cancelled dialog leaves txtLocation unchanged.
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtLocation.Text = OpenFileDialog.FileName

        End If
    End Sub

    ''' <summary>
    ''' The two modes are mutually exclusive: each branch shows one set of controls and hides the
    ''' other, including tab stops for the rate boxes.
    ''' </summary>
    Private Sub chkMultiple_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMultiple.CheckedChanged
        'when multiple currency is check
        'funcation to show forex datagrid view 
        Dim strCOde As String

        If chkMultiple.Checked Then
            Fmerge_DropDownPanel.Visible = True
            Fmerge_DropDownPanel.TabStop = True
            ' The panel is made visible and tabbable before it is opened, and in the other branch
            ' it is hidden before it is closed.
            Fmerge_DropDownPanel.OpenDropDown()

            'when multiple currency is checked 
            'closing rate, average rate, textbox for currency is hidden
            'datagrid view of forex are shown
            lblClosingRate.Visible = False
            lblClosingRateDetail.Visible = False
            txtCurCode.Visible = False
            txtCurDesc.Visible = False
            txtCurRate.Visible = False
            txtCurRate.TabStop = False
            lblAverageRate.Visible = False
            lblAverageRateDetail.Visible = False
            txtPLCurCode.Visible = False
            txtPLCurDesc.Visible = False
            txtPLCurRate.Visible = False
            txtPLCurRate.TabStop = False

            ' The forex grid is filled from the current period and entity only when multiple
            ' currency is turned on.
            pclsWSegmentDiscontinue.gf_IntializeForm(dgvForex, cboPeriod, cboEntity)
        Else
            Fmerge_DropDownPanel.Visible = False
            Fmerge_DropDownPanel.TabStop = False
            Fmerge_DropDownPanel.CloseDropDown()

            'when multiple currency is not checked 
            'closing rate, average rate, textbox for currency is show
            'datagrid view of forex are not shown
            lblClosingRate.Visible = True
            lblClosingRateDetail.Visible = True
            txtCurCode.Visible = True
            txtCurDesc.Visible = True
            txtCurRate.Visible = True
            txtCurRate.TabStop = True
            lblAverageRate.Visible = True
            lblAverageRateDetail.Visible = True
            txtPLCurCode.Visible = True
            txtPLCurDesc.Visible = True
            txtPLCurRate.Visible = True
            txtPLCurRate.TabStop = True

            ' Each gf_RetrieveCurrency call fills one rate, code and description trio: "Closing"
            ' fills the txtCur boxes and "Average" fills the txtPL boxes.
            strCOde = "Closing"
            clsExtended.gf_RetrieveCurrency(cboEntity, txtCurRate, txtCurCode, txtCurDesc, cboPeriod, strCOde)

            strCOde = "Average"
            clsExtended.gf_RetrieveCurrency(cboEntity, txtPLCurRate, txtPLCurCode, txtPLCurDesc, cboPeriod, strCOde)
        End If

        'after multiple currency changed 
        'clear combobox description , checkbox
        'retrieve data in importing datagridview and existing datagridview
        cboDescription.Text = ""
        ' This call runs in both modes and receives chkMultiple, so it can see the newly chosen
        ' currency mode.
        pclsWSegmentDiscontinue.gf_IntializeForm(cboEntity, cboPeriod, chkMultiple, cboDescription)

    End Sub

    ''' <summary>
    ''' Each row's Select cell is set to chkAll's state, so checking or unchecking it overwrites any
    ''' selections made row by row.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        'Check or uncheck every row in existing table
        'Declaration
        Dim intI As Integer

        With dgvSegmentExist
            ' With zero rows nothing is changed, and the checkbox state simply stays as it is.
            If .Rows.Count > 0 Then
                For intI = 0 To .Rows.Count - 1
                    With .Rows(intI)
                        If Me.chkAll.Checked = True Then
                            .Cells("Select").Value = True
                        Else
                            .Cells("Select").Value = False
                        End If
                    End With
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Viewing Report For Segment_Discontinue
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub btnReport_Click(ByVal sender As Object) Handles btnReport.Click


        Dim chkBox As New CheckBox
        chkBox.Checked = True

        ' The report kind comes from whichever segment radio button is checked, and the form
        ' itself is passed as the last argument.
        pclsWSegmentDiscontinue.gf_InitializeReport(cboEntity, _
                                                    cboPeriod, _
                                                    rbtnBusiness, _
                                                    rbtnCustomer, _
                                                    rbtnAssets, _
                                                    Me)


    End Sub

End Class
