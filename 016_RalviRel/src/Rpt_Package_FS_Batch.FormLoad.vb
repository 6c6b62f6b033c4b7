' Prepares a batch financial-statement report form when it loads and handles its Close and Delete
' toolbar buttons. Loading fills the group, entity, batch, period, level, format-type and detail
' combo boxes through pclsRptPackageFSBatch and pclsProfitLoss. It then calls the radio-button and
' checkbox handlers once so dependent controls match their defaults. It finishes by resetting the
' dirty flags and checking view permission. Delete looks up the batch named in cboBatch, shows a
' loading indicator on a background thread, unticks every grid row and saves through
' gf_SaveRecord, while Close asks about unsaved changes using mblnDirty.
#Region "Imports"
Imports System
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports FMerge
Imports FMergeBusiness
#End Region
Partial Public Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

#Region "Event: Form Control"
    '**************************************************************************************
    '*PURPOSE    : Initial actions when form load
    '*INPUT      : None
    '*OUTPUT     : None
    '*CHANGE     : 
    '*SPECIAL NOTE:
    '**************************************************************************************
    Private Sub Rpt_Package_FS_Batch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Holds the view-permission result, which is checked only after all initialization below
        ' has run.
        Dim blnResult As Boolean

        ' The summary tab page is taken out of the tab control, so it is not shown when the form
        ' opens.
        tabInfomation.TabPages.Remove(tabpSummary)
        chkIsGroup16.Checked = True
        Me.cboEntity16.Enabled = False
        Me.cboCFReconDesc9.Enabled = False
        ' blnDirty stays False while the combos are filled and the handlers run, and is set True
        ' again only near the end of the load.
        Me.blnDirty = False

        dgvDetails.Visible = True
        ' ********************************************************************************
        ' *-----------------Intialization controls (COMBOBOX, LOOKUP)--------------------*
        ' ********************************************************************************
        '-------------Intialization information about the companies-------------
        With pclsRptPackageFSBatch
            'Tab1/2/3
            Call .gf_IntializeForm(Me.cboGroup, Me.cboEntity, Me.cboBatch)
            ' Each call pairs a group combo with its entity combo; tabs 13 and 14 each get two
            ' such pairs.
            Call .gf_IntializeCBOGrpEntity(Me.cboGroup13, Me.cboEntity13) 'tab13
            Call .gf_IntializeCBOGrpEntity(Me.cboAggGroup13, Me.cboAggEntity13) 'tab13
            Call .gf_IntializeCBOGrpEntity(Me.cboGroup14, Me.cboEntity14) 'tab14
            Call .gf_IntializeCBOGrpEntity(Me.cboAgrGroup14, Me.cboAgrEntity14) 'tab14

            '---------------Intialize all the combobox about date------------------------------
            Call .gf_IntializeForm(Me.cboFromPeriod1, Me.lblFromPeriod1)
            ' This overload of gf_IntializeForm takes a period combo together with the label shown
            ' beside it.
            Call .gf_IntializeForm(Me.cboFromPeriod2, Me.lblFromPeriod2)
            Call .gf_IntializeForm(Me.cboFromPeriod3, Me.lblFromPeriod3)
            Call .gf_IntializeForm(Me.cboFromPeriod4, Me.lblFromPeriod4)
            Call .gf_IntializeForm(Me.cboFromPeriod5, Me.lblFromPeriod5)
            Call .gf_IntializeForm(Me.cboFromPeriod6, Me.lblFromPeriod6)
            Call .gf_IntializeForm(Me.cboFromPeriod7, Me.lblFromPeriod7)
            Call .gf_IntializeForm(Me.cboFromPeriod8, Me.lblFromPeriod8)
            Call .gf_IntializeForm(Me.cboFromPeriod10, Me.lblFromPeriod10)
            Call .gf_IntializeForm(Me.cboFromPeriod11, Me.lblFromPeriod11)
            Call .gf_IntializeForm(Me.cboFromPeriod12, Me.lblFromPeriod12)

            '--------------Appllies for Tab1/2/3---------------
            'Adding level and level details
            Call .gf_IntializeCBOLevel(cboLevel1)
            Call .gf_IntializeCBOLevel(cboLevel2)
            Call .gf_IntializeCBOLevel(cboLevel3)
            Call .gf_IntializeCBOLevel(cboLevel4)
            Call .gf_IntializeCBOLevel(cboLevel5)
            Call .gf_IntializeCBOLevel(cboLevel6)
            Call .gf_IntializeCBOLevel(cboLevel10)
            Call .gf_IntializeCBOLevel(Me.cboLevel15)


            '----Applies for Tab1/2/3
            Call .gf_IntializeCBOFormatType(Me.cboFormatType1, "BS")
            ' The format-type argument is "BS" for controls 1 to 3, "PL" for 4 to 6 and "Segment"
            ' for 11 and 12.
            Call .gf_IntializeCBOFormatType(Me.cboFormatType2, "BS")
            Call .gf_IntializeCBOFormatType(Me.cboFormatType3, "BS")
            Call .gf_IntializeCBOFormatType(Me.cboFormatType4, "PL")
            Call .gf_IntializeCBOFormatType(Me.cboFormatType5, "PL")
            Call .gf_IntializeCBOFormatType(Me.cboFormatType6, "PL")
            'tab8
            Call .gf_IntializeSOCIESOCFCbo(Me.cboLevel8, Me.cboDetails8, Me.cboOptionType9)

            '--------------Appllies for Tab11/12------------
            Call .gf_IntializeCBOFormatType(Me.cboFormatType11, "Segment")
            Call .gf_IntializeCBOFormatType(Me.cboFormatType12, "Segment")


            '--------------Applying for Tab 13------------
            Call .gf_IntializeCBOYear(Me.cboFromYear13)
            Call .gf_IntializeCBOYear(Me.cboToYear13)

            ' Applying for Tab 14------------
            Call .gf_IntializeCBOJrCOA(Me.cboFromYear14, Me.lblFromPeriod14, Me.cboToYear14, Me.lblToPeriod14, Me.cboView14, Me.cboSortBy14)


        End With

        ' pclsProfitLoss fills detail combos 1 to 6 and 10 and level combos 7, 9, 11 and 12; none
        ' of these go through gf_IntializeCBOLevel above.
        With pclsProfitLoss
            Call .gf_IntializeForm(Me.cboDetails1)
            Call .gf_IntializeForm(Me.cboDetails2)
            Call .gf_IntializeForm(Me.cboDetails3)
            Call .gf_IntializeForm(Me.cboDetails4)
            Call .gf_IntializeForm(Me.cboDetails5)
            Call .gf_IntializeForm(Me.cboDetails6)
            Call .gf_IntializeForm(Me.cboDetails10)
            Call .gf_IntializeForm(Me.cboLevel7)
            Call .gf_IntializeForm(Me.cboLevel9)
            Call .gf_IntializeForm(Me.cboLevel11)
            Call .gf_IntializeForm(Me.cboLevel12)

        End With

        ' "Year" disables both the period and quarter radio buttons on tab 8, "Quarter" disables
        ' only the period one, and any other value leaves both enabled.
        If pclsRptPackageFSBatch.pgTransactionYearType = "Year" Then
            Me.rdYearToPeriod8.Enabled = False
            Me.rdYearToQuarter8.Enabled = False
        ElseIf pclsRptPackageFSBatch.pgTransactionYearType = "Quarter" Then
            Me.rdYearToPeriod8.Enabled = False
        End If
        Me.chkCustomDetailTotalOnly10.Visible = False

        ' Stores only the short assembly name from GetName().Name, not the full display name.
        currentAssemblyFullName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        Call pclsRptPackageFSBatch.gf_dgvInitialize(dgvDetails)
        ' clearForm runs after the grid is initialized and before the radio handlers, so the
        ' handlers act on cleared values.
        Call clearForm()
        ' The handlers are called directly with the default radio button as sender and Nothing as
        ' event args; rdYearToPeriod10 deliberately goes through rdCheck_Others6.
        rdCheck_Others4(rdYearToPeriod4, Nothing)
        rdCheck_Others5(rdYearToPeriod5, Nothing)
        rdCheck_Others6(rdYearToPeriod6, Nothing)
        rdCheck_Others7(rdYearToPeriod7, Nothing)
        rdCheck_Others8(rdYearToDate8, Nothing)
        rdCheck_Others6(rdYearToPeriod10, Nothing)

        ' Both handlers receive Nothing for sender and e here, so changes to them must not
        ' dereference either argument.
        chkManualSelection13_CheckedChanged(Nothing, Nothing)
        chkManualSelection14_CheckedChanged(Nothing, Nothing)

        Me.ChkAll.Checked = True
        Me.blnCopy = False
        Me.blnDirty = True
        bIsFromLoad = False
        ' Resetting mblnDirty here keeps the setup changes above from counting as user edits when
        ' the form is closed.
        Me.mblnDirty = clsData.Modified.NotDirty
        ' If the user group may not view "RptPackageFS", the form closes even though it is fully
        ' initialized.
        blnResult = clsData.gf_ValidateAllowViewForm("RptPackageFS", clsData.UserGroupId, False)
        If Not blnResult Then
            Me.Close()
        End If

    End Sub
