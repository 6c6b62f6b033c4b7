Partial Class Trx_Interco
    Inherits DrateTix.bsForm

    Friend WithEvents lblTop As System.Windows.Forms.Label
    Friend WithEvents lblIntercoDesc As System.Windows.Forms.Label
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents cboAggregate As DrateTix.FMerge_LookUp
    Friend WithEvents lblAggregateCode As System.Windows.Forms.Label
    Friend WithEvents txtAggregate As DrateTix.FMerge_TextBox
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents cboInvestingCo As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents lblBottom As System.Windows.Forms.Label
    Friend WithEvents dgDetailEntry As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents numPercentage As DrateTix.FMerge_NumberBox
    Friend WithEvents chkIsGroup As System.Windows.Forms.CheckBox
    Friend WithEvents txtIntercoDesc As DrateTix.FMerge_TextBox
    Friend WithEvents TabEntityCOASelection As System.Windows.Forms.TabControl
    Friend WithEvents TabpEntity As System.Windows.Forms.TabPage
    Friend WithEvents TabpCOA As System.Windows.Forms.TabPage
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboFilterEntity As DrateTix.FMerge_LookUp
    Friend WithEvents lblInterCoMatchEntity As System.Windows.Forms.Label
    Friend WithEvents chkSegment As System.Windows.Forms.CheckBox
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents TabpCOAJournal As System.Windows.Forms.TabPage
    Friend WithEvents dgCOAJournal As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents ChkReminder As System.Windows.Forms.CheckBox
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
    Friend WithEvents chkAutoReversal As System.Windows.Forms.CheckBox
End Class
