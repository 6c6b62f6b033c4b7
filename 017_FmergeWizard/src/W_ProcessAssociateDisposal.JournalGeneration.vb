Option Explicit On

Imports System.IO
Imports DrateTix
Imports FMergeBusiness

Partial Public Class W_ProcessAssociateDisposal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The associates and JV equity buttons choose which group accounts fill the investment, share of
    ''' result and tax lookups checked in step 4.
    ''' </summary>
    Private Sub rbtnTransactionType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnAssociates.CheckedChanged, rbtnJVEquity.CheckedChanged
        Call pclsWProcessAssociate.gf_IntializeForm(rbtnAssociates.Checked, cboInvestmentCOA, cboPnlCOA, cboTaxCOA)
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' On cancel the previous location is kept.
        If OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtLocation.Text = OpenFileDialog.FileName
        End If
    End Sub

    Private Sub btnSetDefaultDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetDefaultDir.Click
        ' The folder of the chosen file is kept under this form's name and the assembly name.
        If pclsWProcessAssociateTB.gf_Validate(Me.ErrorProvider, txtLocation) Then
            Dim aFileInfo As New FileInfo(txtLocation.Text)
            ' A folder, as Load fills the box, is stored as it is.
            Dim sDir As String = If(Directory.Exists(txtLocation.Text), txtLocation.Text, aFileInfo.DirectoryName)
            clsData.gf_SetDefaultDir(sDir, Me.Name, currentAssemblyFullName)
            OpenFileDialog.InitialDirectory = sDir
        End If
    End Sub

    ''' <summary>
    ''' Imports the disposal trial balance at the disposal date, then generates the disposal journal
    ''' for the shares disposed out of the shares issued and opens it in the journal entry screen.
    ''' A failed import or generation returns to the processing type page.
    ''' </summary>
    Private Sub gf_GenerateJournal()
        Dim sEntityCode As String
        Dim decPercentage As Decimal

        Try
            sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            clsConnection.gf_BeginTrans()
            If pclsWProcessAssociateDisposal.gf_ClearDuplicateAssociateTB(sEntityCode, DispDate) = False OrElse _
               pclsWProcessAssociateDisposal.gf_ImportDisposalTB(txtLocation, sEntityCode, DispDate, cboGroup, txtPLCurRate, txtCurRate, lExcelDataset) = False Then
                clsConnection.gf_RollbackTrans()
                WizardStep0.NextTo(WizardStep2)
                WizardStep0.IsCancel = True
                Exit Sub
            End If
            clsConnection.gf_CommitTrans()
            ProgressBarCOA.Value = ProgressBarCOA.Value + 1

            ' The share disposed as a percentage of the shares issued, e.g. 2,500 of 10,000 is 25.
            decPercentage = clsExtended.IsDBNumberNull(numSubsiSharePurchase.Text) / clsExtended.IsDBNumberNull(numShareholding.Text) * 100

            Dim dgvResult As New FMerge_DataGridViewEntry
            With dgvResult
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End With
            ' The wizard grid layout (debit and credit in cells 5 and 6) is the supporting schedule
            ' layout of the journal lines.
            pclsWProcessOBTB.gf_WizardAcqInitialize(dgvResult, cboEntity, Nothing, Nothing, 0, "", "")
            dgvResult.Enabled = False
            If pclsWProcessAssociateDisposal.gf_GenerateJournal(cboEntity, cboGroup, dtpDate, decPercentage, cboInvestmentCOA, cboPnlCOA, cboTaxCOA, dgvResult, True) = False Then
                WizardStep0.NextTo(WizardStep2)
                WizardStep0.IsCancel = True
                Exit Sub
            End If
            ProgressBarCOA.Value = ProgressBarCOA.Value + 1
            WizardStep0.NextTo(WizardStep6)

            ' The journal screen opens only when the journal produced at least one line.
            If dgvResult.RowCount > 0 Then
                Dim strDllClass As String = "ObreRix"
                Dim strClass As String = "Trx_JournalEntry"
                Dim c As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(strDllClass & ".exe")
                Dim t As Type = c.GetType(strDllClass & "." & strClass, True, True)
                Dim frm As Form = CType(Activator.CreateInstance(t), Form)
                frm.StartPosition = FormStartPosition.CenterScreen
                CallByName(frm, "gf_LoadWizardResult", CallType.Method, dgvResult, cboEntity, cboGroup, dtpDate, txtAggregateCode2.Text)
            End If
            ProgressBarCOA.Value = 0
            ProgressBarCOA.Visible = False
        Catch ex As Exception
        End Try
    End Sub

End Class
