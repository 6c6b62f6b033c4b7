' A report form where the user picks one entity or all entities, a range of financial years and
' periods, and the implicit, all-COA-map and associate-JV options, then runs the inconsistent
' chart-of-accounts mapping report through clsRptInconsistentCOAMap. Load fills the lookups and
' restores saved settings while bIsFromLoad is True, and that flag goes with each period-lookup
' rebuild. Changing a year rebuilds its period lookup through clsRptJournalTransaction_BYCOA. With
' all entities checked, the from year sets the to year and both periods, and the to year is
' locked. Processing validates, starts a background thread and runs the report; closing can save
' the settings.
Imports FMergeBusiness
Imports MelbeTor

Public Class Rpt_InconsistentCOAMap
    Private pclsRptInconsistentCOAMap As New clsRptInconsistentCOAMap
    Private pclsRptJournalTransaction_BYCOA As New clsRptJournalTransaction_BYCOA
    ''' <summary>
    ''' Set to False only at the end of Load, on both the success and the error path, so period
    ''' lookups rebuilt while the form is loading can be told apart from later user changes.
    ''' </summary>
    Private bIsFromLoad As Boolean = True
    ''' <summary>
    ''' Supplies the ErrorProvider that validation uses, and is disposed together with this form.
    ''' </summary>
    Private fMdiForm As New mdiMain

    Private Sub Rpt_InconsistentCOAMap_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Private Sub Rpt_InconsistentCOAMap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The empty Catch means a failed settings save never stops the form from closing.
        Try
            If chkSaveUponClosing.Checked Then
                ' Records the entity lookup and the four check boxes under this form's name;
                ' gf_SaveDataSet then persists what was recorded, so the calls must stay in this
                ' order.
                clsRptFormSetting.gs_Save_Rpt_InconsistentCOAMap(Me.Name, cboEntity,
                                                                 chkAllEntities, chkImplicit, chkAllCOAMap, chkAssociateJV)
                clsRptFormSetting.gf_SaveDataSet()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Rpt_InconsistentCOAMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            pclsRptInconsistentCOAMap.gf_IntializeForm(cboEntity, cboFromYear, lblFromPeriod, cboToYear, lblToPeriod)
            ' Set before the saved settings are restored below, so a restored value can replace
            ' this default.
            chkImplicit.Checked = True

            '_______________ Filtering Option_ENTITY__________

            clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
            clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

            ' Cleared only after restoring, so any TextChanged events fired by the restore still
            ' run with bIsFromLoad True.
            bIsFromLoad = False


        Catch ex As Exception
            bIsFromLoad = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub Rpt_InconsistentCOAMap_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Checked in Shown, so a user whose group may not view COAMapping sees the form close
        ' right after it first appears.
        Dim bIsAllow As Boolean = clsData.gf_ValidateAllowViewForm("COAMapping", clsData.UserGroupId, True)
        If bIsAllow = False Then Me.Close()
    End Sub
    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        Me.Close()

    End Sub
    Private Sub cboFromYear_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromYear.DataCompleteBinding
        cboYear_DataCompleteBinding(cboFromYear)
    End Sub
    Private Sub cboToYear_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToYear.DataCompleteBinding
        cboYear_DataCompleteBinding(cboToYear)
    End Sub
    ''' <summary>
    ''' Shared by both year lookups: hides the code, start-date and row columns and leaves
    ''' FiscalYear visible. Each column name must exist in the bound data, or indexing by name
    ''' fails.
    ''' </summary>
    Private Sub cboYear_DataCompleteBinding(ByRef cboYearLookUp As DrateTix.FMerge_LookUp)
        With cboYearLookUp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Year_Code").Visible = False
            .Columns("StartDate").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("FiscalYear").HeaderText = "Financial Year"
            .Columns("FiscalYear").Width = 105
        End With
    End Sub

    Private Sub cboFromYear_TextChanged(sender As Object, e As EventArgs) Handles cboFromYear.TextChanged
        ' Clears the old from period before its lookup is rebuilt, so no earlier selection carries
        ' over in all-entities mode.
        If chkAllEntities.Checked Then cboFromPeriod.Text = ""

        cboYearTextChangedDetail(cboFromYear, cboFromPeriod, True)

        If chkAllEntities.Checked Then
            cboToYear.Text = "" : cboToPeriod.Text = ""
            ' In all-entities mode the to year follows the from year, taken from its Fin_Year_Code
            ' column, so the range covers one year.
            If cboFromYear.Text.Trim <> "" Then cboToYear.ReturnID(cboFromYear.Text("Fin_Year_Code"), "Fin_Year_Code")

            Dim sFromYear As String = ""
            Dim sFromPeriod As String = ""
            Dim sToPeriod As String = ""
            ' This overload fills the three strings by reference for the chosen year. Periods are
            ' set only when that year is not sFirstYearCode.
            pclsRptInconsistentCOAMap.gf_IntializeForm(cboFromYear.Text.Trim, sFromYear, sFromPeriod, sToPeriod)

            If sFromYear <> pclsRptInconsistentCOAMap.sFirstYearCode Then cboFromPeriod.ReturnID(sFromPeriod, "Fin_Period_Code")
            If sFromYear <> pclsRptInconsistentCOAMap.sFirstYearCode Then cboToPeriod.ReturnID(sToPeriod, "Fin_Period_Code")
        End If
    End Sub
    Private Sub cboToYear_TextChanged(sender As Object, e As EventArgs) Handles cboToYear.TextChanged
        cboYearTextChangedDetail(cboToYear, cboToPeriod, False)
    End Sub
    Private Sub cboYearTextChangedDetail(ByRef cboYearLookUp As DrateTix.FMerge_LookUp, ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp, ByRef bIsFrom As Boolean)
        Try
            ' Passes this report's year type and first-year code, together with the load flag and
            ' which end of the range this is, to the journal-transaction report's period setup.
            pclsRptJournalTransaction_BYCOA.gf_InitializePeriodLookUp(cboYearLookUp, cboPeriodLookUp, bIsFrom, bIsFromLoad, pclsRptInconsistentCOAMap.pgTransactionYearType, pclsRptInconsistentCOAMap.sFirstYearCode)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboFromPeriod)
    End Sub
    Private Sub cboToPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboToPeriod.DataCompleteBinding
        cboPeriodLookUp_DataCompleteBinding(cboToPeriod)
    End Sub
    Private Sub cboPeriodLookUp_DataCompleteBinding(ByRef cboPeriodLookUp As DrateTix.FMerge_LookUp)
        With cboPeriodLookUp.frmLookUpDGV.dgvLookUp
            ' ReturnValue chooses which columns the period grid shows: year, quarter or period.
            ' Any other value leaves the grid unchanged.
            Select Case cboPeriodLookUp.ReturnValue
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

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim ThreadStartCriteria As Threading.Thread = Nothing
        ' The thread is built before validation but started only when validation passes.
        ThreadStartCriteria = New Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            With pclsRptInconsistentCOAMap
                ' ._______________ Filtering Option_ENTITY__________

                If .gf_Validate(fMdiForm.ErrorProvider, cboEntity, chkAllEntities, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod) Then

                    mdiMain.Cursor = Cursors.WaitCursor

                    ThreadStartCriteria.Priority = Threading.ThreadPriority.Highest
                    ' As a background thread it cannot keep the application running once the
                    ' form's work ends.
                    ThreadStartCriteria.IsBackground = True
                    ThreadStartCriteria.Start()

                    ' Resolves each period again from its own text and return column, so the
                    ' report reads the current selection.
                    cboFromPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue)
                    cboToPeriod.ReturnID(cboToPeriod.Text, cboToPeriod.ReturnValue)
                    .gf_ProcessReport(mdiMain, New Rpt_Container, cboEntity, chkAllEntities, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, chkImplicit, chkAllCOAMap, chkAssociateJV)

                    ' After the report call returns, the cursor is reset, the loading circle is
                    ' stopped and DoEvents lets the UI repaint. The Catch block does the same.
                    mdiMain.Cursor = Cursors.Default
                    SplashFrom.LoadingCircle1.Active = False
                    Application.DoEvents()
                End If
            End With
        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Application.DoEvents()
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub
    Private Sub chkAllEntities_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllEntities.CheckedChanged
        If chkAllEntities.Checked Then
            ' Selecting all entities clears and disables the entity choice and resets the to side
            ' before defaults are loaded.
            cboEntity.Text = "" : cboEntity.Enabled = False
            cboToPeriod.Text = "" : cboToYear.Text = ""

            Dim sFromYear As String = ""
            Dim sFromPeriod As String = ""
            Dim sToPeriod As String = ""
            ' An empty year text asks gf_IntializeForm for default year and period codes.
            pclsRptInconsistentCOAMap.gf_IntializeForm("", sFromYear, sFromPeriod, sToPeriod)
            cboFromYear.ReturnID(sFromYear, "Fin_Year_Code")
            If sFromYear <> pclsRptInconsistentCOAMap.sFirstYearCode Then cboFromPeriod.ReturnID(sFromPeriod, "Fin_Period_Code")
            If cboFromYear.Text.Trim <> "" Then cboToYear.ReturnID(cboFromYear.Text("Fin_Year_Code"), "Fin_Year_Code")
            If sFromYear <> pclsRptInconsistentCOAMap.sFirstYearCode Then cboToPeriod.ReturnID(sToPeriod, "Fin_Period_Code")
            ' The to year stays locked because in this mode it follows the from year; implicit
            ' mapping is forced on.
            cboToYear.Enabled = False
            chkImplicit.Checked = True

        Else
            cboEntity.Enabled = True

            Dim sFromYear As String = cboFromYear.Text("Fin_Year_Code")
            Dim bIsFirstYear As Boolean = False
            ' When the from year is the first year, both periods stay disabled; only the entity
            ' and the to year are enabled again.
            If sFromYear = pclsRptInconsistentCOAMap.sFirstYearCode Then bIsFirstYear = True
            If Not bIsFirstYear Then cboFromPeriod.Enabled = True
            cboToYear.Enabled = True
            If Not bIsFirstYear Then cboToPeriod.Enabled = True

            Dim sFromPeriod As String = cboFromPeriod.Text("Fin_Period_Code")
            Dim sToPeriod As String = cboToPeriod.Text("Fin_Period_Code")
        End If
    End Sub
End Class
