' Maintains the journal-entry detail grid for segment entry. It totals the debit and credit
' columns, shows or hides three segment lookup columns, and prepares the lookup list for whichever
' column the user clicks. When the segment option is on, columns 7, 8 and 9 hold business segment,
' customer location and country asset, and the same indexes drive the Select Case blocks in the
' check and lookup methods, so those positions must stay in step. For a segment column, the lookup
' first asks whether the row's account is unclassified, then whether it is unallocated, and in
' either case narrows the list to the one code stored in the group profile.
Option Explicit On
Imports DrateTix
Imports FMergeControl
Imports System.Data.SqlClient

Partial Public Class clsJournalEntryAddSgmt
    Inherits clsJournalEntry

    ''' <summary>
    ''' Sums grid cells 2 and 3 into the debit and credit totals and cells 5 and 6 into the second
    ''' pair of totals. It then writes the two differences into txtDiff and txtBal before
    ''' reformatting the four totals.
    ''' </summary>
    Public Sub gf_TotalDebitCreditAddSgmt(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef txtTotalDebit As FMerge_TextBox, ByRef txtTotalCredit As FMerge_TextBox, ByRef txtDiff As FMerge_TextBox, ByRef txtTotalDr As FMerge_TextBox, ByRef txtTotalCr As FMerge_TextBox, ByRef txtBal As FMerge_TextBox)
        Try
            ' Every total is reset before the loop, so calling this again after a grid edit
            ' recomputes from scratch instead of adding onto the previous figures.
            txtTotalDebit.Text = 0
            txtTotalCredit.Text = 0
            txtTotalDr.Text = 0
            txtTotalCr.Text = 0

            For intCount As Integer = 0 To dgvDetails.Rows.Count - 1
                ' Only rows whose first cell is non-empty are summed; other rows are skipped.
                If (CStr(dgvDetails.Rows(intCount).Cells(0).Value) > "") Then
                    If Not (dgvDetails.Rows(intCount).Cells(2).Value Is Nothing) And Not IsDBNull(dgvDetails.Rows(intCount).Cells(2).Value) Then
                        ' With a string Text on one side and a number on the other, += converts
                        ' the text to Double and adds numerically. For example, cells of 100.5 and
                        ' 20 take the debit box from "0" to "100.5" and then to "120.5".
                        txtTotalDebit.Text += clsExtended.IsDBNumberNull(dgvDetails.Rows(intCount).Cells(2).Value)
                    End If

                    If Not (dgvDetails.Rows(intCount).Cells(3).Value Is Nothing) And Not IsDBNull(dgvDetails.Rows(intCount).Cells(3).Value) Then
                        txtTotalCredit.Text += clsExtended.IsDBNumberNull(dgvDetails.Rows(intCount).Cells(3).Value)
                    End If

                    If Not (dgvDetails.Rows(intCount).Cells(5).Value Is Nothing) And Not IsDBNull(dgvDetails.Rows(intCount).Cells(5).Value) Then
                        txtTotalDr.Text += clsExtended.IsDBNumberNull(dgvDetails.Rows(intCount).Cells(5).Value)
                    End If

                    If Not (dgvDetails.Rows(intCount).Cells(6).Value Is Nothing) And Not IsDBNull(dgvDetails.Rows(intCount).Cells(6).Value) Then
                        txtTotalCr.Text += clsExtended.IsDBNumberNull(dgvDetails.Rows(intCount).Cells(6).Value)
                    End If
                End If
            Next
            ' The differences are taken from the plain totals, before they are rounded to whole
            ' numbers below, and keep their decimals.
            txtDiff.Text = clsExtended.FormatNumber(txtTotalDebit.Text - txtTotalCredit.Text, True)
            ' Both differences subtract the text boxes as numbers. For example, a debit total of
            ' 120.5 and a credit total of 120 give a txtDiff of 0.5.
            txtBal.Text = clsExtended.FormatNumber(txtTotalDr.Text - txtTotalCr.Text, True)
            txtTotalDebit.Text = clsExtended.FormatNumber(txtTotalDebit.Text, False)
            txtTotalCredit.Text = clsExtended.FormatNumber(txtTotalCredit.Text, False)
            txtTotalDr.Text = clsExtended.FormatNumber(txtTotalDr.Text, False)
            txtTotalCr.Text = clsExtended.FormatNumber(txtTotalCr.Text, False)
        Catch ex As Exception
            ' Any failure, such as a cell value that cannot be read as a number, goes to the
            ' shared error handler, and the text boxes keep whatever partial totals they had
            ' reached.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#Region "New Requirement change - Incl Seg option - allow user to hide"
    ''' <summary>
    ''' Checking the box inserts three lookup columns at positions 7 to 9; clearing it removes them
    ''' again.
    ''' </summary>
    Public Sub gf_SegmentOptionSec(ByRef chkIncludeSegment As CheckBox, ByRef dgDetailEntry As FMerge_DataGridViewEntry)
        Try
            With dgDetailEntry
                If chkIncludeSegment.Checked = True Then
                    ' The insert runs only when the grid has exactly 7 columns, so a second check
                    ' while the segment columns are already present adds no duplicates.
                    If .Columns.Count = 7 Then
                        .Columns.Insert(7, New FMerge_DataGridViewEntry.LookupColumn)
                        .Columns(7).HeaderText = "Business Segment"
                        ' The Tag is the lookup key that gf_DatagridLookupColumnSec passes to
                        ' AddLookupData when this column is clicked.
                        .Columns(7).Tag = "Fin_IndustriesCode"
                        .Columns(7).Name = "Business"
                        ' Width is eight units per header character. For example, "Business
                        ' Segment" has 16 characters, giving 128.
                        .Columns(7).Width = Len(.Columns(7).HeaderText) * 8

                        .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                        .Columns(8).HeaderText = "Customer Location"
                        ' Customer location and country asset share the same Fin_CountryCode tag,
                        ' so both look up from the same kind of code.
                        .Columns(8).Tag = "Fin_CountryCode"
                        .Columns(8).Name = "CustLoc"
                        .Columns(8).Width = Len(.Columns(8).HeaderText) * 8

                        .Columns.Insert(9, New FMerge_DataGridViewEntry.LookupColumn)
                        .Columns(9).HeaderText = "Country Asset"
                        .Columns(9).Tag = "Fin_CountryCode"
                        .Columns(9).Name = "CAsset"
                        .Columns(9).Width = Len(.Columns(9).HeaderText) * 8
                    End If
                Else
                    ' Columns are removed from the highest index down; removing 7 first would
                    ' shift the others left and make index 9 invalid.
                    .Columns.RemoveAt(9)
                    .Columns.RemoveAt(8)
                    .Columns.RemoveAt(7)
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the account in sFinCOACode has at least one matching row in the
    ''' segmentation setup for the clicked segment column. With blnUnClassified True it matches rows
    ''' whose flag for that column is 'FALSE'. Otherwise it matches rows whose flag is 'TRUE' and
    ''' whose account type is in the fixed list.
    ''' </summary>
    Public Function gf_CheckUnClassifiedUnallocatedSec( _
    ByRef sFinCOACode As String, _
    ByRef intClickColumn As Integer, _
    ByRef blnUnClassified As Boolean _
    ) As Boolean
        Try
            gf_CheckUnClassifiedUnallocatedSec = False
            Dim strSQLSec As String = ""
            Dim dsSec As DataSet

            If blnUnClassified = True Then
                ' Single quotes in the company and account codes are doubled before being
                ' embedded, so a quote in either value stays inside its SQL string literal.
                strSQLSec = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) " & _
                            "ON M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                            "WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' " & _
                            "AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND "
                ' The flag column is chosen from the grid column index: 7 is BusinessSegment, 8 is
                ' CustomerLocation, 9 is CustomerAssets. These flags are compared as the text
                ' 'TRUE' or 'FALSE'.
                Select Case intClickColumn
                    Case 7
                        strSQLSec += "M_Segmentation.BusinessSegment = 'FALSE'"
                    Case 8
                        strSQLSec += "M_Segmentation.CustomerLocation = 'FALSE'"
                    Case 9
                        strSQLSec += "M_Segmentation.CustomerAssets = 'FALSE'"
                End Select
            Else
                ' The unallocated query adds a join to M_AccountType, because the account-type
                ' code list it filters on lives in that table.
                strSQLSec = "SELECT M_COA_LevelFour.* FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_Segmentation WITH (NOLOCK) " & _
                            "ON M_COA_LevelFour.Fin_AccountTypeCode = M_Segmentation.Fin_AccountTypeCode " & _
                            "INNER JOIN M_AccountType WITH (NOLOCK) ON M_Segmentation.Fin_AccountTypeCode = " & _
                            "M_AccountType.Fin_AccountTypeCode WHERE M_COA_LevelFour.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' " & _
                            "AND M_COA_LevelFour.Fin_AccountTypeCode IS NOT NULL AND AccountTypeCode IN (" & _
                            "'31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intClickColumn
                    Case 7
                        strSQLSec += "M_Segmentation.BusinessSegment = 'TRUE'"
                    Case 8
                        strSQLSec += "M_Segmentation.CustomerLocation = 'TRUE'"
                    Case 9
                        strSQLSec += "M_Segmentation.CustomerAssets = 'TRUE'"
                End Select
            End If

            ' Only the existence of a row matters. The first table having any row gives True, and
            ' an empty result or no table leaves the False set at the start.
            dsSec = clsConnection.gf_ExecuteDataset(strSQLSec)
            With dsSec
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_CheckUnClassifiedUnallocatedSec = True
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A query or connection failure is reported through the error handler and treated as
            ' "not matched".
            gf_CheckUnClassifiedUnallocatedSec = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Applies the same unclassified/unallocated test as gf_CheckUnClassifiedUnallocatedSec, but to
    ''' rows already loaded into lDSUncUna instead of querying the database. The first table must
    ''' carry Fin_COA_Code, AccountTypeCode and the three segment flag columns for the filter to
    ''' evaluate.
    ''' </summary>
    Public Function gf_CheckDSUncUnaSec( _
    ByRef lDSUncUna As DataSet, _
    ByRef sFinCOACode As String, _
    ByRef intClickColumn As Integer, _
    ByRef blnUnClassified As Boolean _
    ) As Boolean
        Try
            gf_CheckDSUncUnaSec = False
            Dim strEval As String = ""
            If blnUnClassified = True Then
                strEval = "Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND "
                Select Case intClickColumn
                    Case 7
                        strEval += "BusinessSegment = 'FALSE'"
                    Case 8
                        strEval += "CustomerLocation = 'FALSE'"
                    Case 9
                        strEval += "CustomerAssets = 'FALSE'"
                End Select
            Else
                ' The account-type list here must match the one in
                ' gf_CheckUnClassifiedUnallocatedSec, or the in-memory and database checks will
                ' disagree for the same account.
                strEval = "Fin_COA_Code = '" & Replace(sFinCOACode, "'", "''") & "' AND AccountTypeCode IN ('31', '32', '38.2', '62', '63', '71', '29', '30') AND "
                Select Case intClickColumn
                    Case 7
                        strEval += "BusinessSegment = 'TRUE'"
                    Case 8
                        strEval += "CustomerLocation = 'TRUE'"
                    Case 9
                        strEval += "CustomerAssets = 'TRUE'"
                End Select
            End If
            With lDSUncUna
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' DataTable.Select evaluates strEval as a row filter expression and
                            ' returns the matching rows; any match is enough to return True.
                            Dim rows() As DataRow = .Select(strEval)
                            If rows.Length > 0 Then
                                gf_CheckDSUncUnaSec = True
                                Exit Function
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_CheckDSUncUnaSec = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets up the grid's editor for the clicked column. Columns 0 and 1 get an account lookup,
    ''' columns 7 to 9 get a segment lookup, and any other column gets a number box. Each lookup is
    ''' registered with AddLookupData under the clicked column's Tag, with the FROM part of the
    ''' query in sFromLookup4 and the WHERE part in sValueLookup.
    ''' </summary>
    Public Sub gf_DatagridLookupColumnSec(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef cboEntity As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp)
        Dim colList4 As String
        Dim sFromLookup4 As String
        Dim sValueLookup As String = ""
        Try
            Select Case ClickColumn
                Case 0 'Account
                    ' Columns 0 and 1 use the same account query and differ only in the column
                    ' shown to the user, Account or Description, and in the last argument passed
                    ' to AddLookupData.
                    sFromLookup4 = " SELECT M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account]," & _
                                    "M_COA_LevelFour.Description " & _
                                    " FROM M_COA_LevelFour WITH (NOLOCK) " & _
                                    " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                    "dbo.M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                    " INNER JOIN dbo.M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                    "dbo.M_COA_LevelThree.Fin_COA_LevelTwo_Code = dbo.M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                    " INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                                    "dbo.M_COA_LevelTwo.Fin_COA_LevelOne_Code = dbo.M_COA_LevelOne.Fin_COA_LevelOne_Code "
                    ' Accounts are limited to the current company and exclude the account held in
                    ' gCurrentPL. Casting COA_Code to NUMERIC sorts codes by value, so "10" comes
                    ' after "9" instead of after "1".
                    sValueLookup = "WHERE M_COA_LevelFour.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                    "(M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & ") " & _
                                    " ORDER BY CAST(COA_Code as NUMERIC) "
                    colList4 = "Account"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, clsConnection.strConnection, sFromLookup4, sValueLookup, colList4, "", "ObreRix", "M_COA_LevelFour", btextValidating)
                Case 1 'Account Description
                    sFromLookup4 = " SELECT M_COA_LevelFour.Fin_COA_Code,M_COA_LevelFour.COA_Code As [Account]," & _
                                    "M_COA_LevelFour.Description  " & _
                                    " From M_COA_LevelFour WITH (NOLOCK) " & _
                                    " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                    "dbo.M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                    " INNER JOIN dbo.M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                    "dbo.M_COA_LevelThree.Fin_COA_LevelTwo_Code = dbo.M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                    " INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                                    "dbo.M_COA_LevelTwo.Fin_COA_LevelOne_Code = dbo.M_COA_LevelOne.Fin_COA_LevelOne_Code "
                    sValueLookup = "WHERE M_COA_LevelFour.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                    "(M_COA_LevelFour.Fin_COA_Code<> " & gCurrentPL & ") ORDER BY " & _
                                    "CAST(COA_Code as NUMERIC) "
                    colList4 = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, clsConnection.strConnection, sFromLookup4, sValueLookup, colList4, "", "ObreRix", "M_COA_LevelFour", True)
                ' Column 3 sets up no lookup and falls through to the AddNumberBox call after the
                ' Select.
                Case 3
                Case 7 'Business segment
                    ' The account's code is read from the Tag of the row's first cell; without it
                    ' the unclassified and unallocated checks are skipped and the general segment
                    ' list is used.
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        ' The unclassified check runs first, so an account that would pass both
                        ' checks gets the unclassified profile value.
                        If gf_CheckUnClassifiedUnallocatedSec(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) Then 'Unclassified
                            'Get value from m Profile
                            sFromLookup4 = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                            "INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedIndustry = " & _
                                            "M_Industries.Fin_IndustriesCode"
                            ' Restricting to the company's group profile row makes the list
                            ' contain only the industry configured as unclassified for that
                            ' company.
                            sValueLookup = "WHERE M_GroupProfile_Extra.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
                        ElseIf gf_CheckUnClassifiedUnallocatedSec(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) Then 'Unallocated
                            'Get value from m Profile
                            sFromLookup4 = "SELECT Fin_IndustriesCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                            "INNER JOIN M_Industries WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedIndustry = " & _
                                            "M_Industries.Fin_IndustriesCode"
                            sValueLookup = "WHERE M_GroupProfile_Extra.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
                        Else
                            If cboInvestingCo.Text > "" Then
                                sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                            Else
                                sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                            End If
                        End If
                    Else
                        ' With no account on the row, sValueLookup stays empty and the whole
                        ' lookup query comes from gf_GetSegmentLookUpStringSec.
                        If cboInvestingCo.Text > "" Then
                            sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                        Else
                            sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If

                    colList4 = "Description"
                    ' Cases 7 to 9 all register their lookup with "M_Entity" as the table
                    ' argument, whichever master table the query reads.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, clsConnection.strConnection, sFromLookup4, sValueLookup, colList4, "", "ObreRix", "M_Entity", True)
                Case 8 'Customer location
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        ' Customer location follows the same order as business segment, but takes
                        ' its value from the profile's country fields joined to M_Country.
                        If gf_CheckUnClassifiedUnallocatedSec(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) Then 'Unclassified
                            'Get value from m Profile
                            sFromLookup4 = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                            "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = " & _
                                            "M_Country.Fin_CountryCode"
                            sValueLookup = "WHERE M_GroupProfile_Extra.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
                        ElseIf gf_CheckUnClassifiedUnallocatedSec(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) Then 'Unallocated
                            'Get value from m Profile
                            sFromLookup4 = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                            "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = " & _
                                            "M_Country.Fin_CountryCode"
                            sValueLookup = "WHERE M_GroupProfile_Extra.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
                        Else
                            If cboInvestingCo.Text > "" Then
                                sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                            Else
                                sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                            End If
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                        Else
                            sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If
                    colList4 = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, clsConnection.strConnection, sFromLookup4, sValueLookup, colList4, "", "ObreRix", "M_Entity", True)
                Case 9 'Customer asset
                    If Not dgDetailEntry.CurrentRow.Cells(0).Tag Is Nothing Then
                        ' Country asset uses the same UnclassifiedCountry and UnallocatedCountry
                        ' profile fields as customer location, so both columns offer the same
                        ' fixed country when the check matches.
                        If gf_CheckUnClassifiedUnallocatedSec(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, True) Then 'Unclassified
                            'Get value from m Profile
                            sFromLookup4 = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                            "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnclassifiedCountry = " & _
                                            "M_Country.Fin_CountryCode"
                            sValueLookup = "WHERE M_GroupProfile_Extra.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
                        ElseIf gf_CheckUnClassifiedUnallocatedSec(dgDetailEntry.CurrentRow.Cells(0).Tag, ClickColumn, False) Then 'Unallocated
                            'Get value from m Profile
                            sFromLookup4 = "SELECT Fin_CountryCode, Description FROM M_GroupProfile_Extra WITH (NOLOCK) " & _
                                            "INNER JOIN M_Country WITH (NOLOCK) ON M_GroupProfile_Extra.UnallocatedCountry = " & _
                                            "M_Country.Fin_CountryCode"
                            sValueLookup = "WHERE M_GroupProfile_Extra.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "'"
                        Else
                            If cboInvestingCo.Text > "" Then
                                sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                            Else
                                sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                            End If
                        End If
                    Else
                        If cboInvestingCo.Text > "" Then
                            sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                        Else
                            sFromLookup4 = gf_GetSegmentLookUpStringSec(ClickColumn, cboEntity, cboInvestingCo)
                        End If
                    End If
                    colList4 = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, clsConnection.strConnection, sFromLookup4, sValueLookup, colList4, "", "ObreRix", "M_Entity", True)
                ' Columns without a lookup get a number box with arguments 0, 0 and return at
                ' once. This skips the call after the Select, which the other cases reach with 2,
                ' 0.
                Case Else
                    dgDetailEntry.AddNumberBox(False, 0, 0)
                    Exit Sub
            End Select
            dgDetailEntry.AddNumberBox(False, 2, 0)
        Catch ex As Exception
            ' A failed check or lookup setup is reported through the shared handler, and the
            ' column may be left without a new editor.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

End Class
