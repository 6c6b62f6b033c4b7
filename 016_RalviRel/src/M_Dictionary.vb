' A Windows form for maintaining dictionary records. A summary grid lists the records, and
' double-clicking a row or using the add label opens a details tab. The toolbar saves, deletes,
' steps up or down through rows, or exports data. All data work goes through the single
' pclsDictionary instance, while the form tracks its own state: the selected record code, the
' current grid row, an unsaved-changes flag and a flag passed to the delete prompt. Edits set the
' dirty flag, and each save, navigation, tab change or close either prompts the user or resets the
' flag. After a successful save or delete, the grid is rebuilt with gf_IntializeForm.
Imports System.Data.Sql
Imports DralaNorBusiness.clsData

Public Class M_Dictionary

    ''' <summary>
    ''' Empty while the details tab holds a new record; otherwise it is the value from column 0 of
    ''' the chosen grid row, and it is passed to retrieve, save and delete.
    ''' </summary>
    Private sFinDictionaryCode As String
    ''' <summary>
    ''' Set to 1 only while the Close toolbar handler runs, so tabpDetails_Leave skips its own
    ''' prompt and the user is not asked twice.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Index of the grid row shown in details. NavigateUp and NavigateDown change it by one, but
    ''' only after a successful retrieve.
    ''' </summary>
    Private iCurRow As Integer
    Private pclsDictionary As New clsDictionary
    ''' <summary>
    ''' Yes after any edit in the three text boxes. No after load, save, a successful retrieve or a
    ''' discard.
    ''' </summary>
    Private mblnDirty As Modified

    ''' <summary>
    ''' 0 after clearForm and 1 once a record has been retrieved or navigated to. It is handed to
    ''' gf_DeleteInfo when asking whether to delete.
    ''' </summary>
    Private DeleteDirty As Integer
    ''' <summary>
    ''' Default import path, shown in txtImport at load and on every clear. It has no As clause, so
    ''' the field is typed Object.
    ''' </summary>
    Private strDefLocation = "C:\Program Files\Mimetia Technologies\ObreRix"

#Region "Events"

    ''' <summary>
    ''' Sets up the file dialog, fills the grid, then checks view permission and closes the form if
    ''' the user is not allowed to view it.
    ''' </summary>
    Private Sub M_Dictionary_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialize "Import Filepath"
        OpenFileDialog.InitialDirectory = Application.StartupPath
        ' Two filter pairs. FilterIndex 1 makes the .xls entry the default choice.
        OpenFileDialog.Filter = "Microsoft Excel Files 1997-2003 (*.xls)|*.xls|Microsoft Excel Files 2007 (*.xlsx)|*.xlsx"
        OpenFileDialog.DefaultExt = "xls"
        OpenFileDialog.FilterIndex = 1
        OpenFileDialog.RestoreDirectory = True

        txtImport.Text = strDefLocation


        ' Initialize the control status
        pclsDictionary.gf_IntializeForm(dgvSummary)

        ' Initialize EFile Dirty flag
        mblnDirty = Modified.No

        If Not gf_ValidateAllowViewForm("COAMapTool", UserGroupId, False) Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Resets the details fields only. It leaves sFinDictionaryCode and mblnDirty for callers to
    ''' set. Changing txtImport.Text raises TextChanged, which marks the form dirty, so callers that
    ''' want a clean state reset mblnDirty after calling this.
    ''' </summary>
    Private Sub clearForm()
        ' Default setting for mode even tab is selected
        txtExcelDescription.Text = ""
        txtDescription.Text = ""
        txtImport.Text = strDefLocation
        btnImport.Enabled = True
        ' The default export target is an Export subfolder of the application start folder.
        txtExport.Text = Application.StartupPath & "\Export"
        DeleteDirty = 0

    End Sub

    Private Sub dgvSummary_labelAdd_Click() Handles dgvSummary.labelAdd_Click
        ' incase double click on datagridview to enter detail mode, this variable
        ' act as indication when click "SAVE" button to know save for update or add new

        sFinDictionaryCode = ""

        ' Clearing fires DataTextChanged, which is why the dirty flag is reset below, after the
        ' clear.
        clearForm()


        tabInfomation.SelectTab("tabpDetails")

        ' Set cursor focus to this tabpage 
        txtExcelDescription.Focus()

        mblnDirty = Modified.No

    End Sub

    ''' <summary>
    ''' Loads the double-clicked row into the details tab. An empty grid does nothing.
    ''' </summary>
    Private Sub dgvSummary_DoubleClick() Handles dgvSummary.DGV_Ext_CellDoubleClick
        Dim blnOK As Boolean

        If dgvSummary.dgvData.RowCount <= 0 Then

            Exit Sub

        End If

        iCurRow = dgvSummary.dgvData.CurrentRow.Index
        ' Column 0 of the grid holds the record code.
        sFinDictionaryCode = CType(dgvSummary.dgvData.CurrentRow.Cells(0).Value, String)

        ' Retrieve record for the info from the table
        blnOK = RetrieveFormData(sFinDictionaryCode)

        ' On a failed retrieve the form stays on the summary tab. The fields have already been
        ' cleared, and iCurRow and sFinDictionaryCode already point at the clicked row.
        If blnOK = False Then

            Exit Sub

        End If

        tabInfomation.SelectTab("tabpDetails")
        ' Import is disabled for existing records. Only clearForm enables it again, for a new
        ' record.
        btnImport.Enabled = False

        ' Set cursor focus to this tabpage 
        txtExcelDescription.Focus()

        mblnDirty = Modified.No

    End Sub

    Private Sub DataTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged, _
                                                                                            txtExcelDescription.TextChanged, _
                                                                                            txtImport.TextChanged
        ' Any edit marks the form as unsaved and removes earlier validation icons.
        mblnDirty = Modified.Yes

        ErrorProvider.Clear()

    End Sub

    Private Sub TabInfomation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabInfomation.Click

        ' Index 0 is the summary tab. Returning to it discards the details state without a prompt.
        If tabInfomation.SelectedIndex = 0 Then
            ' Selected Tab is Master Table Summary

            ' Default setting for mode even tab is selected
            clearForm()

            ' Clear all error icons
            ErrorProvider.Clear()

            ' Initialize Dirty Flag
            mblnDirty = Modified.No

            sFinDictionaryCode = ""
        Else

            ' Set cursor focus to this tabpage
            txtExcelDescription.Focus()
            mblnDirty = Modified.No

        End If

    End Sub

    ''' <summary>
    ''' Asks about unsaved changes when focus moves from the details tab to the tab strip.
    ''' </summary>
    Private Sub tabpDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabpDetails.Leave
        Dim intResponse As MsgBoxResult

        If iClickTime = 1 Then

            Exit Sub

        End If

        ' Only prompt when the user moves to the tab control itself
        If Not tabInfomation.Focused Then

            Exit Sub

        End If

        ' perform check whether any changes in the datagridview tab,
        ' if there is change and it is dirty, ask for update current data
        intResponse = gf_CloseForm(mblnDirty)

        ' Yes runs save-and-new. If validation fails there, the fields and dirty flag stay as they
        ' are. Any other answer clears the fields but keeps sFinDictionaryCode.
        Select Case intResponse
            Case MsgBoxResult.Yes
                tlbBsForm_ToolBarbtnSaveNNew_Click()
            Case Else
                clearForm()
                mblnDirty = Modified.No

        End Select

    End Sub

