' Builds the budget-versus-trial-balance report screen, collecting a period, a group or entity, an
' account level, a budget plan range and option boxes, and handing them to
' pclsBudgetCompareTBReport for set-up, validation and processing. Radio-button handlers reload
' the period lookup, relabel it, and reset both the group/entity enabling and the compare box. The
' group and entity lookups exclude each other, because text in one clears and disables the other.
' Load initializes the controls, replays the checked period mode, restores saved settings and then
' checks view access, and closing saves the settings again when asked. Process validates, starts a
' background progress thread and runs the report.
#Region "Imports"
Imports MelbeTor
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness
#End Region
Public Class Rpt_Budget_CompareTB
#Region "Declare Variable"
    ''' <summary>
    ''' Owns the report logic, which this form calls for control set-up, validation and report
    ''' generation.
    ''' </summary>
    Private pclsBudgetCompareTBReport As New clsBudgetCompareTBReport
    ''' <summary>
    ''' A bare Form instance that is passed as the first argument of every gf_ProcessReport call.
    ''' </summary>
    Private fMdiForm As New Form
    Private pgTransactionYearType As String
    ''' <summary>
    ''' Passed to gf_Validate so that validation messages can be attached to the offending controls.
    ''' </summary>
    Private ErrorProvider As New ErrorProvider
#End Region


