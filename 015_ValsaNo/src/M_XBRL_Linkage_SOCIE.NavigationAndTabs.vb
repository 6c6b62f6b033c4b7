' Moves the form between the records listed in the summary grid, keeps a dirty flag in step with
' edits, and resets the form when tabs change. The down and up toolbar handlers first pass
' mblnDirty to gf_NavigateRecord. On Yes they validate, save, clear and re-initialize the form
' before stepping; on any other result they step at once. NavigateUp and NavigateDown read the
' neighbouring row's linkage code into sFinCode and load it through RetrieveFormData, and only
' then move iCurRow and mark the form clean. bIsLoadForm is set True around every clear,
' initialize or load and is set back to False on each exit path, error paths included.
Option Strict Off
Option Explicit On
Partial Public Class M_XBRL_Linkage_SOCIE
    Inherits DrateTix.bsForm
#Region "Attribute"
#End Region

#Region "Navigation Button Code"
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        On Error GoTo ErrHandlerToolbarDown
        With pclsMXBRLLinkageSOCIE
            ' When the result is Yes, the move happens only if the security check, validation and
            ' save all succeed; a failure at any of these leaves the form on the current record.
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboObreRixSource, tabXBRL, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboSOCIESubCategory, cboXBRLWorksheet, cboXBRLCategory, cboSOCIEMainTransaction, cboSOCIESubTransFrom, cboSOCIESubTransTo, cboXBRLSection, cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvCategory, lblEntityCategory, dgvItem, lblEntityItem, sSOCIETranxType) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboTransType, cboSOCIESubCategory, cboXBRLCategory, cboSOCIESubTransFrom, cboSOCIESubTransTo, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, dgvCategory, dgvItem, Me.Name) Then
                            ' bIsLoadForm stays True while the form is cleared and the summary
                            ' grid and lists are refilled, so code that reads it sees a reload in
                            ' progress rather than a user edit.
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            gs_ClearForm()
                            .gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboNature, dgvItem, cboValueType, dgvCategory)
                            bIsLoadForm = False
                            ' The reset does not change iCurRow, so the step is taken from the
                            ' saved record's old row position in the refilled grid.
                            NavigateDown()
                        End If
                    End If
                End If
            Else
                ' Any result other than Yes steps without saving.
                NavigateDown()
            End If
        End With
        Exit Sub
' Any runtime error clears the load flag and is shown.
ErrHandlerToolbarDown:
        bIsLoadForm = False
        gclsError.gf_ErrorHandler(Err.GetException())
    End Sub
    ''' <summary>
    ''' Mirrors the down handler step for step, ending in NavigateUp instead.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        On Error GoTo ErrHandlerToolbarUp
        With pclsMXBRLLinkageSOCIE
            If FMergeBusiness.clsData.gf_NavigateRecord(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                If pclsMXBRLLinkageCOA.gf_ValidateUserSecurities(True) = True Then
                    If .gf_Validate(objErrorProvider, txtCode, txtDesc, sFinCode, cboObreRixSource, tabXBRL, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboSOCIESubCategory, cboXBRLWorksheet, cboXBRLCategory, cboSOCIEMainTransaction, cboSOCIESubTransFrom, cboSOCIESubTransTo, cboXBRLSection, cboXBRLItem, chkNotDefaultValueType, cboValueType, dgvCategory, lblEntityCategory, dgvItem, lblEntityItem, sSOCIETranxType) Then
                        If .gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboTransType, cboSOCIESubCategory, cboXBRLCategory, cboSOCIESubTransFrom, cboSOCIESubTransTo, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, dgvCategory, dgvItem, Me.Name) Then
                            bIsLoadForm = True
                            .gf_ClearForm(Me)
                            gs_ClearForm()
                            .gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboNature, dgvItem, cboValueType, dgvCategory)
                            bIsLoadForm = False
                            NavigateUp()
                        End If
                    End If
                End If
            Else
                NavigateUp()
            End If
        End With
        Exit Sub
