' Edits how the unamortised unrealised profit of one revise period is spread over its remaining
' useful life. The constructor copies the brought-forward, adjustment and disposal amounts, the
' useful-life counts and the tax rate code into fields. On load the form shows the net amount and
' resets the per-period fields. The refresh buttons, or unticking the manual checkbox, derive the
' per-period and last-period amounts from that net amount. Saving validates them, passes
' everything to the edit-amortisation business object, then rebuilds the useful-life table.
' Closing only hides the form, so its public fields stay readable afterwards.
Option Strict Off
Option Explicit On
Imports DrateTix.FMerge_TextBox
Imports FMergeBusiness
Public Class M_InvTranSetup_EditAmo

#Region "Initialization of variables"
#Region "Class level declaration"
    'Business class
    Dim pclsMInvTranSetupEditAmo As New clsMInvTranSetupEditAmo()
    Dim pclsInterco_TaxRate_Setup As New clsInterco_TaxRate_Setup()
    Dim pclsMInvTranSetupMain As New clsMInvTranSetupMain
#End Region

#Region "Module level variables"
    Dim sFinTaxRateCode As String
    Dim numEditAmoBFAmount As Double
    Dim numEditAmoAdjustAmt As Double
    Dim numDeferTaxAdjAmt As Double
    Dim numDispAmoAmt As Double
    Dim numDispDTAAmt As Double
    Dim sFinEditAmoFinCode As String
    Dim sReviseYear As String
    Dim sRevisePeriod As String
    Dim sReviveFinPeriodCode As String
    Dim iClickTime As Integer
    Dim iEditTotalUsefulLife As Integer
    Dim iEditPeriodLapse As Integer
    Dim iEditRemainUsefulLife As Integer
    ''' <summary>
    ''' Declared Integer, so the amounts last saved from the text boxes are kept as whole numbers;
    ''' validation on save and on last-period refresh compares against them.
    ''' </summary>
    Public iLatestEditChangeEachPeriodAmt As Integer
    Public iLatestEditChangeLastPeriodAmt As Integer
    Public dsEditAmoAmortize As DataSet
    Public dtEditUsefulLife As DataTable
