Partial Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.chkDoNotRemove = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.lblBatch = New System.Windows.Forms.Label()
        Me.cboBatch = New DrateTix.FMerge_LookUp()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtImportLocation = New DrateTix.FMerge_TextBox()
        Me.lblDirectory = New System.Windows.Forms.Label()
        Me.ChkAll = New System.Windows.Forms.CheckBox()
        Me.lblDetailLine = New System.Windows.Forms.Label()
        Me.chkShowAll = New System.Windows.Forms.CheckBox()
        Me.lblDetail = New System.Windows.Forms.Label()
        Me.dgvDetails = New DrateTix.FMerge_DataGridViewEntry(Me.components)
        Me.txtFileName = New DrateTix.FMerge_TextBox()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.chkDefaultName = New System.Windows.Forms.CheckBox()
        Me.lblSuffix = New System.Windows.Forms.Label()
        Me.txtSuffix = New DrateTix.FMerge_TextBox()
        Me.cboEntity = New DrateTix.FMerge_LookUp()
        Me.cboGroup = New DrateTix.FMerge_LookUp()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblEntity = New System.Windows.Forms.Label()
        Me.txtPrefix = New DrateTix.FMerge_TextBox()
        Me.lblPrefix = New System.Windows.Forms.Label()
        Me.tabRptPackage = New System.Windows.Forms.TabControl()
        Me.Tab00 = New System.Windows.Forms.TabPage()
        Me.bpnlTab00 = New VbPowerPack.BlendPanel()
        Me.lblTab00TitleLine = New System.Windows.Forms.Label()
        Me.lblTab00Title = New System.Windows.Forms.Label()
        Me.Tab01 = New System.Windows.Forms.TabPage()
        Me.bpnlTab01 = New VbPowerPack.BlendPanel()
        Me.lblTab01TitleLine = New System.Windows.Forms.Label()
        Me.lblTab01Title = New System.Windows.Forms.Label()
        Me.cboFormatType1 = New DrateTix.FMerge_LookUp()
        Me.lblFormatType1 = New System.Windows.Forms.Label()
        Me.chkCustomDetailTotalOnly1 = New System.Windows.Forms.CheckBox()
        Me.lblFilterOptionLine1 = New System.Windows.Forms.Label()
        Me.lblReportTypeLine1 = New System.Windows.Forms.Label()
        Me.cboDetails1 = New DrateTix.FMerge_LookUp()
        Me.lblDetails1 = New System.Windows.Forms.Label()
        Me.rdAnalysisComparison1 = New System.Windows.Forms.RadioButton()
        Me.cboFromPeriod1 = New DrateTix.FMerge_LookUp()
        Me.chkCompare1 = New System.Windows.Forms.CheckBox()
        Me.rdAnalysisQuarterly1 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly1 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate1 = New System.Windows.Forms.RadioButton()
        Me.lblReportType1 = New System.Windows.Forms.Label()
        Me.cboLevel1 = New DrateTix.FMerge_LookUp()
        Me.lblLevel1 = New System.Windows.Forms.Label()
        Me.chkRemoveZero1 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail1 = New System.Windows.Forms.CheckBox()
        Me.lblFromPeriod1 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod1 = New System.Windows.Forms.Label()
        Me.Tab02 = New System.Windows.Forms.TabPage()
        Me.bpnlTab02 = New VbPowerPack.BlendPanel()
        Me.lblTab02TitleLine = New System.Windows.Forms.Label()
        Me.lblTab02Title = New System.Windows.Forms.Label()
        Me.cboFormatType2 = New DrateTix.FMerge_LookUp()
        Me.lblFormatType2 = New System.Windows.Forms.Label()
        Me.cboLevel2 = New DrateTix.FMerge_LookUp()
        Me.lblLevel2 = New System.Windows.Forms.Label()
        Me.chkCustomDetailTotalOnly2 = New System.Windows.Forms.CheckBox()
        Me.lblFilterOptionLine2 = New System.Windows.Forms.Label()
        Me.lblReportTypeLine2 = New System.Windows.Forms.Label()
        Me.cboDetails2 = New DrateTix.FMerge_LookUp()
        Me.lblDetails2 = New System.Windows.Forms.Label()
        Me.rdAnalysisComparison2 = New System.Windows.Forms.RadioButton()
        Me.cboFromPeriod2 = New DrateTix.FMerge_LookUp()
        Me.chkCompare2 = New System.Windows.Forms.CheckBox()
        Me.rdAnalysisQuarterly2 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly2 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate2 = New System.Windows.Forms.RadioButton()
        Me.lblReportType2 = New System.Windows.Forms.Label()
        Me.chkRemoveZero2 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail2 = New System.Windows.Forms.CheckBox()
        Me.lblFromPeriod2 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod2 = New System.Windows.Forms.Label()
        Me.Tab03 = New System.Windows.Forms.TabPage()
        Me.bpnlTab03 = New VbPowerPack.BlendPanel()
        Me.lblTab03TitleLine = New System.Windows.Forms.Label()
        Me.lblTab03Title = New System.Windows.Forms.Label()
        Me.cboFormatType3 = New DrateTix.FMerge_LookUp()
        Me.lblFormatType3 = New System.Windows.Forms.Label()
        Me.chkCustomDetailTotalOnly3 = New System.Windows.Forms.CheckBox()
        Me.lblFilterOptionLine3 = New System.Windows.Forms.Label()
        Me.lblReportTypeLine3 = New System.Windows.Forms.Label()
        Me.cboDetails3 = New DrateTix.FMerge_LookUp()
        Me.lblDetails3 = New System.Windows.Forms.Label()
        Me.rdAnalysisComparison3 = New System.Windows.Forms.RadioButton()
        Me.cboFromPeriod3 = New DrateTix.FMerge_LookUp()
        Me.chkCompare3 = New System.Windows.Forms.CheckBox()
        Me.rdAnalysisQuarterly3 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly3 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate3 = New System.Windows.Forms.RadioButton()
        Me.lblReportType3 = New System.Windows.Forms.Label()
        Me.cboLevel3 = New DrateTix.FMerge_LookUp()
        Me.lblLevel3 = New System.Windows.Forms.Label()
        Me.chkRemoveZero3 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail3 = New System.Windows.Forms.CheckBox()
        Me.lblFromPeriod3 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod3 = New System.Windows.Forms.Label()
        Me.Tab04 = New System.Windows.Forms.TabPage()
        Me.bpnlTab04 = New VbPowerPack.BlendPanel()
        Me.lblTab04TitleLine = New System.Windows.Forms.Label()
        Me.lblTab04Title = New System.Windows.Forms.Label()
        Me.cboFormatType4 = New DrateTix.FMerge_LookUp()
        Me.lblFormatType4 = New System.Windows.Forms.Label()
        Me.rdMultipleQuarterly4 = New System.Windows.Forms.RadioButton()
        Me.chkCustomDetailTotalOnly4 = New System.Windows.Forms.CheckBox()
        Me.cboDetails4 = New DrateTix.FMerge_LookUp()
        Me.lblDetails4 = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine4 = New System.Windows.Forms.Label()
        Me.lblReportTypeLine4 = New System.Windows.Forms.Label()
        Me.rdAnalysisComparisonYTD4 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisComparison4 = New System.Windows.Forms.RadioButton()
        Me.chkCompare4 = New System.Windows.Forms.CheckBox()
        Me.rdYearToQuarter4 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisQuarterly4 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly4 = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod4 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate4 = New System.Windows.Forms.RadioButton()
        Me.lblReportType4 = New System.Windows.Forms.Label()
        Me.cboLevel4 = New DrateTix.FMerge_LookUp()
        Me.lblLevel4 = New System.Windows.Forms.Label()
        Me.chkRemoveZero4 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail4 = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod4 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod4 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod4 = New System.Windows.Forms.Label()
        Me.Tab05 = New System.Windows.Forms.TabPage()
        Me.bpnlTab05 = New VbPowerPack.BlendPanel()
        Me.lblTab05TitleLine = New System.Windows.Forms.Label()
        Me.lblTab05Title = New System.Windows.Forms.Label()
        Me.cboFormatType5 = New DrateTix.FMerge_LookUp()
        Me.lblFormatType5 = New System.Windows.Forms.Label()
        Me.rdMultipleQuarterly5 = New System.Windows.Forms.RadioButton()
        Me.chkCustomDetailTotalOnly5 = New System.Windows.Forms.CheckBox()
        Me.cboDetails5 = New DrateTix.FMerge_LookUp()
        Me.lblDetails5 = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine5 = New System.Windows.Forms.Label()
        Me.lblReportTypeLine5 = New System.Windows.Forms.Label()
        Me.rdAnalysisComparisonYTD5 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisComparison5 = New System.Windows.Forms.RadioButton()
        Me.chkCompare5 = New System.Windows.Forms.CheckBox()
        Me.rdYearToQuarter5 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisQuarterly5 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly5 = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod5 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate5 = New System.Windows.Forms.RadioButton()
        Me.lblReportType5 = New System.Windows.Forms.Label()
        Me.cboLevel5 = New DrateTix.FMerge_LookUp()
        Me.lblLevel5 = New System.Windows.Forms.Label()
        Me.chkRemoveZero5 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail5 = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod5 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod5 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod5 = New System.Windows.Forms.Label()
        Me.Tab06 = New System.Windows.Forms.TabPage()
        Me.bpnlTab06 = New VbPowerPack.BlendPanel()
        Me.lblTab06TitleLine = New System.Windows.Forms.Label()
        Me.lblTab06Title = New System.Windows.Forms.Label()
        Me.cboFormatType6 = New DrateTix.FMerge_LookUp()
        Me.lblFormatType6 = New System.Windows.Forms.Label()
        Me.rdMultipleQuarterly6 = New System.Windows.Forms.RadioButton()
        Me.chkCustomDetailTotalOnly6 = New System.Windows.Forms.CheckBox()
        Me.cboDetails6 = New DrateTix.FMerge_LookUp()
        Me.lblDetails6 = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine6 = New System.Windows.Forms.Label()
        Me.lblReportTypeLine6 = New System.Windows.Forms.Label()
        Me.rdAnalysisComparisonYTD6 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisComparison6 = New System.Windows.Forms.RadioButton()
        Me.chkCompare6 = New System.Windows.Forms.CheckBox()
        Me.rdYearToQuarter6 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisQuarterly6 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly6 = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod6 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate6 = New System.Windows.Forms.RadioButton()
        Me.lblReportType6 = New System.Windows.Forms.Label()
        Me.cboLevel6 = New DrateTix.FMerge_LookUp()
        Me.lblLevel6 = New System.Windows.Forms.Label()
        Me.chkRemoveZero6 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail6 = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod6 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod6 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod6 = New System.Windows.Forms.Label()
        Me.Tab07 = New System.Windows.Forms.TabPage()
        Me.bpnlTab07 = New VbPowerPack.BlendPanel()
        Me.lblTab07TitleLine = New System.Windows.Forms.Label()
        Me.lblTab07Title = New System.Windows.Forms.Label()
        Me.rdMultipleQuarterly7 = New System.Windows.Forms.RadioButton()
        Me.lblFilterOptionLine7 = New System.Windows.Forms.Label()
        Me.lblReportTypeLine7 = New System.Windows.Forms.Label()
        Me.rdAnalysisComparisonYTD7 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisComparison7 = New System.Windows.Forms.RadioButton()
        Me.chkCompare7 = New System.Windows.Forms.CheckBox()
        Me.rdYearToQuarter7 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisQuarterly7 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly7 = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod7 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate7 = New System.Windows.Forms.RadioButton()
        Me.lblReportType7 = New System.Windows.Forms.Label()
        Me.cboLevel7 = New DrateTix.FMerge_LookUp()
        Me.lblLevel7 = New System.Windows.Forms.Label()
        Me.chkRemoveZero7 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail7 = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod7 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod7 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod7 = New System.Windows.Forms.Label()
        Me.Tab08 = New System.Windows.Forms.TabPage()
        Me.bpnlTab08 = New VbPowerPack.BlendPanel()
        Me.lblTab08TitleLine = New System.Windows.Forms.Label()
        Me.lblTab08Title = New System.Windows.Forms.Label()
        Me.lblSelectPeriodLine28 = New System.Windows.Forms.Label()
        Me.lblSelectPeriodLine8 = New System.Windows.Forms.Label()
        Me.chkVariance8 = New System.Windows.Forms.CheckBox()
        Me.chkHideOwnerTranx8 = New System.Windows.Forms.CheckBox()
        Me.chkHideOCI8 = New System.Windows.Forms.CheckBox()
        Me.chkHidePYA8 = New System.Windows.Forms.CheckBox()
        Me.chkHideAdjBalBf8 = New System.Windows.Forms.CheckBox()
        Me.chkOCIAbovePL8 = New System.Windows.Forms.CheckBox()
        Me.lblReportTypeLine8 = New System.Windows.Forms.Label()
        Me.cboDetails8 = New DrateTix.FMerge_LookUp()
        Me.lblDetails8 = New System.Windows.Forms.Label()
        Me.cboFromPeriod8 = New DrateTix.FMerge_LookUp()
        Me.rdYearToQuarter8 = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod8 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate8 = New System.Windows.Forms.RadioButton()
        Me.lblReportType8 = New System.Windows.Forms.Label()
        Me.cboLevel8 = New DrateTix.FMerge_LookUp()
        Me.lblLevel8 = New System.Windows.Forms.Label()
        Me.chkRemoveZero8 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail8 = New System.Windows.Forms.CheckBox()
        Me.lblFromPeriod8 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod8 = New System.Windows.Forms.Label()
        Me.Tab09 = New System.Windows.Forms.TabPage()
        Me.bpnlTab09 = New VbPowerPack.BlendPanel()
        Me.lblTab09TitleLine = New System.Windows.Forms.Label()
        Me.lblTab09Title = New System.Windows.Forms.Label()
        Me.pnlCF = New System.Windows.Forms.Panel()
        Me.cboCFReconDesc9 = New DrateTix.FMerge_LookUp()
        Me.lblCFReconDesc9 = New System.Windows.Forms.Label()
        Me.cboLevel9 = New DrateTix.FMerge_LookUp()
        Me.lblLevel9 = New System.Windows.Forms.Label()
        Me.lblPeriod9 = New System.Windows.Forms.Label()
        Me.cboPeriod9 = New DrateTix.FMerge_LookUp()
        Me.cboOptionType9 = New DrateTix.FMerge_LookUp()
        Me.lblOptionType9 = New System.Windows.Forms.Label()
        Me.Tab10 = New System.Windows.Forms.TabPage()
        Me.bpnlTab10 = New VbPowerPack.BlendPanel()
        Me.lblTab10TitleLine = New System.Windows.Forms.Label()
        Me.lblTab10Title = New System.Windows.Forms.Label()
        Me.rdMultipleQuarterly10 = New System.Windows.Forms.RadioButton()
        Me.chkCustomDetailTotalOnly10 = New System.Windows.Forms.CheckBox()
        Me.cboDetails10 = New DrateTix.FMerge_LookUp()
        Me.lblDetails10 = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine10 = New System.Windows.Forms.Label()
        Me.lblReportTypeLine10 = New System.Windows.Forms.Label()
        Me.rdAnalysisComparisonYTD10 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisComparison10 = New System.Windows.Forms.RadioButton()
        Me.chkCompare10 = New System.Windows.Forms.CheckBox()
        Me.rdYearToQuarter10 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisQuarterly10 = New System.Windows.Forms.RadioButton()
        Me.rdAnalysisYearly10 = New System.Windows.Forms.RadioButton()
        Me.rdYearToPeriod10 = New System.Windows.Forms.RadioButton()
        Me.rdYearToDate10 = New System.Windows.Forms.RadioButton()
        Me.lblReportType10 = New System.Windows.Forms.Label()
        Me.cboLevel10 = New DrateTix.FMerge_LookUp()
        Me.lblLevel10 = New System.Windows.Forms.Label()
        Me.chkRemoveZero10 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail10 = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod10 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod10 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod10 = New System.Windows.Forms.Label()
        Me.Tab11 = New System.Windows.Forms.TabPage()
        Me.bpnlTab11 = New VbPowerPack.BlendPanel()
        Me.lblTab11TitleLine = New System.Windows.Forms.Label()
        Me.lblTab11Title = New System.Windows.Forms.Label()
        Me.cboFormatType11 = New DrateTix.FMerge_LookUp()
        Me.lblFormatType11 = New System.Windows.Forms.Label()
        Me.pnlSegmentGrp11 = New System.Windows.Forms.Panel()
        Me.rdMainGroup11 = New System.Windows.Forms.RadioButton()
        Me.rdSubGroup11 = New System.Windows.Forms.RadioButton()
        Me.GrpType11 = New System.Windows.Forms.GroupBox()
        Me.rdAssets11 = New System.Windows.Forms.RadioButton()
        Me.rdLocation11 = New System.Windows.Forms.RadioButton()
        Me.rdIndustries11 = New System.Windows.Forms.RadioButton()
        Me.lblFilterGrp11 = New System.Windows.Forms.Label()
        Me.lblFilterType11 = New System.Windows.Forms.Label()
        Me.cboLevel11 = New DrateTix.FMerge_LookUp()
        Me.lblLevel11 = New System.Windows.Forms.Label()
        Me.chkRemoveZero11 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail11 = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod11 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod11 = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine11 = New System.Windows.Forms.Label()
        Me.lblFilterOption11 = New System.Windows.Forms.Label()
        Me.Tab12 = New System.Windows.Forms.TabPage()
        Me.bpnlTab12 = New VbPowerPack.BlendPanel()
        Me.lblTab12TitleLine = New System.Windows.Forms.Label()
        Me.lblTab12Title = New System.Windows.Forms.Label()
        Me.cboFormatType12 = New DrateTix.FMerge_LookUp()
        Me.lblFormatType12 = New System.Windows.Forms.Label()
        Me.pnlSegmentGrp12 = New System.Windows.Forms.Panel()
        Me.rdMainGroup12 = New System.Windows.Forms.RadioButton()
        Me.rdSubGroup12 = New System.Windows.Forms.RadioButton()
        Me.GrpType12 = New System.Windows.Forms.GroupBox()
        Me.rdAssets12 = New System.Windows.Forms.RadioButton()
        Me.rdLocation12 = New System.Windows.Forms.RadioButton()
        Me.rdIndustries12 = New System.Windows.Forms.RadioButton()
        Me.lblFilterGrp12 = New System.Windows.Forms.Label()
        Me.lblFilterType12 = New System.Windows.Forms.Label()
        Me.cboLevel12 = New DrateTix.FMerge_LookUp()
        Me.lblLevel12 = New System.Windows.Forms.Label()
        Me.chkRemoveZero12 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail12 = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod12 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod12 = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine12 = New System.Windows.Forms.Label()
        Me.lblFilterOption12 = New System.Windows.Forms.Label()
        Me.Tab13 = New System.Windows.Forms.TabPage()
        Me.bpnlTab13 = New VbPowerPack.BlendPanel()
        Me.lblTab13TitleLine = New System.Windows.Forms.Label()
        Me.lblTab13Title = New System.Windows.Forms.Label()
        Me.grpBoxJrList = New System.Windows.Forms.GroupBox()
        Me.chkManualSelection13 = New System.Windows.Forms.CheckBox()
        Me.lblGroup13 = New System.Windows.Forms.Label()
        Me.cboGroup13 = New DrateTix.FMerge_LookUp()
        Me.lblEntity13 = New System.Windows.Forms.Label()
        Me.cboEntity13 = New DrateTix.FMerge_LookUp()
        Me.cboAggEntity13 = New DrateTix.FMerge_LookUp()
        Me.lblAggEntity13 = New System.Windows.Forms.Label()
        Me.cboAggGroup13 = New DrateTix.FMerge_LookUp()
        Me.lblAggGroup13 = New System.Windows.Forms.Label()
        Me.cboToPeriod13 = New DrateTix.FMerge_LookUp()
        Me.lblToPeriod13 = New System.Windows.Forms.Label()
        Me.cboToYear13 = New DrateTix.FMerge_LookUp()
        Me.lblToYear13 = New System.Windows.Forms.Label()
        Me.cboFromPeriod13 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod13 = New System.Windows.Forms.Label()
        Me.cboFromYear13 = New DrateTix.FMerge_LookUp()
        Me.lblFromYear13 = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine13 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod13 = New System.Windows.Forms.Label()
        Me.Tab14 = New System.Windows.Forms.TabPage()
        Me.bpnlTab14 = New VbPowerPack.BlendPanel()
        Me.cboToPeriod14 = New DrateTix.FMerge_LookUp()
        Me.lblTab14TitleLine = New System.Windows.Forms.Label()
        Me.lblTab14Title = New System.Windows.Forms.Label()
        Me.grpJrCOA = New System.Windows.Forms.GroupBox()
        Me.chkManualSelection14 = New System.Windows.Forms.CheckBox()
        Me.chkAllGroup14 = New System.Windows.Forms.CheckBox()
        Me.lblGroup14 = New System.Windows.Forms.Label()
        Me.cboGroup14 = New DrateTix.FMerge_LookUp()
        Me.lblEntity14 = New System.Windows.Forms.Label()
        Me.cboEntity14 = New DrateTix.FMerge_LookUp()
        Me.chkChangePLDivtoRE14 = New System.Windows.Forms.CheckBox()
        Me.chkExcludeAutoReversal14 = New System.Windows.Forms.CheckBox()
        Me.cboSortBy14 = New DrateTix.FMerge_LookUp()
        Me.lblSortBy14 = New System.Windows.Forms.Label()
        Me.cboAgrEntity14 = New DrateTix.FMerge_LookUp()
        Me.cboAgrGroup14 = New DrateTix.FMerge_LookUp()
        Me.lblAgrGroup14 = New System.Windows.Forms.Label()
        Me.lblAgrEntity14 = New System.Windows.Forms.Label()
        Me.lblToTo14 = New System.Windows.Forms.Label()
        Me.lblFromTo14 = New System.Windows.Forms.Label()
        Me.lblToPeriod14 = New System.Windows.Forms.Label()
        Me.cboFromPeriod14 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod14 = New System.Windows.Forms.Label()
        Me.cboToYear14 = New DrateTix.FMerge_LookUp()
        Me.lblToYear14 = New System.Windows.Forms.Label()
        Me.cboFromYear14 = New DrateTix.FMerge_LookUp()
        Me.lblFromYear14 = New System.Windows.Forms.Label()
        Me.cboView14 = New DrateTix.FMerge_LookUp()
        Me.lblView14 = New System.Windows.Forms.Label()
        Me.lblFilterOptionLine14 = New System.Windows.Forms.Label()
        Me.lblFilterOption14 = New System.Windows.Forms.Label()
        Me.Tab15 = New System.Windows.Forms.TabPage()
        Me.bpnlTab15 = New VbPowerPack.BlendPanel()
        Me.lblTab15TitleLine = New System.Windows.Forms.Label()
        Me.lblTab15Title = New System.Windows.Forms.Label()
        Me.lblFixedType15 = New System.Windows.Forms.Label()
        Me.cboPercentageShareholding15 = New DrateTix.FMerge_LookUp()
        Me.rbtnFixed15 = New System.Windows.Forms.RadioButton()
        Me.rbtnEffective15 = New System.Windows.Forms.RadioButton()
        Me.rbtnDirect15 = New System.Windows.Forms.RadioButton()
        Me.lblReportTypeLine15 = New System.Windows.Forms.Label()
        Me.lblReportType15 = New System.Windows.Forms.Label()
        Me.cboLevel15 = New DrateTix.FMerge_LookUp()
        Me.lblLevel15 = New System.Windows.Forms.Label()
        Me.chkRemoveZero15 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail15 = New System.Windows.Forms.CheckBox()
        Me.cboFromPeriod15 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod15 = New System.Windows.Forms.Label()
        Me.lblSelectPeriodLine15 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod15 = New System.Windows.Forms.Label()
        Me.Tab16 = New System.Windows.Forms.TabPage()
        Me.bpnlTab16 = New VbPowerPack.BlendPanel()
        Me.lblTab16TitleLine = New System.Windows.Forms.Label()
        Me.lblTab16Title = New System.Windows.Forms.Label()
        Me.chkIsGroup16 = New System.Windows.Forms.CheckBox()
        Me.cboEntity16 = New DrateTix.FMerge_LookUp()
        Me.chkRemoveZero16 = New System.Windows.Forms.CheckBox()
        Me.chkShowDetail16 = New System.Windows.Forms.CheckBox()
        Me.lblEntity16 = New System.Windows.Forms.Label()
        Me.cboFromPeriod16 = New DrateTix.FMerge_LookUp()
        Me.lblFromPeriod16 = New System.Windows.Forms.Label()
        Me.lblSelectPeriodLine16 = New System.Windows.Forms.Label()
        Me.lblSelectPeriod16 = New System.Windows.Forms.Label()
        Me.btnGeneratePrefix = New System.Windows.Forms.Button()
        Me.btnSetDefaultDir = New System.Windows.Forms.Button()
        Me.tabInfomation.SuspendLayout()
        Me.tabpSummary.SuspendLayout()
        Me.tabpDetails.SuspendLayout()
        Me.bpnlTabPage.SuspendLayout()
        Me.bpnlBsForm.SuspendLayout()
        CType(Me.dgvDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabRptPackage.SuspendLayout()
        Me.Tab00.SuspendLayout()
        Me.bpnlTab00.SuspendLayout()
        Me.Tab01.SuspendLayout()
        Me.bpnlTab01.SuspendLayout()
        Me.Tab02.SuspendLayout()
        Me.bpnlTab02.SuspendLayout()
        Me.Tab03.SuspendLayout()
        Me.bpnlTab03.SuspendLayout()
        Me.Tab04.SuspendLayout()
        Me.bpnlTab04.SuspendLayout()
        Me.Tab05.SuspendLayout()
        Me.bpnlTab05.SuspendLayout()
        Me.Tab06.SuspendLayout()
        Me.bpnlTab06.SuspendLayout()
        Me.Tab07.SuspendLayout()
        Me.bpnlTab07.SuspendLayout()
        Me.Tab08.SuspendLayout()
        Me.bpnlTab08.SuspendLayout()
        Me.Tab09.SuspendLayout()
        Me.bpnlTab09.SuspendLayout()
        Me.pnlCF.SuspendLayout()
        Me.Tab10.SuspendLayout()
        Me.bpnlTab10.SuspendLayout()
        Me.Tab11.SuspendLayout()
        Me.bpnlTab11.SuspendLayout()
        Me.pnlSegmentGrp11.SuspendLayout()
        Me.GrpType11.SuspendLayout()
        Me.Tab12.SuspendLayout()
        Me.bpnlTab12.SuspendLayout()
        Me.pnlSegmentGrp12.SuspendLayout()
        Me.GrpType12.SuspendLayout()
        Me.Tab13.SuspendLayout()
        Me.bpnlTab13.SuspendLayout()
        Me.grpBoxJrList.SuspendLayout()
        Me.Tab14.SuspendLayout()
        Me.bpnlTab14.SuspendLayout()
        Me.grpJrCOA.SuspendLayout()
        Me.Tab15.SuspendLayout()
        Me.bpnlTab15.SuspendLayout()
        Me.Tab16.SuspendLayout()
        Me.bpnlTab16.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabInfomation
        '
        Me.tabInfomation.Size = New System.Drawing.Size(1004, 641)
        '
        'tabpSummary
        '
        Me.tabpSummary.Size = New System.Drawing.Size(996, 615)
        '
        'tabpDetails
        '
        Me.tabpDetails.Size = New System.Drawing.Size(996, 615)
        '
        'bpnlTabPage
        '
        Me.bpnlTabPage.Controls.Add(Me.btnSetDefaultDir)
        Me.bpnlTabPage.Controls.Add(Me.btnGeneratePrefix)
        Me.bpnlTabPage.Controls.Add(Me.tabRptPackage)
        Me.bpnlTabPage.Controls.Add(Me.txtPrefix)
        Me.bpnlTabPage.Controls.Add(Me.lblPrefix)
        Me.bpnlTabPage.Controls.Add(Me.lblGroup)
        Me.bpnlTabPage.Controls.Add(Me.cboEntity)
        Me.bpnlTabPage.Controls.Add(Me.cboGroup)
        Me.bpnlTabPage.Controls.Add(Me.txtSuffix)
        Me.bpnlTabPage.Controls.Add(Me.lblEntity)
        Me.bpnlTabPage.Controls.Add(Me.lblSuffix)
        Me.bpnlTabPage.Controls.Add(Me.txtFileName)
        Me.bpnlTabPage.Controls.Add(Me.lblFileName)
        Me.bpnlTabPage.Controls.Add(Me.chkDefaultName)
        Me.bpnlTabPage.Controls.Add(Me.lblDetailLine)
        Me.bpnlTabPage.Controls.Add(Me.lblDetail)
        Me.bpnlTabPage.Controls.Add(Me.lblBatch)
        Me.bpnlTabPage.Controls.Add(Me.cboBatch)
        Me.bpnlTabPage.Controls.Add(Me.btnBrowse)
        Me.bpnlTabPage.Controls.Add(Me.txtImportLocation)
        Me.bpnlTabPage.Controls.Add(Me.lblDirectory)
        Me.bpnlTabPage.Size = New System.Drawing.Size(990, 609)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDirectory, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtImportLocation, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnBrowse, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblBatch, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetail, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblDetailLine, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.chkDefaultName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtFileName, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblSuffix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtSuffix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.cboEntity, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblGroup, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.lblPrefix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.txtPrefix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tabRptPackage, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnGeneratePrefix, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.btnSetDefaultDir, 0)
        Me.bpnlTabPage.Controls.SetChildIndex(Me.tlbBsForm, 0)
        '
        'tlbBsForm
        '
        Me.tlbBsForm.ShowCopyButton = True
        Me.tlbBsForm.ShowDownButton = False
        Me.tlbBsForm.ShowProcessButton = True
        Me.tlbBsForm.ShowUpButton = False
        Me.tlbBsForm.Size = New System.Drawing.Size(990, 25)
        Me.tlbBsForm.TabIndex = 22
        '
        'bpnlBsForm
        '
        Me.bpnlBsForm.Size = New System.Drawing.Size(1004, 641)
        '
        'dgvSummary
        '
        Me.dgvSummary.Size = New System.Drawing.Size(990, 609)
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "xls"
        '
        'chkDoNotRemove
        '
        Me.chkDoNotRemove.AutoSize = True
        Me.chkDoNotRemove.BackColor = System.Drawing.Color.Transparent
        Me.chkDoNotRemove.Location = New System.Drawing.Point(769, 30)
        Me.chkDoNotRemove.Name = "chkDoNotRemove"
        Me.chkDoNotRemove.Size = New System.Drawing.Size(191, 17)
        Me.chkDoNotRemove.TabIndex = 3
        Me.chkDoNotRemove.Text = "Do not remove individual Excel File"
        Me.chkDoNotRemove.UseVisualStyleBackColor = False
        '
        'lblBatch
        '
        Me.lblBatch.AutoSize = True
        Me.lblBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBatch.Location = New System.Drawing.Point(11, 36)
        Me.lblBatch.Name = "lblBatch"
        Me.lblBatch.Size = New System.Drawing.Size(103, 15)
        Me.lblBatch.TabIndex = 1
        Me.lblBatch.Text = "Batch Description"
        '
        'cboBatch
        '
        Me.cboBatch.AddFormDescription = ""
        Me.cboBatch.AddFormName = ""
        Me.cboBatch.AllowTextValidating = False
        Me.cboBatch.assemblyName = ""
        Me.cboBatch.BackColor = System.Drawing.Color.Transparent
        Me.cboBatch.ConnectionString = Nothing
        Me.cboBatch.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboBatch.DecimalPoint = 0
        Me.cboBatch.IncludeField = Nothing
        Me.cboBatch.IncludeID = False
        Me.cboBatch.Location = New System.Drawing.Point(120, 33)
        Me.cboBatch.LookupDataBinding = Nothing
        Me.cboBatch.MaxLength = Nothing
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.OrderBy = Nothing
        Me.cboBatch.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboBatch.ReturnValue = Nothing
        Me.cboBatch.RowsPerPage = 0
        Me.cboBatch.SetQuerry = Nothing
        Me.cboBatch.Size = New System.Drawing.Size(255, 21)
        Me.cboBatch.StarRankingField = Nothing
        Me.cboBatch.TabIndex = 2
        Me.cboBatch.WhereClause = Nothing
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(482, 56)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(30, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtImportLocation
        '
        Me.txtImportLocation.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtImportLocation.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtImportLocation.Location = New System.Drawing.Point(120, 57)
        Me.txtImportLocation.Name = "txtImportLocation"
        Me.txtImportLocation.ReadOnly = True
        Me.txtImportLocation.Size = New System.Drawing.Size(360, 20)
        Me.txtImportLocation.TabIndex = 4
        '
        'lblDirectory
        '
        Me.lblDirectory.AutoSize = True
        Me.lblDirectory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirectory.Location = New System.Drawing.Point(11, 59)
        Me.lblDirectory.Name = "lblDirectory"
        Me.lblDirectory.Size = New System.Drawing.Size(80, 15)
        Me.lblDirectory.TabIndex = 3
        Me.lblDirectory.Text = "Export Folder"
        '
        'ChkAll
        '
        Me.ChkAll.AutoSize = True
        Me.ChkAll.BackColor = System.Drawing.Color.Transparent
        Me.ChkAll.Location = New System.Drawing.Point(816, 54)
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.Size = New System.Drawing.Size(67, 17)
        Me.ChkAll.TabIndex = 4
        Me.ChkAll.Text = "Show All"
        Me.ChkAll.UseVisualStyleBackColor = False
        '
        'lblDetailLine
        '
        Me.lblDetailLine.AutoSize = True
        Me.lblDetailLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetailLine.ForeColor = System.Drawing.Color.Gray
        Me.lblDetailLine.Location = New System.Drawing.Point(59, 149)
        Me.lblDetailLine.Name = "lblDetailLine"
        Me.lblDetailLine.Size = New System.Drawing.Size(924, 15)
        Me.lblDetailLine.TabIndex = 20
        Me.lblDetailLine.Text = "___________________________________________________________________________________________________________________________________"
        '
        'chkShowAll
        '
        Me.chkShowAll.AutoSize = True
        Me.chkShowAll.BackColor = System.Drawing.Color.Transparent
        Me.chkShowAll.Location = New System.Drawing.Point(888, 54)
        Me.chkShowAll.Name = "chkShowAll"
        Me.chkShowAll.Size = New System.Drawing.Size(73, 17)
        Me.chkShowAll.TabIndex = 5
        Me.chkShowAll.Text = "Select All "
        Me.chkShowAll.UseVisualStyleBackColor = False
        '
        'lblDetail
        '
        Me.lblDetail.AutoSize = True
        Me.lblDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDetail.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblDetail.Location = New System.Drawing.Point(11, 153)
        Me.lblDetail.Name = "lblDetail"
        Me.lblDetail.Size = New System.Drawing.Size(52, 15)
        Me.lblDetail.TabIndex = 19
        Me.lblDetail.Text = "Details"
        '
        'dgvDetails
        '
        Me.dgvDetails.AllowUserToAddRows = False
        Me.dgvDetails.AllowUserToDeleteRows = False
        Me.dgvDetails.AllowUserToResizeColumns = False
        Me.dgvDetails.AllowUserToResizeRows = False
        Me.dgvDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDetails.BackgroundColor = System.Drawing.Color.White
        Me.dgvDetails.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDetails.DataGridContextMenu = False
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDetails.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDetails.Location = New System.Drawing.Point(4, 77)
        Me.dgvDetails.MultiSelect = False
        Me.dgvDetails.Name = "dgvDetails"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.LightSteelBlue
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDetails.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvDetails.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.dgvDetails.Size = New System.Drawing.Size(956, 295)
        Me.dgvDetails.TabIndex = 6
        '
        'txtFileName
        '
        Me.txtFileName.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtFileName.Location = New System.Drawing.Point(120, 126)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(326, 20)
        Me.txtFileName.TabIndex = 13
        '
        'lblFileName
        '
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileName.Location = New System.Drawing.Point(11, 129)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(64, 15)
        Me.lblFileName.TabIndex = 12
        Me.lblFileName.Text = "File Name"
        '
        'chkDefaultName
        '
        Me.chkDefaultName.AutoSize = True
        Me.chkDefaultName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefaultName.Location = New System.Drawing.Point(459, 127)
        Me.chkDefaultName.Name = "chkDefaultName"
        Me.chkDefaultName.Size = New System.Drawing.Size(65, 19)
        Me.chkDefaultName.TabIndex = 14
        Me.chkDefaultName.TabStop = False
        Me.chkDefaultName.Text = "Default"
        Me.chkDefaultName.UseVisualStyleBackColor = True
        '
        'lblSuffix
        '
        Me.lblSuffix.AutoSize = True
        Me.lblSuffix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblSuffix.Location = New System.Drawing.Point(11, 106)
        Me.lblSuffix.Name = "lblSuffix"
        Me.lblSuffix.Size = New System.Drawing.Size(37, 15)
        Me.lblSuffix.TabIndex = 10
        Me.lblSuffix.Text = "Suffix"
        '
        'txtSuffix
        '
        Me.txtSuffix.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtSuffix.Location = New System.Drawing.Point(120, 103)
        Me.txtSuffix.MaxLength = 5
        Me.txtSuffix.Name = "txtSuffix"
        Me.txtSuffix.Size = New System.Drawing.Size(78, 20)
        Me.txtSuffix.TabIndex = 11
        '
        'cboEntity
        '
        Me.cboEntity.AddFormDescription = Nothing
        Me.cboEntity.AddFormName = Nothing
        Me.cboEntity.AllowTextValidating = True
        Me.cboEntity.assemblyName = Nothing
        Me.cboEntity.BackColor = System.Drawing.Color.Transparent
        Me.cboEntity.ConnectionString = Nothing
        Me.cboEntity.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboEntity.DecimalPoint = 0
        Me.cboEntity.IncludeField = Nothing
        Me.cboEntity.IncludeID = False
        Me.cboEntity.Location = New System.Drawing.Point(730, 57)
        Me.cboEntity.LookupDataBinding = Nothing
        Me.cboEntity.MaxLength = Nothing
        Me.cboEntity.Name = "cboEntity"
        Me.cboEntity.OrderBy = Nothing
        Me.cboEntity.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboEntity.ReturnValue = Nothing
        Me.cboEntity.RowsPerPage = 0
        Me.cboEntity.SetQuerry = Nothing
        Me.cboEntity.Size = New System.Drawing.Size(212, 21)
        Me.cboEntity.StarRankingField = Nothing
        Me.cboEntity.TabIndex = 18
        Me.cboEntity.WhereClause = Nothing
        '
        'cboGroup
        '
        Me.cboGroup.AddFormDescription = Nothing
        Me.cboGroup.AddFormName = Nothing
        Me.cboGroup.AllowTextValidating = True
        Me.cboGroup.assemblyName = Nothing
        Me.cboGroup.BackColor = System.Drawing.Color.Transparent
        Me.cboGroup.ConnectionString = Nothing
        Me.cboGroup.DataType = DrateTix.FMerge_LookUp.intDataType.String
        Me.cboGroup.DecimalPoint = 0
        Me.cboGroup.IncludeField = Nothing
        Me.cboGroup.IncludeID = False
        Me.cboGroup.Location = New System.Drawing.Point(730, 33)
        Me.cboGroup.LookupDataBinding = Nothing
        Me.cboGroup.MaxLength = Nothing
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.OrderBy = Nothing
        Me.cboGroup.QuerryType = DrateTix.FMerge_LookUp.intQuerryType.Normal
        Me.cboGroup.ReturnValue = Nothing
        Me.cboGroup.RowsPerPage = 0
        Me.cboGroup.SetQuerry = Nothing
        Me.cboGroup.Size = New System.Drawing.Size(212, 21)
        Me.cboGroup.StarRankingField = Nothing
        Me.cboGroup.TabIndex = 16
        Me.cboGroup.WhereClause = Nothing
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.Location = New System.Drawing.Point(621, 36)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(41, 15)
        Me.lblGroup.TabIndex = 15
        Me.lblGroup.Text = "Group"
        '
        'lblEntity
        '
        Me.lblEntity.AutoSize = True
        Me.lblEntity.BackColor = System.Drawing.Color.Transparent
        Me.lblEntity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntity.Location = New System.Drawing.Point(621, 59)
        Me.lblEntity.Name = "lblEntity"
        Me.lblEntity.Size = New System.Drawing.Size(36, 15)
        Me.lblEntity.TabIndex = 17
        Me.lblEntity.Text = "Entity"
        '
        'txtPrefix
        '
        Me.txtPrefix.DataType = DrateTix.FMerge_TextBox.intDataType.String
        Me.txtPrefix.Location = New System.Drawing.Point(120, 80)
        Me.txtPrefix.MaxLength = 20
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.Size = New System.Drawing.Size(183, 20)
        Me.txtPrefix.TabIndex = 8
        '
        'lblPrefix
        '
        Me.lblPrefix.AutoSize = True
        Me.lblPrefix.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.lblPrefix.Location = New System.Drawing.Point(11, 83)
        Me.lblPrefix.Name = "lblPrefix"
        Me.lblPrefix.Size = New System.Drawing.Size(38, 15)
        Me.lblPrefix.TabIndex = 7
        Me.lblPrefix.Text = "Prefix"
        '
        'tabRptPackage
        '
        Me.tabRptPackage.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabRptPackage.Controls.Add(Me.Tab00)
        Me.tabRptPackage.Controls.Add(Me.Tab01)
        Me.tabRptPackage.Controls.Add(Me.Tab02)
        Me.tabRptPackage.Controls.Add(Me.Tab03)
        Me.tabRptPackage.Controls.Add(Me.Tab04)
        Me.tabRptPackage.Controls.Add(Me.Tab05)
        Me.tabRptPackage.Controls.Add(Me.Tab06)
        Me.tabRptPackage.Controls.Add(Me.Tab07)
        Me.tabRptPackage.Controls.Add(Me.Tab08)
        Me.tabRptPackage.Controls.Add(Me.Tab09)
        Me.tabRptPackage.Controls.Add(Me.Tab10)
        Me.tabRptPackage.Controls.Add(Me.Tab11)
        Me.tabRptPackage.Controls.Add(Me.Tab12)
        Me.tabRptPackage.Controls.Add(Me.Tab13)
        Me.tabRptPackage.Controls.Add(Me.Tab14)
        Me.tabRptPackage.Controls.Add(Me.Tab15)
        Me.tabRptPackage.Controls.Add(Me.Tab16)
        Me.tabRptPackage.ItemSize = New System.Drawing.Size(115, 18)
        Me.tabRptPackage.Location = New System.Drawing.Point(3, 173)
        Me.tabRptPackage.Multiline = True
        Me.tabRptPackage.Name = "tabRptPackage"
        Me.tabRptPackage.SelectedIndex = 0
        Me.tabRptPackage.Size = New System.Drawing.Size(984, 431)
        Me.tabRptPackage.TabIndex = 21
        Me.tabRptPackage.TabStop = False
        '
        'Tab00
        '
        Me.Tab00.Controls.Add(Me.bpnlTab00)
        Me.Tab00.Location = New System.Drawing.Point(4, 43)
        Me.Tab00.Name = "Tab00"
        Me.Tab00.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab00.Size = New System.Drawing.Size(976, 384)
        Me.Tab00.TabIndex = 1
        Me.Tab00.Tag = "0"
        Me.Tab00.Text = "Master Control Tab"
        Me.Tab00.UseVisualStyleBackColor = True
        '
        'bpnlTab00
        '
        Me.bpnlTab00.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab00.Controls.Add(Me.lblTab00TitleLine)
        Me.bpnlTab00.Controls.Add(Me.lblTab00Title)
        Me.bpnlTab00.Controls.Add(Me.dgvDetails)
        Me.bpnlTab00.Controls.Add(Me.chkDoNotRemove)
        Me.bpnlTab00.Controls.Add(Me.chkShowAll)
        Me.bpnlTab00.Controls.Add(Me.ChkAll)
        Me.bpnlTab00.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bpnlTab00.Location = New System.Drawing.Point(3, 3)
        Me.bpnlTab00.Name = "bpnlTab00"
        Me.bpnlTab00.Size = New System.Drawing.Size(970, 378)
        Me.bpnlTab00.TabIndex = 1
        '
        'lblTab00TitleLine
        '
        Me.lblTab00TitleLine.AutoSize = True
        Me.lblTab00TitleLine.BackColor = System.Drawing.Color.Transparent
        Me.lblTab00TitleLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab00TitleLine.ForeColor = System.Drawing.Color.Gray
        Me.lblTab00TitleLine.Location = New System.Drawing.Point(145, 6)
        Me.lblTab00TitleLine.Name = "lblTab00TitleLine"
        Me.lblTab00TitleLine.Size = New System.Drawing.Size(819, 15)
        Me.lblTab00TitleLine.TabIndex = 2
        Me.lblTab00TitleLine.Text = "____________________________________________________________________________________________________________________"
        '
        'lblTab00Title
        '
        Me.lblTab00Title.AutoSize = True
        Me.lblTab00Title.BackColor = System.Drawing.Color.Transparent
        Me.lblTab00Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTab00Title.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTab00Title.Location = New System.Drawing.Point(13, 7)
        Me.lblTab00Title.Name = "lblTab00Title"
        Me.lblTab00Title.Size = New System.Drawing.Size(129, 15)
        Me.lblTab00Title.TabIndex = 1
        Me.lblTab00Title.Text = "Master Control Tab"
        '
        'Tab01
        '
        Me.Tab01.BackColor = System.Drawing.Color.Transparent
        Me.Tab01.Controls.Add(Me.bpnlTab01)
        Me.Tab01.Location = New System.Drawing.Point(4, 43)
        Me.Tab01.Name = "Tab01"
        Me.Tab01.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab01.Size = New System.Drawing.Size(976, 384)
        Me.Tab01.TabIndex = 2
        Me.Tab01.Tag = "1"
        Me.Tab01.Text = "Tab 1: SOFP-A"
        Me.Tab01.UseVisualStyleBackColor = True
        '
        'bpnlTab01
        '
        Me.bpnlTab01.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.SystemColors.InactiveCaption, System.Drawing.SystemColors.Window)
        Me.bpnlTab01.Controls.Add(Me.lblTab01TitleLine)
        Me.bpnlTab01.Controls.Add(Me.lblTab01Title)
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()
        Me.InitializeComponentPart7()
        Me.InitializeComponentPart8()
    End Sub

End Class
