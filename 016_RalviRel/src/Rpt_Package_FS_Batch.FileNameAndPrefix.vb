' Event handlers for the batch financial-statement report form: they react to period-type radio
' buttons in section 10, prefix and suffix edits, file-name keystrokes, the section 15
' holding-type buttons, and the prefix and default-directory buttons. Most handlers first clear
' objError and set mblnDirty to Modified.Dirty, so any user change counts as an unsaved edit.
' Radio handlers reload the cboFromPeriod10 lookup, relabel it, and call rdCommonEvent to
' re-decide whether group or entity may be chosen. Prefix and suffix edits feed
' pf_DefaultFileNameDetail, which rebuilds txtFileName only while chkDefaultName is ticked.
Option Explicit On
Option Strict On

Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData

Partial Public Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

#Region " Attributes "
#End Region

#Region "Events"

    ''' <summary>
    ''' CheckedChanged fires on the button being cleared as well as the one being set, so only the
    ''' newly checked button does any work here.
    ''' </summary>
    Public Sub rdCheck_Others10(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                rdAnalysisComparisonYTD10.CheckedChanged, rdAnalysisComparison10.CheckedChanged, _
                                rdYearToPeriod10.CheckedChanged, rdYearToDate10.CheckedChanged
        objError.Clear()
        mblnDirty = Modified.Dirty

        Dim rdButton As RadioButton = CType(sender, RadioButton)
        If rdButton.Checked = True Then
            ' Year-to-period loads the lookup with the "Montly" filter and the label "Period".
            ' Every other button in this group uses an empty filter and shows TransactionYearType
            ' as the label.
            If rdYearToPeriod10.Checked = True Then
                gf_retrieveLookUpPeriod(cboFromPeriod10, "Montly")
                lblFromPeriod10.Text = "Period"
            Else
                gf_retrieveLookUpPeriod(cboFromPeriod10, "")
                lblFromPeriod10.Text = TransactionYearType
            End If
            cboFromPeriod10.Focus()
            ' Choosing a period type re-applies the group/entity enabling rule, and the compare
            ' option is always forced off and locked for these four buttons.
            Call rdCommonEvent()
            chkCompare10.Checked = False
            chkCompare10.Enabled = False
        End If
    End Sub

    Private Sub rdAnalysisQuarterly10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                rdMultipleQuarterly10.CheckedChanged, rdYearToQuarter10.CheckedChanged, rdAnalysisQuarterly10.CheckedChanged
        objError.Clear()
        mblnDirty = Modified.Dirty

        Dim rdButton As RadioButton = CType(sender, RadioButton)
        If rdButton.Checked = True Then
            ' The label is set before the lookup call because its text, "Quarter", is the filter
            ' passed to gf_retrieveLookUpPeriod.
            lblFromPeriod10.Text = "Quarter"
            gf_retrieveLookUpPeriod(cboFromPeriod10, lblFromPeriod10.Text)
            cboFromPeriod10.Focus()
            Call rdCommonEvent()
            ' Only rdAnalysisQuarterly10 forces compare on. The other two quarterly buttons force
            ' it off, and compare stays disabled in every case.
            If rdButton.Name = "rdAnalysisQuarterly10" Then
                chkCompare10.Checked = True
                chkCompare10.Enabled = False
            Else
                chkCompare10.Checked = False
                chkCompare10.Enabled = False
            End If
        Else
            chkCompare10.Checked = False
            chkCompare10.Enabled = False
        End If
    End Sub

    Private Sub txtPrefix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged
        'Default the File Name
        pf_DefaultFileNameDetail()
    End Sub
    Private Sub txtSuffix_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSuffix.TextChanged
        'Defaultr the file name
        pf_DefaultFileNameDetail()
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Allows only one of group or entity to be chosen once either has a value. For example, a
    ''' group of "G1" with an empty entity keeps group enabled and disables entity. When both hold
    ''' text, the group branch wins and entity is locked.
    ''' </summary>
    Private Sub rdCommonEvent()
        If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
            cboEntity.Enabled = True
            cboGroup.Enabled = True
        ElseIf cboGroup.Text.Trim <> "" Then
            cboGroup.Enabled = True
            cboEntity.Enabled = False
        Else
            cboEntity.Enabled = True
            cboGroup.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds txtFileName from the prefix and suffix only when default naming is on, so a name
    ''' the user typed by hand is not overwritten.
    ''' </summary>
    Private Sub pf_DefaultFileNameDetail()
        objError.Clear()
        mblnDirty = Modified.Dirty
        'Call The Procedure
        If chkDefaultName.Checked = True Then
            pclsRptPackageFSBatch.gf_IntializeForm(txtPrefix, txtSuffix, txtFileName)
        End If
    End Sub

#End Region
    ''' <summary>
    ''' Shared handler for many option controls across the report sections. It does nothing except
    ''' clear errors and mark the form dirty.
    ''' </summary>
    Private Sub control_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
                                    chkDoNotRemove.CheckedChanged, txtImportLocation.TextChanged, chkCustomDetailTotalOnly1.CheckedChanged, _
                                    cboLevel1.TextChanged, chkRemoveZero1.CheckedChanged, chkShowDetail1.CheckedChanged, chkCustomDetailTotalOnly2.CheckedChanged, _
                                    chkRemoveZero2.CheckedChanged, chkShowDetail2.CheckedChanged, cboLevel2.TextChanged, chkCustomDetailTotalOnly3.CheckedChanged, _
                                    cboLevel3.TextChanged, chkRemoveZero3.CheckedChanged, chkShowDetail3.CheckedChanged, chkCustomDetailTotalOnly4.CheckedChanged, _
                                    cboLevel4.TextChanged, chkRemoveZero4.CheckedChanged, chkShowDetail4.CheckedChanged, chkCustomDetailTotalOnly5.CheckedChanged, _
                                    cboLevel5.TextChanged, chkRemoveZero5.CheckedChanged, chkShowDetail5.CheckedChanged, chkCustomDetailTotalOnly6.CheckedChanged, _
                                    cboLevel6.TextChanged, chkRemoveZero6.CheckedChanged, chkShowDetail6.CheckedChanged, chkCustomDetailTotalOnly10.CheckedChanged, _
                                    cboLevel10.TextChanged, chkRemoveZero10.CheckedChanged, chkShowDetail10.CheckedChanged, cboLevel7.TextChanged, _
                                    chkRemoveZero7.CheckedChanged, chkShowDetail7.CheckedChanged, rdMainGroup11.CheckedChanged, rdSubGroup11.CheckedChanged, _
                                    rdAssets11.CheckedChanged, rdIndustries11.CheckedChanged, chkShowDetail11.CheckedChanged, rdMainGroup12.CheckedChanged, _
                                    rdSubGroup12.CheckedChanged, rdAssets12.CheckedChanged, rdLocation12.CheckedChanged, rdIndustries12.CheckedChanged, _
                                    chkShowDetail12.CheckedChanged, cboFormatType1.TextChanged, cboFormatType2.TextChanged, cboFormatType3.TextChanged, _
                                    cboFormatType4.TextChanged, cboFormatType5.TextChanged, cboFormatType6.TextChanged, cboFormatType11.TextChanged, _
                                    cboFormatType12.TextChanged, chkVariance8.CheckedChanged, chkHideOwnerTranx8.CheckedChanged, chkHideOCI8.CheckedChanged, _
                                    chkHidePYA8.CheckedChanged, chkHideAdjBalBf8.CheckedChanged, chkOCIAbovePL8.CheckedChanged, cboLevel8.TextChanged, _
                                    chkRemoveZero8.CheckedChanged, chkShowDetail8.CheckedChanged, cboLevel9.TextChanged, cboCFReconDesc9.TextChanged, _
                                    cboPercentageShareholding15.TextChanged, cboLevel15.TextChanged, chkRemoveZero15.CheckedChanged, _
                                    chkShowDetail15.CheckedChanged, chkChangePLDivtoRE14.CheckedChanged, chkExcludeAutoReversal14.CheckedChanged, _
                                    cboSortBy14.TextChanged, cboView14.TextChanged, rdLocation11.CheckedChanged

        objError.Clear()
        mblnDirty = Modified.Dirty

    End Sub

    Private Sub txtName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
                            txtFileName.KeyPress, txtSuffix.KeyPress, txtPrefix.KeyPress
        Try
            ' Setting Handled drops the keystroke, so these characters never reach the file name,
            ' prefix or suffix boxes while typing.
            If Asc(e.KeyChar) = 34 Or _
                Asc(e.KeyChar) = 58 Or _
                Asc(e.KeyChar) = 63 Or _
                Asc(e.KeyChar) = 124 Or _
                Asc(e.KeyChar) = 92 Or _
                Asc(e.KeyChar) = 47 Or _
                Asc(e.KeyChar) = 62 Or _
                Asc(e.KeyChar) = 46 Or _
                Asc(e.KeyChar) = 39 Or _
                Asc(e.KeyChar) = 60 Or _
                Asc(e.KeyChar) = 42 Then 'Check for the ascii of / \ : * ? " < > | . '
                e.Handled = True
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fixed Type Function
    ''' </summary>
    Private Sub rbtnDirect15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles rbtnDirect15.CheckedChanged

        ' All three holding-type buttons route to one routine, so the outcome depends only on
        ' which button is checked now, not on which one fired.
        Call rbtnFumction()

    End Sub

    Private Sub rbtnEffective15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles rbtnEffective15.CheckedChanged

        Call rbtnFumction()

    End Sub

    Private Sub rbtnFixed15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles rbtnFixed15.CheckedChanged

        Call rbtnFumction()

    End Sub

    Private Sub rbtnFumction()

        objError.Clear()
        mblnDirty = Modified.Dirty

        ' Both controls are hidden first and then shown again only for the fixed type, so
        ' switching to direct or effective always hides them.
        lblFixedType15.Visible = False
        cboPercentageShareholding15.Visible = False
        If rbtnFixed15.Checked = True Then
            lblFixedType15.Visible = True
            cboPercentageShareholding15.Visible = True
            ' The shareholding combo is filled or positioned through ReturnID each time it is
            ' shown for the fixed type.
            cboPercentageShareholding15.ReturnID("Immediate Holding", "Type")
        End If

    End Sub
    Private Sub btnGeneratePrefix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGeneratePrefix.Click
        With pclsRptPackageFSBatch
            ' The security check runs before input validation, so a user without batch-process
            ' rights gets no validation messages at all.
            If pclsRptPackageCommon.gf_ValidateBatchProcessUserSecurities("RptPackageFS") = False Then
                Exit Sub
            End If
            'Validate the control
            If .gf_Validate(objError, cboGroup, cboEntity) = False Then
                Exit Sub
            End If
            ' If this changes txtPrefix's text, txtPrefix_TextChanged fires and refreshes the
            ' default file name.
            .gf_GeneratePrefix(cboGroup, cboEntity, txtPrefix)


        End With
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' Only gf_Validate comes from the With target. The save itself goes through clsData.
        With pclsRptPackageCommon
            'Validate the control
            If .gf_Validate(objError, txtImportLocation) = False Then
                Exit Sub
            End If

            ' The directory is stored against this form's name and the current assembly name.
            clsData.gf_SetDefaultDir(txtImportLocation.Text, Me.Name, currentAssemblyFullName)

            ' Updates the in-memory default directory only after the save call, so it matches the
            ' value just persisted.
            sConsoleDefaultDir = txtImportLocation.Text
        End With

    End Sub

End Class
