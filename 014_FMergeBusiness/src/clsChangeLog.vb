' Finds a record in an open form's grid and selects it, given a form name, a description and a
' number. The public FindFormControl overloads start at the form's top-level BlendPanel
' containers. They recurse through nested containers until they reach a DataGridView and hand it
' to a FormLoadDatagrid overload. That routine maps the form name to one or two column names, then
' selects and scrolls to the first row whose cells match. The overloads that take objAssembly also
' select a visible cell and run the form's dgvSummary_DoubleClick method, and every path shares
' the CheckDatagridview flag.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsChangeLog
    Inherits clsData

#Region "Declare Variables"
    ''' <summary>
    ''' Set to 1 once a grid has been handled, and no method here sets it back to 0, so any later
    ''' search on the same instance skips every grid and changes nothing.
    ''' </summary>
    Private CheckDatagridview As Integer = 0

    ''' <summary>
    ''' The column names are fields, so a form name that matches no branch reuses the names left by
    ''' an earlier call on this instance.
    ''' </summary>
    Private FirstCell As String
    Private SecCell As String
#End Region

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function


    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Only top-level controls that are BlendPanels with children are searched, so a grid placed
    ''' directly on the form or in another container type is never reached.
    ''' </summary>
    Public Sub FindFormControl(ByRef strFormName As String, ByVal StrDesc As String, ByRef strNo As String, ByVal inForm As System.Windows.Forms.Form)
        For Each ctrlItem As System.Windows.Forms.Control In inForm.Controls
            If ctrlItem.Controls.Count > 0 Then
                If TypeOf ctrlItem Is VbPowerPack.BlendPanel Then
                    FindFormControl(strFormName, StrDesc, strNo, ctrlItem)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Recurses depth-first. The child-count test runs before the DataGridView check, so a grid
    ''' whose own Controls collection is empty is skipped.
    ''' </summary>
    Public Sub FindFormControl(ByRef strFormName As String, ByVal StrDesc As String, ByRef strNo As String, ByRef inCtrl As System.Windows.Forms.Control)
        For Each inCtrl In inCtrl.Controls
            If inCtrl.Controls.Count > 0 Then
                If TypeOf inCtrl Is DataGridView Then
                    ' Only the first grid reached in this depth-first order is searched.
                    If CheckDatagridview = 0 Then
                        FormLoadDatagrid(inCtrl, strFormName, StrDesc, strNo)
                        CheckDatagridview = 1
                    End If
                Else
                    FindFormControl(strFormName, StrDesc, strNo, inCtrl)
                End If
            End If
        Next
    End Sub

    Private Sub FormLoadDatagrid(ByRef ctrlDgvData As DataGridView, ByRef FormName As String, ByRef StrDesc As String, ByRef strNo As String)
        ' Each branch names the description column and, where the form has one, a code column;
        ' forms given SecCell = "" match on the first column alone. Example: M_JournalMaster
        ' matches Prefix against StrDesc and RunningNo against strNo.
        If FormName = "M_COA_LevelFour" Then
            FirstCell = "Description"
            SecCell = "COA_Code"
        ElseIf FormName = "M_COA_LevelThree" Then
            FirstCell = "Description"
            SecCell = "COA_LevelThree_Code"

        ElseIf FormName = "M_COA_LevelTwo" Then
            FirstCell = "Description"
            SecCell = "COA_LevelTwo_Code"

        ElseIf FormName = "M_MainCategory" Or FormName = "M_SubCategory" Or FormName = "M_TransactionHeader" _
               Or FormName = "M_Entity" Then
            FirstCell = "Description"
            SecCell = ""

        ElseIf FormName = "M_Industries" Then
            FirstCell = "Description"
            SecCell = "IndustriesCode"

        ElseIf FormName = "M_IndustryGroup" Then
            FirstCell = "Description"
            SecCell = "IndustryGroupCode"

        ElseIf FormName = "M_IndustryMainGroup" Then
            FirstCell = "Description"
            SecCell = "IndustryMainGroupCode"

        ElseIf FormName = "M_JournalMaster" Then
            FirstCell = "Prefix"
            SecCell = "RunningNo"

        ElseIf FormName = "M_Region" Then
            FirstCell = "Description"
            SecCell = "RegionCode"

        ElseIf FormName = "M_RegionMainGroup" Then
            FirstCell = "Description"
            SecCell = "MainRegionCode"

        ElseIf FormName = "M_FinancialSetup" Then
            FirstCell = "FiscalYear"
            SecCell = ""

        ElseIf FormName = "Trx_JournalEntry" Then
            FirstCell = "JournalType"
            SecCell = "JournalNo"
        ElseIf FormName = "Trx_Entity_InvestingCo" Or FormName = "Trx_Entity_ImmediateHolding" Then
            FirstCell = "NoOfSharePurchased"
            SecCell = ""
        ElseIf FormName = "Trx_Entity_TotalShareIssued" Then
            FirstCell = "TotalShareIssued"
            SecCell = ""
        End If
        ' If no branch has ever run on this instance, both fields are Nothing. VB string
        ' comparison treats Nothing as "", so this test is False, and the FirstCell IsNot Nothing
        ' check below skips the search.
        If SecCell <> "" Then
            Dim row As Integer = 0
            For row = 0 To ctrlDgvData.Rows.Count - 1
                ' Cell values are compared late-bound with the strings. And evaluates both sides,
                ' so SecCell must name an existing column even when the first cell already
                ' differs.
                If (ctrlDgvData.Rows(row).Cells(FirstCell).Value = StrDesc And ctrlDgvData.Rows(row).Cells(SecCell).Value = strNo) Then
                    ctrlDgvData.Rows(row).Selected = True
                    ' Scrolls so that the matched row becomes the top displayed row.
                    ctrlDgvData.FirstDisplayedScrollingRowIndex = row
                    Exit For

                End If

            Next
        ElseIf FirstCell IsNot Nothing Then
            ' Single-column search for forms with no code column; it stops at the first row whose
            ' first column equals StrDesc.
            Dim row As Integer = 0
            For row = 0 To ctrlDgvData.Rows.Count - 1
                If (ctrlDgvData.Rows(row).Cells(FirstCell).Value = StrDesc) Then
                    ctrlDgvData.Rows(row).Selected = True
                    ctrlDgvData.FirstDisplayedScrollingRowIndex = row
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same search as the overloads above, but it carries the form down so the matched row can be
    ''' opened; objAssembly is only passed along.
    ''' </summary>
    Public Sub FindFormControl(ByRef strFormName As String, ByVal StrDesc As String, ByRef strNo As String, ByVal inForm As System.Windows.Forms.Form, ByRef objAssembly As Object)
        For Each ctrlItem As System.Windows.Forms.Control In inForm.Controls
            If ctrlItem.Controls.Count > 0 Then
                If TypeOf ctrlItem Is VbPowerPack.BlendPanel Then
                    FindFormControl(strFormName, StrDesc, strNo, ctrlItem, objAssembly, inForm)
                End If
            End If
        Next
    End Sub
    Public Sub FindFormControl(ByRef strFormName As String, ByVal StrDesc As String, ByRef strNo As String, ByRef inCtrl As System.Windows.Forms.Control, ByRef objAssembly As Object, ByVal inForm As System.Windows.Forms.Form)
        For Each inCtrl In inCtrl.Controls
            If inCtrl.Controls.Count > 0 Then
                If TypeOf inCtrl Is DataGridView Then
                    If CheckDatagridview = 0 Then
                        FormLoadDatagrid(inCtrl, strFormName, StrDesc, strNo, objAssembly, inForm)
                        CheckDatagridview = 1
                    End If
                Else
                    FindFormControl(strFormName, StrDesc, strNo, inCtrl, objAssembly, inForm)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only M_COA_LevelFour sets the column names here. Any other form name keeps the names from an
    ''' earlier call on this instance, and with none, SecCell is Nothing and nothing is selected.
    ''' </summary>
    Private Sub FormLoadDatagrid(ByRef ctrlDgvData As DataGridView, ByRef FormName As String, ByRef StrDesc As String, ByRef strNo As String, ByRef objAssembly As Object, ByVal inForm As System.Windows.Forms.Form)
        If FormName = "M_COA_LevelFour" Then
            FirstCell = "Description"
            SecCell = "COA_Code"
        End If
        With ctrlDgvData
            If SecCell <> "" Then
                Dim row As Integer = 0
                Dim column As Integer = 0
                Dim Columnvisible As Integer = 0
                For row = 0 To .Rows.Count - 1
                    If (.Rows(row).Cells(FirstCell).Value = StrDesc And .Rows(row).Cells(SecCell).Value = strNo) Then
                        .Rows(row).Selected = True
                        .FirstDisplayedScrollingRowIndex = row
                        ' Picks the lowest-indexed visible column, or 0 if none is visible.
                        ' Example: with column 0 hidden and column 1 visible, cell 1 of the
                        ' matched row is selected.
                        Columnvisible = 0
                        For column = 0 To .Columns.Count - 1
                            If .Columns(column).Visible = True Then
                                Columnvisible = column
                                Exit For
                            End If
                        Next
                        .Rows(row).Cells(Columnvisible).Selected = True
                        ' Calls dgvSummary_DoubleClick on the form by name, late-bound and with no
                        ' arguments, after the selection is made. The form needs an accessible
                        ' method of that name that can be called without arguments, or CallByName
                        ' throws at run time.
                        CallByName(inForm, "dgvSummary_DoubleClick", CallType.Method)
                        Exit For
                    End If
                Next
            End If
        End With
    End Sub
End Class