#End Region

#Region "Events: ToolBar"
    '**************************************************************************************
    '*PURPOSE    : Handle closing the form
    '*INPUT      : None
    '*OUTPUT     : None
    '*CHANGE     : 
    '*SPECIAL NOTE:
    '**************************************************************************************
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' gf_CloseForm is given the dirty state; only a Yes result saves and closes, and any other
        ' result does nothing here.
        If clsData.gf_CloseForm(Me, Me.mblnDirty) = Windows.Forms.DialogResult.Yes Then
            Call tlbBsForm_SaveNClose_Click()
        End If
    End Sub

    '**************************************************************************************
    '*PURPOSE    : Handle the event of Delete button in the MenuBar/ToolBar
    '*INPUT      : None
    '*OUTPUT     : None
    '*CHANGE     : 
    '**************************************************************************************
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim lngSQLCODE As Integer
        Dim objThread As Threading.Thread

        With cboBatch
            ' An empty batch name ends the delete before any lookup or thread is started.
            If .Text = "" Then Exit Sub

            ' The returned code is compared with RecordState.NoRecord and, if a record exists, is
            ' passed on to gf_DeleteTrans.
            lngSQLCODE = pclsRptPackageFSBatch.gf_RetrieveDeleteRecord(.Text)
            If lngSQLCODE = RecordState.NoRecord Then Exit Sub

            ' The loading thread starts before the security check and confirmation, so the Finally
            ' block must stop the indicator on every path, including a refusal or a cancel.
            objThread = New Threading.Thread(AddressOf BackgroundProcessBar)
            Me.Cursor = Cursors.WaitCursor
            objThread.Priority = Threading.ThreadPriority.Highest
            ' As a background thread it does not keep the application alive if the form closes.
            objThread.IsBackground = True
            objThread.Start()

            Try
                With pclsRptPackageFSBatch
                    If pclsRptPackageCommon.gf_ValidateUserSecurities(False, "RptPackageFS") Then
                        If clsData.gf_DeleteTrans(lngSQLCODE) = Windows.Forms.DialogResult.Yes Then
                            ' Every row's "Select" cell is set to False before the save, which
                            ' runs only after the user confirms the delete.
                            For idx As Integer = 0 To dgvDetails.Rows.Count - 1
                                dgvDetails.Rows(idx).Cells("Select").Value = False
                            Next

                            ' The form is cleared, the grid reset and the dirty flag cleared only
                            ' when gf_SaveRecord reports success.
                            If .gf_SaveRecord(Me) Then
                                Call clearForm()
                                Call .gf_dgvInitialize(dgvDetails)
                                Me.mblnDirty = clsData.Modified.NotDirty
                            End If
                        End If
                    End If
                End With
            Catch ex As Exception
                ' Exceptions are passed to the shared error handler instead of being propagated to
                ' the toolbar event.
                gclsError.gf_ErrorHandler(ex)
            Finally
                Me.Cursor = Cursors.Default
                ' DoEvents lets the restored cursor be painted before the loading circle is
                ' switched off.
                Application.DoEvents()
                SplashFrom.LoadingCircle1.Active = False
            End Try
        End With
    End Sub
#End Region

#Region "Events: 9 Containing Controls"
#End Region

End Class
