' Lets the user pick a financial year, and a period when needed, then opens the main menu inside
' the MDI parent. Clicking a year row either goes straight to the menu or switches to the period
' tab, depending on two checks made by the selection class. Both paths end in gf_ShowMenu. That
' method replaces any open menu child, runs a progress thread while the menu is built, and fills
' the status bar. The create-company button instead clears the group code for this login and
' returns to company selection.
Imports FMergeBusiness
Public Class M_FinancialYearSelection
    Dim pclsFinancialYearSelection As New clsFinancialYearSelection
    Dim pclsMain As New clsMain
    Dim sFinYearCode As String
    Dim sFiscalYear As String
    Dim sFiscalPeriod As String
    Dim sFiscalQuarter As String
    ''' <summary>
    ''' Set to 1 once an existing M_Menu child is found. Nothing in this class resets it, so
    ''' CreateMenu is skipped on every later menu display from this form instance.
    ''' </summary>
    Dim CheckExistingChild As Integer = 0
    Dim UserGroup As String
    Dim GroupName As String
    Dim CurrentYear As String
    Dim CurrentQuarter As String
    Dim CurrentPeriod As String

    ''' <summary>
    ''' Handles Activated rather than Load, so the grids are rebuilt and the year tab is selected
    ''' each time the form regains focus.
    ''' </summary>
    Private Sub M_FinancialYearSelection_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Activated
        Cursor = Cursors.Default
        pclsFinancialYearSelection.gf_IntializeForm(dgvFinYearSelection, dgvFinPeriodSelection)
        TabSelectYear.SelectTab("TabpSYear")
    End Sub

    Private Sub dgCoSelection_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvFinYearSelection.CellClick
        Try
            If e IsNot Nothing AndAlso e.RowIndex >= 0 Then
                ' Column 0 holds the year code and column 1 holds the fiscal year. The code relies
                ' on that column order instead of on column names.
                sFinYearCode = dgvFinYearSelection.CurrentRow.Cells(0).Value
                sFiscalYear = dgvFinYearSelection.CurrentRow.Cells(1).Value
                With pclsFinancialYearSelection
                    .gf_UpdateRecord(sFiscalYear)
                    ' When the group-profile check is true, period selection is skipped. When it
                    ' is false, the period tab is skipped only for the first year. In both direct
                    ' cases the period and quarter come from the record loaded by
                    ' gf_RetrieveRecord.
                    If Not .gf_CheckGroupProfile_TransSetting() Then
                        If .gf_CheckIsFirstYear(sFinYearCode) Then
                            .gf_RetrieveRecord(sFinYearCode)
                            .gf_UpdatePeriodRecord(.sFiscalPeriod, .sQuarterCode)
                            Me.Hide()
                            gf_ShowMenu()
                        Else
                            TabSelectYear.SelectTab("TabpSPeriod")
                            ' The period grid is filled for the chosen year code. Its columns were
                            ' cleared when the tab was last left.
                            .gf_IntializeForm(dgvFinPeriodSelection, sFinYearCode)
                        End If
                    Else
                        .gf_RetrieveRecord(sFinYearCode)
                        .gf_UpdatePeriodRecord(.sFiscalPeriod, .sQuarterCode)
                        Me.Hide()
                        gf_ShowMenu()
                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub dgvFinYearSelection_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgvFinYearSelection.DoubleClick
        dgCoSelection_CellClick(Nothing, Nothing)
    End Sub

    Private Sub dgvFinPeriodSelection_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvFinPeriodSelection.CellClick
        Try
            If e IsNot Nothing AndAlso e.RowIndex >= 0 Then
                With dgvFinPeriodSelection
                    ' Unlike the year grid, this grid reads its cells by column name, so those two
                    ' column names must exist on the rebuilt grid.
                    sFiscalPeriod = .CurrentRow.Cells("FiscalPeriod").Value
                    sFiscalQuarter = .CurrentRow.Cells("Fin_Quater_Code").Value
                End With
                pclsFinancialYearSelection.gf_UpdatePeriodRecord(sFiscalPeriod, sFiscalQuarter)
                Me.Hide()
                gf_ShowMenu()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub dgvFinPeriodSelection_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles dgvFinPeriodSelection.DoubleClick
        dgvFinPeriodSelection_CellClick(Nothing, Nothing)
    End Sub

    Private Sub btnCreateCompany_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateCompany.Click
        Dim sSQL As String
        Dim sSQLParsed As String
        sSQLParsed = gActivationKey
        ' Single quotes are doubled so the key stays one string literal inside the concatenated
        ' SQL.
        sSQLParsed = sSQLParsed.Replace("'", "''")
        ' Sets GroupCode to '0' for the row whose LogInKey matches this activation key, before the
        ' company selection form opens.
        sSQL = "UPDATE M_SystemNetwork SET " & _
                    "GroupCode = '0' " & _
                "WHERE LogInKey='" & sSQLParsed & "'"
        clsConnection.gf_ExecuteDataset(sSQL)
        Me.Close()
        pclsMain.ShowForm("M_CompanySelection", "", "")
    End Sub

    Private Sub TabpSPeriod_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabpSPeriod.Leave
        ' Removes the columns so the next gf_IntializeForm call builds the period grid from
        ' scratch.
        dgvFinPeriodSelection.Columns.Clear()
    End Sub

    Private Sub gf_ShowMenu()
        Dim ChildForm As Form
        Cursor = Cursors.WaitCursor
        Dim tBackground As New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            ' Any open M_Menu child is closed, so a new one always replaces it instead of
            ' stacking.
            For Each ChildForm In mdiMain.MdiChildren
                If ChildForm.Name = "M_Menu" Then
                    ChildForm.Close()
                    CheckExistingChild = 1
                End If
            Next
            ' The progress thread is a background thread, so it cannot keep the application alive.
            ' It runs alongside menu creation on this thread.
            tBackground.Priority = Threading.ThreadPriority.Highest
            tBackground.IsBackground = True
            tBackground.Start()
            If CheckExistingChild = 0 Then
                pclsMain.CreateMenu(mdiMain)
            End If
            Dim frmNew As New M_Menu
            With frmNew
                .MdiParent = mdiMain
                .Show()
                .BringToFront()

            End With
            mdiMain.MenuStrip.Enabled = True

            'UpdateStatusBar
            Call pclsFinancialYearSelection.UpdateStatusBar(UserGroup, GroupName, CurrentYear, CurrentQuarter, CurrentPeriod)
            ' The labels show whatever the five fields hold after UpdateStatusBar returns.
            With mdiMain
                .TSSlblUserGroup.Text = "Login" & " : " & UserGroup
                .TSSlblGroupName.Text = "     Group Name" & " : " & GroupName
                .TSSlblCurrentYear.Text = "     Year" & " : " & CurrentYear
                .TSSlblCurrentQuarter.Text = "    Quarter" & " : " & CurrentQuarter
                .TSSlblPeriod.Text = "      Period" & " : " & CurrentPeriod
            End With
        Catch ex As Exception
            mdiMain.Cursor = Cursors.Default
            gclsError.gf_ErrorHandler(ex)
        Finally
            mdiMain.Cursor = Cursors.Default
            Application.DoEvents()
            ' The loading circle is switched off only if the progress thread is still running when
            ' the menu work finishes or fails.
            If tBackground.IsAlive = True Then
                SplashFrom.LoadingCircle1.Active = False
            End If
            Application.DoEvents()
        End Try
    End Sub

End Class
