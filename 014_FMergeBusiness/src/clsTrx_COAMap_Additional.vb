' Supports maintaining mappings from an entity's account code to a Level 4 chart-of-accounts code,
' plus three detail grids for industries, customer locations and countries. The first
' gf_IntializeForm overload loads the summary grid from a stored procedure and sets up the Level 4
' and entity lookups. The single-argument overload sets up a filter lookup, and the
' grid-and-lookup overload filters the already bound summary table by entity name. gf_Validate
' checks the inputs before gf_SaveRecord runs. gf_SaveRecord inserts an import row and a map row
' in one transaction, then passes the new COAMap_Code to the three detail objects this class
' creates.
#Region " Imports "

Imports System.Data.Sqlclient

#End Region 'Imports

Public Class clsTrx_COAMap_Additional
    Inherits clsData


#Region " Public Function "
    ''' <summary>
    ''' These base overrides are empty, so the Boolean ones return False and gf_RetrieveRecord
    ''' returns Nothing; the working logic is in the Overloads versions further down.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function


    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean
    End Function
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

#End Region

#Region " Object Creation "

    ''' <summary>
    ''' The three detail objects are created once per instance and reused; gf_SaveRecord hands each
    ''' one the COAMap_Code it finds after committing the map row.
    ''' </summary>
    Public pclsTrxCOAMapDetailsIndustries As clsTrxCOAMapDetailsIndustries = New clsTrxCOAMapDetailsIndustries
    Public pclsCOAMapDetailsCountryCustomer As clsTrxCOAMapDetailsCountryCustomer = New clsTrxCOAMapDetailsCountryCustomer
    Public pclsTrxCOAMapDetailsCountryAssets As clsTrxCOAMapDetailsCountryAssets = New clsTrxCOAMapDetailsCountryAssets
#End Region 'Object Creation

#Region " Database Access Function "
    ''' <summary>
    ''' Fills the summary grid with the rows that Finproc_Trx_COAMap_Additional_Select returns for
    ''' the current group code, hides the key columns and sets headers and widths, then configures
    ''' the Level 4 and entity lookups with group-filtered queries.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboCOALevel4 As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim prmGroupCode As SqlParameter
            Dim _ds As DataSet

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmGroupCode.Value = gCompanyCode

            _ds = gf_ExecuteStoredProcedureDataSet(System.Data.CommandType.StoredProcedure, "Finproc_Trx_COAMap_Additional_Select", prmGroupCode)

            With dgvSummary.dgvData
                ' Automatic sizing is switched off so that the fixed widths set below are kept and
                ' not recalculated from the cell contents.
                .AutoSize = False
                .DefaultCellStyle.WrapMode = DataGridViewTriState.NotSet
                .RowHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.NotSet
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

                ' Only the first table is bound, and the column names used below must exist in it;
                ' the filter overload later casts this DataSource back to a DataTable.
                .DataSource = _ds.Tables(0)
                .Refresh()

                '========================================================
                .Columns("COAMap_Code").Visible = False
                .Columns("Fin_COA_Code").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("Description").HeaderText = "Entity Name"
                ' Each width is taken from the header text just assigned, so the header must be
                ' set first; "Entity Name" is 11 characters, giving 11 * 9 = 99 pixels.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 9
                .Columns("AccSource").HeaderText = "Accounts Code"
                .Columns("AccSource").Width = Len(.Columns("AccSource").HeaderText) * 6
                .Columns("AccSouceDesc").HeaderText = "Description"
                .Columns("AccSouceDesc").Width = Len(.Columns("AccSouceDesc").HeaderText) * 9
                .Columns("COA_Code").HeaderText = "Level 4 Accounts Code"
                ' "Level 4 Accounts Code" is 21 characters, giving 21 * 6 = 126 pixels, while
                ' "Level 4 Description" below gives 19 * 9 = 171.
                .Columns("COA_Code").Width = Len(.Columns("COA_Code").HeaderText) * 6
                .Columns("COADesc").HeaderText = "Level 4 Description"
                .Columns("COADesc").Width = Len(.Columns("COADesc").HeaderText) * 9
            End With

            With cboCOALevel4
                .ConnectionString = strConnection
                ' gf_SaveRecord reads Fin_COA_Code from this lookup by column name, and this
                ' select list includes that column.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK)"
                ' The ORDER BY sits inside the where clause and casts COA_Code to a number, so a
                ' code of 2 sorts before 10, not after it as text would.
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' Order By CAST(COA_Code as NUMERIC)"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            ' gf_SaveRecord and gf_Validate read Fin_Entity_Main_Code from this lookup, and the
            ' query selects that column.
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .ReturnValue = "Description"
                .OrderBy = "ORDER BY Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

        Catch ex As Exception
            ' Errors are reported through the shared handler; the function's result is never
            ' assigned, so it returns False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Saves a new mapping: rejects a duplicate import row, inserts the import row and then the map
    ''' row in one transaction, commits, and then saves the three detail grids under the resulting
    ''' COAMap_Code.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef txtAccountCode As DrateTix.FMerge_TextBox _
                                  , ByRef txtDescription As DrateTix.FMerge_TextBox, ByVal cboLevel4AccountCode As DrateTix.FMerge_LookUp _
                                  , ByRef dgvCountry As DrateTix.FMerge_DataGridView, ByRef dgvCustomerLocation As DrateTix.FMerge_DataGridView, ByRef dgvIndustry As DrateTix.FMerge_DataGridView) As Boolean
        Try
            '========================================================================================
            'Trx_COAImport_TB 
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmAccSource As New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            Dim prmFin_AccountTypeCode As New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            Dim prmFin_COA_LevelOne_Code As New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            Dim prmFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim prmLoginID As New SqlParameter("@LoginId", SqlDbType.Int)

            '========================================================================================

            Dim prmAccSourceImport As New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            Dim prmDescription As New SqlParameter("@Description", SqlDbType.NVarChar, 100)

            Dim _ds As New DataSet
            Dim _strSQLSTring As String
            Dim _strNewAccountCode As String
            Dim _strTempAccSource As String
            Dim _strTempDescription As String

            ' The transaction starts before the duplicate check so that the early return can roll
            ' it back.
            gf_BeginTrans()

            ' Single quotes are doubled only in these copies, which are placed in literal SQL text
            ' (A'B becomes A''B); the parameter values below use the raw text, because parameters
            ' need no escaping.
            _strTempAccSource = CType(txtAccountCode, TextBox).Text.Trim()
            _strTempAccSource = _strTempAccSource.Replace("'", "''")

            ' Unlike the account code, the description is not trimmed, so the duplicate check
            ' compares it exactly as typed.
            _strTempDescription = CType(txtDescription, TextBox).Text
            _strTempDescription = _strTempDescription.Replace("'", "''")

            ' ISNULL on both sides treats a missing entity code as 0, and the sub-group is always
            ' compared with 0 to match the zero written below.
            _strSQLSTring = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                        "       ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                        "       ISNULL(SubGroupCode,0)=ISNULL('0',0) AND " & _
                        "AccSource='" & _strTempAccSource & "' AND " & _
                        "       Description = '" & _strTempDescription & "'"

            _ds = gf_ExecuteDataset(_strSQLSTring)
            ' A matching import row stops the save before anything is inserted and shows the
            ' DuplicateCOALevel5 message.
            If _ds.Tables(0).Rows.Count > 0 Then
                gclsError.gf_ErrorHandler("DuplicateCOALevel5", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                gf_RollbackTrans()
                Return False
            End If

            prmGroupCode.Value = gCompanyCode
            ' The sub-group is always 0 here, which is the value the ISNULL comparisons in the
            ' queries look for.
            prmSubGroupCode.Value = 0
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmLoginID.Value = gLoginId

            prmAccSourceImport.Value = CType(txtAccountCode, TextBox).Text.Trim()
            prmDescription.Value = CType(txtDescription, TextBox).Text

            gf_ExecuteStoredProcedure(True, System.Data.CommandType.StoredProcedure, "Finproc_Trx_COAImport_TBInsert" _
                                      , prmGroupCode, prmSubGroupCode, prmEntityCode, prmAccSourceImport, prmDescription _
                                      , prmLoginID)

            ' The same query runs again, and the map row is inserted only if it now finds the
            ' import row.
            _strSQLSTring = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                        "       ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                        "       ISNULL(SubGroupCode,0)=ISNULL('0',0) AND " & _
                        "AccSource='" & _strTempAccSource & "' AND " & _
                        "       Description = '" & _strTempDescription & "'"
            _ds.Dispose()
            _ds = gf_ExecuteDataset(_strSQLSTring)
            If _ds.Tables(0).Rows.Count > 0 Then
                ' The account type and level-one codes are sent as 0; only the Level 4 code comes
                ' from the form.
                prmFin_AccountTypeCode.Value = 0
                prmAccSource.Value = CType(txtAccountCode, TextBox).Text.Trim()
                prmFin_COA_LevelOne_Code.Value = 0
                prmFin_COA_Code.Value = cboLevel4AccountCode.Text("Fin_COA_Code")

                gf_ExecuteStoredProcedure(True, System.Data.CommandType.StoredProcedure, "Finproc_Trx_COAMapInsert" _
                                                , prmGroupCode, prmSubGroupCode, prmEntityCode, prmAccSource _
                                                , prmFin_AccountTypeCode, prmFin_COA_LevelOne_Code, prmFin_COA_Code)
            End If

            ' Commit happens before the COAMap_Code lookup and the detail saves, so those steps
            ' run after both inserts are committed.
            gf_CommitTrans()

            _ds.Dispose()
            ' The new map row is found by group, entity, sub-group 0, account code and Level 4
            ' code, and the first matching row's COAMap_Code is used.
            _strSQLSTring = "SELECT COAMap_Code FROM Trx_COAMap WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                        "       ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                        "       ISNULL(SubGroupCode,0)=ISNULL('0',0) AND " & _
                        "AccSource='" & _strTempAccSource & "' AND " & _
                        "       Fin_COA_Code = '" & cboLevel4AccountCode.Text("Fin_COA_Code") & "'"
            _ds = gf_ExecuteDataset(_strSQLSTring)
            ' If no map row is found, the detail grids are not saved, but the function still
            ' returns True.
            If _ds.Tables(0).Rows.Count > 0 Then
                _strNewAccountCode = CStr(_ds.Tables(0).Rows(0)("COAMap_Code"))
                ' Each detail object receives the same map code, entity text, trimmed account code
                ' and source name "Trx_COAMap_Additional", together with its own grid.
                pclsTrxCOAMapDetailsIndustries.gf_SaveRecord(_strNewAccountCode, dgvIndustry, cboEntity.Text, CType(txtAccountCode, TextBox).Text.Trim(), "Trx_COAMap_Additional")
                pclsCOAMapDetailsCountryCustomer.gf_SaveRecord(_strNewAccountCode, dgvCustomerLocation, cboEntity.Text, CType(txtAccountCode, TextBox).Text.Trim(), "Trx_COAMap_Additional")
                pclsTrxCOAMapDetailsCountryAssets.gf_SaveRecord(_strNewAccountCode, dgvCountry, cboEntity.Text, CType(txtAccountCode, TextBox).Text.Trim(), "Trx_COAMap_Additional")
            End If
            Return True
        Catch ex As Exception
            ' Any exception makes the function return False, calls the rollback and reports the
            ' error.
            gf_SaveRecord = False
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure, setting the error on that
    ''' control and returning False; True is returned only if every check passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, ByRef txtAccountCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboLevel4AccountCode As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim _strSQLSTring As String
            Dim _ds As DataSet
            Dim _strAccSource As String
            Dim _strSpace As String

            ErrorProvider.Clear()
            gf_Validate = True
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
                Exit Function
            End If
            ' The empty checks must come before the Substring calls below, since Substring(0, 1)
            ' on empty text would throw.
            If CType(txtAccountCode, TextBox).Text.Trim = "" Then
                ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("InvalidAccountCode"))
                gf_Validate = False
                Exit Function
            End If
            If CType(txtDescription, TextBox).Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If
            If cboLevel4AccountCode.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel4AccountCode, clsError.resourcesError.GetString("InvalidLevel4AccCodeDesc"))
                gf_Validate = False
                Exit Function
            End If

            ' The trimmed text is known not to be empty, so this rejects a raw value that starts
            ' with a space, such as " 100".
            _strSpace = CType(txtAccountCode, TextBox).Text.Substring(0, 1)
            If _strSpace = " " Then
                ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("CodeFirstSpace"))
                gf_Validate = False
                Exit Function
            End If
            _strSpace = ""

            _strSpace = CType(txtDescription, TextBox).Text.Substring(0, 1)
            If _strSpace = " " Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("DescFirstSpace"))
                gf_Validate = False
                Exit Function
            End If

            ' Uniqueness is checked in Trx_COAMap by group, entity, sub-group 0 and account code
            ' only. Account 100 already mapped for entity 5 is rejected for entity 5 but allowed
            ' for entity 6, whatever its description.
            _strAccSource = Trim(CType(txtAccountCode, TextBox).Text)
            _strSQLSTring = "SELECT * FROM Trx_COAMap WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                            "       ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                            "       ISNULL(SubGroupCode,0)=ISNULL('0',0) AND " & _
                            "AccSource='" & _strAccSource.Replace("'", "''") & "' "
            _ds = gf_ExecuteDataset(_strSQLSTring)
            If _ds.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtAccountCode, clsError.resourcesError.GetString("RedundantName"))
                gf_Validate = False
                Exit Function
            End If


            Return gf_Validate
        Catch ex As Exception
            ' The handler is called with False here, while the other handlers in this class pass
            ' True.
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Sets up the entity filter lookup with the same group-filtered entity query as cboEntity, but
    ''' without the assembly and form settings; any exception is ignored.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFilterEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboFilterEntity
                .ConnectionString = strConnection

                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" + gCompanyCode + "'"

                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Filters the summary grid to one entity. It relies on the first overload having bound a
    ''' DataTable, and matches the lookup text against the Description column, whose header reads
    ''' "Entity Name". Quotes are doubled for the RowFilter syntax, so A'B becomes 'A''B'.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboFilterEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dt As DataTable
            dgvSummary.chkFilterBy.Checked = True
            dt = dgvSummary.dgvData.DataSource
            dt.DefaultView.RowFilter = "Description = '" & cboFilterEntity.Text.Replace("'", "''") & "'"
            ' The same table is assigned back to DataSource after its default view filter has been
            ' set.
            dgvSummary.dgvData.DataSource = dt
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region 'Database Access Function 
End Class
