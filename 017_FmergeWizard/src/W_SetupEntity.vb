' Declares the controls and working fields of a Windows Forms dialog that walks through setting up
' an entity in steps. The controls are grouped into several GroupBox sections, and each section
' has its own forward and back buttons; btnNext and btnCancel stand apart from these sections. The
' inputs are text and lookup boxes, number boxes, two radio-button pairs, a check box and a date
' picker. The Declaration region holds the state that the form's handlers share: the business
' objects, three DataTables with matching Integer defaults, and a String start date. None of these
' fields is given a value here, so each object starts as Nothing and each Integer starts as 0.
' Importing FMergeBusiness lets clsWSetupEntity and clsMShareOfPercentageFormula be named without
' their namespace.
Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_SetupEntity
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The WithEvents fields below are what Handles clauses bind to. Renaming or removing one
    ''' breaks every handler that names it. Assigning a new control to a field moves its
    ''' Handles-clause handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents FMerge_Panel1 As FMergeControl.FMerge_Panel
    ''' <summary>
    ''' Like ProgressBar, this field shares its name with its type, so inside the class the bare
    ''' name ErrorProvider means the field. The type must be written with its namespace.
    ''' </summary>
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Friend access makes each control reachable from any code in the same assembly, not only from
    ''' this form, so a rename has to be followed into every other form or module that uses the
    ''' field.
    ''' </summary>
    Friend WithEvents Label43 As System.Windows.Forms.Label
    ''' <summary>
    ''' A control's Parent decides where it is drawn and clipped. A control placed inside one of
    ''' these panels moves, hides and disables with that panel rather than with the form.
    ''' </summary>
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents FMerge_Panel2 As FMergeControl.FMerge_Panel
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label214 As System.Windows.Forms.Label
    Friend WithEvents Label215 As System.Windows.Forms.Label
    Friend WithEvents Label216 As System.Windows.Forms.Label
    Friend WithEvents Label217 As System.Windows.Forms.Label
    Friend WithEvents Label218 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each wizard button is its own field, so one Click handler can serve several of them by
    ''' listing each in its Handles clause, such as btnNextGroup.Click, btnNextIsGroup.Click. That
    ''' handler must then tell the buttons apart through its sender argument.
    ''' </summary>
    Friend WithEvents btnNext As System.Windows.Forms.Button
    ''' <summary>
    ''' Cleanup put only in this button's Click handler does not run when the form is closed from
    ''' its title bar or with Alt+F4, while every one of those paths raises FormClosing.
    ''' </summary>
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' A GroupBox passes its Visible and Enabled state down to every control it contains. Setting
    ''' Visible to False hides all of its inputs and buttons, but their values stay in place and can
    ''' still be read.
    ''' </summary>
    Friend WithEvents grpEntityInfo As System.Windows.Forms.GroupBox
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label209 As System.Windows.Forms.Label
    Friend WithEvents Label210 As System.Windows.Forms.Label
    Friend WithEvents Label211 As System.Windows.Forms.Label
    Friend WithEvents Label212 As System.Windows.Forms.Label
    Friend WithEvents Label213 As System.Windows.Forms.Label
    Friend WithEvents txtName As DrateTix.FMerge_TextBox
    Friend WithEvents txtShortName As DrateTix.FMerge_TextBox
    Friend WithEvents cbogroup As DrateTix.FMerge_LookUp
    ''' <summary>
    ''' Labels treat an ampersand in Text as an access-key marker unless UseMnemonic is False or the
    ''' ampersand is doubled, so a name such as A&amp;B read from data shows as AB with the B
    ''' underlined.
    ''' </summary>
    Friend WithEvents lblImmediateHolding As System.Windows.Forms.Label
    Friend WithEvents lblImmediateHoldingInfo As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblShortName As System.Windows.Forms.Label
    Friend WithEvents lblCompanyInfo As System.Windows.Forms.Label
    Friend WithEvents lblCompanyHeader As System.Windows.Forms.Label
    Friend WithEvents btnNextEntityInfo As System.Windows.Forms.Button
    Friend WithEvents btnBackEntityInfo As System.Windows.Forms.Button
    Friend WithEvents grpEntityGroup As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Windows Forms makes radio buttons mutually exclusive only among siblings in the same
    ''' container. Moving one of these to another panel lets both be checked at once.
    ''' </summary>
    Friend WithEvents rbtnNo As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' With AutoCheck on, clicking one button of a pair checks it and unchecks the other, and each
    ''' change raises CheckedChanged. A handler bound to both buttons therefore runs twice per
    ''' switch, once with the old button's Checked False and once with the new one's True. Until one
    ''' of them is clicked or set in code, both may read False.
    ''' </summary>
    Friend WithEvents rbtnYes As System.Windows.Forms.RadioButton
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents btnNextGroup As System.Windows.Forms.Button
    Friend WithEvents btnBackGroup As System.Windows.Forms.Button
    Friend WithEvents grpEntityIsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents txtGroupName As DrateTix.FMerge_TextBox
    Friend WithEvents txtGroupShortName As DrateTix.FMerge_TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnNextIsGroup As System.Windows.Forms.Button
    Friend WithEvents btnBackIsGroup As System.Windows.Forms.Button
    ''' <summary>
    ''' TabIndex orders focus only among siblings in one container. Tab moves through one group's
    ''' controls before going on to the next container, as each container's own TabIndex sets.
    ''' </summary>
    Friend WithEvents grpEntityType As System.Windows.Forms.GroupBox
    Friend WithEvents cboCurrency As DrateTix.FMerge_LookUp
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label199 As System.Windows.Forms.Label
    Friend WithEvents Label200 As System.Windows.Forms.Label
    Friend WithEvents Label201 As System.Windows.Forms.Label
    Friend WithEvents Label202 As System.Windows.Forms.Label
    Friend WithEvents Label203 As System.Windows.Forms.Label
    Friend WithEvents Label238 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label189 As System.Windows.Forms.Label
    Friend WithEvents Label190 As System.Windows.Forms.Label
    Friend WithEvents Label191 As System.Windows.Forms.Label
    Friend WithEvents Label192 As System.Windows.Forms.Label
    Friend WithEvents Label193 As System.Windows.Forms.Label
    Friend WithEvents Label242 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel15 As VbPowerPack.BlendPanel
    Friend WithEvents Label221 As System.Windows.Forms.Label
    Friend WithEvents Label222 As System.Windows.Forms.Label
    Friend WithEvents Label223 As System.Windows.Forms.Label
    Friend WithEvents Label224 As System.Windows.Forms.Label
    Friend WithEvents Label225 As System.Windows.Forms.Label
    Friend WithEvents Label226 As System.Windows.Forms.Label
    Friend WithEvents Label227 As System.Windows.Forms.Label
    Friend WithEvents Label228 As System.Windows.Forms.Label
    Friend WithEvents Label229 As System.Windows.Forms.Label
    Friend WithEvents Label230 As System.Windows.Forms.Label
    Friend WithEvents Label231 As System.Windows.Forms.Label
    Friend WithEvents Label232 As System.Windows.Forms.Label
    Friend WithEvents Label233 As System.Windows.Forms.Label
    Friend WithEvents Label243 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel10 As VbPowerPack.BlendPanel
    Friend WithEvents Label114 As System.Windows.Forms.Label
    Friend WithEvents Label115 As System.Windows.Forms.Label
    Friend WithEvents Label116 As System.Windows.Forms.Label
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents Label118 As System.Windows.Forms.Label
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents Label175 As System.Windows.Forms.Label
    Friend WithEvents Label176 As System.Windows.Forms.Label
    Friend WithEvents Label177 As System.Windows.Forms.Label
    Friend WithEvents Label178 As System.Windows.Forms.Label
    Friend WithEvents Label245 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Label111 As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents Label113 As System.Windows.Forms.Label
    Friend WithEvents Label179 As System.Windows.Forms.Label
    Friend WithEvents Label180 As System.Windows.Forms.Label
    Friend WithEvents Label181 As System.Windows.Forms.Label
    Friend WithEvents Label182 As System.Windows.Forms.Label
    Friend WithEvents Label183 As System.Windows.Forms.Label
    Friend WithEvents Label244 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel11 As VbPowerPack.BlendPanel
    Friend WithEvents Label123 As System.Windows.Forms.Label
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents Label127 As System.Windows.Forms.Label
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents Label129 As System.Windows.Forms.Label
    Friend WithEvents Label130 As System.Windows.Forms.Label
    Friend WithEvents Label131 As System.Windows.Forms.Label
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents Label172 As System.Windows.Forms.Label
    Friend WithEvents Label173 As System.Windows.Forms.Label
    Friend WithEvents Label174 As System.Windows.Forms.Label
    Friend WithEvents Label246 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel13 As VbPowerPack.BlendPanel
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents Label145 As System.Windows.Forms.Label
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents Label147 As System.Windows.Forms.Label
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents Label149 As System.Windows.Forms.Label
    Friend WithEvents Label150 As System.Windows.Forms.Label
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents Label152 As System.Windows.Forms.Label
    Friend WithEvents Label153 As System.Windows.Forms.Label
    Friend WithEvents Label154 As System.Windows.Forms.Label
    Friend WithEvents Label155 As System.Windows.Forms.Label
    Friend WithEvents Label169 As System.Windows.Forms.Label
    Friend WithEvents Label248 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel12 As VbPowerPack.BlendPanel
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents Label135 As System.Windows.Forms.Label
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Friend WithEvents Label140 As System.Windows.Forms.Label
    Friend WithEvents Label141 As System.Windows.Forms.Label
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents Label143 As System.Windows.Forms.Label
    Friend WithEvents Label170 As System.Windows.Forms.Label
    Friend WithEvents Label171 As System.Windows.Forms.Label
    Friend WithEvents Label247 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel14 As VbPowerPack.BlendPanel
    Friend WithEvents Label156 As System.Windows.Forms.Label
    Friend WithEvents Label157 As System.Windows.Forms.Label
    Friend WithEvents Label158 As System.Windows.Forms.Label
    Friend WithEvents Label159 As System.Windows.Forms.Label
    Friend WithEvents Label160 As System.Windows.Forms.Label
    Friend WithEvents Label161 As System.Windows.Forms.Label
    Friend WithEvents Label162 As System.Windows.Forms.Label
    Friend WithEvents Label163 As System.Windows.Forms.Label
    Friend WithEvents Label164 As System.Windows.Forms.Label
    Friend WithEvents Label165 As System.Windows.Forms.Label
    Friend WithEvents Label166 As System.Windows.Forms.Label
    Friend WithEvents Label167 As System.Windows.Forms.Label
    Friend WithEvents Label168 As System.Windows.Forms.Label
    Friend WithEvents Label249 As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting a WithEvents field to Nothing detaches every Handles-clause handler from the control
    ''' it held. The control's events then stop reaching this form, even though the control itself
    ''' stays on screen.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents txtTotalInvestmentCost As DrateTix.FMerge_NumberBox
    Friend WithEvents txtExchangeRate As DrateTix.FMerge_NumberBox
    Friend WithEvents grbxCurrency As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' These two rate choices are exclusive only while they share the same parent container.
    ''' </summary>
    Friend WithEvents rbtnYTDRate As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnMovementRate As System.Windows.Forms.RadioButton
    Friend WithEvents lblCurrConversion As System.Windows.Forms.Label
    ''' <summary>
    ''' A CheckBox's Checked is a Boolean and never Nothing. Unless ThreeState is set, its
    ''' CheckState is only Checked or Unchecked.
    ''' </summary>
    Friend WithEvents chkShowDetail As System.Windows.Forms.CheckBox
    Friend WithEvents txtEntityID As DrateTix.FMerge_TextBox
    Friend WithEvents lblEntityID As System.Windows.Forms.Label
    Friend WithEvents txtCompRegNo As DrateTix.FMerge_TextBox
    Friend WithEvents lblCompRegNo As System.Windows.Forms.Label
    ''' <summary>
    ''' Like dtpStart, this picker never returns Nothing for Value, and a Value outside
    ''' MinDate..MaxDate throws.
    ''' </summary>
    Friend WithEvents dtpActualAcqDate As System.Windows.Forms.DateTimePicker
    ''' <summary>
    ''' The picker above holds a time of day as well as a date, so comparing its Value with
    ''' Date.Today can fail on the same day. A Value of today at 10:30 is greater than Date.Today,
    ''' which is today at midnight, unless Value.Date is compared instead.
    ''' </summary>
    Friend WithEvents lblActualAcqDate As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

