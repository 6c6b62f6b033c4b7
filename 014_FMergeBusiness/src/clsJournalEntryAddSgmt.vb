' Sets up the segment journal entry screen. The main overload loads this company's 'JAS' journals
' for the current fiscal year into the summary grid and filters them to the current period. It
' then rebuilds the detail grid, prepares the lookups, assigns a new journal number and fills the
' segment type list. The segment type list holds three fixed codes. The two-lookup overload reads
' the selected code so the account lookup shows only accounts flagged for that segment, using
' whatever type is selected at the time of the call.
Option Strict Off
Option Explicit On

Imports DrateTix
Imports System.Windows.Forms

Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

    Dim clsCOA_LevelFour As New clsCOA_LevelFour
    Public pgTransactionYearType As String

Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp _
				, ByRef cboInvestingCo As FMerge_LookUp _
				, ByRef txtJournalNo As FMerge_TextBox _
				, ByRef cboPeriod As FMerge_LookUp _
				, ByRef cboAggregate As FMerge_LookUp _
				, ByRef cboSegmentType As FMerge_LookUp _
) As Boolean

Try

Dim dsData As DataSet
Dim dtSummary As DataTable
Dim strSQL As String

' The detail grid is rebuilt first, so its rows and columns are cleared before the summary data is
' loaded.
Call gf_IntializeForm(dgDetailEntry)
'Intialize field
'Intialize SummaryGrid
strSQL = "SELECT Fin_JournalCode, B.GroupCode, B.SubGroupCode, B.EntityCode, ISNULL(E.Description, '-') AS Description,        " & _
		 "ISNULL(A.Description, '-') AS Entity, JournalNo, CONVERT(char(20), JournalDate, 106) AS JournalDate,        " & _
		 "JournalType, Remarks, AggregateCode, FiscalPeriod " & _
		 "FROM M_Entity_Main A WITH (NOLOCK) RIGHT OUTER JOIN Trx_Journal_Main B WITH (NOLOCK) LEFT OUTER JOIN      " & _
		 "M_Period C WITH (NOLOCK) INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code ON      " & _
		 "B.JournalDate >= C.StartDate AND B.GroupCode = D.GroupCode      " & _
		 "LEFT OUTER JOIN M_Entity_Details E WITH (NOLOCK) ON      " & _
		 "B.SubGroupCode = E.Fin_Entity_Main_Code ON A.Fin_Entity_Main_Code = B.EntityCode " & _
		 "WHERE B.GroupCode='" & gCompanyCode & "' AND D.FiscalYear = '" & gCurrentYear & "' AND       " & _
		 "CONVERT(DATETIME, CONVERT(char(25), D.StartDate, 106)) <= JournalDate AND       " & _
		 "CONVERT(DATETIME, CONVERT(char(25), D.EndDate, 106)) >= JournalDate AND       " & _
		 "C.EndDate >= JournalDate AND C.StartDate <= JournalDate AND JournalType IN ('JAS') ORDER BY JournalNo, FiscalPeriod"


' Only journals dated inside both the fiscal year matching gCurrentYear and one of its periods
' come back; rows are ordered by journal number, then period.
dsData = clsConnection.gf_ExecuteDataset(strSQL)
With dgvSummary.dgvData
	.DataSource = dsData.Tables(0)

	.Refresh()
	' These columns are hidden rather than removed, so their values stay in the bound DataTable
	' for later use.
	.Columns("Fin_JournalCode").Visible = False
	.Columns("GroupCode").Visible = False
	.Columns("SubGroupCode").Visible = False
	.Columns("EntityCode").Visible = False
	.Columns("Entity").Visible = False
	.Columns("JournalType").Visible = False
	.Columns("JournalDate").Visible = False

	.Columns("Description").HeaderText = "Group"

	.Columns("JournalNo").HeaderText = "Journal No"
	' Widths are header length times a factor, for example "Journal No" is 10 characters times 9,
	' giving 90.
	.Columns("JournalNo").Width = Len(.Columns("JournalNo").HeaderText) * 9
	.Columns("FiscalPeriod").HeaderText = "Period"
	.Columns("FiscalPeriod").Width = Len(.Columns("FiscalPeriod").HeaderText) * 8
	' Remarks keeps its column name as header: 7 characters times 32 gives 224.
	.Columns("Remarks").Width = Len(.Columns("Remarks").HeaderText) * 32
	.Columns("AggregateCode").HeaderText = "Aggregate Code 2"
	.Columns("AggregateCode").Width = Len(.Columns("AggregateCode").HeaderText) * 7

End With ' dgvSummary.dgvData

dgvSummary.chkFilterBy.Checked = True
dtSummary = CType(dgvSummary.dgvData.DataSource, DataTable)
' The filter value is not quoted, so the comparison is numeric; with gCurrentPeriod = 3 the filter
' is "FiscalPeriod = 3".
dtSummary.DefaultView.RowFilter = "FiscalPeriod = " & gCurrentPeriod & ""
dgvSummary.dgvData.DataSource = dtSummary

Call gf_IntializeForm(cboEntity, cboInvestingCo, cboPeriod, cboAggregate)

' The box is cleared before auto-numbering fills it under the "JournalSegment" key.
txtJournalNo.Text = ""
Call clsExtended.gf_AutoNumber("JournalSegment", txtJournalNo, "", "", False)

'Don't remark after changes
Call gf_IntializeForm(cboSegmentType)