#Region "Method"
    ''' <summary>
    ''' Any error while saving is shown; closing is never blocked.
    ''' </summary>
    Private Sub Rpt_Budget_CompareTB_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.chkSaveUponClosing.Checked = True Then
                ' The radio states, lookups and option boxes are stored under this form's Name,
                ' the same key that Load later passes to FormLoad_PreviousFormSetting, and
                ' gf_SaveDataSet then persists them, so the two calls must stay in this order.
                clsRptFormSetting.gs_Save_Rpt_Budget_CompareTB(Me.Name, Me.rdYearToPeriod, Me.rdYearToQuarter, Me.rdYearToDate, Me.cboGroup, Me.cboEntity, Me.cboLevel, Me.cboPlanFrom, Me.cboPlanTo, Me.chkRemoveZero, Me.chkShowDetail)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub Rpt_Budget_CompareTB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ''-----------------------------------------------
        ''Des : Set Preference For Each Form
        ''Date : 17-Mar-2010
        ''-----------------------------------------------
        With pclsBudgetCompareTBReport

            ' Both overloads receive cboGroup; the group text is blanked afterwards, so the group
            ' lookup opens empty whatever these calls leave in it.
            .gf_IntializeForm(Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.lblFromPeriod)

            .gf_IntializeForm(Me.cboGroup, Me.cboPlanFrom, Me.cboPlanTo)

            ' Reset to clear text
            Me.cboGroup.Text = ""
        End With

        ' Replays the period handler for whichever year-to mode is already checked, so
        ' cboFromPeriod and its label match that mode; the handler ignores its EventArgs, so
        ' Nothing is enough.
        If Me.rdYearToDate.Checked Then
            Call rdCheck_Others(Me.rdYearToDate, Nothing)
        End If

        If Me.rdYearToPeriod.Checked Then
            Call rdCheck_Others(Me.rdYearToPeriod, Nothing)
        End If

        ''-----------------------------------------------
        ''Des : FormLoad by Selected Form Setting
        ''Date : 16-Mar-2010
        ''-----------------------------------------------
        clsRptFormSetting.gf_initializeCheckBox(Me.chkSaveUponClosing)

        ' Runs after the defaults are set up, so the saved values override them.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

        ''-----------------------------------------------
        ''Des : Check formview Access module
        ''Date : 20-Sep-2009
        ''-----------------------------------------------
        If Not clsData.gf_ValidateAllowViewForm("BudgetRpt", clsData.UserGroupId, True) Then
            ' The access check for the "BudgetRpt" module comes last, and if it fails the form
            ' closes while it is still loading.
            Me.Close()
        End If

    End Sub
#Region "Lookup events"
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' A string comparison with "" is true for any non-empty text, even blanks, while the
        ' enable test below trims; for example, entity text " " clears the group but leaves the
        ' group enabled.
        If Me.cboEntity.Text > "" Then
            Me.cboGroup.Text = ""

        End If
        If Me.cboEntity.Text.Trim = "" Then

            Me.cboGroup.Enabled = True
        Else

            Me.cboGroup.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the entity handler. Clearing cboEntity here fires the entity handler with empty
    ''' text, which only re-enables the group, so the two handlers do not loop.
    ''' </summary>
    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If Me.cboGroup.Text > "" Then
            Me.cboEntity.Text = ""
        End If
        If Me.cboGroup.Text.Trim = "" Then
            Me.cboEntity.Enabled = True
        Else
            Me.cboEntity.Enabled = False
        End If
    End Sub
#Region "AfterLookupLoad"

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding

        With Me.cboGroup.frmLookUpDGV.dgvLookUp
            ' Hides the key column, leaving only the reporting code and its description visible.
            .Columns("Fin_BudgetReportingCode").Visible = False

            .Columns("RptCode").HeaderText = "Reporting Code"

            .Columns("RptDesc").HeaderText = "Description"

            .Columns("RptDesc").Width = 105
        End With
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With Me.cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' ReturnValue identifies which period list gf_retrieveLookUpPeriod loaded for the
            ' current mode, so each case hides the key columns of that list; the column names must
            ' match its query.
            Select Case Me.cboFromPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105
                Case "Fin_Quater_Code"

                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"

                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105

            End Select
        End With
    End Sub
    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With Me.cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
    End Sub
    Private Sub cboLevel_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel.DataCompleteBinding
        With Me.cboLevel.frmLookUpDGV.dgvLookUp
            .Columns("ParameterType").Visible = False
            .Columns("ParameterID").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Account Level"
            .Columns("Description").Width = 105

        End With
    End Sub

    Private Sub cboPlanFrom_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlanFrom.DataCompleteBinding
        cboPlan_DataCompleteBinding(cboPlanFrom)
    End Sub

    Private Sub cboPlanTo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboPlanTo.DataCompleteBinding
        cboPlan_DataCompleteBinding(cboPlanTo)
    End Sub

    ''' <summary>
    ''' Shared by the plan-from and plan-to lookups so that both grids show the same layout.
    ''' </summary>
    Private Sub cboPlan_DataCompleteBinding(ByRef cboPlanObj As DrateTix.FMerge_LookUp)
        With cboPlanObj.frmLookUpDGV.dgvLookUp
            .Columns("Fin_BudgetPlan_Code").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("Code").HeaderText = "Code"

            .Columns("Code").Width = 70
            .Columns("Description").HeaderText = "Description"
            .Columns("Description").Width = 50
        End With
    End Sub
