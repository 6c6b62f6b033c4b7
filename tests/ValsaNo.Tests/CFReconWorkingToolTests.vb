' Opens the real reconciliation tool and error-track forms and reaches their private state through
' reflection. A private DataSet field is replaced, protected On... handlers are invoked in place
' of user clicks, and the form's private ErrorProvider field is read. gf_InitializeDGV is called
' on the same data set the field holds, so the grid rows and the field agree before the Detail
' click.
Imports System.Reflection

''' <summary>
''' The reconciliation working tool's Detail button shows a sub-category's movement from the
''' figures Retrieve All already holds.
''' </summary>
Public Class CFReconWorkingToolTests

    <Fact>
    Public Sub DetailButtonShowsTheSubCategoryMovementOnTheMovementTab()
        Using frm As New ValsaNo.Trx_CFReconWorkingTool
            Dim dgv As DataGridView = frm.Controls.Find("dgvReconWorking", True)(0)
            Dim cboSubCategory As DrateTix.FMerge_LookUp = frm.Controls.Find("cboSubCategory", True)(0)
            Dim tab As TabControl = frm.Controls.Find("tabCFReconWorking", True)(0)

            ' The working data set as Retrieve All names it: movement rows by header (1 operating,
            ' 3 investing, 4 financing) and type (100 external, 200 internal), and one compute row.
            Dim ds As New DataSet
            ' These table names must match the ones the form reads from lDSCFReconWork. The
            ' movement rows for sub-category 7 give operating 100 + 50 = 150, investing 80 and
            ' financing 40.
            Dim dtMov As DataTable = ds.Tables.Add("dtCFReconWorkTool_Mov")
            dtMov.Columns.Add("Fin_HeaderCode") : dtMov.Columns.Add("Fin_SubCategoryCode") : dtMov.Columns.Add("CFMvType") : dtMov.Columns.Add("Amount", GetType(Double))
            dtMov.Rows.Add("1", "7", "100", 100) : dtMov.Rows.Add("1", "7", "200", 50) : dtMov.Rows.Add("3", "7", "100", 80) : dtMov.Rows.Add("4", "7", "200", 40)
            Dim dtCompute As DataTable = ds.Tables.Add("dtCFReconWorkTool_Compute")
            For Each sCol As String In New String() {"Fin_SubCategoryCode", "SubCategoryCode", "SubCategory", "GroupType"}
                dtCompute.Columns.Add(sCol)
            Next
            For Each sCol As String In New String() {"TotalBegin", "TotalEnd", "BEMov", "CFMov", "CFTrf", "NonCash", "NCIAcqDisp", "Forex", "WorkingCap", "Variance", "ABSVar"}
                dtCompute.Columns.Add(sCol, GetType(Double))
            Next
            ' Values follow column order: BEMov 500, CFMov 0, CFTrf 20, NonCash 10, NCIAcqDisp 5,
            ' Forex 15, WorkingCap 210, and Variance and ABSVar both 0.
            dtCompute.Rows.Add("7", "S07", "Trade receivables", "1", 0, 0, 500, 0, 20, 10, 5, 15, 210, 0, 0)
            ' Writes the private lDSCFReconWork field, so the Detail handler works from this data
            ' set without touching a database.
            frm.GetType().GetField("lDSCFReconWork", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(frm, ds)
            Dim dtSubCat As New DataTable
            dtSubCat.Columns.Add("Fin_SubCategoryCode") : dtSubCat.Columns.Add("Description")
            dtSubCat.Rows.Add("7", "Trade receivables")
            ' The sub-category lookup needs a row with code 7 for the handler to select; the
            ' assertion below reads it back through Text("Fin_SubCategoryCode").
            cboSubCategory.LookupDataBinding = dtSubCat
            Call New ValsaNo.clsTrxCFReconWorkingTool().gf_InitializeDGV(ds, dgv, New DrateTix.FMerge_LookUp, New CheckBox)

            ' Invokes the grid's protected OnCellClick for row 0 in the Detail column, which
            ' raises CellClick the way a user click would.
            GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv, New Object() {New DataGridViewCellEventArgs(dgv.Columns("Detail").Index, 0)})

            Assert.Equal("TabMov", tab.SelectedTab.Name)
            Assert.Equal("7", cboSubCategory.Text("Fin_SubCategoryCode"))
            ' The operating movement sums both header 1 rows for sub-category 7 regardless of
            ' type: 100 + 50 = 150.
            Assert.Equal(150.0, CDbl(frm.Controls.Find("txtMovCFOperatingActivity", True)(0).Text))
            ' 500 less operating 150, investing 80, financing 40, transfer 20, non-cash 10 and NCI 5,
            ' plus forex 15, leaves 210, all of it working capital.
            Assert.Equal(210.0, CDbl(frm.Controls.Find("txtMovSubTotal", True)(0).Text))
            ' The subtotal of 210 equals WorkingCap 210, so the net variance shown is 0.
            Assert.Equal(0.0, CDbl(frm.Controls.Find("txtMovNetVariance", True)(0).Text))
        End Using
    End Sub

    <Fact>
    Public Sub GenerateCodeAsksForTheDataTypeBeforeMakingACode()
        Using frm As New ValsaNo.Trx_CFReconWorkingTool
            Dim btnGenerateCode As Button = frm.Controls.Find("btnGenerateCode", True)(0)
            Dim cboOptionType As Control = frm.Controls.Find("cboOptionType", True)(0)
            ' Clicks Generate Code with no option type chosen. OnClick is protected on Button,
            ' hence the reflection.
            GetType(Button).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(btnGenerateCode, New Object() {EventArgs.Empty})

            ' This form keeps its ErrorProvider in a private field, whereas the wizard forms
            ' expose theirs as a non-public property.
            Dim ep As ErrorProvider = frm.GetType().GetField("ErrorProvider", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
            Assert.Equal("Please define the data.", ep.GetError(cboOptionType))
            Assert.Equal("", frm.Controls.Find("txtCode", True)(0).Text)
        End Using
    End Sub

    <Fact>
    Public Sub ErrorTrackToolKeepsAllSubCategoriesApartFromTheCategoryAndVarianceFilters()
        Using frm As New ValsaNo.Rpt_CF_W_Recon_ErrorTrack_Tool
            Dim chkAllSubCat As CheckBox = frm.Controls.Find("chkAllSubCat", True)(0)
            Dim chkEntityVariance As CheckBox = frm.Controls.Find("chkEntityVariance", True)(0)
            ' An entity is set first so that the later group choice has something to clear.
            frm.Controls.Find("cboEntity", True)(0).Text = "Entity A"
            chkAllSubCat.Checked = True
            ' Choosing a group clears the entity box.
            frm.Controls.Find("cboGroup", True)(0).Text = "Group A"
            ' With all sub-categories ticked and a group chosen, the entity variance filter is
            ' disabled.
            Assert.False(chkEntityVariance.Enabled)

            chkAllSubCat.Checked = False
            Assert.True(chkEntityVariance.Enabled)
            ' After the untick, entity variance is enabled again while the sub-category lookup
            ' stays disabled.
            Assert.False(frm.Controls.Find("cboSubCategory", True)(0).Enabled)
        End Using
    End Sub

End Class
