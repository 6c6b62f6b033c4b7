Partial Class M_AdvInterco_Elimination_Asso
    Inherits DrateTix.bsForm

    Friend WithEvents lblDefineEntity As System.Windows.Forms.Label
    Friend WithEvents lblIntercoDesc As System.Windows.Forms.Label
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
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents TabpCOADefault As System.Windows.Forms.TabPage
    Friend WithEvents dgCOASelect As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnAutoGen As System.Windows.Forms.Button
    Friend WithEvents TabpCOAExclude As System.Windows.Forms.TabPage
    Friend WithEvents dgCOAExclude As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents TabEntityExclude As System.Windows.Forms.TabPage
    Friend WithEvents chkOverWrite As System.Windows.Forms.CheckBox
    Friend WithEvents dgEntityExclude As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents btnGenExclusion As System.Windows.Forms.Button
    Friend WithEvents chkLockUnselect As System.Windows.Forms.CheckBox
    Friend WithEvents cboAllocateSegment As DrateTix.FMerge_LookUp
    Friend WithEvents lblAllocateSegment As System.Windows.Forms.Label
    Friend WithEvents TabpSetting As System.Windows.Forms.TabPage
    Friend WithEvents lblDefineEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntityInventorySelectLine As System.Windows.Forms.Label
    Friend WithEvents lblUnrealProfJournalLine As System.Windows.Forms.Label
    Friend WithEvents lblUnrealProfJournal As System.Windows.Forms.Label
    Public WithEvents chkUnrealProfReclassType As System.Windows.Forms.CheckBox
    Friend WithEvents chkUnrealProfAutoReversal As System.Windows.Forms.CheckBox
    Friend WithEvents ChkUnrealProfReminder As System.Windows.Forms.CheckBox
    Friend WithEvents txtUnrealProfitAggregateCode As DrateTix.FMerge_TextBox
    Friend WithEvents lblUnrealProfitAggregateCode As System.Windows.Forms.Label
    Friend WithEvents TabpShareholdingPercentage As System.Windows.Forms.TabPage
    Friend WithEvents btnElimination As System.Windows.Forms.Button
    Friend WithEvents dgvShareholding As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkInvLockUnselect As System.Windows.Forms.CheckBox
    Friend WithEvents chkInvSelectAll As System.Windows.Forms.CheckBox

End Class
