' Prepares and checks an XBRL statement selection form for a partial class built on clsData. The
' public gf_IntializeForm overload first calls the private overload, which reads the chosen XBRL
' set's balance-sheet and profit-or-loss method codes from M_XBRL_Set and passes them back through
' ByRef strings. It then uses those codes to relabel the statement check boxes and to fill the
' method labels from M_SystemParameter. gf_Validate, called separately, requires at least one
' statement to be ticked when importing. The base-class overrides have empty bodies.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix
Partial Public Class clsAutomationXBRLItem
    Inherits clsData

    Private pclsConvertingRuleSetupBatch As clsConvertingRuleSetupBatch = New clsConvertingRuleSetupBatch()
    Private pclsAutomationCOA As clsAutomationCOA = New clsAutomationCOA()
    Private pclsAutomationEntReference As clsAutomationEntReference = New clsAutomationEntReference

#Region "Constant"

    ''' <summary>
    ''' Sheet and table names for the error list and for each XBRL statement. They are instance
    ''' fields rather than Const, so each object holds its own copy.
    ''' </summary>
    Private strDataTableTypeError As String = "Error"
    Private strErrorWsNme As String = "ErrorList"
    Private strAddXBRLCuNonCuName As String = "SOFP-CuNonCu"
    Private strAddXBRLOLName As String = "SOFP-OL"
    Private strAddXBRLFunctionName As String = "SOPL-Function"
    Private strAddXBRLNatureName As String = "SOPL-Nature"
    Private strAddXBRLSOCIName As String = "SOCI"
    Private strAddXBRLSOCFName As String = "SOCF"
    Private strAddXBRLSOCIEName As String = "SOCIE"
    Private strAddXBRLNotesName As String = "Notes"