ErrHandlerToolbarUp:
        bIsLoadForm = False
        gclsError.gf_ErrorHandler(Err.GetException())
    End Sub
    Private Sub NavigateUp()
        ' The current code is kept so it can be put back if the load returns False or throws,
        ' which leaves sFinCode matching the record still shown.
        Dim sPrevCode As String = sFinCode
        Try
            ' Row 0 is the top of the grid; for example, with iCurRow 3 the code in row 2 is
            ' loaded, and iCurRow becomes 2 only after the load succeeds.
            If iCurRow > 0 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_XBRL_LinkageCode").Value
                bIsLoadForm = True
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    bIsLoadForm = False
                    Exit Sub
                End If
                bIsLoadForm = False
                ' A record loaded by navigation sets iDeleteDirty to 1, while the tab resets below
                ' set it to 0.
                iDeleteDirty = 1
                mblnDirty = FMergeBusiness.clsData.Modified.No
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    Private Sub NavigateDown()
        Dim sPrevCode As String = sFinCode
        Try
            ' The last row index is Count - 1; with 5 rows and iCurRow 4 the test 4 < 4 fails and
            ' nothing happens.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_XBRL_LinkageCode").Value
                bIsLoadForm = True
                If Not RetrieveFormData() Then
                    sFinCode = sPrevCode
                    bIsLoadForm = False
                    Exit Sub
                End If
                bIsLoadForm = False
                iDeleteDirty = 1
                mblnDirty = FMergeBusiness.clsData.Modified.No
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            sFinCode = sPrevCode
            bIsLoadForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any edit to these text boxes or lists marks the record modified, which is the state the
    ''' navigate and close prompts are given, and clears stale validation marks.
    ''' </summary>
    Private Sub DataTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDesc.TextChanged, txtCode.TextChanged, _
        cboSOCIESubTransTo.TextChanged, cboSOCIESubTransFrom.TextChanged, cboValueType.TextChanged, cboNature.TextChanged, cboSOCIESubCategory.TextChanged
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        objErrorProvider.Clear()
    End Sub
    Private Sub chkNotDefaultValueType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNotDefaultValueType.CheckedChanged
        Try
            mblnDirty = FMergeBusiness.clsData.Modified.Yes
            objErrorProvider.Clear()
            ' Checking the box lets the user pick a value type; unchecking it clears the value
            ' type and, when an XBRL item is selected, refills the default value type for that
            ' item.
            If chkNotDefaultValueType.Checked = True Then
                cboValueType.Enabled = True
            Else
                gs_ClearValueType()
                If cboXBRLItem.Text.Trim() <> "" Then
                    pclsMXBRLLinkageCOA.gf_IntializeValueTypeDefault(cboValueType, cboXBRLItem)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
#End Region
    Private Sub tabXBRL_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabXBRL.SelectedIndexChanged
        ' Selecting the second or third tab runs the XBRL set check and passes the linkage tab's
        ' name; the first tab is not checked.
        If tabXBRL.SelectedIndex = 1 Or tabXBRL.SelectedIndex = 2 Then
            If pclsMXBRLLinkageCOA.gf_ValidateXBRLSet(objErrorProvider, cboXBRLSet, tabXBRL, "TabLinkage") = False Then
                Exit Sub
            End If
        End If
    End Sub
    Private Function RetrieveFormData() As Boolean
        With pclsMXBRLLinkageSOCIE
            ' The function returns gf_RetrieveRecord's result, which the navigation methods use to
            ' decide whether to keep the new code.
            RetrieveFormData = .gf_RetrieveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboSOCIESubCategory, cboXBRLWorksheet, cboXBRLCategory, txtColElementText, cboSOCIEMainTransaction, cboSOCIESubTransFrom, cboSOCIESubTransTo, cboXBRLSection, cboXBRLItem, txtElementID, txtElementText, cboNature, chkNotDefaultValueType, cboValueType, dgvCategory, dgvItem)
            ' Focus and the linkage tab are set whether or not the load succeeded.
            txtCode.Focus()
            tabXBRL.SelectTab("TabLinkage")
        End With
    End Function

    Private Sub TabInfomation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' The local refers to the same object as pclsMXBRLLinkageSOCIE.
        Dim pclsMXBRLLinkageSCSE As clsMXBRLLinkageSOCIE
        ' Index 0 discards the current entry and re-initializes the form in a clean state; any
        ' other index shows the linkage tab and marks the form unmodified without reloading.
        If tabInfomation.SelectedIndex = 0 Then
            bIsLoadForm = True
            gs_ClearForm()
            pclsMXBRLLinkageSCSE = pclsMXBRLLinkageSOCIE
            pclsMXBRLLinkageSCSE.gf_ClearForm(Me)
            pclsMXBRLLinkageSCSE.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboNature, dgvItem, cboValueType, dgvCategory)
            bIsLoadForm = False
            objErrorProvider.Clear()
            mblnDirty = FMergeBusiness.clsData.Modified.No
            iDeleteDirty = 0
        Else
            txtCode.Focus()
            tabXBRL.SelectTab("TabLinkage")
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
    End Sub

    Private Sub tabpDetails_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        Dim pclsMXBRLLinkageSCSE As clsMXBRLLinkageSOCIE
        ' When iClickTime is 1, leaving the details page does nothing.
        If iClickTime = 1 Then
            Exit Sub
        ElseIf tabInfomation.Focused Then
            If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = System.Windows.Forms.DialogResult.Yes Then
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Else
                pclsMXBRLLinkageSCSE = pclsMXBRLLinkageSOCIE
                bIsLoadForm = True
                pclsMXBRLLinkageSCSE.gf_ClearForm(Me)
                gs_ClearForm()
                pclsMXBRLLinkageSCSE.gf_IntializeForm(dgvSummary, cboObreRixSource, cboTransType, cboXBRLSet, cboSOCIEMainCategory, cboNature, dgvItem, cboValueType, dgvCategory)
                objErrorProvider.Clear()
                mblnDirty = FMergeBusiness.clsData.Modified.No
                txtCode.Focus()
                bIsLoadForm = False
                iDeleteDirty = 0
            End If
            pclsMXBRLLinkageSCSE = Nothing
        End If
    End Sub
End Class