#Region "General Toolbar"

    ''' <summary>
    ''' Save and close: security check, validation, then save. The form closes only if all three
    ''' succeed.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim blnOK As Boolean

        With pclsDictionary

            If .gf_ValidateUserSecurities(True) Then
                blnOK = .gf_Validate(ErrorProvider, txtExcelDescription, txtDescription, sFinDictionaryCode, _
                                txtImport, btnImport)

                If blnOK Then
                    ' Update the record information into the table
                    blnOK = .gf_SaveRecord(sFinDictionaryCode, txtExcelDescription, txtDescription, _
                                           txtImport, Name)

                    If blnOK Then

                        ' Exit the form 
                        mblnDirty = Modified.No

                        Me.Close()

                    End If

                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Same chain as save and close, but the form stays open, ready for another new record. The
    ''' grid is rebuilt and the code is emptied so the next save adds a record.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click
        Dim blnOK As Boolean

        With pclsDictionary

            If .gf_ValidateUserSecurities(True) Then

                blnOK = .gf_Validate(ErrorProvider, txtExcelDescription, txtDescription, sFinDictionaryCode, _
                                   txtImport, btnImport)

                If blnOK Then
                    ' Save new record information into the table
                    blnOK = .gf_SaveRecord(sFinDictionaryCode, txtExcelDescription, txtDescription, _
                                           txtImport, Name)

                    If blnOK Then
                        ' Initialize the grid control again
                        pclsDictionary.gf_IntializeForm(dgvSummary)

                        ' Clear all the fields for adding the new record
                        clearForm()

                        mblnDirty = Modified.No

                        ' Push the cursor focus to the first text Field
                        txtExcelDescription.Focus()

                        sFinDictionaryCode = ""
                    End If

                End If

            End If
        End With

    End Sub

    ''' <summary>
    ''' Close: asks about unsaved changes, with iClickTime guarding against a second prompt from
    ''' tabpDetails_Leave.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Dim intResponse As MsgBoxResult

        iClickTime = 1

        intResponse = gf_CloseForm(Me, mblnDirty)

        If intResponse = MsgBoxResult.Yes Then
            ' If validation or saving fails inside save-and-close, the form stays open.
            tlbBsForm_ToolBarbtnSaveNClose_Click()
            ' update the record info

        ElseIf intResponse = MsgBoxResult.No Then

            ' No discards the changes. Any other answer leaves the dirty flag unchanged.
            mblnDirty = Modified.No
        End If

        iClickTime = 0

    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        Dim intResponse As MsgBoxResult
        Dim blnOK As Boolean

        With pclsDictionary

            ' Delete passes False to the security check, whereas saving passes True.
            If Not .gf_ValidateUserSecurities(False) Then
                Return
            End If

            ' Ask the user whether delete the record
            intResponse = gf_DeleteInfo(DeleteDirty, False)

            If intResponse = MsgBoxResult.Yes Then

                ' Delete the record information from the table
                blnOK = .gf_DeleteRecord(sFinDictionaryCode, Name)

                If blnOK Then
                    ' Initialize the grid control again
                    pclsDictionary.gf_IntializeForm(dgvSummary)

                    ' clear everything
                    clearForm()
                    sFinDictionaryCode = ""
                    DeleteDirty = 0

                    ' exit form
                    mblnDirty = Modified.No

                    ' After a delete, the form returns to the summary list.
                    tabInfomation.SelectTab("tabpSummary")
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Moves to the next grid row. If the user answers Yes to save first, the full save chain must
    ''' succeed before the move; otherwise the form stays on the current record. Any other answer
    ''' moves without saving.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click
        Dim intResponse As MsgBoxResult

        With pclsDictionary

            intResponse = gf_NavigateRecord(mblnDirty)

            If intResponse = MsgBoxResult.Yes Then
                ' Save the record
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtExcelDescription, txtDescription, _
                                    sFinDictionaryCode, txtImport, btnImport) Then

                        If .gf_SaveRecord(sFinDictionaryCode, txtExcelDescription, txtDescription, _
                                          txtImport, Name) Then
                            ' Initialize the grid control again
                            pclsDictionary.gf_IntializeForm(dgvSummary)
                            ' The grid has been rebuilt, but iCurRow keeps its old value. For
                            ' example, with iCurRow at 2, NavigateDown loads row 3 of the rebuilt
                            ' grid.
                            sFinDictionaryCode = ""

                            NavigateDown()

                        End If

                    End If
                End If
            Else
                NavigateDown()

            End If
        End With

    End Sub

    ''' <summary>
    ''' Mirror of the Down handler: save if requested, then move one row up.
    ''' </summary>
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click
        Dim intResponse As MsgBoxResult

        With pclsDictionary

            intResponse = gf_NavigateRecord(mblnDirty)

            If intResponse = MsgBoxResult.Yes Then
                ' Save the record
                If .gf_ValidateUserSecurities(True) Then
                    If .gf_Validate(ErrorProvider, txtExcelDescription, txtDescription, _
                                    sFinDictionaryCode, txtImport, btnImport) Then

                        If .gf_SaveRecord(sFinDictionaryCode, txtExcelDescription, txtDescription, _
                                          txtImport, Name) Then

                            ' Initialize the grid control again
                            pclsDictionary.gf_IntializeForm(dgvSummary)
                            sFinDictionaryCode = ""

                            NavigateUp()

                        End If

                    End If
                End If
            Else

                NavigateUp()

            End If

        End With

    End Sub

    Private Sub tlbBsForm_ToolBarbtnExport_Click() Handles tlbBsForm.ToolBarbtnExport_Click
        Dim blnOK As Boolean
        ' The thread is created on every click but started only after the security check and
        ' validation pass.
        Dim t As New Threading.Thread(AddressOf BackgroundProcessBar)
        Try
            With pclsDictionary

                If Not .gf_ValidateBatchProcessUserSecurities Then

                    Exit Sub

                End If

                ' This gf_Validate overload checks the file name and export folder fields.
                blnOK = .gf_Validate(ErrorProvider, txtFileName, txtExport, btnExport)

                If blnOK Then
                    Me.Cursor = Cursors.WaitCursor
                    t.Priority = System.Threading.ThreadPriority.Highest
                    t.IsBackground = True

                    ' BackgroundProcessBar runs on a background thread while ExportData runs on
                    ' the UI thread.
                    t.Start()

                    blnOK = .ExportData(txtFileName, txtExport, Name)
                    If blnOK Then
                        gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                    End If

                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    ' Both the normal path and the exception path restore the cursor and stop the
                    ' loading circle, even when ExportData returns False.
                    SplashFrom.LoadingCircle1.Active = False
                End If

            End With


        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Always returns True. Does nothing when iCurRow is 0. For example, with iCurRow at 3 it loads
    ''' row 2. If that retrieve fails, iCurRow stays 3, but the fields are already cleared and
    ''' sFinDictionaryCode holds row 2's code.
    ''' </summary>
    Private Function NavigateUp() As Boolean
        Dim blnOK As Boolean = True

        If iCurRow > 0 Then

            sFinDictionaryCode = CType(dgvSummary.dgvData.Rows(iCurRow - 1).Cells(0).Value, String)

            If RetrieveFormData(sFinDictionaryCode) Then
                iCurRow -= 1
                btnImport.Enabled = False
            End If

            mblnDirty = Modified.No
            DeleteDirty = 1

        End If

        Return blnOK

    End Function

    Private Function NavigateDown() As Boolean
        Dim blnOK As Boolean = True

        ' The upper bound is Rows.Count - 1. With 5 rows, iCurRow 4 is the last row and nothing
        ' happens.
        If iCurRow < dgvSummary.dgvData.Rows.Count - 1 Then

            sFinDictionaryCode = CType(dgvSummary.dgvData.Rows(iCurRow + 1).Cells(0).Value, String)

            If RetrieveFormData(sFinDictionaryCode) Then
                iCurRow += 1
                btnImport.Enabled = False
            End If

            mblnDirty = Modified.No
            DeleteDirty = 1

        End If

        Return blnOK

    End Function

#End Region

    ''' <summary>
    ''' The parameter shadows the field of the same name. The method clears the form and then fills
    ''' the two description boxes through gf_RetrieveRecord.
    ''' </summary>
    Private Function RetrieveFormData(ByVal sFinDictionaryCode As String) As Boolean
        Dim blnOK As Boolean = True

        ' Clear the control for diaply the retrieved record
        clearForm()

        With pclsDictionary

            ' Retrieve the data from the table
            If Not .gf_RetrieveRecord(sFinDictionaryCode, _
                                      txtExcelDescription, txtDescription) Then
                blnOK = False
            End If
        End With

        ' Set even when the retrieve fails.
        DeleteDirty = 1

        Return blnOK

    End Function

    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        ' Cancelling the dialog keeps the current import path.
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then

            txtImport.Text = OpenFileDialog.FileName

        End If

    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        If Not FolderBrowserDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Exit Sub

        End If

        ' An Export subfolder is appended to the chosen folder, matching the default that
        ' clearForm sets. Cancelling keeps the current value.
        txtExport.Text = FolderBrowserDialog.SelectedPath & "\Export"
    End Sub
End Class
