' Handles the toolbar of a goodwill exchange reserve entry form: save and close, save and start a
' new entry, close with a prompt, and move up or down between records. Every save path runs the
' same chain on pclsTrxGoodwillExchangeReserveas: a user security check, a validation of the
' form's inputs and grids, a second validation of blnRecal against the generate button, and then
' gf_SaveRecord. Each step runs only when the one before it returned True. Errors are reported
' through the ErrorProvider of a private mdiMain instance, which is cleared at the start of each
' save or navigation and disposed with the form. The handlers share the dirty flag mblnDirty, the
' current record code sFinGoodwillExchangeCode, and the blnRecal, iDeleteDirty and iClickTime
' flags.
Imports FMergeBusiness
Imports MelbeTor
Imports FMergeControl

Partial Public Class Trx_GoodwillExchangeReserve
    Inherits bsForm

#Region " Declaration "

    ''' <summary>
    ''' Business object that does every security check, validation, save, form clearing and record
    ''' retrieval for the toolbar handlers below.
    ''' </summary>
    Private pclsTrxGoodwillExchangeReserveas As clsTrxGoodwillExchangeReserve
    ''' <summary>
    ''' Used only to look up the end date of the selected period when a new entry is started.
    ''' </summary>
    Private pclsPeriod As clsPeriod
    ''' <summary>
    ''' Its gf_MinYear result decides whether the previous closing rate is overwritten with the
    ''' current one before a save.
    ''' </summary>
    Private pclsWGoodwill As clsWGoodwill

    ''' <summary>
    ''' Created with the form, so each form instance has its own mdiMain whose ErrorProvider shows
    ''' validation errors; it is disposed in the Disposed handler.
    ''' </summary>
    Private fMdiForm As New mdiMain

    ''' <summary>
    ''' Dirty state handed to clsData.gf_CloseForm and gf_NavigateRecord, which decide from it
    ''' whether to prompt; set to Modified.No after each successful save, new entry or navigation.
    ''' </summary>
    Private mblnDirty As clsData.Modified

    ''' <summary>
    ''' Holds 1 only while the Close handler runs, including any save it triggers, and is back to 0
    ''' when that handler returns.
    ''' </summary>
    Private iClickTime As Integer
    ''' <summary>
    ''' Set to 0 after Save and New and to 1 after moving up or down, whether or not that move saved
    ''' first.
    ''' </summary>
    Private iDeleteDirty As Integer

    ''' <summary>
    ''' Code of the record being edited, passed to both validation and save; Save and New empties it
    ''' once the saved form is cleared.
    ''' </summary>
    Private sFinGoodwillExchangeCode As String

    ''' <summary>
    ''' Passed to the second gf_Validate call together with ImgbtnGenerate; cleared when the user
    ''' declines to save on close.
    ''' </summary>
    Private blnRecal As Boolean

    ''' <summary>
    ''' These inputs and grids are passed together, by position, to gf_Validate, gf_SaveRecord and
    ''' gf_IntializeForm, so their order in those calls has to match the business class parameters.
    ''' </summary>
    Friend WithEvents cboPeriod As DrateTix.FMerge_LookUp
    Friend WithEvents txtRemarks As DrateTix.FMerge_TextBox
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents dtpDate As FMergeControl.FMerge_DatePicker
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents ImgbtnGenerate As VbPowerPack.ImageButton
    Friend WithEvents TabDetails As System.Windows.Forms.TabControl

    Friend WithEvents dgAcquisition As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgDisposal As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtOpening As DrateTix.FMerge_NumberBox
    Friend WithEvents chkWrittenOff As System.Windows.Forms.CheckBox
    Friend WithEvents chkAmortised As System.Windows.Forms.CheckBox
    Friend WithEvents txtGoodwillWrittenOff As DrateTix.FMerge_NumberBox
    Friend WithEvents txtGoodwillAmortised As DrateTix.FMerge_NumberBox

    Friend WithEvents numPreviousClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numCurrentClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtGoodwillResult As DrateTix.FMerge_NumberBox
    Friend WithEvents cboGoodwill As DrateTix.FMerge_LookUp
    Friend WithEvents txtDescription As DrateTix.FMerge_TextBox
    Friend WithEvents dgCalculate As DrateTix.FMerge_DataGridViewEntry

    Friend WithEvents txtGoodwillBeforeCompute As DrateTix.FMerge_NumberBox

#End Region


#Region " Toolbar "

    ''' <summary>
    ''' Releases the per-form mdiMain created in the field initializer.
    ''' </summary>
    Private Sub Trx_GoodwillExchangeReserve_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ' Toolbar Save And Close Button
    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click

        Dim process As Boolean
        ' numExchangeRate and chkDefault are new controls that are never placed on the form, so
        ' gf_SaveRecord receives an exchange rate box holding its default value and a default flag
        ' that is always unchecked.
        Dim numExchangeRate As New DrateTix.FMerge_NumberBox
        Dim chkDefault As New CheckBox
        chkDefault.Checked = False

        ' Removes error marks left by an earlier attempt, so only this save's errors are shown.
        fMdiForm.ErrorProvider.Clear()

        Try

            ' When gf_MinYear returns True for the selected period, the previous closing rate is
            ' set to the current one before validation, so both boxes carry the same text; for
            ' example, a current rate of 3.25 replaces whatever previous rate was shown.
            If pclsWGoodwill.gf_MinYear(cboPeriod) = True Then
                numPreviousClosingRate.Text = numCurrentClosingRate.Text
            End If

            With pclsTrxGoodwillExchangeReserveas

                ' A False result from the security check ends the handler here, without validating
                ' or saving.
                If .gf_ValidateUserSecurities(True) = True Then

                    'Normal validation
                    process = .gf_Validate(fMdiForm.ErrorProvider, _
                                            txtDescription, _
                                            cboEntity, cboGroup, cboPeriod, _
                                            dtpDate, numCurrentClosingRate, _
                                            numPreviousClosingRate, _
                                            cboGoodwill, _
                                            dgAcquisition, _
                                            dgDisposal, _
                                            dgResult, txtGoodwillResult, _
                                            TabDetails, dgCalculate, _
                                            sFinGoodwillExchangeCode)

                    ' The second validation runs only after the field checks pass, and it checks
                    ' blnRecal together with the generate button.
                    If process = True Then

                        process = .gf_Validate(fMdiForm.ErrorProvider, _
                                        blnRecal, ImgbtnGenerate)

                        If process = True Then


                            ' Saves under sFinGoodwillExchangeCode and passes the form's Name as
                            ' the last argument.
                            process = .gf_SaveRecord(sFinGoodwillExchangeCode, _
                                          txtDescription, _
                                          cboEntity, cboGroup, cboPeriod, _
                                          dtpDate, cboGoodwill, _
                                          txtGoodwillResult, _
                                          numCurrentClosingRate, _
                                          txtGoodwillWrittenOff, _
                                          txtGoodwillAmortised, _
                                          numExchangeRate, txtOpening, _
                                          chkWrittenOff, _
                                          chkAmortised, _
                                          chkDefault, txtRemarks, _
                                          txtGoodwillBeforeCompute, _
                                          dgAcquisition, _
                                          dgDisposal, _
                                          dgResult, _
                                          Me.Name)


                            If process = True Then
                                ' Reset before Me.Close, so the form no longer counts as modified
                                ' once the entry has been saved.
                                mblnDirty = clsData.Modified.No
                                Me.Close()
                            End If

                        End If
                    End If

                End If

            End With
        Catch ex As Exception
            ' Any exception from the security, validation or save chain is shown in an error box
            ' titled with the form caption, and the form stays open.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    'Toolbar Save And New Button...
    Private Sub tlbBsForm_ToolBarbtnSaveNNew_Click() Handles tlbBsForm.ToolBarbtnSaveNNew_Click

        Dim process As Boolean
        Dim numExchangeRate As New DrateTix.FMerge_NumberBox
        Dim chkDefault As New CheckBox
        ' Emptied before gf_RetrieveRecord is called with it; its value after that call picks the
        ' period in cboPeriod.
        Dim sPeriodCode As String
        chkDefault.Checked = False

        fMdiForm.ErrorProvider.Clear()

        Try

            ' Same rate copy as Save and Close, done before validation, so the copied value is the
            ' one validated and saved.
            If pclsWGoodwill.gf_MinYear(cboPeriod) = True Then
                numPreviousClosingRate.Text = numCurrentClosingRate.Text
            End If

            With pclsTrxGoodwillExchangeReserveas

                If .gf_ValidateUserSecurities(True) = True Then

                    'Normal validation
                    process = .gf_Validate(fMdiForm.ErrorProvider, _
                                            txtDescription, _
                                            cboEntity, cboGroup, cboPeriod, _
                                            dtpDate, numCurrentClosingRate, _
                                            numPreviousClosingRate, _
                                            cboGoodwill, _
                                            dgAcquisition, _
                                            dgDisposal, _
                                            dgResult, txtGoodwillResult, _
                                            TabDetails, dgCalculate, _
                                            sFinGoodwillExchangeCode)

                    If process = True Then

                        process = .gf_Validate(fMdiForm.ErrorProvider, _
                                        blnRecal, ImgbtnGenerate)

                        If process = True Then


                            process = .gf_SaveRecord(sFinGoodwillExchangeCode, _
                                          txtDescription, _
                                          cboEntity, cboGroup, cboPeriod, _
                                          dtpDate, cboGoodwill, _
                                          txtGoodwillResult, _
                                          numCurrentClosingRate, _
                                          txtGoodwillWrittenOff, _
                                          txtGoodwillAmortised, _
                                          numExchangeRate, txtOpening, _
                                          chkWrittenOff, _
                                          chkAmortised, _
                                          chkDefault, txtRemarks, _
                                          txtGoodwillBeforeCompute, _
                                          dgAcquisition, _
                                          dgDisposal, _
                                          dgResult, _
                                          Me.Name)

                            ' On success the form is reset in this order: business-class clear,
                            ' empty record code, initialisation of lookups and grids, and the
                            ' form's own ClearForm. Only then is the default period loaded.
                            If process = True Then

                                pclsTrxGoodwillExchangeReserveas.gf_ClearForm(Me)
                                ' Emptied so the next gf_Validate and gf_SaveRecord calls receive
                                ' an empty code instead of the code just saved.
                                sFinGoodwillExchangeCode = ""
                                pclsTrxGoodwillExchangeReserveas.gf_IntializeForm(dgvSummary, _
                                                    cboEntity, cboGroup, _
                                                    cboPeriod, lblPeriod, _
                                                    cboGoodwill, dgAcquisition, _
                                                    dgDisposal, dgResult, _
                                                    dgCalculate)
                                ClearForm()

                                sPeriodCode = ""
                                .gf_RetrieveRecord(sPeriodCode)
                                ' IsDBNumberNothing is applied to sPeriodCode, and the result, as
                                ' a string, is matched against the Fin_Period_Code column of
                                ' cboPeriod.
                                cboPeriod.ReturnID(CStr(clsExtended.IsDBNumberNothing(sPeriodCode)), "Fin_Period_Code")

                                ' Reads Fin_Period_Code back out of the selected lookup row and
                                ' sets the date to that period's EndDate; a value that CInt or
                                ' CDate cannot convert throws, and the Catch below reports it.
                                dtpDate.Value = CDate(pclsPeriod.gf_RetrieveRecord(CInt(cboPeriod.Text("Fin_Period_Code")), "EndDate"))

                                cboEntity.Focus()

                                ' Brings the details tab to the front for the new entry, with
                                ' focus already on cboEntity.
                                tabInfomation.SelectTab("tabpDetails")
                                ' 0 here, whereas both navigation handlers set 1.
                                iDeleteDirty = 0
                                mblnDirty = clsData.Modified.No

                            End If
                        End If
                    End If

                End If

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    'Toolbar Closess Event..
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click

        ' Marks that the close handler is running for the whole of any save it starts.
        iClickTime = 1

        ' gf_CloseForm decides from mblnDirty whether to ask about saving. Yes runs the full Save
        ' and Close path, which closes the form only if every check and the save succeed. Any
        ' answer other than Yes or No leaves mblnDirty and blnRecal as they were.
        Dim closeAnswer As Windows.Forms.DialogResult = clsData.gf_CloseForm(Me, mblnDirty)
        If closeAnswer = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
        ElseIf closeAnswer = Windows.Forms.DialogResult.No Then
            ' These are cleared only when the user chose not to save.
            mblnDirty = clsData.Modified.No
            blnRecal = False
        End If

        ' Reset after every answer, including when a failed save leaves the form open.
        iClickTime = 0

    End Sub

    'Toolbar Navigate Up Event
    Private Sub tlbBsForm_ToolBarbtnUp_Click() Handles tlbBsForm.ToolBarbtnUp_Click

        ' Same unplaced numExchangeRate and chkDefault as in the save handlers; this handler has
        ' no Try, so exceptions from validation or save are not caught here.
        Dim process As Boolean
        Dim numExchangeRate As New DrateTix.FMerge_NumberBox
        Dim chkDefault As New CheckBox
        chkDefault.Checked = False

        fMdiForm.ErrorProvider.Clear()

        ' Only a Yes from gf_NavigateRecord saves the current entry first, and the move then
        ' happens only if security, both validations and the save succeed, so a failure leaves the
        ' form on the current entry. Any other result goes to the Else branch, which moves without
        ' saving.
        If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

            With pclsTrxGoodwillExchangeReserveas

                If .gf_ValidateUserSecurities(True) = True Then

                    'Normal validation
                    process = .gf_Validate(fMdiForm.ErrorProvider, _
                                            txtDescription, _
                                            cboEntity, cboGroup, cboPeriod, _
                                            dtpDate, numCurrentClosingRate, _
                                            numPreviousClosingRate, _
                                            cboGoodwill, _
                                            dgAcquisition, _
                                            dgDisposal, _
                                            dgResult, txtGoodwillResult, _
                                            TabDetails, dgCalculate, _
                                            sFinGoodwillExchangeCode)

                    If process = True Then

                        ' Same second validation of blnRecal as in the save handlers; it runs only
                        ' after the field checks pass.
                        process = .gf_Validate(fMdiForm.ErrorProvider, _
                                            blnRecal, ImgbtnGenerate)

                        If process = True Then


                            process = .gf_SaveRecord(sFinGoodwillExchangeCode, _
                                          txtDescription, _
                                          cboEntity, cboGroup, cboPeriod, _
                                          dtpDate, cboGoodwill, _
                                          txtGoodwillResult, _
                                          numCurrentClosingRate, _
                                          txtGoodwillWrittenOff, _
                                          txtGoodwillAmortised, _
                                          numExchangeRate, txtOpening, _
                                          chkWrittenOff, _
                                          chkAmortised, _
                                          chkDefault, txtRemarks, _
                                          txtGoodwillBeforeCompute, _
                                          dgAcquisition, _
                                          dgDisposal, _
                                          dgResult, _
                                          Me.Name)

                            ' After a successful save, the form is cleared and initialised in the
                            ' same order as Save and New, but sFinGoodwillExchangeCode is not
                            ' emptied here; NavigateUp runs only after ClearForm.
                            If process = True Then

                                pclsTrxGoodwillExchangeReserveas.gf_ClearForm(Me)

                                pclsTrxGoodwillExchangeReserveas.gf_IntializeForm(dgvSummary, _
                                                    cboEntity, cboGroup, _
                                                    cboPeriod, lblPeriod, _
                                                    cboGoodwill, dgAcquisition, _
                                                    dgDisposal, dgResult, _
                                                    dgCalculate)

                                ClearForm()
                                NavigateUp()
                                cboEntity.Focus()

                                ' 1 after any upward move, whether or not a save came first.
                                iDeleteDirty = 1

                                mblnDirty = clsData.Modified.No

                                tabInfomation.SelectTab("tabpDetails")

                            End If
                        End If
                    End If

                End If

            End With

        Else

            ' Path taken without saving: the same clear, initialise and navigate sequence, with no
            ' security check, validation or save.
            pclsTrxGoodwillExchangeReserveas.gf_ClearForm(Me)
            pclsTrxGoodwillExchangeReserveas.gf_IntializeForm(dgvSummary, _
                                                cboEntity, cboGroup, _
                                                cboPeriod, lblPeriod, _
                                                cboGoodwill, dgAcquisition, _
                                                dgDisposal, dgResult, _
                                                dgCalculate)

            ClearForm()
            NavigateUp()
            cboEntity.Focus()

            iDeleteDirty = 1
            ' Reset because the unsaved edits were dropped by the clear above.
            mblnDirty = clsData.Modified.No

            tabInfomation.SelectTab("tabpDetails")
        End If
    End Sub


    'Toolbar Navigate Down Event...
    Private Sub tlbBsForm_ToolBarbtnDown_Click() Handles tlbBsForm.ToolBarbtnDown_Click

        Dim process As Boolean
        Dim numExchangeRate As New DrateTix.FMerge_NumberBox
        Dim chkDefault As New CheckBox
        chkDefault.Checked = False

        fMdiForm.ErrorProvider.Clear()

        ' Mirrors the Up handler step for step; the only difference is the call to NavigateDown.
        If clsData.gf_NavigateRecord(mblnDirty) = Windows.Forms.DialogResult.Yes Then

            With pclsTrxGoodwillExchangeReserveas

                If .gf_ValidateUserSecurities(True) = True Then

                    'Normal validation
                    process = .gf_Validate(fMdiForm.ErrorProvider, _
                                            txtDescription, _
                                            cboEntity, cboGroup, cboPeriod, _
                                            dtpDate, numCurrentClosingRate, _
                                            numPreviousClosingRate, _
                                            cboGoodwill, _
                                            dgAcquisition, _
                                            dgDisposal, _
                                            dgResult, txtGoodwillResult, _
                                            TabDetails, dgCalculate, _
                                            sFinGoodwillExchangeCode)

                    If process = True Then

                        ' Runs only when the field validation above returned True.
                        process = .gf_Validate(fMdiForm.ErrorProvider, _
                                            blnRecal, ImgbtnGenerate)

                        If process = True Then


                            process = .gf_SaveRecord(sFinGoodwillExchangeCode, _
                                          txtDescription, _
                                          cboEntity, cboGroup, cboPeriod, _
                                          dtpDate, cboGoodwill, _
                                          txtGoodwillResult, _
                                          numCurrentClosingRate, _
                                          txtGoodwillWrittenOff, _
                                          txtGoodwillAmortised, _
                                          numExchangeRate, txtOpening, _
                                          chkWrittenOff, _
                                          chkAmortised, _
                                          chkDefault, txtRemarks, _
                                          txtGoodwillBeforeCompute, _
                                          dgAcquisition, _
                                          dgDisposal, _
                                          dgResult, _
                                          Me.Name)

                            ' The reset runs only when gf_SaveRecord returned True; otherwise the
                            ' form keeps the current entry and its error marks.
                            If process = True Then

                                pclsTrxGoodwillExchangeReserveas.gf_ClearForm(Me)

                                pclsTrxGoodwillExchangeReserveas.gf_IntializeForm(dgvSummary, _
                                                    cboEntity, cboGroup, _
                                                    cboPeriod, lblPeriod, _
                                                    cboGoodwill, dgAcquisition, _
                                                    dgDisposal, dgResult, _
                                                    dgCalculate)

                                ClearForm()
                                ' NavigateDown runs after the form has been cleared and
                                ' initialised, so it starts from an empty form.
                                NavigateDown()
                                cboEntity.Focus()

                                iDeleteDirty = 1

                                mblnDirty = clsData.Modified.No

                                tabInfomation.SelectTab("tabpDetails")

                            End If
                        End If
                    End If
                End If
            End With
        Else

            ' Moves down without saving when gf_NavigateRecord returns anything other than Yes.
            pclsTrxGoodwillExchangeReserveas.gf_ClearForm(Me)
            pclsTrxGoodwillExchangeReserveas.gf_IntializeForm(dgvSummary, _
                                                cboEntity, cboGroup, _
                                                cboPeriod, lblPeriod, _
                                                cboGoodwill, dgAcquisition, _
                                                dgDisposal, dgResult, _
                                                dgCalculate)

            ClearForm()
            NavigateDown()
            cboEntity.Focus()

            iDeleteDirty = 1
            ' Cleared because the edits on the previous entry were discarded rather than saved.
            mblnDirty = clsData.Modified.No

            tabInfomation.SelectTab("tabpDetails")
        End If
    End Sub

#End Region

End Class