#End Region
#End Region
    ''' <summary>
    ''' Replaced in the constructor by the caller's checkbox, so the caller's infinite-life state
    ''' decides whether amounts are derived.
    ''' </summary>
    Dim chkEditInfiniteUsefulLife As New CheckBox
    Dim ErrorProvider As New ErrorProvider
    ''' <summary>
    ''' Tracks edits inside this form; blnDirty is the public flag set from it on save or cleared on
    ''' discard.
    ''' </summary>
    Private mblnDirty As clsData.Modified
    Public blnDirty As Boolean = False
    Public blnFullyDisp As Boolean

    ''' <summary>
    ''' The ByRef parameters are only read. The DataSet, DataTable and CheckBox are object
    ''' references, so the form works on the caller's instances, not copies.
    ''' </summary>
    Public Sub New(ByRef objBFAmount As Double, ByRef objFinCode As String, ByRef objAdjustAmount As Double, ByRef objTotalUsefulLife As Integer, ByRef objPeriodLapse As Integer, ByRef objRemainUsefulLife As Integer,
                   ByRef objAmortize As DataSet, ByRef objRevisePeriodDesc As String, ByRef objReviseYearDesc As String, ByRef objRevisePeriodCode As String, ByRef objFinTaxRateCode As String, ByRef objDeferTaxAdjAmt As Double,
                   ByRef objDatatable As DataTable, ByRef objInfiniteUsefulLife As CheckBox, ByRef objDispAmt As Double, ByRef objDispDTAAmt As Double, ByRef objFullyDisp As Boolean)
        InitializeComponent()
        sFinEditAmoFinCode = objFinCode
        sReviseYear = objReviseYearDesc
        sRevisePeriod = objRevisePeriodDesc
        sReviveFinPeriodCode = objRevisePeriodCode
        sFinTaxRateCode = objFinTaxRateCode
        numEditAmoBFAmount = objBFAmount
        numEditAmoAdjustAmt = objAdjustAmount
        numDispAmoAmt = objDispAmt
        numDeferTaxAdjAmt = objDeferTaxAdjAmt
        numDispDTAAmt = objDispDTAAmt
        iEditTotalUsefulLife = objTotalUsefulLife
        iEditPeriodLapse = objPeriodLapse
        iEditRemainUsefulLife = objRemainUsefulLife
        dsEditAmoAmortize = objAmortize
        dtEditUsefulLife = objDatatable
        chkEditInfiniteUsefulLife = objInfiniteUsefulLife
        blnFullyDisp = objFullyDisp
    End Sub

    Private Sub M_InvTranSetup_EditAmo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call gs_FormLoadDetail()
    End Sub

    Sub gs_FormLoadDetail()
        ' Net amount is brought-forward plus adjustment minus disposed, e.g. 1200 + 300 - 300 =
        ' 1200.
        txtEditUnamorUnrealProf.Text = clsExtended.FormatNumber(numEditAmoBFAmount + numEditAmoAdjustAmt - numDispAmoAmt, False)
        txtEditAmoYear.Text = sReviseYear
        txtEditAmoPeriod.Text = sRevisePeriod
        Call clearAmortised()
        ' Setting the text boxes in clearAmortised can raise TextChanged and mark the form
        ' modified, so the flag is reset after it.
        mblnDirty = clsData.Modified._NotModify
    End Sub

    Private Sub M_InvTranSetup_EditAmo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The permission check runs once the form is visible, and the form closes at once when
        ' viewing is not allowed.
        If clsData.gf_ValidateAllowViewForm("AdvInterCoSetup", clsData.UserGroupId, False) = False Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        If clsData.gf_ValidateAllowSaveForm("AdvInterCoSetup", clsData.UserGroupId) Then
            If gs_SaveRecord() = True Then
                If mblnDirty = clsData.Modified._Modified Then blnDirty = True
                ' Hidden rather than closed so the caller can still read blnDirty and the latest
                ' amounts.
                Me.Hide()
            End If
        End If
    End Sub

    Public Function gs_SaveRecord() As Boolean
        gs_SaveRecord = False
        If pclsMInvTranSetupMain.gf_ValidateEditEachLastPeriodAmt(ErrorProvider, txtEditUnamorUnrealProf, iEditRemainUsefulLife, txtEditAmoPerPeriod, txtEditAmoLastPeriod, chkManualAmt,
                                                                  clsExtended.IsDBNumberNull(txtEditAmoPerPeriod.Text), iLatestEditChangeLastPeriodAmt, False, chkEditInfiniteUsefulLife, blnFullyDisp) Then
            ' Runs only when validation passes; otherwise the function stays False and the form
            ' stays open.
            Call pclsMInvTranSetupEditAmo.gf_SaveRecord(sFinEditAmoFinCode, iEditTotalUsefulLife, iEditPeriodLapse, iEditRemainUsefulLife, numEditAmoBFAmount, numEditAmoAdjustAmt,
                                                        sReviveFinPeriodCode, txtEditAmoPerPeriod, txtEditAmoLastPeriod, sFinTaxRateCode, numDeferTaxAdjAmt, dsEditAmoAmortize,
                                                        chkManualAmt, numDispAmoAmt, numDispDTAAmt)
            ' Recording the saved amounts gives later validations their comparison values.
            iLatestEditChangeEachPeriodAmt = clsExtended.IsDBNumberNull(txtEditAmoPerPeriod.Text)
            iLatestEditChangeLastPeriodAmt = clsExtended.IsDBNumberNull(txtEditAmoLastPeriod.Text)
            ' Rebuilds the useful-life table from the same net amount shown on load.
            pclsMInvTranSetupMain.gs_InitializeUsefulLifeTableData(sReviveFinPeriodCode, dtEditUsefulLife, iEditTotalUsefulLife, iEditPeriodLapse, iEditRemainUsefulLife,
                                                                   numEditAmoBFAmount + numEditAmoAdjustAmt - numDispAmoAmt, chkManualAmt)
            blnDirty = True
            gs_SaveRecord = True
        End If
    End Function

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' A Yes answer takes the save-and-close path, which hides the form only if the save
        ' succeeds. Any other answer drops the edits and hides.
        If clsData.gf_CloseForm(mblnDirty) = Windows.Forms.DialogResult.Yes Then
            tlbBsForm_ToolBarbtnSaveNClose_Click()
            Exit Sub
        End If
        mblnDirty = clsData.Modified._NotModify
        blnDirty = False
        Me.Hide()
    End Sub

    Private Sub btnEditPerPeriodRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditPerPeriodRefresh.Click
        Try
            ' Any exception is swallowed, so a failed check or calculation leaves the fields
            ' unchanged.
            If pclsMInvTranSetupEditAmo.gf_ValidateBatchProcessUserSecurities Then
                Call ps_PerPeriodRefresh_Click()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ps_PerPeriodRefresh_Click()
        Dim numTempPerPeriodAmt As Double
        If chkEditInfiniteUsefulLife.Checked = False Then
            ' Text converts to a number implicitly, and the result is rounded to a whole amount,
            ' e.g. 1000 / 3 = 333.33 becomes 333. With infinite useful life nothing is derived.
            numTempPerPeriodAmt = txtEditUnamorUnrealProf.Text / iEditRemainUsefulLife
            numTempPerPeriodAmt = System.Math.Round(numTempPerPeriodAmt)
            txtEditAmoPerPeriod.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numTempPerPeriodAmt), False)
        End If
    End Sub

    Private Sub btnEditLastPeriodRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditLastPeriodRefresh.Click
        Try
            If pclsMInvTranSetupEditAmo.gf_ValidateBatchProcessUserSecurities Then
                If pclsMInvTranSetupMain.gf_ValidateEditEachPeriodAmt(ErrorProvider, txtEditUnamorUnrealProf, iEditRemainUsefulLife, txtEditAmoPerPeriod, txtEditAmoLastPeriod, chkManualAmt,
                                                                      iLatestEditChangeEachPeriodAmt, iLatestEditChangeLastPeriodAmt, False, chkEditInfiniteUsefulLife) Then
                    ps_LastPeriodRefresh_Click()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ps_LastPeriodRefresh_Click()
        Dim numTempLastPeriodAmt As Double = 0
        Dim numTotalAmt As Double
        Dim dtEachPeriodAmt As DataTable
        If chkEditInfiniteUsefulLife.Checked = False Then
            If chkManualAmt.Checked Then
                ' The last period takes whatever remains, absorbing rounding, e.g. 1000 - 333 * (3
                ' - 1) = 334.
                numTempLastPeriodAmt = txtEditUnamorUnrealProf.Text - (txtEditAmoPerPeriod.Text * (iEditRemainUsefulLife - 1))
            Else
                ' The returned number is used as a condition, so a nonzero per-period amount takes
                ' the table path. A zero amount falls to the formula, which then gives the whole
                ' net amount.
                If clsExtended.IsDBNumberNull(txtEditAmoPerPeriod.Text) Then
                    'Get total all periods except last period
                    dtEachPeriodAmt = New DataTable
                    pclsMInvTranSetupMain.gs_ComputeEachPeriodAmtTable(dtEachPeriodAmt, iEditRemainUsefulLife, clsExtended.IsDBNumberNull(txtEditUnamorUnrealProf.Text))
                    numTotalAmt = 0
                    If dtEachPeriodAmt.Rows.Count > 0 Then
                        ' An empty table leaves the total at 0, so the last period gets the whole
                        ' net amount.
                        numTotalAmt = dtEachPeriodAmt.Compute("SUM(AmortisedAmt)", "")
                    End If
                    'Subtract from Unamortised Unrealised profit
                    numTempLastPeriodAmt = txtEditUnamorUnrealProf.Text - numTotalAmt
                Else
                    numTempLastPeriodAmt = txtEditUnamorUnrealProf.Text - (txtEditAmoPerPeriod.Text * (iEditRemainUsefulLife - 1))
                End If
            End If
        End If
        ' Runs even with infinite useful life, writing 0 to the last-period box.
        txtEditAmoLastPeriod.Text = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(numTempLastPeriodAmt), False)
    End Sub

    Private Sub numberbox_TextChanged(sender As Object, e As EventArgs) Handles txtEditAmoLastPeriod.TextChanged, txtEditAmoPerPeriod.TextChanged
        ' Any change to either amount, whether typed or set by code, marks the form modified.
        mblnDirty = clsData.Modified._Modified
    End Sub

    Private Sub clearAmortised()
        ' Both amounts start at 0 and are locked until manual entry is chosen.
        txtEditAmoPerPeriod.Text = "0"
        txtEditAmoPerPeriod.Enabled = False
        txtEditAmoLastPeriod.Text = "0"
        txtEditAmoLastPeriod.Enabled = False
        chkManualAmt.Checked = False
    End Sub

    Private Sub chkManualAmt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkManualAmt.CheckedChanged
        Try
            mblnDirty = clsData.Modified._Modified
            ErrorProvider.Clear()
            ' Manual mode unlocks both amounts for typing. Leaving it locks them and recalculates,
            ' per-period first because the last-period formula reads that box.
            If chkManualAmt.Checked Then
                txtEditAmoPerPeriod.Enabled = True
                txtEditAmoLastPeriod.Enabled = True
            Else
                txtEditAmoPerPeriod.Enabled = False
                txtEditAmoLastPeriod.Enabled = False
                Call ps_PerPeriodRefresh_Click()
                Call ps_LastPeriodRefresh_Click()
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
