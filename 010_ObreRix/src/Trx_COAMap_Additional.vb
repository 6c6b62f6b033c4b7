''' <summary>
''' Lets the user map an additional account code and description to an existing level-4 account
''' within an entity, with per-account breakdown grids for country, customer location and industry,
''' and a summary grid that can be filtered by entity. The form-level business object loads the
''' lookups and summary, fills the three detail grids when an account is picked, and validates and
''' saves everything together. The dirty flag is set by text edits and reset after load, save, clear
''' or discard, and it drives the prompts in the close and tab-leave handlers. ClickTime stops the
''' tab-leave prompt from also running while a close is being handled.
''' </summary>
Public Class Trx_COAMap_Additional

#Region "Global Variable"

    Private pclsTrx_COAMap_Additional As FMergeBusiness.clsTrx_COAMap_Additional = New FMergeBusiness.clsTrx_COAMap_Additional '//Send to business layer
    Dim mblnDirty As FMergeBusiness.clsData.Modified
    Dim ClickTime As Integer '//Prevent double click

    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB

#End Region

#Region " Information Form Event "
    Private Sub Trx_COAMap_Additional_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        '//Apply Setup
        With pclsTrx_COAMap_Additional
            ' The three initialise calls differ by argument set: the first loads the summary grid
            ' with the account and entity lookups, the second fills the filter lookup, and the
            ' third reloads the summary for the current filter entity.
            .gf_SetMaxlength(Me, "Trx_COAImport_TB", Nothing)

            '//Load Summary Grid
            .gf_IntializeForm(dgvSummary, cboLevel4AccountCode, cboEntity)

            '//Load The Customer Lookup
            .gf_IntializeForm(cboFilterEntity)

            '//Load grid customer
            .gf_IntializeForm(dgvSummary, cboFilterEntity)

        End With

        ' Reset after setup so that any text changes raised while loading do not leave the form
        ' marked as modified.
        mblnDirty = FMergeBusiness.clsData.Modified.No

        '//Show Login Form
        gclsMain.gf_Login(Me, "Trx_COAMap_Additional")

    End Sub

#End Region

#Region "Account Code LookUp Event's"
    Private Sub cboLevel4AccountCode_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboLevel4AccountCode.DataCompleteBinding
        '// This method Change The Header of The LookUp of CAtegory

        With Me.cboLevel4AccountCode.frmLookUpDGV.dgvLookUp
            ' Hides the key and row number columns so the user only sees and picks by the readable
            ' account code.
            .Columns("Fin_COA_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("COA_Code").Width = 105
        End With
    End Sub



#End Region

#Region "Entity LookUp Event's"

    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding

        '// This method Change The Header of The LookUp of Entity
        cboEntityDataCompleteBinding(cboEntity)

    End Sub

    ''' <summary>
    ''' Shared by the entry entity lookup and the filter entity lookup, so both show the same
    ''' columns and caption.
    ''' </summary>
    Private Sub cboEntityDataCompleteBinding(ByRef cboLookUp As DrateTix.FMerge_LookUp)
        '// This method Change The Header of The LookUp of Entity

        With cboLookUp.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105

        End With
    End Sub

    ''' <summary>
    ''' Changing the entity clears the account code, which raises cboLevel4AccountCode_TextChanged
    ''' with empty text: that marks the form dirty but skips loading. The column clears then empty
    ''' the three grids so no breakdown from the previous entity remains.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        '//Clear Account code lookup
        cboLevel4AccountCode.Text = ""

        '।---------------------------------------------------------------------------------
        'Purpose:   'Clear The Grid

        '।---------------------------------------------------------------------------------
        dgvCountry.Columns.Clear()
        dgvCustomerLocation.Columns.Clear()
        dgvIndustry.Columns.Clear()


    End Sub

    Private Sub cboLevel4AccountCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLevel4AccountCode.TextChanged
        ' Any change, including being cleared by an entity change, marks the form as modified and
        ' removes earlier validation errors.
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        mdiMain.ErrorProvider.Clear()

        ' Empty text means no account is selected, so nothing is loaded.
        If cboLevel4AccountCode.Text <> "" Then

            With pclsWProcessOBTB
                '//Country
                If .gf_CheckUnClassifiedUnallocated("CustomerAssets", cboLevel4AccountCode.Text("COA_Code")) = False Then
                    pclsTrx_COAMap_Additional.pclsTrxCOAMapDetailsCountryAssets.gf_RetrieveRecord(0, dgvCountry, cboLevel4AccountCode.Text("Fin_COA_Code"), cboEntity.Text("Fin_Entity_Main_Code"))
                End If

                '//Customer Location
                If .gf_CheckUnClassifiedUnallocated("CustomerLocation", cboLevel4AccountCode.Text("COA_Code")) = False Then
                    pclsTrx_COAMap_Additional.pclsCOAMapDetailsCountryCustomer.gf_RetrieveRecord(0, dgvCustomerLocation, cboLevel4AccountCode.Text("Fin_COA_Code"), cboEntity.Text("Fin_Entity_Main_Code"))
                End If

                '//Industry
                If .gf_CheckUnClassifiedUnallocated("BusinessSegment", cboLevel4AccountCode.Text("COA_Code")) = False Then
                    pclsTrx_COAMap_Additional.pclsTrxCOAMapDetailsIndustries.gf_RetrieveRecord(0, dgvIndustry, cboLevel4AccountCode.Text("Fin_COA_Code"), cboEntity.Text("Fin_Entity_Main_Code"))
                End If

                ' Switches to the industry tab after the checks, whichever grids were actually
                ' loaded.
                tabSegmentation.SelectTab("tabpIndustry")

            End With

        End If
    End Sub


#End Region

#Region "Entity Filter"

    Private Sub cboFilterEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFilterEntity.DataCompleteBinding
        '// This method Change The Header of The LookUp of Customer

        cboEntityDataCompleteBinding(cboFilterEntity)

    End Sub

    ''' <summary>
    ''' The summary is reloaded both on each text change and on validation, so it always follows the
    ''' current filter entity.
    ''' </summary>
    Private Sub cboFilterEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterEntity.TextChanged
        '//Customer Lookup Control
        pclsTrx_COAMap_Additional.gf_IntializeForm(dgvSummary, cboFilterEntity)
    End Sub
#End Region

#Region " DGV Event Method "
    Private Sub cboFilterEntity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilterEntity.Validated
        '्------------------------------------------------------------------------------
        'Purpose: Load Grid's

        '॥------------------------------------------------------------------------------
        pclsTrx_COAMap_Additional.gf_IntializeForm(dgvSummary, cboFilterEntity)
    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        '//Clear Form And Bind Data In Grid
        pclsTrx_COAMap_Additional.gf_ClearForm(Me)
        Me.tabInfomation.SelectTab("tabpDetails")
        cboEntity.Focus()
        mblnDirty = FMergeBusiness.clsData.Modified.No
    End Sub

#End Region

#Region "Toolbar Event's"

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        '/------------------------------------------------------------------------------
        'Purpose: Close The Form When Click on Close Button

        '/------------------------------------------------------------------------------
        '//Check DirtyBit to save the form or not
        ClickTime = 1
        ' Yes saves through Save and Close; No discards by resetting the flag. Any other result
        ' leaves the flag and the form as they are.
        Dim dlgResult As Windows.Forms.DialogResult = FMergeBusiness.clsData.gf_CloseForm(Me, mblnDirty)
        If dlgResult = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf dlgResult = Windows.Forms.DialogResult.No Then
            mblnDirty = FMergeBusiness.clsData.Modified.No
        End If
        ClickTime = 0
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        '।---------------------------------------------------------------------------------
        'Purpose:   'Check User Validation Input
        'Check dirty bit to validate and save record


        '।---------------------------------------------------------------------------------
        With pclsTrx_COAMap_Additional

            ' Validation reports through the shared error provider. The record, meaning entity,
            ' account code, description, level-4 account and all three detail grids, is saved only
            ' if validation passes, and the form closes only on a successful save. On failure the
            ' form stays open and still dirty.
            If .gf_Validate(mdiMain.ErrorProvider, Me.txtAccountCode, Me.txtDescription, Me.cboLevel4AccountCode, cboEntity) = True Then
                If .gf_SaveRecord(Me.cboEntity,
                                  Me.txtAccountCode, Me.txtDescription, Me.cboLevel4AccountCode,
                                  dgvCountry, dgvCustomerLocation, dgvIndustry) = True Then
                    mblnDirty = FMergeBusiness.clsData.Modified.No
                    Me.Close()


                End If
            End If

        End With


    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        '।---------------------------------------------------------------------------------
        'Purpose:   'Check User Validation Input
        'Check dirty bit to validate and save record
        '॥---------------------------------------------------------------------------------
        With pclsTrx_COAMap_Additional

            ' Same validation and save as Save and Close. On success the summary and filter lookup
            ' are reloaded to include the new record, then the form is cleared for the next entry.
            If .gf_Validate(mdiMain.ErrorProvider, Me.txtAccountCode, Me.txtDescription, Me.cboLevel4AccountCode, cboEntity) = True Then

                '//Save Indicator
                If .gf_SaveRecord(Me.cboEntity,
                                      Me.txtAccountCode, Me.txtDescription, Me.cboLevel4AccountCode,
                                      dgvCountry, dgvCustomerLocation, dgvIndustry) = True Then

                '//Reload Dgv Summary
                pclsTrx_COAMap_Additional.gf_IntializeForm(dgvSummary, cboLevel4AccountCode, cboEntity)

                '//Load The Customer Lookup
                pclsTrx_COAMap_Additional.gf_IntializeForm(dgvSummary, cboFilterEntity)

                .gf_ClearForm(Me)
                cboEntity.Focus()
                ' Reset last, after the clear, so text changes raised by clearing do not leave the
                ' blank form marked as modified.
                mblnDirty = FMergeBusiness.clsData.Modified.No
                End If

            End If

        End With

    End Sub

#End Region

#Region "Textbox"

    ''' <summary>
    ''' Handles both the account code and the description boxes, so an edit to either marks the form
    ''' dirty.
    ''' </summary>
    Private Sub txtAccountCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAccountCode.TextChanged, txtDescription.TextChanged
        '//Dirty Bit
        mblnDirty = FMergeBusiness.clsData.Modified.Yes
        mdiMain.ErrorProvider.Clear()
    End Sub

#End Region

#Region " Detail Tab Event's "

    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave

        '/------------------------------------------------------------------------------
        'Purpose: Check before usercontrol receives focus  
        '//Catch Click Time =1 to avoid double click
        If ClickTime = 1 Then Return

        ' Runs only when focus has gone to the tab strip itself, that is, when the user switches
        ' tabs from the details page.
        If tabInfomation.Focused = True Then '//Tabpdetail lost Focus


            ' Yes saves through Save and New, which clears the form only if the save succeeds. Any
            ' other answer clears the form and discards the edits by resetting the flag.
            If FMergeBusiness.clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
                '//Check dirty bit to validate and save record
                tlbBsForm_ToolBarbtnSaveNNew_Click()

            Else
                '//Clear form
                pclsTrx_COAMap_Additional.gf_ClearForm(Me)
                mblnDirty = FMergeBusiness.clsData.Modified.No

            End If

        End If
    End Sub

#End Region

End Class
