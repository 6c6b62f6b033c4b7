' Lets a user pick a level-one account code, or tick the all box, and fill a result grid from it.
' All setup, checks and data retrieval go through one helper object that the form keeps for its
' lifetime. Generate checks permission and input, then runs the retrieval on the UI thread while
' GlobalModule.BackgroundProcessBar runs on a background thread. Clicking column 4 of a result row
' reads a drill-down entry from Sys_Report_DrillDown. It then loads the named assembly and class
' by reflection and calls the named method with that row's values.
Imports FMergeBusiness.clsData
Imports RalviRel.clsError

Public Class Trx_COA_SegmentCategory_ErrorTrack

#Region " Global Variable"

    ''' <summary>
    ''' Shared by every handler here: initialising controls, both validations and retrieval all go
    ''' through this one instance.
    ''' </summary>
    Private pclsTrxCOASegmentCategoryErrorTrack As New clsTrxCOASegmentCategoryErrorTrack
	''' <summary>
	''' Passed into gf_Validate so it can mark invalid controls. It is cleared whenever the combo
	''' text or the all box changes, so old markers don't outlive the input they refer to.
	''' </summary>
	Private ErrorProvider As New ErrorProvider

#End Region

	Private Sub Trx_COA_SegmentCategory_ErrorTrack_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'Control the which tab page will be display at the first time of loaded form 
        tabInfomation.TabPages.Remove(tabpSummary)

        ' Initialisation runs before the permission check, so the controls are set up even when
        ' the form then closes itself.
        With pclsTrxCOASegmentCategoryErrorTrack
            .gf_IntializeForm(cboLevelOne)
            .gf_IntializeForm(dgvResult)
        End With

        ' The permission check uses the "COAMappingRpt" key and the current UserGroupId; on
        ' failure the form closes from within its own Load.
        If gf_ValidateAllowViewForm("COAMappingRpt", UserGroupId) = False Then
            Me.Close()
        End If
	End Sub

    Private Sub cboLevelOne_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevelOne.DataCompleteBinding
        ' Runs after each binding of the lookup grid: it hides three helper columns and relabels
        ' the code column.
        With cboLevelOne.frmLookUpDGV.dgvLookUp
            .Columns("Fin_COA_LevelOne_Code").Visible = False
            .Columns("Type").Visible = False
            .Columns("RowNo").Visible = False

            .Columns("COA_Level_Code").HeaderText = "Accounts Code"
            .Columns("COA_Level_Code").Width = 105
        End With
    End Sub

    Private Sub cboLevelOne_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevelOne.TextChanged
		ErrorProvider.Clear()
		With pclsTrxCOASegmentCategoryErrorTrack
			' Re-initialising the grid on every text change means results never sit beside a
			' selection they weren't built from.
			.gf_IntializeForm(dgvResult)
		End With
	End Sub

	Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
		Me.Close()
	End Sub

	Private Sub tlbBsForm_ToolBarbtnGenerate_Click() Handles tlbBsForm.ToolBarbtnGenerate_Click
		Try
			With pclsTrxCOASegmentCategoryErrorTrack
				' There are two gates, user security and then input validation; if either fails,
				' the handler does nothing further.
				If .gf_ValidateBatchProcessUserSecurities() Then
                    If .gf_Validate(ErrorProvider, cboLevelOne, chkAll) = True Then
                        '.... Proceed retrieve record.............
						Me.Enabled = False
						Me.BringToFront()
						Me.Refresh()

						Dim SplashThread As Threading.Thread = Nothing 'Define a thread variable
						SplashThread = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)
						Me.Cursor = Cursors.WaitCursor
						SplashThread.Priority = Threading.ThreadPriority.Highest
						' As a background thread it won't keep the process alive if the
						' application exits.
						SplashThread.IsBackground = True
						SplashThread.Start()
						Try
                            .gf_RetrieveRecord(cboLevelOne, chkAll, dgvResult)

                            System.Threading.Thread.Sleep(1000)
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()

                        Catch ex As Threading.ThreadAbortException
                            ' ResetAbort cancels the pending abort, so the exception is not raised
                            ' again when this catch ends.
                            System.Threading.Thread.ResetAbort()
                            System.Threading.Thread.Sleep(1000)
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        Finally
                            ' Runs on every path, so the cursor, the loading circle and the
                            ' enabled state are always restored, even after a failed retrieval.
                            Me.Cursor = Cursors.Default
                            Application.DoEvents()
                            SplashFrom.LoadingCircle1.Active = False
                            Me.Enabled = True
                            Me.BringToFront()
                            Me.Refresh()
                        End Try
                    End If
                End If
            End With
        Catch ex As Exception
            ' Exceptions from validation or retrieval, other than thread aborts, are handled here.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
	End Sub

	Private Sub chkAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
		ErrorProvider.Clear()
		' Ticking the all box disables the combo; gf_Validate receives both controls to judge the
		' input.
		If chkAll.Checked = True Then
			cboLevelOne.Enabled = False
		Else
			cboLevelOne.Enabled = True
		End If
	End Sub

    Private Sub dgvResult_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvResult.CellClick
        With dgvResult
            If .SelectedCells.Count > 0 Then
                ' Only clicks in column index 4 act, and only after the same user security check
                ' used by Generate.
                If e.ColumnIndex = 4 Then
                    If pclsTrxCOASegmentCategoryErrorTrack.gf_ValidateBatchProcessUserSecurities Then
                        Try
                            Dim asm As System.Reflection.Assembly
                            Dim AssemblyName As New System.Reflection.AssemblyName()

                            'Get assembly
                            AssemblyName.CodeBase = Application.StartupPath & "\FMergeBusiness.dll"
                            asm = System.Reflection.Assembly.Load(AssemblyName)
                            'End Get assembly

                            'Get type from asssembly
                            Dim type As Type = asm.GetType("FMergeBusiness.clsConnection")
                            Dim instance As Object = Activator.CreateInstance(type)
                            Dim dsReportDrillDown As DataSet
                            ' This is a late-bound call on a clsConnection created from
                            ' FMergeBusiness.dll. The first row of the result supplies the
                            ' assembly, class and method names for the drill-down.
                            dsReportDrillDown = CallByName(instance, "gf_ExecuteDataset", CallType.Method, "SELECT * FROM Sys_Report_DrillDown WHERE ReportName='Rpt_ChangeLogListing.rdlc'")
                            Dim sMethodName As String = ""
                            Dim sClassName As String = ""
                            Dim sAssemblyName As String = ""
                            With dsReportDrillDown
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            With .Rows(0)
                                                sAssemblyName = .Item("AssemblyName")
                                                sClassName = .Item("AssemblyClass")
                                                sMethodName = .Item("AssemblyFunction")
                                            End With
                                        End If
                                    End With
                                End If
                            End With
                            'End Get Method name

                            'Get assembly
                            AssemblyName.CodeBase = Application.StartupPath & "\" & sAssemblyName
                            ' The same AssemblyName object is reused, with its CodeBase now
                            ' pointing at the assembly named in the table.
                            asm = System.Reflection.Assembly.Load(AssemblyName)


                            'Get type from asssembly
                            type = asm.GetType(sClassName)
                            instance = Activator.CreateInstance(type)

                            'Fine method name and call it
                            CallByName(instance, sMethodName, CallType.Method, "M_COA_LevelFour", _
                                       .CurrentRow.Cells("Description").Value, .CurrentRow.Cells("COA_Code").Value, instance, Me)

                        Catch ex As Exception
                            ' Failures in any reflection or query step above end up here.
                            gclsError.gf_ErrorHandler(ex, True)
                        End Try
                    End If
                End If
            End If
        End With
    End Sub

End Class
