' Builds the selection screens for a notes template setup. A stored procedure and group-filtered
' queries fill the template, category-type and section grids, and two lookups read
' system-parameter rows. Each of those grids gets an unbound "Select" checkbox column, which the
' sub-category and sub-transaction loaders later read to decide which codes to fetch. Those
' loaders compare the ticks against caller-held DataTables created by the table initializers here,
' requery only when ticks and tables disagree or a force flag is set, and then re-tick rows
' already held. So gf_IntializeForm and gf_IntializeNTFSDataTable must run before either loader,
' or the "Select" column or the code columns they filter on are missing.
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness

Partial Public Class clsWNTFSTemplateSetup
    Inherits clsData

    'Maintenance
    Private pclsMNTFSConversionNotes As clsMNTFSConversionNotes = New clsMNTFSConversionNotes
    ''' <summary>
    ''' Each helper object here is constructed as soon as this class is instantiated, because the
    ''' fields use New in their declarations rather than being created on first use.
    ''' </summary>
    Private pclsTrxNTFSV2SubGrpComment As clsTrxNTFSV2SubGrpComment = New clsTrxNTFSV2SubGrpComment
    Private pclsM_NTFS_VarPostingV2 As clsM_NTFS_VarPostingV2 = New clsM_NTFS_VarPostingV2
    Private pclsMNTFSTemplatePlan As clsMNTFSTemplatePlan = New clsMNTFSTemplatePlan
    Private pclsMNTFSJournal As clsMNTFSJournal = New clsMNTFSJournal
    Private pclsNTFSV2JournalEntry As clsNTFSV2JournalEntry = New clsNTFSV2JournalEntry
    Private pclsNTFSVarPostEntryV2 As clsNTFSVarPostEntryV2 = New clsNTFSVarPostEntryV2
    Private pclsWNTATemplateSetup As clsWNTATemplateSetup = New clsWNTATemplateSetup
    Private pclsTrxNTFSV2GrpJrEntry As clsTrxNTFSV2GrpJrEntry = New clsTrxNTFSV2GrpJrEntry
    Private pclsTrxNTFSV2GrpJrTemplate As clsTrxNTFSV2GrpJrTemplate = New clsTrxNTFSV2GrpJrTemplate
    Private pclsMNTFSSubGroupExportExcl As clsMNTFSSubGroupExportExcl = New clsMNTFSSubGroupExportExcl
    Private pclsMNTFSSubGrExportNature As clsMNTFSSubGrExportNature = New clsMNTFSSubGrExportNature
    Private pclsMXBRLLinkageCOA As ValsaNo.clsMXBRLLinkageCOA = New ValsaNo.clsMXBRLLinkageCOA

