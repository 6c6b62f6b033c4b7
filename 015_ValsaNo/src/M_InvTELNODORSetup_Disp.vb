' Lets the user edit a few amounts for one financial period: the chkFullyDisp flag, two
' brought-forward amounts, and their difference, which is derived and shown. On load the form
' fills itself from pclsMInvTELNODORSetupDisp. If nothing is retrieved, it falls back to sums
' taken from the period's rows in dtblTranx and dtblUnrealProf. Text-change handlers keep the
' percentage and the difference current and mark the form dirty. Save deletes the period's entry
' in dtDispTable and writes it again, then hides the form; the caller reads the outcome through
' blnDirty and dtDispTable.
Imports DrateTix
Imports FMergeBusiness.clsData
Imports DrateTix.clsExtend
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsError

Public Class M_InvTELNODORSetup_Disp

#Region "Declaration"

    ''' <summary>
    ''' Helper that does the retrieving, validating, deleting and saving; every toolbar action goes
    ''' through it.
    ''' </summary>
    Private pclsMInvTELNODORSetupDisp As New clsMInvTELNODORSetupDisp

    Private sReviseYear As String
    Private sRevisePeriod As String
    Private sEditFinPeriodCode As String
    Private sEditFinYearCode As String
    ''' <summary>
    ''' Holds "Yes" when the checkbox should start checked; ps_AssignCboData compares it against
    ''' that exact text.
    ''' </summary>
    Private sEditFullyDisp As String
    Private sEditTotalUnrealProfBFAmt As String
    Private sEditURPRecongBFAmt As String
    Private sParentFormName As String

    ''' <summary>
    ''' Public so the caller can read the changes after the form hides itself instead of closing.
    ''' </summary>
    Public dtDispTable As DataTable
    Private dtblTranx As DataTable
    Private dtblUnrealProf As DataTable

    ''' <summary>
    ''' Stays 0 unless a record was retrieved on load, when it becomes 1; the delete button casts it
    ''' to Modified for its confirmation prompt.
    ''' </summary>
    Private iDeleteDirty As Integer

    Private ErrorProvider As New ErrorProvider

    ''' <summary>
    ''' Second provider, restyled on load with a non-blinking info icon, used for hints rather than
    ''' errors.
    ''' </summary>
    Private InfoProvider As New ErrorProvider

    Private mblnDirty As FMergeBusiness.clsData.Modified
    ''' <summary>
    ''' Tells the caller whether a save or delete happened; the internal mblnDirty only tracks
    ''' unsaved edits.
    ''' </summary>
    Public blnDirty As Boolean = False
#End Region

#Region "Form's event declaration"
    Public Sub New(ByRef objReviseYearDesc As String, ByRef objRevisePeriodDesc As String, ByRef objFinPeriodCode As String, ByRef objFinYearCode As String, ByRef objTranxTable As DataTable, ByRef objUnrealProfTable As DataTable, ByRef objDispTable As DataTable, ByRef objParentFormName As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        sReviseYear = objReviseYearDesc
        sRevisePeriod = objRevisePeriodDesc
        sEditFinPeriodCode = objFinPeriodCode
        sEditFinYearCode = objFinYearCode
        dtblTranx = objTranxTable
        dtblUnrealProf = objUnrealProfTable
        dtDispTable = objDispTable
        sParentFormName = objParentFormName
    End Sub

    Private Sub M_InvTELNODORSetup_Disp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InfoProvider.BlinkStyle = Windows.Forms.ErrorBlinkStyle.NeverBlink
        InfoProvider.Icon = My.Resources.InfoProvider_Icon
        InfoProvider.RightToLeft = True
        'default value for year and period 
        txtTELNODORYear.Text = sReviseYear
        txtTELNODORPeriod.Text = sRevisePeriod

        ' Defaults are set first, so the controls still get "Yes", 0 and 0 when retrieval finds
        ' nothing.
        ps_CopyDataFromMainForm()

        With pclsMInvTELNODORSetupDisp
            Me.ps_rbtnCheckedChanged_Details(blnClearData:=True)
            ' The three edit fields are passed to the retrieval call, and ps_AssignCboData then
            ' copies into the controls whatever values they hold afterwards.
            If .gf_RetrieveRecord(sEditFinPeriodCode, sEditFullyDisp, sEditTotalUnrealProfBFAmt, sEditURPRecongBFAmt, dtDispTable) Then
                ps_AssignCboData()
                iDeleteDirty = 1
            Else
                ps_AssignCboData()
                ' No stored record: the amounts are seeded from the transaction tables as if the
                ' flag were checked.
                InitializeFullyDispAmt()
            End If
        End With
        ' Filling the text boxes above raises numberbox_TextChanged, so the dirty flag is reset
        ' only after all loading is done.
        mblnDirty = Modified.Pristine
    End Sub

    Private Sub M_InvTELNODORSetup_Disp_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Runs after Load, so the data is already loaded when a user without permission sees the
        ' form close.
        If gf_ValidateAllowViewForm("AdvInterCoSetup", UserGroupId, False) = False Then
            Me.Close()
            Exit Sub
        End If
    End Sub

#End Region

#Region "Form's private sub declaration"

    Private Sub ps_AssignCboData()
        'To assign data into the combo boxes
        Try
            ' clearData has just checked the box, so only the switch to False raises
            ' CheckedChanged; the explicit detail call below sets the controls either way.
            If sEditFullyDisp = "Yes" Then
                chkFullyDisp.Checked = True
            Else
                chkFullyDisp.Checked = False
            End If
            ' Passing False as the digits argument means zero decimal places, so amounts are shown
            ' as whole numbers.
            txtUnrealProfBF.Text = FormatNumber(IsDBNumberNull(sEditTotalUnrealProfBFAmt), False)
            txtURPRecongBF.Text = FormatNumber(IsDBNumberNull(sEditURPRecongBFAmt), False)
            chkFullyDisp_CheckedChangedDetail()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtUnrealProfBF_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnrealProfBF.TextChanged
        ErrorProvider.Clear()
        ' The percentage depends on this amount, so it is recalculated before the difference.
        InitializeDispPercentage()
        ps_ComputeAmt()
    End Sub

    Private Sub FMerge_NumberBox_UnProfit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtURPRecongBF.TextChanged

        ErrorProvider.Clear()
        ps_ComputeAmt()
    End Sub

#Region "Toolbar Handling"
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        'To unload the form
        If gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
            Exit Sub
        End If
        ' Discarding edits still leaves blnDirty False, so the caller knows nothing was saved.
        mblnDirty = Modified.Pristine
        blnDirty = False
        Me.Hide()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        'To save the record into database

        With pclsMInvTELNODORSetupDisp
            If .gf_ValidateUserSecurities(True) Then
                If .gf_Validate(ErrorProvider, txtUnrealProfBF, txtURPRecongBF) Then
                    ' Saving is delete-then-insert against dtDispTable; if the delete reports
                    ' failure, nothing is saved and the form stays open.
                    If .gf_DeleteRecord(sEditFinPeriodCode, dtDispTable) Then
                        .gf_SaveRecord(sEditFinPeriodCode, sEditFinYearCode, sRevisePeriod, dtDispTable, chkFullyDisp, txtUnrealProfBF, txtURPRecongBF)
                        blnDirty = True
                        Me.Hide()
                    End If
                End If
            End If
        End With
    End Sub

    Private Sub tlbBsForm_ToolBarbtnDelete_Click() Handles tlbBsForm.ToolBarbtnDelete_Click
        'To delete
        With pclsMInvTELNODORSetupDisp
            If .gf_ValidateUserSecurities(False) Then
                ' Confirmation depends on whether a record was found on load (iDeleteDirty).
                If gf_DeleteTrans(CType(iDeleteDirty, Modified)) = Windows.Forms.DialogResult.Yes Then
                    If .gf_DeleteRecord(sEditFinPeriodCode, dtDispTable) Then
                        blnDirty = True
                        Me.Hide()
                    End If
                End If
            End If
        End With
    End Sub

#End Region

    Private Sub ps_CopyDataFromMainForm()
        sEditFullyDisp = "Yes"
        ' Amounts are kept as strings and converted through IsDBNumberNull when they are shown.
        sEditTotalUnrealProfBFAmt = CStr(0)
        sEditURPRecongBFAmt = CStr(0)
    End Sub

    Private Sub ps_ComputeAmt()
        txtUnrealProfRecong.Text = "0"
        ' Difference = brought-forward minus recognised, e.g. 1,000 − 250 = 750.
        txtUnrealProfRecong.Text = FormatNumber(IsDBNumberNull(txtUnrealProfBF.Text) - IsDBNumberNull(txtURPRecongBF.Text), False)

    End Sub
    Private Sub ps_rbtnCheckedChanged_Details(ByRef blnClearData As Boolean)
        Dim sInfo As String = ""
        Try
            InfoProvider.Clear()
            ' Only the load path asks for a reset; the hints are reapplied on every call.
            If blnClearData = True Then
                clearData()
            End If
            ' The net-amount hints appear only when this form is opened from M_InvTELNODORSetup_Asso.
            If sParentFormName = "M_InvTELNODORSetup_Asso" Then
                sInfo = resourcesError.GetString("TELNODORAssoInfoNetAmt")
                InfoProvider.SetError(txtUnrealProfBF, sInfo)
                InfoProvider.SetError(txtURPRecongBF, sInfo)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub clearData()
        ' Returns the form to its checked state: amount boxes locked, and the percentage controls
        ' hidden and zeroed.
        chkFullyDisp.Checked = True
        lblPercentage.Visible = False
        txtPercentage.Visible = False
        txtPercentage.Text = "0"
        btnCompute.Visible = False
        txtUnrealProfBF.Text = "0"
        txtUnrealProfBF.Enabled = False
        txtURPRecongBF.Text = "0"
        txtURPRecongBF.Enabled = False
        txtUnrealProfRecong.Text = "0"
    End Sub

    Private Sub numberbox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnrealProfBF.TextChanged, txtURPRecongBF.TextChanged
        ' Any text change marks the form dirty, including changes made by code, such as the
        ' compute button or rechecking the box.
        mblnDirty = Modified.Dirty
    End Sub
#End Region

    Private Sub chkFullyDisp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFullyDisp.CheckedChanged
        chkFullyDisp_CheckedChangedDetail()
        If chkFullyDisp.Checked = True Then
            ' Rechecking overwrites anything typed with the amounts from the tables; unchecking
            ' keeps the current values so they can be edited.
            InitializeFullyDispAmt()
        End If
    End Sub

    Private Sub chkFullyDisp_CheckedChangedDetail()
        If chkFullyDisp.Checked = True Then
            txtUnrealProfBF.Enabled = False
            txtURPRecongBF.Enabled = False 'make sure it is disable 
            lblPercentage.Visible = False
            txtPercentage.Visible = False
            btnCompute.Visible = False
        Else
            txtUnrealProfBF.Enabled = True
            txtURPRecongBF.Enabled = True
            lblPercentage.Visible = True
            txtPercentage.Visible = True
            ' When editing is allowed, the percentage is shown against the current brought-forward
            ' amount straight away.
            InitializeDispPercentage()
            btnCompute.Visible = True
        End If
    End Sub

    Private Sub InitializeDispPercentage()
        Dim dblUnrealProfBF As Double

        If chkFullyDisp.Checked = False Then
            ' A zero or blank amount gives 0% without reading the table.
            If IsDBNumberNull(txtUnrealProfBF.Text) <> 0 Then
                With dtblTranx
                    Dim dblPrevUPR As Double
                    Dim drPrevUPR() As DataRow
                    If .Rows.Count > 0 Then
                        ' Only the first row for the period is used.
                        drPrevUPR = .Select("Fin_Period_Code = '" & sEditFinPeriodCode & "'")
                        If drPrevUPR.Length > 0 Then
                            dblPrevUPR = IsDBNumberNull(drPrevUPR(0).Item("UPRBalBf")) + _
                                            IsDBNumberNull(drPrevUPR(0).Item("AdjAmt")) + IsDBNumberNull(drPrevUPR(0).Item("Addition"))
                        End If
                    End If

                    ' If no row is found or the row total is zero, 0 is shown, which avoids
                    ' dividing by zero.
                    If dblPrevUPR = 0 Then
                        txtPercentage.Text = "0"
                    Else
                        ' Percentage = amount ÷ (UPRBalBf + AdjAmt + Addition) × 100, e.g. 300 ÷
                        ' (1,000 + 0 + 200) × 100 = 25.
                        dblUnrealProfBF = IsDBNumberNull(txtUnrealProfBF.Text) / dblPrevUPR
                        dblUnrealProfBF = dblUnrealProfBF * 100
                        dblUnrealProfBF = Math.Round(dblUnrealProfBF, 10)
                        txtPercentage.Text = gf_NumBoxFormatNumber(dblUnrealProfBF)

                    End If
                End With
            Else
                txtPercentage.Text = "0"
            End If

        Else
            txtPercentage.Text = "0"
        End If
    End Sub

    Private Sub InitializeFullyDispAmt()
        Dim dblAmt As Double
        With dtblTranx
            Dim drTranxAmt() As DataRow
            If .Rows.Count > 0 Then
                drTranxAmt = .Select("Fin_Period_Code='" & sEditFinPeriodCode & "'")
                If drTranxAmt.Length > 0 Then
                    ' Brought-forward = UPRBalBf + AdjAmt + Addition from the period's first row;
                    ' it stays 0 when there is no row.
                    dblAmt = IsDBNumberNull(drTranxAmt(0).Item("UPRBalBf")) + _
                            IsDBNumberNull(drTranxAmt(0).Item("AdjAmt")) + IsDBNumberNull(drTranxAmt(0).Item("Addition"))
                End If
            End If
        End With

        ' Setting the text raises the text-change handlers, which update the difference and mark
        ' the form dirty.
        txtUnrealProfBF.Text = FormatNumber(dblAmt, False)
        ' Reset so that a missing dtblUnrealProf row yields 0 rather than the previous sum.
        dblAmt = 0

        With dtblUnrealProf
            Dim drProfAmt() As DataRow
            If .Rows.Count > 0 Then
                drProfAmt = .Select("Fin_Period_Code='" & sEditFinPeriodCode & "'")
                If drProfAmt.Length > 0 Then
                    ' Recognised brought-forward = AccUPRRecognisedBf + Recognised for the period.
                    dblAmt = IsDBNumberNull(drProfAmt(0).Item("AccUPRRecognisedBf")) _
                             + IsDBNumberNull(drProfAmt(0).Item("Recognised"))
                End If
            End If
        End With
        txtURPRecongBF.Text = FormatNumber(dblAmt, False)

    End Sub

    Private Sub btnCompute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompute.Click
        Dim dblURPOfSubsi As Double
        Dim dblAmt As Double
        Dim drTranxAmt() As DataRow

        Try
            ErrorProvider.Clear()
            ' Nothing is computed unless the helper accepts the percentage and amount entered.
            If pclsMInvTELNODORSetupDisp.gf_ValidatePercentage(ErrorProvider, txtUnrealProfBF, txtPercentage) Then
                With dtblUnrealProf
                    If .Rows.Count > 0 Then
                        drTranxAmt = .Select("Fin_Period_Code='" & sEditFinPeriodCode & "'")
                        If drTranxAmt.Length > 0 Then
                            ' Unlike the checked path, only AccUPRRecognisedBf is used here;
                            ' Recognised is left out.
                            dblURPOfSubsi = IsDBNumberNull(drTranxAmt(0).Item("AccUPRRecognisedBf"))
                        End If
                    End If
                End With

                ' E.g. 8,000 × 25 ÷ 100 = 2,000.
                dblAmt = (dblURPOfSubsi * IsDBNumberNull(txtPercentage.Text)) / 100
                ' Math.Round defaults to banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
                dblAmt = Math.Round(dblAmt, 0)
                txtURPRecongBF.Text = FormatNumber(dblAmt, False)

                'compute
                ps_ComputeAmt()
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
