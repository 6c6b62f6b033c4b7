' Builds the cash-flow error tracking grid, loads the matching cash-flow transactions and checks
' the filter lookups before a search. gf_Validate checks the period, group and entity lookups.
' gf_RetrieveTrans reads the period, group, entity and sub-category lookups and returns a DataSet
' from clsConnection. gf_IntializeForm resets an FMerge grid into a fixed six-column layout with a
' per-row Edit button. The five parameterless clsData overrides have empty bodies, so all the work
' here is in the overloads and the added retrieval method.
Option Strict Off
Option Explicit On
Imports DrateTix
Public Class clsCashFlowErrorTracking
    Inherits clsData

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

#Region "New Function - Available only on this Class"
    ''' <summary>
    ''' Clears any existing rows and columns and rebuilds the layout by position: columns 0 and 1
    ''' are hidden and headed for the cash-flow code and period, and columns 2 to 4 are read-only
    ''' display columns. Nothing happens when the grid is Nothing.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvResult As DrateTix.FMerge_DataGridViewEntry) As Boolean

        ' The button column is bound to no data field; with UseColumnTextForButtonValue every row
        ' shows the same "Edit" caption.
        Dim btnEdit As New DataGridViewButtonColumn
        With btnEdit
            .HeaderText = "Edit"
            .Text = "Edit"
            .UseColumnTextForButtonValue = True
            .DataPropertyName = ""
        End With

        If Not dgvResult Is Nothing Then
            With dgvResult
                If .Rows.Count > 0 Then .Rows.Clear()
                If .Columns.Count > 0 Then .Columns.Clear()

                .Columns.Insert(0, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Fin_CashFlowCode"
                .Columns(0).Visible = False

                .Columns.Insert(1, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Period"
                .Columns(1).Visible = False

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Sub Category"
                ' Widths scale with header length: "Sub Category" has 12 characters, giving 12 ×
                ' 20 = 240 pixels.
                .Columns(2).Width = Len(dgvResult.Columns(2).HeaderText) * 20
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Net Movement"
                ' "Net Movement" has 12 characters, so 12 × 13 = 156; the next column's "Amount
                ' Posted" gives 13 × 11 = 143.
                .Columns(3).Width = Len(dgvResult.Columns(3).HeaderText) * 13
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Amount Posted"
                .Columns(4).Width = Len(dgvResult.Columns(4).HeaderText) * 11
                .Columns(4).ReadOnly = True

                ' The button column goes last at index 5 with a fixed 80-pixel width rather than a
                ' header-derived one.
                .Columns.Insert(5, btnEdit)
                .Columns(5).Width = 80

            End With
        End If
    End Function

    ''' <summary>
    ''' Builds one SELECT joining transaction rows to their sub-category master and runs it through
    ''' clsConnection.gf_ExecuteDataset. Both tables are limited to the current company, and the
    ''' transactions are limited to the selected period, group and entity codes. Every embedded
    ''' value has its single quotes doubled so that it stays inside its SQL string literal; for
    ''' example, a'b becomes a''b.
    ''' </summary>
    Public Function gf_RetrieveTrans(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboSubCat As DrateTix.FMerge_LookUp, ByRef ChkAll As CheckBox) As DataSet
        Dim sqlWhere As String


        ' With the all-sub-categories box cleared, the query also pins both tables to the chosen
        ' sub category. When the box is checked, that filter is dropped and cboSubCat is not read.
        If ChkAll.Checked = False Then
            sqlWhere = "SELECT " & _
                                   "Trx_CashFlow_Main.Fin_CashFlowCode," & _
                                   "M_CashFlow_SubCategory.Description, " & _
                                   "Fin_Period_Code " & _
                            "FROM " & _
                                   "Trx_CashFlow_Main WITH (NOLOCK) INNER JOIN " & _
                                   "M_CashFlow_SubCategory WITH (NOLOCK) ON " & _
                                   "     Trx_CashFlow_Main.Fin_SubCategoryCode =" & _
                                   "M_CashFlow_SubCategory.Fin_SubCategoryCode " & _
                            "WHERE Trx_CashFlow_Main.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                  "      M_CashFlow_SubCategory.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                  "      Trx_CashFlow_Main.Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                                  "      ISNULL(Trx_CashFlow_Main.SubGroup_Code,0)=ISNULL('" & Replace(cboGroup.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) AND " & _
                                  "      ISNULL(Trx_CashFlow_Main.Entity_Code,0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) AND " & _
                                  "      Trx_CashFlow_Main.Fin_SubCategoryCode='" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "' AND " & _
                                  "      M_CashFlow_SubCategory.Fin_SubCategoryCode='" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "' "
        Else
            ' Same query as above without the sub-category conditions, so every sub category for
            ' the period, group and entity is returned.
            sqlWhere = "SELECT " & _
                                   "Trx_CashFlow_Main.Fin_CashFlowCode," & _
                                   "M_CashFlow_SubCategory.Description, " & _
                                   "Fin_Period_Code " & _
                            "FROM " & _
                                   "Trx_CashFlow_Main WITH (NOLOCK) INNER JOIN " & _
                                   "M_CashFlow_SubCategory WITH (NOLOCK) ON " & _
                                   "     Trx_CashFlow_Main.Fin_SubCategoryCode =" & _
                                   "M_CashFlow_SubCategory.Fin_SubCategoryCode " & _
                            "WHERE Trx_CashFlow_Main.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                  "      M_CashFlow_SubCategory.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                  "      Trx_CashFlow_Main.Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " & _
                                  "      ISNULL(Trx_CashFlow_Main.SubGroup_Code,0)=ISNULL('" & Replace(cboGroup.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) AND " & _
                                  "      ISNULL(Trx_CashFlow_Main.Entity_Code,0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "',0) "
        End If

        Return clsConnection.gf_ExecuteDataset(sqlWhere)
    End Function


    ''' <summary>
    ''' Stops at the first failure, so at most one ErrorProvider message is set per call. The period
    ''' must be non-blank, and at least one of group or entity must be non-blank. Text made only of
    ''' spaces counts as blank because of Trim.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim ReturnValue As Boolean = True


        If cboPeriod.Text.Trim = "" Then
            ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
            ReturnValue = False
            Return ReturnValue
        End If

        ' The message goes on the group lookup, since filling either lookup would satisfy this
        ' rule.
        If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
            ReturnValue = False
            Return ReturnValue
        End If

        Return ReturnValue
    End Function
#End Region

End Class