#End Region
#End Region
    ''' <summary>
    ''' Acts only when this radio becomes checked. The label text "Year" is also the period type
    ''' passed to the lookup loader.
    ''' </summary>
    Private Sub rdAnalysisYearly_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked = True Then
            lblFromPeriod.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            ' Both lookups are enabled only when both are blank; otherwise the group is enabled if
            ' its untrimmed text is not empty, or else the entity is. For example, group "AB" with
            ' entity "" gives group on and entity off.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False
                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True
                End If
            End If
            ' Yearly analysis always compares with the preceding period, so the box is forced on
            ' and locked.
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Only the radio that gains its check does any work. Year-to-period loads the "Monthly" list
    ''' with the label "Period", while year-to-date passes an empty type and labels the lookup with
    ''' clsData.TransactionYearType.
    ''' </summary>
    Private Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToDate.CheckedChanged, rdYearToPeriod.CheckedChanged
        Dim prdTemp As RadioButton
        prdTemp = CType(sender, RadioButton)
        If prdTemp.Checked = True Then
            If rdYearToPeriod.Checked Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Monthly")
                lblFromPeriod.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
                lblFromPeriod.Text = clsData.TransactionYearType

            End If
            cboFromPeriod.Focus()
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False
                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True
                End If
            End If
            ' Both year-to modes switch the comparison off and lock the box.
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shared by both quarterly radios. When either one loses its check, the else branch clears the
    ''' compare box, so the final state after a mode switch depends on the order in which the two
    ''' CheckedChanged events fire.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly.CheckedChanged, rdYearToQuarter.CheckedChanged

        Dim prdTemp As RadioButton
        prdTemp = CType(sender, RadioButton)

        If prdTemp.Checked = True Then
            lblFromPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)

            cboFromPeriod.Focus()

            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                cboEntity.Enabled = True
                cboGroup.Enabled = True
            Else
                If cboGroup.Text <> "" Then
                    cboGroup.Enabled = True
                    cboEntity.Enabled = False
                Else
                    cboGroup.Enabled = False
                    cboEntity.Enabled = True
                End If
            End If
            ' Only the quarterly analysis mode forces the preceding-year comparison on; the box
            ' stays locked either way.
            chkCompare.Checked = (prdTemp.Name = "rdAnalysisQuarterly")
            chkCompare.Enabled = False
        Else
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If

    End Sub
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click

        ' The thread is created before validation but started only after validation passes.
        Dim th1 As System.Threading.Thread
        th1 = Nothing
        th1 = New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Try
            ''-----------------------------------------------
            ''Des : Check conditon when processing
            ''Date : 16-Mar-2010
            ''-----------------------------------------------

            With pclsBudgetCompareTBReport
                If .gf_Validate(ErrorProvider, Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.cboLevel, Me.cboPlanFrom, Me.cboPlanTo) Then
                    Me.Cursor = Cursors.WaitCursor
                    ' Marked as a background thread so it cannot keep the process alive. The
                    ' report itself runs on the UI thread while this thread shows progress.
                    th1.Priority = System.Threading.ThreadPriority.Highest
                    th1.IsBackground = True
                    th1.Start()
                    ' Without comparison, the checked radio passed in the ninth argument tells the
                    ' report which mode to build; year-to-date shares the year-to-period call, and
                    ' rdYearToPeriod.Checked tells the two apart.
                    If Not Me.chkCompare.Checked Then
                        If Me.rdYearToPeriod.Checked Or Me.rdYearToDate.Checked Then
                            ' Text("Fin_BudgetPlan_Code") reads the hidden plan code of the chosen
                            ' row. CInt throws if no plan row is chosen, and the Catch below then
                            ' restores the cursor, stops the loading circle and shows the error.
                            .gf_ProcessReport(fMdiForm, New Rpt_Container(), Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdYearToPeriod, Nothing, CInt(Me.cboPlanFrom.Text("Fin_BudgetPlan_Code")), CInt(Me.cboPlanTo.Text("Fin_BudgetPlan_Code")))
                        End If
                        If Me.rdYearToQuarter.Checked Then
                            ' Same call as above, but the quarterly radio is passed as the mode
                            ' argument.
                            .gf_ProcessReport(fMdiForm, New Rpt_Container(), Me.cboFromPeriod, Me.cboGroup, Me.cboEntity, Me.chkRemoveZero, Me.chkShowDetail, Me.cboLevel, Me.rdYearToQuarter, Nothing, CInt(Me.cboPlanFrom.Text("Fin_BudgetPlan_Code")), CInt(Me.cboPlanTo.Text("Fin_BudgetPlan_Code")))
                        End If

                    End If
                    ''*** IF Compare to perceding Period is selected, then
                    If Me.chkCompare.Checked Then
                        If Me.rdAnalysisYearly.Checked Then
                        End If

                        If Me.rdAnalysisQuarterly.Checked Then
                        End If


                    End If
                    ' Restores the cursor and stops the loading circle after the report call
                    ' returns; DoEvents lets the UI repaint at once.
                    Me.Cursor = Cursors.Default
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End With
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' SplashFrom is checked for Nothing here before the loading circle is stopped, and the
            ' error is then reported through the shared handler.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
#End Region
End Class