Catch ex As Exception
gclsError.gf_ErrorHandler(ex, True)
Finally
End Try
End Function

Public Overloads Function gf_IntializeForm(ByRef cboSegmentType As FMerge_LookUp) As Boolean
Try
With cboSegmentType

	.ConnectionString = clsConnection.strConnection
	' The Code values here are the same strings the Select Case in the account lookup overload
	' tests for, so they must be changed together.
	.SetQuerry = "SELECT 'IsIndustries' AS Code, 'Business Segment' AS Type, 1 AS SortSeq " & _
				 "UNION " & _
				 "SELECT 'IsLocation' AS Code, 'Customer Location' AS Type, 2 AS SortSeq " & _
				 "UNION " & _
				 "SELECT 'IsAssets' AS Code, 'Assets Location' AS Type, 3 AS SortSeq"
	' SortSeq fixes the display order as Business Segment, Customer Location, Assets Location.
	.OrderBy = "ORDER BY SortSeq"
	' The lookup shows the Type label, while the Code column is still read through Text("Code").
	.ReturnValue = "Type"

End With ' With cboSegmentType
Catch ex As Exception
gclsError.gf_ErrorHandler(ex, True)
End Try
End Function

Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean
Try
With dgDetailEntry

	' Clearing both collections lets this run again without stacking duplicate columns.
	.Rows.Clear()
	.Columns.Clear()

	.Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
	.Columns.Item(0).HeaderText = "Account Code"
	' Both the code and description columns carry the same Fin_COA_Code tag.
	.Columns.Item(0).Tag = "Fin_COA_Code"
	.Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 10


	.Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
	.Columns.Item(1).HeaderText = "Description"
	.Columns.Item(1).Tag = "Fin_COA_Code"
	.Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 40

	.Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
	' The trailing space counts toward the width: 14 characters times 18 gives 252.
	.Columns.Item(2).HeaderText = "Foreign Debit "
	.Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 18

	.Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
	.Columns.Item(3).HeaderText = "Foreign Credit"
	.Columns.Item(3).Width = Len(.Columns.Item(3).HeaderText) * 14

	.Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
	.Columns.Item(4).HeaderText = "Rate"
	.Columns.Item(4).Width = Len(.Columns.Item(4).HeaderText) * 35
	' Rate cannot be typed into; it is read-only in the grid.
	.Columns.Item(4).ReadOnly = True


	.Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
	.Columns.Item(5).HeaderText = "Debit"
	.Columns.Item(5).Width = Len(.Columns.Item(5).HeaderText) * 28

	.Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
	.Columns.Item(6).HeaderText = "Credit"
	.Columns.Item(6).Width = Len(.Columns.Item(6).HeaderText) * 24
End With ' dgDetailEntry
Catch ex As Exception

End Try
End Function

''' <summary>
''' Points the account lookup at level-four accounts for this company, excluding the listed
''' level-one and account-type codes, and narrowed by the chosen segment type.
''' </summary>
Public Overloads Function gf_IntializeForm(ByRef cboLevelFour As FMerge_LookUp _
						, ByRef cboSegmentType As FMerge_LookUp _
) As Boolean


Try

Dim strWhere As String

' This clause ends with "AND " on purpose, and each Case below adds the segment
' flag condition that completes it, or drops the trailing "AND " when none applies.
strWhere = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND       " & _
		   "COA_LevelOne_Code NOT IN (50, 51, 52, 53, 54, 55, 56, 57, 58, 59) AND       " & _
		   "AccountTypeCode NOT IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "

' Choosing "Customer Location" yields a clause ending "'30') AND CustomerLocation = 'True'".
Select Case cboSegmentType.Text("Code")
	Case "IsIndustries"
		strWhere = strWhere & "BusinessSegment = 'True'"
	Case "IsLocation"
		strWhere = strWhere & "CustomerLocation = 'True'"
	Case "IsAssets"
		strWhere = strWhere & "CustomerAssets = 'True'"
	Case Else
		' With no match, for example when nothing is selected, the last four characters "AND " are
		' cut, so the clause ends at "'30') " and no segment flag is applied.
		strWhere = strWhere.Substring(0, strWhere.Length - 4)
End Select

With cboLevelFour
	.ConnectionString = clsConnection.strConnection
	.SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
				 "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON      " & _
				 "M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code      " & _
				 "INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON      " & _
				 "M_COA_LevelTwo.Fin_COA_LevelTwo_Code = M_COA_LevelThree.Fin_COA_LevelTwo_Code      " & _
				 "INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON      " & _
				 "M_COA_LevelOne.Fin_COA_LevelOne_COde = M_COA_LevelTwo.Fin_COA_LevelOne_COde      " & _
				 "INNER JOIN M_AccountType WITH (NOLOCK) ON      " & _
				 "M_AccountType.Fin_AccountTypeCode = M_COA_LevelFour.Fin_AccountTypeCode      " & _
				 "INNER JOIN M_Segmentation WITH (NOLOCK) ON      " & _
				 "M_Segmentation.Fin_AccountTypeCode = M_COA_LevelFour.Fin_AccountTypeCode"

	.WhereClause = strWhere
	' The cast sorts codes numerically, so 20 comes before 100, and it requires every returned
	' COA_Code to be numeric.
	.OrderBy = "ORDER BY CAST(COA_Code AS NUMERIC)"
	.ReturnValue = "Description"
End With 'cboLevelFour

Catch ex As Exception
gclsError.gf_ErrorHandler(ex, True)
Finally
End Try
End Function

End Class
