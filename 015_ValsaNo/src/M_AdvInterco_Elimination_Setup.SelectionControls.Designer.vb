Partial Class M_AdvInterco_Elimination_Setup
    Inherits DrateTix.bsForm

    Friend WithEvents lblDefineEntity As System.Windows.Forms.Label
    Friend WithEvents lblIntercoDesc As System.Windows.Forms.Label
    Friend WithEvents lblRevenueAggregateCode As System.Windows.Forms.Label
    Friend WithEvents cboAggregate As DrateTix.FMerge_LookUp
    Friend WithEvents lblAggregateCode As System.Windows.Forms.Label
    Friend WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntityInventorySelect As System.Windows.Forms.Label
    Friend WithEvents dgDetailEntry As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkIsGroup As System.Windows.Forms.CheckBox
    Friend WithEvents txtIntercoDesc As DrateTix.FMerge_TextBox
    Friend WithEvents TabEntityCOASelection As System.Windows.Forms.TabControl
    Friend WithEvents TabpEntity As System.Windows.Forms.TabPage
    Friend WithEvents TabpCOA As System.Windows.Forms.TabPage
    Friend WithEvents dgCOA As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgCOAAll As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkRevenueSegment As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents TabpCOAJournal As System.Windows.Forms.TabPage
    Friend WithEvents dgCOAJournal As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents ChkRevenueReminder As System.Windows.Forms.CheckBox
    Friend WithEvents TabpCOADefault As System.Windows.Forms.TabPage
    Friend WithEvents dgCOASelect As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnAutoGen As System.Windows.Forms.Button
    Friend WithEvents TabpCOAExclude As System.Windows.Forms.TabPage
    Friend WithEvents dgCOAExclude As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblTracehold As System.Windows.Forms.Label
    Friend WithEvents numTracehold As DrateTix.FMerge_NumberBox
    Friend WithEvents TabEntityExclude As System.Windows.Forms.TabPage
    Friend WithEvents chkOverWrite As System.Windows.Forms.CheckBox
    Friend WithEvents dgEntityExclude As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnGenExclusion As System.Windows.Forms.Button
    Friend WithEvents chkLockUnselect As System.Windows.Forms.CheckBox
    Friend WithEvents chkRevenueAutoReversal As System.Windows.Forms.CheckBox
    Public WithEvents chkRevenueReclassType As System.Windows.Forms.CheckBox
    Friend WithEvents cboAllocateSegment As DrateTix.FMerge_LookUp
    Friend WithEvents lblAllocateSegment As System.Windows.Forms.Label
    Friend WithEvents cboSegmentAllocateVariance As DrateTix.FMerge_LookUp
    Friend WithEvents lblSegmentAllocateVariance As System.Windows.Forms.Label
    Friend WithEvents TabpSetting As System.Windows.Forms.TabPage
    Friend WithEvents lblDefineEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityInventorySelectLine As System.Windows.Forms.Label
End Class