#End Region

    ''' <summary>
    ''' Field initializers run in declaration order, so this DataSet must stay above the table
    ''' fields that call lDSExport.Tables.Add. If it were moved below them, it would still be
    ''' Nothing and construction would fail. Each table is registered under the name given in its
    ''' Add call.
    ''' </summary>
    Private lDSExport As DataSet = New DataSet("DsExport")
    Private dtExportBSCuNonCu As DataTable = lDSExport.Tables.Add("dtExportBSCuNonCu")
    Private dtExportBSOL As DataTable = lDSExport.Tables.Add("dtExportBSOL")
    Private dtExportPLFunction As DataTable = lDSExport.Tables.Add("dtExportPLFunction")
    Private dtExportPLNature As DataTable = lDSExport.Tables.Add("dtExportPLNature")
    Private dtExportSOCI As DataTable = lDSExport.Tables.Add("dtExportSOCI")
    Private dtExportSOCF As DataTable = lDSExport.Tables.Add("dtExportSOCF")
    Private dtExportSOCIE As DataTable = lDSExport.Tables.Add("dtExportSOCIE")
    Private dtExportNotes As DataTable = lDSExport.Tables.Add("dtExportNotes")
    Private dtExportFinSource As DataTable = lDSExport.Tables.Add("dtExportFinSource")
    Private dtExportAmountType As DataTable = lDSExport.Tables.Add("dtExportAmountType")
    Private dtExportValueType As DataTable = lDSExport.Tables.Add("dtExportValueType")

    ''' <summary>
    ''' None of these base overrides assigns a return value, so the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Overrides Function gf_DeleteRecord() As Boolean
        '-----------------------------------------------------------------
        ' Project				: Initial 
        ' Class/Module		: clsXBRLItem/gf_DeleteRecord
        '
        ' Description		: To delete a record in database.
        '
        ' Parameters		: 
        ' Returns			  :	
        '-----------------------------------------------------------------

    End Function

    Overrides Function gf_IntializeForm() As Boolean
        '-----------------------------------------------------------------
        ' Project				: Initial 
        ' Class/Module		: clsXBRLItem/gf_IntializeForm
        '
        ' Description		: To intialize the allowable selected items.
        '
        ' Parameters		: 
        ' Returns			  :	
        '-----------------------------------------------------------------

    End Function

    Overrides Function gf_RetrieveRecord() As DataSet
        '-----------------------------------------------------------------
        ' Project				: Initial 
        ' Class/Module		: clsXBRLItem/gf_RetrieveRecord
        '
        ' Description		: 
        '
        ' Parameters		: 
        ' Returns			  :	
        '-----------------------------------------------------------------

    End Function

    Overrides Function gf_SaveRecord() As Boolean
        '-----------------------------------------------------------------
        ' Project				: Initial 
        ' Class/Module		: clsXBRLItem/gf_SaveRecord
        '
        ' Description		: To save data into database.
        '
        ' Parameters		: 
        ' Returns			  :	
        '-----------------------------------------------------------------

    End Function

    Overrides Function gf_Validate() As Boolean
        '-----------------------------------------------------------------
        ' Project				:  Fmerge
        ' Class/Module		: clsXBRLMappingItem/gf_Validate
        '
        ' Description		: 
        '
        ' Parameters		: 
        '		Returns			  :	
        '-----------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Sets the default statement captions, then adjusts them to the set's methods. For example,
    ''' MethodBS "2" relabels chkBS to SOFP-OL and fills lblMethodBS from the XBRLMethodBS row whose
    ''' ParameterID is '2'. A code such as "1" keeps the CuNonCu caption but still fills the label.
    ''' No return value is assigned, so callers get False.
    ''' </summary>
    Overloads Function gf_IntializeForm(ByRef cboXBRLSet As FMerge_LookUp, ByRef chkBS As CheckBox, ByRef lblMethodBS As Label, ByRef chkIS As CheckBox, ByRef lblMethodPL As Label) As Boolean
        '-----------------------------------------------------------------
        ' Project			: FMerge
        ' Class/Module		: clsXBRLItem/gf_IntializeForm
        '
        ' Description		: 
        '
        ' Parameters		:  
        '
        ' Returns			: True or False
        '-----------------------------------------------------------------

        Dim strSQL As String
        Dim dsTmp As DataSet
        ' "0" means no method. If the set lookup finds no row, both codes stay "0", both label
        ' lookups are skipped, and the labels keep their previous text.
        Dim sMethodBS As String = "0"
        Dim sMethodPL As String = "0"
        Dim dsSource As DataSet
        Dim dtSource As DataTable
        Try
            dsTmp = New DataSet
            ' The captions are reset before the lookup, so a set with method "2" does not leave
            ' its Nature or OL caption on the form when another set is chosen later.
            chkBS.Text = "Financial Position (SOFP-CuNonCu)"
            chkIS.Text = "Profit or Loss (SOPL-Function)"
            ' The private overload overwrites sMethodBS and sMethodPL only when the set row
            ' exists.
            gf_IntializeForm(cboXBRLSet, sMethodBS, sMethodPL)

            If sMethodBS <> "0" Then
                If sMethodBS = "2" Then
                    chkBS.Text = "Financial Position (SOFP-OL)"
                End If

                ' Single quotes are doubled so that the code can sit inside the SQL string
                ' literal.
                strSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLMethodBS' AND ParameterID = '" & Replace(sMethodBS, "'", "''") & "'"
                dsTmp = clsConnection.gf_ExecuteDataset(strSQL)
                dsSource = dsTmp
                If dsSource.Tables.Count > 0 Then
                    dtSource = dsSource.Tables(0)
                    If dtSource.Rows.Count > 0 Then
                        ' Only the first matching row's Description is shown.
                        lblMethodBS.Text = dtSource.Rows(0).Item("Description")
                    End If
                    dtSource = Nothing
                End If
                dsSource = Nothing
            End If

            ' This mirrors the balance-sheet branch, using the XBRLMethodPL parameter type and
            ' chkIS.
            If sMethodPL <> "0" Then
                If sMethodPL = "2" Then
                    chkIS.Text = "Profit or Loss (SOPL-Nature)"
                End If
                strSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'XBRLMethodPL' AND ParameterID = '" & Replace(sMethodPL, "'", "''") & "'"
                dsTmp = clsConnection.gf_ExecuteDataset(strSQL)
                dsSource = dsTmp
                If dsSource.Tables.Count > 0 Then
                    dtSource = dsSource.Tables(0)
                    If dtSource.Rows.Count > 0 Then
                        lblMethodPL.Text = dtSource.Rows(0).Item("Description")
                    End If
                    dtSource = Nothing
                End If
                dsSource = Nothing
            End If

        Catch ex As Exception
            ' Any failure, such as a missing Description column, goes to the shared error handler,
            ' and the labels keep whatever was set before the failure.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Looks up the set by the current GroupId and by the Fin_XBRL_Set_Code column of the lookup's
    ''' selected item. It copies the first row's MethodBS and MethodPL into the caller's variables.
    ''' With no matching row, the caller's values are left untouched.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboXBRLSet As FMerge_LookUp, ByRef sMethodBS As String, ByRef sMethodPL As String) As Boolean
        '-----------------------------------------------------------------
        ' Project			: FMerge
        ' Class/Module		: clsXBRLItem/gf_IntializeForm
        '
        ' Description		: 
        '
        ' Parameters		:  
        '
        ' Returns			: True or False
        '-----------------------------------------------------------------

        Dim strSQL As String
        Dim dsTmp As DataSet
        Try
            dsTmp = New DataSet

            strSQL = "SELECT MethodBS, MethodPL FROM M_XBRL_Set WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND Fin_XBRL_Set_Code = '" _
                & Replace(cboXBRLSet.Text("Fin_XBRL_Set_Code"), "'", "''") & "'"
            dsTmp = clsConnection.gf_ExecuteDataset(strSQL)
            Dim dsSource As DataSet = dsTmp
            If dsSource.Tables.Count > 0 Then
                Dim dtSource As DataTable = dsSource.Tables(0)
                If dtSource.Rows.Count > 0 Then
                    ' The Object-to-String conversion here is implicit. A DBNull value would raise
                    ' an exception that the Catch below hands to the error handler, and in that
                    ' case MethodBS may already be assigned while MethodPL is not.
                    sMethodBS = dtSource.Rows(0).Item("MethodBS")
                    sMethodPL = dtSource.Rows(0).Item("MethodPL")
                End If
                dtSource = Nothing
            End If
            dsSource = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True unless an import is requested with none of the six statement boxes ticked. In
    ''' that case the message is attached to chkBS and the function returns False. When blnImport is
    ''' False, nothing is checked.
    ''' </summary>
    Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef blnImport As Boolean, ByRef chkBS As CheckBox, ByRef chkIS As CheckBox, ByRef chkOCI As CheckBox, ByRef chkCF As CheckBox, ByRef chkSOCIE As CheckBox, ByRef chkNTFS As CheckBox) As Boolean
        '-----------------------------------------------------------------
        ' Project				: Fmerge
        ' Class/Module		: clsXBRLMappingItem/gf_Validate
        '
        ' Description		: 
        '
        ' Parameters		: 
        '		Returns			  :	
        '-----------------------------------------------------------------

        Try
            gf_Validate = True

            ' Clears errors from an earlier call so that a corrected form does not keep showing
            ' the old message.
            ErrorProvider.Clear()
            If blnImport = True Then
                ' All six boxes must be unchecked for this to fail. Ticking any single one, for
                ' example only chkNTFS, passes.
                If chkBS.Checked = False And chkIS.Checked = False And chkOCI.Checked = False And chkCF.Checked = False And chkSOCIE.Checked = False And chkNTFS.Checked = False Then
                    ErrorProvider.SetError(chkBS, clsError.resourcesError.GetString("XBRLItemCheckBoxBlank"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' An exception counts as failed validation, and the handler is called with False
            ' rather than the True used by the form setup.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

End Class
