' Lets the user choose a transaction type, a period, an entity or sub group and an investing
' group, then runs the "GoodwillMonthly" report through clsGWMontly. On load, the helper classes
' fill the lookup combos. Each lookup's binding-complete handler then hides key columns and
' relabels the description column. Picking a transaction type or toggling the group checkbox
' decides whether the group checkbox and the group lookup are visible. The Process button
' validates the inputs, starts a progress thread and calls either the entity or the group report
' path, and the form saves its selections on close only when asked to.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsRptFormSetting
Imports FMergeBusiness
Imports MelbeTor

Public Class Rpt_Reports_GWMontly

    ''' <summary>
    ''' Holds form setup, validation and report generation; its pgTransactionYearType also decides
    ''' how the period lookup is laid out.
    ''' </summary>
    Dim pclsGWMontly As New clsGWMontly
    ''' <summary>
    ''' This separate mdiMain instance is used only for its ErrorProvider, which is passed to
    ''' validation and to both report paths; it is disposed when this form is disposed.
    ''' </summary>
    Dim fMdiForm As New mdiMain
    ''' <summary>
    ''' Used only to reload the entity lookup when the group checkbox changes.
    ''' </summary>
    Dim pclsTrxMIAsscociatesSchedule As New clsTrxMIAsscociatesSchedule

    Private Sub Rpt_Reports_GWMontly_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Any exception while saving is swallowed, so a failed save does not stop the form
            ' from closing.
            If chkSaveUponClosing.Checked Then
                gs_Save_Rpt_Reports_GWMontly(Me.Name, Me.cboType, Me.cboEntity, Me.chkIsGroup, Me.cboGroup)
                gf_SaveDataSet()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_Reports_GWMontly_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_Reports_GWMontly_load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.pclsGWMontly.gf_IntializeForm(Me.cboFromPeriod, Me.cboEntity, Me.lblFromPeriod, Me.cboType, Me.chkIsGroup, Me.cboGroup)
        gf_initializeCheckBox(Me.chkSaveUponClosing)
        gf_FindFormControl(Me, Me.Name)
    End Sub

    Private Sub Rpt_Reports_GWMontly_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim pstrModuleName As String = "GoodwillMonthly"

        ' Users whose group may not view this module get the form closed right after it appears.
        If clsData.gf_ValidateAllowViewForm(pstrModuleName, UserGroupId, True) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            ' In entity mode the holding company code column is hidden and the description is
            ' titled Entity; in group mode that column stays visible and the title becomes Group.
            If chkIsGroup.Checked = False Then
                .Columns("Imediate_Holding_Company_Code").Visible = False
                .Columns("Description").HeaderText = "Entity"
            Else
                .Columns("Description").HeaderText = "Group"
            End If
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With Me.cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' Period lookups come in three layouts: "Year" shows the fiscal year, "Quarter" shows
            ' the quarter code, and anything else shows the fiscal period.
            If pclsGWMontly.pgTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105

            ElseIf pclsGWMontly.pgTransactionYearType = "Quarter" Then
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

    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        With Me.cboType.frmLookUpDGV.dgvLookUp
            .Columns("Code").Visible = False
            .Columns("ParameterType").Visible = False
            .Columns("Description").HeaderText = "Transaction"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.TextChanged

        Dim pintTransactionType As String

        ' With no type chosen, both the group checkbox and the group lookup are shown; for
        ' example, "W_Goodwill" hides the checkbox and shows the group lookup, while the two MI
        ' types do the reverse.
        If cboType.Text <> "" Then
            pintTransactionType = cboType.Text("Code")
            Select Case pintTransactionType
                Case "W_Goodwill"
                    chkIsGroup.Visible = False
                    gf_VisibleGroup(True)
                Case "W_MinorityInterestShareofProfit", "W_MIForeignExchangeReserve"
                    chkIsGroup.Visible = True
                    gf_VisibleGroup(False)
                Case Else
                    chkIsGroup.Visible = False
                    gf_VisibleGroup(True)
            End Select
        Else
            chkIsGroup.Visible = True
            gf_VisibleGroup(True)
        End If

    End Sub

    Private Sub cboGroup_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Imediate_Holding_Company_Code").Visible = False
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Investing Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub chkIsGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsGroup.CheckedChanged

        Dim pstrCboType As String

        ' The entity lookup is reloaded for the new mode and its text cleared, so an entity picked
        ' in the other mode is not carried over.
        Me.pclsTrxMIAsscociatesSchedule.gf_InitializeCboEntity(Me.chkIsGroup, Me.cboEntity)
        Me.cboEntity.Text = ""

        ' The transaction type list is also reinitialized for the new checkbox state.
        Me.pclsGWMontly.gf_IntializeForm(Me.chkIsGroup, cboType)

        If Me.chkIsGroup.Checked = False Then

            Me.lblEntity.Text = "Entity"

            If Me.cboType.Text.Trim = "" Then
                gf_VisibleGroup(True)
            Else
                pstrCboType = Me.cboType.Text("Code")
                ' In entity mode the group lookup is shown only for these three types; any other
                ' chosen type hides it.
                If pstrCboType = "W_Goodwill" Or pstrCboType = "W_ProcessAssociate" Or pstrCboType = "W_ProcessJVEquity" Then

                    gf_VisibleGroup(True)
                Else
                    gf_VisibleGroup(False)
                End If
            End If
        Else
            ' Group mode hides the group lookup because gf_ProcessReportGroup takes no group
            ' selection.
            Me.lblEntity.Text = "Sub Group"
            gf_VisibleGroup(False)

        End If

    End Sub

    Private Sub gf_VisibleGroup(ByRef blnShow As Boolean)
        Me.lblGroup.Visible = blnShow
        Me.cboGroup.Visible = blnShow
    End Sub

#Region "Toolbar Event Click"

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        Try

            mdiMain.Cursor = Cursors.WaitCursor

            Dim thread As System.Threading.Thread = Nothing

            'Create the Launch Progress bar
            thread = New System.Threading.Thread(AddressOf BackgroundProcessBar)

            With Me.pclsGWMontly
                If .gf_Validate(fMdiForm.ErrorProvider, Me.cboFromPeriod, Me.cboType, Me.cboEntity, Me.cboGroup) Then

                    'Activate backround working
                    thread.Priority = System.Threading.ThreadPriority.Highest
                    ' As a background thread, it does not keep the application alive if the app
                    ' exits while it runs.
                    thread.IsBackground = True
                    thread.Start()

                    ' The checkbox state chosen earlier picks the report path: the entity path
                    ' also passes cboGroup, while the group path does not.
                    If chkIsGroup.Checked = False Then
                        .gf_ProcessReport(fMdiForm.ErrorProvider, mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboType, Me.cboEntity, Me.cboGroup)
                    Else
                        .gf_ProcessReportGroup(fMdiForm.ErrorProvider, mdiMain, New Rpt_Container, Me.cboFromPeriod, Me.cboType, Me.cboEntity)

                    End If

                    'Disable the backround working
                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With

            mdiMain.Cursor = Cursors.Default
            ' Lets pending messages run so the restored cursor and the stopped spinner are drawn
            ' at once.
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            ' On any error the cursor is restored and the spinner stopped, if one exists, before
            ' the message is shown, so the UI is not left in the busy state.
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

End Class