#Region " Method "



    ''' <summary>
    ''' These base-class overrides assign no return value, so each Boolean one returns False and
    ''' gf_RetrieveRecord returns Nothing; the screen's setup runs through the overload and helper
    ''' functions further down.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean


    End Function

    Public Overrides Function gf_IntializeForm() As Boolean


    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean


    End Function

    Public Overrides Function gf_Validate() As Boolean


    End Function

    ''' <summary>
    ''' Fills the main template grid plus the category-type and section grids for the current group,
    ''' adds a "Select" checkbox to each, and points both lookups at system-parameter rows. The
    ''' grids are passed ByRef, but only their columns and contents are changed here. An exception
    ''' ends the setup at that step, so any later grids stay unfilled.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As FMerge_DataGridViewEntry, ByRef dgCriteria As FMerge_DataGridViewEntry, ByRef dtblRowOption As DataTable, _
          ByRef dgvCategoryType As FMerge_DataGridViewEntry, ByRef dgvSection As FMerge_DataGridViewEntry, _
          ByRef cboTransaction As FMerge_LookUp, ByRef cboCategory As FMerge_LookUp _
          ) As Boolean
        Dim dtsTemp As DataSet
        Dim sp_NotesV2_MNTFSTemplateSetup_MainSelect As SqlClient.SqlParameter
        Dim strSql As String
        Dim ex As Exception

        Dim chkCategoryName As DataGridViewCheckBoxColumn
        Dim chkSectionName As DataGridViewCheckBoxColumn
        Dim chkName As DataGridViewCheckBoxColumn



        Try
            'Intialize Main Object
            dtsTemp = New DataSet()
            '------Get main selection criteria-----------
            strSql = "Finproc_M_NotesV2_Setup_MainSelect"
            ' The main select is filtered by the current group, passed to the procedure as an
            ' integer @GroupCode parameter.
            sp_NotesV2_MNTFSTemplateSetup_MainSelect = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sp_NotesV2_MNTFSTemplateSetup_MainSelect.Value = clsData.GroupId

            ' Only the first table of the returned DataSet is bound to the grid; any further
            ' result sets from the procedure are not read.
            dtsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSql, sp_NotesV2_MNTFSTemplateSetup_MainSelect)
            'Bind Dataset to Datagridview Main
            With dgObject
                ' Clearing first drops the columns from an earlier call, including the "Select"
                ' checkbox added below, so a repeat call doesn't leave a second checkbox column or
                ' stale columns beside the newly bound ones.
                .Columns.Clear()
                .DataSource = dtsTemp.Tables(0)

                ' Each of these column names must be in the procedure's result; a missing one
                ' raises an exception that jumps to the outer Catch, leaving the remaining grids
                ' and lookups unset.
                .Columns("Fin_Notes_Code").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Header").Visible = False
                .Columns("CommentOne").Visible = False
                .Columns("CommentTwo").Visible = False
                .Columns("LoginId").Visible = False



                ' Code and name are read-only, so these two columns are for display only; the user
                ' picks templates through the checkbox column added next.
                .Columns("Notes_Main_Code").HeaderText = "Template Code"
                .Columns("Notes_Main_Code").ReadOnly = True
                .Columns("Notes_Main_Code").Width = 180
                .Columns("Notes_Main_Description").HeaderText = "Template Name"
                Try
                    .Columns("Notes_Main_Description").Width = 370
                Catch ex
                    .Columns("Notes_Main_Description").Width = 370
                End Try
                .Columns("Notes_Main_Description").ReadOnly = True

            End With


             ' The checkbox column is unbound and added after DataSource is set, so its ticks live
             ' only in the grid. ThreeState False keeps each cell strictly ticked or not, and the
             ' name "Select" is what the loaders look up by name.
             chkName = New DataGridViewCheckBoxColumn
            With chkName
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With
            With dgObject
                ' Turning off the blank new-row line means every row in .Rows is a real record,
                ' which the loaders rely on when they loop over all rows.
                .Columns.Add(chkName)
                .AllowUserToAddRows = False

            End With



            '------Get Category Type selection criteria-----------
            strSql = "SELECT Fin_Notes_CategoryType_Code, Code, Description " & _
                     "FROM M_Notes_CategoryType WITH (NOLOCK) " & _
                                "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
            ' Category types for the group, sorted by Code; the hidden Fin_Notes_CategoryType_Code
            ' is the key gf_IntializeSubCategory collects from ticked rows into its IN list.
            dtsTemp = clsConnection.gf_ExecuteDataset(strSql)
            With dgvCategoryType
                .Columns.Clear()
                .DataSource = dtsTemp.Tables(0)

                .Columns("Fin_Notes_CategoryType_Code").Visible = False

                .Columns("Code").ReadOnly = True
                .Columns("Code").Width = 180
                .Columns("Description").ReadOnly = True
                .Columns("Description").Width = 370

            End With
            ' Same "Select" checkbox pattern as the template grid; gf_IntializeSubCategory reads
            ' this column by name on every category row, so renaming it here breaks that loader.
            chkCategoryName = New DataGridViewCheckBoxColumn
            With chkCategoryName
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With
            With dgvCategoryType
                .Columns.Add(chkCategoryName)
                .AllowUserToAddRows = False

            End With

            '------Get Section selection criteria-----------
            strSql = "SELECT Fin_Notes_Section_Code, Code, Description " & _
                     "FROM M_Notes_Section WITH (NOLOCK) " & _
                               "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
            ' Sections load the same way, sorted by Code; the hidden Fin_Notes_Section_Code is the
            ' key gf_IntializeSubTranx gathers from ticked rows.
            dtsTemp = clsConnection.gf_ExecuteDataset(strSql)
            With dgvSection
                .Columns.Clear()
                .DataSource = dtsTemp.Tables(0)

                .Columns("Fin_Notes_Section_Code").Visible = False

                .Columns("Code").ReadOnly = True
                .Columns("Code").Width = 180
                .Columns("Description").ReadOnly = True
                .Columns("Description").Width = 370

            End With
            ' gf_IntializeSubTranx reads "Select" on each section row, so this column name must
            ' match that loader.
            chkSectionName = New DataGridViewCheckBoxColumn
            With chkSectionName
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With
            With dgvSection
                .Columns.Add(chkSectionName)
                .AllowUserToAddRows = False

            End With
            'Bind Criteria Combo 
            With cboTransaction
                ' Each lookup gets the connection string, a base query and a separate WHERE clause
                ' on M_SystemParameter; the two differ only in the ParameterType they filter on,
                ' and both display Description.
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='NTFSRptTransaction'"
                .ReturnValue = "Description"
                .ReturnID("4", "ParameterID")
            End With
            With cboCategory
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='NTFSRptCategory'"
                .ReturnValue = "Description"
                .ReturnID("4", "ParameterID")
            End With


        Catch ex
            ' Errors from any step are reported through gclsError.gf_ErrorHandler instead of
            ' propagating to the caller.
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Function
    ''' <summary>
    ''' Intialize nTNFS Data table
    ''' </summary>
    ''' <param name="dtblRowOption"></param>
    ''' <param name="dtblSubCategory"></param>
    ''' <param name="dtblSubTranx"></param>
    ''' <param name="dtblNotesCell"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_IntializeNTFSDataTable(ByRef dtblRowOption As DataTable, ByRef dtblSubCategory As DataTable, ByRef dtblSubTranx As DataTable, _
                                                ByRef dtblNotesCell As DataTable) As Boolean
        Dim ex As Exception
     
        ' Because the parameters are ByRef, the caller's variables are replaced by fresh empty
        ' tables, dropping any rows they held. Every column is typed String, so codes are stored
        ' and later matched as text.
        Try
            dtblRowOption = New DataTable
            dtblSubCategory = New DataTable
            dtblSubTranx = New DataTable
            dtblNotesCell = New DataTable

            ' RowOption holds per-sub-transaction row settings, keyed by Fin_Notes_SubTranx_Code.
            With dtblRowOption
                .TableName = "RowOption"
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
                .Columns.Add("FontStyle", GetType(System.String))
                .Columns.Add("RowStyle", GetType(System.String))
                .Columns.Add("RateOption", GetType(System.String))
                .Columns.Add("VisibleTag", GetType(System.String))
                .Columns.Add("ApplicableToMainTranx", GetType(System.String))
            End With

            ' gf_IntializeSubCategory filters this table on Fin_Notes_CategoryType_Code and on
            ' Fin_Notes_SubCategory_Code, so both columns must keep these exact names.
            With dtblSubCategory
                .TableName = "SubCategory"
                .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
                .Columns.Add("Code", GetType(System.String))
                .Columns.Add("Description", GetType(System.String))
                .Columns.Add("Fin_Notes_CategoryType_Code", GetType(System.String))

            End With

            ' Likewise gf_IntializeSubTranx filters this table on Fin_Notes_Section_Code and on
            ' Fin_Notes_SubTranx_Code.
            With dtblSubTranx
                .TableName = "SubTranx"
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
                .Columns.Add("Code", GetType(System.String))
                .Columns.Add("Description", GetType(System.String))
                .Columns.Add("Fin_Notes_Section_Code", GetType(System.String))
            End With

            ' Cell pairs a sub-category with a sub-transaction, carrying each side's code, display
            ' text and parent keys alongside Row_Values and its description.
            With dtblNotesCell
                .TableName = "Cell"
                .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
                .Columns.Add("SubCatCode", GetType(System.String))
                .Columns.Add("SubCat", GetType(System.String))
                .Columns.Add("Fin_Notes_MainCategory_Code", GetType(System.String))
                .Columns.Add("Fin_Notes_CategoryType_Code", GetType(System.String))
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
                .Columns.Add("SubTranxCode", GetType(System.String))
                .Columns.Add("SubTranx", GetType(System.String))
                .Columns.Add("Fin_Notes_MainTranx_Code", GetType(System.String))
                .Columns.Add("Fin_Notes_Section_Code", GetType(System.String))
                .Columns.Add("Row_Values", GetType(System.String))
                .Columns.Add("Row_ValuesDesc", GetType(System.String))

            End With


        Catch ex
            'Error

        End Try

    End Function

    ''' <summary>
    ''' Intialize NTFS detail data table 
    ''' <param name="dtblExtra"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_IntializeNTFSDetailForm(ByRef dtblExtra As DataTable, ByRef dtblExtraOther As DataTable) As Boolean


        Dim ex As Exception
  
        Try
            ' Both tables are replaced through ByRef, so any rows the caller held in them are
            ' discarded.
            dtblExtra = New DataTable
            dtblExtraOther = New DataTable

            ' Extra rows are keyed by sub-category, sub-transaction and section, and carry a row
            ' index plus From/To range and COA code pairs with nature and forwarding settings.
            With dtblExtra
                .TableName = "Extra"
                .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
                .Columns.Add("Fin_Notes_Section_Code", GetType(System.String))
                .Columns.Add("ExtraType", GetType(System.String))
                .Columns.Add("RowIndex", GetType(System.String))
                .Columns.Add("FromRange", GetType(System.String))
                .Columns.Add("FromCOACode", GetType(System.String))
                .Columns.Add("ToRange", GetType(System.String))
                .Columns.Add("ToCOACode", GetType(System.String))
                .Columns.Add("ForwardOption", GetType(System.String))
                .Columns.Add("UserInputSetting", GetType(System.String))
                .Columns.Add("IsSectionAcc", GetType(System.String))
                .Columns.Add("SameAsSectionAcc", GetType(System.String))
                .Columns.Add("Nature", GetType(System.String))
                .Columns.Add("Fin_TransactionHeaderCode", GetType(System.String))
                .Columns.Add("CFNature", GetType(System.String))
                .Columns.Add("Fin_TransferSubCatCode", GetType(System.String))
                .Columns.Add("CFTransferSubCatNature", GetType(System.String))

            End With

            ' Keyed on sub-category and sub-transaction only, with no section column. It adds code
            ' and name pairs for an other row and an other column, plus ValidatedZero and
            ' FormulaNature.
            With dtblExtraOther
                .TableName = "Extra"

                .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
                .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
                .Columns.Add("ExtraType", GetType(System.String))
                .Columns.Add("Nature", GetType(System.String))
                .Columns.Add("UserInputSetting", GetType(System.String))
                'Add validated Zero column
                .Columns.Add("ValidatedZero", GetType(System.String))
                .Columns.Add("Fin_Other_ColumnCode", GetType(System.String))
                .Columns.Add("Fin_Other_Column", GetType(System.String))
                .Columns.Add("Fin_Other_RowCode", GetType(System.String))
                .Columns.Add("Fin_Other_Row", GetType(System.String))
                .Columns.Add("FormulaNature", GetType(System.String))
            End With

        Catch ex
            'Error

        End Try

    End Function
    ''' <summary>
    ''' Initialize sub category from DB
    ''' </summary>
    ''' <param name="dgvCategory"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_IntializeSubCategory(ByRef dgvCategory As FMerge_DataGridViewEntry, ByRef dgvSubCategory As FMerge_DataGridViewEntry, ByRef dtblSubCategory As DataTable, _
                                   ByRef blnMustInitializeSubCat As Boolean) As Boolean
        Dim drw As DataGridViewRow
        Dim arrRow As DataRow()
        Dim cbk As DataGridViewCheckBoxColumn
        Dim intCount As Integer
        Dim dtsTemp As DataSet
        Dim strCategoryIn As String
        Dim blnMustQuery As Boolean
        Dim strSql As String
        Dim ex As Exception
        Try
            dtsTemp = New DataSet()
            ' The IN list starts with "0" so the SQL stays well-formed when nothing is ticked: no
            ' ticked category gives IN (0), while ticking codes 3 and 7 gives IN (0,3,7).
            strCategoryIn = "0"
            blnMustQuery = False
            'Check condition
            With dgvCategory
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        drw = .Rows(intCount)
                        ' For each category row, this finds the sub-category rows the caller
                        ' already holds for that category type, to compare against the row's tick.
                        arrRow = dtblSubCategory.Select("Fin_Notes_CategoryType_Code = '" & drw.Cells("Fin_Notes_CategoryType_Code").Value & "'")
                        ' A never-ticked checkbox cell holds Nothing, which does not compare equal
                        ' to True here, so such a row counts as unchecked.
                        If drw.Cells("Select").Value = True Then
                            ' A ticked category with no held rows is newly chosen. Example: held
                            ' rows cover type 5 only and the user ticks 5 and 8; type 5 matches,
                            ' type 8 sets blnMustQuery, and the list becomes "0,5,8".
                            If arrRow.Length = 0 Then blnMustQuery = True
                            strCategoryIn = strCategoryIn & "," & drw.Cells("Fin_Notes_CategoryType_Code").Value
                        Else
                            ' An unticked category that still has held rows has been removed,
                            ' which also forces a requery.
                            If arrRow.Length > 0 Then blnMustQuery = True

                        End If
                    Next
                End If
            End With

        
            ' Without a change in ticks or the caller's force flag, no query runs and the grid and
            ' its ticks stay exactly as they are.
            If blnMustQuery = True Or blnMustInitializeSubCat = True Then
                ' Pulls every sub-category of the ticked category types for the group, joined to
                ' its main category and sorted by main code then sub code, so the rows of one main
                ' category sit together.
                strSql = "SELECT B.Fin_Notes_MainCategory_Code, B.Code AS MainCode, B.Description AS MainDesc, " & _
                        "Fin_Notes_SubCategory_Code,"
                strSql = strSql & "        A.Code, A.Description, Fin_Notes_CategoryType_Code FROM M_Notes_SubCategory A WITH (NOLOCK) " & _
                                "INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON "
                strSql = strSql & "     A.Fin_Notes_MainCategory_Code = B.Fin_Notes_MainCategory_Code "
                strSql = strSql & "WHERE A.GroupCode = '" & clsData.GroupId() & "' AND Fin_Notes_CategoryType_Code IN (" & strCategoryIn & ") " & _
                                "ORDER BY B.Code, A.Code"

                dtsTemp = clsConnection.gf_ExecuteDataset(strSql)
                With dgvSubCategory
                    ' Rebinding discards the grid's current ticks; the block after the checkbox is
                    ' added puts them back from dtblSubCategory.
                    .Columns.Clear()
                    .DataSource = dtsTemp.Tables(0)

                    .Columns("Fin_Notes_MainCategory_Code").Visible = False
                    .Columns("Fin_Notes_SubCategory_Code").Visible = False
                    .Columns("Fin_Notes_CategoryType_Code").Visible = False

                    .Columns("MainCode").HeaderText = "Main Category Code"
                    .Columns("MainCode").ReadOnly = True
                    .Columns("MainCode").Width = 150

                    .Columns("MainDesc").HeaderText = "Main Category"
                    .Columns("MainDesc").ReadOnly = True
                    .Columns("MainDesc").Width = 200

                    .Columns("Code").HeaderText = "Sub Category Code"
                    .Columns("Code").ReadOnly = True
                    .Columns("Code").Width = 150

                    .Columns("Description").HeaderText = "Sub Category"
                    .Columns("Description").ReadOnly = True
                    .Columns("Description").Width = 200

                End With

                ' The new checkbox column is appended after the bound columns, so it sits at the
                ' grid's right edge.
                cbk = New DataGridViewCheckBoxColumn

                With cbk
                    .HeaderText = ""
                    .Name = "Select"
                    .ThreeState = False
                    .ReadOnly = False
                End With


                With dgvSubCategory
                    .Columns.Add(cbk)
                    .AllowUserToAddRows = False
                    .Columns("Select").Width = 90

                End With

                ' Restores ticks: a row is ticked when its Fin_Notes_SubCategory_Code is held in
                ' dtblSubCategory and cleared otherwise; with an empty table the new checkboxes
                ' stay unset.
                If dtblSubCategory.Rows.Count > 0 Then
                    With dgvSubCategory
                        If .Rows.Count > 0 Then
                            For intCount = 0 To .Rows.Count - 1
                                drw = .Rows(intCount)
                                arrRow = dtblSubCategory.Select("Fin_Notes_SubCategory_Code='" & drw.Cells("Fin_Notes_SubCategory_Code").Value & "'")
                                If arrRow.Length > 0 Then
                                    drw.Cells("Select").Value = True

                                Else
                                    drw.Cells("Select").Value = False

                                End If
                            Next
                        End If
                    End With

                End If

                ' Clearing the caller's ByRef force flag means the next call requeries only when
                ' category ticks change; the flag is reset only on this query path.
                blnMustInitializeSubCat = False
            End If


        Catch ex
            'Error
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Function
    ''' <summary>
    ''' Initialize subtransaction 
    ''' </summary>
    ''' <param name="dgvSection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_IntializeSubTranx(ByRef dgvSection As FMerge_DataGridViewEntry, ByRef dgvSubTranx As FMerge_DataGridViewEntry, ByRef dtblSubTranx As DataTable, _
                               ByRef blnMustInitializeSubTranx As Boolean) As Boolean
        Dim drw As DataGridViewRow
        Dim arrRow As DataRow()
        Dim cbk As DataGridViewCheckBoxColumn
        Dim intCount As Integer
        Dim dtsTemp As DataSet
        Dim strSectionIn As String
        Dim blnMustQuery As Boolean
        Dim strSql As String
        Dim ex As Exception
        Try
            dtsTemp = New DataSet()
            ' Same "0"-seeded list as the sub-category loader, here of section codes: ticking
            ' sections 2 and 4 gives IN (0,2,4).
            strSectionIn = "0"
            blnMustQuery = False
            'Check condition
            With dgvSection
                If .Rows.Count > 0 Then
                    For intCount = 0 To .Rows.Count - 1
                        drw = .Rows(intCount)
                        ' Sections are compared with dtblSubTranx the same way: a ticked section
                        ' with no held rows, or an unticked one with held rows, sets blnMustQuery.
                        arrRow = dtblSubTranx.Select("Fin_Notes_Section_Code = '" & drw.Cells("Fin_Notes_Section_Code").Value & "'")
                        If drw.Cells("Select").Value = True Then
                            If arrRow.Length = 0 Then blnMustQuery = True
                            strSectionIn = strSectionIn & "," & drw.Cells("Fin_Notes_Section_Code").Value
                        Else
                            If arrRow.Length > 0 Then blnMustQuery = True

                        End If
                    Next
                End If
            End With

            ' The query runs only on a tick change or when the caller forces it; otherwise the
            ' sub-transaction grid keeps its rows and ticks.
            If blnMustQuery = True Or blnMustInitializeSubTranx = True Then

                strSql = "SELECT B.Fin_Notes_MainTranx_Code, B.Code AS MainCode, B.Description AS MainDesc, " & _
                        "Fin_Notes_SubTranx_Code, A.Code,"
                strSql = strSql & "        A.Description, Fin_Notes_Section_Code FROM M_Notes_SubTranx A WITH (NOLOCK) " & _
                                "INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON "
                strSql = strSql & "     A.Fin_Notes_MainTranx_Code = B.Fin_Notes_MainTranx_Code "
                ' Sub-transactions of the ticked sections for the group, joined to their main
                ' transaction and ordered by main code then sub code; the tab before ORDER BY is
                ' only whitespace in the SQL.
                strSql = strSql & "WHERE A.GroupCode = '" & clsData.GroupId() & "' AND Fin_Notes_Section_Code IN (" & strSectionIn & ")" & _
                                vbTab & "ORDER BY B.Code, A.Code"
                dtsTemp = clsConnection.gf_ExecuteDataset(strSql)
                With dgvSubTranx
                    .Columns.Clear()
                    .DataSource = dtsTemp.Tables(0)

                    .Columns("Fin_Notes_MainTranx_Code").Visible = False
                    .Columns("Fin_Notes_SubTranx_Code").Visible = False
                    .Columns("Fin_Notes_Section_Code").Visible = False

                    .Columns("MainCode").HeaderText = "Main Transaction Code"
                    .Columns("MainCode").ReadOnly = True
                    .Columns("MainCode").Width = 150

                    .Columns("MainDesc").HeaderText = "Main Transaction"
                    .Columns("MainDesc").ReadOnly = True
                    .Columns("MainDesc").Width = 200

                    .Columns("Code").HeaderText = "Sub Transaction Code"
                    .Columns("Code").ReadOnly = True
                    .Columns("Code").Width = 150

                    .Columns("Description").HeaderText = "Sub Transaction"
                    .Columns("Description").ReadOnly = True
                    .Columns("Description").Width = 200

                End With

                'Add in checkbox col
                cbk = New DataGridViewCheckBoxColumn

                With cbk
                    .HeaderText = ""
                    .Name = "Select"
                    .ThreeState = False
                    .ReadOnly = False
                End With
                With dgvSubTranx
                    .Columns.Add(cbk)
                    .AllowUserToAddRows = False
                    .Columns("Select").Width = 90
                End With

                ' Re-ticks each row whose Fin_Notes_SubTranx_Code is held in dtblSubTranx, so
                ' earlier choices survive the rebind.
                If dtblSubTranx.Rows.Count > 0 Then
                    With dgvSubTranx
                        If .Rows.Count > 0 Then
                            For intCount = 0 To .Rows.Count - 1
                                drw = .Rows(intCount)
                                arrRow = dtblSubTranx.Select("Fin_Notes_SubTranx_Code='" & drw.Cells("Fin_Notes_SubTranx_Code").Value & "'")
                                If arrRow.Length > 0 Then
                                    drw.Cells("Select").Value = True

                                Else
                                    drw.Cells("Select").Value = False

                                End If
                            Next
                        End If
                    End With
                End If

                ' Resets the caller's force flag, so later calls requery only when section ticks
                ' change.
                blnMustInitializeSubTranx = False
            End If

        Catch ex
            'Error
            gclsError.gf_ErrorHandler(ex)

        End Try

    End Function

#End Region


End Class