#Region "Declaration"
    ''' <summary>
    ''' This and the other object fields in this region start as Nothing. Calling a member before
    ''' the object is created throws NullReferenceException.
    ''' </summary>
    Private pclsWSetupEntity As clsWSetupEntity

    Private pclsMShareOfPercentageFormula As clsMShareOfPercentageFormula

    ''' <summary>
    ''' These tables are Nothing until assigned. Reading Rows or binding them before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private dtcustLoc As DataTable
    ''' <summary>
    ''' An assigned table can still have no rows. Its Rows.Count is then 0 and Rows(0) throws
    ''' IndexOutOfRangeException, so any lookup of a first or default row has to check the count
    ''' first.
    ''' </summary>
    Private dtCustAsset As DataTable
    Private dtBusiness As DataTable
    ''' <summary>
    ''' These Integers start at 0 and stay 0 until a default is chosen. An unset default therefore
    ''' reads the same as a stored 0, and the value alone cannot tell them apart.
    ''' </summary>
    Private curDefaultCustLoc As Integer
    ''' <summary>
    ''' When one of these is set from a Double or Decimal, Visual Basic's conversion to Integer
    ''' rounds halves to the nearest even number, so 2.5 becomes 2 and 3.5 becomes 4. A value beyond
    ''' Integer.MaxValue, 2147483647, throws OverflowException.
    ''' </summary>
    Private curDefaultCustAssets As Integer
    Private curDefaultBusiness As Integer
    ''' <summary>
    ''' These two fields are written with the FMergeBusiness namespace even though it is imported.
    ''' Both spellings name the same types, and the full name stays unambiguous if another imported
    ''' namespace also declares a type of the same name.
    ''' </summary>
    Private pclsJournal As FMergeBusiness.clsJournalEntry
    Private pclsEntity As FMergeBusiness.clsEntity
    ''' <summary>
    ''' The start date is held as a String, not a Date, so its meaning depends on the format used
    ''' when it is set. It is Nothing until assigned, and in Visual Basic Nothing compares equal to
    ''' "" with the = operator.
    ''' </summary>
    Private sDate As String

#End Region
End Class
