Imports DrateTix.FMerge_DataGridView_Ext
Imports FMergeBusiness

''' <summary>
''' Class of  M_Compare_Ver form
''' </summary>
''' <remarks></remarks>
Public Class M_Compare_Ver
    Inherits DrateTix.bsForm

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Initialization
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region "Variable Declaration"
    Private pclsMCompareVer As New clsMCompareVer
    ''' <summary>
    ''' Code of the record on screen; cleared whenever the form is reset for a new entry.
    ''' </summary>
    Private sFinCode As String
    ''' <summary>
    ''' Any text set from code also raises DataTextChanged, so this flag is reset to No after every
    ''' clear, retrieve or save.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    ''' <summary>
    ''' Set to 1 when a record is opened from the grid and back to 0 on return to the summary tab;
    ''' it is passed to gf_DeleteInfo.
    ''' </summary>
    Private iDeleteDirty As Integer
    ''' <summary>
    ''' Row index in dgvSummary.dgvData of the record on screen; navigation moves it by one.
    ''' </summary>
    Private iCurRow As Integer
    Private ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Set to 1 only for the length of the Close button handler; tabpDetails_Leave checks it to
    ''' skip its own save question.
    ''' </summary>
    Private iClickTime As Integer
#End Region

#Region "Overridden Events"
    ''' <summary>
    ''' Set Max Length for Text box.
    ''' </summary>
    ''' <param name="sender">sender object </param>
    ''' <param name="e">event argument</param>
    ''' <remarks>N/A</remarks>
    Private Sub M_Compare_Ver_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        With pclsMCompareVer
            .gf_SetMaxlength(Me, "M_Compare_Version", Nothing)
            .gf_IntializeForm(Me.dgvSummary)
        End With
        ' Load fills the grid and limits field lengths, so the form starts clean.
        mblnDirty = clsData.Modified.No
    End Sub

    ''' <summary>
    ''' Validate Form when being opened
    ''' </summary>
    ''' <param name="sender">Sender object</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks>
    ''' Check if the user is allowed to open the current form when user tries to open the form
    ''' </remarks>
    Private Sub M_Compare_Ver_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Runs on Shown, after Load has filled the grid; without view rights the form closes at
        ' once.
        If Not clsData.gf_ValidateAllowViewForm("CompareModuleSetup", clsData.UserGroupId, False) Then
            Me.Close()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Handle any changes to the data in order to turn Dirty flag on
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.TextChanged, txtDescription.TextChanged
        mblnDirty = clsData.Modified.Yes
        'clear error when data has been changed.
        ErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Overridden Add New Record Event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        sFinCode = ""
        iDeleteDirty = 0

        'Clear Form
        pclsMCompareVer.gf_ClearForm(Me)

        ' Load Grid
        pclsMCompareVer.gf_IntializeForm(Me.dgvSummary)

        ' Switch to Details Tab
        tabInfomation.SelectTab("tabpDetails")
        txtCode.Focus()

        ' gf_ClearForm changes the text boxes and raises DataTextChanged, so the flag is reset
        ' afterwards.
        mblnDirty = clsData.Modified.No

    End Sub


    ''' <summary>
    ''' Overridden Delete Record Event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        ' Delete runs only after the rights check, a valid sFinCode and a Yes from the user.
        With pclsMCompareVer
            'Check access information of user
            If Not .gf_ValidateUserSecurities(False) Then Exit Sub
            'if input is valid
            If .gf_Validate(sFinCode) Then
                'Ask user if they want to delete that voucher
                Dim iDialogRes As DialogResult = clsData.gf_DeleteInfo(iDeleteDirty, False)

                'If user accepted to delete that voucher, 
                If iDialogRes = DialogResult.Yes Then
                    'Delete it
                    .gf_DeleteRecord(sFinCode, Me.Name)
                    'Load grid
                    .gf_IntializeForm(Me.dgvSummary)

                    'Clear Form
                    pclsMCompareVer.gf_ClearForm(Me)

                    ' Add new an row
                    sFinCode = ""
                    iDeleteDirty = 0

                    'UnDirty Form
                    mblnDirty = clsData.Modified.No

                    ' Switch to Summary Tab
                    tabInfomation.SelectTab("tabpSummary")
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Overridden Save and Close Events
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        With pclsMCompareVer
            '2.check access information of user
            If Not .gf_ValidateUserSecurities(True) Then
                'Exit sub if user does not have add permission when adding a voucher
                Exit Sub
            End If

            'Execute common ledger maintenance validation rules
            If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinCode) = False Then
                'Exit sub if input is not valid
                Exit Sub
            End If

            '3.save data 
            If Not .gf_SaveRecord(sFinCode, txtCode, txtDescription, Me.Name) Then Exit Sub
            ' Reached only after a successful save; a rights, validation or save failure exits
            ' earlier and leaves the form open with its data.
            mblnDirty = clsData.Modified.No
            Me.Close()
        End With
    End Sub

    ''' <summary>
    ''' Overridden Save and New Events
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        With pclsMCompareVer
            '2.check access information of user
            If Not .gf_ValidateUserSecurities(True) Then
                'Exit sub if user does not have add permission when adding a voucher
                Exit Sub
            End If

            'Execute common ledger maintenance validation rules
            If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinCode) = False Then
                'Exit sub if input is not valid
                Exit Sub
            End If

            '3.save data 
            .gf_SaveRecord(sFinCode, txtCode, txtDescription, Me.Name)

            'Clear Form
            .gf_ClearForm(Me)

            ' Load Grid
            .gf_IntializeForm(dgvSummary)

            ' Add new an another row
            sFinCode = ""
            iDeleteDirty = 0

            ' Set Code focus
            txtCode.Focus()
            mblnDirty = clsData.Modified.No
        End With
    End Sub

    ''' <summary>
    ''' Overridden Close Events
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim iDialogRes As DialogResult
        ' While this is 1, tabpDetails_Leave returns at once, so the user is asked about unsaved
        ' changes here and not a second time when focus leaves the details tab.
        iClickTime = 1

        'dirty handled before clicking close button
        iDialogRes = clsData.gf_CloseForm(Me, mblnDirty)
        ' Yes reuses the Save and Close path, so rights and validation are checked there before
        ' anything is saved.
        If iDialogRes = DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf iDialogRes = DialogResult.No Then
            'UnDirty Form
            mblnDirty = clsData.Modified.No
        End If
        iClickTime = 0
    End Sub

    ''' <summary>
    ''' Overridden Navigate Down Event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        With pclsMCompareVer
            'Ask user if they want to save changes on current screen in case the screen is dirty
            If (clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes) Then
                ' A rights or validation failure exits without navigating, so the edited record
                ' stays on screen.
                If Not .gf_ValidateUserSecurities(True) Then Exit Sub

                'Execute common ledger maintenance validation rules
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinCode) = False Then
                    'Exit sub if input is not valid
                    Exit Sub
                End If

                '3.save data 
                .gf_SaveRecord(sFinCode, txtCode, txtDescription, Me.Name)
                'Load Grid
                .gf_IntializeForm(dgvSummary)

                'Clear Form
                pclsMCompareVer.gf_ClearForm(Me)

                ' The grid is reloaded before moving, so iCurRow now indexes the refreshed rows.
                sFinCode = ""
                NavigateDown()
            Else
                NavigateDown()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Overridden Navigate Up Event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        With pclsMCompareVer
            'Ask user if they want to save changes on current screen in case the screen is dirty
            If (clsData.gf_NavigateRecord(mblnDirty) = DialogResult.Yes) Then
                If Not .gf_ValidateUserSecurities(True) Then Exit Sub

                'Execute common ledger maintenance validation rules
                If .gf_Validate(ErrorProvider, txtCode, txtDescription, sFinCode) = False Then
                    'Exit sub if input is not valid
                    Exit Sub
                End If

                '3.save data 
                .gf_SaveRecord(sFinCode, txtCode, txtDescription, Me.Name)
                'Load Grid
                .gf_IntializeForm(dgvSummary)
                'Clear Form
                .gf_ClearForm(Me)
                sFinCode = ""
                NavigateUp()
            Else
                NavigateUp()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Navigate Up
    ''' </summary>
    ''' <remarks>N/A</remarks>
    Private Sub NavigateUp()
        ' Any exception is reported; iCurRow moves only after the record has been displayed.
        Try
            ' The first row has index 0, so Up does nothing there.
            If iCurRow > 0 Then
                'Get Fin_CompareVer_Code
                sFinCode = dgvSummary.dgvData.Rows(iCurRow - 1).Cells("Fin_CompareVer_Code").Value
                'Display information on Form
                RetrieveFormData()
                mblnDirty = clsData.Modified.No
                'Set current row.
                iCurRow = iCurRow - 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Navigate Down
    ''' </summary>
    ''' <remarks>N/A</remarks>
    Private Sub NavigateDown()
        Try
            ' With 5 rows the indexes are 0 to 4; Down stops once iCurRow reaches 4.
            If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then
                'Get Fin_CompareVer_Code
                sFinCode = dgvSummary.dgvData.Rows(iCurRow + 1).Cells("Fin_CompareVer_Code").Value
                'Display information on Form
                RetrieveFormData()
                mblnDirty = clsData.Modified.No
                'Set current row.
                iCurRow = iCurRow + 1
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overridden cell double click handler.
    ''' If the user clicked the left mouse, selected the row user double clicked the left mouse.
    ''' Load the corressponding information on form then switch to detail tab
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        ' An empty grid has no CurrentRow, so it must not be read.
        If dgvSummary.dgvData.RowCount <= 0 Then
            Return
        End If

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' The column name must match the key column loaded by gf_IntializeForm.
        sFinCode = dgvSummary.dgvData.CurrentRow.Cells("Fin_CompareVer_Code").Value

        ' Get the Code and Display the information
        RetrieveFormData()

        ' Switch to Detail Tab - grid was double clicked
        tabInfomation.SelectTab("tabpDetails")

        ' Set Code line focus
        txtCode.Focus()

        ' UnDirty Form
        iDeleteDirty = 1
        mblnDirty = clsData.Modified.No

    End Sub

    ''' <summary>
    ''' Retrieve form information base on sFinCode ID
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RetrieveFormData()
        ' Get the Code and Display the information
        pclsMCompareVer.gf_RetrieveRecord(sFinCode, txtCode, txtDescription)

    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click
        ' Index 0 is the summary tab; edits are dropped here without a question, because that
        ' question is asked in tabpDetails_Leave.
        If tabInfomation.SelectedIndex = 0 Then

            'Clear Form
            pclsMCompareVer.gf_ClearForm(Me)

            ' Load Grid
            pclsMCompareVer.gf_IntializeForm(Me.dgvSummary)
            ' Errors from the details tab would otherwise stay shown on the cleared controls.
            ErrorProvider.Clear()

            'UnDirty Form
            mblnDirty = clsData.Modified.No

            ' Nothing is open from the grid any more.
            iDeleteDirty = 0

        Else
            txtCode.Focus()
            mblnDirty = clsData.Modified.No
        End If
    End Sub

    ''' <summary>
    ''' Overridden leave event
    ''' </summary>
    ''' <param name="sender">Sender</param>
    ''' <param name="e">Event arguments</param>
    ''' <remarks>N/A</remarks>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        'ByPass if Close button of ToolStrip is clicked 
        If iClickTime = 1 Then
            Return
        End If

        'If User not want to save data then Main Grid will not load any data 
        If clsData.gf_CloseForm(mblnDirty) = DialogResult.Yes Then
            ' Save and New also clears the form and reloads the grid, so the summary shows the
            ' saved record.
            tlbBsForm_ToolBarbtnSaveNNew_Click()
        Else
            'Clear Form
            pclsMCompareVer.gf_ClearForm(Me)

            ' Load Grid
            pclsMCompareVer.gf_IntializeForm(Me.dgvSummary)
            mblnDirty = clsData.Modified.No
        End If

    End Sub

#End Region


End Class
